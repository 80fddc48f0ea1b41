// SQL Server stand-in: one client connection (login, requests, transactions) on a SQLite catalog.
using System.Globalization;
using System.Net.Sockets;
using System.Text;
using Microsoft.Data.Sqlite;
using SQLitePCL;

namespace SqlServerStandIn;

public sealed class SqlError : Exception
{
    public readonly int Number;
    public SqlError(string message, int number = 50000) : base(message) { Number = number; }
}

public sealed class Session
{
    readonly TcpClient client;
    readonly NetworkStream stream;
    readonly int spid;
    int packetSize = 4096;
    byte packetId = 1;
    string loginDb = "master";
    string db;
    SqliteConnection conn;
    bool tx;
    bool browse;   // SET NO_BROWSETABLE ON (CommandBehavior.KeyInfo): send base tables and keys
    long txId;
    static long txCounter;
    static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

    public Session(TcpClient c, int spid)
    {
        client = c;
        stream = c.GetStream();
        this.spid = spid;
    }

    public void Run()
    {
        try
        {
            while (true)
            {
                var msg = ReadMessage(out byte type, out byte status);
                if (msg == null) break;
                // Either reset bit rolls back an open transaction, unlike SQL Server, which keeps
                // the transaction when only the skip-transaction reset bit 0x10 is set.
                if ((status & 0x18) != 0) ResetSession();
                var w = new TokenWriter();
                try
                {
                    switch (type)
                    {
                        case 0x12: SendPrelogin(); continue;
                        case 0x10: Login(msg, w); break;
                        case 0x01: Batch(msg, w); break;
                        case 0x03: Rpc(msg, w); break;
                        case 0x0E: TransactionRequest(msg, w); break;
                        // Attention is read only between requests, so it is acknowledged without
                        // cancelling anything, whereas SQL Server stops the request still running.
                        case 0x06: w.Done(TokenWriter.DoneAttn, 0, 0); break;
                        default: w.Message(true, 50000, 16, "Unsupported request type " + type); w.Done(TokenWriter.DoneError, 0, 0); break;
                    }
                }
                catch (SqlError e)
                {
                    w.Message(true, e.Number, 16, e.Message);
                    w.Done(TokenWriter.DoneError, 0, 0);
                }
                catch (Exception e) when (e is not IOException && e is not SocketException)
                {
                    // a fault of the stand-in itself: report it as a server error, keep the connection
                    Console.Error.WriteLine("session " + spid + ": " + e);
                    w = new TokenWriter();
                    w.Message(true, 50000, 16, "SQL Server stand-in: " + e.Message);
                    w.Done(TokenWriter.DoneError, 0, 0);
                }
                w.Finish();
                Send(0x04, w.Ms.ToArray());
            }
        }
        catch (IOException) { }
        catch (SocketException) { }
        catch (Exception e) { Console.Error.WriteLine("session " + spid + ": " + e); }
        finally
        {
            if (tx) try { Exec("ROLLBACK"); } catch { }
            conn?.Dispose();
            client.Close();
        }
    }

    void ResetSession()
    {
        if (tx) { try { Exec("ROLLBACK"); } catch { } tx = false; }
        if (!string.Equals(db, loginDb, StringComparison.OrdinalIgnoreCase)) OpenCatalog(loginDb);
    }

    // ---------------------------------------------------------------- packets

    byte[] ReadMessage(out byte type, out byte status)
    {
        type = 0; status = 0;
        var ms = new MemoryStream();
        var header = new byte[8];
        bool first = true;
        while (true)
        {
            if (!ReadExact(header, 8)) return null;
            if (first) { type = header[0]; status = header[1]; first = false; }
            int len = (header[2] << 8) | header[3];
            var payload = new byte[len - 8];
            if (!ReadExact(payload, payload.Length)) return null;
            ms.Write(payload, 0, payload.Length);
            if ((header[1] & 0x01) != 0) break;
        }
        return ms.ToArray();
    }

    bool ReadExact(byte[] buf, int n)
    {
        int off = 0;
        while (off < n)
        {
            int r = stream.Read(buf, off, n - off);
            if (r <= 0) return false;
            off += r;
        }
        return true;
    }

