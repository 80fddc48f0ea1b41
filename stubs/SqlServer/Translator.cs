// SQL Server stand-in: translates the T-SQL the program sends into SQLite statements.
// Covers what the program's SQL uses: [names], N'..', TOP n, ISNULL, CONVERT/CAST with styles,
// DATEADD/DATEDIFF/DATEPART parts, + as string concatenation, SCOPE_IDENTITY/@@IDENTITY,
// INFORMATION_SCHEMA, CREATE/ALTER TABLE with SQL Server types, IF EXISTS, dates written dd.mm.yyyy.
using System.Text;

namespace SqlServerStandIn;

public enum StatementKind { Select, Dml, Ddl, Ignore, Use, Begin, Commit, Rollback, Backup }

public sealed class Statement
{
    public StatementKind Kind;
    public string Sql;
    public int CurCmd;
    public string Condition;   // IF [NOT] EXISTS (...): run only when the condition query returns a row (or none)
    public bool NegateCondition;
}

enum T { Word, QName, Str, Num, Param, Var, Op, LP, RP, Comma, Dot, Semi }

sealed class Tok
{
    public T Type;
    public string Text;
    public Tok(T t, string s) { Type = t; Text = s; }
    public string Up => Text.ToUpperInvariant();
    public override string ToString() => Text;
}

sealed class Node
{
    public Tok Tok;
    public List<Node> Kids;
    public bool IsGroup => Kids != null;
    public Node(Tok t) { Tok = t; }
    public Node(List<Node> kids) { Kids = kids; }
    public bool Is(string word) => Tok != null && (Tok.Type == T.Word) && Tok.Up == word;
    public bool IsName => Tok != null && (Tok.Type == T.Word || Tok.Type == T.QName);
}

public static class Translator
{
    static readonly HashSet<string> StringFunctions = new(StringComparer.OrdinalIgnoreCase)
    { "LEFT", "RIGHT", "SUBSTRING", "SUBSTR", "LTRIM", "RTRIM", "TRIM", "UPPER", "LOWER", "REPLACE", "STR", "FORMAT", "CONCAT", "SPACE", "REPLICATE", "CHAR", "NCHAR" };

    public static List<Statement> Translate(string sql, HashSet<string> textColumns, HashSet<string> numericColumns, Func<string, bool> paramIsString)
    {
        var result = new List<Statement>();
        foreach (var toks in Split(Tokenize(sql)))
        {
            if (toks.Count == 0) continue;
            var tree = Tree(toks, 0, out _);
            var ctx = new Ctx { TextColumns = textColumns, NumericColumns = numericColumns, ParamIsString = paramIsString };
            Statement(tree, ctx, result);
        }
        return result;
    }

    sealed class Ctx
    {
        public HashSet<string> TextColumns, NumericColumns;
        public Func<string, bool> ParamIsString;
    }

    // ---------------------------------------------------------------- tokens

    static List<Tok> Tokenize(string s)
    {
        var list = new List<Tok>();
        int i = 0;
        while (i < s.Length)
        {
            char c = s[i];
            if (char.IsWhiteSpace(c)) { i++; continue; }
            if (c == '-' && i + 1 < s.Length && s[i + 1] == '-') { while (i < s.Length && s[i] != '\n') i++; continue; }
            if (c == '/' && i + 1 < s.Length && s[i + 1] == '*') { int e = s.IndexOf("*/", i + 2); i = e < 0 ? s.Length : e + 2; continue; }
            if ((c == 'N' || c == 'n') && i + 1 < s.Length && s[i + 1] == '\'') { i++; c = '\''; }
            if (c == '\'')
            {
                var sb = new StringBuilder();
                i++;
                while (i < s.Length)
                {
                    if (s[i] == '\'') { if (i + 1 < s.Length && s[i + 1] == '\'') { sb.Append('\''); i += 2; continue; } i++; break; }
                    sb.Append(s[i++]);
                }
                list.Add(new Tok(T.Str, sb.ToString()));
                continue;
            }
            if (c == '[' || c == '"')
            {
                char close = c == '[' ? ']' : '"';
                // The name ends at the first closing bracket, whereas SQL Server reads ]] inside
                // brackets as one literal bracket.
                int e = s.IndexOf(close, i + 1);
                if (e < 0) e = s.Length;
                list.Add(new Tok(T.QName, s.Substring(i + 1, e - i - 1)));
                i = e + 1;
                continue;
            }
            if (char.IsDigit(c) || (c == '.' && i + 1 < s.Length && char.IsDigit(s[i + 1])))
            {
                int st = i;
                while (i < s.Length && (char.IsDigit(s[i]) || s[i] == '.')) i++;
                if (i < s.Length && (s[i] == 'e' || s[i] == 'E') && i + 1 < s.Length && (char.IsDigit(s[i + 1]) || s[i + 1] == '-' || s[i + 1] == '+'))
                { i += 2; while (i < s.Length && char.IsDigit(s[i])) i++; }
                list.Add(new Tok(T.Num, s.Substring(st, i - st)));
                continue;
            }
            if (c == '@' || c == '#' || char.IsLetter(c) || c == '_')
            {
                int st = i;
                i++;
                if (c == '@' && i < s.Length && s[i] == '@') i++;
                while (i < s.Length && (char.IsLetterOrDigit(s[i]) || s[i] == '_' || s[i] == '$' || s[i] == '#' || s[i] == '@')) i++;
                string w = s.Substring(st, i - st);
                list.Add(new Tok(w.StartsWith("@@") ? T.Var : w.StartsWith("@") ? T.Param : T.Word, w));
                continue;
            }
            switch (c)
            {
                case '(': list.Add(new Tok(T.LP, "(")); i++; continue;
                case ')': list.Add(new Tok(T.RP, ")")); i++; continue;
                case ',': list.Add(new Tok(T.Comma, ",")); i++; continue;
                case '.': list.Add(new Tok(T.Dot, ".")); i++; continue;
                case ';': list.Add(new Tok(T.Semi, ";")); i++; continue;
            }
            string two = i + 1 < s.Length ? s.Substring(i, 2) : "";
            if (two is "<=" or ">=" or "<>" or "!=" or "!<" or "!>" or "||" or "+=" or "-=")
            {
                list.Add(new Tok(T.Op, two == "!<" ? ">=" : two == "!>" ? "<=" : two)); i += 2; continue;
            }
            // T-SQL also takes a comparison written with a space inside it, e.g. "> =".
            if (c == '=' && list.Count > 0 && list[^1].Type == T.Op && list[^1].Text is "<" or ">" or "!")
            { list[^1] = new Tok(T.Op, list[^1].Text + "="); i++; continue; }
            list.Add(new Tok(T.Op, c.ToString()));
            i++;
        }
        return list;
    }

