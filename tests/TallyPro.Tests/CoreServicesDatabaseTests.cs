/*
 * Builds a fresh database file for each test from the schema and seed, adds two clients, one job
 * and two employees, then checks the client, employee and licence-counting services against those
 * rows. The constructor creates and fills the file and Dispose deletes it. Each assertion depends
 * on the exact rows inserted here, so changing the seed rows means changing the expected values.
 */
using System;
using System.IO;
using System.Linq;
using SqlServer;
using TallyProCore.Services;
using TallyProCore.Services.Licensing;
using Tools.DataIO.Sql;
using Xunit;

namespace TallyPro.Tests
{
    /// <summary>005's services on a fresh stand-in database made from the schema and seed.</summary>
    public class CoreServicesDatabaseTests : IDisposable
    {
        /// <summary>
        /// A new GUID in the name gives each test instance its own file, so tests running side by
        /// side never share or overwrite a database.
        /// </summary>
        readonly string _file = Path.Combine(Path.GetTempPath(), "tallypro-coretest-" + Guid.NewGuid().ToString("N") + ".db");
        readonly SqlDataConnection _connection;

        public CoreServicesDatabaseTests()
        {
            SqlServerStandInTests.CreateDatabase(_file);
            // The factory is registered before the connection below refers to it by its invariant
            // name.
            SqlServerFactory.Register();
            _connection = new SqlDataConnection(SqlServerFactory.InvariantName, "Data Source=" + _file);
            // ACME fills every column the client test reads back; IDLE sets only code and title
            // and has no job, so HasJobs returns false for it.
            Run("INSERT INTO [dbo].[SalesLedger] ([csl_Company], [Code], [Title], [Status], [PostTown], [Postcode], [Accounts_Nominal], [PreventChargeableTime]) VALUES (1, N'ACME', N'Acme Ltd', 2, N'Leeds', N'LS1 1AA', N'4000', 1)");
            Run("INSERT INTO [dbo].[SalesLedger] ([csl_Company], [Code], [Title]) VALUES (1, N'IDLE', N'Idle Ltd')");
            Run("INSERT INTO [dbo].[CostLedger] ([csl_Company], [Code], [SalesCode], [Title]) VALUES (1, N'ACME01', N'ACME', N'Year end')");
            // Only Ann is linked to user 1. Bob has no user, so giving him user 1 clashes with
            // Ann.
            Run("INSERT INTO [dbo].[Employees] ([csl_Company], [Number], [FirstName], [LastName], [UserNumber]) VALUES (1, 1, N'Ann', N'Lee', 1)");
            Run("INSERT INTO [dbo].[Employees] ([csl_Company], [Number], [FirstName], [LastName]) VALUES (1, 2, N'Bob', N'Ray')");
        }

        /// <summary>
        /// Each statement opens and disposes its own connection, so no connection stays open
        /// between the inserts.
        /// </summary>
        void Run(string sql)
        {
            using (var cn = _connection.GetConnection())
            {
                cn.Open();
                var cmd = cn.CreateCommand();
                cmd.CommandText = sql;
                cmd.ExecuteNonQuery();
            }
        }

        public void Dispose() => File.Delete(_file);

        [Fact]
        public void ClientServiceReadsTheClientAndItsJobs()
        {
            var service = new ClientService(_connection);
            // The lowercase "acme" still finds the ACME row, so the test expects the code lookup
            // to ignore case.
            var client = service.GetClient(1, "acme");
            Assert.Equal("Acme Ltd", client.Title);
            Assert.Equal(2, client.Status);
            Assert.Equal("LS1 1AA", client.PostCode);
            Assert.Equal("4000", client.AccountsNominalCode);
            Assert.True(client.PreventChargeableTime);
            Assert.Null(service.GetClient(1, "NONE"));
            Assert.True(service.HasJobs(1, "ACME", out bool errors));
            Assert.False(errors);
            Assert.False(service.HasJobs(1, "IDLE", out errors));
            Assert.False(errors);
        }

        [Fact]
        public void EmployeeServiceChecksTheLinkedUser()
        {
            var service = new EmployeeService(_connection);
            Assert.True(service.IsLinkedUserValid(1, 1, 1, out string message, out bool errors));
            Assert.False(errors);
            // Employee 2 asking for user 1, which Ann already holds, must be refused without an
            // error flag.
            Assert.False(service.IsLinkedUserValid(1, 2, 1, out message, out errors));
            Assert.False(errors);
            Assert.Contains("another employee", message);
            Assert.False(service.IsLinkedUserValid(1, 2, 7, out message, out errors));
            Assert.Contains("does not exist", message);
        }

        [Fact]
        public void LicenceCountersCountUsersAndEmployees()
        {
            var counters = new TallyProLicenceValidationRuleProvider(_connection, null).GetLicenceValidationObjectCountRules(1);
            Assert.Equal(1, counters.Single(c => c.UserType == "U").GetCount(out bool errors));
            Assert.False(errors);
            // Two matches Ann and Bob; company 2 has no inserted rows, so its counter returns 0.
            Assert.Equal(2, counters.Single(c => c.UserType == "E").GetCount(out errors));
            Assert.Equal(0, new TallyProLicenceValidationRuleProvider(_connection, null).GetLicenceValidationObjectCountRules(2)[1].GetCount(out errors));
        }
    }
}
