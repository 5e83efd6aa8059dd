// The application object: settings from Config.xml and the user's User.xml, the web service connection,
// the app structure loaded from the server after login, UI texts, and the hooks (Override).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Net;
using System.Net.Mail;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Xml;

namespace fenmeVex
{
    /// <summary>
    /// Abstract application object; a platform subclass completes it with its folders and the
    /// sources of its configuration XML. GetInitialData applies the configuration XML and then the
    /// user's settings on top of it, setting public properties of the same name by reflection, and
    /// then loads the UI texts. After login, GetFullData fetches the app structure XML from the
    /// server, applies the settings, config and texts in it, and builds each structure collection.
    /// The web service proxy is created on first use and rebuilt when the session or the effective
    /// URL changes, and the Override hooks are told about each rebuild. The second constructor
    /// registers the instance in talvilixAppVars, where static helpers such as
    /// GetResolvedSystemString find it.
    /// </summary>
    public abstract class talvilixApplication
    {
        /// <summary>
        /// Several names share one value: TryAgain and Retry equal Repeat, and Continue equals
        /// NoRepeat, so each of them parses to the same action.
        /// </summary>
        public enum WebServiceErrorNextAction : byte { NoRepeat = 0, Repeat = 1, TryAgain = Repeat, Retry = Repeat, Continue = NoRepeat, LoginThenRetry = 2 }

        /// <summary>
        /// WinForms is another name for Win. Only cslwiseserver makes the second constructor mark
        /// calls as coming from the server.
        /// </summary>
        public enum ClientApplicationTypes : byte { Win = 1, WinForms = Win, cslwiseserver = 2, cscs_sdk = 3 }

        public enum AllowCredentialsSaveEnum : byte { No = 0, OnlyUserName = 1, UsernameAndPassword = 2 }

        #region Construction and folders

        protected string _ProgramFolder;
        private IEventOverride _Override;
        /// <summary>
        /// Keys are compared without case, so {save} and {Save} find the same text; a later load
        /// overwrites an existing code and keeps the codes it does not mention.
        /// </summary>
        private readonly Dictionary<string, string> _UiStrings = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        /// <summary>
        /// The structure XML from the last fetch in GetFullData; SetFullConfigurationData parses
        /// this field, so it must be set first.
        /// </summary>
        private string _FullConfigurationXml;

        protected talvilixApplication(ClientApplicationTypes clientPlatform)
        {
            ClientPlatform = clientPlatform;
        }

        /// <summary>
        /// A target assembly name sets AppInvokedByMediaUpdateManager; a null or empty name leaves
        /// it false.
        /// </summary>
        protected talvilixApplication(ClientApplicationTypes clientPlatform, string culture, string targetWinAssembly, string targetAppName, string targetWinAssemblyPath)
            : this(clientPlatform)
        {
            Culture = culture;
            talvilixAppVars.ThisApp = this; // the framework's own calls (web services, logging) reach the app here
            talvilixAppVars.TargetWinAssembly = targetWinAssembly;
            talvilixAppVars.TargetAppName = targetAppName;
            talvilixAppVars.TargetWinAssemblyPath = targetWinAssemblyPath;
            talvilixAppVars.AppInvokedByMediaUpdateManager = !string.IsNullOrEmpty(targetWinAssembly);
            // UpdateUiStrings uses CalledFrom to decide between reading the table directly and
            // asking the web service.
            talvilixAppVars.CalledFrom = clientPlatform == ClientApplicationTypes.cslwiseserver ? talvilixEnum.CallOriginEnum.FromServer : talvilixEnum.CallOriginEnum.FromClient;
        }

        public abstract string UserFolder { get; }
        protected abstract string GetInitialConfigurationXml(ref bool Errors);
        protected abstract string GetProgramFolder();
        protected abstract string GetResourceFolder();

        /// <summary>
        /// The empty default is read by GetInitialData as "no user settings", and nothing is
        /// applied from it.
        /// </summary>
        protected virtual string GetUserSettingsXml(ref bool Errors) { return string.Empty; }
        /// <summary>
        /// When this returns false, the user settings are not read at all.
        /// </summary>
        protected virtual bool CreateUserFolder() { return true; }

        public string ProgramFolder { get { return GetProgramFolder(); } }
        public string ResourceFolder { get { return GetResourceFolder(); } }

