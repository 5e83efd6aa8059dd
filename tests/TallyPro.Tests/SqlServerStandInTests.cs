/*
 * Builds a throwaway database file for each test from the shared Schema.sql and Seed.sql, then
 * runs the T-SQL forms the application sends and checks the values and CLR types that come back.
 * Scalar runs one batch on the connection opened in the constructor, and Dispose closes that
 * connection and deletes the file. Assertions written as Assert.Equal(1, Scalar(...)) compare
 * boxed objects, so they check the returned type as well as the value, while the Convert.ToInt64
 * ones accept any integer type.
 */
using System;
using System.Data;
using System.IO;
using SqlServer;
using Xunit;

namespace TallyPro.Tests
{
    /// <summary>The schema and seed load through the SQL Server stand-in, and the project's T-SQL forms run on it.</summary>
    public class SqlServerStandInTests : IDisposable
    {
        /// <summary>
        /// A new GUID per instance gives each test its own file, since xUnit builds a fresh
        /// instance of the class for every test.
        /// </summary>
        readonly string _file = Path.Combine(Path.GetTempPath(), "tallypro-sqltest-" + Guid.NewGuid().ToString("N") + ".db");
        readonly SqlServerConnection _cn;

        public SqlServerStandInTests()
        {
            CreateDatabase(_file);
            _cn = new SqlServerConnection("Data Source=" + _file);
            _cn.Open();
        }

        /// <summary>Creates a fresh database at file from 004_TallyProCommon/Database's Schema.sql and Seed.sql.</summary>
        internal static void CreateDatabase(string file, [System.Runtime.CompilerServices.CallerFilePath] string source = "")
        {
            string dir = null;
            // The compiler fills source with this file's path. The walk goes up from the build
            // output directory first, then from the source directory, until a folder holding
            // 004_TallyProCommon/Database/Schema.sql is found. Because of dir ?? start, the second
            // start is used only if the first walk ran out of parents. If neither walk finds the
            // file, dir stays null and Path.Combine throws ArgumentNullException.
            foreach (var start in new[] { AppDomain.CurrentDomain.BaseDirectory, Path.GetDirectoryName(source) })
                for (dir = dir ?? start; dir != null && !File.Exists(Path.Combine(dir, "004_TallyProCommon", "Database", "Schema.sql")); dir = Path.GetDirectoryName(dir)) { }
            string db = Path.Combine(dir, "004_TallyProCommon", "Database");
            SqlServerFactory.CreateDatabase(file, File.ReadAllText(Path.Combine(db, "Schema.sql")), File.ReadAllText(Path.Combine(db, "Seed.sql")));
        }

        public void Dispose()
        {
            // The connection is disposed before the file is deleted, so the connection no longer
            // holds the file open.
            _cn.Dispose();
            File.Delete(_file);
        }

        object Scalar(string sql)
        {
            using (var cmd = _cn.CreateCommand())
            {
                cmd.CommandText = sql;
                return cmd.ExecuteScalar();
            }
        }

        [Fact]
        public void SeededAdministratorIsFoundThroughTheProviderFactory()
        {
            // The provider has to be registered under InvariantName before
            // DbProviderFactories.GetFactory can find it; otherwise GetFactory throws.
            SqlServerFactory.Register();
            var factory = System.Data.Common.DbProviderFactories.GetFactory(SqlServerFactory.InvariantName);
            using (var cn = factory.CreateConnection())
            {
                // Here the connection string is the bare file path rather than the "Data Source="
                // form the constructor uses, so the test requires both forms to open the database.
                cn.ConnectionString = _file;
                cn.Open();
                var cmd = cn.CreateCommand();
                // TOP 1 with ORDER BY Number picks the lowest-numbered user of company 1 whose
                // LockedOut is 0 or null. The seed is expected to make that user ADMIN with access
                // level 9.
                cmd.CommandText = "SELECT TOP 1 [LogCode], [AccessLevel] FROM [dbo].[csl_Users] WHERE [csl_Company] = @co AND ISNULL([LockedOut], 0) = 0 ORDER BY [Number]";
                var p = cmd.CreateParameter();
                p.ParameterName = "@co";
                p.Value = 1;
                cmd.Parameters.Add(p);
                var table = new DataTable();
                using (var r = cmd.ExecuteReader()) table.Load(r);
                Assert.Single(table.Rows);
                Assert.Equal("ADMIN", table.Rows[0]["LogCode"]);
                Assert.Equal(9, Convert.ToInt32(table.Rows[0]["AccessLevel"]));
            }
        }

