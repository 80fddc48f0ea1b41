// SQL Server stand-in (no SQL Server can be had here): a small TDS server on 127.0.0.1 for the
// managed System.Data.SqlClient of Mono. It speaks PRELOGIN, LOGIN7, SQL batches, RPC
// (sp_executesql with typed parameters), transaction manager requests and attention, and hands
// the SQL, translated from T-SQL (Translator.cs), to SQLite. Each catalog is a SQLite file in the
// data folder, created from db/schema.sql and db/seed.sql when it is first asked for.
//
//   dotnet stubs/SqlServer/bin/Debug/SqlServerStandIn.dll [--port 1433] [--data ./data] [--db ./db]
using System.Net;
using System.Net.Sockets;
using System.Text;

namespace SqlServerStandIn;

public static class Program
{
    public static int Port = 1433;
    public static string DataDir = "data";
    public static string DbDir;

    public static int Main(string[] args)
    {
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance);
        for (int i = 0; i < args.Length; i++)
        {
            string a = args[i];
            string next = i + 1 < args.Length ? args[i + 1] : null;
            if ((a == "--port" || a == "-p") && next != null) { Port = int.Parse(next); i++; }
            else if ((a == "--data" || a == "-d") && next != null) { DataDir = next; i++; }
            else if (a == "--db" && next != null) { DbDir = next; i++; }
            else if (a == "--help" || a == "-h")
            {
                Console.WriteLine("SqlServerStandIn [--port 1433] [--data ./data] [--db ./db]");
                return 0;
            }
        }
        DbDir ??= FindDbDir();
        DataDir = Path.GetFullPath(DataDir);
        Directory.CreateDirectory(DataDir);
        SQLitePCL.Batteries_V2.Init();
        var listener = new TcpListener(IPAddress.Loopback, Port);
        listener.Start();
        Console.WriteLine($"SQL Server stand-in listening on 127.0.0.1:{Port}, data {DataDir}, schema {DbDir}");
        int spid = 51;
        while (true)
        {
            TcpClient client = listener.AcceptTcpClient();
            client.NoDelay = true;
            var session = new Session(client, spid++);
            new Thread(session.Run) { IsBackground = true }.Start();
        }
    }

    static string FindDbDir()
    {
        foreach (string start in new[] { Directory.GetCurrentDirectory(), AppContext.BaseDirectory })
        {
            for (var d = new DirectoryInfo(start); d != null; d = d.Parent)
                if (File.Exists(Path.Combine(d.FullName, "db", "schema.sql"))) return Path.Combine(d.FullName, "db");
        }
        return Path.GetFullPath("db");
    }
}
