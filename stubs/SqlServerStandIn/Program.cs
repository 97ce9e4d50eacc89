// Stand-in for Microsoft SQL Server, which can't be had here: a small TDS server on 127.0.0.1 that hands the
// kiosk's T-SQL on to a SQLite file.
//
// Usage:
//   dotnet run --project stubs/SqlServerStandIn -- --port 14330 --db /tmp/chirowrite.db [--init <dir or .sql files>...]
//     --port N    TCP port on 127.0.0.1 (default 14330)
//     --db FILE   SQLite file holding the database (created if missing)
//     --init ...  start from a fresh FILE and run these scripts first; a folder runs its *.sql files in name order;
//                 batches are split at GO lines (e.g. --init 001_melralin/src/Database)
// Connection string for System.Data.SqlClient (also Mono's):
//   Data Source=127.0.0.1,14330;Initial Catalog=ChiroWrite;User ID=kiosk;Password=kiosk;Encrypt=false
// It prints "listening on 127.0.0.1:N" once it accepts connections.
using System.Net;
using System.Net.Sockets;
using System.Text.RegularExpressions;

namespace SqlServerStandIn;

static class Program
{
    static int Main(string[] args)
    {
        var port = 14330;
        string db = null;
        var init = new List<string>();
        for (var i = 0; i < args.Length; i++)
        {
            switch (args[i])
            {
                case "--port": port = int.Parse(args[++i]); break;
                case "--db": db = args[++i]; break;
                case "--init":
                    while (i + 1 < args.Length && !args[i + 1].StartsWith("--"))
                    {
                        init.Add(args[++i]);
                    }
                    break;
                default:
                    Console.Error.WriteLine($"unknown argument {args[i]}; usage: --port N --db FILE [--init DIR|FILE.sql ...]");
                    return 2;
            }
        }
        if (db == null)
        {
            Console.Error.WriteLine("usage: --port N --db FILE [--init DIR|FILE.sql ...]");
            return 2;
        }
        if (init.Count > 0 && File.Exists(db))
        {
            File.Delete(db);
        }
        var runner = new TsqlRunner(db);
        foreach (var script in init.SelectMany(p => Directory.Exists(p) ? Directory.GetFiles(p, "*.sql").Order(StringComparer.Ordinal).ToArray() : new[] { p }))
        {
            foreach (var batch in Regex.Split(File.ReadAllText(script), @"^\s*GO\s*$", RegexOptions.Multiline | RegexOptions.IgnoreCase))
            {
                try
                {
                    runner.Execute(batch, null, new List<StatementResult>());
                }
                catch (TsqlException e)
                {
                    Console.Error.WriteLine($"{script}: {e.Message}");
                    return 1;
                }
            }
        }
        var listener = new TcpListener(IPAddress.Loopback, port);
        listener.Start();
        Console.WriteLine($"listening on 127.0.0.1:{port}");
        while (true)
        {
            var client = listener.AcceptTcpClient();
            client.NoDelay = true;
            new Thread(() =>
            {
                using (client)
                {
                    try
                    {
                        new TdsSession(client, runner).Run();
                    }
                    catch (Exception e) when (e is IOException or SocketException or ObjectDisposedException)
                    {
                    }
                }
            }) { IsBackground = true }.Start();
        }
    }
}
