// Stands in for the framework side of the TallyPro application server (the operations of
// fenmeVex.talvilixServer.talvilixAppServices): login and sessions, the data channel behind talvilixWsHelper, the
// app-structure answer, and the framework's other calls, each doing its work through fenmeVex's server-side code.
using System;
using System.Collections;
using System.Data;
using System.Linq;
using System.Net.Mail;
using System.Text;
using System.Xml;
using fenmeVex;
using fenmeVex.talvilixServer;

namespace TpServer
{
    public class FrameworkService
    {
        /// <summary>Wrong passwords in a row after which the user is locked out.</summary>
        public const int MaxFailedLogins = 5;

        private static Session CurrentSession { get { return SoapCallContext.Current?.Session; } }

        private static talvilixData Dc { get { return ServerDatabase.Data(CurrentSession); } }

        #region Login and sessions

        /// <summary>
        /// Checks the credentials against csl_Users; a right password then meets the company registration check, which has
        /// no licence source here and so always answers that the company is not registered.
        /// </summary>
        [NoSession]
        public string AuthenticateWithLogging2(string companyCode, string userCode, string password, bool isMultiCompany, int loginSource, string platform, string dotNetFrameworkVersion, string clientUniqueId, string clientUserProfile, string appVersion, string webServiceUrl)
        {
            talvilixLoginResponse response = new talvilixLoginResponse();
            DataRow user = FindUser(companyCode, userCode, isMultiCompany);
            if (user == null) return response.ToXml();
            object company = user["csl_Company"], number = user["Number"];
            if (Convert.ToBoolean(user["LockedOut"] is DBNull ? false : user["LockedOut"]))
            {
                response.LockedOut = true;
                return response.ToXml();
            }
            if (!PasswordMatches(user, password))
            {
                int failed = (user["FailedLogins"] is DBNull ? 0 : Convert.ToInt32(user["FailedLogins"])) + 1;
                response.LockedOut = failed >= MaxFailedLogins;
                ServerDatabase.Execute("UPDATE csl_Users SET FailedLogins = @failed, LockedOut = @locked WHERE csl_Company = @company AND Number = @number",
                    "@failed", failed, "@locked", response.LockedOut, "@company", company, "@number", number);
                return response.ToXml();
            }
            ServerDatabase.Execute("UPDATE csl_Users SET FailedLogins = 0 WHERE csl_Company = @company AND Number = @number", "@company", company, "@number", number);
            response.CompanyNotRegistered = true;
            return response.ToXml();
        }

        /// <summary>True when the credentials are right and the user already holds a live session.</summary>
        [NoSession]
        public bool CheckForExistingSession(string companyCode, string userCode, string password, bool isMultiCompany, string machineMacAddress, int noOfProcessRunning)
        {
            DataRow user = FindUser(companyCode, userCode, isMultiCompany);
            return user != null && PasswordMatches(user, password)
                && Sessions.HasOpenSession(Convert.ToInt16(user["csl_Company"]), Convert.ToInt16(user["Number"]));
        }

        public void KeepAlive() { }

        public void CloseAuthenticatedSession()
        {
            Sessions.Close(CurrentSession);
        }

        /// <summary>Gives the user a new random password (fitting the company's rule) and e-mails it to the user's address.</summary>
        [NoSession]
        public bool ForgottenPassword_External(string companyCode, string logCode, bool isMultiCompany)
        {
            DataRow user = FindUser(companyCode, logCode, isMultiCompany);
            string password = null;
            if (user == null || !string.IsNullOrEmpty(new talvilixCompany(companyCode).GetRandomPassword(ref password))) return false;
            object company = user["csl_Company"], number = user["Number"];
            ServerDatabase.Execute("UPDATE csl_Users SET Password = @password, PasswordHashed = 1, LockedOut = 0, FailedLogins = 0 WHERE csl_Company = @company AND Number = @number",
                "@password", new talvilixPasswordHash().CreateHash(password), "@company", company, "@number", number);
            string email = Convert.ToString(ServerDatabase.Query("SELECT Email FROM csl_Users WHERE csl_Company = @company AND Number = @number", "@company", company, "@number", number).Rows[0][0]);
            return !string.IsNullOrEmpty(email) && talvilixGeneral.SendEmail(System.Configuration.ConfigurationManager.AppSettings["EmailFromAddress"], "TallyPro", email, "", "",
                "Password reset", "Your new password is: " + password, MailPriority.Normal, new ArrayList(), SmtpServer(null));
        }

