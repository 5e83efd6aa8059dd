/*
 * Stores one resource's schedule as a serialised UltraCalendarInfo blob in ResourcePlan, keyed by
 * company and Number. GetScheduleInfo and Save either call the web service on a client or run SQL
 * on the server. GetData loads the blob into a calendar and syncs its owners with the company's
 * employees. SaveData serialises a calendar and hands the bytes to Save.
 * TransferToWeeklyTimePostings reads the blob on the server, keeps one employee's appointments
 * inside a one-week window and inserts a row per appointment into TransactionsWeekly or
 * TransactionsTime within a single transaction.
 */
using Infragistics.Win.UltraWinSchedule;
using System;
using System.Data;
using System.Data.Common;
using System.Data.SqlClient;
using System.Globalization;
using System.IO;
using TallyProCommon.Classes;
using Tools;
using Tools.DataIO;

using fenmeVex;
using Microsoft.VisualBasic;
namespace TallyProCommon
{
    public class Resource : cslBoBase
    {
        #region Properties

        /// <summary>
        /// Together with the company number, this value selects the ResourcePlan row.
        /// </summary>
        public short Number { get; set; }

        #endregion

        #region Methods

        /// <summary>
        /// Employees come from the current company in AppVars, not from dc. Each employee row needs
        /// at least four columns: column 0 becomes the owner key and column 1 the owner name.
        /// </summary>
        public bool GetData(ref UltraCalendarInfo ucInfo)
        {
            string[,] empResList = null;
            int i;

            bool errors = false;
            DataSet dsEmp = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.GetEmployees(ref errors);
            if (errors)
                return false;

            if (dsEmp != null)
            {
                // The array is indexed [column, row], so GetUpperBound(1) below yields the last
                // row index.
                empResList = new string[4, dsEmp.Tables[0].Rows.Count];
                int upper = dsEmp.Tables[0].Rows.Count;

                for (i = 0; i < upper; i++)
                {
                    for (int j = 0; j <= 3; j++)
                        empResList[j, i] = NullS(dsEmp.Tables[0].Rows[i][j]);
                }
            }

            byte[] ms = GetScheduleInfo(ref errors);
            if (errors)
                return false;

            MemoryStream mStream = null;

            if (ms != null)
                mStream = new MemoryStream(ms) { Position = 0 };

            // Both collections are cleared before loading, so nothing stale remains even when no
            // blob is stored.
            ucInfo.Owners.Clear();
            ucInfo.Appointments.Clear();
            if (mStream != null)
            {
                try
                {
                    ucInfo.Load(mStream, CalendarInfoCategories.All);
                }
                catch (Exception)
                {
                    // A blob that fails to load returns false, leaving the calendar cleared.
                    return false;
                }
            }

            if (empResList == null)
                return true;

            // An owner whose key matches an employee gets its name refreshed, and a missing
            // employee is added. Owners with no matching employee are kept.
            for (i = 0; i <= empResList.GetUpperBound(1); i++)
            {
                bool exists = false;

                foreach (Owner ownerLoop in ucInfo.Owners)
                {
                    if (empResList[0, i] == ownerLoop.Key)
                    {
                        exists = true;
                        ownerLoop.Name = empResList[1, i];
                        break;
                    }
                }

                if (!exists)
                    ucInfo.Owners.Add(empResList[0, i], empResList[1, i]);
            }

            return true;
        }

        public bool TransferToWeeklyTimePostings(int employee, DateTime firstDateOfWeek,
            decimal standardHours, byte weeklyTimePostingsType)
        {
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.cofClient:
                    return TpWs.TransferToWeeklyTimePostings(ToXml(), employee, firstDateOfWeek, standardHours,
                        weeklyTimePostingsType);

                case cslEnum.CallOriginEnum.cofServer:
                    return TransferToWeeklyTimePostings_Server(employee, firstDateOfWeek, standardHours,
                       weeklyTimePostingsType);

                default:
                    return false;
            }
        }

