/*
 * Wraps a set of timesheet, posting, email, update and registration web methods as client calls
 * over SOAP. Most operations have a blocking form that packs its arguments into an object array in
 * parameter order, calls Invoke and unpacks the returned array: the return value is at index 0 and
 * any ref parameters follow it. Most also have two async overloads that start InvokeAsync with a
 * lazily created SendOrPostCallback field, plus a private handler that turns the
 * InvokeCompletedEventArgs into a typed Completed event. Calls marked with the header attribute
 * send whatever object talvilixSoapHeaderValue holds when the request is built, so set it before
 * starting those calls.
 */
namespace TallyProCommon.TpServer {
    using System.Web.Services;
    using System.ComponentModel;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    using System.Data;
    
    
    public partial class cslAppServices {
        
        /// <summary>
        /// This header attribute makes the proxy send the object in the talvilixSoapHeaderValue
        /// member as a SOAP header with the request. Methods without the attribute, such as
        /// GetUiStrings and the two registration calls, send no header.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ReviewWeeklyTimesheet_External_B", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataTable ReviewWeeklyTimesheet_External_B(short employeeNo, bool apportion, ref bool hasApportionment) {
            // The server gets the current value of hasApportionment because the array holds it.
            // Invoke returns the method's return value at index 0, followed by each ref parameter
            // in declaration order.
            object[] results = this.Invoke("ReviewWeeklyTimesheet_External_B", new object[] {
                        employeeNo,
                        apportion,
                        hasApportionment});
            // Index 1 is the only ref parameter. Reordering or adding ref parameters shifts every
            // index after 0, so these casts must change with the signature.
            hasApportionment = ((bool)(results[1]));
            // If results[0] is null, this cast returns null rather than throwing, so a caller that
            // reads Rows from the table needs a null check first.
            return ((System.Data.DataTable)results[0]);
        }
        
        /// <summary>
        /// The async form takes hasApportionment by value. The updated flag comes back through the
        /// completed event's results, not through this argument.
        /// </summary>
        public void ReviewWeeklyTimesheet_External_BAsync(short employeeNo, bool apportion, bool hasApportionment) {
            // With a null userState, completions from overlapping calls made through this overload
            // cannot be told apart by their state object.
            this.ReviewWeeklyTimesheet_External_BAsync(employeeNo, apportion, hasApportionment, null);
        }
        
        /// <summary>
        /// Calls that pass null here still run. userState is only handed back in the event args, so
        /// the caller can match overlapping requests to their completions.
        /// </summary>
        public void ReviewWeeklyTimesheet_External_BAsync(short employeeNo, bool apportion, bool hasApportionment, object userState) {
            // The callback delegate is created on the first async call and reused after that. It
            // posts the completion through the SendOrPostCallback that InvokeAsync was given.
            if ((this.ReviewWeeklyTimesheet_External_BOperationCompleted == null)) {
                this.ReviewWeeklyTimesheet_External_BOperationCompleted = new System.Threading.SendOrPostCallback(this.OnReviewWeeklyTimesheet_External_BOperationCompleted);
            }
            // The array order must match the web method's parameter order. Wrapped literal style
            // serializes each entry as an element named after the matching parameter.
            this.InvokeAsync("ReviewWeeklyTimesheet_External_B", new object[] {
                        employeeNo,
                        apportion,
                        hasApportionment}, this.ReviewWeeklyTimesheet_External_BOperationCompleted, userState);
        }
        
