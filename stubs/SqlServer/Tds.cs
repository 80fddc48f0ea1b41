// SQL Server stand-in: TDS token writing and reading (the part of the protocol the client uses).
using System.Text;

namespace SqlServerStandIn;

/// <summary>SQL Server column type of a result column, as the schema declares it.</summary>
public sealed class ColType
{
    public string Name = "nvarchar";   // int, smallint, tinyint, bigint, bit, float, real, money, decimal, datetime, nvarchar, varbinary
    public int Length = 4000;           // characters for nvarchar (-1 = max)
    public bool Identity, Key;
    public bool Nullable = true;        // false: key column without NULLs, sent as a fixed-length type as SQL Server does
    public int TableNum;                // 1-based index into the result's base tables (0 = expression)
    public string BaseColumn;
    public byte Precision = 18, Scale = 0;

    public static ColType FromDecl(string decl)
    {
        if (string.IsNullOrWhiteSpace(decl)) return null;
        string d = decl.Trim().ToLowerInvariant();
        string baseName = d, args = null;
        int p = d.IndexOf('(');
        if (p >= 0) { baseName = d.Substring(0, p).Trim(); args = d.Substring(p + 1).TrimEnd(')', ' '); }
        var t = new ColType();
        switch (baseName)
        {
            case "int": case "integer": t.Name = "int"; break;
            case "smallint": t.Name = "smallint"; break;
            case "tinyint": t.Name = "tinyint"; break;
            case "bigint": t.Name = "bigint"; break;
            case "bit": case "boolean": t.Name = "bit"; break;
            case "float": case "double": case "real": t.Name = baseName == "real" ? "real" : "float"; break;
            // smallmoney is sent as eight-byte money, unlike SQL Server, which has a four-byte
            // smallmoney type.
            case "money": case "smallmoney": t.Name = "money"; break;
            case "decimal": case "numeric":
                t.Name = "decimal";
                if (args != null)
                {
                    var ps = args.Split(',');
                    byte.TryParse(ps[0].Trim(), out t.Precision);
                    if (ps.Length > 1) byte.TryParse(ps[1].Trim(), out t.Scale);
                    if (t.Precision == 0 || t.Precision > 38) t.Precision = 18;
                }
                break;
            // date, datetime2, smalldatetime and timestamp all become datetime here. In SQL
            // Server, timestamp is a synonym of rowversion, an eight-byte binary, and date and
            // datetime2 are sent as their own TDS types.
            case "datetime": case "smalldatetime": case "date": case "datetime2": case "timestamp": t.Name = "datetime"; break;
            // binary(n) and varbinary(n) lose their length and are always sent as varbinary(max),
            // while SQL Server keeps the declared size.
            case "image": case "varbinary": case "binary": case "blob": case "rowversion": t.Name = "varbinary"; t.Length = -1; break;
            case "text": case "ntext": case "xml": t.Name = "nvarchar"; t.Length = -1; break;
            // char and varchar become nvarchar, and uniqueidentifier becomes a 36-character
            // nvarchar. SQL Server sends varchar as single-byte text with a collation and
            // uniqueidentifier as a 16-byte GUID type.
            case "char": case "varchar": case "nchar": case "nvarchar": case "sysname": case "uniqueidentifier": case "character":
                t.Name = "nvarchar";
                if (baseName == "uniqueidentifier") t.Length = 36;
                else if (args == null) t.Length = baseName == "sysname" ? 128 : 4000;
                else if (args.Trim() == "max") t.Length = -1;
                else t.Length = int.TryParse(args.Trim(), out int n) && n > 0 && n <= 4000 ? n : -1;
                break;
            default: return null;
        }
        return t;
    }
}

/// <summary>Builds the token stream of one server response.</summary>
public sealed class TokenWriter
{
    public readonly MemoryStream Ms = new();
    int lastDoneStatusPos = -1;
    static readonly DateTime Base1900 = new(1900, 1, 1);