    static readonly HashSet<string> StatementStarts = new(StringComparer.OrdinalIgnoreCase)
    { "SELECT", "INSERT", "UPDATE", "DELETE", "ALTER", "CREATE", "DROP", "TRUNCATE", "USE", "DECLARE", "PRINT", "EXEC", "EXECUTE", "SET", "BEGIN", "COMMIT", "ROLLBACK", "IF", "GO", "SAVE", "BACKUP" };

    static List<List<Tok>> Split(List<Tok> toks)
    {
        var all = new List<List<Tok>>();
        var cur = new List<Tok>();
        int depth = 0;
        bool ifBodyStarted = false;
        for (int i = 0; i < toks.Count; i++)
        {
            var t = toks[i];
            if (t.Type == T.LP) depth++;
            if (t.Type == T.RP) depth--;
            if (depth == 0 && t.Type == T.Semi) { all.Add(cur); cur = new List<Tok>(); ifBodyStarted = false; continue; }
            if (depth == 0 && t.Type == T.Word && cur.Count > 0 && StatementStarts.Contains(t.Text))
            {
                string kw = t.Up, first = cur[0].Up, prev = cur[^1].Up;
                string next = i + 1 < toks.Count ? toks[i + 1].Up : "";
                bool split = true;
                switch (kw)
                {
                    case "SELECT":
                        if (prev is "UNION" or "ALL" or "EXCEPT" or "INTERSECT" or "AS") split = false;
                        else if (first == "INSERT" && !cur.Any(x => x.Type == T.Word && (x.Up == "VALUES" || x.Up == "SELECT"))) split = false;
                        break;
                    case "INSERT": case "UPDATE": case "DELETE":
                        if (prev is "ON" or "FOR" or "AFTER" or "OF" or "," ) split = false;
                        break;
                    case "SET":
                        if (first == "UPDATE" || prev is "DELETE" or "UPDATE") split = false;
                        break;
                    case "ALTER": split = next is "TABLE" or "VIEW" or "PROCEDURE" or "INDEX" or "DATABASE"; break;
                    case "DROP": split = next is "TABLE" or "VIEW" or "PROCEDURE" or "INDEX"; break;
                    case "CREATE": split = true; break;
                }
                if (split && first == "IF" && !ifBodyStarted) { split = false; ifBodyStarted = true; }
                else if (first == "IF" && !ifBodyStarted) ifBodyStarted = true;
                if (split) { all.Add(cur); cur = new List<Tok>(); ifBodyStarted = false; }
            }
            cur.Add(t);
        }
        if (cur.Count > 0) all.Add(cur);
        return all;
    }

    static List<Node> Tree(List<Tok> toks, int start, out int end)
    {
        var list = new List<Node>();
        int i = start;
        while (i < toks.Count)
        {
            var t = toks[i];
            if (t.Type == T.LP) { list.Add(new Node(Tree(toks, i + 1, out int e))); i = e + 1; continue; }
            if (t.Type == T.RP) { end = i; return list; }
            list.Add(new Node(t));
            i++;
        }
        end = i;
        return list;
    }

    // ---------------------------------------------------------------- statements

