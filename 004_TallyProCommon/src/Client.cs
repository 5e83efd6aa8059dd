/*
 * Loads, checks and updates one client record, a SalesLedger row found by Code for the current
 * company. Most methods branch on cslAppVars.CalledFrom. The WinApp origin hands the work to TpWs
 * service calls, passing either Code or this object serialised with ToXml. The ExcAddIn origin
 * builds SQL and runs it through dc. GetData fills the properties and sets RecordFound;
 * ChangeStatus combines GetData, HasJobs, GetWorkInProgress and IsApportionmentChild to decide
 * whether a status move may be written. GetMergeFields and GetMergeData feed document merging, and
 * FromXml rebuilds a Client from service XML.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using Tools.DataIO;
using fenmeVex;
using Tools;
using Tools.CslCore;

namespace TallyProCommon
{
    /// <summary>
    /// Code, Status, RecordFound, dc and ToXml are used here but not declared in this class, so
    /// they come from MainCodeBase or its helpers.
    /// </summary>
    public class Client : MainCodeBase
    {
        #region Properties

        /// <summary>
        /// In the ExcAddIn path these map to SalesLedger columns of the same name, except that
        /// PostCode uses Postcode, AccountsSalesCode uses Accounts_SalesCode and
        /// AccountsNominalCode uses Accounts_Nominal.
        /// </summary>
        public string Title { get; set; }
        public string Address1 { get; set; }
        public string Address2 { get; set; }
        public string Address3 { get; set; }
        public string PostTown { get; set; }
        public string County { get; set; }
        public string PostCode { get; set; }
        public string Country { get; set; }
        public string Telephone { get; set; }
        public string Fax { get; set; }
        public string Email { get; set; }
        public string AccountsSalesCode { get; set; }
        public string AccountsNominalCode { get; set; }
        /// <summary>
        /// The ExcAddIn query wraps both flags in ISNULL(..., 'False'), so a null column loads as
        /// false rather than failing the conversion.
        /// </summary>
        public bool PreventNonChargeableTime { get; set; }
        public bool PreventChargeableTime { get; set; }

        #endregion

        #region Constructors

        /// <summary>
        /// The ExcAddIn branches below read dc, and only the cslData overload passes one to the
        /// base constructor.
        /// </summary>
        public Client()
        { }

        public Client(cslData dc) : base(dc)
        { }

        #endregion

        #region Client Specific Methods

        /// <summary>
        /// Fills this object for the current Code; returns false on a failed call or an empty
        /// result. A missing row in the ExcAddIn path still returns true, so callers must read
        /// RecordFound to tell "not found" from "loaded".
        /// </summary>
        public bool GetData()
        {
            bool errors = false;

            // Origins other than WinApp and ExcAddIn match no case, load nothing and still reach
            // the final return true.
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.WinApp:
                    // The web API returns a typed object whose fields are copied one by one; the
                    // other WinApp route returns XML that is deserialised into a second Client and
                    // copied over wholesale.
                    if (cslAppVars.UseWebApi)
                    {
                        TallyProCore.DataObjects.ClientObject resultObject = TpWs.GetClient_FromApi(Code, out errors);
                        // A null object is treated like a service error, so RecordFound stays as
                        // it was.
                        if (errors || resultObject == null) return false;

                        RecordFound = true;
                        Title = resultObject.Title;
                        // The API carries Status as a number, and the cast maps it straight onto
                        // LiveStatusEnum.
                        Status = (LiveStatusEnum)resultObject.Status;
                        Address1 = resultObject.Address1;
                        Address2 = resultObject.Address2;
                        Address3 = resultObject.Address3;
                        PostTown = resultObject.PostTown;
                        County = resultObject.County;
                        PostCode = resultObject.PostCode;
                        Country = resultObject.Country;
                        Telephone = resultObject.Telephone;
                        Fax = resultObject.Fax;
                        Email = resultObject.Email;
                        AccountsSalesCode = resultObject.AccountsSalesCode;
                        AccountsNominalCode = resultObject.AccountsNominalCode;
                        PreventNonChargeableTime = resultObject.PreventNonChargeableTime;
                        PreventChargeableTime = resultObject.PreventChargeableTime;
                    }
                    else
                    {
                        string resultXml = TpWs.GetClient(Code, ref errors);
                        if (errors) return false;
                        // An empty XML string means the service had nothing to return, so nothing
                        // is copied.
                        if (string.IsNullOrEmpty(resultXml)) return false;

                        Client resultObject = Client.FromXml(resultXml);
                        // RecordFound on the deserialised copy is checked first, so a "not found"
                        // reply never overwrites this object's fields.
                        if (!resultObject.RecordFound) return false;

                        object target = this;
                        // CopyObject takes the target by ref as object, which is why this is boxed
                        // into a local first.
                        CslGeneral.CopyObject(resultObject, ref target);
                    }
                    break;

                case cslEnum.CallOriginEnum.ExcAddIn:
                    // TOP 1 with company and Code filters returns at most one row; ISNULL keeps
                    // Status and both flags non-null so the conversions below cannot see DBNull.
                    string selectStatement =
                        "SELECT TOP 1 " +
                            "Title, " +
                            "ISNULL(Status, 0) AS Status, " +
                            "Address1, " +
                            "Address2, " +
                            "Address3, " +
                            "PostTown, " +
                            "County, " +
                            "Postcode, " +
                            "Country, " +
                            "Telephone, " +
                            "Fax, " +
                            "Email, " +
                            "Accounts_SalesCode, " +
                            "Accounts_Nominal, " +
                            "ISNULL(PreventNonChargeableTime, 'False') AS [PreventNonChargeableTime], " +
                            "ISNULL(PreventChargeableTime, 'False') AS [PreventChargeableTime] " +
                        "FROM SalesLedger " +
                        "WHERE " +
                            "csl_Company = " + dc.CompanyNumber + " AND " +
                            "Code = " + CslData.MakeStr(Code);

                    Hashtable resultHash = dc.GetNameValueHashtable(selectStatement, ref errors);
                    if (errors) return false;

                    // A null hashtable means no matching row: the method reports success but
                    // leaves RecordFound and all properties untouched.
                    if (resultHash == null) return true;

                    RecordFound = true;
                    Title = Convert.ToString(resultHash["Title"]);
                    // Status comes back as a number, e.g. 0 when the column was null, converted to
                    // byte and cast to LiveStatusEnum.
                    Status = (LiveStatusEnum)Convert.ToByte(resultHash["Status"]);
                    Address1 = Convert.ToString(resultHash["Address1"]);
                    Address2 = Convert.ToString(resultHash["Address2"]);
                    Address3 = Convert.ToString(resultHash["Address3"]);
                    PostTown = Convert.ToString(resultHash["PostTown"]);
                    County = Convert.ToString(resultHash["County"]);
                    PostCode = Convert.ToString(resultHash["Postcode"]);
                    Country = Convert.ToString(resultHash["Country"]);
                    Telephone = Convert.ToString(resultHash["Telephone"]);
                    Fax = Convert.ToString(resultHash["Fax"]);
                    Email = Convert.ToString(resultHash["Email"]);
                    AccountsSalesCode = Convert.ToString(resultHash["Accounts_SalesCode"]);
                    AccountsNominalCode = Convert.ToString(resultHash["Accounts_Nominal"]);
                    // The ISNULL default is the string 'False', which Convert.ToBoolean reads as
                    // false.
                    PreventNonChargeableTime = Convert.ToBoolean(resultHash["PreventNonChargeableTime"]);
                    PreventChargeableTime = Convert.ToBoolean(resultHash["PreventChargeableTime"]);
                    break;
            }

            return true;
        }

        /// <summary>
        /// Convenience form for internal checks such as ChangeStatus, where a lookup failure is
        /// discarded and reads as whatever the inner call returned.
        /// </summary>
        private bool HasJobs()
        {
            bool errors = false;
            return HasJobs(ref errors);
        }

        /// <summary>
        /// True when any cost ledger row (job) names this client as its SalesCode. Every origin
        /// other than WinApp takes the SQL branch, unlike GetData's switch.
        /// </summary>
        public bool HasJobs(ref bool errors)
        {
            if (cslAppVars.CalledFrom == cslEnum.CallOriginEnum.WinApp)
            {
                if (cslAppVars.UseWebApi)
                {
                    return TpWs.GetIfClientHasJobs_FromApi(Code, out errors);
                }
                else
                {
                    return TpWs.GetIfClientHasJobs(this.ToXml(), ref errors);
                }
            }
            else
            {
                // GetExists only needs to know whether a row comes back, so one Code column with
                // TOP 1 is enough.
                string selectStatement =
                    "SELECT TOP 1 " +
                        "Code " +
                    "FROM CostLedger " +
                    "WHERE " +
                        "csl_Company = " + dc.CompanyNumber + " AND " +
                        "SalesCode = " + CslData.MakeStr(Code);

                return dc.GetExists(selectStatement, ref errors);
            }
        }

        /// <summary>
        /// Same as HasJobs but restricted to jobs whose status reads 0, with null counted as 0.
        /// WinApp always uses the XML service call here, whatever UseWebApi says.
        /// </summary>
        public bool HasLiveJobs(ref bool errors)
        {
            if (cslAppVars.CalledFrom == cslEnum.CallOriginEnum.WinApp)
            {
                return TpWs.GetIfClientHasLiveJobs(this.ToXml(), ref errors);
            }
            else
            {
                string selectStatement =
                    "SELECT TOP 1 " +
                        "Code " +
                    "FROM CostLedger " +
                    "WHERE " +
                        "csl_Company = " + dc.CompanyNumber + " AND " +
                        "ISNULL(Status, 0) = 0 AND " +
                        "SalesCode = " + CslData.MakeStr(Code);

                return dc.GetExists(selectStatement, ref errors);
            }
        }

        /// <summary>
        /// Like HasLiveJobs but accepts jobs whose status is 0 or 8, again treating a null status
        /// as 0.
        /// </summary>
        public bool HasLiveOrDormantJobs(ref bool errors)
        {
            if (cslAppVars.CalledFrom == cslEnum.CallOriginEnum.WinApp)
            {
                return TpWs.GetIfClientHasLiveOrDormantJobs(this.ToXml(), ref errors);
            }
            else
            {
                string selectStatement =
                    "SELECT TOP 1 " +
                        "Code " +
                    "FROM CostLedger " +
                    "WHERE " +
                        "csl_Company = " + dc.CompanyNumber + " AND " +
                        "ISNULL(Status, 0) IN (0, 8) AND " +
                        "SalesCode = " + CslData.MakeStr(Code);

                return dc.GetExists(selectStatement, ref errors);
            }
        }

        /// <summary>
        /// Moves this client to newStatus after the firm's rules are checked. Rule failures are
        /// added to validationErrors, and in the ExcAddIn path they block the update. Both paths
        /// return true on success.
        /// </summary>
        public bool ChangeStatus(LiveStatusEnum newStatus, ref cslErrorCollection validationErrors)
        {
            // Only the WinApp branch sets this; the ExcAddIn branch returns directly and the
            // default case returns false.
            bool errors = false;

            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.WinApp:
                    string xmlErrors = "";
                    // The service's return value is stored as the error flag, so the final return
                    // !errors yields false whenever this call returns true. Rule failures come
                    // back separately as an XML string.
                    errors = TpWs.ChangeClientStatus(ToXml(), (byte)newStatus, ref xmlErrors);
                    // In this path the collection is replaced with one built from the returned
                    // XML, not appended to.
                    if (!string.IsNullOrEmpty(xmlErrors)) validationErrors = new cslErrorCollection(xmlErrors);
                    break;

                case cslEnum.CallOriginEnum.ExcAddIn:
                    bool callErrors = false;

                    // The company record is loaded by the number held in dc; CompanyNumber must
                    // parse as a short, or short.Parse throws.
                    TpCompany company = new TpCompany(dc) { Number = short.Parse(dc.CompanyNumber) };
                    if (!company.GetData()) return false;

                    // Costing types other than Commercial and Professional add no rules and go
                    // straight to the update.
                    switch (company.CostingType)
                    {
                        case TpCompany.CostingTypes.Commercial:
                            // The Commercial rule uses the in-memory Status without reloading and
                            // blocks only the move from Live to Prospective while the client has
                            // jobs.
                            if (Status == LiveStatusEnum.Live && newStatus == LiveStatusEnum.Prospective && this.HasJobs())
                                cslErrorCollection.AddToCollection(ref validationErrors, "{Val_ClientHasJobs}");
                            break;

                        case TpCompany.CostingTypes.Professional:
                            // When unbilled time may be deleted on both dormancy and deletion,
                            // none of the professional checks run.
                            if (company.AllowDeleteUnbilledTime != TpCompany.DeleteUnbilledEnum.DormantOrDeletion)
                            {
                                // Reloads the stored record so the transition below is judged from
                                // the saved Status; this also overwrites any unsaved property
                                // changes on this object.
                                if (!this.GetData()) return false;

                                // change triggers the work-in-progress check and check triggers
                                // the apportionment check; every branch below sets both together.
                                bool change = false;
                                bool check = false;

                                switch (this.Status)
                                {
                                    case LiveStatusEnum.Live:
                                        switch (newStatus)
                                        {
                                            case LiveStatusEnum.Dormant:
                                                // Example: with AllowDeleteUnbilledTime set to
                                                // DeletionOnly, Live to Dormant sets both flags and
                                                // is checked, while Live to Deleted leaves them
                                                // false and passes unchecked.
                                                if (company.AllowDeleteUnbilledTime == TpCompany.DeleteUnbilledEnum.Never 
                                                    || company.AllowDeleteUnbilledTime == TpCompany.DeleteUnbilledEnum.DeletionOnly)
                                                {
                                                    change = true;
                                                    check = true;
                                                }
                                                break;

                                            case LiveStatusEnum.Deleted:
                                                if (company.AllowDeleteUnbilledTime == TpCompany.DeleteUnbilledEnum.Never
                                                    || company.AllowDeleteUnbilledTime == TpCompany.DeleteUnbilledEnum.DormantOnly)
                                                {
                                                    change = true;
                                                    check = true;
                                                }
                                                break;

                                            // Moving a live client to Prospective is always
                                            // checked, whatever the unbilled-time setting.
                                            case LiveStatusEnum.Prospective:
                                                change = true;
                                                check = true;
                                                break;
                                        }
                                        break;

                                    // From Dormant only a move to Deleted is checked; any other
                                    // target or starting status sets neither flag.
                                    case LiveStatusEnum.Dormant:
                                        if (newStatus == LiveStatusEnum.Deleted)
                                        {
                                            if (company.AllowDeleteUnbilledTime == TpCompany.DeleteUnbilledEnum.Never
                                                || company.AllowDeleteUnbilledTime == TpCompany.DeleteUnbilledEnum.DormantOnly)
                                            {
                                                change = true;
                                                check = true;
                                            }
                                        }
                                        break;
                                }

                                if (change)
                                {
                                    decimal costLedgerWorkInProgress = this.GetWorkInProgress(ref callErrors);
                                    // A failed lookup aborts the whole change rather than assuming
                                    // zero work in progress.
                                    if (callErrors) return false;

                                    // The amount is appended to the message; for example, 1234.5
                                    // is shown as "(1,234.50)".
                                    if (costLedgerWorkInProgress > 0)
                                        cslErrorCollection.AddToCollection(
                                            ref validationErrors,
                                            "{Val_CgStWip} (" + costLedgerWorkInProgress.ToString("#,###,##0.00") + ")");
                                }

                                if (check && IsApportionmentChild())
                                    cslErrorCollection.AddToCollection(
                                        ref validationErrors,
                                        "This {Client} is currently allocated to one or more Apportionment {Client_P}. Please remove this {Client} from all associated Apportionment {Client_P} before changing the status");
                            }
                            break;
                    }

                    // Any non-null collection blocks the update, including one the caller passed
                    // in already filled, so callers should pass null to allow the write.
                    if (validationErrors != null) return false;
                    // Only Status is written; other properties, including any reloaded by GetData
                    // above, are not saved here.
                    string updateStatement =
                        "Update SalesLedger " +
                    "SET Status = " + Convert.ToByte(newStatus).ToString() + " " +
                    "WHERE " +
                        "csl_Company = " + dc.CompanyNumber + " AND " +
                        "Code = " + CslData.MakeStr(Code);

                    dc.ExecuteSQLStatement(updateStatement, ref callErrors);
                    return callErrors ? false : true;

                default:
                    return false;
            }

            // Reached only from the WinApp case.
            return !errors;
        }

        /// <summary>
        /// Returns charges minus billings for this client from cost-ledger transactions; the
        /// ExcAddIn branch returns 0 on error and other origins always return 0.
        /// </summary>
        public decimal GetWorkInProgress(ref bool errors)
        {
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.WinApp:
                    return TpWs.GetClientWorkInProgress(ToXml(), ref errors);

                case cslEnum.CallOriginEnum.ExcAddIn:
                    // The LEFT JOIN keeps the client row even with no transactions, and ISNULL
                    // turns empty sums into 0. Example: charges 500 and 200 with billing 300 give
                    // 400. Without GROUP BY the aggregate still yields one row, "0" when nothing
                    // matches.
                    string selectStatement =
                        "SELECT TOP 1 " +
                            "ISNULL(SUM(t.Charge), 0) - ISNULL(SUM(t.Billing), 0) " +
                        "FROM " +
                            "SalesLedger s " +
                                "LEFT OUTER JOIN TransLive_V t " +
                                    "ON t.csl_Company = s.csl_Company " +
                                        "AND t.MainCode = s.Code " +
                                        "AND t.Ledger = 'C' " +
                        "WHERE " +
                            "s.csl_Company = " + dc.CompanyNumber + " AND " +
                            "s.Code = " + CslData.MakeStr(Code) + " AND " +
                            "Consolidated = 0";

                    string resultString = dc.GetStringScalarValue(selectStatement, ref errors);
                    if (errors) return 0;

                    // The scalar comes back as a string and is parsed to decimal; a value
                    // decimal.Parse cannot read throws rather than setting errors.
                    return decimal.Parse(resultString);

                default:
                    return 0;
            }
        }

        /// <summary>
        /// Removes this client's contacts and its Actions rows with AppObject 'S'; the SalesLedger
        /// row itself is not touched.
        /// </summary>
        public bool DeleteAssociatedData()
        {
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.WinApp:
                    return TpWs.DeleteAssociatedClientData(this.ToXml());

                case cslEnum.CallOriginEnum.ExcAddIn:
                    bool callErrors = false;

                    // Both deletes go to ExecuteTransactionBatch together, so they succeed or fail
                    // as one call.
                    string[] batchStatements =
                    {
                        "DELETE FROM ClientContacts WHERE csl_Company = " + dc.CompanyNumber + " AND SalesCode = " + CslData.MakeStr(Code),
                        "DELETE FROM Actions WHERE csl_Company = " + dc.CompanyNumber + " AND AppObject = 'S' AND ObjectCode = " + CslData.MakeStr(Code),
                    };

                    dc.ExecuteTransactionBatch(batchStatements, ref callErrors);
                    return callErrors ? false : true;

                default:
                    return false;
            }
        }

        /// <summary>
        /// Wrapper that discards the error flag; ChangeStatus uses this form.
        /// </summary>
        public bool IsApportionmentChild()
        {
            bool errors = false;
            return IsApportionmentChild(ref errors);
        }

        /// <summary>
        /// True when this Code appears as MainCode in any ApportionmentLinks row, i.e. it is linked
        /// under an apportionment.
        /// </summary>
        public bool IsApportionmentChild(ref bool errors)
        {
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.WinApp:
                    return TpWs.IsClientApportionmentChild(this.ToXml(), ref errors);

                case cslEnum.CallOriginEnum.ExcAddIn:
                    string selectStatement =
                        "SELECT COUNT(*) " +
                        "FROM [ApportionmentLinks] " +
                        "WHERE " +
                            "[csl_Company] = " + dc.CompanyNumber + " AND " +
                            "[MainCode] = " + CslData.MakeStr(Code);

                    // The IsNumeric check makes a null or non-numeric scalar, such as after a
                    // failed query, read as false rather than throw.
                    object queryOutput = dc.GetScalarValue(selectStatement, ref errors);
                    if (NumericHelper.IsNumeric(queryOutput) && Convert.ToInt32(queryOutput) > 0)
                    {
                        return true;
                    }
                    return false;

                default:
                    return false;
            }
        }

        public bool IsApportionmentClient()
        {
            bool errors = false;
            return IsApportionmentClient(ref errors);
        }

        /// <summary>
        /// True when the client is either linked under an apportionment or is itself an
        /// Apportionments code; the two counts are added, so 0 + 1 = 1 returns true.
        /// </summary>
        public bool IsApportionmentClient(ref bool errors)
        {
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.WinApp:
                    return TpWs.IsClientApportionmentClient(this.ToXml(), ref errors);

                case cslEnum.CallOriginEnum.ExcAddIn:
                    string selectStatement =
                        "SELECT " +
                            "(SELECT ISNULL(COUNT(*), 0) " +
                            "FROM [ApportionmentLinks] " +
                            "WHERE " +
                                "[csl_Company] = " + dc.CompanyNumber + " AND " +
                                "[MainCode] = " + CslData.MakeStr(Code) + ") + " +
                            "(SELECT ISNULL(COUNT(*), 0) " +
                            "FROM [Apportionments] " +
                            "WHERE " +
                                "[csl_Company] = " + dc.CompanyNumber + " AND " +
                                "[Code] = " + CslData.MakeStr(Code) + ")";

                    object queryOutput = dc.GetScalarValue(selectStatement, ref errors);
                    if (NumericHelper.IsNumeric(queryOutput) && Convert.ToInt32(queryOutput) > 0)
                    {
                        return true;
                    }
                    return false;

                default:
                    return false;
            }
        }

        public bool HasTransactionsWeekly()
        {
            bool errors = false;
            return HasTransactionsWeekly(ref errors);
        }

        /// <summary>
        /// True when any TransactionsWeekly row has this client as MainCode.
        /// </summary>
        public bool HasTransactionsWeekly(ref bool errors)
        {
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.WinApp:
                    return TpWs.ClientHasTransactionsWeekly(this.ToXml(), ref errors);

                case cslEnum.CallOriginEnum.ExcAddIn:
                    string selectStatement =
                        "SELECT " +
                            "(SELECT COUNT(*) " +
                            "FROM [TransactionsWeekly] " +
                            "WHERE " +
                                "[csl_Company] = " + dc.CompanyNumber + " AND " +
                                "[MainCode] = " + CslData.MakeStr(Code) + ")";

                    object queryOutput = dc.GetScalarValue(selectStatement, ref errors);
                    if (NumericHelper.IsNumeric(queryOutput) && Convert.ToInt32(queryOutput) > 0)
                    {
                        return true;
                    }
                    return false;

                default:
                    return false;
            }
        }

        public bool HasTransactions()
        {
            bool errors = false;
            return HasTransactions(ref errors);
        }

        /// <summary>
        /// Adds the weekly count to the TransactionsLive count, which matches on tMainCode, and
        /// returns true if the total is above zero.
        /// </summary>
        public bool HasTransactions(ref bool errors)
        {
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.WinApp:
                    return TpWs.ClientHasTransactions(this.ToXml(), ref errors);

                case cslEnum.CallOriginEnum.ExcAddIn:
                    string selectStatement =
                        "SELECT " +
                            "(SELECT COUNT(*) " +
                            "FROM [TransactionsWeekly] " +
                            "WHERE " +
                                "[csl_Company] = " + dc.CompanyNumber + " AND " +
                                "[MainCode] = " + CslData.MakeStr(Code) + ") + " +
                            "(SELECT COUNT(*) " +
                            "FROM [TransactionsLive] " +
                            "WHERE " +
                                "[csl_Company] = " + dc.CompanyNumber + " AND " +
                                "[tMainCode] = " + CslData.MakeStr(Code) + ")";

                    object queryOutput = dc.GetScalarValue(selectStatement, ref errors);
                    if (NumericHelper.IsNumeric(queryOutput) && Convert.ToInt32(queryOutput) > 0)
                    {
                        return true;
                    }
                    return false;

                default:
                    return false;
            }
        }

        /// <summary>
        /// Writes the editable properties back; an empty Code returns false before any call. In the
        /// ExcAddIn branch the two time-prevention flags are not part of the UPDATE.
        /// </summary>
        public bool Save()
        {
            if (string.IsNullOrEmpty(Code)) return false;

            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.WinApp:
                    return TpWs.SaveClient(ToXml());

                case cslEnum.CallOriginEnum.ExcAddIn:
                    bool errors = false;

                    // Every text value goes through CslData.MakeStr, and Status is written as its
                    // byte value.
                    string updateStatement =
                        "UPDATE SalesLedger " +
                        "SET " +
                            "Title = " + CslData.MakeStr(Title) + ", " +
                            "Address1 = " + CslData.MakeStr(Address1) + ", " +
                            "Address2 = " + CslData.MakeStr(Address2) + ", " +
                            "Address3 = " + CslData.MakeStr(Address3) + ", " +
                            "PostTown = " + CslData.MakeStr(PostTown) + ", " +
                            "County = " + CslData.MakeStr(County) + ", " +
                            "Postcode = " + CslData.MakeStr(PostCode) + ", " +
                            "Country = " + CslData.MakeStr(Country) + ", " +
                            "Telephone = " + CslData.MakeStr(Telephone) + ", " +
                            "Fax = " + CslData.MakeStr(Fax) + ", " +
                            "Email = " + CslData.MakeStr(Email) + ", " +
                            "Accounts_SalesCode = " + CslData.MakeStr(AccountsSalesCode) + ", " +
                            "Accounts_Nominal = " + CslData.MakeStr(AccountsNominalCode) + ", " +
                            "Status = " + Convert.ToByte(Status).ToString() + " " +
                        "WHERE " +
                            "csl_Company = " + dc.CompanyNumber + " AND " +
                            "Code = " + CslData.MakeStr(Code);

                    dc.ExecuteSQLStatement(updateStatement, ref errors);
                    return errors ? false : true;

                default:
                    return false;
            }
        }

        /// <summary>
        /// Lists the fields a client merge document may use, grouped as Company (11), Clients (16)
        /// and Static (4). The optional fourth constructor argument is set to true only on address
        /// lines.
        /// </summary>
        public static List<cslDocument.MergeField> GetMergeFields()
        {
            List<cslDocument.MergeField> mergeFields = new List<cslDocument.MergeField>
            {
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
                new cslDocument.MergeField("Clients", "Code", "Code"),
                new cslDocument.MergeField("Clients", "Title", "Title"),
                new cslDocument.MergeField("Clients", "Address1", "Address1", true),
                new cslDocument.MergeField("Clients", "Address2", "Address2", true),
                new cslDocument.MergeField("Clients", "Address3", "Address3", true),
                new cslDocument.MergeField("Clients", "PostTown", "PostTown", true),
                new cslDocument.MergeField("Clients", "County", "County", true),
                new cslDocument.MergeField("Clients", "Postcode", "Postcode", true),
                new cslDocument.MergeField("Clients", "Country", "Country", true),
                new cslDocument.MergeField("Clients", "Telephone", "Telephone"),
                new cslDocument.MergeField("Clients", "Fax", "Fax"),
                new cslDocument.MergeField("Clients", "Partner", "Partner"),
                new cslDocument.MergeField("Clients", "Manager", "Manager"),
                new cslDocument.MergeField("Clients", "Department", "Department"),
                new cslDocument.MergeField("Clients", "Category", "Category"),
                new cslDocument.MergeField("Clients", "Reference", "Reference"),
                new cslDocument.MergeField("Static", "Today", "Today Date"),
                new cslDocument.MergeField("Static", "UserFirstName", "User First Name"),
                new cslDocument.MergeField("Static", "UserLastName", "User Last Name"),
                new cslDocument.MergeField("Static", "UserName", "User Full Name")
            };

            // The list is ordered by MergeField's own comparison before being returned.
            mergeFields.Sort();
            return mergeFields;
        }

        /// <summary>
        /// Returns a one-row DataSet whose column names match the Clients merge fields; the Company
        /// and Static groups are not in this query, and other origins get null.
        /// </summary>
        public DataSet GetMergeData(ref bool errors)
        {
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.WinApp:
                    return TpWs.GetClientMergeData(this.ToXml(), ref errors);

                case cslEnum.CallOriginEnum.ExcAddIn:
                    // LEFT JOINs keep the client when partner, manager, department or category is
                    // missing, leaving those columns null. Categories are matched only where
                    // AppObject is 'S'.
                    string selectStatement =
                        "SELECT TOP 1 " +
                            "s.Code, " +
                            "s.Title, " +
                            "s.Address1, " +
                            "s.Address2, " +
                            "s.Address3, " +
                            "s.PostTown, " +
                            "s.County, " +
                            "s.Postcode, " +
                            "s.Country, " +
                            "s.Telephone, " +
                            "s.Fax, " +
                            "s.Reference, " +
                            "e1.FirstName + ' ' + e1.LastName AS [Partner], " +
                            "e2.FirstName + ' ' + e2.LastName AS [Manager], " +
                            "d.Name AS [Department], " +
                            "c.Description AS [Category] " +
                        "FROM SalesLedger s " +
                            "LEFT OUTER JOIN Employees AS e1 " +
                                "ON e1.csl_Company = s.csl_Company AND " +
                                    "e1.Number = s.Partner " +
                            "LEFT OUTER JOIN Employees AS e2 " +
                                "ON e2.csl_Company = s.csl_Company AND " +
                                    "e2.Number = s.Manager " +
                            "LEFT OUTER JOIN Departments AS d " +
                                "ON d.csl_Company = s.csl_Company AND " +
                                    "d.Code = s.Department " +
                            "LEFT OUTER JOIN Categories AS c " +
                                "ON c.csl_Company = s.csl_Company AND " +
                                    "c.AppObject = 'S' AND " +
                                    "c.Code = s.Category " +
                        "WHERE " +
                            "s.csl_Company = " + dc.CompanyNumber + " AND " +
                            "s.Code = " + CslData.MakeStr(Code);

                    return dc.GetDataSet(selectStatement, ref errors);

                default:
                    return null;
            }
        }

        #endregion

        #region Serialise/DeSerialise methods

        /// <summary>
        /// Rebuilds a Client from the XML the service returns; GetData's XML route uses it.
        /// </summary>
        public static Client FromXml(string serialisedXml)
        {
            return (Client)CslXml.DeSerialiseFromXml(serialisedXml, typeof(Client));
        }
        
        #endregion
    }
}
