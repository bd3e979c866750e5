// Stand-in for SQL Server: a TDS server on 127.0.0.1 that runs the program's T-SQL on a SQLite file.
// Usage: SqlServerStandIn --port N --db FILE --user U --password P [--init SCRIPT.sql ...]
// With --init the database file is created anew and each script (T-SQL, GO-separated batches) runs in
// order before the server listens. Prints "ready" once it listens; runs until killed.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace SqlServerStandIn
{
    static class Program
    {
        static int Main(string[] args)
        {
            int port = 0; string db = null; var init = new List<string>();
            for (int i = 0; i + 1 < args.Length; i += 2)
            {
                string v = args[i + 1];
                switch (args[i])
                {
                    case "--port": port = int.Parse(v); break;
                    case "--db": db = v; break;
                    case "--user": Conn.User = v; break;
                    case "--password": Conn.Password = v; break;
                    case "--init": init.Add(v); break;
                    default: return Usage();
                }
            }
            if (port <= 0 || db == null || Conn.User == null || Conn.Password == null || args.Length % 2 != 0) return Usage();

            Session.DbPath = Path.GetFullPath(db);
            string dir = Path.GetDirectoryName(Session.DbPath);
            Session.DataDir = dir;
            Session.BackupDir = Path.Combine(dir, "Backup");
            Directory.CreateDirectory(Session.BackupDir);

            if (init.Count > 0)
            {
                foreach (string suffix in new[] { "", "-wal", "-shm", "-journal" }) File.Delete(Session.DbPath + suffix);
                using var s = new Session();
                foreach (string script in init)
                {
                    try { s.Script(File.ReadAllText(script)); }
                    catch (Exception e) { Console.Error.WriteLine(script + ": " + e.Message); return 1; }
                }
            }

            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Console.Out.WriteLine("ready");
            Console.Out.Flush();
            while (true)
            {
                var client = listener.AcceptTcpClient();
                client.NoDelay = true;
                new Thread(new Conn(client).Run) { IsBackground = true }.Start();
            }
        }

        static int Usage()
        {
            Console.Error.WriteLine("usage: SqlServerStandIn --port N --db FILE --user U --password P [--init SCRIPT.sql ...]");
            return 2;
        }
    }
}