    static void Statement(List<Node> st, Ctx ctx, List<Statement> result)
    {
        string first = st[0].Tok?.Up ?? "";
        string second = st.Count > 1 ? st[1].Tok?.Up ?? "" : "";
        switch (first)
        {
            // SET options, variable declarations, PRINT, GO and savepoints are dropped with no
            // effect, unlike SQL Server, which runs them.
            case "SET": case "PRINT": case "DECLARE": case "GO": case "SAVE":
                result.Add(new Statement { Kind = StatementKind.Ignore, Sql = "" });
                return;
            case "USE":
                result.Add(new Statement { Kind = StatementKind.Use, Sql = st[1].Tok.Text });
                return;
            case "BEGIN":
                // A bare BEGIN counts as a transaction start here, though in T-SQL BEGIN on its
                // own opens a statement block.
                if (second is "TRAN" or "TRANSACTION" or "") { result.Add(new Statement { Kind = StatementKind.Begin }); return; }
                break;
            case "COMMIT":
                result.Add(new Statement { Kind = StatementKind.Commit }); return;
            case "ROLLBACK":
                result.Add(new Statement { Kind = StatementKind.Rollback }); return;
            case "IF":
                {
                    // IF [NOT] EXISTS (query) statement
                    int k = 1;
                    bool neg = false;
                    if (st.Count > k && st[k].Is("NOT")) { neg = true; k++; }
                    if (st.Count > k + 1 && st[k].Is("EXISTS") && st[k + 1].IsGroup)
                    {
                        var cond = st[k + 1].Kids;
                        var condSt = new List<Statement>();
                        Statement(cond, ctx, condSt);
                        var body = new List<Statement>();
                        if (st.Count > k + 2) Statement(st.GetRange(k + 2, st.Count - k - 2), ctx, body);
                        foreach (var b in body) { b.Condition = condSt.Count > 0 ? condSt[0].Sql : null; b.NegateCondition = neg; }
                        result.AddRange(body);
                        return;
                    }
                    // Any other IF condition is rejected, whereas SQL Server takes any Boolean
                    // expression.
                    throw new SqlError("IF is supported only as IF [NOT] EXISTS (...) statement", 102);
                }
            case "BACKUP":
                {
                    // BACKUP DATABASE name TO DISK = file [WITH ...]: the catalog is copied to the file
                    int eq = st.FindIndex(n => n.Tok?.Text == "=");
                    int with = st.FindIndex(n => n.Is("WITH"));
                    var file = st.Skip(eq + 1).Take((with < 0 ? st.Count : with) - eq - 1).ToList();
                    Expr(file, ctx);
                    result.Add(new Statement { Kind = StatementKind.Backup, Sql = Emit(file) });
                    return;
                }
            case "EXEC": case "EXECUTE":
                // Every EXEC fails with error 2812, as if no stored procedure existed, even where
                // SQL Server would run one.
                throw new SqlError("Gespeicherte Prozedur '" + second + "' wurde nicht gefunden.", 2812);
            case "TRUNCATE":
                // TRUNCATE TABLE x -> DELETE FROM x
                st = new List<Node> { W("DELETE"), W("FROM") }.Concat(st.Skip(2)).ToList();
                first = "DELETE";
                break;
            case "CREATE":
                if (second == "TABLE") { result.Add(new Statement { Kind = StatementKind.Ddl, Sql = CreateTable(st, ctx) }); return; }
                st = st.Where(n => !(n.Is("CLUSTERED") || n.Is("NONCLUSTERED"))).ToList();
                break;
            case "ALTER":
                if (second == "TABLE") { AlterTable(st, ctx, result); return; }
                // ALTER VIEW, PROCEDURE, INDEX and DATABASE are accepted and do nothing here,
                // whereas SQL Server applies them.
                result.Add(new Statement { Kind = StatementKind.Ignore, Sql = "" });
                return;
            case "DROP":
                if (second == "INDEX")
                {
                    // DROP INDEX name ON table
                    int on = st.FindIndex(n => n.Is("ON"));
                    if (on > 0) st = st.Take(on).ToList();
                    // With IF EXISTS added, dropping an index that does not exist passes silently,
                    // where SQL Server reports an error.
                    st.Insert(2, W("IF")); st.Insert(3, W("EXISTS"));
                }
                break;
        }
        if (first == "DELETE" && st.Count > 1 && !st[1].Is("FROM")) st.Insert(1, W("FROM"));
        if (first == "UPDATE") st = UpdateFrom(st);
        if (first == "UPDATE")
        {
            // SET t.col = ... -> SET col = ...
            int set = st.FindIndex(n => n.Is("SET"));
            for (int i = set + 1; set > 0 && i + 3 < st.Count && !st[i].Is("WHERE") && !st[i].Is("FROM"); i++)
                if ((st[i - 1].Is("SET") || st[i - 1].Tok?.Type == T.Comma) && st[i].IsName && st[i + 1].Tok?.Type == T.Dot && st[i + 2].IsName && st[i + 3].Tok?.Text == "=")
                    st.RemoveRange(i, 2);
        }
        if (first == "SELECT")
        {
            // SELECT ... INTO table FROM ... -> CREATE TABLE table AS SELECT ...
            int into = st.FindIndex(n => n.Is("INTO"));
            if (into > 0 && into + 1 < st.Count)
            {
                var target = st[into + 1];
                st.RemoveRange(into, 2);
                // SQL Server's SELECT INTO carries a copied column's identity property into the
                // new table, but SQLite's CREATE TABLE AS keeps no key or autoincrement.
                st.InsertRange(0, new[] { W("CREATE"), W("TABLE"), target, W("AS") });
            }
        }
        Expr(st, ctx);
        var kind = first switch
        {
            "SELECT" or "WITH" => StatementKind.Select,
            "INSERT" or "UPDATE" or "DELETE" => StatementKind.Dml,
            _ => StatementKind.Ddl,
        };
        int curCmd = first switch { "SELECT" => 0xC1, "INSERT" => 0xC3, "DELETE" => 0xC4, "UPDATE" => 0xC5, _ => 0 };
        result.Add(new Statement { Kind = kind, Sql = Emit(st), CurCmd = curCmd });
    }

