/*
 * Calls a remote SOAP service for session handling, password changes, data exports, error-log
 * upload, application and version data, and keep-alive. Each operation is offered both as a
 * blocking method and as an event-based asynchronous pair. A blocking method puts its arguments in
 * an object array for Invoke and casts the returned array, where index 0 holds the return value
 * and later indexes hold ref parameters in declared order. An async method creates one
 * SendOrPostCallback per operation on first use, keeps it in a field, and passes it with userState
 * to InvokeAsync. That callback unpacks InvokeCompletedEventArgs and raises the operation's
 * Completed event when a handler is attached. Each blocking method here is marked to send the
 * member named cslSoapHeaderValue as a SOAP header.
 */
namespace TallyProCommon.TpServer {
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    using System.ComponentModel;
    
    
    public partial class cslAppServices : System.Web.Services.Protocols.SoapHttpClientProtocol {

        /// <summary>
        /// Starts the login call without a caller token. It forwards all eleven arguments with a
        /// null userState, so the completion event reports a null UserState.
        /// </summary>
        public void AuthenticateAsLoginResponseObjectAsync(string CompanyCode, string UserCode, string Password, bool IsMultiCompany, int LoginSource, string Platform, string DotNetVersion, string ClientUniqueId, string ClientUserProfile, string AppVersion, string WebServiceUrl) {
            // Forwarding keeps a single code path that builds the request array and registers the
            // callback.
            this.AuthenticateAsLoginResponseObjectAsync(CompanyCode, UserCode, Password, IsMultiCompany, LoginSource, Platform, DotNetVersion, ClientUniqueId, ClientUserProfile, AppVersion, WebServiceUrl, null);
        }