    public void Byte(byte b) => Ms.WriteByte(b);
    public void U16(int v) { Ms.WriteByte((byte)v); Ms.WriteByte((byte)(v >> 8)); }
    public void U32(uint v) { U16((int)(v & 0xFFFF)); U16((int)(v >> 16)); }
    public void I32(int v) => U32((uint)v);
    public void U64(ulong v) { U32((uint)v); U32((uint)(v >> 32)); }
    public void Bytes(byte[] b) => Ms.Write(b, 0, b.Length);
    public void BVarChar(string s)
    {
        s ??= "";
        if (s.Length > 128) s = s.Substring(0, 128);   // a name is at most 128 characters (an unnamed expression column is named by its text)
        Byte((byte)s.Length); Bytes(Encoding.Unicode.GetBytes(s));
    }
    public void UsVarChar(string s) { s ??= ""; U16(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }

    public static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 }; // Latin1_General_CI_AS, code page 1252

    public void EnvChange(byte type, byte[] newVal, byte[] oldVal)
    {
        Byte(0xE3);
        U16(1 + 1 + newVal.Length + 1 + oldVal.Length);
        Byte(type);
        Byte((byte)newVal.Length); Bytes(newVal);
        Byte((byte)oldVal.Length); Bytes(oldVal);
    }

    public void EnvChangeString(byte type, string newVal, string oldVal)
    {
        byte[] n = Encoding.Unicode.GetBytes(newVal ?? ""), o = Encoding.Unicode.GetBytes(oldVal ?? "");
        Byte(0xE3);
        U16(1 + 1 + n.Length + 1 + o.Length);
        Byte(type);
        Byte((byte)(newVal ?? "").Length); Bytes(n);
        Byte((byte)(oldVal ?? "").Length); Bytes(o);
    }

    /// <summary>
    /// The state and line number are always 1 and the procedure name is always empty, whereas SQL
    /// Server fills them from the statement that raised the message.
    /// </summary>
    public void Message(bool error, int number, byte cls, string text, string server = "SQLSTANDIN")
    {
        var body = new TokenWriter();
        body.I32(number); body.Byte(1); body.Byte(cls);
        body.UsVarChar(text); body.BVarChar(server); body.BVarChar(""); body.I32(1);
        Byte(error ? (byte)0xAA : (byte)0xAB);
        U16((int)body.Ms.Length);
        Bytes(body.Ms.ToArray());
    }

    public void LoginAck(string progName)
    {
        var body = new TokenWriter();
        body.Byte(1);
        body.Bytes(new byte[] { 0x74, 0x00, 0x00, 0x04 }); // TDS 7.4
        body.BVarChar(progName);
        body.Bytes(new byte[] { 14, 0, 0x0C, 0x1C });
        Byte(0xAD);
        U16((int)body.Ms.Length);
        Bytes(body.Ms.ToArray());
    }

    public const int DoneMore = 0x01, DoneError = 0x02, DoneCount = 0x10, DoneAttn = 0x20;

    public void Done(int status, int curCmd, long count)
    {
        Byte(0xFD);
        lastDoneStatusPos = (int)Ms.Position;
        U16(status | DoneMore); U16(curCmd); U64((ulong)count);
    }

    /// <summary>Clears DONE_MORE on the last DONE token (end of the response).</summary>
    public void Finish()
    {
        if (lastDoneStatusPos < 0) Done(0, 0, 0);
        var buf = Ms.GetBuffer();
        buf[lastDoneStatusPos] &= 0xFE;
    }