        /// <summary>The user row for the codes: in a multi-company set-up the company by its code, else the one company.</summary>
        private static DataRow FindUser(string companyCode, string userCode, bool isMultiCompany)
        {
            DataTable companies = isMultiCompany || !string.IsNullOrEmpty(companyCode)
                ? ServerDatabase.Query("SELECT csl_Company FROM csl_Companies WHERE UPPER(Code) = UPPER(@code)", "@code", companyCode ?? string.Empty)
                : ServerDatabase.Query("SELECT csl_Company FROM csl_Companies ORDER BY csl_Company");
            if (companies.Rows.Count == 0) return null;
            DataTable users = ServerDatabase.Query("SELECT csl_Company, Number, Password, PasswordHashed, LockedOut, FailedLogins FROM csl_Users WHERE csl_Company = @company AND UPPER(LogCode) = UPPER(@user)",
                "@company", companies.Rows[0]["csl_Company"], "@user", userCode ?? string.Empty);
            return users.Rows.Count == 0 ? null : users.Rows[0];
        }

        private static bool PasswordMatches(DataRow user, string password)
        {
            string stored = user["Password"] as string ?? string.Empty;
            bool hashed = !(user["PasswordHashed"] is DBNull) && Convert.ToBoolean(user["PasswordHashed"]);
            return hashed ? new talvilixPasswordHash().ValidatePassword(password ?? string.Empty, stored) : stored == (password ?? string.Empty);
        }

        #endregion

        #region Data channel (talvilixWsHelper)

        public DataSet a(string a1, ref bool a2) { return Dc.GetDataSet(a1, ref a2); }

        public DataSet b(string[] b1, ref bool b2) { return Dc.GetMultiTableDataSet(b1, ref b2); }

        public bool c(string c1)
        {
            bool errors = false;
            Dc.ExecuteSQLStatement(c1, ref errors);
            return !errors;
        }

        public bool d(string d1, string d2, string d3, ref int d4, ref object d5)
        {
            bool errors = false;
            Dc.ExecuteInsertStatement(d1, ref d2, ref d3, ref d4, ref errors);
            return !errors;
        }

        public object e(string e1, ref bool e2) { return Wire(Dc.GetScalarValue(e1, ref e2)); }

        public bool f(string[] f1) { return Dc.ExecuteTransactionBatch(f1); }

        public bool g(string g1, ref bool g2) { return Dc.GetExists(g1, ref g2); }

        /// <summary>An untyped value as the wire carries it (no DBNull).</summary>
        private static object Wire(object value) { return value is DBNull ? null : value; }

        #endregion

        #region App structure

        /// <summary>
        /// The app structure for the session's company: root Application with UIStrings, Config and one element per
        /// collection, filled from csl_AppStructure (Section, Data: one XML element a row), its Settings section included.
        /// </summary>
        public string GetApplicationData(ref bool errors)
        {
            try
            {
                short company = CurrentSession.CompanyNumber;
                XmlDocument doc = new XmlDocument();
                XmlElement root = doc.CreateElement("Application");
                doc.AppendChild(root);
                XmlElement strings = Section(root, "UIStrings");
                foreach (DataRow row in GetUiStrings().Rows)
                    Item(strings, "String", row["Code"], row["Text"]);
                XmlElement config = Section(root, "Config");
                foreach (DataRow row in ServerDatabase.Query("SELECT Code, Data FROM csl_Config WHERE csl_Company = @company", "@company", company).Rows)
                    Item(config, "Item", row["Code"], row["Data"]);
                foreach (string name in new[] { "ChildForms", "DataViews", "DataForms", "DetailViews", "Reports", "Searches", "ConfigurationForms", "Menus", "Toolbars", "NavigationLinks" })
                    Section(root, name);
                foreach (DataRow row in ServerDatabase.Query("SELECT Section, Data FROM csl_AppStructure WHERE csl_Company = @company OR csl_Company IS NULL", "@company", company).Rows)
                {
                    XmlDocumentFragment fragment = doc.CreateDocumentFragment();
                    fragment.InnerXml = Convert.ToString(row["Data"]);
                    Section(root, Convert.ToString(row["Section"])).AppendChild(fragment);
                }
                return doc.OuterXml;
            }
            catch (Exception ex)
            {
                errors = true;
                Dc.LogGeneralError(ex, "GetApplicationData");
                return null;
            }
        }