        #endregion

        #region Settings (Config.xml elements and User.xml elements set the properties of the same name)

        public ClientApplicationTypes ClientPlatform { get; private set; }
        public string Culture { get; set; }
        public string Name { get; set; }
        public string ProgramName { get; set; }
        public string ProgramCode { get; set; }
        public string Copyright { get; set; }
        /// <summary>
        /// Default log file in the temporary folder; an ErrorLogPath element in the settings
        /// replaces it.
        /// </summary>
        public string ErrorLogPath { get; set; } = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "talvilix_ErrorLog.txt");
        public string SmtpServer { get; set; }
        public string LogoImageFileName { get; set; }
        public string OnlineHelpUrl { get; set; }
        public string SupportUrl { get; set; }
        public string HelpDeskURL { get; set; }
        public string InitialConfigurationUrl { get; set; }
        public string ReportServerUrl { get; set; }
        public string ReportServerUserName { get; set; }
        public string ReportServerPassword { get; set; }
        public string ReportServerDomain { get; set; }
        public string OnlineWebServiceUrl { get; set; }
        public string OnlineWebServiceUrlFailover { get; set; }
        public string OnlineWebServiceUrlOverride { get; set; }
        public bool AllowOnlineWebServiceUrlChange { get; set; }
        public bool AllowOnlineWebServiceUrlChange_IfEnabledGlobally { get; set; }
        public bool CurrentOnlineWebServiceUrlFailed { get; set; }
        public bool NoOnlineWebServiceUrlAvailable { get; set; }
        public DateTime LastOnlineWebServiceUrl { get; set; }
        public DateTime LastOnlineWebServiceUrlFailure { get; set; }
        public bool IsMultiCompany { get; set; }
        public string CompanyCode { get; set; }
        public string CompanyCodeOverride { get; set; }
        public string UserCode { get; set; }
        public string Password { get; set; }
        public bool AutoLoginEnabled { get; set; }
        public string AutoLoginUser { get; set; }
        public AllowCredentialsSaveEnum AllowCredentialsSave { get; set; } = AllowCredentialsSaveEnum.OnlyUserName;
        public int KeepAliveInterval { get; set; }
        public bool IsClosingThroughAuthenticationError { get; set; }
        public byte DefaultGridFilterMethod { get; set; }
        public byte DefaultColumnHeaderLines { get; set; } = 1;
        public byte UserAccessSecurityModel { get; set; }
        public bool PreventSQLUpdateOnDisabledControls { get; set; }
        public bool ConfigurationSettingsExtracted { get; set; }
        public bool AuditChanges { get; set; }
        public talvilixDataConnection.ConnectionTypes DatabaseType { get; set; }
        /// <summary>Culture codes in row 0 and their display names in row 1, one column each.</summary>
        public string[,] SupportedCultures { get; set; }
        /// <summary>
        /// These colours are defaults; a settings element of the same name with hex text, with or
        /// without the #, replaces them.
        /// </summary>
        public Color ColourScheme1 { get; set; } = Color.FromArgb(221, 235, 247);
        public Color ColourScheme3 { get; set; } = Color.FromArgb(189, 215, 238);
        public Color ColourSchemePrimaryBackground { get; set; } = Color.FromArgb(31, 78, 121);
        public Color LoginFormBackgroundColour { get; set; } = Color.FromArgb(31, 78, 121);
        public bool UseLightTextOnPrimaryBackground { get; set; } = true;
        public bool UseLightTextOnLoginFormBackground { get; set; } = true;
        public talvilixProxy Proxy { get; set; }
        public talvilixServer.PostcodeLookupApiData PostcodeLookupApiData { get; set; }
        public Hashtable Config { get; set; }

