// Own definition (missing from the tree): the staff utilisation report that SUROptions asks the server for through
// TpApp.RunQUARIZOStaffUtilisationReport. For each live employee and each of the 16 weeks before the run date: the hours
// posted on timesheets, the chargeable part of them (postings given a band, as the timesheet posting gives one only to
// chargeable work), the employee's StdHours (the standard hours of a week, as the availability chart spreads them over
// five weekdays) and the utilisation, chargeable ÷ standard; written and mailed to the current user as
// QUARIZOExpenseClaimReport writes and mails its report.
using fenmeVex;
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Data.Common;
using System.Data.SqlClient;
using System.Globalization;
using System.IO;
using System.Net.Mail;

namespace TallyProCommon.Classes.BusinessLogic.QUARIZO
{
    public class QUARIZOStaffUtilisationReport
    {
        private const int Weeks = 16;
        private readonly DateTime RunDate;
        private readonly cslData DataBase;

        public QUARIZOStaffUtilisationReport(DateTime runDate, cslData dc)
        {
            this.RunDate = runDate.Date;
            this.DataBase = dc;
        }

        public QUARIZOExpenseClaimReportResult Run()
        {
            bool sqlError = false;
            DbCommand query = Command("SELECT TOP 1 ISNULL([Email], '') FROM [csl_Users] WHERE [csl_Company] = @Company AND [Number] = @User");
            string email = Convert.ToString(DataBase.GetScalarValue(ref query, ref sqlError));
            if (sqlError)
            {
                return new QUARIZOExpenseClaimReportResult { Success = false, ErrorDetails = "An error occurred whilst reading your e-mail address" };
            }
            if (string.IsNullOrWhiteSpace(email))
            {
                return new QUARIZOExpenseClaimReportResult { Success = false, ErrorDetails = "You have no e-mail address to send the report to. Please add one to your user details." };
            }

            query = Command("SELECT [Number], ISNULL([FirstName], '') + ' ' + ISNULL([LastName], '') AS [Name], ISNULL([StdHours], 0) AS [StdHours] FROM [Employees] WHERE [csl_Company] = @Company AND ISNULL([Status], 0) = 0 ORDER BY [Number]");
            var employees = DataBase.GetDataTable(ref query, ref sqlError);
            query = Command("SELECT [tEmployee], [tDate], ISNULL([tValue5], 0) AS [Hours], ISNULL([tBand], 0) AS [Band] FROM [TransactionsLive] WHERE [csl_Company] = @Company AND [tSource] = 'TS' AND [tDate] >= @From AND [tDate] < @To");
            var postings = DataBase.GetDataTable(ref query, ref sqlError);
            if (sqlError || employees == null || postings == null)
            {
                return new QUARIZOExpenseClaimReportResult { Success = false, ErrorDetails = "An error occurred whilst reading the timesheet postings" };
            }

            // Hours and chargeable hours by employee and week (0 is the first week of the range).
            var hours = new Dictionary<string, decimal[]>();
            foreach (DataRow posting in postings.Rows)
            {
                int week = (Tools.CslGeneral.CNullDateTime(posting["tDate"]).Date - From).Days / 7;
                string key = Convert.ToString(posting["tEmployee"]) + "|" + week;
                if (!hours.ContainsKey(key)) hours[key] = new decimal[2];
                decimal posted = Convert.ToDecimal(posting["Hours"], CultureInfo.InvariantCulture);
                hours[key][0] += posted;
                if (Convert.ToInt32(posting["Band"], CultureInfo.InvariantCulture) > 0) hours[key][1] += posted;
            }

            var report = new DataTable("StaffUtilisation") { Columns = { "Employee", "Name", "WeekStart", "Hours", "ChargeableHours", "StandardHours", "Utilisation" } };
            foreach (DataRow employee in employees.Rows)
            {
                decimal standard = Convert.ToDecimal(employee["StdHours"], CultureInfo.InvariantCulture);
                for (int week = 0; week < Weeks; week++)
                {
                    decimal[] posted;
                    if (!hours.TryGetValue(Convert.ToString(employee["Number"]) + "|" + week, out posted)) posted = new decimal[2];
                    report.Rows.Add(employee["Number"], employee["Name"], From.AddDays(7 * week).ToString("yyyy-MM-dd"), Hours(posted[0]), Hours(posted[1]), Hours(standard),
                        standard > 0 ? (posted[1] / standard).ToString("0.00%", CultureInfo.InvariantCulture) : "");
                }
            }

            var message = new MailMessage();
            message.To.Add(new MailAddress(email));
            message.Subject = "Staff Utilisation";
            message.Body = string.Format("Staff utilisation for the {0} weeks from {1:dd/MM/yyyy} to {2:dd/MM/yyyy}.", Weeks, From, RunDate.AddDays(-1));
            message.From = new MailAddress(String.Concat(ConfigurationManager.AppSettings["EmailFromDisplayName"], "<", ConfigurationManager.AppSettings["EmailFromAddress"], ">"));

            using (var attachmentData = new MemoryStream())
            {
                new Tools.FileIO.CsvWriter().WriteCsv(report, attachmentData, null, true);
                message.Attachments.Add(new Attachment(attachmentData, String.Format("QUARIZOStaffUtilisation{0}.csv", RunDate.ToString("yyyyMMdd"))));

                QUARIZOExpenseClaimReport.Send(message);
            }

            return new QUARIZOExpenseClaimReportResult { Success = true };
        }

        /// <summary>The first day of the range: 16 weeks (112 days) before the run date.</summary>
        private DateTime From { get { return RunDate.AddDays(-7 * Weeks); } }

        private static string Hours(decimal value)
        {
            return value.ToString("0.00", CultureInfo.InvariantCulture);
        }

        /// <summary>A query with the company, the user and the range as its parameters.</summary>
        private DbCommand Command(string sql)
        {
            DbCommand command = new SqlCommand(sql);
            command.Parameters.Add(new SqlParameter("@Company", Convert.ToInt32(DataBase.CompanyNumber)));
            command.Parameters.Add(new SqlParameter("@User", Convert.ToInt32(DataBase.UserNumber)));
            command.Parameters.Add(new SqlParameter("@From", From));
            command.Parameters.Add(new SqlParameter("@To", RunDate));
            return command;
        }
    }
}
