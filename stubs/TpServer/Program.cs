// Stands in for the TallyPro application server's start: serves both SOAP services on 127.0.0.1 until stopped.
// Options: --port N (setting "Port", default 8090), --db path (setting "DatabasePath", default in local app data).
using System;
using System.Configuration;
using System.Threading;

namespace TpServer
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            string port = ConfigurationManager.AppSettings["Port"];
            string databasePath = ConfigurationManager.AppSettings["DatabasePath"];
            for (int i = 0; i + 1 < args.Length; i++)
            {
                if (args[i] == "--port") port = args[++i];
                else if (args[i] == "--db") databasePath = args[++i];
            }
            TpServerHost host = new TpServerHost();
            host.Start(string.IsNullOrEmpty(port) ? 8090 : int.Parse(port), databasePath);
            Console.WriteLine("TpServer listening on http://127.0.0.1:" + host.Port + "/ (database " + ServerDatabase.FilePath + ")");
            new ManualResetEvent(false).WaitOne();
            return 0;
        }
    }
}
