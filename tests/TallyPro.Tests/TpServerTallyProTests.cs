using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using fenmeVex;
using TallyProCommon;
using TallyProCommon.Classes;
using TpServer;
using Xunit;

namespace TallyPro.Tests
{
    /// <summary>
    /// Business objects called on the client side, through TpWs and the TallyPro proxy, to the server stand-in's
    /// operations and the objects' own server code, behind the licence check (a session opened in process).
    /// </summary>
    public class TpServerTallyProTests : IDisposable
    {
        private readonly TpServerHost _Host;
        private readonly string _File = Path.Combine(Path.GetTempPath(), "tallypro-tp-" + Guid.NewGuid().ToString("N") + ".db");

        public TpServerTallyProTests()
        {
            TcpListener probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            _Host = TpServerHost.StartInNewDomain(port, _File);
            // The client as TpApp.SetWebService sets it up once the framework's proxy has its session.
            talvilixAppVars.ThisApp = AppVars.ThisApp = new talvilixSdkApplication { ProgramCode = "TP" };
            TpApp.SetWebService("1", "1", _Host.OpenForTest(1, 1), "http://127.0.0.1:" + port + "/", null);
        }

        public void Dispose()
        {
            talvilixAppVars.CalledFrom = cslEnum.CallOriginEnum.FromClient;
            _Host.Stop();
            File.Delete(_File);
        }

        private static TpCompany Company()
        {
            talvilixAppVars.CalledFrom = cslEnum.CallOriginEnum.Desktop;
            return new TpCompany { Number = 1 };
        }

        [Fact]
        public void AddedClientIsReadBackAndHasNoTransactions()
        {
            Assert.True(Company().AddClient("TST01", new Client { Title = "Test Client Ltd", Status = MainCodeBase.LiveStatusEnum.Live }));
            talvilixAppVars.CalledFrom = cslEnum.CallOriginEnum.WinApp;
            Client client = new Client { Code = "TST01" };
            Assert.True(client.GetData());
            Assert.True(client.RecordFound);
            Assert.Equal("Test Client Ltd", client.Title);
            bool errors = false;
            Assert.False(client.HasTransactions(ref errors));
            Assert.False(errors);
        }

        [Fact]
        public void ToDoActionCountsForItsUser()
        {
            talvilixAppVars.CalledFrom = cslEnum.CallOriginEnum.Client;
            bool errors = false;
            short before = new TpUser { Number = 1 }.GetToDoListCount(ref errors);
            Assert.True(Company().AddAction(1, DateTime.Now, "Call the client back", true));
            talvilixAppVars.CalledFrom = cslEnum.CallOriginEnum.Client;
            Assert.Equal(before + 1, new TpUser { Number = 1 }.GetToDoListCount(ref errors));
            Assert.False(errors);
        }

        [Fact]
        public void SeededCompanyIsConfiguredByItsOwnSetUp()
        {
            TpCompany company = Company();
            Assert.True(company.GetData());
            Assert.True(company.RecordFound);
            Assert.NotEmpty(company.GetYears().Tables[0].Rows);
        }
    }
}