    public void ColMetadata(string[] names, ColType[] types)
    {
        Byte(0x81);
        U16(names.Length);
        for (int i = 0; i < names.Length; i++)
        {
            var t = types[i];
            U32(0);           // user type
            U16((t.Nullable ? 0x0001 : 0) | (t.Identity ? 0x0010 : 0x0008));   // nullable, identity or updatable
            byte fixedType = Fixed(t);
            if (fixedType != 0) { Byte(fixedType); BVarChar(names[i]); continue; }
            switch (t.Name)
            {
                case "int": Byte(0x26); Byte(4); break;
                case "smallint": Byte(0x26); Byte(2); break;
                case "tinyint": Byte(0x26); Byte(1); break;
                case "bigint": Byte(0x26); Byte(8); break;
                case "bit": Byte(0x68); Byte(1); break;
                case "float": Byte(0x6D); Byte(8); break;
                case "real": Byte(0x6D); Byte(4); break;
                case "money": Byte(0x6E); Byte(8); break;
                case "decimal": Byte(0x6A); Byte(DecLen(t.Precision)); Byte(t.Precision); Byte(t.Scale); break;
                case "datetime": Byte(0x6F); Byte(8); break;
                case "varbinary": Byte(0xA5); U16(0xFFFF); break;
                default: Byte(0xE7); U16(t.Length < 0 ? 0xFFFF : Math.Max(2, t.Length * 2)); Bytes(Collation); break;
            }
            BVarChar(names[i]);
        }
    }

    /// <summary>TABNAME and COLINFO: base tables and key columns, sent in browse mode (CommandBehavior.KeyInfo).</summary>
    public void BrowseInfo(List<string> tables, string[] names, ColType[] types)
    {
        var body = new TokenWriter();
        foreach (var t in tables) { body.Byte(1); body.UsVarChar(t); }
        Byte(0xA4); U16((int)body.Ms.Length); Bytes(body.Ms.ToArray());
        body = new TokenWriter();
        for (int i = 0; i < types.Length; i++)
        {
            var t = types[i];
            bool different = t.BaseColumn != null && t.BaseColumn != names[i];
            body.Byte((byte)(i + 1));
            body.Byte((byte)t.TableNum);
            body.Byte((byte)((t.TableNum == 0 ? 0x04 : 0) | (t.Key ? 0x08 : 0) | (different ? 0x20 : 0)));
            if (different) body.BVarChar(t.BaseColumn);
        }
        Byte(0xA5); U16((int)body.Ms.Length); Bytes(body.Ms.ToArray());
    }

    /// <summary>
    /// A NOT NULL real has no entry here, so it goes out in its nullable form, whereas SQL Server
    /// sends it as a fixed four-byte float.
    /// </summary>
    static byte Fixed(ColType t) => t.Nullable ? (byte)0 : t.Name switch
    {
        "int" => (byte)0x38, "smallint" => (byte)0x34, "tinyint" => (byte)0x30, "bigint" => (byte)0x7F, "bit" => (byte)0x32,
        "float" => (byte)0x3E, "money" => (byte)0x3C, "datetime" => (byte)0x3D, _ => (byte)0,
    };

    static byte DecLen(byte prec) => prec <= 9 ? (byte)5 : prec <= 19 ? (byte)9 : prec <= 28 ? (byte)13 : (byte)17;

    public void Row(object[] values, ColType[] types)
    {
        Byte(0xD1);
        for (int i = 0; i < values.Length; i++) Value(values[i], types[i]);
    }

    void Value(object v, ColType t)
    {
        if (Fixed(t) != 0 && v != null)
        {
            var tmp = new TokenWriter();
            tmp.NullableValue(v, t);
            var b = tmp.Ms.ToArray();
            Ms.Write(b, 1, b.Length - 1);   // without the length byte
            return;
        }
        NullableValue(v, t);
    }

