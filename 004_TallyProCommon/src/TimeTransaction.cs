/*
 * Holds one time posting: start and end times, client, main and sub codes, work type, memo and
 * subject. It also moves an employee's postings between callers and the database. The public
 * methods without _Server forward to TpWs. The _Server methods read from TransactionsTime, or
 * replace the employee's rows in TransactionsTime or TransactionsWeekly inside a
 * cslDataTransaction. Each replacement deletes first and then inserts every posting in the
 * supplied array, rebuilding each one from XML as a TimeTransaction.
 */
using System;
using System.Data;
using System.Globalization;
using fenmeVex;
using Microsoft.VisualBasic;
using Tools;
using Tools.DataIO;

namespace TallyProCommon
{
    public class TimeTransaction : cslBoBase
    {
        public DataTable GetWeeklyTimePostings(int employee, DateTime firstDateOfWeek)
        {

            return TpWs.GetWeeklyTimePostings(employee,firstDateOfWeek);

        }

        public DataTable GetWeeklyTimePostings_Server(int employee, DateTime firstDateOfWeek)
        {
            var errors = false;

            // A posting falls in the week when it starts on or after firstDateOfWeek and ends
            // before the date seven days later. So one that ends exactly at midnight of the eighth
            // day is left out. Dates are sent as "dd MMM yyyy" text.
            var strSql = "SELECT ID, UserPosting, StartDate, EndDate, ClientCode, MainCode, SubCode, WorkType, Memo, Subject " +
                         "FROM TransactionsTime " +
                         "WHERE csl_Company = " + dc.CompanyNumber + " " +
                         "AND Employee = " + employee + " " +
                         "AND StartDate >= ' " + firstDateOfWeek.ToString("dd MMM yyyy") + "' " +
                         "AND EndDate < '" + firstDateOfWeek.AddDays(7).ToString("dd MMM yyyy") + "'";

            return dc.GetDataTable(strSql, ref errors);
        }

        public bool SaveWeeklyTimePostings(int employee, string[] transactions)
        {
         
            return TpWs.SaveWeeklyTimePostings(employee, transactions); 
        }

        public bool SaveWeeklyTimePostings_Server(int employee, string[] transactions)
        {
            var errors = false;

            var db = new cslDataTransaction(dc);
            db.Start(ref errors);

            // If the transaction can't start, the method returns before anything is deleted.
            if (errors)
                return false;


            // Deletes every TransactionsTime row for this employee and company, not just one
            // week's. The array must therefore hold every posting to keep.
            var strSql = "DELETE FROM TransactionsTime WHERE csl_Company = " + dc.CompanyNumber + " AND Employee = " + employee;
            db.ExecuteSQLStatement(strSql, ref errors);
            // Every failure from here on returns false without calling Commit.
            if (errors)
                return false;

            // The loop covers indexes 0 to the upper bound. An empty array leaves the employee
            // with no rows once committed.
            for (var i = 0; i <= transactions.GetUpperBound(0); i++)
            {
                var t = (TimeTransaction)CslXml.DeSerialiseFromXml(transactions[i], typeof(TimeTransaction));
                // The ID is the employee's highest existing ID plus one, or 1 when none.
                // UserPosting comes from dc.UserNumber, not from the deserialised posting.
                strSql = "DECLARE @Id int " +
                         "SET @Id = ISNULL((SELECT TOP 1 ID FROM TransactionsTime WHERE csl_Company = " + dc.CompanyNumber + " AND Employee = " + employee + " ORDER BY ID DESC), 0) + 1 " +
                         "INSERT INTO TransactionsTime (csl_Company, Employee, ID, UserPosting, StartDate, EndDate, ClientCode, MainCode, SubCode, WorkType, Memo, Subject) " +
                         "VALUES (" + dc.CompanyNumber + ", " + employee + ", @Id, " + dc.UserNumber + ", " +
                         CslData.MakeDateTime(t.StartDate,CslData.DateTimeConversions.DBDateTime) + ", " + CslData.MakeDateTime(t.EndDate,CslData.DateTimeConversions.DBDateTime) + ", " +
                         CslData.MakeStr(t.ClientCode) + ", " + CslData.MakeStr(t.MainCode) + ", " +
                         CslData.MakeStr(t.SubCode) + ", " + CslData.MakeStr(t.WorkType) + ", " + CslData.MakeStr(t.Memo) + ", " + CslData.MakeStr(t.Subject) + ")";
                db.ExecuteSQLStatement(strSql, ref errors);
                if (errors)
                    return false;
            }
            db.Commit(ref errors);
            return !errors;
        }

