using fenmeVex;
using System;
using System.Data;
using System.Net;
using TallyProCommon.TpServer;
using TallyProCommon.Classes;
using TallyProCommon.ClientApp;
using System.Collections.Generic;

using TallyProCommon.Classes.BusinessLogic.QUARIZO;
using System.IO;
using Tools.Excel;
using Tools;
using Tools.DataIO;

namespace TallyProCommon
{
    /// <summary>
    /// Instance members hold the session state, but nearly every method is static and reads or
    /// writes the shared instance in Classes.AppVars.ThisTpApp instead of this, so state set on any
    /// other instance is not seen by the static methods.
    /// </summary>
    public class TpApp
    {
        /// <summary>
        /// SOAP service proxy, created on the shared instance by SetWebService and handed out by
        /// GetTpServerWs; it stays null until SetWebService has created it.
        /// </summary>
        private cslAppServices TpServerWs { get; set; }

        /// <summary>
        /// Company whose Number scopes most queries below; SetGlobalVars clears it and
        /// RefreshTallyProData reloads it, so a method that dereferences it before that load throws
        /// a NullReferenceException.
        /// </summary>
        public TpCompany CurrentTpCompany { get; set; }

        /// <summary>
        /// User loaded by RefreshTallyProData; its Number is compared with employee links in
        /// IsUserPostingDelegateForCurrentEmployee and CurrentEmployeeIsCurrentUser, and it posts
        /// write-offs in UpdateWipForecast.
        /// </summary>
        public TpUser CurrentTpUser { get; set; }

        /// <summary>
        /// Employee whose time and postings are being worked on; ChangePostingEmployee can point it
        /// at another employee, and RefreshTallyProData then reloads that employee by number rather
        /// than falling back to the user's own.
        /// </summary>
        public Employee CurrentEmployee { get; set; }

        /// <summary>
        /// Employee linked to the logged-in user, set only on the first-load branch of
        /// RefreshTallyProData and never changed by ChangePostingEmployee; GetPostingDelegates puts
        /// it first in its list.
        /// </summary>
        public Employee CurrentUserEmployee { get; set; }

        /// <summary>
        /// Prepares the global application state; with getTallyProData false only the call origin
        /// and application are stored, and the shared TpApp instance is neither created nor reset.
        /// </summary>
        public static void SetGlobalVars(cslApplication applicationInst, bool getTallyProData = true)
        {
            cslAppVars.CalledFrom = cslEnum.CallOriginEnum.ClientApplication;

            Classes.AppVars.ThisApp = applicationInst;

            if (!getTallyProData)
            {
                return;
            }

            if (Classes.AppVars.ThisTpApp == null) Classes.AppVars.ThisTpApp = new TpApp();

            // Clearing CurrentEmployee matters: RefreshTallyProData looks up the user's own
            // employee, and sets CurrentUserEmployee, only when CurrentEmployee is null.
            Classes.AppVars.ThisTpApp.CurrentTpCompany = null;
            Classes.AppVars.ThisTpApp.CurrentTpUser = null;

            Classes.AppVars.ThisTpApp.CurrentEmployee = null;
            Classes.AppVars.ThisTpApp.CurrentUserEmployee = null;

            RefreshTallyProData();
        }

        /// <summary>
        /// Reloads user, employee and company onto the shared instance, which must already exist;
        /// the user is loaded first and the company last, and the errors flag filled by the company
        /// lookup is not read afterwards.
        /// </summary>
        public static void RefreshTallyProData()
        {
            bool errors = false;

            Classes.AppVars.ThisTpApp.CurrentTpUser = BusinessObjects.GetCurrentTpUser();

            // A null CurrentEmployee means a first load: the employee for the current user is
            // looked up and, when one exists, also kept as CurrentUserEmployee. Otherwise the
            // employee already chosen, possibly switched by ChangePostingEmployee, is fetched
            // again by Number so its details are current.
            if (Classes.AppVars.ThisTpApp.CurrentEmployee == null)
            {
                Classes.AppVars.ThisTpApp.CurrentEmployee = BusinessObjects.GetEmployeeForCurrentUser();
                if (Classes.AppVars.ThisTpApp.CurrentEmployee != null)
                {
                    Classes.AppVars.ThisTpApp.CurrentUserEmployee = Classes.AppVars.ThisTpApp.CurrentEmployee;
                }
            }
            else
            {
                Classes.AppVars.ThisTpApp.CurrentEmployee = BusinessObjects.GetEmployee(Classes.AppVars.ThisTpApp.CurrentEmployee.Number);
            }

            Classes.AppVars.ThisTpApp.CurrentTpCompany = BusinessObjects.GetCurrentTpCompany(ref errors);
        }

        /// <summary>
        /// Points CurrentEmployee at the employee with the given number; an unknown number leaves
        /// the current one in place. The result is true in both cases, and CurrentUserEmployee is
        /// not touched.
        /// </summary>
        public static bool ChangePostingEmployee(short newEmployeeNumber)
        {
            Employee employee = BusinessObjects.GetEmployee(newEmployeeNumber);

            if (employee == null)
            {
                return true;
            }

            Classes.AppVars.ThisTpApp.CurrentEmployee = employee;

            return true;
        }

        /// <summary>
        /// Creates the SOAP proxy on the shared instance, creating that instance first if needed,
        /// so it can run before SetGlobalVars. Each call replaces the previous proxy with a new
        /// one.
        /// </summary>
        public static void SetWebService(string companyNumber, string userNumber, string authenticationToken, string url, WebProxy proxy)
        {
            if (AppVars.ThisTpApp == null)
            {
                AppVars.ThisTpApp = new TpApp();
            }

            try
            {
                AppVars.ThisTpApp.TpServerWs = new cslAppServices();

                // The header carries the company, user and authentication token passed in, plus
                // the program code of cslAppVars.ThisApp, and is attached to the proxy below.
                cslSoapHeader header = new cslSoapHeader
                {
                    ApplicationID = "YOUR_APPLICATION_ID",
                    ProgramCode = cslAppVars.ThisApp.ProgramCode,
                    CompanyNumber = companyNumber,
                    UserNumber = userNumber,
                    AuthenticationToken = authenticationToken
                };

                AppVars.ThisTpApp.TpServerWs.cslSoapHeaderValue = header;

                // The endpoint file name is appended directly to url, so url must end with a path
                // separator: a base ending in "/app/" gives "/app/cslAppServices.asmx". A null or
                // empty url keeps the proxy's own default address.
                if (!string.IsNullOrEmpty(url))
                {
                    AppVars.ThisTpApp.TpServerWs.Url = url + "cslAppServices.asmx";
                }

                AppVars.ThisTpApp.TpServerWs.Proxy = proxy;
            }
            catch (Exception ex)
            {
                // A failure while building the proxy is logged and swallowed, so the caller gets
                // no signal; the field may already hold a new but partly configured proxy.
                cslLogger.cslDatabase.LogError(ex, false);
            }
        }

        /// <summary>
        /// Returns this instance's proxy; when the application allows the web service address to be
        /// changed online, it first calls ThisApp.SetCslServerWs(true), and does so on every call.
        /// </summary>
        public cslAppServices GetTpServerWs()
        {
            if (AppVars.ThisApp != null)
            {
                if (AppVars.ThisApp.AllowOnlineWebServiceUrlChange)
                {
                    AppVars.ThisApp.SetCslServerWs(true);
                }
            }

            return TpServerWs;
        }

        /// <summary>
        /// Convenience overload that discards the error flag, so callers see a null result both for
        /// an error and for an empty list.
        /// </summary>
        public static string[,] GetEmployees()
        {
            bool errors = false;
            return GetEmployees(ref errors);
        }

        /// <summary>
        /// Returns employees of the current company as a 2×n array, with row 0 the Number and row 1
        /// the name, one column per employee in first-name order; three employees give [2, 3].
        /// Missing name parts become empty text, so an employee with no first name gets a name
        /// beginning with a space.
        /// </summary>
        public static string[,] GetEmployees(ref bool errors)
        {
            DataSet dsLookup = cslWsHelper.GetDataSet("SELECT Number, ISNULL(FirstName, '') + ' ' + ISNULL(LastName, '') AS [Name] FROM Employees WHERE csl_Company = " + Classes.AppVars.ThisTpApp.CurrentTpCompany.Number.ToString() + " ORDER BY FirstName", ref errors);
            if (errors) return null;

            // Only the first result table is read; an empty result returns null rather than a
            // zero-width array, so callers must test for null.
            if (dsLookup == null || dsLookup.Tables[0].Rows.Count <= 0) return null;

            DataTable dtResults = dsLookup.Tables[0];

            string[,] result = new string[2, dtResults.Rows.Count];
            for (int i = 0; i < dtResults.Rows.Count; i++)
            {
                result[0, i] = dtResults.Rows[i]["Number"].ToString();
                result[1, i] = dtResults.Rows[i]["Name"].ToString();
            }

            return result;
        }

        public static string[,] GetDepartments()
        {
            bool errors = false;
            return GetDepartments(ref errors);
        }

        /// <summary>
        /// Lists departments whose DepStatus is 0 or NULL, ordered by name, in the same 2×n
        /// code/name layout as GetEmployees.
        /// </summary>
        public static string[,] GetDepartments(ref bool errors)
        {
            DataSet dsLookup = cslWsHelper.GetDataSet("SELECT Code, Name FROM Departments WHERE csl_Company = " + Classes.AppVars.ThisTpApp.CurrentTpCompany.Number.ToString() + " AND (DepStatus = 0 or DepStatus IS NULL) ORDER BY Name", ref errors);
            if (errors) return null;

            if (dsLookup == null || dsLookup.Tables[0].Rows.Count <= 0) return null;

            DataTable dtResults = dsLookup.Tables[0];

            string[,] result = new string[2, dtResults.Rows.Count];
            for (int i = 0; i < dtResults.Rows.Count; i++)
            {
                result[0, i] = dtResults.Rows[i]["Code"].ToString();
                result[1, i] = dtResults.Rows[i]["Name"].ToString();
            }

            return result;
        }

        public static string[,] GetWorkTypes()
        {
            bool errors = false;
            return GetWorkTypes(ref errors);
        }

        /// <summary>
        /// Work type codes and descriptions of the current company in the 2×n layout, ordered by
        /// description; null on error or when there are none.
        /// </summary>
        private static string[,] GetWorkTypes(ref bool errors)
        {
            DataSet dsLookup = cslWsHelper.GetDataSet("SELECT Code, Description FROM WorkTypes WHERE csl_Company = " + Classes.AppVars.ThisTpApp.CurrentTpCompany.Number.ToString() + " ORDER BY Description", ref errors);
            if (errors) return null;

            if (dsLookup == null || dsLookup.Tables[0].Rows.Count <= 0) return null;

            DataTable dtResults = dsLookup.Tables[0];

            string[,] result = new string[2, dtResults.Rows.Count];
            for (int i = 0; i < dtResults.Rows.Count; i++)
            {
                result[0, i] = dtResults.Rows[i]["Code"].ToString();
                result[1, i] = dtResults.Rows[i]["Description"].ToString();
            }

            return result;
        }

        public static string[,] GetCategories(string appObject)
        {
            bool errors = false;
            return GetCategories(appObject, ref errors);
        }

        /// <summary>
        /// Categories are kept per application object, so the query matches AppObject exactly,
        /// quoting the value with CslData.MakeStr; the layout matches the other lookups.
        /// </summary>
        private static string[,] GetCategories(string appObject, ref bool errors)
        {
            DataSet dsLookup = cslWsHelper.GetDataSet("SELECT Code, Description FROM Categories WHERE csl_Company = " + Classes.AppVars.ThisTpApp.CurrentTpCompany.Number.ToString() + " AND AppObject = " + CslData.MakeStr(appObject) + " ORDER BY Description", ref errors);
            if (errors) return null;

            if (dsLookup == null || dsLookup.Tables[0].Rows.Count <= 0) return null;

            DataTable dtResults = dsLookup.Tables[0];

            string[,] result = new string[2, dtResults.Rows.Count];
            for (int i = 0; i < dtResults.Rows.Count; i++)
            {
                result[0, i] = dtResults.Rows[i]["Code"].ToString();
                result[1, i] = dtResults.Rows[i]["Description"].ToString();
            }

            return result;
        }

        /// <summary>
        /// Returns the name of a client contact linked from a cost ledger job: type 1 reads the
        /// contact number stored in Text2, type 2 the one in Text3, and any other type returns an
        /// empty string without querying.
        /// </summary>
        public static string GetJobContact(string jobCode, byte type)
        {
            string fieldName;

            switch (type)
            {
                case 1:
                    fieldName = "Text2";
                    break;
                case 2:
                    fieldName = "Text3";
                    break;
                default:
                    return "";
            }

            bool errors = false;
            // The inner query fetches the contact number from the job row, falling back to '0'
            // when the field is NULL; the outer query then finds that contact in the same company.
            // No matching job or contact gives a null scalar and so an empty result.
            object value = cslWsHelper.GetScalarValue("SELECT TOP 1 ISNULL(FirstName, '') + ' ' + ISNULL(LastName, '') AS [Name] FROM ClientContacts WHERE csl_Company = " + Classes.AppVars.ThisTpApp.CurrentTpCompany.Number.ToString() + " AND Number = (SELECT TOP 1 ISNULL(" + fieldName + ", '0') FROM CostLedger WHERE csl_Company = " + Classes.AppVars.ThisTpApp.CurrentTpCompany.Number.ToString() + " AND Code = " + CslData.MakeStr(jobCode) + ")", ref errors);

            if (errors || value == null) return "";

            return value.ToString();
        }

