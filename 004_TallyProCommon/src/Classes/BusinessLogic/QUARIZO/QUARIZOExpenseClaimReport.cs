/*
 * Produces the expense-claim export for one export ID and mails it out. Run reads the report date
 * and version, then fetches payroll, finance header and finance detail tables from stored
 * procedures. GenerateReports writes each table to CSV and emails all three as attachments to the
 * configured recipients. When asked, Run then emails each employee a summary of their exported
 * claims. Send delivers mail to a pickup folder or over SMTP, depending on configuration. Most
 * failures come back in a QUARIZOExpenseClaimReportResult rather than as exceptions.
 */
using fenmeVex;
using fenmeVex.cslLogger;
using System;
using System.Configuration;
using System.Data;
using System.IO;
using System.Net.Mail;
using System.Text;

namespace TallyProCommon.Classes.BusinessLogic.QUARIZO
{
    public class QUARIZOExpenseClaimReport
    {
        /// <summary>
        /// Export ID used in every query this class runs; set once in the constructor.
        /// </summary>
        private readonly int ID;
        private readonly cslDataTransaction DataBase;
        /// <summary>
        /// Chooses whether Run sends the per-employee summary mails after the export mail.
        /// </summary>
        private readonly bool SendSummaryEmails;
        public QUARIZOExpenseClaimReport(int id, bool sendSummaryEmails, cslDataTransaction dc)
        {
            this.ID = id;
            this.DataBase = dc;
            this.SendSummaryEmails = sendSummaryEmails;
        }

        public QUARIZOExpenseClaimReportResult Run()
        {
            bool sqlError = false;

            // Exactly one attribute row is required; none or several fails the run before any
            // report is built.
            var attributes = DataBase.GetDataTable(string.Format("SELECT * FROM [QUARIZO_ExpenseClaimExports_V] WHERE [ID] = {0}", ID), ref sqlError);
            if (sqlError || attributes == null || attributes.Rows.Count != 1)
            {
                return new QUARIZOExpenseClaimReportResult { Success = false, ErrorDetails = "An error occurred whilst getting the report date and version number attributes" };
            }

            DateTime reportDate = Tools.CslGeneral.CNullDateTime(attributes.Rows[0]["ReportDate"]);
            int reportVersion = Tools.CslGeneral.CNullInteger(attributes.Rows[0]["ReportVersion"]);

            // The three calls share one sqlError flag, which is checked once after all three have
            // run.
            var payrollReportTable = DataBase.GetDataTable(string.Format("EXEC [dbo].[QUARIZO_ExpenseClaim_PayrollReport] {0}", ID), ref sqlError);
            var financeHeaderReportTable = DataBase.GetDataTable(string.Format("EXEC [dbo].[QUARIZO_ExpenseClaim_FinanceHeaderFile] {0}", ID), ref sqlError);
            var financeDetailReportTable = DataBase.GetDataTable(string.Format("EXEC [dbo].[QUARIZO_ExpenseClaim_FinanceDetailFile] {0}", ID), ref sqlError);
            if (sqlError)
            {
                return new QUARIZOExpenseClaimReportResult { Success = false, ErrorDetails = "An error occurred whilst reading the payroll report" };
            }

            string errorDetails;
            if (!this.GenerateReports(payrollReportTable, financeHeaderReportTable, financeDetailReportTable, reportDate, reportVersion, out errorDetails))
            {
                return new QUARIZOExpenseClaimReportResult { Success = false, ErrorDetails = errorDetails };
            }
            // Summaries go out only after the export mail succeeded. Their return value is not
            // checked, so Run reports success either way.
            if (this.SendSummaryEmails)
            {
                this.SendSummaryEmailsToEmployees();
            }

            return new QUARIZOExpenseClaimReportResult { Success = true };
        }