    static readonly HashSet<string> JoinWords = new(StringComparer.OrdinalIgnoreCase) { "INNER", "LEFT", "RIGHT", "FULL", "CROSS", "JOIN", "OUTER", "WHERE", "ON" };

    /// <summary>
    /// UPDATE a SET ... FROM t AS a JOIN u ON c ... WHERE w  ->  UPDATE t AS a SET ... FROM u ... WHERE (c) AND (w):
    /// SQLite's UPDATE ... FROM names the target table only after UPDATE.
    /// </summary>
    static List<Node> UpdateFrom(List<Node> st)
    {
        int set = st.FindIndex(n => n.Is("SET"));
        int from = set < 0 ? -1 : st.FindIndex(set, n => n.Is("FROM"));
        if (from < 0 || from + 1 >= st.Count || !st[1].IsName) return st;
        int where = st.FindIndex(from, n => n.Is("WHERE"));
        if (where < 0) where = st.Count;
        string target = st[1].Tok.Text;
        int k = from + 1;
        if (!st[k].IsName) return st;
        var table = st[k];
        k++;
        if (k < where && st[k].Is("AS")) k++;
        Node alias = null;
        if (k < where && st[k].IsName && !JoinWords.Contains(st[k].Tok.Text)) alias = st[k++];
        string refName = alias?.Tok.Text ?? table.Tok.Text;
        if (!refName.Equals(target, StringComparison.OrdinalIgnoreCase)) return st;
        // first join: [INNER] JOIN u [AS x] ON cond
        while (k < where && (st[k].Is("INNER") || st[k].Is("LEFT") || st[k].Is("OUTER"))) k++;
        if (k >= where || !st[k].Is("JOIN")) return st;
        k++;
        int on = st.FindIndex(k, n => n.Is("ON"));
        if (on < 0 || on > where) return st;
        int condEnd = on + 1;
        while (condEnd < where && !(st[condEnd].Is("INNER") || st[condEnd].Is("LEFT") || st[condEnd].Is("JOIN") || st[condEnd].Is("RIGHT") || st[condEnd].Is("CROSS"))) condEnd++;
        var result = new List<Node> { st[0], table };
        if (alias != null) { result.Add(W("AS")); result.Add(alias); }
        result.AddRange(st.GetRange(set, from - set + 1));           // SET ... FROM
        result.AddRange(st.GetRange(k, on - k));                     // u [AS x]
        result.AddRange(st.GetRange(condEnd, where - condEnd));      // further joins
        result.Add(W("WHERE"));
        result.Add(new Node(st.GetRange(on + 1, condEnd - on - 1)));
        if (where < st.Count) { result.Add(W("AND")); result.Add(new Node(st.GetRange(where + 1, st.Count - where - 1))); }
        return result;
    }

    static Node W(string w) => new(new Tok(T.Word, w));
    static Node S(string s) => new(new Tok(T.Str, s));

    static List<List<Node>> Args(List<Node> kids)
    {
        var args = new List<List<Node>> { new() };
        foreach (var k in kids)
        {
            if (k.Tok != null && k.Tok.Type == T.Comma) args.Add(new List<Node>());
            else args[^1].Add(k);
        }
        return args;
    }

    static List<Node> Join(List<List<Node>> args)
    {
        var r = new List<Node>();
        for (int i = 0; i < args.Count; i++)
        {
            if (i > 0) r.Add(new Node(new Tok(T.Comma, ",")));
            r.AddRange(args[i]);
        }
        return r;
    }

    static string Raw(List<Node> nodes)
    {
        var sb = new StringBuilder();
        foreach (var n in nodes)
        {
            if (n.IsGroup) sb.Append('(').Append(Raw(n.Kids)).Append(')');
            else { if (sb.Length > 0 && n.Tok.Type != T.Comma) sb.Append(' '); sb.Append(n.Tok.Text); }
        }
        return sb.ToString().Replace(" (", "(");
    }

    // ---------------------------------------------------------------- expressions