        /// <summary>
        /// Sets each property named by a child element of the node from the element's text.
        /// </summary>
        protected void ApplySettings(XmlNode settings)
        {
            // A missing settings node leaves every property as it is.
            if (settings == null) return;
            foreach (XmlNode node in settings.ChildNodes)
            {
                if (node.NodeType != XmlNodeType.Element) continue;
                // Proxy and SupportedCultures have nested content, so they are parsed here instead
                // of by the generic reflection step below.
                if (node.Name == "Proxy") { Proxy = talvilixProxy.FromXml(node); continue; }
                if (node.Name == "SupportedCultures")
                {
                    XmlNodeList cultures = node.SelectNodes("Culture");
                    // One column per Culture element; with no Culture elements the array has zero
                    // columns.
                    SupportedCultures = new string[2, cultures.Count];
                    for (int i = 0; i < cultures.Count; i++)
                    {
                        // Uses the code attribute, or the text when there is no code attribute.
                        // For example, <Culture code="fr-FR">Français</Culture> puts "fr-FR" in
                        // row 0 and "Français" in row 1.
                        SupportedCultures[0, i] = cultures[i].Attributes?["code"]?.Value ?? cultures[i].InnerText;
                        SupportedCultures[1, i] = cultures[i].InnerText;
                    }
                    continue;
                }
                // GetType() is the runtime subclass, so its own public properties can be set too.
                // The lookup is case-sensitive, and an element with no matching property is
                // skipped without a message.
                PropertyInfo property = GetType().GetProperty(node.Name, BindingFlags.Public | BindingFlags.Instance);
                // GetSetMethod() returns only a public setter, so a property with a private
                // setter, such as ClientPlatform, cannot be set from XML.
                if (property == null || !property.CanWrite || property.GetSetMethod() == null) continue;
                string text = node.InnerText;
                try
                {
                    Type type = property.PropertyType;
                    object value;
                    // Each type gets its own parse. Colours accept text with or without #, so
                    // "1F4E79" becomes "#1F4E79". Enums are matched by name or number, ignoring
                    // case. Dates and other types such as int use the invariant culture, so "30"
                    // sets KeepAliveInterval to 30.
                    if (type == typeof(string)) value = text;
                    else if (type == typeof(bool)) value = talvilixGeneral.GetBoolean(text);
                    else if (type == typeof(Color)) value = ColorTranslator.FromHtml(text.StartsWith("#") ? text : "#" + text);
                    else if (type.IsEnum) value = Enum.Parse(type, text, true);
                    else if (type == typeof(DateTime)) value = DateTime.Parse(text, CultureInfo.InvariantCulture);
                    else value = Convert.ChangeType(text, type, CultureInfo.InvariantCulture);
                    property.SetValue(this, value, null);
                }
                catch (Exception ex)
                {
                    // A value that fails to convert is logged and skipped, and the remaining
                    // elements are still applied.
                    talvilixLogger.talvilixFile.LogError(ex, "Setting " + node.Name + " = " + text);
                }
            }
        }

        /// <summary>
        /// Reads Config.xml and the user's User.xml and sets up the proxy.
        /// </summary>
        public bool GetInitialData()
        {
            bool errors = false;
            string configXml = GetInitialConfigurationXml(ref errors);
            // A failed or empty configuration read ends startup before anything has been applied.
            if (errors || string.IsNullOrEmpty(configXml)) return false;
            try
            {
                XmlDocument config = new XmlDocument();
                config.LoadXml(configXml);
                // The configuration is applied first, so a user setting with the same name
                // overrides it.
                ApplySettings(config.DocumentElement);

                if (CreateUserFolder())
                {
                    string userXml = GetUserSettingsXml(ref errors);
                    if (!errors && !string.IsNullOrEmpty(userXml))
                    {
                        XmlDocument user = new XmlDocument();
                        user.LoadXml(userXml);
                        ApplySettings(user.DocumentElement);
                    }
                    // A user-settings failure reported through the flag is cleared here, so it
                    // does not stop startup; an exception from malformed user XML still reaches
                    // the catch block and returns false.
                    errors = false;
                }
                // Texts are loaded after the settings, because on the client the web service URL
                // they are fetched from comes from those settings.
                UpdateUiStrings();
                return true;
            }
            catch (Exception ex)
            {
                talvilixLogger.talvilixFile.LogError(ex, "GetInitialData");
                return false;
            }
        }

        #endregion

        #region Hooks, user and web service

