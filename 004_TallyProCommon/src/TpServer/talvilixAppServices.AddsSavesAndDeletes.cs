/*
 * Each method here wraps one remote SOAP operation on a partial client class: saving jobs and cost
 * defaults, checking cost codes, setting up a company, adding and deleting clients, jobs, cost
 * defaults and work types, recording actions and updating configuration. A blocking form calls the
 * base class Invoke, waits for the reply and unboxes the returned object array, with the return
 * value first and any ref values after it. Async forms call InvokeAsync and return at once. When
 * the reply arrives, an On...OperationCompleted callback raises the matching Completed event with
 * typed args. Each callback delegate is created on first async use and kept in a field for later
 * calls. Most blocking methods send the value of the talvilixSoapHeaderValue member as a SOAP
 * header.
 */
namespace TallyProCommon.TpServer {
    using System.Web.Services;
    using System.ComponentModel;
    using System.Web.Services.Protocols;
    using System;
    using System.Xml.Serialization;


    public partial class cslAppServices : System.Web.Services.Protocols.SoapHttpClientProtocol {

        /// <summary>
        /// Starts the request without blocking and returns before the server answers. errors is a
        /// plain value here, so it is sent as given and this method cannot hand a changed value
        /// back to the caller. The outcome reaches the caller only through
        /// OnGetWorkInProgressOperationCompleted and the GetWorkInProgressCompleted event.
        /// </summary>
        public void GetWorkInProgressAsync(string jobInst, bool errors, object userState) {
            // The SendOrPostCallback is built once per client instance and cached in this field,
            // so repeated async calls reuse one delegate instead of allocating a new one each
            // time.
            if ((this.GetWorkInProgressOperationCompleted == null)) {
                this.GetWorkInProgressOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetWorkInProgressOperationCompleted);
            }
            // InvokeAsync finds the operation by the name "GetWorkInProgress" and serializes the
            // array by position, so jobInst then errors must follow that operation's parameter
            // order. userState comes back unchanged in the completion args, and it is the key
            // CancelAsync takes to cancel this call.
            this.InvokeAsync("GetWorkInProgress", new object[] {
                        jobInst,
                        errors}, this.GetWorkInProgressOperationCompleted, userState);
        }