    static void Expr(List<Node> list, Ctx ctx)
    {
        // names: [x] stays a quoted name; dbo. and db.dbo. prefixes go; INFORMATION_SCHEMA.X and sys.x are views
        for (int i = 0; i < list.Count; i++)
        {
            var n = list[i];
            if (n.IsName && i + 2 < list.Count && list[i + 1].Tok?.Type == T.Dot)
            {
                string up = n.Tok.Up;
                if (up == "DBO" && list[i + 2].IsName) { list.RemoveRange(i, 2); i--; continue; }
                if (list[i + 2].Tok?.Type == T.Dot) { list.RemoveRange(i, 3); i--; continue; }   // db..table
                if (i + 4 < list.Count && list[i + 3].Tok?.Type == T.Dot && list[i + 2].IsName && list[i + 2].Tok.Up == "DBO" && list[i + 4].IsName)
                { list.RemoveRange(i, 4); i--; continue; }                                          // db.dbo.table
                if (up == "INFORMATION_SCHEMA" && list[i + 2].IsName)
                { list[i] = W("INFORMATION_SCHEMA_" + list[i + 2].Tok.Up); list.RemoveRange(i + 1, 2); continue; }
                if (up == "SYS" && list[i + 2].IsName)
                {
                    string view = list[i + 2].Tok.Up switch
                    {
                        "INDEXES" => "(SELECT name AS name, tbl_name AS table_name FROM sqlite_master WHERE type = 'index')",
                        "TABLES" or "OBJECTS" => "(SELECT name AS name, type AS type FROM sqlite_master WHERE type IN ('table','view'))",
                        _ => null,
                    };
                    if (view != null) { list[i] = W(view); list.RemoveRange(i + 1, 2); continue; }
                }
            }
        }

        for (int i = 0; i < list.Count; i++)
        {
            var n = list[i];
            // function calls
            if (n.Tok != null && n.Tok.Type == T.Word && i + 1 < list.Count && list[i + 1].IsGroup)
            {
                var g = list[i + 1];
                var args = Args(g.Kids);
                switch (n.Tok.Up)
                {
                    case "DATEADD": case "DATEDIFF": case "DATEPART": case "DATENAME":
                        if (args[0].Count > 0) args[0] = new List<Node> { S(Raw(args[0])) };
                        g.Kids = Join(args);
                        break;
                    case "CONVERT":
                        n.Tok = new Tok(T.Word, "tsql_convert");
                        args[0] = new List<Node> { S(Raw(args[0])) };
                        g.Kids = Join(args);
                        break;
                    case "CAST":
                        {
                            int asAt = g.Kids.FindLastIndex(k => k.Is("AS"));
                            if (asAt > 0)
                            {
                                n.Tok = new Tok(T.Word, "tsql_convert");
                                var type = g.Kids.Skip(asAt + 1).ToList();
                                g.Kids = Join(new List<List<Node>> { new() { S(Raw(type)) }, g.Kids.Take(asAt).ToList() });
                            }
                            break;
                        }
                    case "ISNULL": n.Tok = new Tok(T.Word, "IFNULL"); break;
                    // IDENT_CURRENT loses its table argument and gives the last rowid inserted on
                    // the connection, not that table's last identity as in SQL Server.
                    case "SCOPE_IDENTITY": case "IDENT_CURRENT": n.Tok = new Tok(T.Word, "last_insert_rowid"); g.Kids = new List<Node>(); break;
                    case "COUNT_BIG": n.Tok = new Tok(T.Word, "COUNT"); break;
                    case "SUBSTRING": n.Tok = new Tok(T.Word, "substring"); break;
                }
            }
            if (n.IsGroup) Expr(n.Kids, ctx);
        }

        CaseTypes(list, ctx);

        for (int i = 0; i < list.Count; i++)
        {
            var n = list[i];
            if (n.IsGroup || n.Tok == null) continue;
            var t = n.Tok;
            switch (t.Type)
            {
                case T.Str:
                    {
                        string d = Values.DateLiteral(t.Text);
                        if (d != null) n.Tok = new Tok(T.Str, d);
                        else if (t.Text == "True" || t.Text == "False") n.Tok = new Tok(T.Num, t.Text == "True" ? "1" : "0");   // bit as SQL Server converts it
                        break;
                    }
                case T.Var:
                    // Only @@IDENTITY and @@ROWCOUNT are live. @@VERSION is fixed text, and every
                    // other global, such as @@ERROR or @@TRANCOUNT, reads as 0, unlike in SQL
                    // Server.
                    n.Tok = new Tok(T.Word, t.Up switch
                    {
                        "@@IDENTITY" => "last_insert_rowid()",
                        "@@ROWCOUNT" => "changes()",
                        "@@VERSION" => "'SQL Server stand-in'",
                        _ => "0",
                    });
                    break;
                case T.Word:
                    if (t.Up == "CURRENT_TIMESTAMP") n.Tok = new Tok(T.Word, "getdate()");
                    else if (t.Up == "WITH" && i + 1 < list.Count && list[i + 1].IsGroup && list[i + 1].Kids.Any(k => k.Is("NOLOCK") || k.Is("ROWLOCK") || k.Is("UPDLOCK")))
                    { list.RemoveRange(i, 2); i--; }
                    break;
                case T.Op:
                    // + turns into || only when one side is judged to be text by these checks. If
                    // neither side is recognised, it stays numeric addition, while SQL Server
                    // decides from the operands' real types.
                    if (t.Text == "+" && i > 0 && i + 1 < list.Count && (IsStringy(list, i - 1, true, ctx) || IsStringy(list, i + 1, false, ctx)))
                        n.Tok = new Tok(T.Op, "||");
                    break;
            }
        }

        // SELECT [DISTINCT] TOP n -> ... LIMIT n
        for (int i = 0; i < list.Count; i++)
        {
            if (!list[i].Is("SELECT")) continue;
            int k = i + 1;
            if (k < list.Count && (list[k].Is("DISTINCT") || list[k].Is("ALL"))) k++;
            if (k + 1 < list.Count && list[k].Is("TOP"))
            {
                var count = list[k + 1];
                int remove = 2;
                // TOP n PERCENT is dropped without a LIMIT, so all rows come back, and WITH TIES
                // is dropped, so tied rows past n are cut, whereas SQL Server honours both.
                bool percent = k + 2 < list.Count && list[k + 2].Is("PERCENT");
                if (percent) remove++;
                if (k + remove + 1 < list.Count && list[k + remove].Is("WITH") && list[k + remove + 1].Is("TIES")) remove += 2;
                list.RemoveRange(k, remove);
                if (!percent)
                {
                    int end = list.FindIndex(i + 1, x => x.Is("UNION") || x.Is("EXCEPT") || x.Is("INTERSECT"));
                    if (end < 0) end = list.Count;
                    list.InsertRange(end, new[] { W("LIMIT"), count });
                }
            }
        }
    }