        /// <summary>
        /// The program's own EventOverride class (found in the entry assembly), else the framework's.
        /// </summary>
        public IEventOverride Override
        {
            get
            {
                // The hook object is found once and then cached; the setter can replace it.
                if (_Override == null)
                {
                    Assembly entry = null;
                    // If the entry assembly cannot be obtained, entry stays null and the
                    // framework's EventOverride is used.
                    try { entry = talvilixGeneral.GetEntryAssembly(); } catch (Exception) { }
                    Type type = null;
                    try
                    {
                        // The first type in GetTypes order wins. It must be named EventOverride in
                        // any namespace, must not be abstract, must implement IEventOverride, and
                        // must have a public parameterless constructor.
                        type = entry?.GetTypes().FirstOrDefault(t => t.Name == "EventOverride" && !t.IsAbstract
                            && typeof(IEventOverride).IsAssignableFrom(t) && t.GetConstructor(Type.EmptyTypes) != null);
                    }
                    catch (ReflectionTypeLoadException) { }
                    _Override = type != null ? (IEventOverride)Activator.CreateInstance(type) : new EventOverride();
                }
                return _Override;
            }
            set { _Override = value; }
        }

        public talvilixUser CurrentUser { get; set; }

        private talvilixServer.talvilixAppServices _ServerWs;
        /// <summary>
        /// Kept so that the parameterless SetTalvilixServerWs can rebuild the proxy with the same
        /// session after a URL change; they are null until a session is set.
        /// </summary>
        private string _WsCompanyNumber, _WsUserNumber, _WsToken;

        public string WebServiceUrl
        {
            // Priority order: the override URL, then the failover URL when the current URL has
            // failed and a failover exists, then the online URL. For example, an empty override, a
            // failed flag and failover "X" give "X".
            get
            {
                if (!string.IsNullOrEmpty(OnlineWebServiceUrlOverride)) return OnlineWebServiceUrlOverride;
                if (CurrentOnlineWebServiceUrlFailed && !string.IsNullOrEmpty(OnlineWebServiceUrlFailover)) return OnlineWebServiceUrlFailover;
                return OnlineWebServiceUrl;
            }
        }

        public talvilixServer.talvilixAppServices GetTalvilixServerWs()
        {
            // Created on first use; before any session is set it carries null company, user and
            // token.
            if (_ServerWs == null) SetTalvilixServerWs();
            return _ServerWs;
        }

        public void SetTalvilixServerWs()
        {
            SetTalvilixServerWs(_WsCompanyNumber, _WsUserNumber, _WsToken);
        }

        /// <summary>Rebuilds the proxy (after a URL change, or when forced).</summary>
        public void SetTalvilixServerWs(bool force)
        {
            // Comparing with the proxy's Url means that setting CurrentOnlineWebServiceUrlFailed
            // switches to the failover address on the next call.
            if (force || _ServerWs == null || _ServerWs.Url != WebServiceUrl) SetTalvilixServerWs();
        }

        /// <summary>
        /// Builds the proxy for the session: URL from the settings, the session header and the proxy server.
        /// </summary>
        public void SetTalvilixServerWs(string companyNumber, string userNumber, string authenticationToken)
        {
            _WsCompanyNumber = companyNumber;
            _WsUserNumber = userNumber;
            _WsToken = authenticationToken;
            talvilixServer.talvilixAppServices ws = new talvilixServer.talvilixAppServices();
            // An empty URL leaves the proxy at its built-in default address.
            if (!string.IsNullOrEmpty(WebServiceUrl)) ws.Url = WebServiceUrl;
            // ApplicationID and ProgramCode both carry ProgramCode.
            ws.talvilixSoapHeaderValue = new talvilixServer.talvilixSoapHeader
            {
                ApplicationID = ProgramCode,
                ProgramCode = ProgramCode,
                CompanyNumber = companyNumber,
                UserNumber = userNumber,
                AuthenticationToken = authenticationToken
            };
            WebProxy webProxy = null;
            // The proxy server is used only when one is configured and enabled; webProxy stays
            // null unless GetProxy returns a WebProxy.
            if (Proxy != null && Proxy.UseProxy)
            {
                ws.Proxy = Proxy.GetProxy();
                webProxy = ws.Proxy as WebProxy;
            }
            // The proxy is stored before the hook runs, so a hook that calls GetTalvilixServerWs
            // gets this proxy and does not cause a rebuild.
            _ServerWs = ws;
            // The hook receives ws.Url, the address actually in use, which can be the built-in
            // default.
            Override.AfterWebServiceSetup(companyNumber, userNumber, authenticationToken, ws.Url, webProxy);
        }

