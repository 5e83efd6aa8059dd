/*
 * Starts the API host and the web app's client side inside a second application domain. That
 * domain's configuration file points TallyProApiUrl at a free loopback port, and the test drives
 * everything through the WebApiRun proxy. WebApiRun seeds two clients, one job and two employees,
 * sets the application statics for the web origin, and exposes sign-in, token refresh and lookups.
 * These methods pass only strings, bools and arrays across the domain boundary. Dispose stops the
 * host, unloads the domain and deletes the folder that holds the config and the database.
 */
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using fenmeVex;
using SqlServer;
using TallyProApi;
using TallyProCommon;
using TallyProCommon.Classes;
using TallyProCommon.Services;
using Tools.CslCore.Models.Authentication;
using Tools.DataIO.Sql;
using Xunit;

namespace TallyPro.Tests
{
    /// <summary>
    /// The web app's calls (CalledFrom AppWeb) through 004's TpWs, Employee and WebApiService to the API stand-in, whose work
    /// is 005's services. The client runs in an application domain whose configuration holds the "TallyProApiUrl" setting.
    /// </summary>
    public class WebApiTests : IDisposable
    {
        private readonly string _Folder = Path.Combine(Path.GetTempPath(), "tallypro-api-" + Guid.NewGuid().ToString("N"));
        private readonly AppDomain _Domain;
        private readonly WebApiRun _Run;

        public WebApiTests()
        {
            TcpListener probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            Directory.CreateDirectory(_Folder);
            string config = Path.Combine(_Folder, "client.config");
            File.WriteAllText(config, "<configuration><appSettings><add key=\"TallyProApiUrl\" value=\"http://127.0.0.1:" + port + "/tallyproapi\" /></appSettings></configuration>");
            // The new domain shares this domain's base directory, so it loads the same assemblies,
            // but it reads the config file written above. Its statics are separate from the test
            // domain's statics.
            _Domain = AppDomain.CreateDomain("WebApi", null, new AppDomainSetup { ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, ConfigurationFile = config });
            // WebApiRun derives from MarshalByRefObject, so this returns a proxy and every call on
            // it runs in the new domain.
            _Run = (WebApiRun)_Domain.CreateInstanceAndUnwrap(typeof(WebApiRun).Assembly.FullName, typeof(WebApiRun).FullName);
            _Run.Start(port, Path.Combine(_Folder, "api.db"));
        }

        public void Dispose()
        {
            // The host is stopped while the domain is still loaded. The recursive delete then
            // removes both the config file and api.db.
            _Run.Stop();
            AppDomain.Unload(_Domain);
            Directory.Delete(_Folder, true);
        }

        [Fact]
        public void ClientJobsAndLinkedUserComeFromTheServices()
        {
            // Passing true for keep stores the tokens on the current user, so the later lookups
            // are authorised.
            Assert.NotNull(_Run.SignIn("admin", true, out bool errors));
            Assert.Equal("Acme Ltd", _Run.ClientTitle("ACME", out errors));
            Assert.False(errors);
            Assert.Null(_Run.ClientTitle("NONE", out errors));
            Assert.True(_Run.HasJobs("ACME", out errors));
            // IDLE has no CostLedger row, unlike ACME, which has the job ACME01.
            Assert.False(_Run.HasJobs("IDLE", out errors));
            Assert.False(errors);
            Assert.True(_Run.IsLinkedUserValid(1, 1, out string message, out errors));
            // User 1 already belongs to employee 1, so linking employee 2 to that user is refused
            // with a message.
            Assert.False(_Run.IsLinkedUserValid(2, 1, out message, out errors));
            Assert.False(errors);
            Assert.Contains("another employee", message);
        }

        [Fact]
        public void SignInRefusesAWrongPasswordAndRefreshesTokens()
        {
            Assert.Null(_Run.SignIn("wrong", false, out bool errors));
            Assert.True(errors);
            string[] tokens = _Run.SignIn("admin", false, out errors);
            Assert.False(string.IsNullOrEmpty(tokens[0]) || string.IsNullOrEmpty(tokens[1]));
            string[] renewed = _Run.Refresh(tokens[1], out errors);
            Assert.NotEqual(tokens[0], renewed[0]);
            // The refresh token already used once above is refused a second time.
            Assert.Null(_Run.Refresh(tokens[1], out errors));
            // A stale bearer token: the call refreshes the pair and is sent again.
            _Run.UseTokens("stale", renewed[1]);
            Assert.Equal("Acme Ltd", _Run.ClientTitle("ACME", out errors));
            // UseTokens(null, null) only reads the held bearer token. It is no longer "stale"
            // because the refresh replaced it.
            Assert.NotEqual("stale", _Run.UseTokens(null, null));
        }
    }

