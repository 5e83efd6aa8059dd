/*
 * Client-side proxy methods that call remote SOAP operations about clients, contacts and jobs, and
 * return the server's reply as plain .NET values. Each operation has three paths. A blocking
 * method sends its arguments through Invoke and reads the reply array. An Async pair starts the
 * same call through InvokeAsync with a callback that is created once and cached in a field. That
 * callback runs an On…OperationCompleted handler, which wraps the reply in a typed event-args
 * object and raises the matching Completed event, if anyone has subscribed. Warning 1591, about
 * public members lacking XML documentation, is turned off here and restored at the end.
 */
#pragma warning disable 1591

namespace TallyProCommon.TpServer {
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    using System.ComponentModel;
    using System.Data;

    public partial class cslAppServices : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetIfClientHasJobs", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool GetIfClientHasJobs(string clientInst, ref bool errors) {
            // Invoke serialises the array in order as the body of the GetIfClientHasJobs
            // operation, attaches the cslSoapHeaderValue member as a SOAP header, and blocks until
            // the reply arrives. A SOAP fault is thrown as an exception here rather than reported
            // through errors. Because errors is a ref parameter, its current value is sent to the
            // server as well.
            object[] results = this.Invoke("GetIfClientHasJobs", new object[] {
                        clientInst,
                        errors});
            // The reply array holds the return value first and then each ref or out value in
            // parameter order, so index 1 is the server's errors flag, and it replaces whatever
            // the caller passed in. For a reply of {true, false} the method returns true and
            // errors becomes false.
            errors = ((bool)(results[1]));
            // Unboxing requires a boxed bool at index 0; a null element throws here instead of
            // reading as false.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void GetIfClientHasJobsAsync(string clientInst, bool errors) {
            // Passes a null user state, so a completion started through this overload carries no
            // token that a handler could use to tell it apart from other calls.
            this.GetIfClientHasJobsAsync(clientInst, errors, null);
        }
        
        /// <remarks/>
        public void GetIfClientHasJobsAsync(string clientInst, bool errors, object userState) {
            // The callback delegate is built on first use and kept in the field, so every later
            // call reuses the same instance, which always routes to
            // OnGetIfClientHasJobsOperationCompleted.
            if ((this.GetIfClientHasJobsOperationCompleted == null)) {
                this.GetIfClientHasJobsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetIfClientHasJobsOperationCompleted);
            }
            // InvokeAsync returns at once. When the reply, a fault or a cancellation comes back,
            // the callback is posted through the synchronization context captured at this point,
            // so a call started on a UI thread completes on that thread. errors is passed by value
            // here, so the server's returned flag reaches the caller only through the event's
            // results.
            this.InvokeAsync("GetIfClientHasJobs", new object[] {
                        clientInst,
                        errors}, this.GetIfClientHasJobsOperationCompleted, userState);
        }
        
        /// <summary>
        /// Receives the object that the base class hands to the callback: an
        /// InvokeCompletedEventArgs holding the reply array, any exception, the cancellation flag
        /// and the caller's user state.
        /// </summary>
        private void OnGetIfClientHasJobsOperationCompleted(object arg) {
            // With no subscriber the finished reply is discarded silently. A handler attached
            // after the call completes never sees that reply.
            if ((this.GetIfClientHasJobsCompleted != null)) {
                // The cast is valid because InvokeAsync always supplies this type to the callback
                // registered for the operation.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results is the same layout the blocking method reads: index 0 is the answer and
                // index 1 is errors. When Error is set or Cancelled is true the array may not hold
                // usable values, so a handler should check those two properties before reading
                // results.
                this.GetIfClientHasJobsCompleted(this, new GetIfClientHasJobsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetIfClientHasLiveJobs", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool GetIfClientHasLiveJobs(string clientInst, ref bool errors) {
            // The string passed to Invoke names the proxy method whose SOAP metadata is used to
            // build the request. Renaming the C# method without changing this string makes the
            // lookup fail at run time.
            object[] results = this.Invoke("GetIfClientHasLiveJobs", new object[] {
                        clientInst,
                        errors});
            // Index 1 carries the errors flag returned by the server. Because it overwrites the
            // caller's variable, a value set before the call does not survive it.
            errors = ((bool)(results[1]));
            // A reply of {false, true} yields false with errors set, which the return value alone
            // cannot distinguish from an ordinary false.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void GetIfClientHasLiveJobsAsync(string clientInst, bool errors) {
            // Delegates with a null user state, so concurrent calls through this overload all
            // arrive in GetIfClientHasLiveJobsCompleted without a distinguishing token.
            this.GetIfClientHasLiveJobsAsync(clientInst, errors, null);
        }
        
        /// <remarks/>
        public void GetIfClientHasLiveJobsAsync(string clientInst, bool errors, object userState) {
            // Lazily creates the shared callback the first time any GetIfClientHasLiveJobs call is
            // started asynchronously.
            if ((this.GetIfClientHasLiveJobsOperationCompleted == null)) {
                this.GetIfClientHasLiveJobsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetIfClientHasLiveJobsOperationCompleted);
            }
            // The caller's errors value is sent but never written back to the caller's variable on
            // this path.
            this.InvokeAsync("GetIfClientHasLiveJobs", new object[] {
                        clientInst,
                        errors}, this.GetIfClientHasLiveJobsOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs on the context captured when InvokeAsync was called, once the
        /// GetIfClientHasLiveJobs reply, fault or cancellation has been processed.
        /// </summary>
        private void OnGetIfClientHasLiveJobsOperationCompleted(object arg) {
            // Skips raising the event when no handler is attached, so nothing surfaces for an
            // unobserved call.
            if ((this.GetIfClientHasLiveJobsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Forwards the reply array, the exception, the cancellation flag and the user
                // state unchanged into the typed args for this operation.
                this.GetIfClientHasLiveJobsCompleted(this, new GetIfClientHasLiveJobsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetIfClientHasLiveOrDormantJobs", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool GetIfClientHasLiveOrDormantJobs(string clientInst, ref bool errors) {
            // Sends clientInst followed by errors. The element order must follow the method's
            // parameter order, because Invoke pairs array positions with parameters.
            object[] results = this.Invoke("GetIfClientHasLiveOrDormantJobs", new object[] {
                        clientInst,
                        errors});
            // The returned flag at index 1 replaces the caller's value, whatever was passed in.
            errors = ((bool)(results[1]));
            // A null or non-bool element at index 0 would make this unboxing throw rather than
            // return a default.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void GetIfClientHasLiveOrDormantJobsAsync(string clientInst, bool errors) {
            // Supplies null as the user state and otherwise behaves exactly like the four-argument
            // form.
            this.GetIfClientHasLiveOrDormantJobsAsync(clientInst, errors, null);
        }
        
        /// <remarks/>
        public void GetIfClientHasLiveOrDormantJobsAsync(string clientInst, bool errors, object userState) {
            // One delegate per operation is cached. Setting the field to null elsewhere would
            // simply cause a fresh one to be built on the next call.
            if ((this.GetIfClientHasLiveOrDormantJobsOperationCompleted == null)) {
                this.GetIfClientHasLiveOrDormantJobsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetIfClientHasLiveOrDormantJobsOperationCompleted);
            }
            // The reply for GetIfClientHasLiveOrDormantJobs is delivered only through
            // OnGetIfClientHasLiveOrDormantJobsOperationCompleted, never returned from this
            // method.
            this.InvokeAsync("GetIfClientHasLiveOrDormantJobs", new object[] {
                        clientInst,
                        errors}, this.GetIfClientHasLiveOrDormantJobsOperationCompleted, userState);
        }
        
        /// <summary>
        /// Adapts the base class callback signature, which takes a single object, to the typed
        /// GetIfClientHasLiveOrDormantJobsCompleted event.
        /// </summary>
        private void OnGetIfClientHasLiveOrDormantJobsOperationCompleted(object arg) {
            if ((this.GetIfClientHasLiveOrDormantJobsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The sender passed to handlers is this proxy instance, so a handler can reach the
                // same proxy to start a follow-up call.
                this.GetIfClientHasLiveOrDormantJobsCompleted(this, new GetIfClientHasLiveOrDormantJobsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ChangeClientStatus", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ChangeClientStatus(string clientInst, byte newStatus, ref string validationErrors) {
            // Sends three values in parameter order. The method applies no check to newStatus; any
            // byte from 0 to 255 is transmitted as given, and the outcome comes entirely from the
            // server's reply.
            object[] results = this.Invoke("ChangeClientStatus", new object[] {
                        clientInst,
                        newStatus,
                        validationErrors});
            // validationErrors is the only ref parameter, so it sits at index 1. Casting to string
            // accepts null, so a null reply leaves the caller holding null rather than throwing,
            // unlike the bool casts.
            validationErrors = ((string)(results[1]));
            // The bool result and the validation text are separate values; a true result does not
            // by itself mean the returned text is empty.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void ChangeClientStatusAsync(string clientInst, byte newStatus, string validationErrors) {
            // Passes a null user state, so the returned validation text can only be matched to
            // this call if no other ChangeClientStatus call is outstanding.
            this.ChangeClientStatusAsync(clientInst, newStatus, validationErrors, null);
        }
        
        /// <remarks/>
        public void ChangeClientStatusAsync(string clientInst, byte newStatus, string validationErrors, object userState) {
            // The ChangeClientStatus callback is created once and then shared by every
            // asynchronous status change made through this proxy.
            if ((this.ChangeClientStatusOperationCompleted == null)) {
                this.ChangeClientStatusOperationCompleted = new System.Threading.SendOrPostCallback(this.OnChangeClientStatusOperationCompleted);
            }
            // validationErrors is sent by value. The server's returned text appears only in the
            // ChangeClientStatusCompleted results, at index 1.
            this.InvokeAsync("ChangeClientStatus", new object[] {
                        clientInst,
                        newStatus,
                        validationErrors}, this.ChangeClientStatusOperationCompleted, userState);
        }
        
        /// <summary>
        /// Converts the posted InvokeCompletedEventArgs into ChangeClientStatusCompletedEventArgs
        /// for subscribers.
        /// </summary>
        private void OnChangeClientStatusOperationCompleted(object arg) {
            if ((this.ChangeClientStatusCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The full reply array is handed over, so both the bool result and the validation
                // text reach the event args together.
                this.ChangeClientStatusCompleted(this, new ChangeClientStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetClientWorkInProgress", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public decimal GetClientWorkInProgress(string clientInst, ref bool errors) {
            // Returns a decimal rather than a bool; errors is still sent with the request and read
            // back afterwards.
            object[] results = this.Invoke("GetClientWorkInProgress", new object[] {
                        clientInst,
                        errors});
            // Index 1 holds errors. For a reply of {1250.50, false}, errors ends up false.
            errors = ((bool)(results[1]));
            // The reply is read using the declared decimal type, so the boxed value at index 0 is
            // a decimal. In the example above the method returns 1250.50m, with no pass through
            // double.
            return ((decimal)(results[0]));
        }
        
        /// <remarks/>
        public void GetClientWorkInProgressAsync(string clientInst, bool errors) {
            // Shorthand for the overload with a user state, using null.
            this.GetClientWorkInProgressAsync(clientInst, errors, null);
        }
        
        /// <remarks/>
        public void GetClientWorkInProgressAsync(string clientInst, bool errors, object userState) {
            // The callback for GetClientWorkInProgress is cached after its first creation.
            if ((this.GetClientWorkInProgressOperationCompleted == null)) {
                this.GetClientWorkInProgressOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetClientWorkInProgressOperationCompleted);
            }
            // The amount comes back only through GetClientWorkInProgressCompleted; this call has
            // no return value.
            this.InvokeAsync("GetClientWorkInProgress", new object[] {
                        clientInst,
                        errors}, this.GetClientWorkInProgressOperationCompleted, userState);
        }
        
        /// <summary>
        /// Handles completion of an asynchronous GetClientWorkInProgress request.
        /// </summary>
        private void OnGetClientWorkInProgressOperationCompleted(object arg) {
            if ((this.GetClientWorkInProgressCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Index 0 of the forwarded results is the decimal amount and index 1 is the errors
                // flag.
                this.GetClientWorkInProgressCompleted(this, new GetClientWorkInProgressCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/DeleteAssociatedClientData", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool DeleteAssociatedClientData(string clientInst) {
            // No ref or out parameter is declared, so the reply array carries only the return
            // value and nothing is written back to the caller.
            object[] results = this.Invoke("DeleteAssociatedClientData", new object[] {
                        clientInst});
            // A null or non-bool reply element throws here instead of producing false.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void DeleteAssociatedClientDataAsync(string clientInst) {
            // Starts the call with no user state.
            this.DeleteAssociatedClientDataAsync(clientInst, null);
        }
        
        /// <remarks/>
        public void DeleteAssociatedClientDataAsync(string clientInst, object userState) {
            // Builds and caches the DeleteAssociatedClientData callback on first use.
            if ((this.DeleteAssociatedClientDataOperationCompleted == null)) {
                this.DeleteAssociatedClientDataOperationCompleted = new System.Threading.SendOrPostCallback(this.OnDeleteAssociatedClientDataOperationCompleted);
            }
            // The one-element array matches the method's single parameter.
            this.InvokeAsync("DeleteAssociatedClientData", new object[] {
                        clientInst}, this.DeleteAssociatedClientDataOperationCompleted, userState);
        }
        
        /// <summary>
        /// Handles completion of DeleteAssociatedClientData posted from InvokeAsync.
        /// </summary>
        private void OnDeleteAssociatedClientDataOperationCompleted(object arg) {
            if ((this.DeleteAssociatedClientDataCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // When Error is set, handlers should not rely on index 0 of the results.
                this.DeleteAssociatedClientDataCompleted(this, new DeleteAssociatedClientDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/SaveClient", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SaveClient(string clientInst) {
            // Same single-parameter shape as DeleteAssociatedClientData. The whole request is the
            // clientInst string, and its content is passed through without any checking here.
            object[] results = this.Invoke("SaveClient", new object[] {
                        clientInst});
            // The bool answer at index 0 is the only feedback; this method exposes no validation
            // text.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void SaveClientAsync(string clientInst) {
            // Uses a null user state.
            this.SaveClientAsync(clientInst, null);
        }
        
        /// <remarks/>
        public void SaveClientAsync(string clientInst, object userState) {
            // Caches the SaveClient callback so repeated saves do not allocate a new delegate each
            // time.
            if ((this.SaveClientOperationCompleted == null)) {
                this.SaveClientOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSaveClientOperationCompleted);
            }
            // The result of the save is available only through SaveClientCompleted.
            this.InvokeAsync("SaveClient", new object[] {
                        clientInst}, this.SaveClientOperationCompleted, userState);
        }
        
        /// <summary>
        /// Handles completion of an asynchronous SaveClient.
        /// </summary>
        private void OnSaveClientOperationCompleted(object arg) {
            if ((this.SaveClientCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Passes the single-element reply array into SaveClientCompletedEventArgs.
                this.SaveClientCompleted(this, new SaveClientCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetContact", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string GetContact(string number, ref bool errors) {
            // Sends number and errors, in that order, to the GetContact operation.
            object[] results = this.Invoke("GetContact", new object[] {
                        number,
                        errors});
            // errors is updated from the reply before the string result is read.
            errors = ((bool)(results[1]));
            // The string cast lets a null reply pass through, so callers may receive null as well
            // as empty text.
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void GetContactAsync(string number, bool errors) {
            // Delegates with a null user state.
            this.GetContactAsync(number, errors, null);
        }
        
        /// <remarks/>
        public void GetContactAsync(string number, bool errors, object userState) {
            // Creates the GetContact callback once and reuses it.
            if ((this.GetContactOperationCompleted == null)) {
                this.GetContactOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetContactOperationCompleted);
            }
            // The reply, including the updated errors flag, is delivered only through
            // GetContactCompleted.
            this.InvokeAsync("GetContact", new object[] {
                        number,
                        errors}, this.GetContactOperationCompleted, userState);
        }
        
        /// <summary>
        /// Handles completion of GetContact.
        /// </summary>
        private void OnGetContactOperationCompleted(object arg) {
            if ((this.GetContactCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Both values from the reply, the contact string and the errors flag, travel in
                // the results array.
                this.GetContactCompleted(this, new GetContactCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetContactMergeData", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetContactMergeData(string contactInst, ref bool errors) {
            // The DataSet at index 0 is rebuilt from the reply's XML, so each call yields a
            // separate DataSet that the caller owns.
            object[] results = this.Invoke("GetContactMergeData", new object[] {
                        contactInst,
                        errors});
            // The errors flag is copied back before the DataSet is returned.
            errors = ((bool)(results[1]));
            // The cast accepts null, so a reply without a data set returns null rather than an
            // empty DataSet.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void GetContactMergeDataAsync(string contactInst, bool errors) {
            // Starts GetContactMergeData with no user state.
            this.GetContactMergeDataAsync(contactInst, errors, null);
        }
        
        /// <remarks/>
        public void GetContactMergeDataAsync(string contactInst, bool errors, object userState) {
            // Lazily creates and caches the GetContactMergeData callback.
            if ((this.GetContactMergeDataOperationCompleted == null)) {
                this.GetContactMergeDataOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetContactMergeDataOperationCompleted);
            }
            // Passes contactInst and errors by value; the DataSet arrives later in the completed
            // event.
            this.InvokeAsync("GetContactMergeData", new object[] {
                        contactInst,
                        errors}, this.GetContactMergeDataOperationCompleted, userState);
        }
        
        /// <summary>
        /// Handles completion of GetContactMergeData.
        /// </summary>
        private void OnGetContactMergeDataOperationCompleted(object arg) {
            if ((this.GetContactMergeDataCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The DataSet sits at index 0 of the forwarded results.
                this.GetContactMergeDataCompleted(this, new GetContactMergeDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/IsJobApportionmentChild", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool IsJobApportionmentChild(string jobInst, ref bool errors) {
            // Asks the server about jobInst, sending errors along with it, and blocks for the
            // answer.
            object[] results = this.Invoke("IsJobApportionmentChild", new object[] {
                        jobInst,
                        errors});
            // The flag at index 1 replaces the caller's errors value.
            errors = ((bool)(results[1]));
            // The answer at index 0 is a boxed bool; null would throw when unboxed.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void IsJobApportionmentChildAsync(string jobInst, bool errors) {
            // Uses a null user state.
            this.IsJobApportionmentChildAsync(jobInst, errors, null);
        }
        
        /// <remarks/>
        public void IsJobApportionmentChildAsync(string jobInst, bool errors, object userState) {
            // Caches the IsJobApportionmentChild callback on first use.
            if ((this.IsJobApportionmentChildOperationCompleted == null)) {
                this.IsJobApportionmentChildOperationCompleted = new System.Threading.SendOrPostCallback(this.OnIsJobApportionmentChildOperationCompleted);
            }
            // The answer is delivered only to IsJobApportionmentChildCompleted subscribers.
            this.InvokeAsync("IsJobApportionmentChild", new object[] {
                        jobInst,
                        errors}, this.IsJobApportionmentChildOperationCompleted, userState);
        }
        
        /// <summary>
        /// Handles completion of IsJobApportionmentChild.
        /// </summary>
        private void OnIsJobApportionmentChildOperationCompleted(object arg) {
            if ((this.IsJobApportionmentChildCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Forwards the results array, index 0 holding the answer and index 1 the errors
                // flag.
                this.IsJobApportionmentChildCompleted(this, new IsJobApportionmentChildCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/IsJobApportionmentJob", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool IsJobApportionmentJob(string jobInst, ref bool errors) {
            // Same request shape as IsJobApportionmentChild, but aimed at the
            // IsJobApportionmentJob operation.
            object[] results = this.Invoke("IsJobApportionmentJob", new object[] {
                        jobInst,
                        errors});
            // Reads the returned errors flag from index 1.
            errors = ((bool)(results[1]));
            // Returns the bool answer from index 0.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void IsJobApportionmentJobAsync(string jobInst, bool errors) {
            // Uses a null user state.
            this.IsJobApportionmentJobAsync(jobInst, errors, null);
        }
        
        /// <remarks/>
        public void IsJobApportionmentJobAsync(string jobInst, bool errors, object userState) {
            // Creates the IsJobApportionmentJob callback once.
            if ((this.IsJobApportionmentJobOperationCompleted == null)) {
                this.IsJobApportionmentJobOperationCompleted = new System.Threading.SendOrPostCallback(this.OnIsJobApportionmentJobOperationCompleted);
            }
            // The result of this call arrives only through IsJobApportionmentJobCompleted.
            this.InvokeAsync("IsJobApportionmentJob", new object[] {
                        jobInst,
                        errors}, this.IsJobApportionmentJobOperationCompleted, userState);
        }
        
        /// <summary>
        /// Handles completion of IsJobApportionmentJob.
        /// </summary>
        private void OnIsJobApportionmentJobOperationCompleted(object arg) {
            if ((this.IsJobApportionmentJobCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Wraps the reply in IsJobApportionmentJobCompletedEventArgs.
                this.IsJobApportionmentJobCompleted(this, new IsJobApportionmentJobCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/JobHasTransactions", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool JobHasTransactions(string jobInst, ref bool errors) {
            // Sends jobInst and errors to JobHasTransactions and waits for the reply.
            object[] results = this.Invoke("JobHasTransactions", new object[] {
                        jobInst,
                        errors});
            // The errors flag at index 1 overwrites the caller's variable.
            errors = ((bool)(results[1]));
            // A reply of {true, false} returns true with errors left false.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void JobHasTransactionsAsync(string jobInst, bool errors) {
            // Uses a null user state.
            this.JobHasTransactionsAsync(jobInst, errors, null);
        }
        
        /// <remarks/>
        public void JobHasTransactionsAsync(string jobInst, bool errors, object userState) {
            // Caches the JobHasTransactions callback.
            if ((this.JobHasTransactionsOperationCompleted == null)) {
                this.JobHasTransactionsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnJobHasTransactionsOperationCompleted);
            }
            // Results arrive only through JobHasTransactionsCompleted.
            this.InvokeAsync("JobHasTransactions", new object[] {
                        jobInst,
                        errors}, this.JobHasTransactionsOperationCompleted, userState);
        }
        
        /// <summary>
        /// Handles completion of JobHasTransactions.
        /// </summary>
        private void OnJobHasTransactionsOperationCompleted(object arg) {
            if ((this.JobHasTransactionsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The whole reply array is passed on to subscribers.
                this.JobHasTransactionsCompleted(this, new JobHasTransactionsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/JobHasTransactionsWeekly", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool JobHasTransactionsWeekly(string jobInst, ref bool errors) {
            // Targets the separate JobHasTransactionsWeekly operation with the same jobInst and
            // errors pair.
            object[] results = this.Invoke("JobHasTransactionsWeekly", new object[] {
                        jobInst,
                        errors});
            // The returned errors flag replaces the caller's value.
            errors = ((bool)(results[1]));
            // Returns the bool answer from index 0.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void JobHasTransactionsWeeklyAsync(string jobInst, bool errors) {
            // Uses a null user state.
            this.JobHasTransactionsWeeklyAsync(jobInst, errors, null);
        }
        
        /// <remarks/>
        public void JobHasTransactionsWeeklyAsync(string jobInst, bool errors, object userState) {
            // Caches the JobHasTransactionsWeekly callback.
            if ((this.JobHasTransactionsWeeklyOperationCompleted == null)) {
                this.JobHasTransactionsWeeklyOperationCompleted = new System.Threading.SendOrPostCallback(this.OnJobHasTransactionsWeeklyOperationCompleted);
            }
            // Results reach the caller only through JobHasTransactionsWeeklyCompleted.
            this.InvokeAsync("JobHasTransactionsWeekly", new object[] {
                        jobInst,
                        errors}, this.JobHasTransactionsWeeklyOperationCompleted, userState);
        }
        
        /// <summary>
        /// Handles completion of JobHasTransactionsWeekly.
        /// </summary>
        private void OnJobHasTransactionsWeeklyOperationCompleted(object arg) {
            if ((this.JobHasTransactionsWeeklyCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Forwards the reply into JobHasTransactionsWeeklyCompletedEventArgs.
                this.JobHasTransactionsWeeklyCompleted(this, new JobHasTransactionsWeeklyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetJob", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string GetJob(string code, ref bool errors) {
            // Looks a job up by code rather than by an instance string, sending errors along with
            // it.
            object[] results = this.Invoke("GetJob", new object[] {
                        code,
                        errors});
            // errors is copied back from index 1 before the result is read.
            errors = ((bool)(results[1]));
            // A null reply yields a null string without an exception.
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void GetJobAsync(string code, bool errors) {
            // Uses a null user state.
            this.GetJobAsync(code, errors, null);
        }
        
        /// <remarks/>
        public void GetJobAsync(string code, bool errors, object userState) {
            // Caches the GetJob callback.
            if ((this.GetJobOperationCompleted == null)) {
                this.GetJobOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetJobOperationCompleted);
            }
            // The job string arrives only through GetJobCompleted.
            this.InvokeAsync("GetJob", new object[] {
                        code,
                        errors}, this.GetJobOperationCompleted, userState);
        }
        
        /// <summary>
        /// Handles completion of GetJob.
        /// </summary>
        private void OnGetJobOperationCompleted(object arg) {
            if ((this.GetJobCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Index 0 of the forwarded results is the job string.
                this.GetJobCompleted(this, new GetJobCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetJobMergeData", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetJobMergeData(string jobInst, ref bool errors) {
            // Returns a DataSet for jobInst, built from the reply's XML on each call.
            object[] results = this.Invoke("GetJobMergeData", new object[] {
                        jobInst,
                        errors});
            // Copies the errors flag back from index 1.
            errors = ((bool)(results[1]));
            // The DataSet may be null if the reply carries none.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void GetJobMergeDataAsync(string jobInst, bool errors) {
            // Uses a null user state.
            this.GetJobMergeDataAsync(jobInst, errors, null);
        }
        
        /// <remarks/>
        public void GetJobMergeDataAsync(string jobInst, bool errors, object userState) {
            // Caches the GetJobMergeData callback.
            if ((this.GetJobMergeDataOperationCompleted == null)) {
                this.GetJobMergeDataOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetJobMergeDataOperationCompleted);
            }
            // The DataSet arrives only through GetJobMergeDataCompleted.
            this.InvokeAsync("GetJobMergeData", new object[] {
                        jobInst,
                        errors}, this.GetJobMergeDataOperationCompleted, userState);
        }
        
        /// <summary>
        /// Handles completion of GetJobMergeData.
        /// </summary>
        private void OnGetJobMergeDataOperationCompleted(object arg) {
            if ((this.GetJobMergeDataCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Forwards the reply, with the DataSet at index 0.
                this.GetJobMergeDataCompleted(this, new GetJobMergeDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ChangeJobStatus", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ChangeJobStatus(string jobInst, byte newStatus, ref string validationErrors) {
            // Sends jobInst, newStatus and validationErrors in parameter order. newStatus is sent
            // unchecked, as any byte value.
            object[] results = this.Invoke("ChangeJobStatus", new object[] {
                        jobInst,
                        newStatus,
                        validationErrors});
            // The validation text returned at index 1 replaces the caller's string and may be
            // null.
            validationErrors = ((string)(results[1]));
            // The bool result is read separately from the validation text.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void ChangeJobStatusAsync(string jobInst, byte newStatus, string validationErrors) {
            // Uses a null user state.
            this.ChangeJobStatusAsync(jobInst, newStatus, validationErrors, null);
        }
        
        /// <remarks/>
        public void ChangeJobStatusAsync(string jobInst, byte newStatus, string validationErrors, object userState) {
            // Caches the ChangeJobStatus callback.
            if ((this.ChangeJobStatusOperationCompleted == null)) {
                this.ChangeJobStatusOperationCompleted = new System.Threading.SendOrPostCallback(this.OnChangeJobStatusOperationCompleted);
            }
            // validationErrors is sent by value; the returned text appears only in the completed
            // event.
            this.InvokeAsync("ChangeJobStatus", new object[] {
                        jobInst,
                        newStatus,
                        validationErrors}, this.ChangeJobStatusOperationCompleted, userState);
        }
        
        /// <summary>
        /// Handles completion of ChangeJobStatus.
        /// </summary>
        private void OnChangeJobStatusOperationCompleted(object arg) {
            if ((this.ChangeJobStatusCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Both the bool result and the validation text travel in the forwarded results.
                this.ChangeJobStatusCompleted(this, new ChangeJobStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ChangeJobStatus_ActivateDependencies", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ChangeJobStatus_ActivateDependencies(string jobInst, byte newStatus, byte activateDependencies, ref string validationErrors) {
            // Four values are sent in parameter order. Both bytes are passed exactly as given, and
            // Invoke pairs each array position with the parameter at that position.
            object[] results = this.Invoke("ChangeJobStatus_ActivateDependencies", new object[] {
                        jobInst,
                        newStatus,
                        activateDependencies,
                        validationErrors});
            // Although validationErrors is the fourth argument, it is the only ref parameter and
            // so comes back at index 1.
            validationErrors = ((string)(results[1]));
            // Returns the bool at index 0. Unboxing a null element would throw.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void ChangeJobStatus_ActivateDependenciesAsync(string jobInst, byte newStatus, byte activateDependencies, string validationErrors) {
            // Uses a null user state and passes the other four values through unchanged.
            this.ChangeJobStatus_ActivateDependenciesAsync(jobInst, newStatus, activateDependencies, validationErrors, null);
        }
        
        /// <remarks/>
        public void ChangeJobStatus_ActivateDependenciesAsync(string jobInst, byte newStatus, byte activateDependencies, string validationErrors, object userState) {
            // Caches the ChangeJobStatus_ActivateDependencies callback.
            if ((this.ChangeJobStatus_ActivateDependenciesOperationCompleted == null)) {
                this.ChangeJobStatus_ActivateDependenciesOperationCompleted = new System.Threading.SendOrPostCallback(this.OnChangeJobStatus_ActivateDependenciesOperationCompleted);
            }
            // The returned validation text reaches the caller only through
            // ChangeJobStatus_ActivateDependenciesCompleted.
            this.InvokeAsync("ChangeJobStatus_ActivateDependencies", new object[] {
                        jobInst,
                        newStatus,
                        activateDependencies,
                        validationErrors}, this.ChangeJobStatus_ActivateDependenciesOperationCompleted, userState);
        }
        
        /// <summary>
        /// Handles completion of ChangeJobStatus_ActivateDependencies.
        /// </summary>
        private void OnChangeJobStatus_ActivateDependenciesOperationCompleted(object arg) {
            if ((this.ChangeJobStatus_ActivateDependenciesCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Wraps the reply in ChangeJobStatus_ActivateDependenciesCompletedEventArgs.
                this.ChangeJobStatus_ActivateDependenciesCompleted(this, new ChangeJobStatus_ActivateDependenciesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetWorkInProgress", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public decimal GetWorkInProgress(string jobInst, ref bool errors) {
            // The job-level counterpart of GetClientWorkInProgress: it sends jobInst and errors
            // and expects a decimal back.
            object[] results = this.Invoke("GetWorkInProgress", new object[] {
                        jobInst,
                        errors});
            // The errors flag returned at index 1 overwrites the caller's value.
            errors = ((bool)(results[1]));
            // The reply is read as the declared decimal, so a value such as 980.25 returns exactly
            // 980.25m.
            return ((decimal)(results[0]));
        }
        
        /// <remarks/>
        public void GetWorkInProgressAsync(string jobInst, bool errors) {
            // Forwards to the overload that takes a user state, passing null for it.
            this.GetWorkInProgressAsync(jobInst, errors, null);
        }
    }
}

#pragma warning restore 1591