        private static XmlElement Section(XmlElement root, string name)
        {
            XmlElement section = root[name];
            if (section == null) section = (XmlElement)root.AppendChild(root.OwnerDocument.CreateElement(name));
            return section;
        }

        private static void Item(XmlElement parent, string name, object code, object text)
        {
            XmlElement item = parent.OwnerDocument.CreateElement(name);
            item.SetAttribute("code", Convert.ToString(code));
            item.InnerText = Convert.ToString(text);
            parent.AppendChild(item);
        }

        #endregion

        #region Other framework operations

        public bool ChangeUserPassword_External(string newPassword)
        {
            Session session = CurrentSession;
            return ServerDatabase.Execute("UPDATE csl_Users SET Password = @password, PasswordHashed = 1, FailedLogins = 0 WHERE csl_Company = @company AND Number = @number",
                "@password", new talvilixPasswordHash().CreateHash(newPassword), "@company", session.CompanyNumber, "@number", session.UserNumber) == 1;
        }

        /// <summary>Hashes the company's passwords still stored as typed.</summary>
        public bool HashAllPasswords()
        {
            talvilixPasswordHash hash = new talvilixPasswordHash();
            DataTable users = ServerDatabase.Query("SELECT Number, Password FROM csl_Users WHERE csl_Company = @company AND ISNULL(PasswordHashed, 0) = 0", "@company", CurrentSession.CompanyNumber);
            foreach (DataRow row in users.Rows)
                ServerDatabase.Execute("UPDATE csl_Users SET Password = @password, PasswordHashed = 1 WHERE csl_Company = @company AND Number = @number",
                    "@password", hash.CreateHash(Convert.ToString(row["Password"])), "@company", CurrentSession.CompanyNumber, "@number", row["Number"]);
            return true;
        }

        public bool UploadLocalErrorLog(string[] errors)
        {
            talvilixData dc = Dc;
            foreach (string error in errors ?? new string[0]) dc.LogGeneralError(error);
            return true;
        }

        public bool LogNewDataExport(ref string exportTitle, ref string newExportId)
        {
            return new talvilixDataExport(Dc).LogNew_Server(ref exportTitle, ref newExportId);
        }

        public bool StartDataExport(string exportTitle, string exportId, int[] tableNames, string password, string userEmailAddress, string smtpServer)
        {
            string download = System.Configuration.ConfigurationManager.AppSettings["ExportDownload"];
            string folder = string.IsNullOrEmpty(download) ? System.IO.Path.Combine(System.IO.Path.GetDirectoryName(ServerDatabase.FilePath), "Exports") : new Uri(download).LocalPath.TrimEnd(System.IO.Path.DirectorySeparatorChar);
            System.IO.Directory.CreateDirectory(folder);
            new talvilixDataExport(Dc).Start_Server(exportTitle, exportId, tableNames, folder + System.IO.Path.DirectorySeparatorChar, password, userEmailAddress, SmtpServer(smtpServer));
            return true;
        }

        public fenmeVex.talvilixServer.talvilixDataExportDefinition[] GetDataExportDefinitions()
        {
            return new talvilixDataExport(Dc).GetDataExportDefinitions()?
                .Select(d => new fenmeVex.talvilixServer.talvilixDataExportDefinition { Id = d.Id, Name = d.Name, View = d.View, AccessLevel = d.AccessLevel }).ToArray();
        }

        /// <summary>Sends through the framework's own mail code (its settings name the pickup folder); attachments go as files.</summary>
        public bool SendEmail(string fromAddress, string fromDisplayName, string[] toAddress, string[] ccAddress, string[] bccAddress, string subject, string body, byte priority, object[] attachmentData, string[] attachmentNames, string smtpServer, byte format)
        {
            string folder = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "TpServer-" + Guid.NewGuid().ToString("N"));
            ArrayList attachments = new ArrayList();
            for (int i = 0; attachmentData != null && i < attachmentData.Length; i++)
            {
                System.IO.Directory.CreateDirectory(folder);
                string file = System.IO.Path.Combine(folder, System.IO.Path.GetFileName(attachmentNames[i]));
                System.IO.File.WriteAllBytes(file, (byte[])attachmentData[i]);
                attachments.Add(file);
            }
            try
            {
                return talvilixGeneral.SendEmail(fromAddress, fromDisplayName, Join(toAddress), Join(ccAddress), Join(bccAddress), subject, body,
                    (MailPriority)priority, attachments, SmtpServer(smtpServer), (cslEnum.MailFormat)format);
            }
            finally
            {
                if (System.IO.Directory.Exists(folder)) System.IO.Directory.Delete(folder, true);
            }
        }