    /// <summary>The API stand-in and the web app's side, in the test's application domain.</summary>
    public sealed class WebApiRun : MarshalByRefObject
    {
        private readonly ApiHost _Host = new ApiHost();

        public void Start(int port, string database)
        {
            _Host.Start(port, database);
            // The seed rows are written into the same file the host was given: two clients, a job
            // for ACME, employee 1 linked to user 1 and employee 2 with no user.
            using (var connection = new SqlDataConnection(SqlServerFactory.InvariantName, "Data Source=" + database).GetConnection())
            {
                connection.Open();
                Run(connection, "INSERT INTO [dbo].[SalesLedger] ([csl_Company], [Code], [Title]) VALUES (1, @p0, @p1)", "ACME", "Acme Ltd");
                Run(connection, "INSERT INTO [dbo].[SalesLedger] ([csl_Company], [Code], [Title]) VALUES (1, @p0, @p1)", "IDLE", "Idle Ltd");
                Run(connection, "INSERT INTO [dbo].[CostLedger] ([csl_Company], [Code], [SalesCode], [Title]) VALUES (1, @p0, @p1, @p2)", "ACME01", "ACME", "Year end");
                Run(connection, "INSERT INTO [dbo].[Employees] ([csl_Company], [Number], [FirstName], [LastName], [UserNumber]) VALUES (1, @p0, @p1, @p2, @p3)", 1, "Ann", "Lee", 1);
                Run(connection, "INSERT INTO [dbo].[Employees] ([csl_Company], [Number], [FirstName], [LastName]) VALUES (1, @p0, @p1, @p2)", 2, "Bob", "Ray");
            }
            // These statics belong to this domain, so the client code running here sees the AppWeb
            // origin and the web API switch.
            talvilixAppVars.ThisApp = AppVars.ThisApp = new talvilixSdkApplication { ProgramCode = "TP", CurrentUser = new talvilixUser("DEMO", "ADMIN") };
            talvilixAppVars.CalledFrom = cslEnum.CallOriginEnum.AppWeb;
            talvilixAppVars.UseWebApi = true;
        }

        private static void Run(System.Data.Common.DbConnection connection, string sql, params object[] values)
        {
            // Values bind by position as @p0, @p1 and so on, matching the placeholders in the
            // statements passed in.
            var command = connection.CreateCommand();
            command.CommandText = sql;
            for (int i = 0; i < values.Length; i++)
            {
                var parameter = command.CreateParameter();
                parameter.ParameterName = "@p" + i;
                parameter.Value = values[i];
                command.Parameters.Add(parameter);
            }
            command.ExecuteNonQuery();
        }

        public void Stop() => _Host.Stop();

        public string[] SignIn(string password, bool keep, out bool errors)
        {
            // A failed sign-in gives null through ?., and when keep is true that null is stored on
            // the user as well.
            TokenStore tokens = new WebApiService().Authenticate(new AuthRequest { CompanyCode = "DEMO", UserCode = "ADMIN", Password = password }, out errors)?.TokenStore;
            if (keep) talvilixAppVars.ThisApp.CurrentUser.TokenStore = tokens;
            return tokens == null ? null : new[] { tokens.BearerToken, tokens.RefreshToken };
        }

        public string[] Refresh(string refreshToken, out bool errors)
        {
            TokenStore tokens = new WebApiService().RefreshToken(refreshToken, out errors)?.TokenStore;
            return tokens == null ? null : new[] { tokens.BearerToken, tokens.RefreshToken };
        }

        /// <summary>Sets the user's tokens when given; returns the bearer token held before.</summary>
        public string UseTokens(string bearer, string refresh)
        {
            // The held bearer token is read before any replacement, so the caller gets the
            // previous value.
            string held = talvilixAppVars.ThisApp.CurrentUser.TokenStore?.BearerToken;
            if (bearer != null) talvilixAppVars.ThisApp.CurrentUser.TokenStore = new TokenStore { BearerToken = bearer, RefreshToken = refresh };
            return held;
        }

        public string ClientTitle(string code, out bool errors) => TpWs.GetClient_FromApi(code, out errors)?.Title;

        public bool HasJobs(string code, out bool errors) => TpWs.GetIfClientHasJobs_FromApi(code, out errors);

        public bool IsLinkedUserValid(int employee, int user, out string message, out bool errors) => Employee.IsLinkedUserValid(employee, user, out message, out errors);

        /// <summary>
        /// A null lease keeps the proxy alive until the domain is unloaded, instead of letting it
        /// expire between calls.
        /// </summary>
        public override object InitializeLifetimeService() { return null; }
    }
}
