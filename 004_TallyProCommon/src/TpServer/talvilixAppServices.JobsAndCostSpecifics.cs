/*
 * Sends job, client, cost-specific, contact and work-type lookups to a SOAP server and returns
 * each reply as a DataSet plus a bool errors flag. Each operation has three parts: a blocking
 * method that calls Invoke and unpacks the reply array, a pair of Async overloads that call
 * InvokeAsync, and a private callback that turns the finished call into that operation's Completed
 * event. For each operation, the blocking and async forms must send the same operation name and
 * the same argument order, because both are matched against the one attributed method. Every call
 * shares the instance's talvilixSoapHeaderValue header and the lazily created callback fields, so
 * set the header and attach any Completed handler before starting a call.
 */
namespace TallyProCommon.TpServer {
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    using System.ComponentModel;
    
    
    public partial class cslAppServices : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <summary>
        /// Starts the call and returns at once. The result arrives only through
        /// GetJobsMainCodeLookup_External_BCompleted. With two calls pending at once, give each a
        /// different userState, because the base class tracks pending calls and CancelAsync by that
        /// value.
        /// </summary>
        public void GetJobsMainCodeLookup_External_BAsync(bool myJobs, object userState) {
            // The delegate is stored on the instance, so its lifetime follows the proxy and not
            // any single call.
            if ((this.GetJobsMainCodeLookup_External_BOperationCompleted == null)) {
                // The callback delegate is created on the first async call and kept for later
                // ones, so repeated calls reuse it.
                this.GetJobsMainCodeLookup_External_BOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetJobsMainCodeLookup_External_BOperationCompleted);
            }
            // The name string must match the synchronous method carrying the SOAP attributes,
            // because the base class looks up the request layout by that name. The completion
            // callback is posted through the synchronization context current on the calling
            // thread, so a UI caller gets its event on the UI thread.
            this.InvokeAsync("GetJobsMainCodeLookup_External_B", new object[] {
                        myJobs}, this.GetJobsMainCodeLookup_External_BOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs when InvokeAsync finishes, whether it succeeded, failed or was cancelled. A failure
        /// appears in Error, not as a thrown exception.
        /// </summary>
        private void OnGetJobsMainCodeLookup_External_BOperationCompleted(object arg) {
            // With no handler attached, the result and any error are dropped without notice.
            if ((this.GetJobsMainCodeLookup_External_BCompleted != null)) {
                // InvokeAsync always hands this callback an InvokeCompletedEventArgs, so the cast
                // holds.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results is passed on unchanged, so the event args see the same layout as the
                // synchronous call: the data set at 0 and the errors flag at 1.
                this.GetJobsMainCodeLookup_External_BCompleted(this, new GetJobsMainCodeLookup_External_BCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// The header named here must match a member of this class. Its value is written into every
        /// request for this operation, so set it before calling.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetClientsMainCodeLookup_External_B", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetClientsMainCodeLookup_External_B(bool myClients, out bool errors) {
            // The elements in this array must follow the parameter order of the server operation.
            // The Literal/Wrapped binding wraps them in one element named after the operation.
            object[] results = this.Invoke("GetClientsMainCodeLookup_External_B", new object[] {
                        myClients});
            // The response holds the return value first and each out or ref value after it. Here
            // results[1] is the errors flag and results[0] the data set. If the order changes on
            // the server, the casts on these two lines fail.
            errors = ((bool)(results[1]));
            // A missing data set in the response casts to null, so callers may need to check for
            // it.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Passes a null userState, so only one such call should be pending at a time.
        /// </summary>
        public void GetClientsMainCodeLookup_External_BAsync(bool myClients) {
            // The Completed handler receives null in UserState for this call, so it cannot tell
            // which of several such calls has finished.
            this.GetClientsMainCodeLookup_External_BAsync(myClients, null);
        }
        
        /// <summary>
        /// myClients is the only request value. The errors flag exists only in the reply and
        /// reaches the caller through GetClientsMainCodeLookup_External_BCompleted.
        /// </summary>
        public void GetClientsMainCodeLookup_External_BAsync(bool myClients, object userState) {
            // A null field means no async call of this operation has run yet on this proxy
            // instance.
            if ((this.GetClientsMainCodeLookup_External_BOperationCompleted == null)) {
                // The delegate targets this operation's own handler, so its completion raises only
                // GetClientsMainCodeLookup_External_BCompleted and no other operation's event.
                this.GetClientsMainCodeLookup_External_BOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetClientsMainCodeLookup_External_BOperationCompleted);
            }
            // This name and the single myClients element must match the blocking
            // GetClientsMainCodeLookup_External_B above, or the two paths would send different
            // requests.
            this.InvokeAsync("GetClientsMainCodeLookup_External_B", new object[] {
                        myClients}, this.GetClientsMainCodeLookup_External_BOperationCompleted, userState);
        }
        
        /// <summary>
        /// Receives the finished call from the base class and only forwards it to the event. It
        /// does no unpacking of its own.
        /// </summary>
        private void OnGetClientsMainCodeLookup_External_BOperationCompleted(object arg) {
            // A handler attached after the call has finished does not see this result, because the
            // check runs once, at completion.
            if ((this.GetClientsMainCodeLookup_External_BCompleted != null)) {
                // arg is the object the base class built for this one call, carrying Results,
                // Error, Cancelled and UserState together.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // UserState comes back as the same object passed to the two-argument overload,
                // which lets a handler match the reply to its request.
                this.GetClientsMainCodeLookup_External_BCompleted(this, new GetClientsMainCodeLookup_External_BCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same header and namespace rules as the other operations. The action URI must match the
        /// server exactly, or the request is rejected.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetClients_External_Api", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetClients_External_Api(short employeeNumber, out bool errors) {
            // employeeNumber is a short, so an int value must be cast by the caller. For example,
            // an unchecked cast of 40000 wraps to -25536, and that is the number sent.
            object[] results = this.Invoke("GetClients_External_Api", new object[] {
                        employeeNumber});
            // errors is an out value, so the server alone sets it. Nothing the caller passes in
            // goes out with the request.
            errors = ((bool)(results[1]));
            // If the server returns a fault or the transport fails, Invoke throws before either
            // cast runs, so neither the out flag nor the data set is produced.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// The short-form overload sends the employee number exactly as the blocking
        /// GetClients_External_Api does.
        /// </summary>
        public void GetClients_External_ApiAsync(short employeeNumber) {
            // Goes through the userState overload so that both async entry points share one
            // request-building path.
            this.GetClients_External_ApiAsync(employeeNumber, null);
        }
        
        /// <summary>
        /// Returns before the server replies. The data set and errors flag arrive later through
        /// GetClients_External_ApiCompleted.
        /// </summary>
        public void GetClients_External_ApiAsync(short employeeNumber, object userState) {
            // The callback field is filled in once per proxy instance and then shared by later
            // calls of this operation.
            if ((this.GetClients_External_ApiOperationCompleted == null)) {
                // Binds to OnGetClients_External_ApiOperationCompleted, which raises only this
                // operation's event.
                this.GetClients_External_ApiOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetClients_External_ApiOperationCompleted);
            }
            // The request carries just employeeNumber besides the header, because errors is an out
            // value with no request element.
            this.InvokeAsync("GetClients_External_Api", new object[] {
                        employeeNumber}, this.GetClients_External_ApiOperationCompleted, userState);
        }
        
        /// <summary>
        /// Reached only for GetClients_External_Api calls, because this method's delegate is the
        /// one handed to InvokeAsync above.
        /// </summary>
        private void OnGetClients_External_ApiOperationCompleted(object arg) {
            // With no handler attached, a failed call also goes unreported, since no exception
            // reaches the caller on the async path.
            if ((this.GetClients_External_ApiCompleted != null)) {
                // Unpacks the base-class argument so its four parts can be handed to the
                // operation-specific event args.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results is passed on whole, and the event args read the data set and errors flag
                // from it.
                this.GetClients_External_ApiCompleted(this, new GetClients_External_ApiCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// SOAP action, request and response namespaces must all match what the server publishes.
        /// Editing any of them breaks the call without a compile error.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetJobs", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetJobs(string tpCompanyInst, ref bool errors, bool showDormant, bool myJobs) {
            // Order must stay tpCompanyInst, errors, showDormant, myJobs. showDormant and myJobs
            // are both bools, so swapping them still compiles but sends the wrong flags.
            object[] results = this.Invoke("GetJobs", new object[] {
                        tpCompanyInst,
                        errors,
                        showDormant,
                        myJobs});
            // Overwrites the caller's errors with the server's value. The value sent in is not
            // kept.
            errors = ((bool)(results[1]));
            // Returns only after errors has been reassigned, so after a normal return both the
            // flag and the data set reflect the reply.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// errors is taken by value here. The server's updated flag is seen only in the completed
        /// event args, never in the caller's variable.
        /// </summary>
        public void GetJobsAsync(string tpCompanyInst, bool errors, bool showDormant, bool myJobs) {
            // Forwards all four values unchanged and adds a null userState, like the other short
            // overloads.
            this.GetJobsAsync(tpCompanyInst, errors, showDormant, myJobs, null);
        }
        
        /// <summary>
        /// Keep the argument order the same as in GetJobs so that both paths send the same request.
        /// </summary>
        public void GetJobsAsync(string tpCompanyInst, bool errors, bool showDormant, bool myJobs, object userState) {
            // Creates this operation's callback on first use, as the other operations do.
            if ((this.GetJobsOperationCompleted == null)) {
                // Ties GetJobs completions to OnGetJobsOperationCompleted and so to
                // GetJobsCompleted.
                this.GetJobsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetJobsOperationCompleted);
            }
            // The caller's errors value goes out as the second element, but the server's reply
            // value takes its place only in the event args.
            this.InvokeAsync("GetJobs", new object[] {
                        tpCompanyInst,
                        errors,
                        showDormant,
                        myJobs}, this.GetJobsOperationCompleted, userState);
        }
        
        /// <summary>
        /// The same completion rules apply as for the other operations. Without a GetJobsCompleted
        /// handler the data set is discarded.
        /// </summary>
        private void OnGetJobsOperationCompleted(object arg) {
            // GetJobsCompleted is checked at completion time, not when GetJobsAsync was called.
            if ((this.GetJobsCompleted != null)) {
                // The cast relies on the base class passing its own completion object to the
                // callback.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Error, Cancelled and UserState are copied through unchanged, so a handler sees a
                // failure or a cancellation only by checking them.
                this.GetJobsCompleted(this, new GetJobsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Fetches a job listing keyed by an int employee number, unlike the short used by
        /// GetClients_External_Api and GetJobs_External_Api. errors is out, so only employeeNumber
        /// is sent.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetJobsListing_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetJobsListing_External(int employeeNumber, out bool errors) {
            // The int goes out whole, so numbers above 32767 can be sent here, though they would
            // not fit the short-typed operations.
            object[] results = this.Invoke("GetJobsListing_External", new object[] {
                        employeeNumber});
            // Sets the out flag from the second reply element before the data set is returned.
            errors = ((bool)(results[1]));
            // A reply with no data set element gives null here rather than an exception.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Takes the same int employee number as the blocking form, so no narrowing happens on this
        /// path.
        /// </summary>
        public void GetJobsListing_ExternalAsync(int employeeNumber) {
            // Passes null as userState, so the Completed handler gets no tag to tell calls apart.
            this.GetJobsListing_ExternalAsync(employeeNumber, null);
        }
        
        /// <summary>
        /// Returns at once. The listing comes back only through GetJobsListing_ExternalCompleted.
        /// </summary>
        public void GetJobsListing_ExternalAsync(int employeeNumber, object userState) {
            // First use of this operation on the instance creates its callback. Later calls find
            // it set.
            if ((this.GetJobsListing_ExternalOperationCompleted == null)) {
                // Routes completions to OnGetJobsListing_ExternalOperationCompleted.
                this.GetJobsListing_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetJobsListing_ExternalOperationCompleted);
            }
            // One request element, employeeNumber, as in the blocking GetJobsListing_External.
            this.InvokeAsync("GetJobsListing_External", new object[] {
                        employeeNumber}, this.GetJobsListing_ExternalOperationCompleted, userState);
        }
        
        /// <summary>
        /// Forwards a finished GetJobsListing_External call to its event, or drops it when no
        /// handler is attached.
        /// </summary>
        private void OnGetJobsListing_ExternalOperationCompleted(object arg) {
            // The handler check happens once, at completion.
            if ((this.GetJobsListing_ExternalCompleted != null)) {
                // Casts the base-class argument to reach Results, Error, Cancelled and UserState.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The raw Results array goes to the event args, which read the listing and the
                // errors flag from it.
                this.GetJobsListing_ExternalCompleted(this, new GetJobsListing_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Adds a leading myJobs flag to the GetJobsListing_External request. errors is out and is
        /// not sent.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetJobsListing_External_B", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetJobsListing_External_B(bool myJobs, int employeeNumber, out bool errors) {
            // The array order follows the method signature: myJobs, then employeeNumber.
            object[] results = this.Invoke("GetJobsListing_External_B", new object[] {
                        myJobs,
                        employeeNumber});
            // The reply layout is the same as for GetJobsListing_External: errors at index 1.
            errors = ((bool)(results[1]));
            // Returns the listing data set taken from index 0 of the reply.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Passes myJobs first and employeeNumber second, the same order the blocking form uses.
        /// </summary>
        public void GetJobsListing_External_BAsync(bool myJobs, int employeeNumber) {
            // Supplies a null userState on the caller's behalf.
            this.GetJobsListing_External_BAsync(myJobs, employeeNumber, null);
        }
        
        /// <summary>
        /// Starts the two-value request and returns. The reply arrives only through
        /// GetJobsListing_External_BCompleted.
        /// </summary>
        public void GetJobsListing_External_BAsync(bool myJobs, int employeeNumber, object userState) {
            // Set once per instance, then reused by every later call of this operation.
            if ((this.GetJobsListing_External_BOperationCompleted == null)) {
                // Points at this operation's own completion method.
                this.GetJobsListing_External_BOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetJobsListing_External_BOperationCompleted);
            }
            // Order must stay myJobs, employeeNumber, because the server reads elements by their
            // place in the wrapped request.
            this.InvokeAsync("GetJobsListing_External_B", new object[] {
                        myJobs,
                        employeeNumber}, this.GetJobsListing_External_BOperationCompleted, userState);
        }
        
        /// <summary>
        /// Turns the finished GetJobsListing_External_B call into its Completed event.
        /// </summary>
        private void OnGetJobsListing_External_BOperationCompleted(object arg) {
            // With no subscriber, the listing and any error are discarded.
            if ((this.GetJobsListing_External_BCompleted != null)) {
                // Gives access to the result array and status that the base class gathered.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The handler receives this proxy as sender and the call's own UserState in the
                // args.
                this.GetJobsListing_External_BCompleted(this, new GetJobsListing_External_BCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Sends a single myJobs flag and returns a data set with the out errors flag.
        /// GetJobsMainCodeLookup_External_BAsync earlier in the file calls a separate operation, so
        /// the two names are not interchangeable.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetJobsMainCodeLookup_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetJobsMainCodeLookup_External(bool myJobs, out bool errors) {
            // The only request element is myJobs.
            object[] results = this.Invoke("GetJobsMainCodeLookup_External", new object[] {
                        myJobs});
            // The errors flag is read from the reply only. No caller value went out.
            errors = ((bool)(results[1]));
            // The lookup data set is at index 0.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// The single-argument overload gives the call a null userState.
        /// </summary>
        public void GetJobsMainCodeLookup_ExternalAsync(bool myJobs) {
            // Delegates so that request building lives in one overload.
            this.GetJobsMainCodeLookup_ExternalAsync(myJobs, null);
        }
        
        /// <summary>
        /// Sends the lookup request and returns. The result arrives through
        /// GetJobsMainCodeLookup_ExternalCompleted.
        /// </summary>
        public void GetJobsMainCodeLookup_ExternalAsync(bool myJobs, object userState) {
            // This field is separate from the _B variant's callback field, so each operation keeps
            // its own delegate.
            if ((this.GetJobsMainCodeLookup_ExternalOperationCompleted == null)) {
                // Binds to the non-_B handler, so replies are not mixed with the _B operation's
                // event.
                this.GetJobsMainCodeLookup_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetJobsMainCodeLookup_ExternalOperationCompleted);
            }
            // The name has no _B suffix and must match the blocking
            // GetJobsMainCodeLookup_External.
            this.InvokeAsync("GetJobsMainCodeLookup_External", new object[] {
                        myJobs}, this.GetJobsMainCodeLookup_ExternalOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises GetJobsMainCodeLookup_ExternalCompleted for the finished call, if anyone is
        /// listening.
        /// </summary>
        private void OnGetJobsMainCodeLookup_ExternalOperationCompleted(object arg) {
            // The event field is read at the moment the call completes.
            if ((this.GetJobsMainCodeLookup_ExternalCompleted != null)) {
                // Unwraps the completion object supplied by the base class.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Forwards Results so the event args can expose the data set and errors flag.
                this.GetJobsMainCodeLookup_ExternalCompleted(this, new GetJobsMainCodeLookup_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Returns jobs for a short employee number, with errors as an out value taken from the
        /// reply only.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetJobs_External_Api", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetJobs_External_Api(short employeeNumber, out bool errors) {
            // employeeNumber is the sole request element, and its short range limits the numbers
            // that can be sent.
            object[] results = this.Invoke("GetJobs_External_Api", new object[] {
                        employeeNumber});
            // Fills the out flag from reply index 1.
            errors = ((bool)(results[1]));
            // A null here means the reply held no data set.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Sends the short employee number with a null userState.
        /// </summary>
        public void GetJobs_External_ApiAsync(short employeeNumber) {
            // Goes through the full overload so both entry points build the same request.
            this.GetJobs_External_ApiAsync(employeeNumber, null);
        }
        
        /// <summary>
        /// Returns before any reply. GetJobs_External_ApiCompleted carries the result.
        /// </summary>
        public void GetJobs_External_ApiAsync(short employeeNumber, object userState) {
            // Lazily creates this operation's delegate, as for the other operations.
            if ((this.GetJobs_External_ApiOperationCompleted == null)) {
                // The delegate targets OnGetJobs_External_ApiOperationCompleted only.
                this.GetJobs_External_ApiOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetJobs_External_ApiOperationCompleted);
            }
            // The request holds only employeeNumber, matching the blocking GetJobs_External_Api.
            this.InvokeAsync("GetJobs_External_Api", new object[] {
                        employeeNumber}, this.GetJobs_External_ApiOperationCompleted, userState);
        }
        
        /// <summary>
        /// Forwards a finished GetJobs_External_Api call to its event.
        /// </summary>
        private void OnGetJobs_External_ApiOperationCompleted(object arg) {
            // Without a subscriber, the result and any failure are lost.
            if ((this.GetJobs_External_ApiCompleted != null)) {
                // Reads the base-class completion data for this call.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Error and Cancelled go through untouched, so the handler must check them before
                // using the result.
                this.GetJobs_External_ApiCompleted(this, new GetJobs_External_ApiCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Works like GetJobs but filters by clientCode and has no myJobs flag. errors is ref, so
        /// the caller's value is sent and then replaced.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetJobsForClient", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetJobsForClient(string tpCompanyInst, string clientCode, ref bool errors, bool showDormant) {
            // errors travels as the third element, between clientCode and showDormant, because
            // that is its place in the signature.
            object[] results = this.Invoke("GetJobsForClient", new object[] {
                        tpCompanyInst,
                        clientCode,
                        errors,
                        showDormant});
            // The reply puts errors at index 1 even though it was the third request element.
            // Response positions are counted separately from request positions.
            errors = ((bool)(results[1]));
            // The data set comes back only after errors has been overwritten from the reply.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// The async form takes errors by value. Any change the server makes to it reaches the
        /// caller only through GetJobsForClientCompleted.
        /// </summary>
        public void GetJobsForClientAsync(string tpCompanyInst, string clientCode, bool errors, bool showDormant) {
            // Forwards the four values with a null userState.
            this.GetJobsForClientAsync(tpCompanyInst, clientCode, errors, showDormant, null);
        }
        
        /// <summary>
        /// Starts the request and returns. GetJobsForClientCompleted delivers the data set and the
        /// server's errors value.
        /// </summary>
        public void GetJobsForClientAsync(string tpCompanyInst, string clientCode, bool errors, bool showDormant, object userState) {
            // The callback is created on first use for this operation.
            if ((this.GetJobsForClientOperationCompleted == null)) {
                // Binds completions to OnGetJobsForClientOperationCompleted.
                this.GetJobsForClientOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetJobsForClientOperationCompleted);
            }
            // Order is tpCompanyInst, clientCode, errors, showDormant, as in the blocking form.
            // The two strings share a type, so swapping them still compiles.
            this.InvokeAsync("GetJobsForClient", new object[] {
                        tpCompanyInst,
                        clientCode,
                        errors,
                        showDormant}, this.GetJobsForClientOperationCompleted, userState);
        }
        
        /// <summary>
        /// Turns a finished GetJobsForClient call into its event.
        /// </summary>
        private void OnGetJobsForClientOperationCompleted(object arg) {
            // The handler is looked up only at completion.
            if ((this.GetJobsForClientCompleted != null)) {
                // Gets the base class's record of the finished call.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Hands Results through whole, so the event args read the server's errors value at
                // index 1.
                this.GetJobsForClientCompleted(this, new GetJobsForClientCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Sends the instance string, the client code and the caller's errors flag, and returns
        /// cost specifics for that client.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetCostSpecificsForClient", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetCostSpecificsForClient(string tpCompanyInst, string clientCode, ref bool errors) {
            // errors is the last of the three request elements.
            object[] results = this.Invoke("GetCostSpecificsForClient", new object[] {
                        tpCompanyInst,
                        clientCode,
                        errors});
            // Replaces the caller's ref flag with the server's reply value.
            errors = ((bool)(results[1]));
            // The cost-specific data set is taken from index 0.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Sends the three values with a null userState.
        /// </summary>
        public void GetCostSpecificsForClientAsync(string tpCompanyInst, string clientCode, bool errors) {
            // Delegates to the userState overload below.
            this.GetCostSpecificsForClientAsync(tpCompanyInst, clientCode, errors, null);
        }
        
        /// <summary>
        /// Returns at once. The result appears only in GetCostSpecificsForClientCompleted.
        /// </summary>
        public void GetCostSpecificsForClientAsync(string tpCompanyInst, string clientCode, bool errors, object userState) {
            // Each operation keeps its own callback field, and this one is filled on first use.
            if ((this.GetCostSpecificsForClientOperationCompleted == null)) {
                // Binds to OnGetCostSpecificsForClientOperationCompleted.
                this.GetCostSpecificsForClientOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetCostSpecificsForClientOperationCompleted);
            }
            // Same three elements in the same order as the blocking GetCostSpecificsForClient.
            this.InvokeAsync("GetCostSpecificsForClient", new object[] {
                        tpCompanyInst,
                        clientCode,
                        errors}, this.GetCostSpecificsForClientOperationCompleted, userState);
        }
        
        /// <summary>
        /// Forwards the finished call to GetCostSpecificsForClientCompleted.
        /// </summary>
        private void OnGetCostSpecificsForClientOperationCompleted(object arg) {
            // With no subscriber, nothing further happens.
            if ((this.GetCostSpecificsForClientCompleted != null)) {
                // Unwraps the base-class completion object.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The event args get the reply array, the error, the cancel state and the caller's
                // tag.
                this.GetCostSpecificsForClientCompleted(this, new GetCostSpecificsForClientCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Unlike GetCostSpecificsForClient, takes no client code: only the instance string and the
        /// ref errors flag are sent.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetCostSpecifics", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetCostSpecifics(string tpCompanyInst, ref bool errors) {
            // Two request elements: tpCompanyInst first, then errors.
            object[] results = this.Invoke("GetCostSpecifics", new object[] {
                        tpCompanyInst,
                        errors});
            // The reply's errors value replaces whatever the caller passed.
            errors = ((bool)(results[1]));
            // Returns the cost-specific data set from index 0.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Sends the two values with a null userState.
        /// </summary>
        public void GetCostSpecificsAsync(string tpCompanyInst, bool errors) {
            // Request building stays in the userState overload.
            this.GetCostSpecificsAsync(tpCompanyInst, errors, null);
        }
        
        /// <summary>
        /// Returns before the reply. GetCostSpecificsCompleted delivers the result.
        /// </summary>
        public void GetCostSpecificsAsync(string tpCompanyInst, bool errors, object userState) {
            // The delegate is created only when the field is still null.
            if ((this.GetCostSpecificsOperationCompleted == null)) {
                // Routes completions to OnGetCostSpecificsOperationCompleted.
                this.GetCostSpecificsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetCostSpecificsOperationCompleted);
            }
            // Must keep tpCompanyInst before errors, as in the blocking GetCostSpecifics.
            this.InvokeAsync("GetCostSpecifics", new object[] {
                        tpCompanyInst,
                        errors}, this.GetCostSpecificsOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises GetCostSpecificsCompleted for the finished call, if subscribed.
        /// </summary>
        private void OnGetCostSpecificsOperationCompleted(object arg) {
            // The subscription is checked once the call has finished.
            if ((this.GetCostSpecificsCompleted != null)) {
                // Reads the base-class completion data.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results goes to the event args unchanged.
                this.GetCostSpecificsCompleted(this, new GetCostSpecificsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// errors is the only request value, so the body carries just that flag. The server's value
        /// comes back at reply index 1.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetCostSpecifics_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetCostSpecifics_External(ref bool errors) {
            // A one-element request holding the caller's errors flag.
            object[] results = this.Invoke("GetCostSpecifics_External", new object[] {
                        errors});
            // The caller's variable is replaced with the reply's flag.
            errors = ((bool)(results[1]));
            // The data set is still at index 0, ahead of errors.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// errors is sent as given. The server's reply value is available only from the completed
        /// event args.
        /// </summary>
        public void GetCostSpecifics_ExternalAsync(bool errors) {
            // Sends the flag with a null userState.
            this.GetCostSpecifics_ExternalAsync(errors, null);
        }
        
        /// <summary>
        /// Starts the call and returns. GetCostSpecifics_ExternalCompleted carries the reply.
        /// </summary>
        public void GetCostSpecifics_ExternalAsync(bool errors, object userState) {
            // Created once per instance on first use.
            if ((this.GetCostSpecifics_ExternalOperationCompleted == null)) {
                // Binds completions to OnGetCostSpecifics_ExternalOperationCompleted.
                this.GetCostSpecifics_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetCostSpecifics_ExternalOperationCompleted);
            }
            // The same single element as the blocking form.
            this.InvokeAsync("GetCostSpecifics_External", new object[] {
                        errors}, this.GetCostSpecifics_ExternalOperationCompleted, userState);
        }
        
        /// <summary>
        /// Forwards a finished GetCostSpecifics_External call to its event.
        /// </summary>
        private void OnGetCostSpecifics_ExternalOperationCompleted(object arg) {
            // No handler means the result is dropped.
            if ((this.GetCostSpecifics_ExternalCompleted != null)) {
                // Unwraps the base-class completion object.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The handler receives the caller's UserState back unchanged.
                this.GetCostSpecifics_ExternalCompleted(this, new GetCostSpecifics_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Sends a short employee number and the ref errors flag, with no instance string.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetCostSpecifics_External_Api", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetCostSpecifics_External_Api(short employeeNumber, ref bool errors) {
            // employeeNumber comes before errors in the request.
            object[] results = this.Invoke("GetCostSpecifics_External_Api", new object[] {
                        employeeNumber,
                        errors});
            // The reply's errors value overwrites the caller's.
            errors = ((bool)(results[1]));
            // Returns the data set at index 0.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Forwards both values with a null userState.
        /// </summary>
        public void GetCostSpecifics_External_ApiAsync(short employeeNumber, bool errors) {
            // Delegates to the overload that takes userState.
            this.GetCostSpecifics_External_ApiAsync(employeeNumber, errors, null);
        }
        
        /// <summary>
        /// Returns at once. GetCostSpecifics_External_ApiCompleted gives the result.
        /// </summary>
        public void GetCostSpecifics_External_ApiAsync(short employeeNumber, bool errors, object userState) {
            // Lazily creates this operation's delegate.
            if ((this.GetCostSpecifics_External_ApiOperationCompleted == null)) {
                // Points at OnGetCostSpecifics_External_ApiOperationCompleted.
                this.GetCostSpecifics_External_ApiOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetCostSpecifics_External_ApiOperationCompleted);
            }
            // The order employeeNumber, errors matches the blocking form.
            this.InvokeAsync("GetCostSpecifics_External_Api", new object[] {
                        employeeNumber,
                        errors}, this.GetCostSpecifics_External_ApiOperationCompleted, userState);
        }
        
        /// <summary>
        /// Turns the finished call into GetCostSpecifics_External_ApiCompleted.
        /// </summary>
        private void OnGetCostSpecifics_External_ApiOperationCompleted(object arg) {
            // Checked once, at completion time.
            if ((this.GetCostSpecifics_External_ApiCompleted != null)) {
                // Reads the completion data the base class prepared.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Passes the reply array and status through to the handler.
                this.GetCostSpecifics_External_ApiCompleted(this, new GetCostSpecifics_External_ApiCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Sends the instance string, client code and caller's errors flag, and returns contacts
        /// for that client as a data set.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetContactsForClient", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetContactsForClient(string tpCompanyInst, string clientCode, ref bool errors) {
            // The three elements go in the same order as in GetCostSpecificsForClient.
            object[] results = this.Invoke("GetContactsForClient", new object[] {
                        tpCompanyInst,
                        clientCode,
                        errors});
            // Overwrites the caller's flag with the reply value.
            errors = ((bool)(results[1]));
            // The contacts data set is at index 0.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Sends the three values with a null userState.
        /// </summary>
        public void GetContactsForClientAsync(string tpCompanyInst, string clientCode, bool errors) {
            // Delegates to the userState overload.
            this.GetContactsForClientAsync(tpCompanyInst, clientCode, errors, null);
        }
        
        /// <summary>
        /// Returns before the server replies. GetContactsForClientCompleted delivers the contacts.
        /// </summary>
        public void GetContactsForClientAsync(string tpCompanyInst, string clientCode, bool errors, object userState) {
            // Filled on the first async call of this operation.
            if ((this.GetContactsForClientOperationCompleted == null)) {
                // Binds completions to OnGetContactsForClientOperationCompleted.
                this.GetContactsForClientOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetContactsForClientOperationCompleted);
            }
            // Same three elements in the same order as the blocking GetContactsForClient.
            this.InvokeAsync("GetContactsForClient", new object[] {
                        tpCompanyInst,
                        clientCode,
                        errors}, this.GetContactsForClientOperationCompleted, userState);
        }
        
        /// <summary>
        /// Forwards the finished call to GetContactsForClientCompleted.
        /// </summary>
        private void OnGetContactsForClientOperationCompleted(object arg) {
            // Without a subscriber, the contacts and any error are discarded.
            if ((this.GetContactsForClientCompleted != null)) {
                // Unwraps the base-class completion object.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The event args receive Results whole, with the data set at 0 and the flag at 1.
                this.GetContactsForClientCompleted(this, new GetContactsForClientCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Sends a department flag and a department string along with the instance string. This
        /// proxy passes both as given and checks neither.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetWorkTypes", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetWorkTypes(string tpCompanyInst, bool enforceDepartmentRestrictionForEmployeeIfConfigured, string employeeDepartment, ref bool errors) {
            // There are four request elements, but the reply still has only two, the data set and
            // errors.
            object[] results = this.Invoke("GetWorkTypes", new object[] {
                        tpCompanyInst,
                        enforceDepartmentRestrictionForEmployeeIfConfigured,
                        employeeDepartment,
                        errors});
            // The four request elements collapse to two in the reply, with errors at index 1.
            errors = ((bool)(results[1]));
            // Returns the work-type data set from index 0.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// errors goes out by value. The caller's variable is not updated when the call completes.
        /// </summary>
        public void GetWorkTypesAsync(string tpCompanyInst, bool enforceDepartmentRestrictionForEmployeeIfConfigured, string employeeDepartment, bool errors) {
            // Forwards all four values and adds a null userState.
            this.GetWorkTypesAsync(tpCompanyInst, enforceDepartmentRestrictionForEmployeeIfConfigured, employeeDepartment, errors, null);
        }
        
        /// <summary>
        /// Returns at once. GetWorkTypesCompleted carries the work types.
        /// </summary>
        public void GetWorkTypesAsync(string tpCompanyInst, bool enforceDepartmentRestrictionForEmployeeIfConfigured, string employeeDepartment, bool errors, object userState) {
            // Creates the callback only on first use.
            if ((this.GetWorkTypesOperationCompleted == null)) {
                // Binds to OnGetWorkTypesOperationCompleted.
                this.GetWorkTypesOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetWorkTypesOperationCompleted);
            }
            // Same order as GetWorkTypes. The flag must stay before employeeDepartment, and errors
            // must stay last.
            this.InvokeAsync("GetWorkTypes", new object[] {
                        tpCompanyInst,
                        enforceDepartmentRestrictionForEmployeeIfConfigured,
                        employeeDepartment,
                        errors}, this.GetWorkTypesOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises GetWorkTypesCompleted for the finished call.
        /// </summary>
        private void OnGetWorkTypesOperationCompleted(object arg) {
            // A handler added after completion does not see this result.
            if ((this.GetWorkTypesCompleted != null)) {
                // Reads the base-class completion data.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Hands the raw reply array to the event args.
                this.GetWorkTypesCompleted(this, new GetWorkTypesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same request as GetWorkTypes with a short employeeNumber added before errors.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("talvilixSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetWorkTypesWithFavouriteFlag", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetWorkTypesWithFavouriteFlag(string tpCompanyInst, bool enforceDepartmentRestrictionForEmployeeIfConfigured, string employeeDepartment, short employeeNumber, ref bool errors) {
            // Five request elements, with errors in the last place.
            object[] results = this.Invoke("GetWorkTypesWithFavouriteFlag", new object[] {
                        tpCompanyInst,
                        enforceDepartmentRestrictionForEmployeeIfConfigured,
                        employeeDepartment,
                        employeeNumber,
                        errors});
            // errors is at index 1 of the reply even though it is the fifth request element.
            errors = ((bool)(results[1]));
            // The data set stays at index 0, whatever the request length.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Forwards all five values with a null userState.
        /// </summary>
        public void GetWorkTypesWithFavouriteFlagAsync(string tpCompanyInst, bool enforceDepartmentRestrictionForEmployeeIfConfigured, string employeeDepartment, short employeeNumber, bool errors) {
            // Delegates to the userState overload below.
            this.GetWorkTypesWithFavouriteFlagAsync(tpCompanyInst, enforceDepartmentRestrictionForEmployeeIfConfigured, employeeDepartment, employeeNumber, errors, null);
        }
        
        /// <summary>
        /// Keep the argument order identical to GetWorkTypesWithFavouriteFlag, or the async path
        /// will send a different request.
        /// </summary>
        public void GetWorkTypesWithFavouriteFlagAsync(string tpCompanyInst, bool enforceDepartmentRestrictionForEmployeeIfConfigured, string employeeDepartment, short employeeNumber, bool errors, object userState) {
            // This operation's callback is created once per instance.
            if ((this.GetWorkTypesWithFavouriteFlagOperationCompleted == null)) {
                // Binds to OnGetWorkTypesWithFavouriteFlagOperationCompleted.
                this.GetWorkTypesWithFavouriteFlagOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetWorkTypesWithFavouriteFlagOperationCompleted);
            }
            // employeeNumber sits between employeeDepartment and errors, as in the blocking form.
            this.InvokeAsync("GetWorkTypesWithFavouriteFlag", new object[] {
                        tpCompanyInst,
                        enforceDepartmentRestrictionForEmployeeIfConfigured,
                        employeeDepartment,
                        employeeNumber,
                        errors}, this.GetWorkTypesWithFavouriteFlagOperationCompleted, userState);
        }
        
        /// <summary>
        /// Without a GetWorkTypesWithFavouriteFlagCompleted handler, the completed call is ignored,
        /// including any error it carried.
        /// </summary>
        private void OnGetWorkTypesWithFavouriteFlagOperationCompleted(object arg) {
            // The subscription is checked only when the call finishes.
            if ((this.GetWorkTypesWithFavouriteFlagCompleted != null)) {
                // Casts the base-class argument to its completion type.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Passes Results, Error, Cancelled and UserState on unchanged to the handler.
                this.GetWorkTypesWithFavouriteFlagCompleted(this, new GetWorkTypesWithFavouriteFlagCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
    }
}