        /// <summary>
        /// Always assigns errorDetails. It returns false with a message when the recipient setting
        /// is missing or when anything inside the try throws. A blank entry in the recipient list
        /// throws out of this method instead.
        /// </summary>
        private bool GenerateReports(DataTable payrollReport, DataTable financeHeaderReport, DataTable financeDetailReport, DateTime reportDate, int version, out string errorDetails)
        {
            errorDetails = "";
            var toEmailAddresses = ConfigurationManager.AppSettings["QUARIZO_ECEX_TO"];
            if (string.IsNullOrWhiteSpace(toEmailAddresses))
            {
                errorDetails = "Failed to generate spread sheet: No recipient email addresses found";
                return false;
            }

            var message = new MailMessage();
            // Recipients are separated by semicolons. For example, 'A;B;' splits into three
            // entries, and the blank third one throws before any attachment is built.
            foreach (string emailAddress in toEmailAddresses.Split(';'))
            {
                if (string.IsNullOrWhiteSpace(emailAddress))
                    throw new Exception("No recipient email addresses found");
                message.To.Add(new MailAddress(emailAddress));
            }
            message.Subject = "Expense Claims";
            message.Body = string.Empty; // Mono's pickup-folder writer needs a body beside the attachments
            message.IsBodyHtml = true;
            // The sender is built as display name, then the address in angle brackets, from two
            // app settings.
            message.From = new MailAddress(String.Concat(ConfigurationManager.AppSettings["EmailFromDisplayName"], "<", ConfigurationManager.AppSettings["EmailFromAddress"], ">"));

            // All three streams are disposed in finally, after Send, whether or not sending
            // succeeded.
            var payrollAttachmentData = new MemoryStream();
            var financeHeaderAttachmentData = new MemoryStream();
            var financeDetailAttachmentData = new MemoryStream();

            try
            {
                // Only the Caption changes; the column names stay as the procedure returned them.
                // A missing column makes the indexer return null, and the resulting exception is
                // caught below.
                financeDetailReport.Columns["ND_VATVAL1"].Caption = "ND_VATVAL";
                financeDetailReport.Columns["ND_TAXDATE1"].Caption = "ND_TAXDATE";

                var csvWriter = new Tools.FileIO.CsvWriter();
                csvWriter.WriteCsv(payrollReport, payrollAttachmentData, null, true);
                csvWriter.WriteCsv(financeHeaderReport, financeHeaderAttachmentData, null, true);
                csvWriter.WriteCsv(financeDetailReport, financeDetailAttachmentData, null, true);

                // attach all three streams to the email
                message.Attachments.Add(new Attachment(payrollAttachmentData, String.Format("QUARIZOExpenses{0}_PAY_V{1}.csv", reportDate.ToString("yyyyMMdd"), version)));
                // The PAY, FHE and FDE suffixes tell the three files apart. The name also carries
                // the report date as yyyyMMdd and the version after V.
                message.Attachments.Add(new Attachment(financeHeaderAttachmentData, String.Format("QUARIZOExpenses{0}_FHE_V{1}.csv", reportDate.ToString("yyyyMMdd"), version)));
                message.Attachments.Add(new Attachment(financeDetailAttachmentData, String.Format("QUARIZOExpenses{0}_FDE_V{1}.csv", reportDate.ToString("yyyyMMdd"), version)));

                Send(message);
            }
            catch (Exception e)
            {
                // The exception is logged, and its message goes back to Run as ErrorDetails.
                cslDatabase.LogError(e, false);
                errorDetails = "Failed to send the export email: " + e.Message;
                return false;
            }
            finally
            {
                payrollAttachmentData.Dispose();
                financeHeaderAttachmentData.Dispose();
                financeDetailAttachmentData.Dispose();
            }
            return true;
        }

        /// <summary>Sends a report's mail: into the pickup folder where one is configured, else over SMTP.</summary>
        internal static void Send(MailMessage message)
        {
            SmtpClient smtpClient = new SmtpClient();
            // A non-blank saveEmailsToFolder setting takes precedence. The folder is created if
            // missing, and the mail is written there instead of going over SMTP.
            if (!String.IsNullOrWhiteSpace(ConfigurationManager.AppSettings["saveEmailsToFolder"]))
            {
                Directory.CreateDirectory(ConfigurationManager.AppSettings["saveEmailsToFolder"]);

                smtpClient.DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory;
                smtpClient.PickupDirectoryLocation = ConfigurationManager.AppSettings["saveEmailsToFolder"];
            }
            else
            {
                cslEnum.SmtpServerUsage mailer = cslEnum.SmtpServerUsage.Unknown;
                // If parsing fails, mailer becomes the enum's zero value, not necessarily Unknown.
                // Only SendGrid changes the client; otherwise SmtpClient keeps its default
                // configuration.
                Enum.TryParse(ConfigurationManager.AppSettings.Get("SmtpServerUsage"), out mailer);
                if (mailer == cslEnum.SmtpServerUsage.SendGrid)
                {
                    cslGeneral.SetUpSendGrid(ref smtpClient);
                }
            }

            smtpClient.Send(message);
            smtpClient.Dispose();
        }

