/*
 * Loads, saves and checks jobs, and loads cost codes, for one company, choosing per call between
 * two routes by cslAppVars.CalledFrom. Under TpApp each Job operation hands off to a TpWs method,
 * mostly passing the job as ToXml. Under Tallyman it builds SQL filtered by dc.CompanyNumber and
 * the job's Code and runs it through dc, so Code must be set before any Job call. ChangeStatus
 * ties the others together: it loads the company settings and the job's stored status through
 * GetData, then asks GetWorkInProgress and IsApportionmentChild before writing the new status in
 * one batch. CostCodeBase maps a row from SQL that a subclass supplies.
 */
using fenmeVex;
using Tools.DataIO;
using System;
using System.Web.Services;
using System.Web.Services.Protocols;
using System.ComponentModel;
using System.Data;
using System.Collections;
using System.Net.Http;
using System.Collections.Generic;

namespace TallyProCommon
{
    /// <summary>
    /// Code, RecordFound, Status, dc and ToXml are inherited, not declared here.
    /// </summary>
    public class Job : MainCodeBase
    {
        /// <summary>
        /// Fills this job from the stored record for Code. Under TpApp a missing record returns
        /// false, but under Tallyman it returns true with RecordFound left as it was, so callers
        /// must check RecordFound as well as the result. Any other CalledFrom value does nothing
        /// and returns true.
        /// </summary>
        public bool GetData()
        {
            bool errors = false;

            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.TpApp:
                    // get from the server
                    string result = TpWs.GetJob(this.Code, ref errors);
                    if (errors)
                        return false;
                    // An empty reply from the service is treated like a failure.
                    if (string.IsNullOrEmpty(result))
                        return false;

                    Job job = Job.FromXml(result);

                    if (!job.RecordFound)
                        return false;

                    // A class's `this` cannot be passed by ref, so it is boxed into a local before
                    // CopyObject receives the fetched job and this instance.
                    object me = this;
                    Tools.CslGeneral.CopyObject(job, ref me);
                    break;
                case cslEnum.CallOriginEnum.Tallyman:
                    // ISNULL gives Status 0, Text4 an empty string and the Prevent flags 'False'
                    // for missing values, so the byte and boolean conversions below always get a
                    // value.
                    string sql = "SELECT TOP 1 Title, " +
                                "        ISNULL(Text4, '') AS [Text4], " +
                                "        DateBegan, DateCompleted, " +
                                "        ISNULL(Status, 0) AS Status, " +
                                "        SalesCode, ClientTitle, " +
                                "        ISNULL(PreventNonChargeableTime, 'False') AS [PreventNonChargeableTime], " +
                                "        ISNULL(PreventChargeableTime, 'False') AS [PreventChargeableTime] " +
                                "FROM Jobs_V " +
                                "WHERE csl_Company = " + dc.CompanyNumber +
                                "    AND Code = " + CslData.MakeStr(Code);
                    Hashtable dr = dc.GetNameValueHashtable(sql, ref errors);
                    if (errors)
                        return false;
                    // No matching row: nothing is changed and RecordFound is not set.
                    if (dr == null)
                        return true;

                    RecordFound = true;

                    Description = Convert.ToString(dr["Title"]);
                    // Status is stored as a number and read as a byte before the enum cast.
                    Status = (LiveStatusEnum)Convert.ToByte(dr["Status"]);
                    SalesCode = Convert.ToString(dr["SalesCode"]);
                    ClientTitle = Convert.ToString(dr["ClientTitle"]);
                    PreventNonChargeableTime = Convert.ToBoolean(dr["PreventNonChargeableTime"]);
                    PreventChargeableTime = Convert.ToBoolean(dr["PreventChargeableTime"]);
                    Text4 = Convert.ToString(dr["Text4"]);
                    // Dates go through their string form and DateTime.Parse; an empty value leaves
                    // the property as it was rather than setting it to null.
                    if (!string.IsNullOrEmpty(Convert.ToString(dr["DateBegan"])))
                        DateBegan = DateTime.Parse(Convert.ToString(dr["DateBegan"]));
                    if (!string.IsNullOrEmpty(Convert.ToString(dr["DateCompleted"])))
                        DateCompleted = DateTime.Parse(Convert.ToString(dr["DateCompleted"]));
                    break;
            }

            return true;
        }