    void NullableValue(object v, ColType t)
    {
        bool isNull = v == null || v is DBNull;
        switch (t.Name)
        {
            case "int": case "smallint": case "tinyint": case "bigint":
                {
                    int len = t.Name == "int" ? 4 : t.Name == "smallint" ? 2 : t.Name == "tinyint" ? 1 : 8;
                    if (isNull) { Byte(0); return; }
                    long l = (long)v;
                    Byte((byte)len);
                    for (int k = 0; k < len; k++) Byte((byte)(l >> (8 * k)));
                    return;
                }
            case "bit":
                if (isNull) { Byte(0); return; }
                Byte(1); Byte((bool)v ? (byte)1 : (byte)0); return;
            case "float":
                if (isNull) { Byte(0); return; }
                Byte(8); Bytes(BitConverter.GetBytes((double)v)); return;
            case "real":
                if (isNull) { Byte(0); return; }
                Byte(4); Bytes(BitConverter.GetBytes((float)(double)v)); return;
            case "money":
                {
                    if (isNull) { Byte(0); return; }
                    long m = (long)Math.Round((decimal)v * 10000m);
                    Byte(8); I32((int)(m >> 32)); U32((uint)m);
                    return;
                }
            case "decimal":
                {
                    if (isNull) { Byte(0); return; }
                    decimal d = Math.Round((decimal)v, t.Scale, MidpointRounding.AwayFromZero);
                    int[] bits = decimal.GetBits(d);
                    // scale the value to t.Scale
                    var big = new System.Numerics.BigInteger(new decimal(bits[0], bits[1], bits[2], false, 0));
                    int sc = (bits[3] >> 16) & 0xFF;
                    for (int k = sc; k < t.Scale; k++) big *= 10;
                    byte len = DecLen(t.Precision);
                    Byte(len);
                    Byte(d < 0 ? (byte)0 : (byte)1);
                    byte[] mag = big.ToByteArray();
                    for (int k = 0; k < len - 1; k++) Byte(k < mag.Length ? mag[k] : (byte)0);
                    return;
                }
            case "datetime":
                {
                    if (isNull) { Byte(0); return; }
                    DateTime dt = (DateTime)v;
                    int days = (int)(dt.Date - Base1900).TotalDays;
                    uint ticks = (uint)Math.Round(dt.TimeOfDay.TotalMilliseconds * 0.3);
                    Byte(8); I32(days); U32(ticks);
                    return;
                }
            case "varbinary":
                if (isNull) { U64(ulong.MaxValue); return; }
                Plp((byte[])v);
                return;
            default:
                {
                    if (isNull)
                    {
                        if (t.Length < 0) U64(ulong.MaxValue); else U16(0xFFFF);
                        return;
                    }
                    byte[] b = Encoding.Unicode.GetBytes((string)v);
                    if (t.Length < 0) Plp(b);
                    else { U16(b.Length); Bytes(b); }
                    return;
                }
        }
    }

    void Plp(byte[] b)
    {
        U64((ulong)b.Length);
        if (b.Length > 0) { U32((uint)b.Length); Bytes(b); }
        U32(0);
    }
}

/// <summary>Reads the client's request payloads.</summary>
public sealed class TdsReader
{
    readonly byte[] b;
    public int Pos;
    public TdsReader(byte[] data, int pos = 0) { b = data; Pos = pos; }
    public bool Eof => Pos >= b.Length;
    public byte Byte() => b[Pos++];
    public int U16() { int v = b[Pos] | (b[Pos + 1] << 8); Pos += 2; return v; }
    public uint U32() { uint v = (uint)(b[Pos] | (b[Pos + 1] << 8) | (b[Pos + 2] << 16) | (b[Pos + 3] << 24)); Pos += 4; return v; }
    public ulong U64() { ulong lo = U32(); ulong hi = U32(); return lo | (hi << 32); }
    public byte[] Bytes(int n) { var r = new byte[n]; Array.Copy(b, Pos, r, 0, n); Pos += n; return r; }
    public string Unicode(int chars) { string s = Encoding.Unicode.GetString(b, Pos, chars * 2); Pos += chars * 2; return s; }
    public string BVarChar() => Unicode(Byte());
    public string UsVarChar() => Unicode(U16());

    public void SkipAllHeaders()
    {
        if (b.Length - Pos < 4) return;
        uint total = (uint)(b[Pos] | (b[Pos + 1] << 8) | (b[Pos + 2] << 16) | (b[Pos + 3] << 24));
        if (total >= 4 && total <= b.Length - Pos) Pos += (int)total;
    }

    public byte[] Plp()
    {
        ulong total = U64();
        if (total == ulong.MaxValue) return null;
        var ms = new MemoryStream();
        while (true)
        {
            uint chunk = U32();
            if (chunk == 0) break;
            ms.Write(b, Pos, (int)chunk);
            Pos += (int)chunk;
        }
        return ms.ToArray();
    }
}