        /// <summary>
        /// Sends one mail per employee by walking the summary rows grouped on payroll number. This
        /// relies on ORDER BY PayrollNumber keeping each employee's rows adjacent. Returns true in
        /// every case that completes.
        /// </summary>
        private bool SendSummaryEmailsToEmployees()
        {
            bool sqlError = false;
            var results = DataBase.GetDataTable(string.Format("SELECT * FROM [dbo].[QUARIZO_ExpenseClaimExportData_EmployeeSummary_V] WHERE [ExportID] = {0} ORDER BY [PayrollNumber]", ID), ref sqlError);

            var userPayrollNumber = "";
            var exportTotal = 0.0m;
            var previousMonthEnd = default(DateTime);
            var email = "";
            var firstName = "";

            string fromEmailAddress = ConfigurationManager.AppSettings["EmailFromAddress"];
            string fromName = ConfigurationManager.AppSettings["EmailFromDisplayName"];
            // Only a closing '>' is added to this setting here.
            var financeFromAddress = ConfigurationManager.AppSettings["QUARIZO_FinanceFromAddress"] + ">";

            // Collects the table rows of the current employee; it is replaced with a new builder
            // for each new payroll number.
            var tableBodyBuilder = new StringBuilder();

            // The summary of the employee gathered so far: their claims, total and payroll month.
            void SendSummary()
            {
                // Reads the captured per-employee variables, so it must run before they are
                // overwritten for the next employee. The payroll month named is the current month
                // when the mail is sent.
                var emailContent = "Dear " + firstName + "<br/><br/>Your expenses up to " + previousMonthEnd.ToString("dd-MMM-yy") + " totalling £" + exportTotal.ToString("0.00") + " have been processed and sent to Welnetix for " + DateTime.Now.ToString("MMMM") + " payroll<br/><br/>";
                emailContent += "<table>" + tableBodyBuilder.ToString() + "</table><br/><br/>";
                emailContent += "Regards<br/><br/>MyTime<br/><br/>PLEASE NOTE THIS EMAIL ADDRESS IS NOT MONITORED, IN CASE OF QUERY PLEASE CONTACT " + financeFromAddress;

                cslGeneral.SendEmail(fromEmailAddress, fromName, email, "", "", "Expense Claims", emailContent, MailPriority.Normal, null, "127.0.0.1", cslEnum.MailFormat.Html);
            }

            foreach (DataRow row in results.Rows)
            {
                // A row of another employee sends the summary of the employee before; the last
                // employee's summary is sent after the loop.
                if (Tools.CslGeneral.CNullString(row["PayrollNumber"]) != userPayrollNumber)
                {
                    // Skips sending on the first row, when nothing has been gathered yet. Rows
                    // with a blank payroll number are gathered but never sent, because this same
                    // blank check guards both sends.
                    if (!String.IsNullOrWhiteSpace(userPayrollNumber))
                    {
                        SendSummary();
                    }

                    tableBodyBuilder = new StringBuilder();
                    userPayrollNumber = Tools.CslGeneral.CNullString(row["PayrollNumber"]);
                    // The total, month end, email and name come from the employee's first row;
                    // later rows only add table lines.
                    exportTotal = Tools.CslGeneral.CNullDecimal(row["ExportTotal"]);
                    previousMonthEnd = Tools.CslGeneral.CNullDateTime(row["PreviousMonthEnd"]);
                    email = Tools.CslGeneral.CNullString(row["Email"]);
                    firstName = Tools.CslGeneral.CNullString(row["FirstName"]);
                }

                var id = Tools.CslGeneral.CNullInteger(row["EntryID"]);
                var type = Tools.CslGeneral.CNullString(row["ExpenseType"]);
                var subType = Tools.CslGeneral.CNullString(row["ExpenseSubType"]);
                var payment = Tools.CslGeneral.CNullDecimal(row["ClaimAmount"]);

                // Adds one table row per claim: ID, type/subtype, and the amount to two decimals.
                // For example, 12.5 shows as £12.50.
                tableBodyBuilder.AppendLine(String.Format("<tr><td style=\"padding-right: 10px;\">ID {0} <t/></td><td style=\"padding-right: 10px;\">{1}/{2}    </td><td>£{3}</td></tr>", id, type, subType, payment.ToString("0.00")));
            }

            // Sends the last employee's summary, which the loop never reaches because no later row
            // follows it.
            if (!String.IsNullOrWhiteSpace(userPayrollNumber))
            {
                SendSummary();
            }

            return true;
        }
    }
    /// <summary>
    /// Outcome returned by Run: Success, with ErrorDetails filled when it is false.
    /// </summary>
    public class QUARIZOExpenseClaimReportResult
    {
        public bool Success { get; set; }
        public string ErrorDetails { get; set; }

        // any warnings to pass to the app to send to the user
        public string Warning { get; set; } 
    }

    
}