        public void SetTalvilixServerWs(int companyNumber, int userNumber, string authenticationToken)
        {
            // The numbers are passed on as text; for example, 42 becomes "42".
            SetTalvilixServerWs(companyNumber.ToString(), userNumber.ToString(), authenticationToken);
        }

        public void SetCslServerWs(bool force)
        {
            SetTalvilixServerWs(force);
        }

        /// <summary>Passes the session on to the hooks again, so product proxies take up a changed URL.</summary>
        public void UpdateClientAppConfigData()
        {
            // Forcing the rebuild runs AfterWebServiceSetup again even when the URL has not
            // changed.
            SetTalvilixServerWs(true);
        }

        public bool SendEmail(string fromAddress, string fromDisplayName, ArrayList toAddress, ArrayList ccAddress, ArrayList bccAddress, string subject, string body)
        {
            talvilixErrorCollection errors = null;
            return SendEmail(fromAddress, fromDisplayName, toAddress, ccAddress, bccAddress, subject, body, MailPriority.Normal, null, talvilixEnum.MailFormat.PlainText, ref errors);
        }

        /// <summary>
        /// Sends through the server; attachments are file paths.
        /// </summary>
        public bool SendEmail(string fromAddress, string fromDisplayName, ArrayList toAddress, ArrayList ccAddress, ArrayList bccAddress, string subject, string body, MailPriority priority, ArrayList attachments, talvilixEnum.MailFormat format, ref talvilixErrorCollection errorMessages)
        {
            // File contents and file names are kept in parallel lists, so index n of each belongs
            // to the same attachment.
            List<object> data = new List<object>();
            List<string> names = new List<string>();
            try
            {
                // A null attachment list sends no attachments.
                foreach (object item in attachments ?? new ArrayList())
                {
                    string path = Convert.ToString(item);
                    data.Add(System.IO.File.ReadAllBytes(path));
                    names.Add(System.IO.Path.GetFileName(path));
                }
            }
            catch (Exception ex)
            {
                // One unreadable file stops the send before anything goes out; the error
                // collection is created only when it is needed.
                if (errorMessages == null) errorMessages = new talvilixErrorCollection();
                errorMessages.Add(ex.Message);
                return false;
            }
            // A null list becomes an empty array, and each item is turned into text with
            // Convert.ToString.
            Func<ArrayList, string[]> list = a => a == null ? new string[0] : a.Cast<object>().Select(Convert.ToString).ToArray();
            // Priority and format are passed as bytes, and the SMTP server comes from the
            // settings.
            bool sent = talvilixWs.SendEmail(fromAddress, fromDisplayName, list(toAddress), list(ccAddress), list(bccAddress), subject, body,
                (byte)priority, data.ToArray(), names.ToArray(), SmtpServer, (byte)format);
            if (!sent)
            {
                if (errorMessages == null) errorMessages = new talvilixErrorCollection();
                // A false result adds a general message; an existing collection is added to, not
                // replaced.
                errorMessages.Add("The e-mail could not be sent.");
            }
            return sent;
        }

        public string GetVersionNumber()
        {
            Version v = talvilixGeneral.GetEntryAssembly()?.GetName().Version ?? new Version(0, 0);
            return v.Major + "." + v.Minor + "." + v.Build;
        }

        public string GetVersionNumberRevision(bool includeRevision = true)
        {
            Version v = talvilixGeneral.GetEntryAssembly()?.GetName().Version ?? new Version(0, 0);
            return includeRevision ? v.ToString() : GetVersionNumber();
        }

        /// <summary>The report view definition with this ID; null when none exists, and errors set when the lookup failed.</summary>
        public talvilixReportView GetReportView(string reportId, ref bool errors)
        {
            // Three outcomes: a failed lookup sets errors and returns null, a missing record
            // returns null with errors unchanged, and a found record returns the view.
            talvilixReportView reportView = new talvilixReportView(reportId);
            if (!reportView.GetData()) { errors = true; return null; }
            return reportView.RecordFound ? reportView : null;
        }