    void Send(byte type, byte[] data)
    {
        int max = packetSize - 8;
        int off = 0;
        do
        {
            int n = Math.Min(max, data.Length - off);
            bool last = off + n >= data.Length;
            var pkt = new byte[n + 8];
            pkt[0] = type; pkt[1] = (byte)(last ? 1 : 0);
            pkt[2] = (byte)((n + 8) >> 8); pkt[3] = (byte)(n + 8);
            pkt[4] = (byte)(spid >> 8); pkt[5] = (byte)spid;
            pkt[6] = packetId++; pkt[7] = 0;
            Array.Copy(data, off, pkt, 8, n);
            stream.Write(pkt, 0, pkt.Length);
            off += n;
        } while (off < data.Length);
    }

    void SendPrelogin()
    {
        // VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS
        var opts = new (byte token, byte[] data)[]
        {
            (0, new byte[] { 14, 0, 0x0C, 0x1C, 0, 0 }),
            (1, new byte[] { 2 }),
            (2, new byte[] { 0 }),
            (3, new byte[] { 0, 0, 0, 0 }),
            (4, new byte[] { 0 }),
        };
        var ms = new MemoryStream();
        int offset = opts.Length * 5 + 1;
        foreach (var o in opts)
        {
            ms.WriteByte(o.token);
            ms.WriteByte((byte)(offset >> 8)); ms.WriteByte((byte)offset);
            ms.WriteByte((byte)(o.data.Length >> 8)); ms.WriteByte((byte)o.data.Length);
            offset += o.data.Length;
        }
        ms.WriteByte(0xFF);
        foreach (var o in opts) ms.Write(o.data, 0, o.data.Length);
        Send(0x04, ms.ToArray());
    }

    // ---------------------------------------------------------------- login

    void Login(byte[] msg, TokenWriter w)
    {
        var r = new TdsReader(msg);
        r.Pos = 8;
        int requested = (int)r.U32();
        if (requested >= 512 && requested <= 32767) packetSize = requested;
        string Field(int at)
        {
            var fr = new TdsReader(msg, at);
            int ib = fr.U16(), cch = fr.U16();
            return cch == 0 ? "" : Encoding.Unicode.GetString(msg, ib, cch * 2);
        }
        // The user name is only logged and no password is checked, so every login succeeds, unlike
        // SQL Server, which authenticates it.
        string user = Field(40), database = Field(68), language = Field(64);
        if (string.IsNullOrEmpty(database)) database = "master";
        loginDb = database;
        OpenCatalog(database);
        w.EnvChangeString(1, db, "master");
        w.Message(false, 5701, 0, "Changed database context to '" + db + "'.");
        w.EnvChangeString(2, string.IsNullOrEmpty(language) ? "us_english" : language, "");
        w.EnvChange(7, TokenWriter.Collation, Array.Empty<byte>());
        w.LoginAck("Microsoft SQL Server");
        w.EnvChangeString(4, packetSize.ToString(Inv), "4096");
        w.Done(0, 0, 0);
        Console.WriteLine($"login {spid}: user {user}, catalog {db}");
    }

    void OpenCatalog(string name)
    {
        var c = Catalogs.Open(name);
        if (tx) { try { Exec("ROLLBACK"); } catch { } tx = false; }
        conn?.Dispose();
        conn = c;
        db = name;
    }

    // ---------------------------------------------------------------- requests

    void Batch(byte[] msg, TokenWriter w)
    {
        var r = new TdsReader(msg);
        r.SkipAllHeaders();
        string sql = Encoding.Unicode.GetString(msg, r.Pos, msg.Length - r.Pos);
        Execute(sql, new Dictionary<string, object>(), w);
    }

