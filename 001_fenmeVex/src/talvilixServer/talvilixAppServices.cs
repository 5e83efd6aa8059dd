// SOAP client of the framework application service (document/literal), with the operations the framework calls,
// its session header and the data channel (a to g, the shapes the TallyPro service gives that channel).
using System.ComponentModel;
using System.Web.Services;
using System.Web.Services.Description;
using System.Web.Services.Protocols;
using System.Xml.Serialization;

namespace fenmeVex.talvilixServer
{
    /// <summary>
    /// Deriving from SoapHeader lets the client protocol write an instance of this class into the
    /// SOAP envelope of every method below that carries SoapHeader("talvilixSoapHeaderValue"). The
    /// XmlType and XmlRoot namespaces must stay equal to the service's namespace, or the header
    /// element is written under a name the service does not match to its own header.
    /// </summary>
    [XmlType(Namespace = "http://cysarel.co.uk/")]
    [XmlRoot(Namespace = "http://cysarel.co.uk/", IsNullable = false)]
    public class talvilixSoapHeader : SoapHeader
    {
        /// <summary>
        /// Each of these five string properties becomes a child element of the header named after
        /// the property, and a property left null is omitted from the XML rather than sent as an
        /// empty element.
        /// </summary>
        public string ApplicationID { get; set; }
        public string ProgramCode { get; set; }
        public string CompanyNumber { get; set; }
        public string UserNumber { get; set; }
        public string AuthenticationToken { get; set; }
    }

    /// <summary>
    /// Carried only as the result of GetPostcodeLookupApiKey, where the response element supplies
    /// the root, so only the type namespace is declared.
    /// </summary>
    [XmlType(Namespace = "http://cysarel.co.uk/")]
    public class PostcodeLookupApiData
    {
        public string ApiKey { get; set; }
        public string BaseUrl { get; set; }
    }

    /// <summary>
    /// Filled from the reply of DownloadCustomResources.
    /// </summary>
    [XmlType(Namespace = "http://cysarel.co.uk/")]
    public class talvilixCustomResourceDownload
    {
        /// <summary>
        /// Each byte array travels as base64 text in the XML and is decoded back into an array; a
        /// property whose element is missing from the reply stays null.
        /// </summary>
        public byte[] CustomSplash { get; set; }
        public byte[] CustomStyle { get; set; }
        public byte[] CustomAppIcon { get; set; }
    }

    /// <summary>
    /// One element of the array that GetDataExportDefinitions returns; each of the four strings
    /// maps to an element of the same name in the reply.
    /// </summary>
    [XmlType(Namespace = "http://cysarel.co.uk/")]
    public class talvilixDataExportDefinition
    {
        public string Id { get; set; }
        public string Name { get; set; }
        public string View { get; set; }
        public string AccessLevel { get; set; }
    }

    /// <summary>
    /// The binding name and namespace tie the operations below to the service description.
    /// DesignerCategory("code") makes the IDE open the class as code rather than as a design
    /// surface.
    /// </summary>
    [WebServiceBinding(Name = "talvilixAppServicesSoap", Namespace = "http://cysarel.co.uk/")]
    [DesignerCategory("code")]
    public class talvilixAppServices : fenmeVex.talvilixAppServices
    {
        /// <summary>
        /// Every method marked with SoapHeader("talvilixSoapHeaderValue") reads this property at
        /// the moment it is called, so the header values must be assigned before such a call; a
        /// later change affects later calls only. The attributes refer to the property by its name
        /// as a string, so renaming it means changing every attribute too.
        /// </summary>
        public talvilixSoapHeader talvilixSoapHeaderValue { get; set; }

        public talvilixAppServices()
        {
            // Every new instance starts at the endpoint held in application settings. A caller may
            // assign Url afterwards, and only calls made after that go to the new address.
            this.Url = global::My.Settings.Default.fenmeVex_talvilixServer_talvilixAppServices;
        }