        /// <summary>A new instance of the entry assembly's class with this name (relative to its root namespace, or full).</summary>
        public object GetObjectRef(string className)
        {
            Assembly entry = talvilixGeneral.GetEntryAssembly();
            // The exact full name is tried first, then the first type whose full name ends with
            // "." plus the name. For example, "Forms.Invoice" matches "MyApp.Forms.Invoice". No
            // match returns null, and a type without a parameterless constructor makes
            // CreateInstance throw.
            Type type = entry.GetType(className) ?? entry.GetTypes().FirstOrDefault(t => t.FullName.EndsWith("." + className));
            return type == null ? null : Activator.CreateInstance(type);
        }

        public NetworkCredential GetReportServerCredentials()
        {
            // The credentials are built anew from the current settings on each call.
            return new NetworkCredential(ReportServerUserName, ReportServerPassword, ReportServerDomain);
        }

        #endregion

        #region App structure (after login)

        public Classes.UI.AppStructureSecurityService UISecurity { get; } = new Classes.UI.AppStructureSecurityService();
        public talvilixChildFormCollection ChildForms { get; set; }
        public talvilixDataViewCollection DataViews { get; set; }
        public talvilixDataFormCollection DataForms { get; set; }
        public talvilixDetailViewCollection DetailViews { get; set; }
        public talvilixReportCollection Reports { get; set; }
        public talvilixSearchCollection Searches { get; set; }
        public talvilixConfigFormCollection ConfigurationForms { get; set; }
        public talvilixMenuCollection Menus { get; set; }
        public cslToolbarCollection Toolbars { get; set; }
        public cslNavigationGroupCollection NavigationGroups { get; set; }

        /// <summary>The app structure XML the server sent at the last GetFullData.</summary>
        public string GetFullConfigurationXml()
        {
            return _FullConfigurationXml;
        }

        /// <summary>
        /// Fetches the app structure for the signed-in user and builds its collections.
        /// </summary>
        public bool GetFullData()
        {
            bool errors = false;
            // The before-hook runs even when the fetch then fails.
            Override.BeforeFullConfigurationDataRetrieved();
            string xml = talvilixWs.GetApplicationData(ref errors);
            // A failed or empty fetch returns false and leaves the previous XML and collections in
            // place.
            if (errors || string.IsNullOrEmpty(xml)) return false;
            // The XML is stored before parsing, so after a parse failure GetFullConfigurationXml
            // already returns the new XML, and collections assigned before the failing section are
            // already replaced.
            _FullConfigurationXml = xml;
            if (!SetFullConfigurationData()) return false;
            Override.AfterFullConfigurationDataRetrieved();
            // The program's configuration hook answers for the signed-in company, so it is asked only now.
            try
            {
                Hashtable overrideConfig = Override.GetConfig();
                // A null answer keeps the Config from the structure XML. NotImplementedException
                // is treated as "no config", but any other exception propagates to the caller.
                if (overrideConfig != null) Config = overrideConfig;
            }
            catch (NotImplementedException) { }
            return true;
        }

        /// <summary>
        /// Builds the collections from the structure XML: root Application, one element a collection.
        /// </summary>
        public bool SetFullConfigurationData()
        {
            try
            {
                XmlDocument doc = new XmlDocument();
                doc.LoadXml(_FullConfigurationXml);
                XmlNode root = doc.DocumentElement;

                // Settings sent by the server are applied over the values from the configuration
                // and the user's settings.
                SetUiStrings(root.SelectSingleNode("UIStrings"));
                XmlNode settings = root.SelectSingleNode("Settings");
                ApplySettings(settings);
                XmlNode config = root.SelectSingleNode("Config");
                if (config != null)
                {
                    // Config is replaced only when the section exists; keys ignore case. For
                    // example, <Item code="VatRate">20</Item> gives Config["vatrate"] = "20", and
                    // without a code attribute the element name is the key.
                    Config = new Hashtable(StringComparer.OrdinalIgnoreCase);
                    foreach (XmlNode item in config.ChildNodes)
                        if (item.NodeType == XmlNodeType.Element) Config[item.Attributes?["code"]?.Value ?? item.Name] = item.InnerText;
                }
                // Records whether the last structure XML contained a Settings section.
                ConfigurationSettingsExtracted = settings != null;

                // Each section is optional. A missing one sets its collection to null, replacing
                // any earlier collection.
                ChildForms = Load(root, "ChildForms", n => new talvilixChildFormCollection(n), c => c.GetData());
                DataViews = Load(root, "DataViews", n => new talvilixDataViewCollection(n), c => c.GetData());
                DataForms = Load(root, "DataForms", n => new talvilixDataFormCollection(n), c => c.GetData());
                DetailViews = Load(root, "DetailViews", n => new talvilixDetailViewCollection(n), c => c.GetData());
                Reports = Load(root, "Reports", n => new talvilixReportCollection(n), c => c.GetData());
                Searches = Load(root, "Searches", n => new talvilixSearchCollection(n), c => c.GetData());
                ConfigurationForms = Load(root, "ConfigurationForms", n => new talvilixConfigFormCollection(n), c => c.GetData());
                Menus = Load(root, "Menus", n => new talvilixMenuCollection(n), c => c.GetData());
                Toolbars = Load(root, "Toolbars", n => new cslToolbarCollection(n), c => c.GetData());
                // The property NavigationGroups is read from the element named NavigationLinks.
                NavigationGroups = Load(root, "NavigationLinks", n => new cslNavigationGroupCollection(n), c => c.GetData());
                return true;
            }
            catch (Exception ex)
            {
                // Any failure, including a collection whose GetData fails in Load, is logged and
                // reported as false.
                talvilixLogger.talvilixDatabase.LogError(ex, "SetFullConfigurationData", true);
                return false;
            }
        }

