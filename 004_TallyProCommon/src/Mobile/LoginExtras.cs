/*
 * Loads the current user's login-time settings from the database through the dc connection
 * inherited from cslBoBase, and only when the app runs as WinApp. GetData first reads the user's
 * active employee row for the company and derives the timesheet start week from its last timesheet
 * date. It then runs three existence queries for posting roles. A query error or exception makes
 * it return false, and properties set before that point stay set. RecordFound is set only when
 * every step succeeds.
 */
using System;
using fenmeVex;
using fenmeVex.Services;
using Microsoft.VisualBasic;
using Tools;
using Tools.DataIO;
using static TallyProCommon.Services.AppGlobalHelper;

namespace TallyProCommon.Mobile
{
    public class LoginExtras : cslBoBase
    {
        /// <summary>
        /// Stays -1 when no employee row is found or its Number is null.
        /// </summary>
        public int EmployeeNumber { get; set; } = -1;
        public LoginExtras()
        {
        }

        public LoginExtras(cslData dc) : base(dc)
        {
        }

        public bool CanPostForOthers { get; set; }
        public DateTime TimesheetStartDate { get; set; }
        public int PostingAuthority { get; set; }
        public int ExpensesPostingAuthority { get; set; }
        public decimal MinHours { get; set; }
        public decimal StandardHours { get; set; }
        public bool IsExpensesPostingManager { get; set; }
        public bool IsTimesheetPostingManager { get; set; }
        public decimal MileageRate { get; set; }


        public bool GetData()
        {
            // Any origin other than WinApp returns false without touching the database.
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.WinApp:
                    try
                    {
                        var errors = false;
                        DateTime lastTimesheetDate = default(DateTime);
                        // A null Status counts as 0, so only those rows match; TOP 1 together with
                        // the Rows.Count == 1 check means at most one row is used.
                        string xSQl = "SELECT TOP 1 [Number], [LastTimeSheet], [PostingAuthority], [ExpenseAuthority], [MinHours], [StdHours], [MileageRate] FROM [dbo].[Employees] WHERE [UserNumber] = " + dc.UserNumber + " AND ISNULL([Status], 0) = 0 AND [csl_Company] = " + dc.CompanyNumber;
                        var datatable = dc.GetDataTable(xSQl, ref errors);
                        // With no row, the properties keep their defaults and the role queries
                        // still run.
                        if (datatable != null && datatable.Rows.Count == 1)
                        {
                            lastTimesheetDate = Convert.IsDBNull(datatable.Rows[0]["LastTimeSheet"])
                                ? default
                                : Convert.ToDateTime(datatable.Rows[0]["LastTimeSheet"]);
                            if (!Convert.IsDBNull(datatable.Rows[0]["Number"]))
                                EmployeeNumber = Convert.ToInt32(datatable.Rows[0]["Number"]);
                            if (!Convert.IsDBNull(datatable.Rows[0]["PostingAuthority"]))
                                PostingAuthority = Convert.ToInt32(datatable.Rows[0]["PostingAuthority"]);
                            if (!Convert.IsDBNull(datatable.Rows[0]["ExpenseAuthority"]))
                                ExpensesPostingAuthority = Convert.ToInt32(datatable.Rows[0]["ExpenseAuthority"]);
                            if (!Convert.IsDBNull(datatable.Rows[0]["MinHours"]))
                                MinHours = Convert.ToDecimal(datatable.Rows[0]["MinHours"]);
                            if (!Convert.IsDBNull(datatable.Rows[0]["StdHours"]))
                                StandardHours = Convert.ToDecimal(datatable.Rows[0]["StdHours"]);
                            if (!Convert.IsDBNull(datatable.Rows[0]["MileageRate"]))
                                MileageRate = Convert.ToDecimal(datatable.Rows[0]["MileageRate"]);
                        }

                        // A null LastTimeSheet leaves lastTimesheetDate at default(DateTime), so
                        // TimesheetStartDate also keeps its default.
                        if (!lastTimesheetDate.Equals(default))
                            TimesheetStartDate = GetTsStartDate(lastTimesheetDate);

                        // Yields 'true' when any employee in the company names this user as
                        // posting delegate, posting authority or expense authority.
                        xSQl = "IF EXISTS (SELECT [PostingDelegate] FROM [dbo].[Employees] WHERE ([PostingDelegate] = " + dc.UserNumber + " OR [PostingAuthority] = " + dc.UserNumber + " OR [ExpenseAuthority] = " + dc.UserNumber + ")  AND [csl_Company] = " + dc.CompanyNumber + ") SELECT 'true' ELSE SELECT 'false'";
                        // Convert.ToBoolean parses the 'true' or 'false' text that the query
                        // selects.
                        CanPostForOthers = Convert.ToBoolean(dc.GetScalarValue(xSQl, ref errors));
                        if (errors)
                            return false;

                        xSQl = "IF EXISTS (SELECT * FROM [dbo].[csl_Users] WHERE [Number] = " + dc.UserNumber + " AND [csl_Company] = " + dc.CompanyNumber
                               + " AND [ExpensesPostingManager] = 1) SELECT 'true' ELSE SELECT 'false'";
                        IsExpensesPostingManager = Convert.ToBoolean(dc.GetScalarValue(xSQl, ref errors));
                        if (errors)
                            return false;

                        xSQl = "IF EXISTS (SELECT * FROM [dbo].[csl_Users] WHERE [Number] = " + dc.UserNumber + " AND [csl_Company] = " + dc.CompanyNumber
                                + " AND [LineManager] = 1) SELECT 'true' ELSE SELECT 'false'";
                        IsTimesheetPostingManager = Convert.ToBoolean(dc.GetScalarValue(xSQl, ref errors));
                        if (errors)
                            return false;

                        RecordFound = true;
                        return true;
                    }
                    catch (Exception)
                    {
                        return false;
                    }
                default:
                    return false;
            }
        }

        /// <summary>
        /// Returns a Monday. Weekday with Monday first gives 1 to 7, and adding dayOffset minus
        /// that value moves the date. With a real last timesheet on a Wednesday (3), the shift is 8
        /// - 3 = 5 days, which lands on the following Monday. With no usable date, the first of the
        /// current month is used; if that is a Thursday (4), the shift is 1 - 4 = -3 days, to the
        /// Monday of that week, which may fall in the previous month.
        /// </summary>
        private static DateTime GetTsStartDate(DateTime lastTimesheetDate)
        {
            DateTime tsStartDate;
            byte dayOffset;

            // Dates on or before the 1900 cutoff are treated as having no previous timesheet.
            if (lastTimesheetDate > DateTime.Parse("1 jan 1900"))
            {
                tsStartDate = Convert.ToDateTime(lastTimesheetDate);
                dayOffset = 8;
            }
            else
            {
                // The first-of-month value comes back as a string and is parsed again with the
                // current culture.
                tsStartDate = DateTime.Parse(CslGeneral.GetFirstDayOfMonth(DateTime.Now));
                dayOffset = 1;
            }

            var dayOfWeek = DateAndTime.Weekday(tsStartDate, FirstDayOfWeek.Monday);
            tsStartDate = tsStartDate.AddDays(dayOffset - dayOfWeek);
            return tsStartDate;
        }

    }
}
