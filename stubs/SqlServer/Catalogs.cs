// SQL Server stand-in: the catalogs (databases), each a SQLite file in the data folder, created
// from db/schema.sql and db/seed.sql (T-SQL, run through the translator) when first asked for.
using System.Collections.Concurrent;
using Microsoft.Data.Sqlite;
using SQLitePCL;

namespace SqlServerStandIn;

public static class Catalogs
{
    static readonly object createLock = new();
    static readonly ConcurrentDictionary<string, HashSet<string>> textColumns = new(StringComparer.OrdinalIgnoreCase);

    static string FileOf(string name)
    {
        // Names that differ only in case or in characters other than letters, digits, '_' and '-'
        // share one file, so 'Shop.A' and 'shop_a' open the same catalog, while SQL Server keeps
        // them apart as two databases.
        var safe = new string(name.Select(ch => char.IsLetterOrDigit(ch) || ch == '_' || ch == '-' ? char.ToLowerInvariant(ch) : '_').ToArray());
        return Path.Combine(Program.DataDir, safe + ".sqlite");
    }

    public static SqliteConnection Open(string name)
    {
        string file = FileOf(name);
        lock (createLock)
        {
            // A catalog with no file is built on the spot, whereas SQL Server refuses a login or
            // USE that names a database that does not exist.
            if (!File.Exists(file)) Create(name, file);
        }
        var c = Connect(file, name);
        return c;
    }