        private static T Load<T>(XmlNode root, string section, Func<XmlNode, T> create, Func<T, bool> getData) where T : class
        {
            XmlNode node = root.SelectSingleNode(section);
            // A missing section gives null rather than an empty collection, so callers must check
            // for null.
            if (node == null) return null;
            T collection = create(node);
            // A failed GetData becomes an exception, which SetFullConfigurationData catches and
            // turns into false.
            if (!getData(collection)) throw new InvalidOperationException("The " + section + " of the app structure could not be read.");
            return collection;
        }

        public void TestDetailViewAccess(talvilixDataView dataView, ref bool canViewDetails, ref bool canAddNew, ref bool canDelete, ref bool canClone)
        {
            // These ref overloads pass to UISecurity's out methods, so whatever values the
            // caller's variables held are always overwritten.
            UISecurity.TestDetailViewAccess(dataView, out canViewDetails, out canAddNew, out canDelete, out canClone);
        }

        public void TestDetailViewAccess(talvilixDataView dataView, ref bool canViewDetails, ref bool canAddNew, ref bool canDelete, ref bool canClone, ref talvilixEnum.DeleteMethod deleteMethod, ref talvilixEnum.VirtualDeleteStatus virtualDeleteStatus)
        {
            UISecurity.TestDetailViewAccess(dataView, out canViewDetails, out canAddNew, out canDelete, out canClone, out deleteMethod, out virtualDeleteStatus);
        }

        public void TestInCellEditingAccess(talvilixDataView dataView, ref bool canUpdate, ref bool canAddNew, ref bool canDelete)
        {
            UISecurity.TestInCellEditingAccess(dataView, out canUpdate, out canAddNew, out canDelete);
        }

        #endregion

        #region UI texts

        /// <summary>
        /// Reads the UI texts: String elements with a code attribute (or elements named by their code).
        /// </summary>
        public void SetUiStrings(XmlNode strings)
        {
            // Existing codes are overwritten and other codes are kept; the dictionary is never
            // cleared.
            if (strings == null) return;
            foreach (XmlNode item in strings.ChildNodes)
                if (item.NodeType == XmlNodeType.Element) _UiStrings[item.Attributes?["code"]?.Value ?? item.Name] = item.InnerText;
        }

        /// <summary>
        /// Reloads the UI texts from the csl_UIStrings table: the server reads it, the client asks the server, which needs
        /// no session, so the login window has its texts.
        /// </summary>
        public virtual void UpdateUiStrings()
        {
            bool errors = false;
            System.Data.DataTable dt;
            // The server reads the table directly through a new talvilixData; the client asks the
            // web service, building the proxy first if needed.
            if (talvilixAppVars.CalledFrom == talvilixEnum.CallOriginEnum.FromServer)
                dt = new talvilixData().GetDataTable("SELECT Code, Text FROM csl_UIStrings", ref errors);
            else
                try { dt = GetTalvilixServerWs().GetUiStrings(); } catch (Exception ex) { talvilixLogger.talvilixFile.LogError(ex, "UpdateUiStrings"); return; }
            // On any failure the existing texts stay unchanged.
            if (errors || dt == null) return;
            // Rows merge into the existing texts, so codes missing from the table keep their
            // earlier text.
            foreach (System.Data.DataRow row in dt.Rows) _UiStrings[Convert.ToString(row["Code"])] = Convert.ToString(row["Text"]);
        }