        /// <summary>
        /// Appointments must start on or after firstDateOfWeek and end before the same time one
        /// week later. Only appointments whose OwnerKey equals the employee number are used.
        /// </summary>
        public bool TransferToWeeklyTimePostings_Server(int employee, DateTime firstDateOfWeek, decimal standardHours,
            byte weeklyTimePostingsType)
        {
            UltraCalendarInfo wkUCInfo = new UltraCalendarInfo();

            //--> get resource schedule - always exists, but may be empty!
            bool errors = false;

            byte[] ms = GetScheduleInfo(ref errors);
            if (errors)
                return false;

            MemoryStream msScheduleInfo = null;

            if (ms != null)
                msScheduleInfo = new MemoryStream(ms) { Position = 0 };

            wkUCInfo.Owners.Clear();
            wkUCInfo.Appointments.Clear();
            if (msScheduleInfo != null)
            {
                try
                {
                    wkUCInfo.Load(msScheduleInfo, CalendarInfoCategories.All);
                }
                catch (Exception)
                {
                    return false;
                }
            }

            string sql = null;

            cslDataTransaction trans = new cslDataTransaction(this.dc);
            trans.Start(ref errors);
            if (errors)
                return false;

            try
            {
            foreach (Appointment appLoop in wkUCInfo.Appointments)
            {
                //if Appointment owner is employee and date is for the current week, then create
                //a atransaction in the weekly time postings table
                if (appLoop.OwnerKey != employee.ToString())
                    continue;

                //if Appointment has allday event checked, use standard hours as duration                
                //if Appointment start date is before the first day of the week, ignore it
                if (appLoop.StartDateTime < firstDateOfWeek)
                    continue;

                //if appointment terminates on or into the next week, ignore it
                if (appLoop.EndDateTime >= DateAndTime.DateAdd(DateInterval.WeekOfYear, 1, firstDateOfWeek))
                    continue;

                //appointment exists and is for the current week is still needs to be checked for allday
                //because an allday event could have multiple days
                //subject (tag) contains maincode | worktype | subcode | memo
                string[] tag = appLoop.Tag.ToString().Split("|".ToCharArray());

                // Tag needs five fields, because indexes 0 to 4 are read, and fewer fields throw.
                // Type 1 maps them as 1 main code, 3 work type, 2 sub code and 4 memo. Type 2 also
                // stores 0 as the client code.
                switch (weeklyTimePostingsType)
                {
                    case 1:
                        //--> this keeps track of hours per day of the week
                        string[] hrs = new string[8];

                        if (appLoop.AllDayEvent)
                        {
                            // With Monday as the first day, DatePart returns 1 for Monday through
                            // 7 for Sunday, so hrs[1] to hrs[7] are used and hrs[0] is not. Only
                            // the start day gets hours.
                            int day = DateAndTime.DatePart(DateInterval.Weekday, appLoop.StartDateTime,   //--> Monday is first day
                                FirstDayOfWeek.Monday, FirstWeekOfYear.Jan1);

                            // An all-day event counts as standardHours, or 0.25 when standardHours
                            // is zero.
                            hrs[day] = (standardHours == 0 ? .25m : standardHours).ToString(CultureInfo.InvariantCulture);
                        }
                        else
                        {
                            int day = DateAndTime.DatePart(DateInterval.Weekday, appLoop.StartDateTime,   //--> Monday is first day
                                FirstDayOfWeek.Monday, FirstWeekOfYear.Jan1);

                            // The duration is the minutes divided by 60, rounded to two places;
                            // for example, 105 minutes gives 1.75.
                            hrs[day] = Convert.ToString(
                                Math.Round(DateHelper.DateDiff(DateHelper.DateInterval.Minute, appLoop.StartDateTime, appLoop.EndDateTime) / 60d, 2),
                                CultureInfo.InvariantCulture);
                        }

                        // The new ID is the employee's highest existing ID plus 1, or 1 when none
                        // exists. Each appointment becomes its own weekly row with a single day
                        // filled.
                        sql = "DECLARE @Id int; SET @Id = ISNULL((SELECT TOP 1 ID FROM TransactionsWeekly WHERE csl_Company = " + this.dc.CompanyNumber
                            + " AND Employee = " + employee.ToString() + " ORDER BY ID DESC), 0) + 1; "
                            + "INSERT INTO TransactionsWeekly (csl_Company, Employee, ID, UserPosting, MainCode, "
                            + "WorkType, SubCode, Memo, StartDate, Hours1, Hours2, Hours3, Hours4, "
                            + "Hours5, Hours6, Hours7) VALUES (" + this.dc.CompanyNumber + ", " + employee.ToString() + ", @Id, " + this.dc.UserNumber + ", "
                            + CslData.MakeStr(tag[1]) + ", " + CslData.MakeStr(tag[3]) + ", " + CslData.MakeStr(tag[2]) + ", "
                            + CslData.MakeStr(tag[4]) + ", " + Convert.ToString(CslData.MakeDateTime(firstDateOfWeek)) + ", "
                            + MakeHours(hrs[1]) + ", " + MakeHours(hrs[2]) + ", " + MakeHours(hrs[3]) + ", "
                            + MakeHours(hrs[4]) + ", " + MakeHours(hrs[5]) + ", " + MakeHours(hrs[6]) + ", " + MakeHours(hrs[7]) + ")";

                        break;

                    case 2:
                        // The new end time changes only the in-memory calendar, which is never
                        // saved back.
                        if (appLoop.AllDayEvent)                    //--> always only valid for today
                        {
                            double days = (double)(standardHours == 0 ? .25m : standardHours);
                            appLoop.EndDateTime = appLoop.StartDateTime.AddHours(days);
                        }

                        // Uses the same per-employee next-ID scheme as type 1, and both dates go
                        // through the dtcDate conversion.
                        sql = @"DECLARE @Id int SET @Id = ISNULL((SELECT TOP 1 ID FROM TransactionsTime WHERE csl_Company = " + this.dc.CompanyNumber
                            + " AND Employee = " + employee.ToString() + " ORDER BY ID DESC), 0) + 1 INSERT INTO TransactionsTime "
                            + @"(csl_Company, Employee, ID, UserPosting, StartDate, EndDate, ClientCode, MainCode, SubCode, WorkType, Memo, Subject) VALUES (" + this.dc.CompanyNumber + ", " + 
                            employee.ToString() + ", @Id, " + this.dc.UserNumber + ", " + Convert.ToString(
                            CslData.MakeDateTime(appLoop.StartDateTime, CslData.DateTimeConversions.dtcDate)) + ", " + Convert.ToString(
                            CslData.MakeDateTime(appLoop.EndDateTime, CslData.DateTimeConversions.dtcDate)) + ", " + CslData.MakeStr(tag[0]) + ", " + CslData.MakeStr(tag[1]) + ", "
                            + CslData.MakeStr(tag[2]) + ", " + CslData.MakeStr(tag[3]) + ", " + CslData.MakeStr(tag[4]) + ", " + CslData.MakeStr(appLoop.Subject) + ")";

                        break;
                }

                // An error flag returns false before Commit is reached.
                trans.ExecuteSQLStatement(sql, ref errors);
                if (errors)
                    return false;
            }
            }
            catch (Exception)
            {
                // Any exception, such as a short tag, rolls back the inserts made so far and is
                // then rethrown.
                trans.RollBack();
                throw;
            }
            
            trans.Commit(ref errors);
            return !errors;
        }