        /// <summary>
        /// Starts the login operation without blocking. The reply arrives through
        /// AuthenticateAsLoginResponseObjectCompleted, raised by
        /// OnAuthenticateAsLoginResponseObjectOperationCompleted. userState comes back unchanged in
        /// the event arguments, so a caller that starts several logins can match each reply to its
        /// request.
        /// </summary>
        public void AuthenticateAsLoginResponseObjectAsync(string CompanyCode, string UserCode, string Password, bool IsMultiCompany, int LoginSource, string Platform, string DotNetVersion, string ClientUniqueId, string ClientUserProfile, string AppVersion, string WebServiceUrl, object userState) {
            // The callback delegate is built on first use and stored in the field, so every later
            // async login reuses that same delegate instead of allocating a new one.
            if ((this.AuthenticateAsLoginResponseObjectOperationCompleted == null)) {
                this.AuthenticateAsLoginResponseObjectOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAuthenticateAsLoginResponseObjectOperationCompleted);
            }
            // Arguments are matched to the remote operation's parameters by position, so this
            // array must keep the same order as the method signature. Reordering it would send,
            // for example, UserCode in the CompanyCode slot without any compile error.
            this.InvokeAsync("AuthenticateAsLoginResponseObject", new object[] {
                        CompanyCode,
                        UserCode,
                        Password,
                        IsMultiCompany,
                        LoginSource,
                        Platform,
                        DotNetVersion,
                        ClientUniqueId,
                        ClientUserProfile,
                        AppVersion,
                        WebServiceUrl}, this.AuthenticateAsLoginResponseObjectOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs when the async call finishes, whether it succeeded, failed or was cancelled; arg is
        /// the InvokeCompletedEventArgs the base class built. When the call was started on a thread
        /// with a synchronization context, such as a UI thread, this runs back on that context.
        /// </summary>
        private void OnAuthenticateAsLoginResponseObjectOperationCompleted(object arg) {
            // When no handler is attached, the reply and any error are discarded.
            if ((this.AuthenticateAsLoginResponseObjectCompleted != null)) {
                // The cast holds because InvokeAsync always completes with
                // InvokeCompletedEventArgs.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results is the whole response array, so the typed event args can read the return
                // value from index 0. A failed call is reported through Error rather than thrown,
                // and reading the result from the event args then rethrows it.
                this.AuthenticateAsLoginResponseObjectCompleted(this, new AuthenticateAsLoginResponseObjectCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// The header attribute makes the client copy the value of the member named
        /// cslSoapHeaderValue into the request header on each call. The method attribute fixes the
        /// SOAPAction, the request and response namespaces, literal encoding and wrapped
        /// parameters, so the body element is named after the operation.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/CloseAuthenticatedSession", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public void CloseAuthenticatedSession() {
            // The empty array sends no parameters and the returned array is ignored. A SOAP fault
            // comes back as a SoapException and a transport failure as a WebException, both thrown
            // from Invoke.
            this.Invoke("CloseAuthenticatedSession", new object[0]);
        }
        
        /// <summary>
        /// Starts closing the session without a caller token; the completion event reports a null
        /// UserState.
        /// </summary>
        public void CloseAuthenticatedSessionAsync() {
            this.CloseAuthenticatedSessionAsync(null);
        }
        
        /// <summary>
        /// Non-blocking close. Completion is reported through CloseAuthenticatedSessionCompleted
        /// with only error, cancellation and userState, since the operation returns nothing.
        /// </summary>
        public void CloseAuthenticatedSessionAsync(object userState) {
            // The delegate is created once and cached for all later close calls on this instance.
            if ((this.CloseAuthenticatedSessionOperationCompleted == null)) {
                this.CloseAuthenticatedSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnCloseAuthenticatedSessionOperationCompleted);
            }
            // The method name string must equal the blocking method's name, because the base class
            // looks up the SOAP metadata, header and action included, by that name.
            this.InvokeAsync("CloseAuthenticatedSession", new object[0], this.CloseAuthenticatedSessionOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion handler for the async close. It receives the base class's
        /// InvokeCompletedEventArgs and raises the event only when a handler is attached.
        /// </summary>
        private void OnCloseAuthenticatedSessionOperationCompleted(object arg) {
            if ((this.CloseAuthenticatedSessionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Plain AsyncCompletedEventArgs are used because there are no Results to expose;
                // subscribers learn only whether the call failed or was cancelled.
                this.CloseAuthenticatedSessionCompleted(this, new System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Returns nothing, so the only outcome a caller sees from the blocking form is whether
        /// Invoke throws.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ValidateAuthenticatedSession", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public void ValidateAuthenticatedSession() {
            // No arguments are sent; the request carries just the header value and the empty
            // wrapped body element.
            this.Invoke("ValidateAuthenticatedSession", new object[0]);
        }
        
        /// <summary>
        /// Starts validation without a caller token; the completion event reports a null UserState.
        /// </summary>
        public void ValidateAuthenticatedSessionAsync() {
            this.ValidateAuthenticatedSessionAsync(null);
        }
        
        /// <summary>
        /// Non-blocking validation. The outcome reaches ValidateAuthenticatedSessionCompleted as an
        /// Error or a Cancelled flag, because there is no return value.
        /// </summary>
        public void ValidateAuthenticatedSessionAsync(object userState) {
            // The delegate is built once per instance and reused on later calls.
            if ((this.ValidateAuthenticatedSessionOperationCompleted == null)) {
                this.ValidateAuthenticatedSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnValidateAuthenticatedSessionOperationCompleted);
            }
            // The name string selects the operation metadata, so it must stay identical to
            // ValidateAuthenticatedSession.
            this.InvokeAsync("ValidateAuthenticatedSession", new object[0], this.ValidateAuthenticatedSessionOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion handler for the async validation. An attached handler receives a set Error
        /// when the call failed.
        /// </summary>
        private void OnValidateAuthenticatedSessionOperationCompleted(object arg) {
            if ((this.ValidateAuthenticatedSessionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // No Results are forwarded because the operation returns nothing.
                this.ValidateAuthenticatedSessionCompleted(this, new System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Returns a string and also round-trips Errors as a ref parameter, so the server can
        /// report a failure flag alongside the data.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetClientRegistrationData", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string GetClientRegistrationData(int RegistrationNumber, ref bool Errors) {
            // Errors is sent as an input value as well as read back, so the caller's starting
            // value becomes part of the request.
            object[] results = this.Invoke("GetClientRegistrationData", new object[] {
                        RegistrationNumber,
                        Errors});
            // The response holds the return value first and the ref parameter second. For example,
            // a reply array of ["abc", true] sets Errors to true and returns "abc".
            Errors = ((bool)(results[1]));
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// The async form takes Errors by value because a ref argument cannot outlive the call. The
        /// server's updated flag comes back only inside the completed event's Results.
        /// </summary>
        public void GetClientRegistrationDataAsync(int RegistrationNumber, bool Errors) {
            this.GetClientRegistrationDataAsync(RegistrationNumber, Errors, null);
        }
        
        /// <summary>
        /// Non-blocking form of GetClientRegistrationData; the reply reaches
        /// GetClientRegistrationDataCompleted together with userState.
        /// </summary>
        public void GetClientRegistrationDataAsync(int RegistrationNumber, bool Errors, object userState) {
            // Callback is created once and cached in its field.
            if ((this.GetClientRegistrationDataOperationCompleted == null)) {
                this.GetClientRegistrationDataOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetClientRegistrationDataOperationCompleted);
            }
            // The two values go in the same order as in the blocking call; that order matches the
            // remote parameters.
            this.InvokeAsync("GetClientRegistrationData", new object[] {
                        RegistrationNumber,
                        Errors}, this.GetClientRegistrationDataOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion handler for the registration-data call; it raises the event only when a
        /// handler is attached.
        /// </summary>
        private void OnGetClientRegistrationDataOperationCompleted(object arg) {
            if ((this.GetClientRegistrationDataCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The full Results array is passed so the typed args can expose both the string at
                // index 0 and the returned flag at index 1.
                this.GetClientRegistrationDataCompleted(this, new GetClientRegistrationDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Sends only newPassword; no user code or current password is in the request, just this
        /// value plus the header. Returns the bool the server puts at index 0.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ChangeUserPassword_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ChangeUserPassword_External(string newPassword) {
            // A single-element array whose position matches the remote operation's only parameter.
            object[] results = this.Invoke("ChangeUserPassword_External", new object[] {
                        newPassword});
            // The cast unboxes the reply's first element as bool.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Starts the change without a caller token; the completion event reports a null UserState.
        /// </summary>
        public void ChangeUserPassword_ExternalAsync(string newPassword) {
            this.ChangeUserPassword_ExternalAsync(newPassword, null);
        }
        
        /// <summary>
        /// Non-blocking form; the bool result arrives in ChangeUserPassword_ExternalCompleted.
        /// </summary>
        public void ChangeUserPassword_ExternalAsync(string newPassword, object userState) {
            // The delegate is built on first use and reused for later calls.
            if ((this.ChangeUserPassword_ExternalOperationCompleted == null)) {
                this.ChangeUserPassword_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnChangeUserPassword_ExternalOperationCompleted);
            }
            // The operation name string must match the blocking method so that the same SOAP
            // metadata is used.
            this.InvokeAsync("ChangeUserPassword_External", new object[] {
                        newPassword}, this.ChangeUserPassword_ExternalOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion handler; when no handler is attached the result is discarded.
        /// </summary>
        private void OnChangeUserPassword_ExternalOperationCompleted(object arg) {
            if ((this.ChangeUserPassword_ExternalCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The typed args read the bool from Results index 0.
                this.ChangeUserPassword_ExternalCompleted(this, new ChangeUserPassword_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Sends a company code, a log code and the multi-company flag, and returns the server's
        /// bool.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ForgottenPassword_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ForgottenPassword_External(string CompanyCode, string LogCode, bool IsMultiCompany) {
            // Argument order CompanyCode, LogCode, IsMultiCompany must match the remote parameter
            // order.
            object[] results = this.Invoke("ForgottenPassword_External", new object[] {
                        CompanyCode,
                        LogCode,
                        IsMultiCompany});
            // The bool return is read from index 0; there are no ref parameters to read back.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Starts the request without a caller token.
        /// </summary>
        public void ForgottenPassword_ExternalAsync(string CompanyCode, string LogCode, bool IsMultiCompany) {
            this.ForgottenPassword_ExternalAsync(CompanyCode, LogCode, IsMultiCompany, null);
        }
        
        /// <summary>
        /// Non-blocking form; the reply reaches ForgottenPassword_ExternalCompleted.
        /// </summary>
        public void ForgottenPassword_ExternalAsync(string CompanyCode, string LogCode, bool IsMultiCompany, object userState) {
            // Callback is cached after its first creation.
            if ((this.ForgottenPassword_ExternalOperationCompleted == null)) {
                this.ForgottenPassword_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnForgottenPassword_ExternalOperationCompleted);
            }
            // The same three values in the same order as the blocking call.
            this.InvokeAsync("ForgottenPassword_External", new object[] {
                        CompanyCode,
                        LogCode,
                        IsMultiCompany}, this.ForgottenPassword_ExternalOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion handler that raises ForgottenPassword_ExternalCompleted when a handler is
        /// attached.
        /// </summary>
        private void OnForgottenPassword_ExternalOperationCompleted(object arg) {
            if ((this.ForgottenPassword_ExternalCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results is forwarded whole so the typed args can expose index 0.
                this.ForgottenPassword_ExternalCompleted(this, new ForgottenPassword_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Returns a structured cslPasswordChangeResponse rather than a bool. changeDifferentUser
        /// travels as an int; this code gives its values no meaning.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ChangeUserPasswordWithValidation_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public cslPasswordChangeResponse ChangeUserPasswordWithValidation_External(string currentPassword, string newPassword, string newPasswordRepeat, int changeDifferentUser) {
            // The four values go in signature order, with the current password first and the
            // repeated new password third.
            object[] results = this.Invoke("ChangeUserPasswordWithValidation_External", new object[] {
                        currentPassword,
                        newPassword,
                        newPasswordRepeat,
                        changeDifferentUser});
            // XmlSerializer turns the reply element into cslPasswordChangeResponse, so that type's
            // serializable members decide which fields the caller sees.
            return ((cslPasswordChangeResponse)(results[0]));
        }
        
        /// <summary>
        /// Starts the change without a caller token.
        /// </summary>
        public void ChangeUserPasswordWithValidation_ExternalAsync(string currentPassword, string newPassword, string newPasswordRepeat, int changeDifferentUser) {
            this.ChangeUserPasswordWithValidation_ExternalAsync(currentPassword, newPassword, newPasswordRepeat, changeDifferentUser, null);
        }
        
        /// <summary>
        /// Non-blocking form; the response object arrives in
        /// ChangeUserPasswordWithValidation_ExternalCompleted.
        /// </summary>
        public void ChangeUserPasswordWithValidation_ExternalAsync(string currentPassword, string newPassword, string newPasswordRepeat, int changeDifferentUser, object userState) {
            // The delegate is built once and reused.
            if ((this.ChangeUserPasswordWithValidation_ExternalOperationCompleted == null)) {
                this.ChangeUserPasswordWithValidation_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnChangeUserPasswordWithValidation_ExternalOperationCompleted);
            }
            // Order must match the blocking call and the remote parameter list.
            this.InvokeAsync("ChangeUserPasswordWithValidation_External", new object[] {
                        currentPassword,
                        newPassword,
                        newPasswordRepeat,
                        changeDifferentUser}, this.ChangeUserPasswordWithValidation_ExternalOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion handler; when no handler is attached the response object is discarded.
        /// </summary>
        private void OnChangeUserPasswordWithValidation_ExternalOperationCompleted(object arg) {
            if ((this.ChangeUserPasswordWithValidation_ExternalCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The typed args read the cslPasswordChangeResponse from Results index 0.
                this.ChangeUserPasswordWithValidation_ExternalCompleted(this, new ChangeUserPasswordWithValidation_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Both string parameters are ref: their values are sent to the server and replaced with
        /// what the server sends back. The bool result is separate.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/LogNewDataExport", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool LogNewDataExport(ref string ExportTitle, ref string NewExportId) {
            // The caller's current ExportTitle and NewExportId go into the request as inputs.
            object[] results = this.Invoke("LogNewDataExport", new object[] {
                        ExportTitle,
                        NewExportId});
            // The reply is ordered return value, ExportTitle, NewExportId. For example, [true,
            // "Monthly", "42"] sets ExportTitle to "Monthly" and NewExportId to "42" and returns
            // true.
            ExportTitle = ((string)(results[1]));
            NewExportId = ((string)(results[2]));
            // The return value is read last but sits at index 0.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// The async form takes both strings by value; the server's updated strings come back only
        /// inside the completed event's Results, at indexes 1 and 2.
        /// </summary>
        public void LogNewDataExportAsync(string ExportTitle, string NewExportId) {
            this.LogNewDataExportAsync(ExportTitle, NewExportId, null);
        }
        
        /// <summary>
        /// Non-blocking form of LogNewDataExport; the reply reaches LogNewDataExportCompleted with
        /// userState.
        /// </summary>
        public void LogNewDataExportAsync(string ExportTitle, string NewExportId, object userState) {
            // Callback created once and cached.
            if ((this.LogNewDataExportOperationCompleted == null)) {
                this.LogNewDataExportOperationCompleted = new System.Threading.SendOrPostCallback(this.OnLogNewDataExportOperationCompleted);
            }
            // Same two values in the same order as the blocking call.
            this.InvokeAsync("LogNewDataExport", new object[] {
                        ExportTitle,
                        NewExportId}, this.LogNewDataExportOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion handler; raises LogNewDataExportCompleted only when a handler is attached.
        /// </summary>
        private void OnLogNewDataExportOperationCompleted(object arg) {
            if ((this.LogNewDataExportCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The whole Results array is passed so the typed args can reach the bool and both
                // returned strings.
                this.LogNewDataExportCompleted(this, new LogNewDataExportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Sends six inputs and returns a bool. TableNames is an int array and is serialized as a
        /// sequence of int elements inside its parameter element.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/StartDataExport", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool StartDataExport(string ExportTitle, string ExportID, int[] TableNames, string Password, string UserEmailAddress, string SmtpServer) {
            // The six values are matched to the remote parameters by position, so the two strings
            // that follow TableNames must stay in Password, UserEmailAddress, SmtpServer order.
            object[] results = this.Invoke("StartDataExport", new object[] {
                        ExportTitle,
                        ExportID,
                        TableNames,
                        Password,
                        UserEmailAddress,
                        SmtpServer});
            // There are no ref parameters; only the bool at index 0 is read.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Starts the export without a caller token.
        /// </summary>
        public void StartDataExportAsync(string ExportTitle, string ExportID, int[] TableNames, string Password, string UserEmailAddress, string SmtpServer) {
            this.StartDataExportAsync(ExportTitle, ExportID, TableNames, Password, UserEmailAddress, SmtpServer, null);
        }
        
        /// <summary>
        /// Non-blocking form; the bool result reaches StartDataExportCompleted.
        /// </summary>
        public void StartDataExportAsync(string ExportTitle, string ExportID, int[] TableNames, string Password, string UserEmailAddress, string SmtpServer, object userState) {
            // Callback is cached after first use.
            if ((this.StartDataExportOperationCompleted == null)) {
                this.StartDataExportOperationCompleted = new System.Threading.SendOrPostCallback(this.OnStartDataExportOperationCompleted);
            }
            // Same six values in the same order as the blocking call.
            this.InvokeAsync("StartDataExport", new object[] {
                        ExportTitle,
                        ExportID,
                        TableNames,
                        Password,
                        UserEmailAddress,
                        SmtpServer}, this.StartDataExportOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion handler; raises StartDataExportCompleted only when a handler is attached.
        /// </summary>
        private void OnStartDataExportOperationCompleted(object arg) {
            if ((this.StartDataExportCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The typed args read the bool from Results index 0.
                this.StartDataExportCompleted(this, new StartDataExportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Takes no arguments and returns an array of cslDataExportDefinition deserialized from the
        /// reply.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetDataExportDefinitions", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public cslDataExportDefinition[] GetDataExportDefinitions() {
            // The empty array sends no parameters; only the header and the wrapped element are
            // sent.
            object[] results = this.Invoke("GetDataExportDefinitions", new object[0]);
            // Index 0 is cast to the array type; the array's contents come entirely from the
            // server.
            return ((cslDataExportDefinition[])(results[0]));
        }
        
        /// <summary>
        /// Starts the fetch without a caller token.
        /// </summary>
        public void GetDataExportDefinitionsAsync() {
            this.GetDataExportDefinitionsAsync(null);
        }
        
        /// <summary>
        /// Non-blocking form; the array arrives in GetDataExportDefinitionsCompleted.
        /// </summary>
        public void GetDataExportDefinitionsAsync(object userState) {
            // Delegate is built on first use and reused.
            if ((this.GetDataExportDefinitionsOperationCompleted == null)) {
                this.GetDataExportDefinitionsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetDataExportDefinitionsOperationCompleted);
            }
            // No arguments; the name string must match GetDataExportDefinitions.
            this.InvokeAsync("GetDataExportDefinitions", new object[0], this.GetDataExportDefinitionsOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion handler that raises GetDataExportDefinitionsCompleted when a handler is
        /// attached.
        /// </summary>
        private void OnGetDataExportDefinitionsOperationCompleted(object arg) {
            if ((this.GetDataExportDefinitionsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results index 0 holds the definitions array for the typed args.
                this.GetDataExportDefinitionsCompleted(this, new GetDataExportDefinitionsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Sends a file name, an email body, an address and an SMTP server name as plain strings,
        /// and returns a bool.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/RequestExportFile", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool RequestExportFile(string ExportFileName, string EmailBody, string UserEmailAddress, string SmtpServer) {
            // Order ExportFileName, EmailBody, UserEmailAddress, SmtpServer must match the remote
            // parameters.
            object[] results = this.Invoke("RequestExportFile", new object[] {
                        ExportFileName,
                        EmailBody,
                        UserEmailAddress,
                        SmtpServer});
            // Only the bool at index 0 is read.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Starts the request without a caller token.
        /// </summary>
        public void RequestExportFileAsync(string ExportFileName, string EmailBody, string UserEmailAddress, string SmtpServer) {
            this.RequestExportFileAsync(ExportFileName, EmailBody, UserEmailAddress, SmtpServer, null);
        }
        
        /// <summary>
        /// Non-blocking form; the reply reaches RequestExportFileCompleted.
        /// </summary>
        public void RequestExportFileAsync(string ExportFileName, string EmailBody, string UserEmailAddress, string SmtpServer, object userState) {
            // Callback is cached in its field.
            if ((this.RequestExportFileOperationCompleted == null)) {
                this.RequestExportFileOperationCompleted = new System.Threading.SendOrPostCallback(this.OnRequestExportFileOperationCompleted);
            }
            // Same four values in the same order as the blocking call.
            this.InvokeAsync("RequestExportFile", new object[] {
                        ExportFileName,
                        EmailBody,
                        UserEmailAddress,
                        SmtpServer}, this.RequestExportFileOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion handler; raises RequestExportFileCompleted only when a handler is attached.
        /// </summary>
        private void OnRequestExportFileOperationCompleted(object arg) {
            if ((this.RequestExportFileCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The bool at Results index 0 is exposed through the typed args.
                this.RequestExportFileCompleted(this, new RequestExportFileCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Sends one export id string and returns the server's bool.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/DeleteExportFile", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool DeleteExportFile(string ExportId) {
            // A single-element argument array.
            object[] results = this.Invoke("DeleteExportFile", new object[] {
                        ExportId});
            // The bool result comes from index 0.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Starts the delete without a caller token.
        /// </summary>
        public void DeleteExportFileAsync(string ExportId) {
            this.DeleteExportFileAsync(ExportId, null);
        }
        
        /// <summary>
        /// Non-blocking form; the reply reaches DeleteExportFileCompleted.
        /// </summary>
        public void DeleteExportFileAsync(string ExportId, object userState) {
            // Delegate is built once and reused.
            if ((this.DeleteExportFileOperationCompleted == null)) {
                this.DeleteExportFileOperationCompleted = new System.Threading.SendOrPostCallback(this.OnDeleteExportFileOperationCompleted);
            }
            // ExportId is the only argument.
            this.InvokeAsync("DeleteExportFile", new object[] {
                        ExportId}, this.DeleteExportFileOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion handler; raises DeleteExportFileCompleted only when a handler is attached.
        /// </summary>
        private void OnDeleteExportFileOperationCompleted(object arg) {
            if ((this.DeleteExportFileCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The typed args read the bool from Results index 0.
                this.DeleteExportFileCompleted(this, new DeleteExportFileCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Takes no arguments and returns a PostcodeLookupApiData object deserialized from the
        /// reply.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetPostcodeLookupApiKey", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public PostcodeLookupApiData GetPostcodeLookupApiKey() {
            // No parameters are sent; the header value is the only input.
            object[] results = this.Invoke("GetPostcodeLookupApiKey", new object[0]);
            // Index 0 is cast to PostcodeLookupApiData.
            return ((PostcodeLookupApiData)(results[0]));
        }
        
        /// <summary>
        /// Starts the fetch without a caller token.
        /// </summary>
        public void GetPostcodeLookupApiKeyAsync() {
            this.GetPostcodeLookupApiKeyAsync(null);
        }
        
        /// <summary>
        /// Non-blocking form; the result arrives in GetPostcodeLookupApiKeyCompleted.
        /// </summary>
        public void GetPostcodeLookupApiKeyAsync(object userState) {
            // Callback is cached after first creation.
            if ((this.GetPostcodeLookupApiKeyOperationCompleted == null)) {
                this.GetPostcodeLookupApiKeyOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetPostcodeLookupApiKeyOperationCompleted);
            }
            // The name string must match GetPostcodeLookupApiKey for the metadata lookup.
            this.InvokeAsync("GetPostcodeLookupApiKey", new object[0], this.GetPostcodeLookupApiKeyOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion handler; raises GetPostcodeLookupApiKeyCompleted only when a handler is
        /// attached.
        /// </summary>
        private void OnGetPostcodeLookupApiKeyOperationCompleted(object arg) {
            if ((this.GetPostcodeLookupApiKeyCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results index 0 holds the PostcodeLookupApiData for the typed args.
                this.GetPostcodeLookupApiKeyCompleted(this, new GetPostcodeLookupApiKeyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Sends an array of error strings in one call and returns a bool.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/UploadLocalErrorLog", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool UploadLocalErrorLog(string[] errors) {
            // The whole string array is one argument, serialized as repeated string elements.
            object[] results = this.Invoke("UploadLocalErrorLog", new object[] {
                        errors});
            // Only the bool at index 0 is read.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Starts the upload without a caller token.
        /// </summary>
        public void UploadLocalErrorLogAsync(string[] errors) {
            this.UploadLocalErrorLogAsync(errors, null);
        }
        
        /// <summary>
        /// Non-blocking form; the result reaches UploadLocalErrorLogCompleted.
        /// </summary>
        public void UploadLocalErrorLogAsync(string[] errors, object userState) {
            // Callback is built once per instance.
            if ((this.UploadLocalErrorLogOperationCompleted == null)) {
                this.UploadLocalErrorLogOperationCompleted = new System.Threading.SendOrPostCallback(this.OnUploadLocalErrorLogOperationCompleted);
            }
            // The array is passed as the single argument, as in the blocking call.
            this.InvokeAsync("UploadLocalErrorLog", new object[] {
                        errors}, this.UploadLocalErrorLogOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion handler; raises UploadLocalErrorLogCompleted only when a handler is attached.
        /// </summary>
        private void OnUploadLocalErrorLogOperationCompleted(object arg) {
            if ((this.UploadLocalErrorLogCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The typed args read the bool from Results index 0.
                this.UploadLocalErrorLogCompleted(this, new UploadLocalErrorLogCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Returns a string and round-trips errors as a ref flag, following the same pattern as
        /// GetClientRegistrationData.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetApplicationData", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string GetApplicationData(ref bool errors) {
            // The caller's current errors value is sent as an input.
            object[] results = this.Invoke("GetApplicationData", new object[] {
                        errors});
            // The reply is ordered string, then flag. For example, ["x", false] clears errors and
            // returns "x".
            errors = ((bool)(results[1]));
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// The async form takes errors by value; the server's flag is only in the completed event's
        /// Results at index 1.
        /// </summary>
        public void GetApplicationDataAsync(bool errors) {
            this.GetApplicationDataAsync(errors, null);
        }
        
        /// <summary>
        /// Non-blocking form; the reply reaches GetApplicationDataCompleted.
        /// </summary>
        public void GetApplicationDataAsync(bool errors, object userState) {
            // Delegate is cached after first use.
            if ((this.GetApplicationDataOperationCompleted == null)) {
                this.GetApplicationDataOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetApplicationDataOperationCompleted);
            }
            // Single argument, matching the blocking call.
            this.InvokeAsync("GetApplicationData", new object[] {
                        errors}, this.GetApplicationDataOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion handler; raises GetApplicationDataCompleted only when a handler is attached.
        /// </summary>
        private void OnGetApplicationDataOperationCompleted(object arg) {
            if ((this.GetApplicationDataCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The full Results array lets the typed args expose both the string and the flag.
                this.GetApplicationDataCompleted(this, new GetApplicationDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Takes no arguments and returns the server's string reply.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/TestResponse", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string TestResponse() {
            // No parameters are sent; the request carries only the header and the wrapped element.
            object[] results = this.Invoke("TestResponse", new object[0]);
            // Index 0 is cast to string.
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// Starts the call without a caller token.
        /// </summary>
        public void TestResponseAsync() {
            this.TestResponseAsync(null);
        }
        
        /// <summary>
        /// Non-blocking form; the string arrives in TestResponseCompleted.
        /// </summary>
        public void TestResponseAsync(object userState) {
            // Callback is cached in its field.
            if ((this.TestResponseOperationCompleted == null)) {
                this.TestResponseOperationCompleted = new System.Threading.SendOrPostCallback(this.OnTestResponseOperationCompleted);
            }
            // The name string must match TestResponse.
            this.InvokeAsync("TestResponse", new object[0], this.TestResponseOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion handler; raises TestResponseCompleted only when a handler is attached.
        /// </summary>
        private void OnTestResponseOperationCompleted(object arg) {
            if ((this.TestResponseCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results index 0 carries the string for the typed args.
                this.TestResponseCompleted(this, new TestResponseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Returns a string array and round-trips two ref flags. The caller's starting values of
        /// both flags are sent, and both are overwritten from the reply.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetLatestProgramVersion", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string[] GetLatestProgramVersion(ref bool versionInfoFileExists, ref bool errors) {
            // The flags go in signature order: versionInfoFileExists, then errors.
            object[] results = this.Invoke("GetLatestProgramVersion", new object[] {
                        versionInfoFileExists,
                        errors});
            // The reply is ordered array, versionInfoFileExists, errors. For example, [["1","2"],
            // true, false] sets versionInfoFileExists to true and errors to false and returns the
            // two-element array.
            versionInfoFileExists = ((bool)(results[1]));
            errors = ((bool)(results[2]));
            // The array return is read from index 0, after both flags have been assigned.
            return ((string[])(results[0]));
        }
        
        /// <summary>
        /// The async form takes both flags by value; the server's values come back only inside the
        /// completed event's Results at indexes 1 and 2.
        /// </summary>
        public void GetLatestProgramVersionAsync(bool versionInfoFileExists, bool errors) {
            this.GetLatestProgramVersionAsync(versionInfoFileExists, errors, null);
        }
        
        /// <summary>
        /// Non-blocking form; the reply reaches GetLatestProgramVersionCompleted with userState.
        /// </summary>
        public void GetLatestProgramVersionAsync(bool versionInfoFileExists, bool errors, object userState) {
            // Delegate is built once and reused.
            if ((this.GetLatestProgramVersionOperationCompleted == null)) {
                this.GetLatestProgramVersionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetLatestProgramVersionOperationCompleted);
            }
            // Same two flags in the same order as the blocking call.
            this.InvokeAsync("GetLatestProgramVersion", new object[] {
                        versionInfoFileExists,
                        errors}, this.GetLatestProgramVersionOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion handler; raises GetLatestProgramVersionCompleted only when a handler is
        /// attached.
        /// </summary>
        private void OnGetLatestProgramVersionOperationCompleted(object arg) {
            if ((this.GetLatestProgramVersionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The whole Results array is passed so the typed args can reach the array and both
                // flags.
                this.GetLatestProgramVersionCompleted(this, new GetLatestProgramVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// A void call with no arguments; apart from an exception from Invoke, the caller learns
        /// nothing from it.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/KeepAlive", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public void KeepAlive() {
            // The reply array is ignored because the operation returns nothing.
            this.Invoke("KeepAlive", new object[0]);
        }
        
        /// <summary>
        /// Starts the keep-alive without a caller token, forwarding a null userState to the
        /// overload that takes one.
        /// </summary>
        public void KeepAliveAsync() {
            this.KeepAliveAsync(null);
        }
    }
}
