// Stands in for Microsoft SQL Server: listens on loopback, speaks the TDS protocol that System.Data.SqlClient sends,
// and hands every statement on to PostgreSQL through Npgsql, which does the real work.
// Settings, each a name=value argument or else an environment variable:
//   port      SQLSERVER_STANDIN_PORT      the port on 127.0.0.1 (default 1433)
//   database  SQLSERVER_STANDIN_DATABASE  the PostgreSQL database of a login that names none, or names master (default postgres)
//   postgres  SQLSERVER_STANDIN_POSTGRES  PostgreSQL's host, or host:port (default 127.0.0.1)
using System;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace SqlServerStandIn
{
    internal sealed class Settings
    {
        public string DefaultDatabase;
        public string PostgresHost;
        public int PostgresPort = 5432;
    }

    internal static class Program
    {
        private static void Main(string[] args)
        {
            string Setting(string name, string variable, string fallback) =>
                args.Select(a => a.Split(new[] { '=' }, 2)).Where(p => p.Length == 2 && p[0].Equals(name, StringComparison.OrdinalIgnoreCase))
                    .Select(p => p[1]).FirstOrDefault() ?? Environment.GetEnvironmentVariable(variable) ?? fallback;

            int port = int.Parse(Setting("port", "SQLSERVER_STANDIN_PORT", "1433"));
            string[] postgres = Setting("postgres", "SQLSERVER_STANDIN_POSTGRES", "127.0.0.1").Split(':');
            var settings = new Settings { DefaultDatabase = Setting("database", "SQLSERVER_STANDIN_DATABASE", "postgres"), PostgresHost = postgres[0] };
            if (postgres.Length > 1)
                settings.PostgresPort = int.Parse(postgres[1]);

            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Console.WriteLine("SQL Server stand-in on 127.0.0.1:{0}, statements go to PostgreSQL on {1}:{2} (default database {3})",
                port, settings.PostgresHost, settings.PostgresPort, settings.DefaultDatabase);
            while (true)
            {
                TcpClient client = listener.AcceptTcpClient();
                new Thread(() => new TdsSession(client, settings).Run()) { IsBackground = true }.Start();
            }
        }
    }
}