        public static string[,] GetPaymentTerms()
        {
            bool errors = false;
            return GetPaymentTerms(ref errors);
        }

        /// <summary>
        /// Payment terms of the current company as code/title pairs in the 2×n layout, ordered by
        /// title.
        /// </summary>
        private static string[,] GetPaymentTerms(ref bool errors)
        {
            DataSet dsLookup = cslWsHelper.GetDataSet("SELECT Code, Title FROM PaymentTerms WHERE csl_Company = " + Classes.AppVars.ThisTpApp.CurrentTpCompany.Number.ToString() + " ORDER BY Title", ref errors);
            if (errors) return null;

            if (dsLookup == null || dsLookup.Tables[0].Rows.Count <= 0) return null;

            DataTable dtResults = dsLookup.Tables[0];

            string[,] result = new string[2, dtResults.Rows.Count];
            for (int i = 0; i < dtResults.Rows.Count; i++)
            {
                result[0, i] = dtResults.Rows[i]["Code"].ToString();
                result[1, i] = dtResults.Rows[i]["Title"].ToString();
            }

            return result;
        }

        public static DataSet GetFilterData(string tableName, string appObject)
        {
            bool errors = false;
            return GetFilterData(tableName, appObject, ref errors);
        }

        /// <summary>
        /// Maps a filter column to the query that lists its possible values and returns the raw
        /// DataSet. Manager and Partner share the employee list, Status is read without a company
        /// filter, and Category and Stage are limited to the application object. Every list here is
        /// ordered by its key, unlike GetDepartments or GetWorkTypes, and the company comes from
        /// the current user rather than CurrentTpCompany.
        /// </summary>
        private static DataSet GetFilterData(string tableName, string appObject, ref bool errors)
        {
            string query = "";

            switch (tableName)
            {
                case "Manager":
                case "Partner":
                    query = "SELECT Number, ISNULL(FirstName, '') + ' ' + ISNULL(LastName, '') AS [Name] FROM Employees WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " ORDER BY Number";
                    break;
                case "Department":
                    query = "SELECT Code, Name FROM Departments WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " AND (DepStatus = 0 or DepStatus IS NULL) ORDER BY Code";
                    break;
                case "WorkType":
                    query = "SELECT Code, Description FROM WorkTypes WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " ORDER BY Code";
                    break;
                case "Status":
                    query = "SELECT Code, Description FROM Statuses ORDER BY Code";
                    break;
                case "Category":
                    query = "SELECT Code, Description FROM Categories WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " AND AppObject = " + MakeAppObjectStr(appObject) + " ORDER BY Code";
                    break;
                case "Stage":
                    query = "SELECT Code, Description FROM Stages WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " AND AppObject = " + MakeAppObjectStr(appObject) + " ORDER BY Code";
                    break;
            }

            // A column with no lookup has no values to offer.
            if (query == "") return null;

            DataSet dsLookup = cslWsHelper.GetDataSet(query, ref errors);
            if (errors) return null;

            if (dsLookup == null || dsLookup.Tables[0].Rows.Count <= 0) return null;

            return dsLookup;
        }

        /// <summary>
        /// Accepts the application object either raw or already written as an SQL literal, and
        /// normalises it so MakeStr quotes it once: "'C'" becomes "C", and "'O''B'" becomes "O'B"
        /// before MakeStr quotes it again. The length check keeps a lone "'", which both starts and
        /// ends with a quote, from being cut to a negative length.
        /// </summary>
        private static string MakeAppObjectStr(string appObject)
        {
            if (appObject != null && appObject.Length >= 2 && appObject.StartsWith("'") && appObject.EndsWith("'"))
            {
                appObject = appObject.Substring(1, appObject.Length - 2).Replace("''", "'");
            }

            return CslData.MakeStr(appObject);
        }

        public static DataTable GetDataTable(string cmdText)
        {
            bool errors = false;
            return GetDataTable(cmdText, ref errors);
        }

        /// <summary>
        /// Runs any command text and returns its table only when exactly one result table comes
        /// back; a batch that returns several result sets, or none, gives null.
        /// </summary>
        public static DataTable GetDataTable(string cmdText, ref bool errors)
        {
            DataSet dsLookup = cslWsHelper.GetDataSet(cmdText, ref errors);
            if (errors) return null;

            if (dsLookup == null || dsLookup.Tables.Count != 1) return null;

            return dsLookup.Tables[0];
        }

        /// <summary>
        /// Returns the action with this number in the current company as at most one row; the
        /// number goes through CslData.MakeNum and the error flag is dropped.
        /// </summary>
        public static DataTable GetAction(string number)
        {
            bool errors = false;
            return cslWsHelper.GetDataTable("SELECT TOP 1 * FROM Actions WHERE csl_Company = " + Classes.AppVars.ThisTpApp.CurrentTpCompany.Number.ToString() + " AND Number = " + CslData.MakeNum(number), ref errors);
        }

        public static void AddAction(short userNumber, byte priority, string appObject, string objectCode, DateTime actionDateTime, string description, bool toDo, short type)
        {
            string sqlSt = "INSERT INTO Actions (csl_Company, Number, UserNumber, Priority, AppObject, ObjectCode, ActionDateTime, Description, ToDo, Type ) VALUES (" + Classes.AppVars.ThisTpApp.CurrentTpCompany.Number.ToString() + ", {NextNumber}, " + userNumber.ToString() + ", " + priority.ToString() + ", " + CslData.MakeStr(appObject) + ", " + CslData.MakeStr(objectCode) + ", '" + actionDateTime.ToString("dd MMM yyyy HH:mm") + "', " + CslData.MakeStr(description) + ", " + Convert.ToString(toDo ? "1" : "0") + ", " + type.ToString() + ")";
            int newId = 0;
            cslWsHelper.ExecuteInsertStatement(sqlSt, "Number", "Actions", ref newId);
        }

        /// <summary>
        /// Rewrites every editable column of one action, using the same text forms as AddAction,
        /// with the row chosen by company and number; returns the statement's success flag.
        /// </summary>
        public static bool UpdateAction(string number, short userNumber, byte priority, string appObject, string objectCode, DateTime actionDateTime, string description, bool toDo, short type)
        {
            return cslWsHelper.ExecuteSqlStatement("UPDATE Actions SET UserNumber = " + userNumber.ToString() + ", Priority = " + priority.ToString() + ", AppObject = " + CslData.MakeStr(appObject) + ", ObjectCode = " + CslData.MakeStr(objectCode) + ", ActionDateTime = '" + actionDateTime.ToString("dd MMM yyyy HH:mm") + "', Description = " + CslData.MakeStr(description) + ", ToDo = " + Convert.ToString(toDo ? "1" : "0") + ", Type = " + type.ToString() + " WHERE csl_Company = " + Classes.AppVars.ThisTpApp.CurrentTpCompany.Number.ToString() + " AND Number = " + CslData.MakeNum(number));
        }

        public static string[,] GetActionTypes(string source)
        {
            bool errors = false;
            return GetActionTypes(source, ref errors);
        }

