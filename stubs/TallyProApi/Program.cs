// Stands in for the TallyPro REST API's start: serves it on 127.0.0.1 until stopped.
// Options: --port N (setting "Port", default 8091), --db path (setting "DatabasePath", default the server stand-in's).
using System;
using System.Configuration;
using System.Threading;

namespace TallyProApi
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
            ApiHost host = new ApiHost();
            host.Start(string.IsNullOrEmpty(port) ? 8091 : int.Parse(port), databasePath);
            Console.WriteLine("TallyProApi listening on " + host.BaseUrl);
            new ManualResetEvent(false).WaitOne();
            return 0;
        }
    }
}