    /// <summary>
    /// A CASE has the type of its highest-precedence branch in SQL Server: with a numeric column
    /// among the branches, text literals in the others are converted to numbers (' ' -> 0).
    /// </summary>
    static void CaseTypes(List<Node> list, Ctx ctx)
    {
        for (int i = 0; i < list.Count; i++)
        {
            if (!list[i].Is("CASE")) continue;
            int depth = 0, end = -1;
            for (int k = i; k < list.Count; k++)
            {
                if (list[k].Is("CASE")) depth++;
                else if (list[k].Is("END") && --depth == 0) { end = k; break; }
            }
            if (end < 0) return;
            var branches = new List<(int start, int stop)>();
            depth = 0;
            for (int k = i + 1; k < end; k++)
            {
                if (list[k].Is("CASE")) depth++;
                if (list[k].Is("END")) depth--;
                if (depth == 0 && (list[k].Is("THEN") || list[k].Is("ELSE")))
                {
                    int stop = k + 1;
                    int d2 = 0;
                    while (stop < end && !(d2 == 0 && (list[stop].Is("WHEN") || list[stop].Is("ELSE"))))
                    {
                        if (list[stop].Is("CASE")) d2++;
                        if (list[stop].Is("END")) d2--;
                        stop++;
                    }
                    branches.Add((k + 1, stop));
                }
            }
            bool numeric = branches.Any(b =>
            {
                var last = list[b.stop - 1];
                bool simple = b.stop - b.start == 1 || (b.stop - b.start == 3 && list[b.start + 1].Tok?.Type == T.Dot);
                return simple && last.IsName && ctx.NumericColumns.Contains(last.Tok.Text);
            });
            if (!numeric) continue;
            foreach (var b in branches)
            {
                // A text literal that is not a number stays text, so the CASE mixes types, whereas
                // SQL Server raises a conversion error when that branch is chosen.
                if (b.stop - b.start != 1 || list[b.start].Tok?.Type != T.Str) continue;
                string text = list[b.start].Tok.Text.Trim();
                if (text.Length == 0) list[b.start] = new Node(new Tok(T.Num, "0"));
                else if (double.TryParse(text, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out _))
                    list[b.start] = new Node(new Tok(T.Num, text));
            }
        }
    }

    static bool IsStringy(List<Node> list, int idx, bool left, Ctx ctx)
    {
        var n = list[idx];
        if (n.IsGroup)
        {
            if (left && idx > 0 && list[idx - 1].Tok?.Type == T.Word) return FunctionIsStringy(list[idx - 1].Tok.Text, n.Kids, ctx);
            return GroupIsStringy(n.Kids, ctx);
        }
        var t = n.Tok;
        switch (t.Type)
        {
            case T.Str: return true;
            case T.Param: return ctx.ParamIsString(t.Text);
            case T.Word: case T.QName:
                if (!left && idx + 1 < list.Count)
                {
                    if (list[idx + 1].IsGroup) return FunctionIsStringy(t.Text, list[idx + 1].Kids, ctx);
                    if (list[idx + 1].Tok?.Type == T.Dot && idx + 2 < list.Count) return IsStringy(list, idx + 2, false, ctx);
                }
                if (t.Up == "END") return false;
                return ctx.TextColumns.Contains(t.Text);
        }
        return false;
    }