        /// <summary>
        /// Builds the fixed list of merge fields offered for job documents. The "Jobs" names match
        /// one-for-one the column names GetMergeData selects under Tallyman.
        /// </summary>
        public static List<cslDocument.MergeField> GetMergeFields()
        {
            List<cslDocument.MergeField> fields = new List<cslDocument.MergeField>()
            {
                // Company
                new cslDocument.MergeField("Company", "Name", "Name"),
                new cslDocument.MergeField("Company", "Address1", "Address 1", true),
                new cslDocument.MergeField("Company", "Address2", "Address 2", true),
                new cslDocument.MergeField("Company", "Address3", "Address 3", true),
                new cslDocument.MergeField("Company", "PostTown", "Post Town", true),
                new cslDocument.MergeField("Company", "County", "County", true),
                new cslDocument.MergeField("Company", "PostCode", "Postcode", true),
                new cslDocument.MergeField("Company", "Country", "Country", true),
                new cslDocument.MergeField("Company", "Telephone", "Telephone"),
                new cslDocument.MergeField("Company", "Fax", "Fax"),
                new cslDocument.MergeField("Company", "Email", "Email"),
                // Job
                new cslDocument.MergeField("Jobs", "Code", "Code"),
                new cslDocument.MergeField("Jobs", "Title", "Title"),
                new cslDocument.MergeField("Jobs", "HoursBudget", "Hours Budget"),
                new cslDocument.MergeField("Jobs", "CostBudget", "Cost Budget"),
                new cslDocument.MergeField("Jobs", "BillingBudget", "Billing Budget"),
                new cslDocument.MergeField("Jobs", "ClientName", "Client Name"),
                new cslDocument.MergeField("Jobs", "Partner", "Partner"),
                new cslDocument.MergeField("Jobs", "Manager", "Manager"),
                new cslDocument.MergeField("Jobs", "Department", "Department"),
                new cslDocument.MergeField("Jobs", "Category", "Category"),
                // Static
                new cslDocument.MergeField("Static", "Today", "Today Date"),
                new cslDocument.MergeField("Static", "UserFirstName", "User First Name"),
                new cslDocument.MergeField("Static", "UserLastName", "User Last Name"),
                new cslDocument.MergeField("Static", "UserName", "User Full Name"),
            };
            // Sort uses MergeField's own default comparison, so the returned order need not be the
            // order written above.
            fields.Sort();

            return fields;
        }
        /// <summary>
        /// Returns the values for the fields listed by GetMergeFields, or null for any other
        /// CalledFrom value.
        /// </summary>
        public System.Data.DataSet GetMergeData(ref bool errors)
        {
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.TpApp:
                    return TpWs.GetJobMergeData(this.ToXml(), ref errors);
                case cslEnum.CallOriginEnum.Tallyman:

                    // Every join is LEFT OUTER, so a job with no client, partner, manager,
                    // department or category still returns its row with NULLs in those columns.
                    // Categories are matched only where AppObject is 'C'.
                    string sql = "SELECT TOP 1 j.Code, j.Title, j.HoursBudget, j.CostBudget, j.BillingBudget, s.Title AS [ClientName], e1.FirstName + ' ' + e1.LastName AS [Partner], e2.FirstName + ' ' + e2.LastName AS [Manager], d.Name AS [Department], c.Description AS [Category] " +
                        "FROM CostLedger j " +
                        "LEFT OUTER JOIN SalesLedger AS s ON s.csl_Company = j.csl_Company AND s.Code = j.SalesCode " +
                        "LEFT OUTER JOIN Employees AS e1 ON e1.csl_Company = j.csl_Company AND e1.Number = j.Partner " +
                        "LEFT OUTER JOIN Employees AS e2 ON e2.csl_Company = j.csl_Company AND e2.Number = j.Manager " +
                        "LEFT OUTER JOIN Departments AS d ON d.csl_Company = j.csl_Company AND d.Code = j.Department " +
                        "LEFT OUTER JOIN Categories AS c ON c.csl_Company = j.csl_Company AND c.AppObject = 'C' AND c.Code = j.Category " +
                        "WHERE j.csl_Company = " + dc.CompanyNumber + " " +
                        "AND j.Code = " + CslData.MakeStr(Code);

                    return dc.GetDataSet(sql, ref errors);
            }