        /// <summary>
        /// Action types of the current user's company for one source, as Id/description pairs
        /// ordered by description.
        /// </summary>
        private static string[,] GetActionTypes(string source, ref bool errors)
        {
            DataSet dsLookup = cslWsHelper.GetDataSet("SELECT Id, Description FROM ActionTypes WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " AND Source = " + CslData.MakeStr(source) + " ORDER BY Description", ref errors);
            if (errors) return null;

            if (dsLookup == null || dsLookup.Tables[0].Rows.Count <= 0) return null;

            DataTable dtResults = dsLookup.Tables[0];

            string[,] result = new string[2, dtResults.Rows.Count];
            for (int i = 0; i < dtResults.Rows.Count; i++)
            {
                result[0, i] = dtResults.Rows[i]["Id"].ToString();
                result[1, i] = dtResults.Rows[i]["Description"].ToString();
            }

            return result;
        }

        /// <summary>
        /// Reads a configuration value stored under company 0 and returns it as text; "0" comes
        /// back on error or when no row exists, and callers must parse the string themselves.
        /// </summary>
        public static string MaximumDocumentLength
        {
            get
            {
                bool errors = false;
                return GetMaximumDocumentLength(ref errors);
            }
        }

        private static string GetMaximumDocumentLength(ref bool errors)
        {
            object value = cslWsHelper.GetScalarValue("SELECT TOP 1 ISNULL(Data, '0') FROM csl_Config WHERE csl_Company = 0 AND Code = 'MFSZ'", ref errors);
            if (errors || value == null) return "0";

            return value.ToString();
        }

        public static string[,] GetStandardDocuments(string source, string type)
        {
            bool errors = false;
            return GetStandardDocuments(source, type, ref errors);
        }

        /// <summary>
        /// Standard documents of the current user's company as ID/name pairs; source and type are
        /// optional filters, each added only when non-empty, and type is written as a number
        /// through CslData.MakeNum. With both empty, every document of the company is listed.
        /// </summary>
        private static string[,] GetStandardDocuments(string source, string type, ref bool errors)
        {
            DataSet dsLookup = cslWsHelper.GetDataSet("SELECT ID, Name FROM StandardDocuments WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " " + Convert.ToString(!string.IsNullOrEmpty(source) ? "AND AppObject = " + CslData.MakeStr(source) + " " : "") + Convert.ToString(!string.IsNullOrEmpty(type) ? "AND Type = " + CslData.MakeNum(type) + " " : "") + "ORDER BY Name", ref errors);
            if (errors) return null;

            if (dsLookup == null || dsLookup.Tables[0].Rows.Count <= 0) return null;

            DataTable dtResults = dsLookup.Tables[0];

            string[,] result = new string[2, dtResults.Rows.Count];
            for (int i = 0; i < dtResults.Rows.Count; i++)
            {
                result[0, i] = dtResults.Rows[i]["ID"].ToString();
                result[1, i] = dtResults.Rows[i]["Name"].ToString();
            }

            return result;
        }

        /// <summary>
        /// Finds a name and e-mail address to send a document to, returned as {name, email} or
        /// null. The first query treats documentNumber as an invoice ID and takes the client's
        /// title and e-mail; with no documentSource that is the answer. Otherwise a second query
        /// chosen by documentSource replaces it, but only when it returns exactly one row, so the
        /// invoice recipient remains the fallback.
        /// </summary>
        public static string[] GetRecipent(string documentNumber, string documentSource)
        {
            string[] recipent = null;
            bool errors = false;

            string query = "SELECT TOP 1 s.Title, s.Email FROM SalesLedger s LEFT OUTER JOIN Invoices i on s.csl_Company = i. csl_Company and s.Code = i.SalesCode WHERE s.csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " AND i.ID = " + CslData.MakeNum(documentNumber) + " AND ISNULL(s.Email, '') <> ''";

            DataTable dtResults = cslWsHelper.GetDataTable(query, ref errors);
            // Only clients with a non-empty e-mail qualify, so a client without one leaves
            // recipent null at this point.
            if (!errors && dtResults != null && dtResults.Rows.Count == 1)
            {
                recipent = new string[2];
                recipent[0] = dtResults.Rows[0]["Title"].ToString();
                recipent[1] = dtResults.Rows[0]["Email"].ToString();
            }

            if (string.IsNullOrEmpty(documentSource)) return recipent;

            // The default second query looks for a client contact whose SalesCode equals
            // documentNumber; its name joins FirstName and LastName without ISNULL, so a missing
            // part makes the name NULL, which reads back as an empty string.
            query = "SELECT TOP 1 FirstName + ' ' + LastName AS [Name], Email FROM ClientContacts WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " AND SalesCode = " + CslData.MakeStr(documentNumber) + " ";

            switch (documentSource)
            {
                case "I":
                    query = query + "AND Bool1 = 'True' ";
                    break;
                case "M":
                    query = query + "AND Bool2 = 'True' ";
                    break;
                case "T":
                    query = "SELECT TOP 1 FirstName + ' ' + LastName AS [Name], Email FROM Employees WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " AND Number = " + CslData.MakeNum(documentNumber) + " ";
                    break;
                case "S":
                    errors = false;
                    query = "SELECT TOP 1 Title as Name, Email FROM SalesLedger WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " AND Code = " + CslData.MakeStr(documentNumber) + " ";
                    break;
            }

            // Each query variant ends with a space after its last condition, so this e-mail filter
            // can be appended to whichever one was chosen.
            query = query + "AND ISNULL(Email, '') <> ''";

            dtResults = cslWsHelper.GetDataTable(query, ref errors);

            if (!errors && dtResults != null && dtResults.Rows.Count == 1)
            {
                recipent = new string[2];
                recipent[0] = dtResults.Rows[0]["Name"].ToString();
                recipent[1] = dtResults.Rows[0]["Email"].ToString();
            }

            return recipent;
        }

        /// <summary>
        /// Labels the seven day columns Hours1 to Hours7 as Monday to Sunday with the date each
        /// stands for, counted from CurrentEmployee.TimesheetStart, and sets their number format
        /// from the company's time units. All seven columns and a current employee must exist.
        /// </summary>
        public static void SetWeeklyTimesheetColumnHeaders(ref cslDataView dataViewInst)
        {
            string[] shortDays = new string[] { "Mon", "Tue", "Wed", "Thu", "Fri", "Sat", "Sun" };
            string separator = "";
            // Only WinForms gets a line break between the day and the date; other clients show
            // them on one line.
            if (AppVars.ThisApp.ClientPlatform == cslApplication.ClientApplicationTypes.WinForms)
            {
                separator = Environment.NewLine;
            }

            for (byte i = 0; i <= 6; i++)
            {
                cslDataViewColumn dc = dataViewInst.Columns["Hours" + (i + 1).ToString()];
                // The header is a token such as "{Mon_A}" followed by the date formatted dd/MM;
                // column i+1 shows TimesheetStart plus i days, so Hours3 is two days after the
                // start.
                dc.Header = "{" + shortDays[i] + "_A}" + separator + Classes.AppVars.ThisTpApp.CurrentEmployee.TimesheetStart.AddDays(i).ToString("dd/MM");

                // Formats follow the time unit: decimal hours use "#.##", which shows 7.5 as 7.5
                // and zero as blank; hours-and-minutes keeps two digits, so 1.3 shows as 1.30,
                // read as one hour thirty; six-minute units show one decimal. Any other unit
                // leaves the format unchanged.
                switch (Classes.AppVars.ThisTpApp.CurrentTpCompany.TimePostingUnits)
                {
                    case TpCompany.TimePostingUnitsEnum.AsDecimal:
                        dataViewInst.Columns["Hours" + (i + 1).ToString()].Format = "#.##";
                        break;
                    case TpCompany.TimePostingUnitsEnum.AsHoursAndMinutes:
                        dataViewInst.Columns["Hours" + (i + 1).ToString()].Format = "0.00";
                        break;
                    case TpCompany.TimePostingUnitsEnum.AsSixMinuteUnits:
                        dataViewInst.Columns["Hours" + (i + 1).ToString()].Format = "#.#";
                        break;
                }
            }

            // The TTL total column is optional and gets the same format as the day columns when
            // present.
            if (dataViewInst.HasColumn("TTL"))
            {
                switch (Classes.AppVars.ThisTpApp.CurrentTpCompany.TimePostingUnits)
                {
                    case TpCompany.TimePostingUnitsEnum.AsDecimal:
                        dataViewInst.Columns["TTL"].Format = "#.##";
                        break;
                    case TpCompany.TimePostingUnitsEnum.AsHoursAndMinutes:
                        dataViewInst.Columns["TTL"].Format = "0.00";
                        break;
                    case TpCompany.TimePostingUnitsEnum.AsSixMinuteUnits:
                        dataViewInst.Columns["TTL"].Format = "#.#";
                        break;
                }
            }
        }

        /// <summary>
        /// Checks one entered time and adds any message to the collection passed in, which is also
        /// returned; row is zero-based and reported one-based, and an empty day leaves the day out
        /// of the text.
        /// </summary>
        public static cslErrorCollection TestUnpostedTransactionsTime(string postingsType, int row, string day, decimal time, cslErrorCollection errors)
        {
            var TimeInc = Convert.ToDecimal(Classes.AppVars.ThisTpApp.CurrentTpCompany.TimeSheetTimeIncrement);

            string dayText = string.IsNullOrWhiteSpace(day) ? "" : " Day " + day;

            // In hours-and-minutes mode the value is H.MM, the two decimals being minutes.
            // Multiplying by 100 and taking the remainder by 100 extracts them: 1.75 gives 175 and
            // a remainder of 75, which is reported as too many minutes.
            if (Classes.AppVars.ThisTpApp.CurrentTpCompany.TimePostingUnits == TpCompany.TimePostingUnitsEnum.AsHoursAndMinutes)
            {
                Int32 iMinutes;

                Int32 iTimeAsInt = Convert.ToInt32(time * 100);
                Math.DivRem(iTimeAsInt, 100, out iMinutes);

                if (iMinutes > 59)
                {
                    errors.Add("Row " + (row + 1).ToString() + dayText + " Minutes cannot exceed 59");
                }

                // The value is then turned into decimal hours for the increment test: Fix keeps
                // the whole hours, and the minutes become truncated hundredths of an hour, so 1.30
                // gives 1 + 0.5 = 1.5 and 1.20 gives 1 + 0.33 = 1.33.
                time = (Microsoft.VisualBasic.Conversion.Fix(time) + Microsoft.VisualBasic.Conversion.Fix((time * 100 % 100 / 60) * 100) / 100);
            }

            #region Time
            // A positive time must be a whole multiple of the company increment; zero, negative
            // times and a zero increment skip the test. With an increment of 0.25, 1.5 passes and
            // 1.33 fails.
            if (time > 0 && TimeInc > 0 && time % TimeInc != 0)
            {
                string inc = string.Format("{0} hours", TimeInc);

                if (Classes.AppVars.ThisTpApp.CurrentTpCompany.TimePostingUnits == TpCompany.TimePostingUnitsEnum.AsHoursAndMinutes)
                {

                    // In hours-and-minutes mode the increment is reported in minutes, so 0.25
                    // hours is described as 15 minutes.
                    inc = string.Format("{0} minutes", TimeInc * 60);
                }

                errors.Add(string.Format("Row {0}{1} Captured time must be an increment of {2}", row + 1, dayText, inc));
            }
            #endregion

            return errors;
        }

        /// <summary>
        /// Validates a grid of unposted entries by postings type: TW is the weekly timesheet, TS
        /// and JR are entries with a date and value per row, and EX is expense claims; any other
        /// type adds nothing. The result is null when there are no messages, otherwise the messages
        /// followed by a blank line and a note that nothing was saved.
        /// </summary>
        public static cslErrorCollection TestUnpostedTransactions(string postingsType, DataSet dsPostings)
        {
            cslErrorCollection errors = new cslErrorCollection();

            switch (postingsType)
            {
                case "TW":
                    #region Timesheet Weekly
                    // Each day column is one whose name starts with HOURS in any case and does not
                    // end with MEMO, so Hours3 is checked and Hours3Memo is not. The sixth
                    // character of the name is the day: Hours3 gives "3".
                    for (int i = 0; i < dsPostings.Tables[0].Columns.Count; i++)
                    {
                        if (dsPostings.Tables[0].Columns[i].ColumnName.ToUpper().StartsWith("HOURS") && !dsPostings.Tables[0].Columns[i].ColumnName.ToUpper().EndsWith("MEMO"))
                        {
                            string day = dsPostings.Tables[0].Columns[i].ColumnName.Substring(5, 1);
                            decimal subTotal = 0;

                            // Every cell is summed for the day and also checked on its own; the
                            // subtotal adds the values as entered, before any hours-and-minutes
                            // conversion, so 7.30 counts as 7.30 here.
                            for (int j = 0; j < dsPostings.Tables[0].Rows.Count; j++)
                            {
                                decimal hours = dsPostings.Tables[0].Rows[j][i].CNullDecimal();

                                subTotal += hours;

                                TestUnpostedTransactionsTime(postingsType, j, day, hours, errors);
                            }

                            // More than 24 in one day column across all rows gives one message for
                            // that day.
                            if (subTotal > 24)
                            {
                                errors.Add("Day " + day + " Hours cannot exceed 24 per day");
                            }
                        }
                    }

                    // The job check runs only when the grid has a JobTitle column and the company
                    // posts directly to jobs; each row whose JobTitle is NULL or empty is
                    // reported, keeping the {Job} token in the text.
                    if (dsPostings.Tables[0].Columns["JobTitle"] != null)
                    {
                        if (Classes.AppVars.ThisTpApp.CurrentTpCompany.JobPostingSelection == TpCompany.JobPostingSelectionEnum.JobsDirect)
                        {
                            for (int i = dsPostings.Tables[0].Rows.Count, j = 0; j < i; j++)
                            {
                                if (Convert.IsDBNull(dsPostings.Tables[0].Rows[j]["JobTitle"]) || string.IsNullOrEmpty(Convert.ToString(dsPostings.Tables[0].Rows[j]["JobTitle"])))
                                {
                                    errors.Add("Row " + (j + 1).ToString() + ": No {Job} selected");
                                }
                            }
                        }
                    }

                    #endregion

                    break;
                case "TS":
                case "JR":
                    #region Timesheet PreBilled
                    int index;
                    int jdx;
                    int wkDay = 0;

                    // The per-date 24-hour check, and with it the JR employee status check, is
                    // skipped entirely when the company sets Prevent24HourValidationOnPostings.
                    if (Classes.AppVars.ThisTpApp.CurrentTpCompany.Prevent24HourValidationOnPostings == false)
                    {
                        // Pairs of date and total hours, kept in first-seen order; rows with the
                        // same tDate are merged into one total by the linear search below.
                        var DateHours = new List<Tuple<DateTime, decimal>>();

                        // This block check the total hours captured per date and adds the subtotal per day to the internal list
                        for (index = 0; index < dsPostings.Tables[0].Rows.Count; index++)
                        {
                            DateTime date = dsPostings.Tables[0].Rows[index]["tDate"].CNullDate();
                            decimal hours = dsPostings.Tables[0].Rows[index]["tValue"].CNullDecimal();

                            // JR rows flagged IsBase are left out of both the totals and the
                            // status check.
                            if (postingsType == "JR")
                            {
                                if (dsPostings.Tables[0].Rows[index]["IsBase"].CNullBool())
                                {
                                    continue;
                                }

                                try
                                {
                                    int journalId = dsPostings.Tables[0].Rows[index]["JournalID"].CNullInt32();
                                    string empName = dsPostings.Tables[0].Rows[index]["EmployeeName"].CNullString();

                                    // The status check runs once per call: wkDay holds the count
                                    // returned for the first row with an employee name, and a
                                    // count of 1 or more stops further checks. The query counts
                                    // employees of the company with Status 0 or NULL whose Number
                                    // is the EmployeeOrUser of the first journal row for that
                                    // JournalID.
                                    if (!string.IsNullOrWhiteSpace(empName) && wkDay < 1)
                                    {
                                        bool noData = false;

                                        string sqlStment = $"SELECT COUNT(*) FROM [Employees] WHERE ISNULL([Status], 0) = 0 AND [csl_Company] = {Classes.AppVars.ThisTpApp.CurrentTpCompany.Number} AND [Number] = (SELECT TOP 1 [EmployeeOrUser] FROM [TransactionsJournal] WHERE [csl_Company] = {Classes.AppVars.ThisTpApp.CurrentTpCompany.Number} AND [JournalID] = {journalId})";

                                        wkDay = cslWsHelper.GetScalarValue(sqlStment, ref noData).CNullInt32();

                                        // A count of 0 ends validation at once with its own
                                        // message, the blank line and the not-saved note, without
                                        // running the remaining checks.
                                        if (wkDay < 1)
                                        {
                                            errors.Add($"The {{Emp}} Status for {empName} is not live");
                                            errors.Add("");
                                            errors.Add("Your data has not been saved!");

                                            return errors;
                                        }
                                    }
                                }
                                catch(Exception ex)
                                {
                                    // A failure during the check also ends validation with the
                                    // same closing lines; the exception is logged rather than
                                    // shown.
                                    errors.Add($"An error occurred whilst checking the live status of the {{Emp}}");
                                    cslLogger.cslDatabase.LogError(ex, false);
                                    errors.Add("");
                                    errors.Add("Your data has not been saved!");

                                    return errors;
                                }
                            }

                            // Hours-and-minutes values are converted to decimal hours before
                            // totalling, by the same formula as TestUnpostedTransactionsTime: 7.30
                            // and 8.45 add up as 7.5 + 8.75 = 16.25.
                            if (Classes.AppVars.ThisTpApp.CurrentTpCompany.TimePostingUnits == TpCompany.TimePostingUnitsEnum.AsHoursAndMinutes)
                            {
                                hours = (Microsoft.VisualBasic.Conversion.Fix(hours) + Microsoft.VisualBasic.Conversion.Fix((hours * 100 % 100 / 60) * 100) / 100);
                            }

                            bool found = false;

                            for (jdx = 0; jdx < DateHours.Count; jdx++)
                            {
                                if (DateHours[jdx].Item1 == date)
                                {
                                    found = true;
                                    DateHours[jdx] = new Tuple<DateTime, decimal>(DateHours[jdx].Item1, DateHours[jdx].Item2 + hours);
                                    break;
                                }
                            }

                            if (!found)
                            {
                                var day = new Tuple<DateTime, decimal>(date, hours);
                                DateHours.Add(day);
                            }
                        }

                        // Each date over 24 hours gives one message, using the short date format
                        // of the current culture.
                        foreach (var day in DateHours)
                        {
                            if (day.Item2 > 24)
                            {
                                errors.Add("Date " + day.Item1.ToShortDateString() + " Hours cannot exceed 24");
                            }
                        }
                    }
                    #endregion

                    #region Times

                    // Per-row checks on every column whose name starts with TVALUE. A value over
                    // 24 is reported and the time test is skipped for that cell; with
                    // Prevent24HourValidationOnPostings set, the limit is not applied and every
                    // cell goes to the time test. The comparison uses the raw value, so 24.30 in
                    // hours-and-minutes mode is over the limit.
                    for (int i = 0; i < dsPostings.Tables[0].Columns.Count; i++)
                    {
                        if (dsPostings.Tables[0].Columns[i].ColumnName.ToUpper().StartsWith("TVALUE"))
                        {
                            for (int j = 0; j < dsPostings.Tables[0].Rows.Count; j++)
                            {
                                decimal hours = dsPostings.Tables[0].Rows[j][i].CNullDecimal();

                                if (hours > 24 && !Classes.AppVars.ThisTpApp.CurrentTpCompany.Prevent24HourValidationOnPostings)
                                {
                                    errors.Add("Row " + (j + 1).ToString() + " Hours cannot exceed 24");
                                }
                                else
                                {
                                    TestUnpostedTransactionsTime(postingsType, j, "", hours, errors);
                                }
                            }
                        }
                    }
                    #endregion

                    break;
                case "EX":
                    #region Expense and Cost Claims
                    // The row count is captured once before the loop; each row's claim amount and
                    // VAT must not exceed 99999999.99, and each is reported separately.
                    for (int i = dsPostings.Tables[0].Rows.Count, j = 0; j < i; j++)
                    {
                        decimal amount = dsPostings.Tables[0].Rows[j]["tCostPrice"].CNullDecimal();
                        decimal vat = dsPostings.Tables[0].Rows[j]["tVATAmount"].CNullDecimal();

                        if (amount > 99999999.99m)
                        {
                            errors.Add(string.Format("Row {0} Claim amount must not be greater than 99999999.99", j + 1));
                        }

                        if (vat > 99999999.99m)
                        {
                            errors.Add(string.Format("Row {0} VAT amount must not be greater than 99999999.99", j + 1));
                        }

                        // A positive VAT must be strictly below the claim: a claim of 100 with VAT
                        // 100 is rejected, while VAT 0 skips this test.
                        if (vat > 0 && amount <= vat)
                        {
                            errors.Add(string.Format("Row {0} VAT amount must be lower than the claim amount", j + 1));
                        }
                    }
                    #endregion
                    break;
            }

            // The closing lines are added only after at least one real message, so an empty result
            // is null rather than a collection holding just the note.
            if (errors.Count < 1) return null;

            errors.Add("");
            errors.Add("Your data has not been saved!");

            return errors;
        }

        /// <summary>
        /// Returns one row with twelve columns, Month1_Actual to Month12_Actual, each summing
        /// tValue1 of the current user's company for that tPeriod in the given year and transaction
        /// source; periods outside 1 to 12 add nothing and NULL values count as 0.
        /// </summary>
        public static DataSet GetMonthlyActuals(byte yearToGet, string transactionSource)
        {
            bool errors = false;

            return cslWsHelper.GetDataSet("SELECT SUM(CASE tPeriod WHEN 1 THEN ISNULL(tValue1, 0) ELSE 0 END) AS Month1_Actual, SUM(CASE tPeriod WHEN 2 THEN ISNULL(tValue1, 0) ELSE 0 END) AS Month2_Actual, SUM(CASE tPeriod WHEN 3 THEN ISNULL(tValue1, 0) ELSE 0 END) AS Month3_Actual, SUM(CASE tPeriod WHEN 4 THEN ISNULL(tValue1, 0) ELSE 0 END) AS Month4_Actual, SUM(CASE tPeriod WHEN 5 THEN ISNULL(tValue1, 0) ELSE 0 END) AS Month5_Actual, SUM(CASE tPeriod WHEN 6 THEN ISNULL(tValue1, 0) ELSE 0 END) AS Month6_Actual, SUM(CASE tPeriod WHEN 7 THEN ISNULL(tValue1, 0) ELSE 0 END) AS Month7_Actual, SUM(CASE tPeriod WHEN 8 THEN ISNULL(tValue1, 0) ELSE 0 END) AS Month8_Actual, SUM(CASE tPeriod WHEN 9 THEN ISNULL(tValue1, 0) ELSE 0 END) AS Month9_Actual, SUM(CASE tPeriod WHEN 10 THEN ISNULL(tValue1, 0) ELSE 0 END) AS Month10_Actual, SUM(CASE tPeriod WHEN 11 THEN ISNULL(tValue1, 0) ELSE 0 END) AS Month11_Actual, SUM(CASE tPeriod WHEN 12 THEN ISNULL(tValue1, 0) ELSE 0 END) AS Month12_Actual FROM TransactionsLive WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " AND tYear = " + yearToGet.ToString() + " AND tSource = " + CslData.MakeStr(transactionSource), ref errors);
        }

        /// <summary>
        /// Returns one row with a column per day: DayN sums tValue5 of TS transactions dated N−1
        /// days after firstDay, so numberOfDays 3 gives Day1 for firstDay, Day2 for the next day
        /// and Day3 for the day after. The WHERE clause has no date range; transactions outside the
        /// days add 0.
        /// </summary>
        public static DataSet GetDailyHours(DateTime firstDay, byte numberOfDays, bool invoiced, string employeeNumber = "")
        {
            bool errors = false;
            string query = "DECLARE @Date smalldatetime; SET @Date = '" + firstDay.ToString("dd MMM yyyy") + "'; SELECT ";

            for (byte i = 1; i <= numberOfDays; i++)
            {
                query = query + "SUM(CASE DATEDIFF(day, @Date, tDate) WHEN " + (i - 1).ToString() + " THEN tValue5 ELSE 0 END) AS Day" + i.ToString() + ", ";
            }

            // Substring drops the ", " left after the last day column before the FROM clause is
            // appended.
            query = query.Substring(0, query.Length - 2) + " FROM TransactionsLive WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " AND tSource = 'TS'";

            // An empty employeeNumber covers all employees; invoiced keeps only transactions that
            // have an allocation row in InvoiceAllocations.
            if (!string.IsNullOrEmpty(employeeNumber))
            {
                query = query + " AND tEmployee = " + CslData.MakeNum(employeeNumber);
            }

            if (invoiced)
            {
                query += " AND tID IN (SELECT TransactionID FROM InvoiceAllocations WHERE InvoiceAllocations.TransactionID = TransactionsLive.tID)";
            }

            return cslWsHelper.GetDataSet(query, ref errors);
        }

        /// <summary>
        /// Returns the e-mail of a user in the current user's company; no row gives a null scalar,
        /// which Convert.ToString turns into an empty string.
        /// </summary>
        public static string GetUserEmail(int userNumber, ref bool errors)
        {
            return Convert.ToString(cslWsHelper.GetScalarValue("SELECT TOP 1 Email FROM csl_Users WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " AND Number = " + userNumber.ToString(), ref errors));
        }

        public static string[,] GetUsers()
        {
            bool errors = false;
            return GetUsers(ref errors);
        }

        /// <summary>
        /// Builds the same 2×n number/name layout as GetEmployees, for users ordered by first name,
        /// but grows the array one column per row by copying the previous contents into a new
        /// array; after three rows it is [2, 3]. The result matches allocating the full width once.
        /// </summary>
        public static string[,] GetUsers(ref bool errors)
        {
            string[,] result = null;

            DataSet dsLookup = cslWsHelper.GetDataSet("SELECT Number, ISNULL(FirstName, '') + ' ' + ISNULL(LastName, '') AS Name FROM csl_Users WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " ORDER BY FirstName", ref errors);
            if (errors) return result;

            if (dsLookup == null || dsLookup.Tables[0].Rows.Count <= 0) return result;

            DataTable dtResults = dsLookup.Tables[0];

            for (int i = 0; i < dtResults.Rows.Count; i++)
            {
                if (result == null)
                {
                    result = new string[2, 1];
                }
                else
                {
                    string[,] newResult = new string[2, result.GetLength(1) + 1];

                    for (int j = 0; j < result.GetLength(0); j++)
                    {
                        // The copy bound is the smaller width, which is the old one since the new
                        // array is one column wider.
                        for (int k = Math.Min(result.GetLength(1), newResult.GetLength(1)), l = 0; l < k; l++)
                        {
                            newResult[j, l] = result[j, l];
                        }
                    }

                    result = newResult;
                }

                result[0, result.GetUpperBound(1)] = dtResults.Rows[i]["Number"].ToString();
                result[1, result.GetUpperBound(1)] = dtResults.Rows[i]["Name"].ToString();
            }

            return result;
        }

        public static bool IsUserPostingDelegateForCurrentEmployee()
        {
            bool errors = false;
            return IsUserPostingDelegateForCurrentEmployee(ref errors);
        }

        /// <summary>
        /// True when the current employee names the current user as PostingDelegate, found by
        /// counting matching rows. Both CurrentTpUser and CurrentEmployee must be set; a null
        /// scalar converts to 0 and so gives false.
        /// </summary>
        private static bool IsUserPostingDelegateForCurrentEmployee(ref bool errors)
        {
            return Convert.ToInt32(cslWsHelper.GetScalarValue(
                $"SELECT COUNT(*) FROM [dbo].[Employees] WHERE [csl_Company] = {cslAppVars.ThisApp.CurrentUser.CompanyNumber}" +
                $" AND [PostingDelegate] = {Classes.AppVars.ThisTpApp.CurrentTpUser.Number}" +
                $" AND [Number] = {Classes.AppVars.ThisTpApp.CurrentEmployee.Number}", 
                ref errors)) > 0;
        }

        /// <summary>
        /// False when no employee is selected; otherwise compares the employee's linked user number
        /// with the current user's number, which requires CurrentTpUser to be set.
        /// </summary>
        public static bool CurrentEmployeeIsCurrentUser()
        {
            return Classes.AppVars.ThisTpApp.CurrentEmployee != null
                   && Classes.AppVars.ThisTpApp.CurrentEmployee.UserNumber == Classes.AppVars.ThisTpApp.CurrentTpUser.Number;
        }

        /// <summary>
        /// Lists employees the current user may post for, as number/name columns: the user's own
        /// employee first when there is one, then active employees from Employees_V. On an error
        /// the list built so far, possibly just the user's own entry, is returned and errors is
        /// set.
        /// </summary>
        public static string[,] GetPostingDelegates(ref bool errors)
        {
            string[,] result = null;

            if (Classes.AppVars.ThisTpApp.CurrentUserEmployee != null)
            {
                result = new string[2, 1];
                result[0, 0] = Classes.AppVars.ThisTpApp.CurrentUserEmployee.Number.ToString();
                result[1, 0] = Classes.AppVars.ThisTpApp.CurrentUserEmployee.FullName;
            }

            string query = "";

            // For one company number together with a role check, the list holds every active
            // employee, shown with FullNameWithUID; otherwise it holds only employees for whom the
            // user is posting delegate, posting authority or expense authority.
            if (cslAppVars.ThisApp.CurrentUser.CompanyNumber == "788" && cslAppVars.ThisApp.UISecurity.AllowRoles("9,10", 9))
            {
                query = "SELECT Number, FullNameWithUID AS FullName FROM Employees_V WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " AND Status = 0 ORDER BY FullName";
            }
            else
            {
                query = "SELECT Number, FullName FROM Employees_V WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " AND (PostingDelegate = " + cslAppVars.ThisApp.CurrentUser.UserNumber + " OR PostingAuthority = " + cslAppVars.ThisApp.CurrentUser.UserNumber + " OR ExpenseAuthority = " + cslAppVars.ThisApp.CurrentUser.UserNumber + " ) AND Status = 0 ORDER BY FullName";
            }

            DataSet dsLookup = cslWsHelper.GetDataSet(query, ref errors);
            if (errors) return result;

            if (dsLookup == null || dsLookup.Tables[0].Rows.Count <= 0) return result;

            DataTable dtResults = dsLookup.Tables[0];

            // Rows are appended one column at a time, skipping a row whose Number equals the first
            // column's; this drops a repeat of the user's own employee, and when there is none the
            // first row fills column 0 and later rows are compared with it.
            for (int i = 0; i < dtResults.Rows.Count; i++)
            {
                if (result == null)
                {
                    result = new string[2, 1];
                    result[0, result.GetUpperBound(1)] = dtResults.Rows[i]["Number"].ToString();
                    result[1, result.GetUpperBound(1)] = dtResults.Rows[i]["FullName"].ToString();
                }
                else if (dtResults.Rows[i]["Number"].ToString() != result[0, 0])
                {
                    string[,] newResult = new string[2, result.GetLength(1) + 1];

                    for (int j = 0; j < result.GetLength(0); j++)
                    {
                        for (int k = Math.Min(result.GetLength(1), newResult.GetLength(1)), l = 0; l < k; l++)
                        {
                            newResult[j, l] = result[j, l];
                        }
                    }

                    result = newResult;
                    result[0, result.GetUpperBound(1)] = dtResults.Rows[i]["Number"].ToString();
                    result[1, result.GetUpperBound(1)] = dtResults.Rows[i]["FullName"].ToString();
                }
            }

            return result;
        }

        /// <summary>
        /// Saves accept or reject decisions for workflow steps in two passes: every row is
        /// validated first, so a bad row stops the method before anything is written. None, Auto
        /// Accept and Confirm rows are left alone; an Accept/Reject row with both boxes ticked, or
        /// a row of any other type, adds a message and returns false.
        /// </summary>
        public bool UpdateOverdueWorkflows(DataSet ds, ref cslErrorCollection errs)
        {
            // A missing DataSet, or one without exactly one table, returns false without a
            // message.
            if (ds == null || ds.Tables.Count != 1)
            {
                return false;
            }

            var dt = ds.Tables[0];

            for (int i = 0; i < dt.Rows.Count; i++)
            {
                switch (dt.Rows[i]["Type"].ToString())
                {
                    case "None":
                    case "Auto Accept":
                        continue;
                    case "Confirm":
                        continue;
                    case "Accept/Reject":
                        if (dt.Rows[i]["Accept"].CNullBool() && dt.Rows[i]["Reject"].CNullBool())
                        {
                            errs.Add("Cannot Both Accept And Reject");
                            return false;
                        }
                        break;
                    default:
                        errs.Add("Bad Workflow Type");
                        return false;
                }
            }

            // Each ticked step is saved as the UpdateWorkflow dialog saves one: by the current user, today.
            foreach (DataRow row in dt.Rows)
            {
                bool accept = row["Accept"].CNullBool();
                // Only Accept/Reject rows with one box ticked are written, with status 2 and the
                // text Accepted or Rejected. The first failing update adds a message and returns
                // false; rows written before it stay written.
                if (row["Type"].ToString() == "Accept/Reject" && (accept || row["Reject"].CNullBool())
                    && !Workflow.UpdateWorkflowActual(row["ActualsKey"].ToString(), Convert.ToInt16(cslAppVars.ThisApp.CurrentUser.UserNumber), DateTime.Today, 2, accept ? "Accepted" : "Rejected"))
                {
                    errs.Add("Error In Updating Workflow Actual");
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Collects quoted MainCode values of the rows flagged for apportionment, appending to
        /// whatever apportList already holds: rows A and B give "'A','B',", leaving a trailing
        /// comma for the caller to remove. Commercial costing reads ApportionmentC and any other
        /// costing type reads ApportionmentS; the result says whether any row was flagged.
        /// </summary>
        public static bool HasApportionmentMainCodes(DataTable data, TpCompany.CostingTypes type, ref string apportList)
        {
            bool haveApport = false;

            for (int i = 0; i < data.Rows.Count; i++)
            {
                if (type == TpCompany.CostingTypes.Commercial)
                {
                    if (Convert.ToBoolean(data.Rows[i]["ApportionmentC"]))
                    {
                        haveApport = true;
                        apportList += "'" + Convert.ToString(data.Rows[i]["MainCode"]) + "',";
                    }
                }
                else
                {
                    if (Convert.ToBoolean(data.Rows[i]["ApportionmentS"]))
                    {
                        haveApport = true;
                        apportList += "'" + Convert.ToString(data.Rows[i]["MainCode"]) + "',";
                    }
                }
            }

            return haveApport;
        }

        /// <summary>
        /// Writes docId into DocDef on the record an application object refers to: C is a cost
        /// ledger job and S a client, both keyed by Code, O a client contact and T an employee,
        /// both keyed by Number. Any other code returns false without running a statement.
        /// </summary>
        public static bool SetDefaultDocument(string appObject, string tableKeyNo, string docId)
        {
            string sqlEx;
            string constraint;

            switch (appObject)
            {
                case "C":
                    sqlEx = "UPDATE CostLedger ";
                    constraint = " WHERE Code = ";
                    break;
                case "O":
                    sqlEx = "UPDATE ClientContacts ";
                    constraint = " WHERE Number = ";
                    break;
                case "S":
                    sqlEx = "UPDATE SalesLedger ";
                    constraint = " WHERE Code = ";
                    break;
                case "T":
                    sqlEx = "UPDATE Employees ";
                    constraint = " WHERE Number = ";
                    break;
                default:
                    return false;
            }

            // The key is always quoted with MakeStr, even for the numeric Number keys, and the row
            // is limited to the current company.
            sqlEx = sqlEx + "SET DocDef = " + CslData.MakeNum(docId) + constraint + CslData.MakeStr(tableKeyNo) + " AND csl_Company = " + Classes.AppVars.ThisTpApp.CurrentTpCompany.Number.ToString();

            return cslWsHelper.ExecuteSqlStatement(sqlEx);
        }

        public static bool SetDefaultContact(string tableKeyNo, string contactId)
        {
            // Writes contactId into ConDef of the client with this code in the current company and
            // returns the statement's success flag.
            return cslWsHelper.ExecuteSqlStatement("UPDATE SalesLedger SET ConDef = " + CslData.MakeNum(contactId) + " WHERE Code = " + CslData.MakeStr(tableKeyNo) + " AND csl_Company = " + Classes.AppVars.ThisTpApp.CurrentTpCompany.Number.ToString());
        }

        /// <summary>
        /// Marks one apportionment link as accepting the rounding hit: the batch first clears the
        /// flag on every link of the apportionment in this company, then sets it on link id. The
        /// order matters; reversed, the clearing statement would undo the flag just set.
        /// </summary>
        public static bool ApportionmentLinkAcceptRoundingHit(int id, string apportionment)
        {
            return cslWsHelper.ExecuteTransactionBatch(new string[]{"UPDATE [ApportionmentLinks] SET [AcceptRoundingHit] = 0 WHERE [Apportionment] = " + Tools.DataIO.CslData.MakeStr(apportionment) + " AND [csl_Company] = " + Classes.AppVars.ThisTpApp.CurrentTpCompany.Number.ToString(),
                "UPDATE [ApportionmentLinks] SET [AcceptRoundingHit] = 1 WHERE [ID] = " + id.ToString() + " AND [csl_Company] = " + Classes.AppVars.ThisTpApp.CurrentTpCompany.Number.ToString()});
        }

        /// <summary>
        /// Tests code against a regular expression built from charPattern. IsMatch succeeds on a
        /// match anywhere in the text unless the pattern is anchored, so "[A-Z]" accepts "a1B"
        /// while "^[A-Z]+$" does not. A null code or an invalid pattern throws.
        /// </summary>
        public static bool IsValidCode(string code, string charPattern)
        {
            System.Text.RegularExpressions.Regex reg = new System.Text.RegularExpressions.Regex(charPattern);

            if (!reg.IsMatch(code))
            {
                return false;
            }

            return true;
        }

        public static DataTable GetWorkTypeAnalysis(DateTime effectiveDate, byte selectionType, string selectionCode)
        {
            bool errors = false;
            return GetWorkTypeAnalysis(effectiveDate, selectionType, selectionCode, ref errors);
        }

        /// <summary>
        /// Totals hours (tValue5) per work type for cost ledger transactions in the year ending on
        /// effectiveDate, with twelve month columns named in "MMM yy" form. The first column is the
        /// effective month, the next the month before, and so on back eleven months; DATEDIFF
        /// counts month boundaries, so any day of the previous calendar month lands in the second
        /// column.
        /// </summary>
        private static DataTable GetWorkTypeAnalysis(DateTime effectiveDate, byte selectionType, string selectionCode, ref bool errors)
        {
            // The window runs from the day after the same date a year earlier up to effectiveDate,
            // so the oldest month column may hold only part of a month. Both the date literal and
            // the column names use the current culture's month names.
            string query = "DECLARE @Date smalldatetime; SET @Date = '" + effectiveDate.ToString("dd MMM yyyy") + "'; SELECT w.Description, SUM(t.tValue5) AS TotalHours, SUM(CASE DATEDIFF(month, t.tDate, @Date) WHEN 0 THEN t.tValue5 ELSE 0 END) AS [" + effectiveDate.ToString("MMM yy") + "], SUM(CASE DATEDIFF(month, t.tDate, @Date) WHEN 1 THEN t.tValue5 ELSE 0 END) AS [" + effectiveDate.AddMonths(-1).ToString("MMM yy") + "], SUM(CASE DATEDIFF(month, t.tDate, @Date) WHEN 2 THEN t.tValue5 ELSE 0 END) AS [" + effectiveDate.AddMonths(-2).ToString("MMM yy") + "], SUM(CASE DATEDIFF(month, t.tDate, @Date) WHEN 3 THEN t.tValue5 ELSE 0 END) AS [" + effectiveDate.AddMonths(-3).ToString("MMM yy") + "], SUM(CASE DATEDIFF(month, t.tDate, @Date) WHEN 4 THEN t.tValue5 ELSE 0 END) AS [" + effectiveDate.AddMonths(-4).ToString("MMM yy") + "], SUM(CASE DATEDIFF(month, t.tDate, @Date) WHEN 5 THEN t.tValue5 ELSE 0 END) AS [" + effectiveDate.AddMonths(-5).ToString("MMM yy") + "], SUM(CASE DATEDIFF(month, t.tDate, @Date) WHEN 6 THEN t.tValue5 ELSE 0 END) AS [" + effectiveDate.AddMonths(-6).ToString("MMM yy") + "], SUM(CASE DATEDIFF(month, t.tDate, @Date) WHEN 7 THEN t.tValue5 ELSE 0 END) AS [" + effectiveDate.AddMonths(-7).ToString("MMM yy") + "], SUM(CASE DATEDIFF(month, t.tDate, @Date) WHEN 8 THEN t.tValue5 ELSE 0 END) AS [" + effectiveDate.AddMonths(-8).ToString("MMM yy") + "], SUM(CASE DATEDIFF(month, t.tDate, @Date) WHEN 9 THEN t.tValue5 ELSE 0 END) AS [" + effectiveDate.AddMonths(-9).ToString("MMM yy") + "], SUM(CASE DATEDIFF(month, t.tDate, @Date) WHEN 10 THEN t.tValue5 ELSE 0 END) AS [" + effectiveDate.AddMonths(-10).ToString("MMM yy") + "], SUM(CASE DATEDIFF(month, t.tDate, @Date) WHEN 11 THEN t.tValue5 ELSE 0 END) AS [" + effectiveDate.AddMonths(-11).ToString("MMM yy") + "] FROM WorkTypes w INNER JOIN TransactionsLive t ON t.csl_Company = w.csl_Company AND t.tText3 = w.Code LEFT OUTER JOIN Employees e ON t.csl_Company = e.csl_Company and t.tEmployee = e.Number WHERE w.csl_Company = " + Classes.AppVars.ThisTpApp.CurrentTpCompany.Number.ToString() + " AND t.tLedger = 'C' AND t.tDate BETWEEN DATEADD(day, 1, DATEADD(year, -1, @Date)) AND @Date ";

            // Selection 0 filters by employee number, 1 by the employee's department through the
            // joined Employees row, and 2, like any other value, adds no filter.
            switch (selectionType)
            {
                case 0:
                    query = query + "AND t.tEmployee = " + CslData.MakeNum(selectionCode) + " ";
                    break;
                case 1:
                    query = query + "AND e.Department = " + CslData.MakeStr(selectionCode) + " ";
                    break;
                case 2:
                    break;
            }

            query += "GROUP BY w.Description ORDER BY w.Description";

            return cslWsHelper.GetDataTable(query, ref errors);
        }

        /// <summary>
        /// Builds a grid per job (commercial costing, cost ledger joined to its client) or per
        /// client (professional costing, sales ledger alone). Val1 to Val12 are the months of the
        /// financial year, NextYear the following year's forecast, WIPBF the brought-forward
        /// balance, ActCharge, ActBilling and ActWO the year's actuals, and Provision comes from
        /// the ledger row. Each figure comes from its own LEFT OUTER JOIN added by AddWipJoin.
        /// </summary>
        public static DataSet GetWipForecast2(byte yearNumber, string yearEnd, DateTime actualsTo, int selection, string code, bool includeDormantJobs, ref bool errors)
        {
            DateTime yearEndDate = DateTime.Parse(yearEnd);
            DateTime prevYearEnd = yearEndDate.AddYears(-1);
            // The financial year starts the day after the previous year end; a year end on the
            // last day of month M makes Val1 the whole of month M+1.
            DateTime yearStartDate = prevYearEnd.AddDays(1);
            DateTime nextYearEnd = yearEndDate.AddYears(1);

            string query = "";
            string alias = "";
            string joins;

            switch (Classes.AppVars.ThisTpApp.CurrentTpCompany.CostingType)
            {
                case TpCompany.CostingTypes.Commercial:
                    query = "SELECT c.Code AS [Code], c.Title AS [JobDescription], s.Code AS [ClientCode], s.Title AS [ClientName], emp_P.Initials AS [Partner], emp_M.Initials AS [Manager], c.Status, ";
                    alias = "c.csl_Company, c.Code, ";
                    break;
                case TpCompany.CostingTypes.Professional:
                    query = "SELECT s.Code AS [Code], s.Title AS [JobDescription], s.Code AS [ClientCode], s.Title AS [ClientName], emp_P.Initials AS [Partner], emp_M.Initials AS [Manager], s.Status, ";
                    alias = "s.csl_Company, s.Code, ";
                    break;
            }

            joins = "";
            // joinIndex gives each join a distinct alias suffix, so month joins and summary joins
            // over the same kind of subquery can sit side by side.
            int joinIndex = 1;

            // Each month uses actual billing when it ended on or before actualsTo, and the
            // forecast otherwise: with actualsTo at the end of the third month, Val1 to Val3 are
            // actual and Val4 to Val12 forecast. Forecasts are negated with *-1, and NULLs become
            // 0.
            for (int i = 0; i <= 11; i++)
            {
                DateTime fromDate = yearStartDate.AddMonths(i);
                DateTime toDate = fromDate.AddMonths(1).AddDays(-1);
                string colName = "Val" + (i + 1).ToString();

                if (actualsTo < toDate)
                {
                    string joined = AddWipJoin(ref joins, "GetForecastBillingMonth", new DateTime(), toDate, joinIndex, yearNumber, i + 1);
                    joinIndex += 1;

                    // Years up to the company's current YearNumber read Value6 and later years
                    // Value7, matching the column AddWipJoin selects; the forecast joins read
                    // PeriodValues for the company's current YearNumber, whatever yearNumber is.
                    query = query + "ISNULL(" + joined + ((yearNumber <= Classes.AppVars.ThisTpApp.CurrentTpCompany.YearNumber) ? ".[Value6]" : ".[Value7]") + " *-1, 0) AS " + colName + ", ";
                }
                else
                {
                    string joined = AddWipJoin(ref joins, "GetActualBilling", fromDate, toDate, joinIndex, yearNumber, 0);
                    joinIndex += 1;

                    query = query + "ISNULL(" + joined + ".[tValue1] , 0) AS " + colName + ", ";
                }
            }

            string joined2 = AddWipJoin(ref joins, "GetForecastBillingYear", new DateTime(), nextYearEnd, joinIndex, yearNumber, 0);
            joinIndex += 1;

            // The next-year forecast reads Value7 when yearNumber is the company's year and
            // Value10 otherwise, again matching the column summed by AddWipJoin.
            query = query + "ISNULL(" + joined2 + ((yearNumber == Classes.AppVars.ThisTpApp.CurrentTpCompany.YearNumber) ? ".[Value7]" : ".[Value10]") + " *-1, 0) AS NextYear, ";

            // WIPBF adds charges, negated write-offs and billing, all from the fixed lower bound
            // up to the previous year end.
            joined2 = AddWipJoin(ref joins, "GetActualCharge", DateTime.Parse("01 Jan 1900"), prevYearEnd, joinIndex, yearNumber, 0);
            joinIndex += 1;

            query = query + "ISNULL(" + joined2 + ".[tValue1], 0) + ";

            joined2 = AddWipJoin(ref joins, "GetActualWriteOff", DateTime.Parse("01 Jan 1900"), prevYearEnd, joinIndex, yearNumber, 0);
            joinIndex += 1;

            query = query + "ISNULL(" + joined2 + ".[tValue1] *-1, 0) + ";

            joined2 = AddWipJoin(ref joins, "GetActualBilling", DateTime.Parse("01 Jan 1900"), prevYearEnd, joinIndex, yearNumber, 0);
            joinIndex += 1;

            query = query + "ISNULL(" + joined2 + ".[tValue1] , 0) AS WIPBF, ";

            // ActCharge, ActBilling and ActWO cover the whole financial year regardless of
            // actualsTo; ActWO is negated.
            joined2 = AddWipJoin(ref joins, "GetActualCharge", yearStartDate, yearEndDate, joinIndex, yearNumber, 0);
            joinIndex += 1;

            query = query + "ISNULL(" + joined2 + ".[tValue1], 0) AS ActCharge, ";

            joined2 = AddWipJoin(ref joins, "GetActualBilling", yearStartDate, yearEndDate, joinIndex, yearNumber, 0);
            joinIndex += 1;

            query = query + "ISNULL(" + joined2 + ".[tValue1] , 0) AS ActBilling, ";

            joined2 = AddWipJoin(ref joins, "GetActualWriteOff", yearStartDate, yearEndDate, joinIndex, yearNumber, 0);
            query = query + "ISNULL(" + joined2 + ".[tValue1] *-1, 0) AS ActWO, ";


            switch (Classes.AppVars.ThisTpApp.CurrentTpCompany.CostingType)
            {
                case TpCompany.CostingTypes.Commercial:
                    query = query + "ISNULL(c.Provision, 0) AS [Provision] FROM CostLedger c LEFT OUTER JOIN SalesLedger s ON s.csl_Company = c.csl_Company AND s.Code = c.SalesCode ";
                    break;
                case TpCompany.CostingTypes.Professional:
                    query = query + "ISNULL(s.Provision, 0) AS [Provision] FROM SalesLedger s ";
                    break;
            }

            // Every join was written against the alias c; for professional costing " c." is
            // rewritten to " s." so the joins attach to the sales ledger. Only occurrences after a
            // space change, which covers every "c." in AddWipJoin's text.
            query = query + joins.Replace(" c.", " " + alias.Substring(0, 1) + ".");

            // From here alias is the single table letter used in the WHERE and ORDER BY clauses.
            alias = alias.Substring(0, 1);

            switch (Classes.AppVars.ThisTpApp.CurrentTpCompany.CostingType)
            {
                case TpCompany.CostingTypes.Commercial:
                    query = query + "LEFT OUTER JOIN Employees emp_P ON emp_P.csl_Company = c.csl_Company AND emp_P.Number = c.Partner ";
                    query = query + "LEFT OUTER JOIN Employees emp_M ON emp_M.csl_Company = c.csl_Company AND emp_M.Number = c.Manager ";
                    break;
                case TpCompany.CostingTypes.Professional:
                    query = query + "LEFT OUTER JOIN Employees emp_P ON emp_P.csl_Company = s.csl_Company AND emp_P.Number = s.Partner ";
                    query = query + "LEFT OUTER JOIN Employees emp_M ON emp_M.csl_Company = s.csl_Company AND emp_M.Number = s.Manager ";
                    break;
            }

            // includeDormantJobs widens the status test from Status = 0 to Status < 10.
            query = query + "WHERE " + alias + ".csl_Company = " + Classes.AppVars.ThisTpApp.CurrentTpCompany.Number.ToString() + " AND " + alias + ".Status " + Convert.ToString(includeDormantJobs ? "< 10 " : "= 0") + " ";

            // Selection 1 to 5 adds one equality filter on the ledger row; any other value,
            // including 0, lists all matching jobs or clients.
            switch (selection)
            {
                case 1:  // Partner
                    query = query + "AND " + alias + ".Partner = " + CslData.MakeStr(code) + " ";
                    break;
                case 2:  // Manager
                    query = query + "AND " + alias + ".Manager = " + CslData.MakeStr(code) + " ";
                    break;
                case 3:  // Department
                    query = query + "AND " + alias + ".Department = " + CslData.MakeStr(code) + " ";
                    break;
                case 4:  // Work Type
                    query = query + "AND " + alias + ".WorkType = " + CslData.MakeStr(code) + " ";
                    break;
                case 5:  // Job Category
                    query = query + "AND " + alias + ".Category = " + CslData.MakeStr(code) + " ";
                    break;
            }

            query = query + "ORDER BY " + alias + ".Code";

            return cslWsHelper.GetDataSet(query, ref errors);
        }

        /// <summary>
        /// Appends one LEFT OUTER JOIN to joinString and returns its alias, a two-letter prefix
        /// plus joinIndex such as ab3. Actual billing, charge and write-off joins sum tValue1 per
        /// company and main code over the date range, each for its own tSource codes, on ledger C
        /// or none, excluding consolidation rows. Forecast joins read PeriodValues for cost objects
        /// in the company's current year and ignore the dates. An unknown joinType returns an empty
        /// alias and adds nothing.
        /// </summary>
        private static string AddWipJoin(ref string joinString, string joinType, DateTime fromDate, DateTime toDate, int joinIndex, int yearNumber, int periodNumber)
        {
            string joinSql;

            switch (joinType)
            {
                case "GetActualBilling":
                    // The date bounds are written with ToLongDateString, the current culture's
                    // long date form, and BETWEEN includes both ends.
                    joinSql = "LEFT OUTER JOIN (SELECT csl_Company, tMainCode, SUM([tValue1]) AS [tValue1] FROM TransactionsLive WHERE ISNULL(tLedger, 'C') = 'C' AND tSource IN ('BL', 'CB', 'SI') AND ISNULL(tConsolidation, 0) <> 1 AND (tDate BETWEEN '" + fromDate.ToLongDateString() + "' AND '" + toDate.ToLongDateString() + "') GROUP BY csl_Company, tMainCode) ab" + joinIndex.ToString() + " ON c.csl_Company = ab" + joinIndex.ToString() + ".csl_Company AND c.Code = ab" + joinIndex.ToString() + ".tMainCode ";
                    joinString = joinString + joinSql;
                    return "ab" + joinIndex.ToString();
                case "GetActualCharge":
                    joinSql = "LEFT OUTER JOIN (SELECT csl_Company, tMainCode, SUM(tValue1) AS [tValue1] FROM TransactionsLive WHERE ISNULL(tLedger, 'C') = 'C' AND tSource IN ('TS', 'EC', 'PC', 'CC') AND ISNULL(tConsolidation, 0) <> 1 AND (tDate BETWEEN '" + fromDate.ToLongDateString() + "' AND '" + toDate.ToLongDateString() + "') GROUP BY csl_Company, tMainCode) ac" + joinIndex.ToString() + " ON c.csl_Company = ac" + joinIndex.ToString() + ".csl_Company AND c.Code = ac" + joinIndex.ToString() + ".tMainCode ";
                    joinString = joinString + joinSql;
                    return "ac" + joinIndex.ToString();
                case "GetActualWriteOff":
                    joinSql = "LEFT OUTER JOIN (SELECT csl_Company, tMainCode, SUM([tValue1]) AS [tValue1] FROM TransactionsLive WHERE ISNULL(tLedger, 'C') = 'C' AND tSource IN ('WO', 'CW') AND ISNULL(tConsolidation, 0) <> 1 AND (tDate BETWEEN '" + fromDate.ToLongDateString() + "' AND '" + toDate.ToLongDateString() + "') GROUP BY csl_Company, tMainCode) aw" + joinIndex.ToString() + " ON c.csl_Company = aw" + joinIndex.ToString() + ".csl_Company AND c.Code = aw" + joinIndex.ToString() + ".tMainCode ";
                    joinString = joinString + joinSql;
                    return "aw" + joinIndex.ToString();
                case "GetForecastBillingMonth":
                    joinSql = "LEFT OUTER JOIN (SELECT pv.csl_Company, pv.Code, " +
                        ((yearNumber > Classes.AppVars.ThisTpApp.CurrentTpCompany.YearNumber) ? "pv.[Value7]" : "pv.[Value6]") +
                        " FROM PeriodValues pv WHERE pv.AppObject = 'C' AND pv.PYear = " + Classes.AppVars.ThisTpApp.CurrentTpCompany.YearNumber.ToString() + " AND pv.Period = " + periodNumber.ToString() + ") fm" + joinIndex.ToString() + " ON c.csl_Company = fm" + joinIndex.ToString() + ".csl_Company AND c.Code = fm" + joinIndex.ToString() + ".Code ";
                    joinString = joinString + joinSql;
                    return "fm" + joinIndex.ToString();
                case "GetForecastBillingYear":
                    joinSql = "LEFT OUTER JOIN (SELECT pv.csl_Company, pv.Code, " +
                        ((yearNumber == Classes.AppVars.ThisTpApp.CurrentTpCompany.YearNumber) ? "SUM(pv.[Value7]) AS [Value7]" : "SUM(pv.[Value10]) AS [Value10]") +
                        " FROM PeriodValues pv WHERE pv.AppObject = 'C' AND pv.PYear = " + Classes.AppVars.ThisTpApp.CurrentTpCompany.YearNumber.ToString() + " GROUP BY pv.csl_Company, pv.Code) fy" + joinIndex.ToString() + " ON c.csl_Company = fy" + joinIndex.ToString() + ".csl_Company AND c.Code = fy" + joinIndex.ToString() + ".Code ";
                    joinString = joinString + joinSql;
                    return "fy" + joinIndex.ToString();
                default:
                    return "";
            }
        }

        /// <summary>
        /// With checkEmpCount the answer is false once the company has at least one employee;
        /// without it, false once it has 20 or more sales ledger records, so 19 allows one more and
        /// 20 does not.
        /// </summary>
        public static bool CanAddObjectBasedOnPricingModel(bool checkEmpCount)
        {
            if (checkEmpCount)
            {
                bool noData = false;

                int empCount = Classes.AppVars.ThisTpApp.CurrentTpCompany.GetEmployeeCount(ref noData);

                if (empCount >= 1)
                {
                    return false;
                }
            }
            else
            {
                bool noData = false;

                int empCount = Classes.AppVars.ThisTpApp.CurrentTpCompany.GetSalesLedgerCount(ref noData);

                if (empCount >= 20)
                {
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// dbField names the TransactionsLive column to test; it passes through MakeStr and then
        /// has every single quote removed, so "tMainCode" goes in as a bare column name. True when
        /// any transaction of the company has code in that column.
        /// </summary>
        public static bool TransactionPosted(string code, string dbField, ref bool errors)
        {
            dbField = CslData.MakeStr(dbField).Replace("'", "");
            return cslWsHelper.GetExists("SELECT TOP 1 * FROM TransactionsLive WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " AND " + dbField + " = " + CslData.MakeStr(code), ref errors);
        }

        /// <summary>
        /// Applies forecast changes for one main code, each part chosen by a digit in updateTypes:
        /// 1 writes forecast months, 2 posts a write-off, 3 sets the provision, 4 sets the status.
        /// The test is Contains, so "13" runs parts 1 and 3. vals is indexed by meaning: 1 to 12
        /// are periods, 13 the write-off, 14 the provision and 15 the status. The first failure
        /// returns false, leaving earlier writes in place.
        /// </summary>
        public static bool UpdateWipForecast(byte year, int lastActualPeriod, string mainCode, string updateTypes, int[] vals, ref int batchNumber)
        {
            string valueToUse = year <= Classes.AppVars.ThisTpApp.CurrentTpCompany.YearNumber ? "Value6" : "Value7";
            string sqlSt = "";

            if (updateTypes.Contains("1"))
            {
                // Only periods after lastActualPeriod are written, each as an update of an
                // existing PeriodValues row or an insert of a new one: lastActualPeriod 9 writes
                // periods 10, 11 and 12, and 12 writes none.
                for (int i = lastActualPeriod + 1; i <= 12; i++)
                {
                    sqlSt = "IF EXISTS (SELECT TOP 1 * FROM PeriodValues WHERE csl_Company = " + Classes.AppVars.ThisTpApp.CurrentTpCompany.Number.ToString() + " AND AppObject = 'C' AND Code = " + CslData.MakeStr(mainCode) + " AND PYear = " + Classes.AppVars.ThisTpApp.CurrentTpCompany.YearNumber.ToString() + " AND Period = " + i.ToString() + ") BEGIN UPDATE PeriodValues SET " + valueToUse + " = " + vals[i].ToString() + " WHERE csl_Company = " + Classes.AppVars.ThisTpApp.CurrentTpCompany.Number.ToString() + " AND AppObject = 'C' AND Code = " + CslData.MakeStr(mainCode) + " AND PYear = " + Classes.AppVars.ThisTpApp.CurrentTpCompany.YearNumber.ToString() + " AND Period = " + i.ToString() + " END ELSE BEGIN INSERT INTO PeriodValues (csl_Company, AppObject, Code, PYear, Period, " + valueToUse + ") VALUES (" + Classes.AppVars.ThisTpApp.CurrentTpCompany.Number.ToString() + ", 'C', " + CslData.MakeStr(mainCode) + ", " + Classes.AppVars.ThisTpApp.CurrentTpCompany.YearNumber.ToString() + ", " + i.ToString() + ", " + vals[i].ToString() + ") END";

                    if (!cslWsHelper.ExecuteSqlStatement(sqlSt))
                    {
                        return false;
                    }
                }
            }

            if (updateTypes.Contains("2"))
            {
                // A zero write-off is skipped; otherwise the current user posts it dated today,
                // and batchNumber is passed through to PostWriteOff by reference.
                if ((vals[13] != 0) && !Classes.AppVars.ThisTpApp.CurrentTpUser.PostWriteOff(DateTime.Today, mainCode, "Fee Flow Forecast Write Off", Convert.ToDecimal(NumericHelper.Val(vals[13])), ref batchNumber))
                {
                    return false;
                }
            }

            if (updateTypes.Contains("3"))
            {
                switch (Classes.AppVars.ThisTpApp.CurrentTpCompany.CostingType)
                {
                    case TpCompany.CostingTypes.Commercial:
                        sqlSt = "UPDATE CostLedger ";
                        break;
                    case TpCompany.CostingTypes.Professional:
                        sqlSt = "UPDATE SalesLedger ";
                        break;
                }

                sqlSt = sqlSt + "SET Provision = " + vals[14].ToString() + " WHERE csl_Company = " + Classes.AppVars.ThisTpApp.CurrentTpCompany.Number.ToString() + " AND Code = " + CslData.MakeStr(mainCode);

                if (!cslWsHelper.ExecuteSqlStatement(sqlSt))
                {
                    return false;
                }
            }

            if (updateTypes.Contains("4"))
            {
                // A value of 0 in vals[15] sets the job or client status to 0 and -1 sets it to 8;
                // any other value leaves the status alone.
                if (vals[15] == 0 || vals[15] == -1)
                {
                    switch (Classes.AppVars.ThisTpApp.CurrentTpCompany.CostingType)
                    {
                        case TpCompany.CostingTypes.Commercial:
                            sqlSt = "UPDATE CostLedger ";
                            break;
                        case TpCompany.CostingTypes.Professional:
                            sqlSt = "UPDATE SalesLedger ";
                            break;
                    }

                    sqlSt = sqlSt + "SET Status = " + Convert.ToString(vals[15] == 0 ? "0" : "8") + " WHERE csl_Company = " + Classes.AppVars.ThisTpApp.CurrentTpCompany.Number.ToString() + " AND Code = " + CslData.MakeStr(mainCode);

                    if (!cslWsHelper.ExecuteSqlStatement(sqlSt))
                    {
                        return false;
                    }
                }

            }

            return true;
        }

        public static string[] GetReportViews(string reportSource)
        {
            bool errors = false;
            return GetReportViews(reportSource, ref errors);
        }

        /// <summary>
        /// Finds report views by name prefix: "zzz", the first letter of the costing type name (C
        /// for Commercial), reportSource, then "_0_" for company 0 or "_&lt;company&gt;_" for the
        /// user's company. The company-0 test compares the first 8 characters, the full prefix
        /// length when reportSource is one character, as in "zzzCT_0_". Results are ordered by the
        /// name from position 9, then by the character at position 7 descending.
        /// </summary>
        private static string[] GetReportViews(string reportSource, ref bool errors)
        {
            string firm = Classes.AppVars.ThisTpApp.CurrentTpCompany.CostingType.ToString().Substring(0, 1);

            string firmBaseView = "zzz" + firm + reportSource + "_0_";
            string userBaseView = "zzz" + firm + reportSource + "_" + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + "_";

            DataSet dsLookup = cslWsHelper.GetDataSet("SELECT TABLE_NAME FROM INFORMATION_SCHEMA.Tables WHERE TABLE_TYPE = 'VIEW' AND ( ( LEFT(TABLE_NAME, 8) = " + CslData.MakeStr(firmBaseView) + " ) OR LEFT(TABLE_NAME, " + userBaseView.Length.ToString() + ") = " + CslData.MakeStr(userBaseView) + " ) ORDER BY SUBSTRING(TABLE_NAME, 9, LEN(TABLE_NAME) - 9), SUBSTRING(TABLE_NAME, 7, 1) DESC", ref errors);
            if (errors) return null;

            if (dsLookup == null || dsLookup.Tables[0].Rows.Count <= 0) return null;

            DataTable dtResults = dsLookup.Tables[0];

            string[] result = new string[dtResults.Rows.Count];
            for (int i = 0; i < dtResults.Rows.Count; i++)
            {
                result[i] = dtResults.Rows[i]["TABLE_NAME"].ToString();
            }

            return result;
        }

        /// <summary>
        /// True when the company already has a report with this name; false when it has none or the
        /// query failed. The non-short-circuit | evaluates both tests, which are already computed.
        /// </summary>
        public static bool CheckReportName(string reportName)
        {
            bool errors = false;
            if (Convert.ToInt32(cslWsHelper.GetScalarValue("SELECT COUNT(*) FROM csl_Reports WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " AND ReportName = " + CslData.MakeStr(reportName), ref errors)) == 0 | errors)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Deletes one transaction by tID, limited to the current user's company, so another
        /// company's row with the same ID is not touched.
        /// </summary>
        public static bool DeleteTransaction(int transactionId)
        {
            return cslWsHelper.ExecuteSqlStatement("DELETE FROM TransactionsLive WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " AND tID = " + transactionId.ToString());
        }

        public static bool DeleteReport(int reportKey)
        {
            return cslWsHelper.ExecuteSqlStatement("DELETE FROM csl_Reports WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " AND ReportKey = " + reportKey.ToString());
        }

        public static string[,] GetViewColumns(string viewName)
        {
            bool errors = false;
            return GetViewColumns(viewName, ref errors);
        }

        /// <summary>
        /// Column names and SQL data types of a table or view, matched by name only, in the 2×n
        /// layout; views with the same name in different schemas both contribute rows.
        /// </summary>
        private static string[,] GetViewColumns(string viewName, ref bool errors)
        {
            DataSet dsLookup = cslWsHelper.GetDataSet("SELECT COLUMN_NAME, DATA_TYPE FROM INFORMATION_SCHEMA.Columns WHERE TABLE_NAME = " + CslData.MakeStr(viewName), ref errors);
            if (errors) return null;

            if (dsLookup == null || dsLookup.Tables[0].Rows.Count <= 0) return null;

            DataTable dtResults = dsLookup.Tables[0];

            string[,] result = new string[2, dtResults.Rows.Count];
            for (int i = 0; i < dtResults.Rows.Count; i++)
            {
                result[0, i] = dtResults.Rows[i]["COLUMN_NAME"].ToString();
                result[1, i] = dtResults.Rows[i]["DATA_TYPE"].ToString();
            }

            return result;
        }

        public static string[,] GetUserAccessLevels()
        {
            bool errors = false;
            return GetUserAccessLevels(ref errors);
        }

        /// <summary>
        /// Access levels of the current user's company, level number in row 0 and name in row 1,
        /// ordered by level.
        /// </summary>
        private static string[,] GetUserAccessLevels(ref bool errors)
        {
            DataSet dsLookup = cslWsHelper.GetDataSet("SELECT AccessLevel, Name FROM csl_UserAccessLevels WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " ORDER BY AccessLevel", ref errors);
            if (errors) return null;

            if (dsLookup == null || dsLookup.Tables[0].Rows.Count <= 0) return null;

            DataTable dtResults = dsLookup.Tables[0];

            string[,] result = new string[2, dtResults.Rows.Count];
            for (int i = 0; i < dtResults.Rows.Count; i++)
            {
                result[0, i] = dtResults.Rows[i]["AccessLevel"].ToString();
                result[1, i] = dtResults.Rows[i]["Name"].ToString();
            }

            return result;
        }

        public static string[,] GetDataFilters()
        {
            bool errors = false;
            return GetDataFilters(ref errors);
        }

        /// <summary>
        /// Data filters of the current user's company as ID/name pairs ordered by name.
        /// </summary>
        private static string[,] GetDataFilters(ref bool errors)
        {
            DataSet dsLookup = cslWsHelper.GetDataSet("SELECT ID, Name FROM csl_DataFilters WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " ORDER BY Name", ref errors);
            if (errors) return null;

            if (dsLookup == null || dsLookup.Tables[0].Rows.Count <= 0) return null;

            DataTable dtResults = dsLookup.Tables[0];

            string[,] result = new string[2, dtResults.Rows.Count];
            for (int i = 0; i < dtResults.Rows.Count; i++)
            {
                result[0, i] = dtResults.Rows[i]["ID"].ToString();
                result[1, i] = dtResults.Rows[i]["Name"].ToString();
            }

            return result;
        }

        /// <summary>
        /// Lists report names the current user may open. errorString starts with a general message,
        /// so a failed query returns null with that text; it is cleared only on success, and an
        /// exception replaces it with the full exception text. Report types are P plus PC for
        /// commercial costing or PP otherwise.
        /// </summary>
        public static DataTable GetReportList(out string errorString)
        {
            errorString = "Error loading report list";

            bool errors = false;

            try
            {
                // Any access override row for the company switches to the three-part query; a null
                // table from this lookup raises here and is reported by the catch.
                int overrideCount = cslWsHelper.GetDataTable(string.Format("SELECT * FROM [dbo].[csl_ReportsGenericAccessOverrides] WHERE csl_Company = {0}", Classes.AppVars.ThisTpApp.CurrentTpCompany.Number), ref errors).Rows.Count;
                string query = "";
                if (overrideCount > 0)
                {
                    // The first part keeps company-0 reports whose key has an override for this
                    // company at or below the user's access level; the parts are joined with UNION
                    // ALL, which keeps any repeated names.
                    query += $"SELECT R.[ReportName] FROM [dbo].[csl_Reports] R LEFT JOIN [dbo].[csl_ReportsGenericAccessOverrides] RO ON RO.csl_Company = R.csl_Company WHERE (R.ReportType = 'P' {(Classes.AppVars.ThisTpApp.CurrentTpCompany.CostingType == TpCompany.CostingTypes.Commercial ? "OR R.ReportType = 'PC' " : "OR R.ReportType = 'PP' ")}) AND R.csl_Company = 0";

                    // First select any generic reports (which has an overriden access level)
                    query += $" AND CASE WHEN R.[ReportKey] IN (SELECT [ReportKey] FROM [dbo].[csl_ReportsGenericAccessOverrides] WHERE [ReportAccessLevel] <= {cslAppVars.ThisApp.CurrentUser.AccessLevel} AND csl_Company = {Classes.AppVars.ThisTpApp.CurrentTpCompany.Number}) THEN CAST(1 AS BIT) ELSE CAST(0 AS BIT) END = 1";

                    // Then product the rest of the reports based on the specific access level and csl_Company
                    query += $" UNION ALL SELECT [ReportName] FROM [dbo].[csl_Reports] WHERE (ReportType = 'P' {(Classes.AppVars.ThisTpApp.CurrentTpCompany.CostingType == TpCompany.CostingTypes.Commercial ? "OR ReportType = 'PC' " : "OR ReportType = 'PP' ")}) AND [ReportAccessLevel] <= {cslAppVars.ThisApp.CurrentUser.AccessLevel} AND csl_Company = {Classes.AppVars.ThisTpApp.CurrentTpCompany.Number}";

                    // And lastly the remaining generic reports
                    query += $" UNION ALL SELECT [ReportName] FROM [dbo].[csl_Reports] WHERE (ReportType = 'P' {(Classes.AppVars.ThisTpApp.CurrentTpCompany.CostingType == TpCompany.CostingTypes.Commercial ? "OR ReportType = 'PC' " : "OR ReportType = 'PP' ")}) AND [ReportAccessLevel] <= {cslAppVars.ThisApp.CurrentUser.AccessLevel} AND csl_Company = 0 AND ReportKey NOT IN (SELECT [ReportKey] FROM [dbo].[csl_ReportsGenericAccessOverrides] WHERE csl_Company = {Classes.AppVars.ThisTpApp.CurrentTpCompany.Number})";
                }
                else
                {
                    // Without overrides, company-0 and company reports are listed together, each
                    // at its own access level.
                    query += $"SELECT [ReportName] FROM [dbo].[csl_Reports] WHERE (ReportType = 'P' {(Classes.AppVars.ThisTpApp.CurrentTpCompany.CostingType == TpCompany.CostingTypes.Commercial ? "OR ReportType = 'PC' " : "OR ReportType = 'PP' ")}) AND [ReportAccessLevel] <= {cslAppVars.ThisApp.CurrentUser.AccessLevel} AND csl_Company IN (0, {Classes.AppVars.ThisTpApp.CurrentTpCompany.Number})";
                }

                DataTable result = cslWsHelper.GetDataTable(query, ref errors);
                if (errors) return null;

                errorString = "";
                return result;
            }
            catch (Exception ex)
            {
                errorString = ex.ToString();
                return null;
            }
        }

        /// <summary>
        /// Loads the XML definition of a named report from the company or company 0, with the same
        /// report type rule as GetReportList; the name's single quotes are doubled for the SQL
        /// literal. TOP 1 has no ORDER BY, so when both a company report and a company-0 report
        /// share the name, the query does not fix which one is returned.
        /// </summary>
        public static System.Xml.XmlDocument GetReport(string reportName, out string errorString)
        {
            errorString = "Error loading report definition";

            bool errors = false;

            try
            {
                string xml = Convert.ToString(cslWsHelper.GetScalarValue($"SELECT TOP 1 [ReportXML] FROM [dbo].[csl_Reports]  WHERE (ReportType = 'P' {(Classes.AppVars.ThisTpApp.CurrentTpCompany.CostingType == TpCompany.CostingTypes.Commercial ? "OR ReportType = 'PC' " : "OR ReportType = 'PP' ")}) AND [ReportName] = '{reportName.Replace("'", "''")}' AND csl_Company IN (0, {Classes.AppVars.ThisTpApp.CurrentTpCompany.Number})", ref errors));

                if (errors)
                {
                    return null;
                }

                System.Xml.XmlDocument result = new System.Xml.XmlDocument();
                // No matching report gives an empty string, which LoadXml rejects by throwing; the
                // catch returns null with the exception text.
                result.LoadXml(xml);

                errorString = "";

                return result;
            }
            catch (Exception ex)
            {
                errorString = ex.ToString();
                return null;
            }
        }

        /// <summary>
        /// True when no other charge rate exists for the same employee and cost code in the user's
        /// company. employeeNo 0 matches a rate whose EmployeeNo IS NULL; an ignoreKey above 0
        /// excludes that record, so editing record 42 with ignoreKey 42 does not clash with itself.
        /// </summary>
        public static bool CanSaveChargeRate(int employeeNo, string costCode, int ignoreKey, ref string onFailErrorInfo)
        {
            bool errors = false;

            if (string.IsNullOrEmpty(costCode))
            {
                onFailErrorInfo = "No costCode provided";
                return false;
            }

            string query = "IF EXISTS (SELECT * FROM [ChargeRates] WHERE [csl_Company] = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " AND [EmployeeNo] " + Convert.ToString(employeeNo == 0 ? "IS NULL" : "= " + employeeNo.ToString()) + " AND [CostCode] = " + CslData.MakeStr(costCode);

            if (ignoreKey > 0)
            {
                query = query + " AND [Number] <> " + ignoreKey.ToString();
            }

            // The batch returns 0 when a clash exists and 1 otherwise; only a boxed int 1 is
            // accepted, and a clash leaves onFailErrorInfo empty.
            query = query + ") SELECT 0 ELSE SELECT 1 ";

            object result = cslWsHelper.GetScalarValue(query, ref errors);
            if (errors)
            {
                onFailErrorInfo = "Database error occurred";
                return false;
            }

            if (result is int && Convert.ToInt32(result) == 1)
            {
                return true;
            }

            onFailErrorInfo = "";

            return false;
        }

        public static bool EmployeeDepartmentExists(string code)
        {
            bool errors = false;
            return EmployeeDepartmentExists(code, ref errors);
        }

        /// <summary>
        /// True when any employee of the company is in this department with a Status other than 9;
        /// SQL's NULL comparison also leaves out employees whose Status is NULL.
        /// </summary>
        public static bool EmployeeDepartmentExists(string code, ref bool errors)
        {
            return cslWsHelper.GetExists("SELECT TOP 1 * FROM Employees WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " AND Department = " + CslData.MakeStr(code) + " AND Status <> 9", ref errors);
        }

        /// <summary>
        /// Financial years of the user's company with descriptions, end dates and period counts, in
        /// year order; the error flag is dropped.
        /// </summary>
        public static DataTable GetYearEnds()
        {
            bool errors = false;

            return cslWsHelper.GetDataTable("SELECT PYear, Description, ToDate, MaxPeriods FROM Years WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " ORDER BY PYear", ref errors);
        }

        public static DataTable GetPeriodEnds(byte Year)
        {
            bool errors = false;

            return cslWsHelper.GetDataTable("SELECT Period, Description, ToDate FROM Periods WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " AND PYear = " + Year.ToString() + " ORDER BY Period", ref errors);
        }

        public static DataSet GetPeriodsForYear(byte YearToGet)
        {
            return GetPeriodsForYear(YearToGet, false);
        }

        /// <summary>
        /// All period rows of one year, in period order; UnlockedOnly keeps only rows whose Locked
        /// value compares equal to 'False'.
        /// </summary>
        public static DataSet GetPeriodsForYear(byte YearToGet, bool UnlockedOnly)
        {
            bool errors = false;

            string query = "SELECT * FROM Periods WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " AND PYear = " + YearToGet.ToString();

            if (UnlockedOnly)
            {
                query = query + " AND Locked = 'False'";
            }

            query = query + " ORDER BY Period";

            return cslWsHelper.GetDataSet(query, ref errors);
        }

        /// <summary>
        /// Returns the tID of the latest transaction, taken as the highest tID, for a ledger and
        /// main code in the user's company.
        /// </summary>
        public static int GetPostingID(string Ledger, string Code)
        {
            bool errors = false;
            return Tools.ObjectExtensions.CNullInt32(cslWsHelper.GetScalarValue("SELECT TOP 1 tID FROM TransactionsLive WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " AND tLedger = " + CslData.MakeStr(Ledger) + " AND tMainCode = " + CslData.MakeStr(Code) + " ORDER BY tID DESC", ref errors));
        }

        /// <summary>
        /// Runs the staff utilisation report. From the client application it forwards to TpWs and
        /// rebuilds the error collection from the returned XML when there is any; from the server
        /// it needs dc, runs the report and returns one message with its error details, or a
        /// general collection after logging an exception. Any other call origin returns false with
        /// errors left null.
        /// </summary>
        public static bool RunQUARIZOStaffUtilisationReport(DateTime runDate, out cslErrorCollection errors, cslData dc = null)
        {
            errors = null;
            if (cslAppVars.CalledFrom == cslEnum.CallOriginEnum.ClientApplication)
            {
                string errorString;
                if (!TpWs.RunQUARIZOStaffUtilisationReport(runDate, out errorString))
                {
                    if (!string.IsNullOrWhiteSpace(errorString))
                    {
                        errors = cslErrorCollection.FromXml(errorString);
                    }

                    return false;
                }

                return true;
            }

            if (cslAppVars.CalledFrom == cslEnum.CallOriginEnum.ServerApplication)
            {
                if (dc == null)
                {
                    throw new ArgumentNullException("dc");
                }

                try
                {
                    var report = new QUARIZOStaffUtilisationReport(runDate, dc).Run();
                    if (report.Success)
                    {
                        return true;
                    }

                    errors = new cslErrorCollection();
                    errors.Add(report.ErrorDetails);
                }
                catch (Exception ex)
                {
                    errors = cslErrorCollection.GetGeneralErrorCollection();
                    dc.LogGeneralError(ex, "An unexpected error occurred whilst generating the staff utilisation report");
                }
            }

            return false;
        }

        /// <summary>
        /// Generates the expense claim report for an export. The client application forwards to
        /// TpWs; the server wraps the report in a transaction on dc, committing on success and
        /// rolling back on a failed report or an exception, with errorDetails set from the report
        /// or to a general message. Any other call origin returns false.
        /// </summary>
        public static bool GenerateExpenseClaimReport(cslData dc, int exportID, bool sendSummaryEmails, ref string errorDetails)
        {
            cslDataTransaction trans;
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.ClientApplication:
                    return TpWs.GenerateExpenseClaimReport(exportID, sendSummaryEmails, ref errorDetails);
                case cslEnum.CallOriginEnum.ServerApplication:
                    trans = new cslDataTransaction(dc);

                    try
                    {
                        bool errors = false;
                        trans.Start(ref errors);

                        var report = new QUARIZOExpenseClaimReport(exportID, sendSummaryEmails, trans).Run();

                        if (report.Success)
                        {
                            trans.Commit();
                            return true;
                        }
                        else
                        {
                            trans.RollBack();

                            errorDetails = report.ErrorDetails;

                            return false;
                        }
                    }
                    catch (Exception ex)
                    {
                        trans.RollBack();
                        errorDetails = "An unexpected error occurred whilst generating the report";
                        dc.LogGeneralError(ex, errorDetails);
                        return false;
                    }
            }

            return false;
        }

        /// <summary>
        /// Processes pending expense claims on the server in a fixed order: it checks a validation
        /// view, creates an export with a stored procedure, then generates the report with summary
        /// e-mails, the last two inside one transaction. The client application forwards to TpWs.
        /// </summary>
        public static bool ProcessExpenseClaims(cslData dc, ref string errorDetails)
        {
            cslDataTransaction trans;
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.ClientApplication:
                    return TpWs.ProcessExpenseClaims(ref errorDetails);
                case cslEnum.CallOriginEnum.ServerApplication:
                    if (dc == null)
                    {
                        throw new ArgumentNullException("dc");
                    }

                    trans = new cslDataTransaction(dc);

                    try
                    {
                        bool errors = false;

                        // Any row whose ValidationResult is not OK stops processing before the
                        // transaction starts, so nothing needs rolling back.
                        var result = dc.GetScalarValue("SELECT COUNT(*) FROM [QUARIZO_ValidateExpenseClaimExport_V] WHERE [ValidationResult] <> 'OK'", ref errors);
                        if (errors)
                        {
                            errorDetails = "An error occurred whilst checking for validation errors";
                            return false;
                        }
                        else if (CslGeneral.CNullInteger(result) > 0)
                        {
                            errorDetails = "Validation errors exist. Please correct these before proceeding";
                            return false;
                        }

                        trans.Start(ref errors);

                        // The stored procedure receives the acting user number and returns the new
                        // export ID; an error or an ID of 0 rolls the transaction back.
                        var exportId = CslGeneral.CNullInteger(trans.GetScalarValue("EXEC [dbo].[ProcessExpenseClaims] " + CslData.MakeNum(dc.UserNumber), ref errors));
                        if (errors || exportId == 0)
                        {
                            trans.RollBack();
                            errorDetails = "An error occurred whilst generating the report";
                            return false;
                        }

                        var report = new QUARIZOExpenseClaimReport(exportId, true, trans).Run();

                        // The report runs in the same transaction, so a failed report also
                        // discards the export created above; the commit comes only after both
                        // steps succeed.
                        if (!report.Success)
                        {
                            trans.RollBack();
                            errorDetails = "An error occurred whilst generating the report";
                            return false;
                        }

                        trans.Commit();
                        return true;
                    }
                    catch (Exception ex)
                    {
                        trans.RollBack();
                        errorDetails = "An unexpected error occurred whilst processing the expense claims";
                        dc.LogGeneralError(ex, errorDetails);
                        return false;
                    }
            }

            return false;
        }

        /// <summary>
        /// Imports spreadsheet bytes into the fixed staging table named in tableName. The client
        /// application forwards the bytes to TpWs; the server reads them into a typed DataTable,
        /// creates the SQL table from it and bulk copies the rows. A null or empty result writes
        /// nothing yet still returns true; an exception is logged and gives false.
        /// </summary>
        public static bool ImportWelnetixData(byte[] excelFileData, cslData dc = null)
        {
            var tableName = "zzImp_QUARIZO_Welnetix";

            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.ClientApplication:
                    return TpWs.ImportWelnetixData(excelFileData);

                case cslEnum.CallOriginEnum.ServerApplication:
                    if (dc == null)
                    {
                        throw new ArgumentNullException("dc");
                    }

                    try
                    {
                        using (MemoryStream stream = new MemoryStream(excelFileData))
                        {
                            DataTable excelData = ExcelTest.Excel_To_DataTableTyped(stream);
                            if (excelData != null && excelData.Rows.Count > 0)
                            {
                                foreach (DataColumn column in excelData.Columns)
                                {
                                    // String columns get a MaxLength of at least 200 before the
                                    // SQL table is created from them: the default -1 and a length
                                    // of 50 both become 200, while 500 stays 500.
                                    if (column.DataType == typeof(string))
                                    {
                                        column.MaxLength = column.MaxLength > 200 ? column.MaxLength : 200;
                                    }
                                }

                                // The table is created from the adjusted columns and then filled
                                // from the same DataTable, so the column definitions and the
                                // copied data match.
                                dc.CreateSQLTable(tableName, excelData);
                                dc.SQLBulkCopyDataTable2SQL(tableName, excelData);
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        dc.LogGeneralError(ex, "Welnetix Import FAILED");
                        return false;
                    }

                    return true;
            }

            return false;
        }
    }
}