        [Fact]
        public void ProjectBatchFormsRunAsTSql()
        {
            // DECLARE/SET with ISNULL((SELECT TOP 1 ...)) then INSERT and SELECT CAST(@Id AS int), as Accounting.cs and Document.cs build them.
            string add = "DECLARE @Id smallint SET @Id = ISNULL((SELECT TOP 1 ID FROM Periods WHERE csl_Company = 1 ORDER BY ID DESC), 0) + 1 " +
                         "INSERT INTO Periods (csl_Company, ID, PYear, Period, Description, FromDate, ToDate, Locked) VALUES (1, @Id, 2024, 1, N'Jan 24', '01 Jan 2024', '31 Jan 2024', 0) SELECT CAST(@Id AS int)";
            // On the fresh database company 1 has no periods, so ISNULL turns the empty subquery
            // into 0 and the first run returns 1. The second run finds ID 1 and returns 2. The
            // CAST to int matters because the assertion compares against a boxed Int32.
            Assert.Equal(1, Scalar(add));
            Assert.Equal(2, Scalar(add));
            // IF EXISTS ... BEGIN UPDATE ... END ELSE BEGIN INSERT ... END, as MainCodeBase.cs builds it for PeriodValues.
            string upsert = "IF EXISTS (SELECT TOP 1 * FROM PeriodValues WHERE csl_Company = 1 AND AppObject = 'C' AND Code = 'J1' AND PYear = 2024 AND Period = 1) " +
                            "BEGIN UPDATE PeriodValues SET Value1 = Value1 + 10.5 WHERE csl_Company = 1 AND AppObject = 'C' AND Code = 'J1' AND PYear = 2024 AND Period = 1 END " +
                            "ELSE BEGIN INSERT INTO PeriodValues (csl_Company, AppObject, Code, PYear, Period, Value1) VALUES (1, 'C', 'J1', 2024, 1, 10.5) END";
            // The first run finds no row and inserts 10.5. The second run takes the UPDATE branch,
            // which gives 21.
            Scalar(upsert);
            Scalar(upsert);
            // The lower-case 'j1' still has to match the stored 'J1', so text comparison must be
            // case-insensitive.
            Assert.Equal(21m, Convert.ToDecimal(Scalar("SELECT [Value1] FROM [dbo].[PeriodValues] WHERE [csl_Company] = 1 AND [Code] = 'j1'")));
            // From 01 Jan 2024 to 31 Jan 2024, DATEDIFF counts 30 days. The WHERE clause also
            // needs + to join two strings.
            Assert.Equal(30L, Convert.ToInt64(Scalar("SELECT TOP 1 DATEDIFF(day, FromDate, ToDate) FROM Periods WHERE csl_Company = 1 AND Description + ' x' = 'Jan 24 x'")));
            // 'True' into and against a bit column, as TpCompany.cs reads locked periods.
            Scalar("UPDATE Periods SET Locked = 'True' WHERE csl_Company = 1 AND ID = 1");
            // Writing 'True' and comparing with 'True' must both treat it as bit 1, so exactly one
            // row is counted.
            Assert.Equal(1L, Convert.ToInt64(Scalar("SELECT COUNT(*) FROM Periods WHERE csl_Company = 1 AND Locked = 'True' ")));
            // OUTPUT arguments, as the audit log calls sp_GetAuditData.
            Assert.Equal("ACME##Clients ACME", Scalar("DECLARE @RecordID nvarchar(20) DECLARE @RecordDesc nvarchar(200) EXEC [dbo].[sp_GetAuditData] 1, 'Clients', 'ACME', @RecordID OUTPUT, @RecordDesc OUTPUT SELECT @RecordID + '##' + @RecordDesc"));
            // EXEC of a schema procedure with inlined arguments, as Employee.cs calls it.
            Scalar("INSERT INTO [dbo].[Employees] ([csl_Company], [Number], [FirstName], [LastName], [UserNumber]) VALUES (1, 1, N'Ann', N'Lee', 1)");
            // An empty result means the link is valid, because employee 1 was just inserted with
            // UserNumber 1. Employee 2 has no row, so the second call must return a non-empty
            // message.
            Assert.Equal("", Scalar("EXEC [dbo].[IsLinkedUserValid] 1, 1, 1"));
            Assert.NotEqual("", Scalar("EXEC [dbo].[IsLinkedUserValid] 1, 2, 1"));
        }