        public static bool TransferWeeklyTimePostings(int employee, DateTime startDate, string[] transactions)
        {
            return TpWs.TransferWeeklyTimePostings(employee, startDate, transactions);
        }

        public bool TransferWeeklyTimePostings_Server(int employee, DateTime startDate, string[] transactions)
        {
            var errors = false;

            var db = new cslDataTransaction(dc);
            db.Start(ref errors);

            if (errors)
                return false;

            // As in the daily save, the whole TransactionsWeekly set for this employee is cleared
            // before the array is written back.
            var strSql = "DELETE FROM TransactionsWeekly WHERE csl_Company = " + dc.CompanyNumber + " AND Employee = " + employee;
            db.ExecuteSQLStatement(strSql, ref errors);
            if (errors)
                return false;
       

            for (var i = 0; i <= transactions.GetUpperBound(0); i++)
            {
                var t = (TimeTransaction)CslXml.DeSerialiseFromXml(transactions[i], typeof(TimeTransaction));

                // The array has eight slots so that indexes 1 to 7 match DatePart's weekday with
                // Monday as day 1 and Sunday as 7. Slot 0 stays empty, and only one slot is filled
                // per posting.
                var weekDayDuration = new string[8];

                // Hours are the minutes between start and end divided by 60, rounded to two
                // places. For example, 105 minutes gives 1.75, placed in the slot for the start
                // time's weekday. A posting that runs past midnight is counted entirely on its
                // start day.
                weekDayDuration[DateAndTime.DatePart(DateInterval.Weekday, t.StartDate, FirstDayOfWeek.Monday)] = Convert.ToString(Math.Round(DateHelper.DateDiff(DateHelper.DateInterval.Minute, t.StartDate, t.EndDate) / 60D, 2), CultureInfo.InvariantCulture);


                // The new row's StartDate is the startDate argument, meaning the week's start, not
                // the posting's own start.
                strSql = "DECLARE @Id int; " +
                         "SET @Id = ISNULL((SELECT TOP 1 ID FROM TransactionsWeekly WHERE csl_Company = " + dc.CompanyNumber + " AND Employee = " + employee + " ORDER BY ID DESC), 0) + 1; " +
                         "INSERT INTO TransactionsWeekly (csl_Company, Employee, ID, UserPosting, MainCode, WorkType, SubCode, Memo, StartDate, Hours1, Hours2, Hours3, Hours4, Hours5, Hours6, Hours7) " +
                         "VALUES (" + dc.CompanyNumber + ", " + employee + ", @Id, " + dc.UserNumber + ", " + CslData.MakeStr(t.MainCode) + ", " +
                         CslData.MakeStr(t.WorkType) + ", " + CslData.MakeStr(t.SubCode) + ", " + CslData.MakeStr(t.Memo) + ", " + CslData.MakeDateTime(startDate) + ", " +
                         MakeHours(weekDayDuration[1]) + ", " + MakeHours(weekDayDuration[2]) + ", " + MakeHours(weekDayDuration[3]) + ", " + MakeHours(weekDayDuration[4]) + ", " + MakeHours(weekDayDuration[5]) + ", " + MakeHours(weekDayDuration[6]) + ", " + MakeHours(weekDayDuration[7]) + ")";
                db.ExecuteSQLStatement(strSql, ref errors);
                if (errors)
                    return false;

            }
            db.Commit(ref errors);
            if (errors)
                return false;

            return true;
        }


        /// <summary>
        /// Converts a stored hours string into SQL text. Any parse failure gives 0, including the
        /// null that unfilled weekday slots hold, since calling Trim on null throws and the catch
        /// handles it. Zero becomes the literal NULL. Any other value is formatted to two decimals
        /// with invariant culture, so "1.5" becomes 1.50.
        /// </summary>
        private static string MakeHours(string hours)
        {
            decimal d;
            try
            {
                d = Convert.ToDecimal(hours.Trim(), CultureInfo.InvariantCulture);
            }
            catch (Exception)
            {
                d = 0;
            }

            return d == 0 ? "NULL" : d.ToString("0.00", CultureInfo.InvariantCulture);
        }
        public DateTime StartDate { get; set; }
        public DateTime EndDate { get; set; }
        public string ClientCode { get; set; }
        public string MainCode { get; set; }
        public string SubCode { get; set; }
        public string WorkType { get; set; }
        public string Memo { get; set; }
        public string Subject { get; set; }

        public short UserPosting { get; set; }
        public int EmployeePosting { get; set; }
        public TimeTransaction()
        {
        }
        public TimeTransaction(cslData dc) :
            base(dc)
        {
        }
    }
}