    static bool GroupIsStringy(List<Node> kids, Ctx ctx)
    {
        if (kids.Count == 0) return false;
        if (kids[0].Is("SELECT")) return false;
        for (int i = 0; i < kids.Count; i++)
        {
            var k = kids[i];
            if (k.Tok?.Type == T.Str) return true;
            if (k.Tok?.Type == T.Op && k.Tok.Text == "||") return true;
        }
        return IsStringy(kids, 0, false, ctx);
    }

    static bool FunctionIsStringy(string name, List<Node> kids, Ctx ctx)
    {
        if (StringFunctions.Contains(name)) return true;
        string up = name.ToUpperInvariant();
        if (up == "TSQL_CONVERT" && kids.Count > 0 && kids[0].Tok?.Type == T.Str)
        {
            var t = ColType.FromDecl(kids[0].Tok.Text);
            return t != null && t.Name == "nvarchar";
        }
        if (up is "IFNULL" or "ISNULL" or "COALESCE")
            return Args(kids).Any(a => a.Count > 0 && (a[0].Tok?.Type == T.Str || IsStringy(a, 0, false, ctx)));
        return false;
    }

    // ---------------------------------------------------------------- DDL

    static string CreateTable(List<Node> st, Ctx ctx)
    {
        Expr(st.Take(3).ToList(), ctx);
        int g = st.FindIndex(n => n.IsGroup);
        var name = st.Take(g).Skip(2).ToList();
        Expr(name, ctx);
        var defs = Args(st[g].Kids);
        bool hasIdentity = defs.Any(d => d.Any(n => n.Is("IDENTITY")));
        var outDefs = new List<string>();
        foreach (var d in defs)
        {
            if (d.Count == 0) continue;
            string c = ColumnDef(d, hasIdentity, false, ctx);
            if (c != null) outDefs.Add(c);
        }
        return "CREATE TABLE " + Emit(name) + " (" + string.Join(", ", outDefs) + ")";
    }

    static string ColumnDef(List<Node> d, bool tableHasIdentity, bool forAlter, Ctx ctx)
    {
        string first = d[0].Tok?.Up ?? "";
        if (d[0].Tok?.Type == T.Word && first is "CONSTRAINT" or "PRIMARY" or "FOREIGN" or "UNIQUE" or "CHECK" or "INDEX")
        {
            // In ALTER TABLE ADD, a constraint is dropped without effect, so keys and checks that
            // SQL Server would add are missing.
            if (forAlter) return null;
            var rest = d.ToList();
            if (first == "CONSTRAINT") rest = rest.Skip(2).ToList();
            if (rest.Count == 0) return null;
            string kind = rest[0].Tok?.Up;
            if (kind == "PRIMARY" && !tableHasIdentity || kind == "UNIQUE")
            {
                rest = rest.Where(n => !(n.Is("CLUSTERED") || n.Is("NONCLUSTERED"))).ToList();
                int gi = rest.FindIndex(n => n.IsGroup);
                if (gi >= 0) rest = rest.Take(gi + 1).ToList();
                return Emit(rest);
            }
            // FOREIGN KEY, CHECK and INDEX table constraints are dropped, as is a PRIMARY KEY on a
            // table with an identity column, so SQL Server's checks on them are missing.
            return null;
        }
        string col = "\"" + d[0].Tok.Text + "\"";
        int i = 1;
        string type = d.Count > 1 && d[1].Tok != null ? d[1].Tok.Text.ToLowerInvariant() : "nvarchar";
        i = 2;
        if (d.Count > 2 && d[2].IsGroup)
        {
            string args = Raw(d[2].Kids).Replace(" ", "");
            type += "(" + (args.Equals("max", StringComparison.OrdinalIgnoreCase) ? "-1" : args) + ")";   // (max): SQLite takes numbers only
            i = 3;
        }
        bool identity = false, notNull = false, pk = false, unique = false;
        string dflt = null;
        for (; i < d.Count; i++)
        {
            var n = d[i];
            if (n.Is("IDENTITY")) { identity = true; if (i + 1 < d.Count && d[i + 1].IsGroup) i++; }
            else if (n.Is("NOT") && i + 1 < d.Count && d[i + 1].Is("NULL")) { notNull = true; i++; }
            else if (n.Is("PRIMARY")) { pk = true; i++; if (i + 1 < d.Count && (d[i + 1].Is("CLUSTERED") || d[i + 1].Is("NONCLUSTERED"))) i++; }
            else if (n.Is("UNIQUE")) unique = true;
            else if (n.Is("CONSTRAINT")) i++;
            else if (n.Is("COLLATE")) i++;
            else if (n.Is("REFERENCES")) break;
            else if (n.Is("DEFAULT") && i + 1 < d.Count)
            {
                var v = d[i + 1];
                i++;
                if (v.Tok != null && v.Tok.Type == T.Word && i + 1 < d.Count && d[i + 1].IsGroup) { v = new Node(new List<Node> { v, d[i + 1] }); i++; }
                while (v.IsGroup && v.Kids.Count == 1 && v.Kids[0].IsGroup) v = v.Kids[0];
                string raw = v.IsGroup ? Raw(v.Kids) : v.Tok.Type == T.Str ? "'" + v.Tok.Text.Replace("'", "''") + "'" : v.Tok.Text;
                if (raw.Replace(" ", "").ToUpperInvariant().Contains("GETDATE(") || raw.ToUpperInvariant() == "CURRENT_TIMESTAMP") dflt = "CURRENT_TIMESTAMP";
                else if (v.IsGroup) { var k = v.Kids.ToList(); Expr(k, ctx); dflt = "(" + Emit(k) + ")"; }
                else dflt = v.Tok.Type == T.Str ? "'" + v.Tok.Text.Replace("'", "''") + "'" : v.Tok.Text;
            }
        }
        // The identity seed and increment are ignored, so numbering starts at 1 and steps by 1
        // whatever the declaration says.
        if (identity) return col + " INTEGER PRIMARY KEY AUTOINCREMENT";
        var ct = ColType.FromDecl(type);
        var sb = new StringBuilder(col + " " + type);
        // NOCASE folds only ASCII letters, so accented letters compare case-sensitively, unlike a
        // case-insensitive SQL Server collation.
        if (ct != null && ct.Name == "nvarchar") sb.Append(" COLLATE NOCASE");
        // An added NOT NULL column without a default becomes nullable here. SQL Server would keep
        // the constraint, or reject the change on a table that has rows.
        if (notNull && !(forAlter && dflt == null)) sb.Append(" NOT NULL");
        if (dflt != null) sb.Append(" DEFAULT ").Append(dflt);
        if (pk && !tableHasIdentity && !forAlter) sb.Append(" PRIMARY KEY");
        if (unique && !forAlter) sb.Append(" UNIQUE");
        return sb.ToString();
    }