        /// <summary>
        /// The pattern here repeats for each operation: the first string is the SOAPAction sent
        /// with the request, Literal means the XML follows the schema as is, and Wrapped puts the
        /// parameters as child elements inside an element named after the operation.
        /// </summary>
        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/AuthenticateWithLogging2", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public string AuthenticateWithLogging2(string companyCode, string userCode, string password, bool isMultiCompany, int loginSource, string platform, string dotNetFrameworkVersion, string clientUniqueId, string clientUserProfile, string appVersion, string webServiceUrl) {
            // Invoke serializes the array positionally against the parameters, so its order must
            // match the signature exactly. The call blocks until the reply arrives, raises a
            // SoapException if the service returns a fault, and puts the return value in
            // results[0].
            object[] results = this.Invoke("AuthenticateWithLogging2", new object[] {companyCode, userCode, password, isMultiCompany, loginSource, platform, dotNetFrameworkVersion, clientUniqueId, clientUserProfile, appVersion, webServiceUrl});
            // Casting a missing return value gives null here rather than an exception, because
            // string is a reference type.
            return (string)results[0];
        }

        /// <summary>
        /// The operation takes no arguments, so an empty array is passed; the header is still sent.
        /// </summary>
        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/GetPostcodeLookupApiKey", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public PostcodeLookupApiData GetPostcodeLookupApiKey() {
            object[] results = this.Invoke("GetPostcodeLookupApiKey", new object[] {});
            return (PostcodeLookupApiData)results[0];
        }

        /// <summary>
        /// Each string in errors is written as a repeated element inside the wrapper.
        /// </summary>
        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/UploadLocalErrorLog", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public bool UploadLocalErrorLog(string[] errors) {
            // Unboxing with (bool) throws if results[0] is null or is not a boolean, so a
            // malformed reply surfaces as an exception rather than as false.
            object[] results = this.Invoke("UploadLocalErrorLog", new object[] {errors});
            return (bool)results[0];
        }

        /// <summary>
        /// noOfProcessRunning and the other five values are sent as given; the outcome comes back
        /// only as the boolean result.
        /// </summary>
        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/CheckForExistingSession", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public bool CheckForExistingSession(string companyCode, string userCode, string password, bool isMultiCompany, string machineMacAddress, int noOfProcessRunning) {
            object[] results = this.Invoke("CheckForExistingSession", new object[] {companyCode, userCode, password, isMultiCompany, machineMacAddress, noOfProcessRunning});
            return (bool)results[0];
        }

        /// <summary>
        /// A ref parameter travels both ways: the caller's current value of errors is sent in the
        /// request, and the value in the reply replaces it.
        /// </summary>
        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/RetrieveCustomReports", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public System.Data.DataSet RetrieveCustomReports(string selectSql, ref bool errors) {
            // For a reply holding a DataSet and errors set to true, results is [dataSet, true];
            // errors becomes true and the DataSet is returned.
            object[] results = this.Invoke("RetrieveCustomReports", new object[] {selectSql, errors});
            // The first ref value always sits at results[1], after the return value, so this index
            // depends on errors being the only ref parameter.
            errors = (bool)results[1];
            return (System.Data.DataSet)results[0];
        }

        /// <summary>
        /// Same two-way handling of errors as RetrieveCustomReports; the string array is sent as
        /// repeated elements.
        /// </summary>
        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/RetrieveDataFromStoredProc", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public System.Data.DataSet RetrieveDataFromStoredProc(string[] procsAndParameters, ref bool errors) {
            object[] results = this.Invoke("RetrieveDataFromStoredProc", new object[] {procsAndParameters, errors});
            errors = (bool)results[1];
            return (System.Data.DataSet)results[0];
        }

        /// <summary>
        /// The XML command goes as a single string element, so its markup is escaped inside the
        /// request rather than embedded as child nodes.
        /// </summary>
        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/RecordKeyValuePairs", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public bool RecordKeyValuePairs(string xmlCommand) {
            object[] results = this.Invoke("RecordKeyValuePairs", new object[] {xmlCommand});
            return (bool)results[0];
        }

        /// <summary>
        /// newId is in and out: whatever the caller holds is sent, then overwritten from the reply.
        /// </summary>
        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/RecordLogging", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public bool RecordLogging(string programName, string description, string details, ref int newId) {
            object[] results = this.Invoke("RecordLogging", new object[] {programName, description, details, newId});
            // For example, a caller passing 0 that gets the reply [true, 57] ends with newId 57
            // and a return of true.
            newId = (int)results[1];
            return (bool)results[0];
        }

        /// <summary>
        /// Two web methods on one binding need distinct message names, so this overload is
        /// published as RecordLogging1; the action URI, MessageName and the name given to Invoke
        /// all use that name.
        /// </summary>
        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/RecordLogging1", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        [System.Web.Services.WebMethod(MessageName="RecordLogging1")]
        public bool RecordLogging(string[] sqls) {
            // The string given to Invoke must stay equal to the MessageName above, so that the
            // single string-array parameter is serialized for this overload and not the other's
            // four.
            object[] results = this.Invoke("RecordLogging1", new object[] {sqls});
            return (bool)results[0];
        }

        /// <summary>
        /// Same errors round trip as RetrieveCustomReports.
        /// </summary>
        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/RetrieveScalarValue", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public object RetrieveScalarValue(string selectSql, ref bool errors) {
            object[] results = this.Invoke("RetrieveScalarValue", new object[] {selectSql, errors});
            errors = (bool)results[1];
            // results[0] is returned without a cast, so its runtime type is whatever the
            // serializer built from the reply, and callers must check it before use.
            return results[0];
        }

        /// <summary>
        /// sortedString is sent exactly as given; errors is copied back from results[1].
        /// </summary>
        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/RecordLocking", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public bool RecordLocking(string sortedString, ref bool errors) {
            object[] results = this.Invoke("RecordLocking", new object[] {sortedString, errors});
            errors = (bool)results[1];
            return (bool)results[0];
        }

        /// <summary>
        /// No user argument is sent, so anything that tells the service whose password to change
        /// can come only from the header object.
        /// </summary>
        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/ChangeUserPassword_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public bool ChangeUserPassword_External(string newPassword) {
            object[] results = this.Invoke("ChangeUserPassword_External", new object[] {newPassword});
            return (bool)results[0];
        }

        /// <summary>
        /// Both parameters are ref, so both are sent and both are replaced from the reply.
        /// </summary>
        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/LogNewDataExport", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public bool LogNewDataExport(ref string exportTitle, ref string newExportId) {
            // The out values arrive after the return value in declaration order: for a reply
            // [true, "T2", "X9"], exportTitle becomes "T2" and newExportId becomes "X9".
            object[] results = this.Invoke("LogNewDataExport", new object[] {exportTitle, newExportId});
            exportTitle = (string)results[1];
            newExportId = (string)results[2];
            return (bool)results[0];
        }

        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/StartDataExport", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public bool StartDataExport(string exportTitle, string exportId, int[] tableNames, string password, string userEmailAddress, string smtpServer) {
            // tableNames is an int array and is sent as repeated integer elements in the order
            // given.
            object[] results = this.Invoke("StartDataExport", new object[] {exportTitle, exportId, tableNames, password, userEmailAddress, smtpServer});
            return (bool)results[0];
        }

        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/GetApplicationData", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public string GetApplicationData(ref bool errors) {
            // The only argument is the caller's current errors value; the returned string and the
            // new errors value both come from the reply.
            object[] results = this.Invoke("GetApplicationData", new object[] {errors});
            errors = (bool)results[1];
            return (string)results[0];
        }

        /// <summary>
        /// Takes no arguments and returns the reply's string, so it exercises the endpoint and the
        /// header without any data.
        /// </summary>
        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/TestResponse", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public string TestResponse() {
            object[] results = this.Invoke("TestResponse", new object[] {});
            return (string)results[0];
        }

        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/SendEmail", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public bool SendEmail(string fromAddress, string fromDisplayName, string[] toAddress, string[] ccAddress, string[] bccAddress, string subject, string body, byte priority, object[] attachmentData, string[] attachmentNames, string smtpServer, byte format) {
            // All twelve values are sent in signature order; the elements of attachmentData are
            // written according to their runtime types, so each must be a type the XML serializer
            // can write.
            object[] results = this.Invoke("SendEmail", new object[] {fromAddress, fromDisplayName, toAddress, ccAddress, bccAddress, subject, body, priority, attachmentData, attachmentNames, smtpServer, format});
            return (bool)results[0];
        }

        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/GetLatestProgramVersion", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public string[] GetLatestProgramVersion(ref bool versionInfoFileExists, ref bool errors) {
            // The two ref values come back as results[1] and results[2] in declaration order: a
            // reply [versions, true, false] sets versionInfoFileExists to true and errors to
            // false.
            object[] results = this.Invoke("GetLatestProgramVersion", new object[] {versionInfoFileExists, errors});
            versionInfoFileExists = (bool)results[1];
            errors = (bool)results[2];
            return (string[])results[0];
        }

        /// <summary>
        /// The result arrives as an XmlNode, so the caller gets the raw XML of the reply's result
        /// element to read itself.
        /// </summary>
        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/GetLatestProgramUpdate", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public System.Xml.XmlNode GetLatestProgramUpdate(string calledFrom, string userAccessLevel, string versionCurrent, ref bool errors) {
            object[] results = this.Invoke("GetLatestProgramUpdate", new object[] {calledFrom, userAccessLevel, versionCurrent, errors});
            errors = (bool)results[1];
            return (System.Xml.XmlNode)results[0];
        }

        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/GetUpdateInstaller", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public byte[] GetUpdateInstaller(bool fullUpdateRequired, ref string fileExtension, ref bool errors) {
            // fileExtension is sent and then replaced by results[1]; errors is replaced by
            // results[2]; the byte array itself is results[0].
            object[] results = this.Invoke("GetUpdateInstaller", new object[] {fullUpdateRequired, fileExtension, errors});
            fileExtension = (string)results[1];
            errors = (bool)results[2];
            return (byte[])results[0];
        }

        /// <summary>
        /// The reply's object is deserialized into talvilixCustomResourceDownload by matching its
        /// element names to the property names.
        /// </summary>
        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/DownloadCustomResources", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public talvilixCustomResourceDownload DownloadCustomResources() {
            object[] results = this.Invoke("DownloadCustomResources", new object[] {});
            return (talvilixCustomResourceDownload)results[0];
        }

        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/KeepAlive", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public void KeepAlive() {
            // Although the method returns nothing, Invoke still waits for the reply and still
            // throws on a fault, so the caller is held for the whole round trip; KeepAliveAsync
            // below avoids that wait.
            object[] results = this.Invoke("KeepAlive", new object[] {});
        }

        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/HashAllPasswords", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public bool HashAllPasswords() {
            // HashAllPasswordsAsync sends the same operation without waiting.
            object[] results = this.Invoke("HashAllPasswords", new object[] {});
            return (bool)results[0];
        }

        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/CloseAuthenticatedSession", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public void CloseAuthenticatedSession() {
            // Same blocking behaviour as KeepAlive; the empty results array is not used.
            object[] results = this.Invoke("CloseAuthenticatedSession", new object[] {});
        }

        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/GetDataExportDefinitions", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public talvilixDataExportDefinition[] GetDataExportDefinitions() {
            // The cast accepts a null or empty array, so callers must handle both.
            object[] results = this.Invoke("GetDataExportDefinitions", new object[] {});
            return (talvilixDataExportDefinition[])results[0];
        }

        /// <summary>
        /// The returned string is passed back to the caller unchanged.
        /// </summary>
        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/PreAuthenticateConfig", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public string PreAuthenticateConfig() {
            object[] results = this.Invoke("PreAuthenticateConfig", new object[] {});
            return (string)results[0];
        }

        /// <summary>
        /// The only operation here without the SoapHeader attribute, so its request goes out with
        /// no session header and it can be called before talvilixSoapHeaderValue is filled.
        /// </summary>
        [SoapDocumentMethod("http://cysarel.co.uk/GetUiStrings", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public System.Data.DataTable GetUiStrings() {
            // The result is deserialized into a DataTable from the schema and rows carried in the
            // reply.
            object[] results = this.Invoke("GetUiStrings", new object[] {});
            return (System.Data.DataTable)results[0];
        }

        /// <summary>
        /// companyCode, logCode and isMultiCompany are sent along with the header; only the boolean
        /// result comes back.
        /// </summary>
        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/ForgottenPassword_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public bool ForgottenPassword_External(string companyCode, string logCode, bool isMultiCompany) {
            object[] results = this.Invoke("ForgottenPassword_External", new object[] {companyCode, logCode, isMultiCompany});
            return (bool)results[0];
        }

        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/a", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public System.Data.DataSet a(string a1, ref bool a2) {
            // Same shape as RetrieveCustomReports: one string sent, a2 sent and then replaced from
            // results[1], and a DataSet returned.
            object[] results = this.Invoke("a", new object[] {a1, a2});
            a2 = (bool)results[1];
            return (System.Data.DataSet)results[0];
        }

        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/b", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public System.Data.DataSet b(string[] b1, ref bool b2) {
            // Same shape as RetrieveDataFromStoredProc: a string array and a ref bool go out, and
            // b2 is overwritten from results[1].
            object[] results = this.Invoke("b", new object[] {b1, b2});
            b2 = (bool)results[1];
            return (System.Data.DataSet)results[0];
        }

        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/c", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public bool c(string c1) {
            // Same shape as RecordKeyValuePairs: one string in, one boolean out.
            object[] results = this.Invoke("c", new object[] {c1});
            return (bool)results[0];
        }

        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/d", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public bool d(string d1, string d2, string d3, ref int d4, ref object d5) {
            // Five values are sent, including the caller's current d4 and d5; the reply's return
            // value is results[0].
            object[] results = this.Invoke("d", new object[] {d1, d2, d3, d4, d5});
            // d4 is unboxed as int from results[1], so a null or non-integer value throws here.
            d4 = (int)results[1];
            // d5 is assigned from results[2] without a cast, so it holds whatever type the
            // serializer produced.
            d5 = results[2];
            return (bool)results[0];
        }

        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/e", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public object e(string e1, ref bool e2) {
            // Same shape as RetrieveScalarValue: the result is returned as an uncast object and e2
            // is copied back from results[1].
            object[] results = this.Invoke("e", new object[] {e1, e2});
            e2 = (bool)results[1];
            return results[0];
        }

        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/f", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public bool f(string[] f1) {
            // Same shape as RecordLogging1: one string array in, one boolean out.
            object[] results = this.Invoke("f", new object[] {f1});
            return (bool)results[0];
        }

        [SoapHeader("talvilixSoapHeaderValue")]
        [SoapDocumentMethod("http://cysarel.co.uk/g", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=SoapBindingUse.Literal, ParameterStyle=SoapParameterStyle.Wrapped)]
        public bool g(string g1, ref bool g2) {
            object[] results = this.Invoke("g", new object[] {g1, g2});
            // Same shape as RecordLocking: g2 is sent and then replaced from results[1].
            g2 = (bool)results[1];
            return (bool)results[0];
        }

        public void StartDataExportAsync(string exportTitle, string exportId, int[] tableNames, string password, string userEmailAddress, string smtpServer)
        {
            // InvokeAsync returns at once and the completion callback ignores its argument, so the
            // boolean result and any error carried to it are never read; callers learn nothing
            // about the outcome from this method.
            this.InvokeAsync("StartDataExport", new object[] {exportTitle, exportId, tableNames, password, userEmailAddress, smtpServer}, _ => { }, null);
        }

        public void KeepAliveAsync()
        {
            // Sends KeepAlive without blocking; unlike KeepAlive above, a fault here reaches only
            // the empty callback and is not thrown to the caller.
            this.InvokeAsync("KeepAlive", new object[0], _ => { }, null);
        }

        public void HashAllPasswordsAsync()
        {
            // Fire-and-forget form of HashAllPasswords, so its boolean result is never seen.
            this.InvokeAsync("HashAllPasswords", new object[0], _ => { }, null);
        }
    }
}