    void Rpc(byte[] msg, TokenWriter w)
    {
        var r = new TdsReader(msg);
        r.SkipAllHeaders();
        while (!r.Eof)
        {
            int nameLen = r.U16();
            string proc; int procId = 0;
            // Only procedure id 10 (sp_executesql) is recognised; other ids, such as those of
            // sp_prepare or sp_execute, become an EXEC of a placeholder name, whereas SQL Server
            // runs them as those procedures.
            if (nameLen == 0xFFFF) { procId = r.U16(); proc = procId == 10 ? "sp_executesql" : "proc#" + procId; }
            else proc = r.Unicode(nameLen);
            r.U16(); // option flags
            var positional = new List<object>();
            var named = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            while (!r.Eof)
            {
                byte next = msg[r.Pos];
                if (next == 0x80 || next == 0xFF || next == 0xFE) { r.Pos++; break; }
                string pname = r.BVarChar();
                r.Byte(); // status flags
                object v = ParamValue(r);
                positional.Add(v);
                if (pname.Length > 0) named[pname] = v;
            }
            string sql;
            var pars = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            if (proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
            {
                // The @params declarations are not parsed, so values keep the types they arrived
                // with, whereas SQL Server checks them and converts them to the declared types.
                sql = positional.Count > 0 ? positional[0] as string : "";
                // parameters after @stmt and @params are named
                foreach (var kv in named)
                    if (!kv.Key.Equals("@stmt", StringComparison.OrdinalIgnoreCase) && !kv.Key.Equals("@params", StringComparison.OrdinalIgnoreCase))
                        pars[kv.Key] = kv.Value;
            }
            else
            {
                // a plain stored procedure call: the catalogs hold no procedures
                foreach (var kv in named) pars[kv.Key] = kv.Value;
                sql = "EXEC " + proc;
            }
            Execute(sql, pars, w);
        }
    }

    static object ParamValue(TdsReader r)
    {
        byte type = r.Byte();
        switch (type)
        {
            case 0x26: // INTN
                {
                    r.Byte(); int len = r.Byte();
                    if (len == 0) return null;
                    long v = len switch { 1 => r.Byte(), 2 => (short)r.U16(), 4 => (int)r.U32(), _ => (long)r.U64() };
                    return v;
                }
            case 0x30: return (long)r.Byte();           // INT1
            case 0x34: return (long)(short)r.U16();     // INT2
            case 0x38: return (long)(int)r.U32();       // INT4
            case 0x7F: return (long)r.U64();            // INT8
            case 0x32: return (long)r.Byte();           // BIT
            case 0x3E: return BitConverter.Int64BitsToDouble((long)r.U64()); // FLT8
            case 0x68: // BITN
                { r.Byte(); int len = r.Byte(); if (len == 0) return null; return (long)(r.Byte() != 0 ? 1 : 0); }
            case 0x6D: // FLTN
                {
                    r.Byte(); int len = r.Byte(); if (len == 0) return null;
                    if (len == 4) return (double)BitConverter.Int32BitsToSingle((int)r.U32());
                    return BitConverter.Int64BitsToDouble((long)r.U64());
                }
            case 0x6E: // MONEYN
                {
                    r.Byte(); int len = r.Byte(); if (len == 0) return null;
                    long m = len == 4 ? (int)r.U32() : ((long)(int)r.U32() << 32) | r.U32();
                    // Money here and decimal values below are handed on as double, whereas SQL
                    // Server keeps them as exact decimal values.
                    return (double)(m / 10000m);
                }
            case 0x6A: case 0x6C: // DECIMALN / NUMERICN
                {
                    r.Byte(); r.Byte(); byte scale = r.Byte();
                    int len = r.Byte(); if (len == 0) return null;
                    byte sign = r.Byte();
                    var mag = r.Bytes(len - 1);
                    var big = new System.Numerics.BigInteger(mag.Concat(new byte[] { 0 }).ToArray());
                    decimal d = (decimal)big;
                    for (int i = 0; i < scale; i++) d /= 10;
                    return (double)(sign == 0 ? -d : d);
                }
            case 0x6F: // DATETIMN
                {
                    r.Byte(); int len = r.Byte(); if (len == 0) return null;
                    DateTime dt;
                    if (len == 4) { int days = r.U16(); int mins = r.U16(); dt = new DateTime(1900, 1, 1).AddDays(days).AddMinutes(mins); }
                    else { int days = (int)r.U32(); uint ticks = r.U32(); dt = new DateTime(1900, 1, 1).AddDays(days).AddMilliseconds(Math.Round(ticks / 0.3)); }
                    return Values.DateText(dt);
                }
            case 0x28: // DATEN
                {
                    int len = r.Byte(); if (len == 0) return null;
                    int days = r.Byte() | (r.Byte() << 8) | (r.Byte() << 16);
                    return Values.DateText(new DateTime(1, 1, 1).AddDays(days));
                }
            case 0x29: case 0x2A: case 0x2B: // TIMEN, DATETIME2N, DATETIMEOFFSETN
                {
                    byte scale = r.Byte();
                    int len = r.Byte(); if (len == 0) return null;
                    int tlen = scale <= 2 ? 3 : scale <= 4 ? 4 : 5;
                    var tb = r.Bytes(tlen);
                    long t = 0; for (int i = tlen - 1; i >= 0; i--) t = (t << 8) | tb[i];
                    for (int i = scale; i < 7; i++) t *= 10;
                    if (type == 0x29) return new TimeSpan(t).ToString();
                    int days = r.Byte() | (r.Byte() << 8) | (r.Byte() << 16);
                    // The offset is read and dropped, unlike SQL Server, which stores it with the
                    // value.
                    if (type == 0x2B) r.U16();
                    return Values.DateText(new DateTime(1, 1, 1).AddDays(days).AddTicks(t));
                }
            case 0x24: // GUID
                { r.Byte(); int len = r.Byte(); if (len == 0) return null; return new Guid(r.Bytes(16)).ToString(); }
            case 0xE7: case 0xEF: case 0xA7: case 0xAF: // NVARCHAR, NCHAR, BIGVARCHAR, BIGCHAR
                {
                    int max = r.U16(); r.Bytes(5);
                    byte[] data;
                    if (max == 0xFFFF) data = r.Plp();
                    else { int len = r.U16(); data = len == 0xFFFF ? null : r.Bytes(len); }
                    if (data == null) return null;
                    string s = type == 0xE7 || type == 0xEF ? Encoding.Unicode.GetString(data) : Encoding.GetEncoding(1252).GetString(data);
                    return Values.NormalizeTextParam(s);
                }
            case 0xA5: case 0xAD: // BIGVARBINARY, BIGBINARY
                {
                    int max = r.U16();
                    if (max == 0xFFFF) return r.Plp();
                    int len = r.U16(); return len == 0xFFFF ? null : r.Bytes(len);
                }
            case 0x63: case 0x23: case 0x22: // NTEXT, TEXT, IMAGE
                {
                    r.U32();
                    if (type != 0x22) r.Bytes(5);
                    int len = (int)r.U32();
                    if (len == -1) return null;
                    var data = r.Bytes(len);
                    if (type == 0x22) return data;
                    return Values.NormalizeTextParam(type == 0x63 ? Encoding.Unicode.GetString(data) : Encoding.GetEncoding(1252).GetString(data));
                }
            case 0x62: // SQL_VARIANT
                {
                    r.U32(); int len = (int)r.U32(); if (len == 0) return null;
                    // A sql_variant value is skipped and passed on as null, unlike SQL Server,
                    // which uses the value.
                    r.Bytes(len); return null;
                }
            default:
                throw new SqlError("Unsupported parameter type 0x" + type.ToString("X2"));
        }
    }

    void TransactionRequest(byte[] msg, TokenWriter w)
    {
        var r = new TdsReader(msg);
        r.SkipAllHeaders();
        int req = r.U16();
        switch (req)
        {
            case 5: Begin(w); w.Done(0, 0, 0); break;
            case 7: Commit(w); w.Done(0, 0, 0); break;
            case 8: Rollback(w); w.Done(0, 0, 0); break;
            // A save-point request (9) and any other request type get a plain DONE and change
            // nothing, whereas SQL Server sets the save point.
            case 9: w.Done(0, 0, 0); break;
            default: w.Done(0, 0, 0); break;
        }
    }

    void Begin(TokenWriter w)
    {
        // A BEGIN inside an open transaction does nothing, so the first COMMIT ends it; SQL Server
        // counts nested BEGINs in @@TRANCOUNT and commits only at the outermost COMMIT.
        if (tx) return;
        // BEGIN IMMEDIATE takes the write lock of the whole catalog file, so writes from other
        // sessions wait up to the 15 s busy timeout set in Catalogs.Connect, whereas SQL Server
        // locks at row or page level.
        Exec("BEGIN IMMEDIATE");
        tx = true;
        txId = Interlocked.Increment(ref txCounter);
        w.EnvChange(8, BitConverter.GetBytes(txId), Array.Empty<byte>());
    }

    void Commit(TokenWriter w)
    {
        if (!tx) throw new SqlError("Die COMMIT TRANSACTION-Anforderung hat keine entsprechende BEGIN TRANSACTION-Anweisung.", 3902);
        try { Exec("COMMIT"); } finally { tx = false; }
        w.EnvChange(9, Array.Empty<byte>(), BitConverter.GetBytes(txId));
    }

    void Rollback(TokenWriter w)
    {
        if (!tx) throw new SqlError("Die ROLLBACK TRANSACTION-Anforderung hat keine entsprechende BEGIN TRANSACTION-Anweisung.", 3903);
        try { Exec("ROLLBACK"); } finally { tx = false; }
        w.EnvChange(10, Array.Empty<byte>(), BitConverter.GetBytes(txId));
    }

    // ---------------------------------------------------------------- execution

    void Execute(string sql, Dictionary<string, object> pars, TokenWriter w)
    {
        browse = sql.Contains("NO_BROWSETABLE ON", StringComparison.OrdinalIgnoreCase);
        List<Statement> statements;
        try { statements = Translator.Translate(sql, Catalogs.TextColumns(db), Catalogs.NumericColumns(db), n => pars.TryGetValue(n, out var v) && v is string); }
        catch (SqlError) { throw; }
        catch (Exception e) { throw new SqlError("Falsche Syntax: " + e.Message, 102); }
        if (Environment.GetEnvironmentVariable("SQLSTANDIN_TRACE") == "1")
        {
            Console.WriteLine("T-SQL: " + sql.Trim());
            foreach (var s in statements) Console.WriteLine("  -> " + s.Kind + ": " + s.Sql);
        }
        foreach (var st in statements)
        {
            switch (st.Kind)
            {
                case StatementKind.Ignore: continue;
                case StatementKind.Use:
                    {
                        string old = db;
                        OpenCatalog(st.Sql);
                        w.EnvChangeString(1, db, old);
                        w.Message(false, 5701, 0, "Changed database context to '" + db + "'.");
                        w.Done(0, 0, 0);
                        continue;
                    }
                case StatementKind.Begin: Begin(w); w.Done(0, 0, 0); continue;
                case StatementKind.Commit: Commit(w); w.Done(0, 0, 0); continue;
                case StatementKind.Rollback: Rollback(w); w.Done(0, 0, 0); continue;
                case StatementKind.Backup:
                    {
                        using var q = conn.CreateCommand();
                        q.CommandText = "SELECT " + st.Sql;
                        foreach (var kv in pars) if (st.Sql.Contains(kv.Key, StringComparison.OrdinalIgnoreCase)) q.Parameters.AddWithValue(kv.Key, kv.Value ?? DBNull.Value);
                        string file = q.ExecuteScalar() as string;
                        if (string.IsNullOrEmpty(file)) throw new SqlError("BACKUP DATABASE: kein Dateiname.", 3201);
                        // The backup is a SQLite copy made by VACUUM INTO, not a SQL Server backup
                        // file, so a real server cannot restore it; an existing file is deleted
                        // first, where SQL Server by default appends to it.
                        file = file.Replace('\\', '/');
                        try { if (File.Exists(file)) File.Delete(file); } catch (Exception e) { throw new SqlError(e.Message, 3201); }
                        RunStatement(new Statement { Kind = StatementKind.Ddl, Sql = "VACUUM INTO @backupfile" }, new Dictionary<string, object> { ["@backupfile"] = file }, w);
                        continue;
                    }
            }
            if (st.Condition != null && HasRow(st.Condition, pars) == st.NegateCondition) { w.Done(0, 0, 0); continue; }
            RunStatement(st, pars, w);
        }
    }

    void RunStatement(Statement st, Dictionary<string, object> pars, TokenWriter w)
    {
        var h = conn.Handle;
        int rc = raw.sqlite3_prepare_v2(h, st.Sql, out sqlite3_stmt stmt);
        if (rc != 0) throw new SqlError(raw.sqlite3_errmsg(h).utf8_to_string(), ErrorNumber(h));
        try
        {
            int np = raw.sqlite3_bind_parameter_count(stmt);
            for (int i = 1; i <= np; i++)
            {
                string n = raw.sqlite3_bind_parameter_name(stmt, i).utf8_to_string();
                if (n == null) continue;
                if (!pars.TryGetValue(n, out object v))
                    throw new SqlError("Die skalare Variable \"" + n + "\" muss deklariert werden.", 137);
                switch (v)
                {
                    case null: raw.sqlite3_bind_null(stmt, i); break;
                    case long l: raw.sqlite3_bind_int64(stmt, i, l); break;
                    case double d: raw.sqlite3_bind_double(stmt, i, d); break;
                    case byte[] b: raw.sqlite3_bind_blob(stmt, i, b); break;
                    default: raw.sqlite3_bind_text(stmt, i, v.ToString()); break;
                }
            }
            int count = raw.sqlite3_column_count(stmt);
            var rows = new List<object[]>();
            while (true)
            {
                rc = raw.sqlite3_step(stmt);
                if (rc == raw.SQLITE_DONE) break;
                if (rc != raw.SQLITE_ROW) throw new SqlError(raw.sqlite3_errmsg(h).utf8_to_string(), ErrorNumber(h));
                var row = new object[count];
                for (int i = 0; i < count; i++)
                {
                    switch (raw.sqlite3_column_type(stmt, i))
                    {
                        case raw.SQLITE_INTEGER: row[i] = raw.sqlite3_column_int64(stmt, i); break;
                        case raw.SQLITE_FLOAT: row[i] = raw.sqlite3_column_double(stmt, i); break;
                        case raw.SQLITE_TEXT: row[i] = raw.sqlite3_column_text(stmt, i).utf8_to_string(); break;
                        case raw.SQLITE_BLOB: row[i] = raw.sqlite3_column_blob(stmt, i).ToArray(); break;
                        default: row[i] = null; break;
                    }
                }
                rows.Add(row);
            }
            if (count == 0)
            {
                if (st.Kind == StatementKind.Dml) w.Done(TokenWriter.DoneCount, st.CurCmd, raw.sqlite3_changes(h));
                else w.Done(0, st.CurCmd, 0);
                if (st.Kind == StatementKind.Ddl) Catalogs.SchemaChanged(db);
                return;
            }
            var names = new string[count];
            var types = new ColType[count];
            for (int i = 0; i < count; i++)
            {
                names[i] = raw.sqlite3_column_name(stmt, i).utf8_to_string() ?? "";
                types[i] = ColType.FromDecl(raw.sqlite3_column_decltype(stmt, i).utf8_to_string()) ?? Values.Infer(rows, i);
                if (types[i].Name == "nvarchar" && types[i].Length > 0)
                    foreach (var row in rows)
                        if (row[i] != null && Values.ToText(row[i]).Length > types[i].Length) { types[i] = new ColType { Name = "nvarchar", Length = -1 }; break; }
            }
            foreach (var row in rows)
                for (int i = 0; i < count; i++) row[i] = Values.Convert(row[i], types[i]);
            var tables = new List<string>();
            for (int i = 0; i < count; i++)
            {
                string table = raw.sqlite3_column_table_name(stmt, i).utf8_to_string();
                string origin = raw.sqlite3_column_origin_name(stmt, i).utf8_to_string();
                if (table == null || origin == null) continue;
                var (keys, identity) = Catalogs.Keys(db, h, table);
                types[i].BaseColumn = origin;
                types[i].Key = keys.Contains(origin);
                if (types[i].Key && rows.All(r => r[i] != null)) types[i].Nullable = false;
                types[i].Identity = identity != null && identity.Equals(origin, StringComparison.OrdinalIgnoreCase);
                int ti = tables.FindIndex(x => x.Equals(table, StringComparison.OrdinalIgnoreCase));
                if (ti < 0) { tables.Add(table); ti = tables.Count - 1; }
                types[i].TableNum = ti + 1;
            }
            w.ColMetadata(names, types);
            if (browse) w.BrowseInfo(tables, names, types);
            foreach (var row in rows) w.Row(row, types);
            w.Done(TokenWriter.DoneCount, 0xC1, rows.Count);
        }
        finally { raw.sqlite3_finalize(stmt); }
    }

    bool HasRow(string sql, Dictionary<string, object> pars)
    {
        var w = new TokenWriter();
        RunStatement(new Statement { Kind = StatementKind.Select, Sql = sql }, pars, w);
        return w.Ms.ToArray().Contains((byte)0xD1) && CountRows(sql, pars) > 0;
    }

    long CountRows(string sql, Dictionary<string, object> pars)
    {
        var w = new TokenWriter();
        RunStatement(new Statement { Kind = StatementKind.Select, Sql = "SELECT COUNT(*) FROM (" + sql + ")" }, pars, w);
        var b = w.Ms.ToArray();
        int at = Array.LastIndexOf(b, (byte)0xD1);
        return at < 0 ? 0 : BitConverter.ToInt32(b, at + 2);
    }

    static int ErrorNumber(sqlite3 h)
    {
        int rc = raw.sqlite3_errcode(h);
        string m = raw.sqlite3_errmsg(h).utf8_to_string() ?? "";
        // Every constraint failure maps to 2627 if the message names UNIQUE and to 547 otherwise,
        // so a NOT NULL violation yields 547 where SQL Server gives 515, and a duplicate in a
        // unique index gives 2627 where SQL Server gives 2601.
        if (rc == 19) return m.Contains("UNIQUE") ? 2627 : 547;
        if (m.Contains("no such table")) return 208;
        if (m.Contains("no such column")) return 207;
        if (m.Contains("syntax error")) return 102;
        return 50000;
    }

    void Exec(string sql)
    {
        if (raw.sqlite3_exec(conn.Handle, sql) != 0) throw new SqlError(raw.sqlite3_errmsg(conn.Handle).utf8_to_string());
    }
}