            return null;
        }

        /// <summary>
        /// Used by GetData on the TpApp path to turn the service reply into a Job.
        /// </summary>
        public static Job FromXml(string serialisedXml)
        {
            return (Job)Tools.CslXml.DeSerialiseFromXml(serialisedXml, typeof(Job));
        }

        /// <summary>
        /// Wraps the enum name in braces, e.g. Live becomes "{Live}", the same braced form as
        /// tokens such as {Job} in the messages below.
        /// </summary>
        public static string GetStatusText(LiveStatusEnum status)
        {
            return '{' + status.ToString() + '}';
        }

        /// <summary>
        /// Tells ChangeStatus what to do to related records: Activate sets the CostCentres row
        /// named by Text4 to status 0, Blank sets the job's own Text4 to NULL, Ignore touches
        /// nothing else.
        /// </summary>
        public enum StatusDependenciesActivation
        {
            Ignore = 0,
            Activate = 1,
            Blank = 2,
        }

        /// <summary>
        /// Changes only the job's own status, with no dependent updates.
        /// </summary>
        public bool ChangeStatus(LiveStatusEnum newStatus, ref cslErrorCollection validationErrors)
        {
            return this.ChangeStatus(newStatus, StatusDependenciesActivation.Ignore, ref validationErrors);
        }

        /// <summary>
        /// Returns true only when the new status was written. Under Tallyman, a validationErrors
        /// collection that is already non-null on entry stops the change before any update.
        /// </summary>
        public bool ChangeStatus(LiveStatusEnum newStatus, StatusDependenciesActivation activateDependencies, ref cslErrorCollection validationErrors)
        {
            bool saved = false;
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.TpApp:
                    string message = "";
                    // Both enums travel as bytes. A non-empty message replaces validationErrors
                    // rather than adding to it.
                    saved = TpWs.ChangeJobStatus(this.ToXml(), (byte)newStatus, (byte)activateDependencies, ref message);
                    if (!string.IsNullOrEmpty(message))
                        validationErrors = new cslErrorCollection(message);
                    break;

                case cslEnum.CallOriginEnum.Tallyman:
                    // check the company, is the system setting preventing users from deleting jobs with unbilled time?
                    bool errors = false;
                    // short.Parse throws if CompanyNumber is not a number in the short range.
                    TpCompany company = new TpCompany(this.dc);
                    company.Number = short.Parse(this.dc.CompanyNumber);
                    if (!company.GetData())
                        return false;
                    
                    // With DormantOrDeletion every check is skipped. Otherwise the job is reloaded
                    // first, which sets Status to the stored status and overwrites unsaved edits
                    // to the loaded fields.
                    if (company.AllowDeleteUnbilledTime != TpCompany.DeleteUnbilledEnum.DormantOrDeletion)
                    {
                        if (!this.GetData())
                            return false;
                        bool checkWip = false;
                        bool checkApportionment = false;
                        // Decides by current and new status whether unbilled time blocks the
                        // change. Live to Dormant is checked when the setting is Never or
                        // DeletionOnly, while Live or Dormant to Deleted is checked when it is
                        // Never or DormantOnly. With DormantOnly, for example, Live to Dormant
                        // passes unchecked but Live to Deleted is checked. Other transitions are
                        // never checked. Both flags are always set together.
                        switch (this.Status)
                        {
                            case LiveStatusEnum.Live:
                                switch (newStatus)
                                {
                                    case LiveStatusEnum.Dormant:
                                        if (company.AllowDeleteUnbilledTime == TpCompany.DeleteUnbilledEnum.Never || company.AllowDeleteUnbilledTime == TpCompany.DeleteUnbilledEnum.DeletionOnly)
                                        {
                                            checkWip = true;
                                            checkApportionment = true;
                                        }
                                        break;
                                    case LiveStatusEnum.Deleted:
                                        if (company.AllowDeleteUnbilledTime == TpCompany.DeleteUnbilledEnum.Never || company.AllowDeleteUnbilledTime == TpCompany.DeleteUnbilledEnum.DormantOnly)
                                        {
                                            checkWip = true;
                                            checkApportionment = true;
                                        }
                                        break;
                                }
                                break;
                            case LiveStatusEnum.Dormant:
                                if (newStatus == LiveStatusEnum.Deleted)
                                {
                                    if (company.AllowDeleteUnbilledTime == TpCompany.DeleteUnbilledEnum.Never || company.AllowDeleteUnbilledTime == TpCompany.DeleteUnbilledEnum.DormantOnly)
                                    {
                                        checkWip = true;
                                        checkApportionment = true;
                                    }
                                }
                                break;
                        }
                        if (checkWip)
                        {
                            // make sure there's no WIP
                            decimal workInProgress = this.GetWorkInProgress(ref errors);
                            if (errors)
                                return false;

                            // Only a positive balance blocks the change; the amount is shown like
                            // 1234.5 becoming "1,234.50".
                            if (workInProgress > 0)
                                cslErrorCollection.AddToCollection(ref validationErrors, "{Val_CgStWip} (" + workInProgress.ToString("#,###,##0.00") + ")");
                        }
                        // This parameterless call discards its error flag, so only a numeric count
                        // above zero adds the message.
                        if (checkApportionment)
                        {
                            // make sure it's not used by any apportionments
                            if (this.IsApportionmentChild())
                                cslErrorCollection.AddToCollection(ref validationErrors, "This {Job} is currently allocated to one or more Apportionment {Job_P}. Please remove this {Job} from all associated Apportionment {Job_P} before changing the status");
                        }
                    }

                    // check for errors so far
                    if (validationErrors != null)
                        return false;

                    // The job's own update is always the first statement, with the status written
                    // as its byte value.
                    List<string> sql = new List<string>()
                    {
                        // job record
                        "UPDATE [CostLedger] SET [Status] = " + Convert.ToByte(newStatus).ToString() +
                        " WHERE [csl_Company] = " + this.dc.CompanyNumber +
                        " AND [Code] = " + CslData.MakeStr(this.Code)
                    };
                    // Dependent updates run only when the option is not Ignore and the company
                    // number string is exactly "788"; for any other company, Activate and Blank
                    // have no effect here.
                    if (activateDependencies != StatusDependenciesActivation.Ignore && dc.CompanyNumber == "788")
                    {
                        if (activateDependencies == StatusDependenciesActivation.Activate)
                        {
                            // Text4 must already hold the linked code; this method loads it only
                            // when the company setting led to the GetData call above.
                            sql.Add("UPDATE [CostCentres] SET [Status] = 0" +
                                " WHERE [csl_Company] = " + this.dc.CompanyNumber +
                                " AND [Code] = " + CslData.MakeStr(this.Text4));
                        }
                        else if (activateDependencies == StatusDependenciesActivation.Blank)
                        {
                            // Blank clears the link on the job itself and leaves the CostCentres
                            // row alone.
                            sql.Add("UPDATE [CostLedger] SET [Text4] = NULL " +
                                " WHERE [csl_Company] = " + this.dc.CompanyNumber +
                                " AND [Code] = " + CslData.MakeStr(this.Code));
                        }
                    }

                    // Every queued statement goes to dc in one call, and saved mirrors its error
                    // flag.
                    dc.ExecuteTransactionBatch(sql.ToArray(), ref errors);
                    saved = !errors;
                    break;
            }

            return saved;
        }

        /// <summary>
        /// Work in progress is charges minus billing, and 0 is returned on error or for any other
        /// CalledFrom value.
        /// </summary>
        public decimal GetWorkInProgress(ref bool errors)
        {
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.TpApp:
                    return TpWs.GetWorkInProgress(this.ToXml(), ref errors);
                case cslEnum.CallOriginEnum.Tallyman:
                    // The LEFT JOIN and ISNULL give 0 when the job has no Ledger 'C' transactions.
                    // For example, charges of 500 and 200 with billing of 300 give 400.
                    string sql = "SELECT TOP 1 ISNULL(SUM(t.Charge), 0) - ISNULL(SUM(t.Billing), 0) " +
                        "FROM CostLedger c " +
                        "LEFT OUTER JOIN TransLive_V t ON t.csl_Company = c.csl_Company AND t.MainCode = c.Code AND t.Ledger = 'C' " +
                        "WHERE c.csl_Company = " + dc.CompanyNumber +
                        " AND c.Code = " + CslData.MakeStr(this.Code);
                        string result = dc.GetStringScalarValue(sql, ref errors);
                        if (errors)
                            return 0m;
                        return decimal.Parse(result);
            }

            return 0m;
        }

        /// <summary>
        /// Convenience overload that discards the error flag.
        /// </summary>
        public bool IsApportionmentChild()
        {
            bool errors = false;
            return this.IsApportionmentChild(ref errors);
        }

        /// <summary>
        /// True when ApportionmentLinks holds at least one row with this job as MainCode. A
        /// non-numeric result counts as false.
        /// </summary>
        public bool IsApportionmentChild(ref bool errors)
        {
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.TpApp:
                    return TpWs.IsJobApportionmentChild(this.ToXml(), ref errors);
                case cslEnum.CallOriginEnum.Tallyman:
                    string sql = "SELECT COUNT(*) " +
                        "FROM [ApportionmentLinks] " +
                        "WHERE [csl_Company] = " + this.dc.CompanyNumber +
                        " AND [MainCode] = " + CslData.MakeStr(this.Code);
                    object result = this.dc.GetScalarValue(sql, ref errors);
                    if (NumericHelper.IsNumeric(result) && Convert.ToInt32(result) > 0)
                        return true;
                    else
                        return false;
            }

            return false;
        }

        /// <summary>
        /// Convenience overload that discards the error flag.
        /// </summary>
        public bool IsApportionmentJob()
        {
            bool errors = false;
            return this.IsApportionmentJob(ref errors);
        }

        public bool IsApportionmentJob(ref bool errors)
        {
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.TpApp:
                    return TpWs.IsJobApportionmentJob(this.ToXml(), ref errors);
                case cslEnum.CallOriginEnum.Tallyman:
                    // Adds the links naming this job as MainCode to the Apportionments rows with
                    // this Code, so the result is true if the job is either kind of member.
                    string sql = "SELECT (SELECT ISNULL(COUNT(*), 0) " +
                        "FROM [ApportionmentLinks] " +
                        "WHERE [csl_Company] = " + this.dc.CompanyNumber +
                        " AND [MainCode] = " + CslData.MakeStr(this.Code) + ") " +
                        " + " +
                        "(SELECT ISNULL(COUNT(*), 0) " +
                        "FROM [Apportionments] " +
                        "WHERE [csl_Company] = " + this.dc.CompanyNumber +
                        " AND [Code] = " + CslData.MakeStr(this.Code) + ")";
                    object result = this.dc.GetScalarValue(sql, ref errors);
                    if (NumericHelper.IsNumeric(result) && Convert.ToInt32(result) > 0)
                        return true;
                    else
                        return false;
            }

            return false;
        }

        /// <summary>
        /// Convenience overload that discards the error flag.
        /// </summary>
        public bool HasTransactionsWeekly()
        {
            bool errors = false;
            return this.HasTransactionsWeekly(ref errors);
        }

        public bool HasTransactionsWeekly(ref bool errors)
        {
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.TpApp:
                    return TpWs.JobHasTransactionsWeekly(this.ToXml(), ref errors);
                case cslEnum.CallOriginEnum.Tallyman:
                    // Counts only TransactionsWeekly rows for this job.
                    string sql = "SELECT (SELECT COUNT(*) " +
                        "FROM [TransactionsWeekly] " +
                        "WHERE [csl_Company] = " + this.dc.CompanyNumber +
                        " AND [MainCode] = " + CslData.MakeStr(this.Code) + ")";
                    object result = this.dc.GetScalarValue(sql, ref errors);
                    if (!NumericHelper.IsNumeric(result))
                        return false;
                    
                    if (Convert.ToInt32(result) > 0)
                        return true;
                    else
                        return false;
            }

            return false;
        }

        /// <summary>
        /// Convenience overload that discards the error flag.
        /// </summary>
        public bool HasTransactions()
        {
            bool errors = false;
            return this.HasTransactions(ref errors);
        }

        public bool HasTransactions(ref bool errors)
        {
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.TpApp:
                    return TpWs.JobHasTransactions(this.ToXml(), ref errors);
                case cslEnum.CallOriginEnum.Tallyman:
                    // Adds weekly rows to TransactionsLive rows, which are keyed by tMainCode
                    // rather than MainCode. One row in either table is enough for true.
                    string sql = "SELECT (SELECT COUNT(*) " +
                        "FROM [TransactionsWeekly] " +
                        "WHERE [csl_Company] = " + this.dc.CompanyNumber +
                        " AND [MainCode] = " + CslData.MakeStr(this.Code) + ") " +
                        "+" +
                        "(SELECT COUNT(*) " +
                        "FROM [TransactionsLive] " +
                        "WHERE [csl_Company] = " + this.dc.CompanyNumber +
                        " AND [tMainCode] = " + CslData.MakeStr(this.Code) + ")";
                    object result = this.dc.GetScalarValue(sql, ref errors);
                    if (!NumericHelper.IsNumeric(result))
                        return false;
                    
                    if (Convert.ToInt32(result) > 0)
                        return true;
                    else
                        return false;
            }

            return false;
        }
        /// <summary>
        /// A blank Code returns false before anything is sent. Under Tallyman only Title (from
        /// Description), SalesCode and Status are written; the other properties are not saved.
        /// </summary>
        public bool Save()
        {
            if (string.IsNullOrEmpty(Code))
                return false;

            // update the database
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.TpApp:
                    return TpWs.SaveJob(this.ToXml());

                case cslEnum.CallOriginEnum.Tallyman:
                    bool errors = false;

                    string sql = "UPDATE CostLedger SET Title = " + CslData.MakeStr(Description) +
                        ", SalesCode = " + CslData.MakeStr(SalesCode) +
                        ", Status = " + Convert.ToByte(Status).ToString() +
                        " WHERE csl_Company = " + dc.CompanyNumber +
                        " AND Code = " + CslData.MakeStr(Code);

                    dc.ExecuteSQLStatement(sql, ref errors);
                    return (!errors);
            }

            return false;
        }

        /// <summary>
        /// This is needed for changing the Job name.
        /// </summary>
        public string Description { get; set; }
        /// <summary>
        /// This is needed for changing the Client.
        /// </summary>
        public string SalesCode { get; set; }
        /// <summary>
        /// Return Only field.
        /// </summary>
        public string ClientTitle { get; set; }
        /// <summary>
        /// Loaded by GetData but not written by Save.
        /// </summary>
        public bool PreventNonChargeableTime { get; set; }
        public bool PreventChargeableTime { get; set; }

        /// <summary>
        /// Read by ChangeStatus as the CostCentres code to activate, and blanked by it on request.
        /// </summary>
        public string Text4 { get; set; }


        /// <summary>
        /// Return Only field.
        /// </summary>
        public DateTime? DateCompleted { get; set; }
        /// <summary>
        /// Return Only field.
        /// </summary>
        public DateTime? DateBegan { get; set; }
        public Job()
            : base()
        {
        }

        /// <summary>
        /// The dc given here is what every Tallyman query runs through, and ChangeStatus passes it
        /// on to TpCompany.
        /// </summary>
        public Job(cslData dc)
            : base(dc)
        {

        }
    }
    
    /// <summary>
    /// Shared loader for cost codes: a subclass supplies the SELECT, and GetData maps its
    /// Description, Band, Chargeable, Restricted and Department columns.
    /// </summary>
    public class CostCodeBase : cslBoBase
    {
        public bool GetData()
        {
            bool errors = false;
            string sql = this.GetDataRetrievalSql();

            // Cleared first so a true value from an earlier lookup does not survive a miss.
            this.RecordFound = false;

            Hashtable dr = this.dc.GetNameValueHashtable(sql, ref errors);
            if (errors)
                return false;
            // No row returns true with RecordFound false.
            if (dr == null)
                return true;

            this.RecordFound = true;

            this.Description = Convert.ToString(dr["Description"]);
            // A missing Band defaults to 1.
            this.Band = Convert.ToByte(Tools.CslGeneral.NotNull(dr["Band"], Tools.CslGeneral.DataTypes.Byte, 1));
            this.Chargeable = Tools.CslGeneral.GetBoolean(dr["Chargeable"]);
            this.Restricted = Tools.CslGeneral.GetBoolean(dr["Restricted"]);
            this.Department = Convert.ToString(dr["Department"]);
            
            // A stored 0 is also raised to 1, so a found record never has Band 0.
            if (this.Band == 0)
                this.Band = 1;

            return true;
        }

        /// <summary>
        /// The base returns null, so GetData is only meaningful on a subclass that overrides this.
        /// </summary>
        protected virtual string GetDataRetrievalSql()
        {
            return null;
        }

        public string Code { get; set; }
        public string Description { get; set; }
        public byte Band { get; set; }
        public bool Chargeable { get; set; }
        public bool Restricted { get; set; }
        public string Department { get; set; }

        public CostCodeBase() :
            base() { }

        /// <summary>
        /// Protected, so only subclasses can supply dc at construction.
        /// </summary>
        protected CostCodeBase(cslData dc) :
            base(dc) { }
    }
}