        /// <summary>
        /// A DBNull ScheduleInfo is returned as null, which callers treat as an empty schedule.
        /// </summary>
        public byte[] GetScheduleInfo(ref bool errors)
        {
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.cofClient:
                    return TpWs.GetResourceScheduleInfo(this.ToXml(), ref errors);

                case cslEnum.CallOriginEnum.cofServer:
                    string sql = "SELECT ScheduleInfo FROM ResourcePlan WHERE csl_Company = " + this.dc.CompanyNumber
                        + " AND Number = " + this.Number.ToString();

                    object scheduleInfo = this.dc.GetScalarValue(sql, ref errors);
                    if (!Convert.IsDBNull(scheduleInfo))
                        return (byte[])scheduleInfo;
                    else
                        return null;
            }

            return null;
        }

        /// <summary>
        /// Serialises every calendar category. The extra trailing byte in the blob is zero and is
        /// stored along with the data.
        /// </summary>
        public bool SaveData(UltraCalendarInfo ucInfo)
        {
            //--> convert to byte 

            MemoryStream ms = new MemoryStream();
            ucInfo.Save(ms, CalendarInfoCategories.All);

            //--> add one byte spare allocation 
            byte[] blob = new byte[(int)ms.Length + 1];

            ms.ToArray().CopyTo(blob, 0);

            return Save(blob);
        }

        /// <summary>
        /// On the server, it first ensures a row exists with a NULL ScheduleInfo, and then writes
        /// the bytes as an Image parameter. The INSERT uses positional VALUES, so it relies on
        /// ResourcePlan having exactly these three columns in this order.
        /// </summary>
        public bool Save(byte[] scheduleInfo)
        {
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.cofClient:
                    return TpWs.SaveResource(this.ToXml(), scheduleInfo);

                case cslEnum.CallOriginEnum.cofServer:
                    bool errors = false;

                    string sql = "IF NOT EXISTS (SELECT TOP 1 ScheduleInfo FROM ResourcePlan WHERE csl_Company = "
                        + this.dc.CompanyNumber + " AND Number = " + this.Number.ToString() + ") "
                        + "BEGIN INSERT INTO ResourcePlan VALUES(" + this.dc.CompanyNumber + ", "
                        + this.Number.ToString() + ", NULL) END";

                    this.dc.ExecuteSQLStatement(sql, ref errors);
                    if (errors)
                        return false;

                    sql = "UPDATE ResourcePlan SET ScheduleInfo = @Info WHERE csl_Company = " + this.dc.CompanyNumber
                        + " AND Number = " + this.Number.ToString();

                    DbCommand cmd = new SqlCommand(sql);

                    cmd.Parameters.Add(new SqlParameter("@Info", SqlDbType.Image));
                    cmd.Parameters["@Info"].Value = scheduleInfo;

                    this.dc.ExecuteCommand(ref cmd, ref errors);

                    return !errors;
            }

            return false;
        }

        /// <summary>
        /// Turns a day's hours into SQL text. A null entry (a day with no hours), an unparseable
        /// value or zero yields NULL, and anything else gets two decimals; for example, "1.5"
        /// becomes 1.50.
        /// </summary>
        private string MakeHours(string hours)
        {
            decimal hrs = 0;

            try
            {
                hrs = Convert.ToDecimal(hours.Trim(), CultureInfo.InvariantCulture);
            }
            catch (Exception)
            {

            }

            if (hrs != 0)
                return hrs.ToString("0.00", CultureInfo.InvariantCulture);
            else
                return "NULL";
        }

        /// <summary>
        /// Treats a null cell as an empty string so every array entry is non-null.
        /// </summary>
        private static string NullS(object o)
        {
            return o?.ToString() ?? "";
        }

        #endregion

        #region Class

        public Resource()
        {
        }

        /// <summary>
        /// The data connection passed here becomes the dc used by the server-side queries.
        /// </summary>
        public Resource(cslData dc) : base(dc)
        {
        }
        #endregion
    }
}