        /// <summary>
        /// Runs once the async call finishes, posted to the synchronization context captured when
        /// the call started, for example the UI thread of a forms application. arg is the
        /// InvokeCompletedEventArgs the base class built for this call.
        /// </summary>
        private void OnGetWorkInProgressOperationCompleted(object arg) {
            // With no handler subscribed the result is dropped, and so is any Error. Nothing is
            // thrown, so a failed call can go unnoticed.
            if ((this.GetWorkInProgressCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results, Error, Cancelled and UserState are copied into the typed args. Handlers
                // should check Error and Cancelled before they use the result.
                this.GetWorkInProgressCompleted(this, new GetWorkInProgressCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Document/literal, wrapped style: the request body is one element named after the
        /// operation, with child elements named after the parameters. Renaming jobInst or changing
        /// its type changes the message the server receives. The SoapHeader attribute sends the
        /// value of the talvilixSoapHeaderValue member as a header on this call.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/SaveJob", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SaveJob(string jobInst) {
            // Invoke blocks until the response arrives. A SOAP fault surfaces as a SoapException
            // and a transport failure as a WebException, so a false return means only that the
            // server answered false.
            object[] results = this.Invoke("SaveJob", new object[] {
                        jobInst});
            // results holds just the return value here, since SaveJob has no ref parameters. The
            // cast unboxes that single element into the bool the server sent.
            return ((bool)(results[0]));
        }

        /// <summary>
        /// This overload passes null as userState, so a SaveJobCompleted handler cannot tell this
        /// call from other SaveJob calls by their state.
        /// </summary>
        public void SaveJobAsync(string jobInst) {
            this.SaveJobAsync(jobInst, null);
        }

        /// <summary>
        /// Same flow as the blocking SaveJob, but the call returns at once and the bool arrives
        /// later in SaveJobCompleted. Exceptions do not reach the caller here; they come back in
        /// the event args' Error.
        /// </summary>
        public void SaveJobAsync(string jobInst, object userState) {
            // The null check takes no lock. If two threads start at the same moment, each may
            // create a delegate. Both point at the same handler, and whichever is stored last is
            // the one kept.
            if ((this.SaveJobOperationCompleted == null)) {
                this.SaveJobOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSaveJobOperationCompleted);
            }
            // The argument array matches the blocking form element for element, so the server sees
            // the same request body whichever form is used.
            this.InvokeAsync("SaveJob", new object[] {
                        jobInst}, this.SaveJobOperationCompleted, userState);
        }

        /// <summary>
        /// Converts the base-class completion into SaveJobCompleted. The server's bool is in
        /// invokeArgs.Results at index 0.
        /// </summary>
        private void OnSaveJobOperationCompleted(object arg) {
            if ((this.SaveJobCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SaveJobCompleted(this, new SaveJobCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// errors is a ref parameter: its current value is sent with the request, and the server's
        /// value replaces it on return. The caller's variable therefore carries the server's errors
        /// flag after the call, whatever it held before.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/CostSpecificCodeExists", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool CostSpecificCodeExists(string mainCode, string costCode, ref bool errors) {
            // mainCode, costCode and errors are sent in signature order. The response is unpacked
            // into an array that holds the return value and then the ref value.
            object[] results = this.Invoke("CostSpecificCodeExists", new object[] {
                        mainCode,
                        costCode,
                        errors});
            // results[1] is the returned errors value and results[0] the return value. For
            // example, if the server replies exists true and errors false, results is {true,
            // false}, errors becomes false and the method returns true. errors is written before
            // the return value is unboxed.
            errors = ((bool)(results[1]));
            return ((bool)(results[0]));
        }

        /// <summary>
        /// The async form takes errors by value because a ref cannot outlive the call. The caller's
        /// variable is never written back, and the server's errors value is reported only through
        /// CostSpecificCodeExistsCompleted.
        /// </summary>
        public void CostSpecificCodeExistsAsync(string mainCode, string costCode, bool errors) {
            this.CostSpecificCodeExistsAsync(mainCode, costCode, errors, null);
        }

        /// <summary>
        /// Routes the completion through OnCostSpecificCodeExistsOperationCompleted, which passes
        /// userState back so concurrent checks can be told apart.
        /// </summary>
        public void CostSpecificCodeExistsAsync(string mainCode, string costCode, bool errors, object userState) {
            if ((this.CostSpecificCodeExistsOperationCompleted == null)) {
                this.CostSpecificCodeExistsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnCostSpecificCodeExistsOperationCompleted);
            }
            // The three values go in the same order as the blocking form, so the server receives
            // the same request either way.
            this.InvokeAsync("CostSpecificCodeExists", new object[] {
                        mainCode,
                        costCode,
                        errors}, this.CostSpecificCodeExistsOperationCompleted, userState);
        }

        /// <summary>
        /// Raises CostSpecificCodeExistsCompleted with the raw Results array. That array holds both
        /// the exists flag and the errors flag that the blocking form would have split apart.
        /// </summary>
        private void OnCostSpecificCodeExistsOperationCompleted(object arg) {
            if ((this.CostSpecificCodeExistsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.CostSpecificCodeExistsCompleted(this, new CostSpecificCodeExistsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Unlike CostSpecificCodeExists, this takes only costCode and returns a string rather than
        /// a bool. errors still travels both ways as a ref value.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/CostSpecificCodeExists_2", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string CostSpecificCodeExists_2(string costCode, ref bool errors) {
            // Only two values are sent, costCode then errors. The operation name string must stay
            // in step with the SOAP attribute above for the request to reach the right server
            // method.
            object[] results = this.Invoke("CostSpecificCodeExists_2", new object[] {
                        costCode,
                        errors});
            // Same layout as above: results[1] holds the new errors value and results[0] the
            // string result. Casting to string does not unbox, so a null element gives a null
            // return instead of an exception.
            errors = ((bool)(results[1]));
            return ((string)(results[0]));
        }

        /// <summary>
        /// Passes null as userState. errors is sent by value and is not written back to the caller.
        /// </summary>
        public void CostSpecificCodeExists_2Async(string costCode, bool errors) {
            this.CostSpecificCodeExists_2Async(costCode, errors, null);
        }

        /// <summary>
        /// Uses its own cached delegate field, separate from CostSpecificCodeExists, so each
        /// operation's completion event fires only for its own calls.
        /// </summary>
        public void CostSpecificCodeExists_2Async(string costCode, bool errors, object userState) {
            if ((this.CostSpecificCodeExists_2OperationCompleted == null)) {
                this.CostSpecificCodeExists_2OperationCompleted = new System.Threading.SendOrPostCallback(this.OnCostSpecificCodeExists_2OperationCompleted);
            }
            this.InvokeAsync("CostSpecificCodeExists_2", new object[] {
                        costCode,
                        errors}, this.CostSpecificCodeExists_2OperationCompleted, userState);
        }

        /// <summary>
        /// Passes the results through to CostSpecificCodeExists_2Completed. With no subscriber, the
        /// returned string and any error are discarded.
        /// </summary>
        private void OnCostSpecificCodeExists_2OperationCompleted(object arg) {
            if ((this.CostSpecificCodeExists_2Completed != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.CostSpecificCodeExists_2Completed(this, new CostSpecificCodeExists_2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Sends costDefaultInst as the only value and carries the SOAP header like the other save
        /// and add calls.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/SaveCostDefault", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SaveCostDefault(string costDefaultInst) {
            // Blocks until the server replies. A fault throws instead of returning false.
            object[] results = this.Invoke("SaveCostDefault", new object[] {
                        costDefaultInst});
            // Unboxes the single returned element as the save result.
            return ((bool)(results[0]));
        }

        /// <summary>
        /// Passes null as userState, so a completion handler gets no state with which to match this
        /// call.
        /// </summary>
        public void SaveCostDefaultAsync(string costDefaultInst) {
            this.SaveCostDefaultAsync(costDefaultInst, null);
        }

        /// <summary>
        /// Returns immediately. The bool arrives later in SaveCostDefaultCompleted on the caller's
        /// synchronization context.
        /// </summary>
        public void SaveCostDefaultAsync(string costDefaultInst, object userState) {
            if ((this.SaveCostDefaultOperationCompleted == null)) {
                this.SaveCostDefaultOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSaveCostDefaultOperationCompleted);
            }
            this.InvokeAsync("SaveCostDefault", new object[] {
                        costDefaultInst}, this.SaveCostDefaultOperationCompleted, userState);
        }

        /// <summary>
        /// Has the same shape as the other completion callbacks, and it likewise discards the
        /// outcome when SaveCostDefaultCompleted has no handler.
        /// </summary>
        private void OnSaveCostDefaultOperationCompleted(object arg) {
            if ((this.SaveCostDefaultCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SaveCostDefaultCompleted(this, new SaveCostDefaultCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// This method and ConfigureNewCompanyExtended carry no SoapHeaderAttribute, so
        /// talvilixSoapHeaderValue is not sent with them. Every other call here does send it.
        /// Adding the attribute would change what the server receives for company setup.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ConfigureNewCompany", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ConfigureNewCompany(string programCode, string companyNumber, byte costingType, string initialUserFirstName, string initialUserLastName, byte periodUsage, byte periodType, byte numberOfPeriods, byte currentPeriod, System.DateTime periodStart, bool useWorkTypes, byte subCodeUsage) {
            // Twelve values are sent by position. The byte parameters limit each of those values
            // to 0 to 255: numberOfPeriods 12 and currentPeriod 1 fit, while 300 could be passed
            // only through an unchecked cast that would wrap it to 44. periodStart goes out as an
            // XML dateTime.
            object[] results = this.Invoke("ConfigureNewCompany", new object[] {
                        programCode,
                        companyNumber,
                        costingType,
                        initialUserFirstName,
                        initialUserLastName,
                        periodUsage,
                        periodType,
                        numberOfPeriods,
                        currentPeriod,
                        periodStart,
                        useWorkTypes,
                        subCodeUsage});
            // results has one element here, the success flag, because this operation has no ref
            // parameters.
            return ((bool)(results[0]));
        }

        /// <summary>
        /// Forwards all twelve values unchanged, with null as userState.
        /// </summary>
        public void ConfigureNewCompanyAsync(string programCode, string companyNumber, byte costingType, string initialUserFirstName, string initialUserLastName, byte periodUsage, byte periodType, byte numberOfPeriods, byte currentPeriod, System.DateTime periodStart, bool useWorkTypes, byte subCodeUsage) {
            this.ConfigureNewCompanyAsync(programCode, companyNumber, costingType, initialUserFirstName, initialUserLastName, periodUsage, periodType, numberOfPeriods, currentPeriod, periodStart, useWorkTypes, subCodeUsage, null);
        }

        /// <summary>
        /// The parameter list matches the blocking form exactly, plus userState at the end.
        /// </summary>
        public void ConfigureNewCompanyAsync(string programCode, string companyNumber, byte costingType, string initialUserFirstName, string initialUserLastName, byte periodUsage, byte periodType, byte numberOfPeriods, byte currentPeriod, System.DateTime periodStart, bool useWorkTypes, byte subCodeUsage, object userState) {
            if ((this.ConfigureNewCompanyOperationCompleted == null)) {
                this.ConfigureNewCompanyOperationCompleted = new System.Threading.SendOrPostCallback(this.OnConfigureNewCompanyOperationCompleted);
            }
            // This array must list the same twelve values in the same order as the blocking form.
            // Swapping two byte arguments, such as periodType and periodUsage, would still compile
            // and serialize, but the server would read each value as the other.
            this.InvokeAsync("ConfigureNewCompany", new object[] {
                        programCode,
                        companyNumber,
                        costingType,
                        initialUserFirstName,
                        initialUserLastName,
                        periodUsage,
                        periodType,
                        numberOfPeriods,
                        currentPeriod,
                        periodStart,
                        useWorkTypes,
                        subCodeUsage}, this.ConfigureNewCompanyOperationCompleted, userState);
        }

        /// <summary>
        /// Raises ConfigureNewCompanyCompleted with the success flag in Results at index 0.
        /// </summary>
        private void OnConfigureNewCompanyOperationCompleted(object arg) {
            if ((this.ConfigureNewCompanyCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ConfigureNewCompanyCompleted(this, new ConfigureNewCompanyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Adds initialUserInitials and initialUserEmail after the last name, and a ref returnInfo
        /// at the end, for fifteen values in all. returnInfo's current value is sent with the
        /// request and then replaced by the server's reply.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ConfigureNewCompanyExtended", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ConfigureNewCompanyExtended(string programCode, string companyNumber, byte costingType, string initialUserFirstName, string initialUserLastName, string initialUserInitials, string initialUserEmail, byte periodUsage, byte periodType, byte numberOfPeriods, byte currentPeriod, System.DateTime periodStart, bool useWorkTypes, byte subCodeUsage, ref string returnInfo) {
            // The order here is fixed by the signature. initialUserInitials and initialUserEmail
            // sit between initialUserLastName and periodUsage, not at the end.
            object[] results = this.Invoke("ConfigureNewCompanyExtended", new object[] {
                        programCode,
                        companyNumber,
                        costingType,
                        initialUserFirstName,
                        initialUserLastName,
                        initialUserInitials,
                        initialUserEmail,
                        periodUsage,
                        periodType,
                        numberOfPeriods,
                        currentPeriod,
                        periodStart,
                        useWorkTypes,
                        subCodeUsage,
                        returnInfo});
            // results[1] carries returnInfo and results[0] the success flag. Because the element
            // is cast to string, a null reply sets returnInfo to null rather than keeping the
            // caller's earlier text.
            returnInfo = ((string)(results[1]));
            return ((bool)(results[0]));
        }

        /// <summary>
        /// returnInfo is taken by value here, so the async path never changes the caller's
        /// variable. Its value is still sent to the server as the fifteenth element.
        /// </summary>
        public void ConfigureNewCompanyExtendedAsync(string programCode, string companyNumber, byte costingType, string initialUserFirstName, string initialUserLastName, string initialUserInitials, string initialUserEmail, byte periodUsage, byte periodType, byte numberOfPeriods, byte currentPeriod, System.DateTime periodStart, bool useWorkTypes, byte subCodeUsage, string returnInfo) {
            this.ConfigureNewCompanyExtendedAsync(programCode, companyNumber, costingType, initialUserFirstName, initialUserLastName, initialUserInitials, initialUserEmail, periodUsage, periodType, numberOfPeriods, currentPeriod, periodStart, useWorkTypes, subCodeUsage, returnInfo, null);
        }

        /// <summary>
        /// Starts the fifteen-value request and returns at once. Both the flag and the returned
        /// text come back in the completion Results.
        /// </summary>
        public void ConfigureNewCompanyExtendedAsync(string programCode, string companyNumber, byte costingType, string initialUserFirstName, string initialUserLastName, string initialUserInitials, string initialUserEmail, byte periodUsage, byte periodType, byte numberOfPeriods, byte currentPeriod, System.DateTime periodStart, bool useWorkTypes, byte subCodeUsage, string returnInfo, object userState) {
            if ((this.ConfigureNewCompanyExtendedOperationCompleted == null)) {
                this.ConfigureNewCompanyExtendedOperationCompleted = new System.Threading.SendOrPostCallback(this.OnConfigureNewCompanyExtendedOperationCompleted);
            }
            // Keeps the same fifteen-element order as the blocking form, so both forms produce the
            // same request body.
            this.InvokeAsync("ConfigureNewCompanyExtended", new object[] {
                        programCode,
                        companyNumber,
                        costingType,
                        initialUserFirstName,
                        initialUserLastName,
                        initialUserInitials,
                        initialUserEmail,
                        periodUsage,
                        periodType,
                        numberOfPeriods,
                        currentPeriod,
                        periodStart,
                        useWorkTypes,
                        subCodeUsage,
                        returnInfo}, this.ConfigureNewCompanyExtendedOperationCompleted, userState);
        }

        /// <summary>
        /// Raises ConfigureNewCompanyExtendedCompleted. Results holds the flag at index 0 and
        /// returnInfo at index 1.
        /// </summary>
        private void OnConfigureNewCompanyExtendedOperationCompleted(object arg) {
            if ((this.ConfigureNewCompanyExtendedCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ConfigureNewCompanyExtendedCompleted(this, new ConfigureNewCompanyExtendedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// tpCompanyInst, code and newClientInst are sent as strings in that order. The method only
        /// reports the server's bool and changes none of its arguments.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/AddClient", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool AddClient(string tpCompanyInst, string code, string newClientInst) {
            // Blocks on the call. A fault surfaces as an exception, not as a false return.
            object[] results = this.Invoke("AddClient", new object[] {
                        tpCompanyInst,
                        code,
                        newClientInst});
            // Unboxes the single returned flag.
            return ((bool)(results[0]));
        }

        /// <summary>
        /// Passes null as userState to the full overload.
        /// </summary>
        public void AddClientAsync(string tpCompanyInst, string code, string newClientInst) {
            this.AddClientAsync(tpCompanyInst, code, newClientInst, null);
        }

        /// <summary>
        /// Lets callers tag the call with userState so that AddClientCompleted handlers can match
        /// replies to requests.
        /// </summary>
        public void AddClientAsync(string tpCompanyInst, string code, string newClientInst, object userState) {
            if ((this.AddClientOperationCompleted == null)) {
                this.AddClientOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAddClientOperationCompleted);
            }
            // The three strings go in the same order as the blocking form.
            this.InvokeAsync("AddClient", new object[] {
                        tpCompanyInst,
                        code,
                        newClientInst}, this.AddClientOperationCompleted, userState);
        }

        /// <summary>
        /// Raises AddClientCompleted, or does nothing when no handler is attached.
        /// </summary>
        private void OnAddClientOperationCompleted(object arg) {
            if ((this.AddClientCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.AddClientCompleted(this, new AddClientCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Takes the same first two values as AddClient but no instance string. Only tpCompanyInst
        /// and code identify what the server removes.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/DeleteClient", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool DeleteClient(string tpCompanyInst, string code) {
            // Sends two values and blocks for a single bool reply.
            object[] results = this.Invoke("DeleteClient", new object[] {
                        tpCompanyInst,
                        code});
            return ((bool)(results[0]));
        }

        /// <summary>
        /// Passes null as userState.
        /// </summary>
        public void DeleteClientAsync(string tpCompanyInst, string code) {
            this.DeleteClientAsync(tpCompanyInst, code, null);
        }

        /// <summary>
        /// Uses a delegate field of its own, so delete completions never reach the add handlers.
        /// </summary>
        public void DeleteClientAsync(string tpCompanyInst, string code, object userState) {
            if ((this.DeleteClientOperationCompleted == null)) {
                this.DeleteClientOperationCompleted = new System.Threading.SendOrPostCallback(this.OnDeleteClientOperationCompleted);
            }
            this.InvokeAsync("DeleteClient", new object[] {
                        tpCompanyInst,
                        code}, this.DeleteClientOperationCompleted, userState);
        }

        /// <summary>
        /// Raises DeleteClientCompleted with the server's flag in Results at index 0.
        /// </summary>
        private void OnDeleteClientOperationCompleted(object arg) {
            if ((this.DeleteClientCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.DeleteClientCompleted(this, new DeleteClientCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same three-string pattern as AddClient. Only the operation name and the meaning of the
        /// third string differ.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/AddJob", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool AddJob(string tpCompanyInst, string code, string newJobInst) {
            // Blocks until the server answers. A fault throws instead of returning false.
            object[] results = this.Invoke("AddJob", new object[] {
                        tpCompanyInst,
                        code,
                        newJobInst});
            return ((bool)(results[0]));
        }

        public void AddJobAsync(string tpCompanyInst, string code, string newJobInst) {
            this.AddJobAsync(tpCompanyInst, code, newJobInst, null);
        }

        /// <summary>
        /// Returns immediately, and the flag arrives in AddJobCompleted.
        /// </summary>
        public void AddJobAsync(string tpCompanyInst, string code, string newJobInst, object userState) {
            if ((this.AddJobOperationCompleted == null)) {
                this.AddJobOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAddJobOperationCompleted);
            }
            this.InvokeAsync("AddJob", new object[] {
                        tpCompanyInst,
                        code,
                        newJobInst}, this.AddJobOperationCompleted, userState);
        }

        /// <summary>
        /// Raises AddJobCompleted when subscribed. Otherwise the reply is discarded.
        /// </summary>
        private void OnAddJobOperationCompleted(object arg) {
            if ((this.AddJobCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.AddJobCompleted(this, new AddJobCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same three-string pattern again. newCostDefaultInst is the third value.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/AddCostDefault", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool AddCostDefault(string tpCompanyInst, string code, string newCostDefaultInst) {
            // Sends three strings and blocks for a bool.
            object[] results = this.Invoke("AddCostDefault", new object[] {
                        tpCompanyInst,
                        code,
                        newCostDefaultInst});
            return ((bool)(results[0]));
        }

        public void AddCostDefaultAsync(string tpCompanyInst, string code, string newCostDefaultInst) {
            this.AddCostDefaultAsync(tpCompanyInst, code, newCostDefaultInst, null);
        }

        /// <summary>
        /// The argument order matches the blocking form.
        /// </summary>
        public void AddCostDefaultAsync(string tpCompanyInst, string code, string newCostDefaultInst, object userState) {
            if ((this.AddCostDefaultOperationCompleted == null)) {
                this.AddCostDefaultOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAddCostDefaultOperationCompleted);
            }
            this.InvokeAsync("AddCostDefault", new object[] {
                        tpCompanyInst,
                        code,
                        newCostDefaultInst}, this.AddCostDefaultOperationCompleted, userState);
        }

        /// <summary>
        /// Raises AddCostDefaultCompleted with the flag in Results at index 0.
        /// </summary>
        private void OnAddCostDefaultOperationCompleted(object arg) {
            if ((this.AddCostDefaultCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.AddCostDefaultCompleted(this, new AddCostDefaultCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Two-value delete, matching DeleteClient in shape.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/DeleteCostDefault", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool DeleteCostDefault(string tpCompanyInst, string code) {
            // Blocks for a single bool reply.
            object[] results = this.Invoke("DeleteCostDefault", new object[] {
                        tpCompanyInst,
                        code});
            return ((bool)(results[0]));
        }

        public void DeleteCostDefaultAsync(string tpCompanyInst, string code) {
            this.DeleteCostDefaultAsync(tpCompanyInst, code, null);
        }

        /// <summary>
        /// Returns at once, and the outcome arrives in DeleteCostDefaultCompleted.
        /// </summary>
        public void DeleteCostDefaultAsync(string tpCompanyInst, string code, object userState) {
            if ((this.DeleteCostDefaultOperationCompleted == null)) {
                this.DeleteCostDefaultOperationCompleted = new System.Threading.SendOrPostCallback(this.OnDeleteCostDefaultOperationCompleted);
            }
            this.InvokeAsync("DeleteCostDefault", new object[] {
                        tpCompanyInst,
                        code}, this.DeleteCostDefaultOperationCompleted, userState);
        }

        /// <summary>
        /// Discards the reply when no handler is attached.
        /// </summary>
        private void OnDeleteCostDefaultOperationCompleted(object arg) {
            if ((this.DeleteCostDefaultCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.DeleteCostDefaultCompleted(this, new DeleteCostDefaultCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Three-string add, matching AddClient in shape, with newWorkTypeInst third.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/AddWorkType", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool AddWorkType(string tpCompanyInst, string code, string newWorkTypeInst) {
            // Blocks until the server answers.
            object[] results = this.Invoke("AddWorkType", new object[] {
                        tpCompanyInst,
                        code,
                        newWorkTypeInst});
            return ((bool)(results[0]));
        }

        public void AddWorkTypeAsync(string tpCompanyInst, string code, string newWorkTypeInst) {
            this.AddWorkTypeAsync(tpCompanyInst, code, newWorkTypeInst, null);
        }

        /// <summary>
        /// The argument order matches the blocking form.
        /// </summary>
        public void AddWorkTypeAsync(string tpCompanyInst, string code, string newWorkTypeInst, object userState) {
            if ((this.AddWorkTypeOperationCompleted == null)) {
                this.AddWorkTypeOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAddWorkTypeOperationCompleted);
            }
            this.InvokeAsync("AddWorkType", new object[] {
                        tpCompanyInst,
                        code,
                        newWorkTypeInst}, this.AddWorkTypeOperationCompleted, userState);
        }

        /// <summary>
        /// Raises AddWorkTypeCompleted with the flag in Results at index 0.
        /// </summary>
        private void OnAddWorkTypeOperationCompleted(object arg) {
            if ((this.AddWorkTypeCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.AddWorkTypeCompleted(this, new AddWorkTypeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Two-value delete keyed by tpCompanyInst and code.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/DeleteWorkType", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool DeleteWorkType(string tpCompanyInst, string code) {
            // Blocks for a single bool reply.
            object[] results = this.Invoke("DeleteWorkType", new object[] {
                        tpCompanyInst,
                        code});
            return ((bool)(results[0]));
        }

        public void DeleteWorkTypeAsync(string tpCompanyInst, string code) {
            this.DeleteWorkTypeAsync(tpCompanyInst, code, null);
        }

        /// <summary>
        /// Returns at once, and the outcome comes back through DeleteWorkTypeCompleted.
        /// </summary>
        public void DeleteWorkTypeAsync(string tpCompanyInst, string code, object userState) {
            if ((this.DeleteWorkTypeOperationCompleted == null)) {
                this.DeleteWorkTypeOperationCompleted = new System.Threading.SendOrPostCallback(this.OnDeleteWorkTypeOperationCompleted);
            }
            this.InvokeAsync("DeleteWorkType", new object[] {
                        tpCompanyInst,
                        code}, this.DeleteWorkTypeOperationCompleted, userState);
        }

        /// <summary>
        /// Raises DeleteWorkTypeCompleted, or drops the reply when no handler is attached.
        /// </summary>
        private void OnDeleteWorkTypeOperationCompleted(object arg) {
            if ((this.DeleteWorkTypeCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.DeleteWorkTypeCompleted(this, new DeleteWorkTypeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/AddAction", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool AddAction(string tpCompanyInst, short userNumber, System.DateTime actionDateTime, string description, bool toDo) {
            object[] results = this.Invoke("AddAction", new object[] {
                        tpCompanyInst,
                        userNumber,
                        actionDateTime,
                        description,
                        toDo});
            return ((bool)(results[0]));
        }

        /// <summary>
        /// Passes null as userState.
        /// </summary>
        public void AddActionAsync(string tpCompanyInst, short userNumber, System.DateTime actionDateTime, string description, bool toDo) {
            this.AddActionAsync(tpCompanyInst, userNumber, actionDateTime, description, toDo, null);
        }

        /// <summary>
        /// Starts the five-value request and returns at once.
        /// </summary>
        public void AddActionAsync(string tpCompanyInst, short userNumber, System.DateTime actionDateTime, string description, bool toDo, object userState) {
            if ((this.AddActionOperationCompleted == null)) {
                this.AddActionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAddActionOperationCompleted);
            }
            // The order matches the blocking form, so both forms send the same body.
            this.InvokeAsync("AddAction", new object[] {
                        tpCompanyInst,
                        userNumber,
                        actionDateTime,
                        description,
                        toDo}, this.AddActionOperationCompleted, userState);
        }

        /// <summary>
        /// Raises AddActionCompleted with the flag in Results at index 0.
        /// </summary>
        private void OnAddActionOperationCompleted(object arg) {
            if ((this.AddActionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.AddActionCompleted(this, new AddActionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Extends AddAction with appObject and customQueryData after description, and
        /// employeeNumber as an int at the end, for eight values in all.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/AddCustomQueryAction", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool AddCustomQueryAction(string tpCompanyInst, short userNumber, System.DateTime actionDateTime, string description, string appObject, string customQueryData, bool toDo, int employeeNumber) {
            object[] results = this.Invoke("AddCustomQueryAction", new object[] {
                        tpCompanyInst,
                        userNumber,
                        actionDateTime,
                        description,
                        appObject,
                        customQueryData,
                        toDo,
                        employeeNumber});
            // Unboxes the single returned flag.
            return ((bool)(results[0]));
        }

        /// <summary>
        /// Passes null as userState.
        /// </summary>
        public void AddCustomQueryActionAsync(string tpCompanyInst, short userNumber, System.DateTime actionDateTime, string description, string appObject, string customQueryData, bool toDo, int employeeNumber) {
            this.AddCustomQueryActionAsync(tpCompanyInst, userNumber, actionDateTime, description, appObject, customQueryData, toDo, employeeNumber, null);
        }

        /// <summary>
        /// Starts the eight-value request and returns at once.
        /// </summary>
        public void AddCustomQueryActionAsync(string tpCompanyInst, short userNumber, System.DateTime actionDateTime, string description, string appObject, string customQueryData, bool toDo, int employeeNumber, object userState) {
            if ((this.AddCustomQueryActionOperationCompleted == null)) {
                this.AddCustomQueryActionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAddCustomQueryActionOperationCompleted);
            }
            // The eight values go in the same order as the blocking form.
            this.InvokeAsync("AddCustomQueryAction", new object[] {
                        tpCompanyInst,
                        userNumber,
                        actionDateTime,
                        description,
                        appObject,
                        customQueryData,
                        toDo,
                        employeeNumber}, this.AddCustomQueryActionOperationCompleted, userState);
        }

        /// <summary>
        /// Raises AddCustomQueryActionCompleted when subscribed. Otherwise the reply is discarded.
        /// </summary>
        private void OnAddCustomQueryActionOperationCompleted(object arg) {
            if ((this.AddCustomQueryActionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.AddCustomQueryActionCompleted(this, new AddCustomQueryActionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Sends tpCompanyInst, code and data as three strings and returns the server's bool. No
        /// argument is changed.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/UpdateConfigTP", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool UpdateConfigTP(string tpCompanyInst, string code, string data) {
            // Blocks until the server replies. A fault throws instead of returning false.
            object[] results = this.Invoke("UpdateConfigTP", new object[] {
                        tpCompanyInst,
                        code,
                        data});
            return ((bool)(results[0]));
        }

        /// <summary>
        /// Passes null as userState.
        /// </summary>
        public void UpdateConfigTPAsync(string tpCompanyInst, string code, string data) {
            this.UpdateConfigTPAsync(tpCompanyInst, code, data, null);
        }

        /// <summary>
        /// Returns at once, and the outcome is delivered through
        /// OnUpdateConfigTPOperationCompleted.
        /// </summary>
        public void UpdateConfigTPAsync(string tpCompanyInst, string code, string data, object userState) {
            if ((this.UpdateConfigTPOperationCompleted == null)) {
                this.UpdateConfigTPOperationCompleted = new System.Threading.SendOrPostCallback(this.OnUpdateConfigTPOperationCompleted);
            }
            // The three strings keep the same order as the blocking form, so the server sees an
            // identical request.
            this.InvokeAsync("UpdateConfigTP", new object[] {
                        tpCompanyInst,
                        code,
                        data}, this.UpdateConfigTPOperationCompleted, userState);
        }
    }
}