    static SqliteConnection Connect(string file, string name)
    {
        var c = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = file, Pooling = false }.ToString());
        c.Open();
        Values.Register(c);
        raw.sqlite3_busy_timeout(c.Handle, 15000);
        Run(c, "PRAGMA journal_mode=WAL;");
        // TABLE_SCHEMA is 'dbo' for every table and view, unlike SQL Server, which reports the
        // schema each object belongs to.
        Run(c, "CREATE TEMP VIEW INFORMATION_SCHEMA_TABLES AS SELECT '" + name.Replace("'", "''") + "' AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, " +
               "name COLLATE NOCASE AS TABLE_NAME, CASE type WHEN 'view' THEN 'VIEW' ELSE 'BASE TABLE' END AS TABLE_TYPE " +
               "FROM main.sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite%';");
        Run(c, "CREATE TEMP VIEW INFORMATION_SCHEMA_COLUMNS AS SELECT '" + name.Replace("'", "''") + "' AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, " +
               "m.name COLLATE NOCASE AS TABLE_NAME, p.name COLLATE NOCASE AS COLUMN_NAME, p.cid + 1 AS ORDINAL_POSITION, p.dflt_value AS COLUMN_DEFAULT, " +
               "CASE WHEN p.\"notnull\" THEN 'NO' ELSE 'YES' END AS IS_NULLABLE, " +
               "replace(lower(trim(substr(p.type, 1, instr(p.type || '(', '(') - 1))), 'integer', 'int') AS DATA_TYPE, " +
               "CASE WHEN instr(p.type, '(') > 0 AND p.type NOT LIKE 'decimal%' AND p.type NOT LIKE 'numeric%' THEN CAST(substr(p.type, instr(p.type, '(') + 1) AS INTEGER) END AS CHARACTER_MAXIMUM_LENGTH " +
               "FROM main.sqlite_master m JOIN pragma_table_info(m.name, 'main') p WHERE m.type = 'table' AND m.name NOT LIKE 'sqlite%';");
        return c;
    }

    static void Run(SqliteConnection c, string sql)
    {
        if (raw.sqlite3_exec(c.Handle, sql) != 0) throw new SqlError(raw.sqlite3_errmsg(c.Handle).utf8_to_string());
    }

    static void Create(string name, string file)
    {
        if (!File.Exists(Path.Combine(Program.DbDir, "schema.sql")))
            throw new SqlError("Datenbank '" + name + "' kann nicht erstellt werden: " + Path.Combine(Program.DbDir, "schema.sql") + " fehlt.", 4060);
        string tmp = file + ".new";
        if (File.Exists(tmp)) File.Delete(tmp);
        Console.WriteLine($"creating catalog {name} from {Program.DbDir}");
        using (var c = Connect(tmp, name))
        {
            Run(c, "BEGIN");
            foreach (string part in new[] { "schema.sql", "seed.sql" })
            {
                string path = Path.Combine(Program.DbDir, part);
                if (!File.Exists(path)) continue;
                var text = File.ReadAllText(path);
                foreach (var st in Translator.Translate(text, new HashSet<string>(), new HashSet<string>(), _ => false))
                {
                    if (st.Kind is StatementKind.Ignore or StatementKind.Begin or StatementKind.Commit or StatementKind.Use) continue;
                    if (raw.sqlite3_exec(c.Handle, st.Sql) != 0)
                        throw new SqlError(part + ": " + raw.sqlite3_errmsg(c.Handle).utf8_to_string() + " in " + st.Sql);
                }
            }
            Run(c, "COMMIT");
            Run(c, "PRAGMA wal_checkpoint(TRUNCATE);");
        }
        SqliteConnection.ClearAllPools();
        foreach (var suffix in new[] { "-wal", "-shm" }) if (File.Exists(tmp + suffix)) File.Delete(tmp + suffix);
        File.Move(tmp, file);
    }

    /// <summary>Names of the columns that hold text (for + as string concatenation).</summary>
    public static HashSet<string> TextColumns(string name)
    {
        return textColumns.GetOrAdd(name ?? "", n =>
        {
            var set = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            var nonText = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            var numeric = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            using var c = Connect(FileOf(n), n);
            using var cmd = c.CreateCommand();
            cmd.CommandText = "SELECT p.name, p.type FROM sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type = 'table'";
            using var r = cmd.ExecuteReader();
            while (r.Read())
            {
                var t = ColType.FromDecl(r.IsDBNull(1) ? null : r.GetString(1));
                if (t != null && t.Name == "nvarchar") set.Add(r.GetString(0)); else nonText.Add(r.GetString(0));
                if (t != null && t.Name is "int" or "smallint" or "tinyint" or "bigint" or "float" or "real" or "money" or "decimal" or "bit") numeric.Add(r.GetString(0));
            }
            numeric.ExceptWith(set);
            set.ExceptWith(nonText);
            numericColumns[n] = numeric;
            return set;
        });
    }

    static readonly ConcurrentDictionary<string, HashSet<string>> numericColumns = new(StringComparer.OrdinalIgnoreCase);

    /// <summary>Names of the columns that hold numbers in every table that has them.</summary>
    public static HashSet<string> NumericColumns(string name)
    {
        TextColumns(name);
        return numericColumns.TryGetValue(name ?? "", out var set) ? set : new HashSet<string>();
    }

    static readonly ConcurrentDictionary<string, (HashSet<string> keys, string identity)> keyColumns = new(StringComparer.OrdinalIgnoreCase);

    /// <summary>Primary key columns and the identity column of a table.</summary>
    public static (HashSet<string> keys, string identity) Keys(string catalog, sqlite3 h, string table)
    {
        return keyColumns.GetOrAdd(catalog + "\u0001" + table, _ =>
        {
            var keys = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            string identity = null;
            if (raw.sqlite3_prepare_v2(h, "SELECT name, type, pk FROM pragma_table_info(?1)", out sqlite3_stmt st) == 0)
            {
                raw.sqlite3_bind_text(st, 1, table);
                while (raw.sqlite3_step(st) == raw.SQLITE_ROW)
                {
                    if (raw.sqlite3_column_int(st, 2) <= 0) continue;
                    string n = raw.sqlite3_column_text(st, 0).utf8_to_string();
                    keys.Add(n);
                    // The identity column is taken to be a lone INTEGER primary key, unlike SQL
                    // Server, where IDENTITY is a column property independent of the key.
                    if ((raw.sqlite3_column_text(st, 1).utf8_to_string() ?? "").Equals("INTEGER", StringComparison.OrdinalIgnoreCase)) identity = n;
                }
            }
            st?.Dispose();
            if (keys.Count != 1) identity = null;
            return (keys, identity);
        });
    }

    public static void SchemaChanged(string name)
    {
        textColumns.TryRemove(name ?? "", out _);
        numericColumns.TryRemove(name ?? "", out _);
        foreach (var k in keyColumns.Keys) if (k.StartsWith((name ?? "") + "\u0001", StringComparison.OrdinalIgnoreCase)) keyColumns.TryRemove(k, out _);
    }
}
