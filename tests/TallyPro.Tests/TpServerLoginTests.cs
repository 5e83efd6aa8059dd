/*
 * Starts the server host in its own application domain, on a free loopback port with a new
 * database file. It gives the seeded ADMIN a known password through an in-process session, then
 * logs in twice through the SOAP proxy. A wrong password must fail without errors, lockout or
 * licence refusal. The right password must pass the credential check but be refused as an
 * unregistered company, with no token.
 */
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using fenmeVex;
using talvilixAppServices = fenmeVex.talvilixServer.talvilixAppServices;
using talvilixSoapHeader = fenmeVex.talvilixServer.talvilixSoapHeader;
using TpServer;
using Xunit;

namespace TallyPro.Tests
{
    /// <summary>Login through the framework proxy against the server stand-in: the credentials are checked for real, and the licence check always refuses.</summary>
    public class TpServerLoginTests
    {
        [Fact]
        public void WrongPasswordIsInvalidAndRightPasswordMeetsTheLicenceCheck()
        {
            string file = Path.Combine(Path.GetTempPath(), "tallypro-login-" + Guid.NewGuid().ToString("N") + ".db");
            // Binding port 0 lets the operating system pick a free port. The port number is read
            // and the listener released, so the host can bind that port.
            TcpListener probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            TpServerHost host = TpServerHost.StartInNewDomain(port, file);
            try
            {
                talvilixAppServices ws = new talvilixAppServices { Url = "http://127.0.0.1:" + port + "/talvilixAppServices.asmx" };
                // The seeded administrator sets a password the test knows, through the server's own password change.
                ws.talvilixSoapHeaderValue = new talvilixSoapHeader { CompanyNumber = "1", UserNumber = "1", AuthenticationToken = host.OpenForTest(1, 1) };
                Assert.True(ws.ChangeUserPassword_External("Right-Pass1"));
                ws.CloseAuthenticatedSession();
                // An empty header drops the session, so the login calls below run unauthenticated.
                ws.talvilixSoapHeaderValue = new talvilixSoapHeader();

                talvilixLoginResponse wrong = talvilixLoginResponse.FromXml(ws.AuthenticateWithLogging2("", "ADMIN", "wrong", false, 1, "test", "4.8", "", "", "1.0", ws.Url));
                Assert.False(wrong.Success);
                Assert.False(wrong.Errors || wrong.LockedOut || wrong.CompanyNotRegistered);

                talvilixLoginResponse right = talvilixLoginResponse.FromXml(ws.AuthenticateWithLogging2("", "ADMIN", "Right-Pass1", false, 1, "test", "4.8", "", "", "1.0", ws.Url));
                Assert.False(right.Success);
                Assert.False(right.Errors || right.LockedOut);
                Assert.True(right.CompanyNotRegistered);
                Assert.True(string.IsNullOrEmpty(right.Token));
            }
            finally
            {
                // This runs even when an assertion fails, so the host is always stopped and its
                // file removed.
                host.Stop();
                File.Delete(file);
            }
        }
    }
}