        /// <summary>
        /// Replaces each {Code} with its UI text; codes with no text stay as they are.
        /// </summary>
        public string TranslateText(string text)
        {
            if (string.IsNullOrEmpty(text) || text.IndexOf('{') < 0) return text;
            // \w+ accepts letters, digits and underscores only. For example, with Save mapped to
            // "Save changes", "{Save} {Missing}" gives "Save changes {Missing}", and "{my-code}"
            // is left untouched.
            return Regex.Replace(text, @"\{(\w+)\}", m => _UiStrings.TryGetValue(m.Groups[1].Value, out string value) ? value : m.Value);
        }

        /// <summary>
        /// Resolves the system values a structure definition names: {CompanyNumber}, {UserNumber}, {UserCode}, {Today}, {Now},
        /// and any other {Code} the hooks' GetResolvedValue answers.
        /// </summary>
        public static string GetResolvedSystemString(string text)
        {
            if (string.IsNullOrEmpty(text) || text.IndexOf('{') < 0) return text;
            // With no application set, the three user codes become empty text, Today and Now still
            // resolve, and every other code stays as it is.
            talvilixApplication app = talvilixAppVars.ThisApp;
            return Regex.Replace(text, @"\{(\w+)\}", m =>
            {
                switch (m.Groups[1].Value)
                {
                    case "CompanyNumber": return app?.CurrentUser?.CompanyNumber ?? string.Empty;
                    case "UserNumber": return app?.CurrentUser?.UserNumber ?? string.Empty;
                    case "UserCode": return app?.CurrentUser?.LogCode ?? string.Empty;
                    // Fixed invariant formats, independent of the Culture setting.
                    case "Today": return DateTime.Today.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture);
                    case "Now": return DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
                }
                // Built-in codes are handled first, so the hook cannot override them. The match
                // here is case-sensitive, and a null answer leaves the placeholder unchanged.
                string resolved = app?.Override.GetResolvedValue(m.Groups[1].Value);
                return resolved ?? m.Value;
            });
        }

        /// <summary>
        /// Lays out the password control of a user form: it must be entered on a new user unless the company sets random passwords.
        /// </summary>
        public static void BuildDataFormWithPassword(talvilixDataForm dataForm)
        {
            talvilixDataFormControl control = dataForm.GetControl("Password");
            if (control == null) return;
            talvilixCompany company = talvilixAppVars.ThisApp?.CurrentUser?.Company;
            // Required only when adding a record, and still required when no company is known; on
            // an edit, IsRequired is set to false.
            control.IsRequired = dataForm.IsAddNew && (company == null || !company.PasswordRegExRandomReset);
        }

        /// <summary>
        /// Checks the password control of a user form: required for a new user unless the company sets random passwords,
        /// and it must fit the company's password rule.
        /// </summary>
        public static void ValidateDataFormWithPassword(talvilixDataForm dataForm, talvilixErrorCollection validationErrors)
        {
            talvilixDataFormControl control = dataForm.GetControl("Password");
            if (control == null) return;
            string password = Convert.ToString(control.Value);
            talvilixCompany company = talvilixAppVars.ThisApp?.CurrentUser?.Company;
            if (string.IsNullOrEmpty(password))
            {
                // An empty password is accepted on an edit, and also on a new record when the
                // company sets random passwords.
                if (dataForm.IsAddNew && (company == null || !company.PasswordRegExRandomReset))
                    validationErrors.Add(talvilixErrorMsg.NotEntered(control.LabelText));
            }
            else if (!string.IsNullOrEmpty(company?.PasswordRegEx) && !Regex.IsMatch(password, company.PasswordRegEx))
            {
                // Regex.IsMatch succeeds on a match anywhere in the password, so the company's
                // pattern decides through its own anchors whether the whole value must fit.
                validationErrors.Add(talvilixErrorMsg.Invalid(control.LabelText));
            }
        }

        #endregion
    }
}