        [Fact]
        public void DecimalAggregatesStayDecimal()
        {
            // Accounting.Remittance unboxes SUM(tValue5) as decimal; whole amounts too.
            Scalar("INSERT INTO TransactionsLive (csl_Company, tLedger, tSource, tMainCode, tPeriod, tValue5) VALUES (1, 'P', 'PI', 'SUP1', 3, 100)");
            // tValue5 was inserted as the whole number 100, yet SUM must return a boxed decimal.
            // SUM over tPeriod and COUNT(*) must return Int32 for Assert.Equal on a boxed object
            // to pass.
            Assert.Equal(100m, Scalar("SELECT SUM(tValue5) FROM TransactionsLive WHERE csl_Company = 1 AND tLedger = 'P' AND tSource = 'PI' AND tMainCode = 'SUP1'"));
            Assert.Equal(3, Scalar("SELECT SUM(tPeriod) FROM TransactionsLive WHERE csl_Company = 1"));
            Assert.Equal(1, Scalar("SELECT COUNT(*) FROM TransactionsLive WHERE csl_Company = 1"));
        }

        [Fact]
        public void DecimalTextKeepsItsScale()
        {
            // Statement.cs filters the document view on ValueBalance <> '0.00'.
            Scalar("INSERT INTO TransactionsLive (csl_Company, tLedger, tMainCode, tValue1, tValue3) VALUES (1, 'S', 'C1', 50, 50)");
            Scalar("INSERT INTO TransactionsLive (csl_Company, tLedger, tMainCode, tValue1, tValue3) VALUES (1, 'S', 'C1', 80, 0)");
            // Of the two rows, only the one whose balance is not the text '0.00' is expected. That
            // row must read back as the string "80.00", keeping both decimal places.
            Assert.Equal("80.00", Scalar("SELECT ValueBalance FROM [TransSales_StandardDocument_V] WHERE csl_Company = 1 AND tLedger = 'S' AND tMainCode = 'C1' AND ValueBalance <> '0.00' "));
        }

        [Fact]
        public void LongDateLiteralsCompareAsDates()
        {
            // TpApp.cs puts ToLongDateString() dates into tDate BETWEEN '...' AND '...'.
            Scalar("INSERT INTO TransactionsLive (csl_Company, tMainCode, tDate) VALUES (1, 'J1', '2024-01-09 00:00:00')");
            // The long date strings must be parsed as dates rather than compared as text, so 9
            // January 2024 falls inside the range.
            Assert.Equal(1, Scalar("SELECT COUNT(*) FROM TransactionsLive WHERE csl_Company = 1 AND (tDate BETWEEN 'Monday, 01 January 2024' AND 'Wednesday, 31 January 2024')"));
        }

        [Fact]
        public void PlusJoinsTextOperandsAndAddsNumbers()
        {
            // APExpenseClaimExport.vb builds Name_Formatted so; Employee.cs adds ISNULL(HoursN, 0).
            Scalar("INSERT INTO [dbo].[Employees] ([csl_Company], [Number], [FirstName], [LastName]) VALUES (1, 7, N'Ann', N'Lee')");
            // When an operand is text, + concatenates: "7" + "A" + "Lee" gives "7ALee". With two
            // numbers it adds: 7 + 1 gives 8, as Int32.
            Assert.Equal("7ALee", Scalar("SELECT CONVERT(nvarchar(20), Number) + ISNULL(SUBSTRING(FirstName, 1, 1), '') + ISNULL(LastName, '') AS [Name_Formatted] FROM Employees WHERE csl_Company = 1"));
            Assert.Equal(8, Scalar("SELECT ISNULL(Number, 0) + ISNULL(csl_Company, 0) FROM Employees WHERE csl_Company = 1"));
        }
    }
}