        private static string SmtpServer(string smtpServer)
        {
            return string.IsNullOrEmpty(smtpServer) ? System.Configuration.ConfigurationManager.AppSettings["SmtpServer"] : smtpServer;
        }

        private static string Join(string[] addresses) { return string.Join(";", addresses ?? new string[0]); }

        /// <summary>The postcode lookup service the settings name (PostcodeLookupApiKey, PostcodeLookupBaseUrl); none when unset.</summary>
        public PostcodeLookupApiData GetPostcodeLookupApiKey()
        {
            string key = System.Configuration.ConfigurationManager.AppSettings["PostcodeLookupApiKey"];
            return string.IsNullOrEmpty(key) ? null : new PostcodeLookupApiData { ApiKey = key, BaseUrl = System.Configuration.ConfigurationManager.AppSettings["PostcodeLookupBaseUrl"] };
        }

        /// <summary>The version information file published beside the database (Updates/VersionInfo.txt: minimum, latest and full-update version, one a line).</summary>
        public string[] GetLatestProgramVersion(ref bool versionInfoFileExists, ref bool errors)
        {
            string file = System.IO.Path.Combine(UpdatesFolder, "VersionInfo.txt");
            versionInfoFileExists = System.IO.File.Exists(file);
            return versionInfoFileExists ? System.IO.File.ReadAllLines(file) : new string[0];
        }

        /// <summary>From the same version information: UpgradeType Required below the minimum version, Optional below the latest (also for a client whose session has ended).</summary>
        [NoSession]
        public XmlNode GetLatestProgramUpdate(string calledFrom, string userAccessLevel, string versionCurrent, ref bool errors)
        {
            bool exists = false;
            string[] versions = GetLatestProgramVersion(ref exists, ref errors);
            if (versions.Length < 2 || !Version.TryParse(versionCurrent, out Version current)) return null;
            string type = current < Version.Parse(versions[0]) ? "Required" : current < Version.Parse(versions[1]) ? "Optional" : null;
            if (type == null) return null;
            XmlDocument doc = new XmlDocument();
            doc.LoadXml("<ProgramUpdate><UpgradeType /><VersionLatest /></ProgramUpdate>");
            doc.DocumentElement["UpgradeType"].InnerText = type;
            doc.DocumentElement["VersionLatest"].InnerText = versions[1];
            return doc.DocumentElement;
        }

        /// <summary>The installer published beside the version information: Updates/Update.* (FullUpdate.* for a full update).</summary>
        public byte[] GetUpdateInstaller(bool fullUpdateRequired, ref string fileExtension, ref bool errors)
        {
            string file = System.IO.Directory.Exists(UpdatesFolder) ? System.IO.Directory.GetFiles(UpdatesFolder, (fullUpdateRequired ? "FullUpdate" : "Update") + ".*").FirstOrDefault() : null;
            errors = file == null;
            fileExtension = System.IO.Path.GetExtension(file);
            return errors ? null : System.IO.File.ReadAllBytes(file);
        }

        private static string UpdatesFolder { get { return System.IO.Path.Combine(System.IO.Path.GetDirectoryName(ServerDatabase.FilePath), "Updates"); } }

        /// <summary>The UI texts (csl_UIStrings), asked for before login.</summary>
        [NoSession]
        public DataTable GetUiStrings()
        {
            DataTable strings = ServerDatabase.Query("SELECT Code, Text FROM csl_UIStrings");
            strings.TableName = "UiStrings";
            return strings;
        }

        /// <summary>No custom splash, style or icon is held for the company.</summary>
        [NoSession]
        public talvilixCustomResourceDownload DownloadCustomResources() { return new talvilixCustomResourceDownload(); }

        #endregion
    }
}