        /// <summary>
        /// Nothing is raised when no handler is attached, and the result and any error are dropped.
        /// Attach the handler before starting the call.
        /// </summary>
        private void OnReviewWeeklyTimesheet_External_BOperationCompleted(object arg) {
            if ((this.ReviewWeeklyTimesheet_External_BCompleted != null)) {
                // InvokeAsync always passes InvokeCompletedEventArgs, so this cast depends on that
                // framework contract.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The event args copy Results, Error and Cancelled. Read Error before touching the
                // results, because the results are not usable after a failed call.
                this.ReviewWeeklyTimesheet_External_BCompleted(this, new ReviewWeeklyTimesheet_External_BCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// The first attribute argument is the SOAPAction value, formed from the namespace and the
        /// method name. RequestNamespace and ResponseNamespace must match what the service declares
        /// so that the wrapped request and response elements line up.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/SubmitWeeklyTimesheet", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SubmitWeeklyTimesheet(string employeeInst, bool referToPostingAuthority, short postingAuthority, ref string validationErrors, ref string postingErrors) {
            // Both ref strings are sent to the server with their current values before the call,
            // as well as being read back after it.
            object[] results = this.Invoke("SubmitWeeklyTimesheet", new object[] {
                        employeeInst,
                        referToPostingAuthority,
                        postingAuthority,
                        validationErrors,
                        postingErrors});
            // Index 1 is validationErrors and index 2 is postingErrors, following declaration
            // order after the return value at 0.
            validationErrors = ((string)(results[1]));
            // Both assignments run only after Invoke returns normally. An exception from the call,
            // such as a SOAP fault, leaves validationErrors and postingErrors as the caller passed
            // them.
            postingErrors = ((string)(results[2]));
            // The return value is unboxed to bool. This cast expects the response to carry a
            // boolean result element.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// The ref parameters of the sync form become plain inputs here. Their returned values are
        /// only available from SubmitWeeklyTimesheetCompleted.
        /// </summary>
        public void SubmitWeeklyTimesheetAsync(string employeeInst, bool referToPostingAuthority, short postingAuthority, string validationErrors, string postingErrors) {
            // Passing null as userState leaves the completion's UserState null, so a handler
            // serving several submissions must tell them apart some other way.
            this.SubmitWeeklyTimesheetAsync(employeeInst, referToPostingAuthority, postingAuthority, validationErrors, postingErrors, null);
        }
        
        /// <summary>
        /// userState goes to InvokeAsync unchanged and comes back as the UserState of the event
        /// args built in OnSubmitWeeklyTimesheetOperationCompleted.
        /// </summary>
        public void SubmitWeeklyTimesheetAsync(string employeeInst, bool referToPostingAuthority, short postingAuthority, string validationErrors, string postingErrors, object userState) {
            if ((this.SubmitWeeklyTimesheetOperationCompleted == null)) {
                this.SubmitWeeklyTimesheetOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSubmitWeeklyTimesheetOperationCompleted);
            }
            // The array holds the argument values as they are now. Reassigning the caller's string
            // variables after this line does not change what this request sends.
            this.InvokeAsync("SubmitWeeklyTimesheet", new object[] {
                        employeeInst,
                        referToPostingAuthority,
                        postingAuthority,
                        validationErrors,
                        postingErrors}, this.SubmitWeeklyTimesheetOperationCompleted, userState);
        }
        
        private void OnSubmitWeeklyTimesheetOperationCompleted(object arg) {
            // The check runs when the response is processed, not when the call started. Only a
            // handler attached by then is raised.
            if ((this.SubmitWeeklyTimesheetCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The event args get the whole Results array. Indexes 1 and 2 hold the returned
                // validation and posting error strings, in the same order the sync form reads
                // them.
                this.SubmitWeeklyTimesheetCompleted(this, new SubmitWeeklyTimesheetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// This form names the employee by a short number instead of the string instance that
        /// SubmitWeeklyTimesheet uses, and it returns its validation errors as a DataTable.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/SubmitWeeklyTimesheet_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SubmitWeeklyTimesheet_External(short employeeNumber, bool referToPostingAuthority, short postingAuthority, ref System.Data.DataTable validationErrors) {
            // employeeNumber is a short, so only values from -32768 to 32767 can be sent.
            object[] results = this.Invoke("SubmitWeeklyTimesheet_External", new object[] {
                        employeeNumber,
                        referToPostingAuthority,
                        postingAuthority,
                        validationErrors});
            // The DataTable passed in travels to the server and is then replaced by whatever table
            // the response carries in position 1.
            validationErrors = ((System.Data.DataTable)(results[1]));
            // Nothing here checks that the returned flag and the validationErrors table agree.
            // Both are handed back exactly as the response carried them.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// postingAuthority is also a short, so like employeeNumber it is capped at 32767.
        /// </summary>
        public void SubmitWeeklyTimesheet_ExternalAsync(short employeeNumber, bool referToPostingAuthority, short postingAuthority, System.Data.DataTable validationErrors) {
            // The table is passed by value here, so the caller's reference still points to the
            // table it sent. The server's table appears only in the event results.
            this.SubmitWeeklyTimesheet_ExternalAsync(employeeNumber, referToPostingAuthority, postingAuthority, validationErrors, null);
        }
        
        public void SubmitWeeklyTimesheet_ExternalAsync(short employeeNumber, bool referToPostingAuthority, short postingAuthority, System.Data.DataTable validationErrors, object userState) {
            if ((this.SubmitWeeklyTimesheet_ExternalOperationCompleted == null)) {
                this.SubmitWeeklyTimesheet_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSubmitWeeklyTimesheet_ExternalOperationCompleted);
            }
            this.InvokeAsync("SubmitWeeklyTimesheet_External", new object[] {
                        employeeNumber,
                        referToPostingAuthority,
                        postingAuthority,
                        validationErrors}, this.SubmitWeeklyTimesheet_ExternalOperationCompleted, userState);
        }
        
        private void OnSubmitWeeklyTimesheet_ExternalOperationCompleted(object arg) {
            if ((this.SubmitWeeklyTimesheet_ExternalCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Index 1 of invokeArgs.Results carries the returned validation table, matching
                // the ref parameter's position in the sync form.
                this.SubmitWeeklyTimesheet_ExternalCompleted(this, new SubmitWeeklyTimesheet_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Wrapped style still sends an empty wrapper element named after the method, and that
        /// element is how the server identifies this parameterless call.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetUiStrings", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataTable GetUiStrings() {
            // This call takes no parameters and sends no SOAP header, so it can run before any
            // header value is set.
            object[] results = this.Invoke("GetUiStrings", new object[0]);
            // Each call fetches the table again, because nothing in this method caches it between
            // calls.
            return ((System.Data.DataTable)(results[0]));
        }
        
        public void GetUiStringsAsync() {
            // This null becomes the UserState reported to GetUiStringsCompleted handlers.
            this.GetUiStringsAsync(null);
        }
        
        public void GetUiStringsAsync(object userState) {
            if ((this.GetUiStringsOperationCompleted == null)) {
                this.GetUiStringsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetUiStringsOperationCompleted);
            }
            // An empty array is sent because the web method has no parameters. A non-empty array
            // here would not match the method.
            this.InvokeAsync("GetUiStrings", new object[0], this.GetUiStringsOperationCompleted, userState);
        }
        
        private void OnGetUiStringsOperationCompleted(object arg) {
            // When no GetUiStringsCompleted handler is attached, the fetched table is discarded
            // once this method returns.
            if ((this.GetUiStringsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetUiStringsCompleted(this, new GetUiStringsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// This variant returns validation errors as a string array instead of a DataTable. The
        /// call shape is otherwise the same as SubmitWeeklyTimesheet_External.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/SubmitWeeklyTimesheet_External_B", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SubmitWeeklyTimesheet_External_B(short employeeNumber, bool referToPostingAuthority, short postingAuthority, ref string[] validationErrors) {
            // The string array is serialized as it is, and the array object passed in is replaced
            // by the one in the response.
            object[] results = this.Invoke("SubmitWeeklyTimesheet_External_B", new object[] {
                        employeeNumber,
                        referToPostingAuthority,
                        postingAuthority,
                        validationErrors});
            // The caller's array reference is replaced, not filled. Any other reference to the old
            // array will not see the returned errors.
            validationErrors = ((string[])(results[1]));
            // If Invoke throws, validationErrors still refers to the caller's array, because the
            // replacement above never ran.
            return ((bool)(results[0]));
        }
        
        public void SubmitWeeklyTimesheet_External_BAsync(short employeeNumber, bool referToPostingAuthority, short postingAuthority, string[] validationErrors) {
            // The array is sent by value here. The server's array reaches the caller only through
            // SubmitWeeklyTimesheet_External_BCompleted.
            this.SubmitWeeklyTimesheet_External_BAsync(employeeNumber, referToPostingAuthority, postingAuthority, validationErrors, null);
        }
        
        public void SubmitWeeklyTimesheet_External_BAsync(short employeeNumber, bool referToPostingAuthority, short postingAuthority, string[] validationErrors, object userState) {
            if ((this.SubmitWeeklyTimesheet_External_BOperationCompleted == null)) {
                this.SubmitWeeklyTimesheet_External_BOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSubmitWeeklyTimesheet_External_BOperationCompleted);
            }
            this.InvokeAsync("SubmitWeeklyTimesheet_External_B", new object[] {
                        employeeNumber,
                        referToPostingAuthority,
                        postingAuthority,
                        validationErrors}, this.SubmitWeeklyTimesheet_External_BOperationCompleted, userState);
        }
        
        private void OnSubmitWeeklyTimesheet_External_BOperationCompleted(object arg) {
            if ((this.SubmitWeeklyTimesheet_External_BCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SubmitWeeklyTimesheet_External_BCompleted(this, new SubmitWeeklyTimesheet_External_BCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Rejection sends a free-text reason alongside the employee instance string. Neither value
        /// is checked for null or length before it is sent.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/RejectWeeklyTimesheet", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool RejectWeeklyTimesheet(string employeeInst, string reason) {
            // Only the boolean at index 0 comes back. There are no ref parameters to copy out.
            object[] results = this.Invoke("RejectWeeklyTimesheet", new object[] {
                        employeeInst,
                        reason});
            // A false result and an exception from Invoke are separate outcomes. False is a value
            // the server returned, while an exception means no usable result arrived.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// This overload suits a single outstanding rejection. With several in flight, pass a
        /// distinct userState to the longer overload to match each completion.
        /// </summary>
        public void RejectWeeklyTimesheetAsync(string employeeInst, string reason) {
            this.RejectWeeklyTimesheetAsync(employeeInst, reason, null);
        }
        
        public void RejectWeeklyTimesheetAsync(string employeeInst, string reason, object userState) {
            if ((this.RejectWeeklyTimesheetOperationCompleted == null)) {
                this.RejectWeeklyTimesheetOperationCompleted = new System.Threading.SendOrPostCallback(this.OnRejectWeeklyTimesheetOperationCompleted);
            }
            // Only two arguments are sent, and their order must stay employeeInst then reason to
            // match the web method's wrapper element.
            this.InvokeAsync("RejectWeeklyTimesheet", new object[] {
                        employeeInst,
                        reason}, this.RejectWeeklyTimesheetOperationCompleted, userState);
        }
        
        private void OnRejectWeeklyTimesheetOperationCompleted(object arg) {
            if ((this.RejectWeeklyTimesheetCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.RejectWeeklyTimesheetCompleted(this, new RejectWeeklyTimesheetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// This is the same operation shape as RejectWeeklyTimesheet, but the employee is
        /// identified by the short number instead of the instance string.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/RejectWeeklyTimesheet_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool RejectWeeklyTimesheet_External(short employeeNumber, string reason) {
            // A caller holding an int such as 40000 must cast it to short. In an unchecked context
            // that cast wraps to -25536, and -25536 is the number sent.
            object[] results = this.Invoke("RejectWeeklyTimesheet_External", new object[] {
                        employeeNumber,
                        reason});
            return ((bool)(results[0]));
        }
        
        public void RejectWeeklyTimesheet_ExternalAsync(short employeeNumber, string reason) {
            this.RejectWeeklyTimesheet_ExternalAsync(employeeNumber, reason, null);
        }
        
        public void RejectWeeklyTimesheet_ExternalAsync(short employeeNumber, string reason, object userState) {
            if ((this.RejectWeeklyTimesheet_ExternalOperationCompleted == null)) {
                this.RejectWeeklyTimesheet_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnRejectWeeklyTimesheet_ExternalOperationCompleted);
            }
            this.InvokeAsync("RejectWeeklyTimesheet_External", new object[] {
                        employeeNumber,
                        reason}, this.RejectWeeklyTimesheet_ExternalOperationCompleted, userState);
        }
        
        private void OnRejectWeeklyTimesheet_ExternalOperationCompleted(object arg) {
            if ((this.RejectWeeklyTimesheet_ExternalCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.RejectWeeklyTimesheet_ExternalCompleted(this, new RejectWeeklyTimesheet_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// source is a byte, so only 0 to 255 can be sent, while journal is a full 32-bit int.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/SaveAdHocPostings", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SaveAdHocPostings(string employeeInst, byte source, System.Data.DataSet postings, int journal) {
            // The whole DataSet, including its schema, is serialized into the request. Large sets
            // make the message correspondingly large.
            object[] results = this.Invoke("SaveAdHocPostings", new object[] {
                        employeeInst,
                        source,
                        postings,
                        journal});
            // Only the success flag comes back. Keys or values the server assigns to the postings
            // are not copied into the caller's DataSet, because postings is not a ref parameter.
            return ((bool)(results[0]));
        }
        
        public void SaveAdHocPostingsAsync(string employeeInst, byte source, System.Data.DataSet postings, int journal) {
            this.SaveAdHocPostingsAsync(employeeInst, source, postings, journal, null);
        }
        
        public void SaveAdHocPostingsAsync(string employeeInst, byte source, System.Data.DataSet postings, int journal, object userState) {
            if ((this.SaveAdHocPostingsOperationCompleted == null)) {
                this.SaveAdHocPostingsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSaveAdHocPostingsOperationCompleted);
            }
            // Only the success flag returns in SaveAdHocPostingsCompleted. The postings DataSet is
            // not sent back.
            this.InvokeAsync("SaveAdHocPostings", new object[] {
                        employeeInst,
                        source,
                        postings,
                        journal}, this.SaveAdHocPostingsOperationCompleted, userState);
        }
        
        private void OnSaveAdHocPostingsOperationCompleted(object arg) {
            if ((this.SaveAdHocPostingsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SaveAdHocPostingsCompleted(this, new SaveAdHocPostingsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/SaveAdHocPostings_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SaveAdHocPostings_External(short employeeNumber, byte source, System.Data.DataTable postings) {
            // Unlike SaveAdHocPostings, this form sends a single DataTable keyed by employee
            // number, with no journal value.
            object[] results = this.Invoke("SaveAdHocPostings_External", new object[] {
                        employeeNumber,
                        source,
                        postings});
            // As with SaveAdHocPostings, the caller's table is not updated from the response,
            // because only index 0 is read.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// source has the same byte range as in SaveAdHocPostings. The DataTable is written with
        /// its own schema, so even a table with no rows adds schema markup to the request.
        /// </summary>
        public void SaveAdHocPostings_ExternalAsync(short employeeNumber, byte source, System.Data.DataTable postings) {
            this.SaveAdHocPostings_ExternalAsync(employeeNumber, source, postings, null);
        }
        
        public void SaveAdHocPostings_ExternalAsync(short employeeNumber, byte source, System.Data.DataTable postings, object userState) {
            if ((this.SaveAdHocPostings_ExternalOperationCompleted == null)) {
                this.SaveAdHocPostings_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSaveAdHocPostings_ExternalOperationCompleted);
            }
            this.InvokeAsync("SaveAdHocPostings_External", new object[] {
                        employeeNumber,
                        source,
                        postings}, this.SaveAdHocPostings_ExternalOperationCompleted, userState);
        }
        
        private void OnSaveAdHocPostings_ExternalOperationCompleted(object arg) {
            if ((this.SaveAdHocPostings_ExternalCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SaveAdHocPostings_ExternalCompleted(this, new SaveAdHocPostings_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// All twelve arguments are positional. toAddress, ccAddress and bccAddress share a type,
        /// so swapping them still compiles but sends recipients to the wrong lists.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/SendEmail", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SendEmail(string fromAddress, string fromDisplayName, string[] toAddress, string[] ccAddress, string[] bccAddress, string subject, string body, byte priority, object[] attachmentData, string[] attachmentNames, string smtpServer, byte format) {
            // Every array, the body and the attachment bytes go in one SOAP message. Attachment
            // data is serialized as objects, so each element must be a type the XML serializer can
            // write.
            object[] results = this.Invoke("SendEmail", new object[] {
                        fromAddress,
                        fromDisplayName,
                        toAddress,
                        ccAddress,
                        bccAddress,
                        subject,
                        body,
                        priority,
                        attachmentData,
                        attachmentNames,
                        smtpServer,
                        format});
            // The result only reports what the server returned. No address validation happens in
            // this method.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// priority and format are bytes limited to 0 to 255, and this client does not define what
        /// each value means.
        /// </summary>
        public void SendEmailAsync(string fromAddress, string fromDisplayName, string[] toAddress, string[] ccAddress, string[] bccAddress, string subject, string body, byte priority, object[] attachmentData, string[] attachmentNames, string smtpServer, byte format) {
            this.SendEmailAsync(fromAddress, fromDisplayName, toAddress, ccAddress, bccAddress, subject, body, priority, attachmentData, attachmentNames, smtpServer, format, null);
        }
        
        public void SendEmailAsync(string fromAddress, string fromDisplayName, string[] toAddress, string[] ccAddress, string[] bccAddress, string subject, string body, byte priority, object[] attachmentData, string[] attachmentNames, string smtpServer, byte format, object userState) {
            if ((this.SendEmailOperationCompleted == null)) {
                this.SendEmailOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSendEmailOperationCompleted);
            }
            // smtpServer is just another string argument. This client opens no SMTP connection
            // itself, and only the SOAP request leaves here.
            this.InvokeAsync("SendEmail", new object[] {
                        fromAddress,
                        fromDisplayName,
                        toAddress,
                        ccAddress,
                        bccAddress,
                        subject,
                        body,
                        priority,
                        attachmentData,
                        attachmentNames,
                        smtpServer,
                        format}, this.SendEmailOperationCompleted, userState);
        }
        
        private void OnSendEmailOperationCompleted(object arg) {
            if ((this.SendEmailCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SendEmailCompleted(this, new SendEmailCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// calledFrom and versionCurrent are sent as plain strings. Any version comparison happens
        /// on the server, since this method does none.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetLatestProgramUpdate", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Xml.XmlNode GetLatestProgramUpdate(string calledFrom, string versionCurrent, ref bool errors) {
            // errors is sent with its current value and overwritten from index 1 of the response.
            object[] results = this.Invoke("GetLatestProgramUpdate", new object[] {
                        calledFrom,
                        versionCurrent,
                        errors});
            // If results[1] were null, unboxing to bool would throw NullReferenceException. The
            // XmlNode cast below behaves differently and accepts null.
            errors = ((bool)(results[1]));
            // The update is returned as a raw XmlNode. Callers must read its structure themselves,
            // and the cast yields null if the response element is empty.
            return ((System.Xml.XmlNode)(results[0]));
        }
        
        public void GetLatestProgramUpdateAsync(string calledFrom, string versionCurrent, bool errors) {
            this.GetLatestProgramUpdateAsync(calledFrom, versionCurrent, errors, null);
        }
        
        public void GetLatestProgramUpdateAsync(string calledFrom, string versionCurrent, bool errors, object userState) {
            if ((this.GetLatestProgramUpdateOperationCompleted == null)) {
                this.GetLatestProgramUpdateOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetLatestProgramUpdateOperationCompleted);
            }
            // errors is sent by value. Its updated value comes back only at index 1 of the results
            // given to GetLatestProgramUpdateCompleted handlers.
            this.InvokeAsync("GetLatestProgramUpdate", new object[] {
                        calledFrom,
                        versionCurrent,
                        errors}, this.GetLatestProgramUpdateOperationCompleted, userState);
        }
        
        private void OnGetLatestProgramUpdateOperationCompleted(object arg) {
            if ((this.GetLatestProgramUpdateCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetLatestProgramUpdateCompleted(this, new GetLatestProgramUpdateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Although the body is empty, this operation still carries the SOAP header, unlike
        /// GetUiStrings, so the header member is serialized with the request.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/HashAllPasswords", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool HashAllPasswords() {
            // The call sends no arguments, and all the work is done on the server. Only the
            // success flag comes back.
            object[] results = this.Invoke("HashAllPasswords", new object[0]);
            // Calling this again simply sends another request, because nothing on the client side
            // tracks or blocks repeated calls.
            return ((bool)(results[0]));
        }
        
        public void HashAllPasswordsAsync() {
            this.HashAllPasswordsAsync(null);
        }
        
        public void HashAllPasswordsAsync(object userState) {
            if ((this.HashAllPasswordsOperationCompleted == null)) {
                this.HashAllPasswordsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnHashAllPasswordsOperationCompleted);
            }
            this.InvokeAsync("HashAllPasswords", new object[0], this.HashAllPasswordsOperationCompleted, userState);
        }
        
        private void OnHashAllPasswordsOperationCompleted(object arg) {
            if ((this.HashAllPasswordsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.HashAllPasswordsCompleted(this, new HashAllPasswordsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// This call carries no SoapHeader attribute, so it can run without the header other calls
        /// rely on.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/RegisterInitalCompanyDetails", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool RegisterInitalCompanyDetails(string ProgramCode, string UserType, string CompanyName, string UserFirstName, string UserLastName, string UserLoginCode, string UserPassword, string Email, string TelephoneNumber, string[] ReturnData) {
            // ReturnData is not a ref parameter, so it is only sent. Nothing from the response is
            // written back into it.
            object[] results = this.Invoke("RegisterInitalCompanyDetails", new object[] {
                        ProgramCode,
                        UserType,
                        CompanyName,
                        UserFirstName,
                        UserLastName,
                        UserLoginCode,
                        UserPassword,
                        Email,
                        TelephoneNumber,
                        ReturnData});
            // Only index 0 is read here, because the method declares no ref parameters.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// ReturnData is only an input in both the sync and async forms. The completion's Results
        /// hold just the success flag.
        /// </summary>
        public void RegisterInitalCompanyDetailsAsync(string ProgramCode, string UserType, string CompanyName, string UserFirstName, string UserLastName, string UserLoginCode, string UserPassword, string Email, string TelephoneNumber, string[] ReturnData) {
            this.RegisterInitalCompanyDetailsAsync(ProgramCode, UserType, CompanyName, UserFirstName, UserLastName, UserLoginCode, UserPassword, Email, TelephoneNumber, ReturnData, null);
        }
        
        public void RegisterInitalCompanyDetailsAsync(string ProgramCode, string UserType, string CompanyName, string UserFirstName, string UserLastName, string UserLoginCode, string UserPassword, string Email, string TelephoneNumber, string[] ReturnData, object userState) {
            if ((this.RegisterInitalCompanyDetailsOperationCompleted == null)) {
                this.RegisterInitalCompanyDetailsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnRegisterInitalCompanyDetailsOperationCompleted);
            }
            // Each of the ten values goes into the request body as an ordinary element, the
            // password included, and this method applies no transformation to any of them.
            this.InvokeAsync("RegisterInitalCompanyDetails", new object[] {
                        ProgramCode,
                        UserType,
                        CompanyName,
                        UserFirstName,
                        UserLastName,
                        UserLoginCode,
                        UserPassword,
                        Email,
                        TelephoneNumber,
                        ReturnData}, this.RegisterInitalCompanyDetailsOperationCompleted, userState);
        }
        
        private void OnRegisterInitalCompanyDetailsOperationCompleted(object arg) {
            if ((this.RegisterInitalCompanyDetailsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.RegisterInitalCompanyDetailsCompleted(this, new RegisterInitalCompanyDetailsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// Unlike RegisterInitalCompanyDetails, this form takes no ReturnData array. It returns
        /// NewCompanyNumber, NewCompanyCode, NewRegistrationNumber and ReturnInfo through ref
        /// strings.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/RegisterInitialCompanyDetails2", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool RegisterInitialCompanyDetails2(string ProgramCode, string UserType, string CompanyName, string UserFirstName, string UserLastName, string UserLoginCode, string UserPassword, string Email, string TelephoneNumber, ref string NewCompanyNumber, ref string NewCompanyCode, ref string NewRegistrationNumber, ref string ReturnInfo) {
            // The four ref strings are sent with their current values. They are replaced from
            // indexes 1 to 4 of the response in the order NewCompanyNumber, NewCompanyCode,
            // NewRegistrationNumber, ReturnInfo.
            object[] results = this.Invoke("RegisterInitialCompanyDetails2", new object[] {
                        ProgramCode,
                        UserType,
                        CompanyName,
                        UserFirstName,
                        UserLastName,
                        UserLoginCode,
                        UserPassword,
                        Email,
                        TelephoneNumber,
                        NewCompanyNumber,
                        NewCompanyCode,
                        NewRegistrationNumber,
                        ReturnInfo});
            // These assignments follow declaration order. Adding a ref parameter before these
            // would shift each index.
            NewCompanyNumber = ((string)(results[1]));
            NewCompanyCode = ((string)(results[2]));
            NewRegistrationNumber = ((string)(results[3]));
            ReturnInfo = ((string)(results[4]));
            // The four assignments above run whatever the flag is, so a false result can still
            // come with ref strings the server filled in.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// The ref values of the sync form are plain inputs here, and the four returned strings
        /// arrive only in RegisterInitialCompanyDetails2Completed.
        /// </summary>
        public void RegisterInitialCompanyDetails2Async(string ProgramCode, string UserType, string CompanyName, string UserFirstName, string UserLastName, string UserLoginCode, string UserPassword, string Email, string TelephoneNumber, string NewCompanyNumber, string NewCompanyCode, string NewRegistrationNumber, string ReturnInfo) {
            this.RegisterInitialCompanyDetails2Async(ProgramCode, UserType, CompanyName, UserFirstName, UserLastName, UserLoginCode, UserPassword, Email, TelephoneNumber, NewCompanyNumber, NewCompanyCode, NewRegistrationNumber, ReturnInfo, null);
        }
        
        public void RegisterInitialCompanyDetails2Async(string ProgramCode, string UserType, string CompanyName, string UserFirstName, string UserLastName, string UserLoginCode, string UserPassword, string Email, string TelephoneNumber, string NewCompanyNumber, string NewCompanyCode, string NewRegistrationNumber, string ReturnInfo, object userState) {
            if ((this.RegisterInitialCompanyDetails2OperationCompleted == null)) {
                this.RegisterInitialCompanyDetails2OperationCompleted = new System.Threading.SendOrPostCallback(this.OnRegisterInitialCompanyDetails2OperationCompleted);
            }
            // Thirteen values are sent. The last four are the caller's current NewCompanyNumber,
            // NewCompanyCode, NewRegistrationNumber and ReturnInfo, passed as plain inputs.
            this.InvokeAsync("RegisterInitialCompanyDetails2", new object[] {
                        ProgramCode,
                        UserType,
                        CompanyName,
                        UserFirstName,
                        UserLastName,
                        UserLoginCode,
                        UserPassword,
                        Email,
                        TelephoneNumber,
                        NewCompanyNumber,
                        NewCompanyCode,
                        NewRegistrationNumber,
                        ReturnInfo}, this.RegisterInitialCompanyDetails2OperationCompleted, userState);
        }
        
        private void OnRegisterInitialCompanyDetails2OperationCompleted(object arg) {
            if ((this.RegisterInitialCompanyDetails2Completed != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // In these results, indexes 1 to 4 hold the four returned strings, in the same
                // order the sync form assigns them.
                this.RegisterInitialCompanyDetails2Completed(this, new RegisterInitialCompanyDetails2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// The XmlElement attribute on content makes the serializer write the bytes as base64 text,
        /// so every 3 bytes become 4 characters. A 300,000-byte file adds about 400,000 characters
        /// to the request.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/SetDocumentContent", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SetDocumentContent(int docId, string entity, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] content, string contentField, string fileName, string fileNameField) {
            // docId is a 32-bit integer. contentField and fileNameField are sent as plain strings
            // next to the values they name.
            object[] results = this.Invoke("SetDocumentContent", new object[] {
                        docId,
                        entity,
                        content,
                        contentField,
                        fileName,
                        fileNameField});
            // The only result is the success flag at index 0. The content array is not modified by
            // this call.
            return ((bool)(results[0]));
        }
    }
}