    static void AlterTable(List<Node> st, Ctx ctx, List<Statement> result)
    {
        // ALTER TABLE name ADD col type [NULL], col2 ... | ALTER COLUMN | ADD CONSTRAINT | DROP COLUMN
        int k = 2;
        var name = new List<Node> { st[k++] };
        while (k + 1 < st.Count && st[k].Tok?.Type == T.Dot) { name.Add(st[k]); name.Add(st[k + 1]); k += 2; }
        Expr(name, ctx);
        string table = Emit(name);
        string verb = k < st.Count ? st[k].Tok?.Up : "";
        if (verb == "WITH") { k += 2; verb = k < st.Count ? st[k].Tok?.Up : ""; }
        if (verb == "ADD")
        {
            var defs = Args(st.Skip(k + 1).ToList());
            foreach (var d in defs)
            {
                if (d.Count == 0) continue;
                if (d[0].Is("COLUMN")) d.RemoveAt(0);
                string c = ColumnDef(d, false, true, ctx);
                if (c != null) result.Add(new Statement { Kind = StatementKind.Ddl, Sql = "ALTER TABLE " + table + " ADD COLUMN " + c });
            }
            if (result.Count == 0) result.Add(new Statement { Kind = StatementKind.Ignore, Sql = "" });
            return;
        }
        if (verb == "DROP" && k + 1 < st.Count && st[k + 1].Is("COLUMN"))
        {
            foreach (var d in Args(st.Skip(k + 2).ToList()))
                if (d.Count > 0) result.Add(new Statement { Kind = StatementKind.Ddl, Sql = "ALTER TABLE " + table + " DROP COLUMN \"" + d[0].Tok.Text + "\"" });
            return;
        }
        // ALTER COLUMN and any other ALTER TABLE form besides ADD and DROP COLUMN does nothing
        // here, whereas SQL Server applies it.
        result.Add(new Statement { Kind = StatementKind.Ignore, Sql = "" });
    }

    // ---------------------------------------------------------------- output

    static string Emit(List<Node> list)
    {
        var sb = new StringBuilder();
        Emit(list, sb);
        return sb.ToString();
    }

    static void Emit(List<Node> list, StringBuilder sb)
    {
        for (int i = 0; i < list.Count; i++)
        {
            var n = list[i];
            bool prevDot = i > 0 && list[i - 1].Tok?.Type == T.Dot;
            bool prevFunc = i > 0 && n.IsGroup && list[i - 1].Tok?.Type == T.Word;
            bool noSpace = i == 0 || prevDot || prevFunc || (n.Tok != null && (n.Tok.Type == T.Dot || n.Tok.Type == T.Comma));
            if (!noSpace) sb.Append(' ');
            if (n.IsGroup) { sb.Append('('); Emit(n.Kids, sb); sb.Append(')'); continue; }
            var t = n.Tok;
            switch (t.Type)
            {
                case T.Str: sb.Append('\'').Append(t.Text.Replace("'", "''")).Append('\''); break;
                case T.QName: sb.Append('"').Append(t.Text.Replace("\"", "\"\"")).Append('"'); break;
                default: sb.Append(t.Text); break;
            }
        }
    }
}
