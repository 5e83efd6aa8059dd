// Stands in for the application server process: sets up the server-side app object, the database and both SOAP
// services, in this application domain or (for tests that run the client in the same process) in one of its own,
// so the server's statics (talvilixAppVars.ThisApp, CalledFrom) stay apart from the client's.
using System;
using System.IO;
using fenmeVex;

namespace TpServer
{
    public sealed class TpServerHost : MarshalByRefObject
    {
        private SoapServer _Server;

        public int Port { get { return _Server.Port; } }

        public void Start(int port, string databasePath)
        {
            ServerDatabase.Open(databasePath);
            talvilixAppVars.ThisApp = new talvilixServerApp();
            TallyProService.SetUpSeededCompany();
            _Server = new SoapServer(port);
            _Server.Add(new SoapService("talvilixAppServices.asmx", typeof(fenmeVex.talvilixServer.talvilixAppServices), new FrameworkService()));
            _Server.Add(new SoapService("cslAppServices.asmx", typeof(TallyProCommon.TpServer.cslAppServices), new TallyProService()));
            _Server.Start();
        }

        public void Stop()
        {
            _Server?.Dispose();
        }

        /// <summary>Opens a session for a user without a login, for the tests behind the licence check (see Sessions.OpenForTest).</summary>
        public string OpenForTest(short companyNumber, short userNumber)
        {
            return Sessions.OpenForTest(companyNumber, userNumber);
        }

        public override object InitializeLifetimeService() { return null; }

        /// <summary>Starts a server in an application domain of its own, based where TpServer.exe lies.</summary>
        public static TpServerHost StartInNewDomain(int port, string databasePath)
        {
            string exe = typeof(TpServerHost).Assembly.Location;
            AppDomainSetup setup = new AppDomainSetup
            {
                ApplicationBase = Path.GetDirectoryName(exe),
                ConfigurationFile = exe + ".config"
            };
            AppDomain domain = AppDomain.CreateDomain("TpServer", null, setup);
            TpServerHost host = (TpServerHost)domain.CreateInstanceFromAndUnwrap(exe, typeof(TpServerHost).FullName);
            host.Start(port, databasePath);
            return host;
        }
    }
}
