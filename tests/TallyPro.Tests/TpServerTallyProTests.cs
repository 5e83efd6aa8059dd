/*
 * Runs the client-side business objects against a server host started in a separate application
 * domain, with one host and one database file per test. The constructor opens a session for
 * company 1, user 1 and points both the framework proxy and TpWs at the host, so calls travel over
 * HTTP to the server code. talvilixAppVars.CalledFrom is shared static state. Each test sets an
 * origin before a group of calls, Company() sets Desktop as a side effect, and Dispose leaves
 * CalledFrom at FromClient. Most tests write data with one call and read it back with another.
 */
using System;
using System.Data;
using System.IO;
using System.Net;
using System.Net.Sockets;
using fenmeVex;
using TallyProCommon;
using TallyProCommon.Classes;
using TallyProCommon.Models;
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
            // Binding port 0 picks a free port, which is then released so the host can take it.
            TcpListener probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            _Host = TpServerHost.StartInNewDomain(port, _File);
            // The client as TpApp.SetWebService sets it up once the framework's proxy has its session.
            string token = _Host.OpenForTest(1, 1);
            // Both static holders get the same application object. SetTalvilixServerWs on the next
            // line works on that object, so this assignment must come first.
            talvilixAppVars.ThisApp = AppVars.ThisApp = new talvilixSdkApplication { ProgramCode = "TP", OnlineWebServiceUrl = "http://127.0.0.1:" + port + "/talvilixAppServices.asmx" };
            talvilixAppVars.ThisApp.SetTalvilixServerWs("1", "1", token);
            // TpApp takes the base address with a trailing slash, while the framework proxy above
            // takes the full .asmx URL.
            TpApp.SetWebService("1", "1", token, "http://127.0.0.1:" + port + "/", null);
        }

        public void Dispose()
        {
            talvilixAppVars.CalledFrom = cslEnum.CallOriginEnum.FromClient;
            _Host.Stop();
            File.Delete(_File);
        }

        private static TpCompany Company()
        {
            // Because the origin is set here, every Company() call also switches CalledFrom to
            // Desktop, undoing any origin set before it.
            talvilixAppVars.CalledFrom = cslEnum.CallOriginEnum.Desktop;
            return new TpCompany { Number = 1 };
        }

        [Fact]
        public void AddedClientIsReadBackAndHasNoTransactions()
        {
            Assert.True(Company().AddClient("TST01", new Client { Title = "Test Client Ltd", Status = MainCodeBase.LiveStatusEnum.Live }));
            // The origin is switched after Company(), so the read runs under a different origin
            // than the add.
            talvilixAppVars.CalledFrom = cslEnum.CallOriginEnum.WinApp;
            Client client = new Client { Code = "TST01" };
            Assert.True(client.GetData());
            Assert.True(client.RecordFound);
            Assert.Equal("Test Client Ltd", client.Title);
            bool errors = false;
            // A newly added client has no postings, so both the result and the error flag must
            // stay false.
            Assert.False(client.HasTransactions(ref errors));
            Assert.False(errors);
        }

        [Fact]
        public void ToDoActionCountsForItsUser()
        {
            talvilixAppVars.CalledFrom = cslEnum.CallOriginEnum.Client;
            bool errors = false;
            // The count is taken before and after adding one action for user 1, so seeded actions
            // don't affect the expectation. The origin is set again on the next call because
            // Company() changed it.
            short before = new TpUser { Number = 1 }.GetToDoListCount(ref errors);
            Assert.True(Company().AddAction(1, DateTime.Now, "Call the client back", true));
            talvilixAppVars.CalledFrom = cslEnum.CallOriginEnum.Client;
            Assert.Equal(before + 1, new TpUser { Number = 1 }.GetToDoListCount(ref errors));
            Assert.False(errors);
        }

        private static void From(cslEnum.CallOriginEnum origin) { talvilixAppVars.CalledFrom = origin; }

        [Fact]
        public void AddedJobIsReadWithItsClientsTitle()
        {
            Assert.True(Company().AddClient("TST02", new Client { Title = "Job Client Ltd", Status = MainCodeBase.LiveStatusEnum.Live }));
            Assert.True(Company().AddJob("J0001", new Job { Description = "Year-end audit", SalesCode = "TST02", Status = MainCodeBase.LiveStatusEnum.Live }));
            From(cslEnum.CallOriginEnum.TpApp);
            Job job = new Job { Code = "J0001" };
            Assert.True(job.GetData());
            Assert.Equal("Year-end audit", job.Description);
            Assert.Equal("Job Client Ltd", job.ClientTitle);
        }

        [Fact]
        public void SavedResourceScheduleReportAndDocumentAreReadBack()
        {
            // xUnit compares arrays element by element, so the schedule and the document must come
            // back byte for byte.
            byte[] content = { 1, 2, 3, 250 };
            From(cslEnum.CallOriginEnum.cofClient);
            Assert.True(new Resource { Number = 3 }.Save(content));
            bool errors = false;
            Assert.Equal(content, new Resource { Number = 3 }.GetScheduleInfo(ref errors));

            From(cslEnum.CallOriginEnum.WebService);
            // The apostrophe in the report text checks that a single quote survives saving and
            // reading. Reading by key 1 relies on this being the first report in the fresh
            // database.
            Assert.True(new Reports().SaveReport("TS", 0, "ALL USERS", 1, 0, "Hours by client", "<Report O'Neil/>"));
            Assert.Equal("<Report O'Neil/>", new Reports { ReportKey = 1 }.GetReport(1, ref errors));

            From(cslEnum.CallOriginEnum.ClientAppCalledViaWebService);
            // The new document's id comes back as a string, and int.Parse throws if it is not
            // numeric.
            string id = new Document { AppObject = "CLIENT", ObjectCode = "TST01", DocDate = DateTime.Today, Author = "ADMIN", FileName = "a.rtf", Title = "Letter", DocumentType = TXTextControl.StreamType.RichTextFormat }.AddDocumentGetDocId(content);
            Document document = new Document { Id = int.Parse(id) };
            Assert.True(document.GetData());
            Assert.Equal("Letter", document.Title);
            Assert.Equal(content, document.GetDocument(ref errors));
            Assert.False(errors);
        }

        [Fact]
        public void WeekOfTimePostingsIsSavedAndItsHoursCountedForTheEmployee()
        {
            // 4 March 2024 is a Monday. The postings run 9:00 to 10:30 on Monday (1.5 hours) and
            // 14:00 to 16:00 on Wednesday (2 hours), so once transferred the week totals 3.5
            // hours.
            DateTime monday = new DateTime(2024, 3, 4);
            string[] postings =
            {
                new TimeTransaction { StartDate = monday.AddHours(9), EndDate = monday.AddHours(10.5), MainCode = "TST01", Memo = "Call" }.ToXml(),
                new TimeTransaction { StartDate = monday.AddDays(2).AddHours(14), EndDate = monday.AddDays(2).AddHours(16), MainCode = "TST01", Memo = "Review" }.ToXml()
            };
            TimeTransaction time = new TimeTransaction();
            Assert.True(time.SaveWeeklyTimePostings(1, postings));
            Assert.Equal(2, time.GetWeeklyTimePostings(1, monday).Rows.Count);
            Assert.True(TimeTransaction.TransferWeeklyTimePostings(1, monday, postings));
            From(cslEnum.CallOriginEnum.Live);
            bool errors = false;
            Assert.Equal(3.5m, new Employee { Number = 1 }.GetHoursForWeek(monday, LiveTransaction.TimesheetPostingTypes.Weekly, ref errors));
            Assert.False(errors);
        }

        [Fact]
        public void DraftInvoiceIsReadBackWithItsLine()
        {
            DataTable lines = new DataTable("Lines");
            // Columns.Add with only a name creates string columns, so the numbers in the row are
            // stored as text.
            foreach (string column in new[] { "Memo", "Hours", "Charge", "TaxCharge", "Financial", "Phase", "TaxCode", "AllocationTransactionID" }) lines.Columns.Add(column);
            lines.Rows.Add("Audit fee", 3, 450, 90, "4000", 1, "S", null);
            int batch; string number;
            Assert.True(Invoice.PostInvoice3(false, false, 1, 1, new DateTime(2024, 3, 8), "TST01", "Test Client Ltd", "1 High St", "", "", "Town", "", "AB1 2CD", "", "", "PO-7", "30 days", "", 0, "", 450, "S", 90, 0, 0, "4000", lines, null, true, 0, 0, out batch, out number));
            From(cslEnum.CallOriginEnum.Client);
            Invoice draft = new Invoice { Id = -1, Draft = true };
            Assert.True(draft.GetData());
            // NetValue must equal the net of 450 passed to PostInvoice3, and the first line must
            // keep its memo.
            Assert.Equal(450m, draft.NetValue);
            Assert.Equal("Audit fee", draft.InvoiceLines.Rows[0]["Memo"]);
        }

        [Fact]
        public void OverdueWorkflowPhaseCountsForItsUser()
        {
            talvilixAppVars.ThisApp.CurrentUser = new talvilixUser(1, 1, null);
            // One phase fell due three days ago and the other is due in five days, so only the
            // first counts as overdue.
            Assert.True(Workflow.AddWorkflowActual("CLIENT", "TST01", "NEW", 1, "Engagement letter", 1, DateTime.Today.AddDays(-3), 0));
            Assert.True(Workflow.AddWorkflowActual("CLIENT", "TST01", "NEW", 2, "Welcome pack", 1, DateTime.Today.AddDays(5), 0));
            From(cslEnum.CallOriginEnum.Client);
            bool errors = false;
            Assert.Equal(1, new TpUser { Number = 1 }.GetWorkflowsOverdue(ref errors));
        }

        [Fact]
        public void NewYearIsCreatedAfterTheCurrentOne()
        {
            // The count before creating a year is the baseline, and the new year must add exactly
            // one row.
            int years = Company().GetYears().Tables[0].Rows.Count;
            From(cslEnum.CallOriginEnum.WindowsApp);
            Assert.True(new Accounting().CreateNewYear(1));
            Assert.Equal(years + 1, Company().GetYears().Tables[0].Rows.Count);
            // Another company's year in the same database is not one of this company's years.
            Assert.True(cslWsHelper.ExecuteSqlStatement("INSERT INTO Years (csl_Company, PYear) VALUES (2, 1)"));
            Assert.Equal(years + 1, Company().GetYears().Tables[0].Rows.Count);
        }

        [Fact]
        public void ApportionmentLinkIsFoundUnlessItIsTheOneBeingEdited()
        {
            Assert.True(cslWsHelper.ExecuteSqlStatement("INSERT INTO ApportionmentLinks (csl_Company, ID, Apportionment, MainCode) VALUES (1, 4, 'APP01', 'TST01')"));
            bool errors = false;
            // Passing 0 as the id to exclude finds the link with ID 4. Passing 4 excludes that
            // link itself, so nothing is found.
            Assert.True(ApportionmentLink.ApportionmentLinkExists("APP01", "TST01", 0, ref errors));
            Assert.False(ApportionmentLink.ApportionmentLinkExists("APP01", "TST01", 4, ref errors));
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
