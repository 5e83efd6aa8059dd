/*
 * Wraps a set of remote SOAP operations as typed C# calls: company configuration, overrides,
 * employee lookups, posting managers and weekly timesheet save, validate and review. Each
 * operation has a blocking method that packs its arguments into an object array in declaration
 * order and hands it to the base Invoke. That method then unpacks the reply array, with the return
 * value at index 0 and any ref or out values after it in declaration order. Each operation also
 * has two Async overloads that create one SendOrPostCallback per operation on first use, cache it,
 * and start the call with InvokeAsync. A private handler then raises the matching Completed event,
 * but only when someone has subscribed. Every call sends the cslSoapHeaderValue member as a SOAP
 * header.
 */
namespace TallyProCommon.TpServer {
    
    
    public partial class cslAppServices : System.Web.Services.Protocols.SoapHttpClientProtocol {

        /// <summary>
        /// The SoapHeader attribute makes the base class write whatever the cslSoapHeaderValue
        /// member holds at call time into the request header. The SoapDocumentMethod attribute
        /// fixes the action, the request and response namespaces, literal encoding and a wrapped
        /// body whose child elements match the argument array order.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetCompanyConfig_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string GetCompanyConfig_External(out bool errors) {
            // An empty argument array means the request body carries no parameters; the reply
            // array is {string, bool}, so the config text sits at index 0 and the errors flag at
            // index 1.
            object[] results = this.Invoke("GetCompanyConfig_External", new object[0]);
            // Because errors is an out parameter, its value comes only from the reply; unboxing to
            // bool throws if the reply slot is null.
            errors = ((bool)(results[1]));
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// Passes a null user state, so a handler of the completed event cannot tell two
        /// overlapping calls of this operation apart by state.
        /// </summary>
        public void GetCompanyConfig_ExternalAsync() {
            this.GetCompanyConfig_ExternalAsync(null);
        }
        
        /// <summary>
        /// The userState object is carried through unchanged and comes back on the completed event
        /// args, so a caller can match each reply to the call that started it.
        /// </summary>
        public void GetCompanyConfig_ExternalAsync(object userState) {
            // The callback delegate is built only on the first async call and cached in the field.
            // Later calls reuse the same instance instead of allocating a new one.
            if ((this.GetCompanyConfig_ExternalOperationCompleted == null)) {
                this.GetCompanyConfig_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetCompanyConfig_ExternalOperationCompleted);
            }
            // InvokeAsync returns at once. When the reply or a failure arrives, the cached
            // callback runs the handler below, posted through the synchronization context that was
            // current when the call began, such as a UI thread.
            this.InvokeAsync("GetCompanyConfig_External", new object[0], this.GetCompanyConfig_ExternalOperationCompleted, userState);
        }
        
        private void OnGetCompanyConfig_ExternalOperationCompleted(object arg) {
            // With no subscriber the reply is dropped, including any fault, so nothing surfaces
            // from an async call nobody listens to.
            if ((this.GetCompanyConfig_ExternalCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The raw Results array is passed whole, so the event args read the string from
                // index 0 and the errors flag from index 1. Error and Cancelled are forwarded so
                // the subscriber can see whether Results holds a reply.
                this.GetCompanyConfig_ExternalCompleted(this, new GetCompanyConfig_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetOverrides_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetOverrides_External(ref bool errors) {
            // Here errors is a ref parameter, so its current value is sent as the only body
            // argument and the reply value then replaces it.
            object[] results = this.Invoke("GetOverrides_External", new object[] {
                        errors});
            // The reply array is {DataSet, bool}: the overrides data is at index 0 and the updated
            // errors flag at index 1.
            errors = ((bool)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// The async form takes errors by value, so the flag only goes out in the request. The
        /// value the server returns is reachable only through the completed event args, never
        /// through the caller's variable.
        /// </summary>
        public void GetOverrides_ExternalAsync(bool errors) {
            this.GetOverrides_ExternalAsync(errors, null);
        }
        
        public void GetOverrides_ExternalAsync(bool errors, object userState) {
            // Same lazy, cached delegate pattern as the other operations; each operation keeps its
            // own field, so completions never reach the wrong handler.
            if ((this.GetOverrides_ExternalOperationCompleted == null)) {
                this.GetOverrides_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetOverrides_ExternalOperationCompleted);
            }
            // The argument order here must match the blocking overload, because the wrapped body
            // maps array positions to the declared parameter elements.
            this.InvokeAsync("GetOverrides_External", new object[] {
                        errors}, this.GetOverrides_ExternalOperationCompleted, userState);
        }
        
        private void OnGetOverrides_ExternalOperationCompleted(object arg) {
            // The event is raised only when subscribed; the cast below relies on the base class
            // always passing InvokeCompletedEventArgs to this callback.
            if ((this.GetOverrides_ExternalCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetOverrides_ExternalCompleted(this, new GetOverrides_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetEmployee", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string GetEmployee(short employeeNumber, ref bool errors) {
            // employeeNumber is a short and goes first, errors second; the server echoes errors
            // back after the string result.
            object[] results = this.Invoke("GetEmployee", new object[] {
                        employeeNumber,
                        errors});
            // For example, a reply array {"text", true} sets errors to true and returns "text".
            // The flag is read before the return so the caller's variable is updated even though
            // the return happens last.
            errors = ((bool)(results[1]));
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// Convenience overload with no user state; it forwards to the three-argument form with
        /// null.
        /// </summary>
        public void GetEmployeeAsync(short employeeNumber, bool errors) {
            this.GetEmployeeAsync(employeeNumber, errors, null);
        }
        
        public void GetEmployeeAsync(short employeeNumber, bool errors, object userState) {
            // The first async call of this operation creates the delegate, and each later call
            // shares it.
            if ((this.GetEmployeeOperationCompleted == null)) {
                this.GetEmployeeOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetEmployeeOperationCompleted);
            }
            this.InvokeAsync("GetEmployee", new object[] {
                        employeeNumber,
                        errors}, this.GetEmployeeOperationCompleted, userState);
        }
        
        private void OnGetEmployeeOperationCompleted(object arg) {
            // Completion handling mirrors the other operations: with no subscriber the employee
            // reply is discarded.
            if ((this.GetEmployeeCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // GetEmployeeCompletedEventArgs receives the full result array, in which index 0
                // holds the string and index 1 the errors flag.
                this.GetEmployeeCompleted(this, new GetEmployeeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetPostingManagers_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetPostingManagers_External(short employeeNumber, ref bool errors) {
            // Looks up by a numeric employeeNumber, where GetPostingManagers below takes a string
            // employeeInst. Both return a DataSet and send errors both ways.
            object[] results = this.Invoke("GetPostingManagers_External", new object[] {
                        employeeNumber,
                        errors});
            // The DataSet at index 0 may be null if the reply carried none; only the bool unbox at
            // index 1 throws on a null slot.
            errors = ((bool)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        public void GetPostingManagers_ExternalAsync(short employeeNumber, bool errors) {
            this.GetPostingManagers_ExternalAsync(employeeNumber, errors, null);
        }
        
        /// <summary>
        /// The errors value given here is only sent. The reply flag surfaces only in the completed
        /// event args.
        /// </summary>
        public void GetPostingManagers_ExternalAsync(short employeeNumber, bool errors, object userState) {
            if ((this.GetPostingManagers_ExternalOperationCompleted == null)) {
                this.GetPostingManagers_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetPostingManagers_ExternalOperationCompleted);
            }
            this.InvokeAsync("GetPostingManagers_External", new object[] {
                        employeeNumber,
                        errors}, this.GetPostingManagers_ExternalOperationCompleted, userState);
        }
        
        private void OnGetPostingManagers_ExternalOperationCompleted(object arg) {
            // The raised event passes this client as sender, so one handler can serve several
            // client instances.
            if ((this.GetPostingManagers_ExternalCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetPostingManagers_ExternalCompleted(this, new GetPostingManagers_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetPostingManagers", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetPostingManagers(string employeeInst, ref bool errors) {
            // The string employeeInst is sent as the first body element and errors as the second;
            // the order must stay in step with the async overload below.
            object[] results = this.Invoke("GetPostingManagers", new object[] {
                        employeeInst,
                        errors});
            // The updated errors flag is read from index 1 before the DataSet is returned from
            // index 0.
            errors = ((bool)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        public void GetPostingManagersAsync(string employeeInst, bool errors) {
            this.GetPostingManagersAsync(employeeInst, errors, null);
        }
        
        public void GetPostingManagersAsync(string employeeInst, bool errors, object userState) {
            // Creating the delegate at most once keeps repeated async calls from allocating a new
            // callback each time.
            if ((this.GetPostingManagersOperationCompleted == null)) {
                this.GetPostingManagersOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetPostingManagersOperationCompleted);
            }
            // The user state travels with the request and comes back on the completed event, not
            // in the SOAP message.
            this.InvokeAsync("GetPostingManagers", new object[] {
                        employeeInst,
                        errors}, this.GetPostingManagersOperationCompleted, userState);
        }
        
        private void OnGetPostingManagersOperationCompleted(object arg) {
            // A missing subscriber means the posting managers reply, and any error it carries, is
            // dropped silently.
            if ((this.GetPostingManagersCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetPostingManagersCompleted(this, new GetPostingManagersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetExpensePostingManagers", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetExpensePostingManagers(string employeeInst, ref bool errors) {
            // Same shape as GetPostingManagers: a string key plus a ref errors flag in, and a
            // DataSet plus the updated flag out.
            object[] results = this.Invoke("GetExpensePostingManagers", new object[] {
                        employeeInst,
                        errors});
            // Index 1 holds errors because it is the only ref parameter; the by-value employeeInst
            // is not echoed back.
            errors = ((bool)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        public void GetExpensePostingManagersAsync(string employeeInst, bool errors) {
            this.GetExpensePostingManagersAsync(employeeInst, errors, null);
        }
        
        public void GetExpensePostingManagersAsync(string employeeInst, bool errors, object userState) {
            // The lazy delegate set-up matches every other operation in this class.
            if ((this.GetExpensePostingManagersOperationCompleted == null)) {
                this.GetExpensePostingManagersOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetExpensePostingManagersOperationCompleted);
            }
            // The call is queued and returns immediately; the outcome arrives only through the
            // completed event.
            this.InvokeAsync("GetExpensePostingManagers", new object[] {
                        employeeInst,
                        errors}, this.GetExpensePostingManagersOperationCompleted, userState);
        }
        
        private void OnGetExpensePostingManagersOperationCompleted(object arg) {
            // Only an attached handler sees the result; otherwise the completion does nothing.
            if ((this.GetExpensePostingManagersCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetExpensePostingManagersCompleted(this, new GetExpensePostingManagersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetExpensePostingManagers_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetExpensePostingManagers_External(short employeeNumber, ref bool errors) {
            // This variant keys by the short employeeNumber rather than the string employeeInst
            // used by GetExpensePostingManagers.
            object[] results = this.Invoke("GetExpensePostingManagers_External", new object[] {
                        employeeNumber,
                        errors});
            // The reply array is {DataSet, bool}, so errors is taken from index 1.
            errors = ((bool)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        public void GetExpensePostingManagers_ExternalAsync(short employeeNumber, bool errors) {
            this.GetExpensePostingManagers_ExternalAsync(employeeNumber, errors, null);
        }
        
        public void GetExpensePostingManagers_ExternalAsync(short employeeNumber, bool errors, object userState) {
            // The delegate is created once and then reused, like the other async operations.
            if ((this.GetExpensePostingManagers_ExternalOperationCompleted == null)) {
                this.GetExpensePostingManagers_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetExpensePostingManagers_ExternalOperationCompleted);
            }
            // The errors argument goes out by value; whatever the server sets it to comes back
            // only in the event args.
            this.InvokeAsync("GetExpensePostingManagers_External", new object[] {
                        employeeNumber,
                        errors}, this.GetExpensePostingManagers_ExternalOperationCompleted, userState);
        }
        
        private void OnGetExpensePostingManagers_ExternalOperationCompleted(object arg) {
            // If nobody subscribed, the completion, including a fault, goes unobserved.
            if ((this.GetExpensePostingManagers_ExternalCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetExpensePostingManagers_ExternalCompleted(this, new GetExpensePostingManagers_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetEmployeesUserCanImpersonate_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetEmployeesUserCanImpersonate_External(ref bool errors) {
            // The call takes no key of its own, so it sends only the errors flag; any caller
            // identity can only come from the SOAP header member.
            object[] results = this.Invoke("GetEmployeesUserCanImpersonate_External", new object[] {
                        errors});
            // With a single ref parameter the reply has two slots: the DataSet at index 0 and
            // errors at index 1.
            errors = ((bool)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null user state, as the other single-state overloads do.
        /// </summary>
        public void GetEmployeesUserCanImpersonate_ExternalAsync(bool errors) {
            this.GetEmployeesUserCanImpersonate_ExternalAsync(errors, null);
        }
        
        public void GetEmployeesUserCanImpersonate_ExternalAsync(bool errors, object userState) {
            // The delegate is built on first use only.
            if ((this.GetEmployeesUserCanImpersonate_ExternalOperationCompleted == null)) {
                this.GetEmployeesUserCanImpersonate_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetEmployeesUserCanImpersonate_ExternalOperationCompleted);
            }
            // The one-element array holds just errors, matching the blocking form.
            this.InvokeAsync("GetEmployeesUserCanImpersonate_External", new object[] {
                        errors}, this.GetEmployeesUserCanImpersonate_ExternalOperationCompleted, userState);
        }
        
        private void OnGetEmployeesUserCanImpersonate_ExternalOperationCompleted(object arg) {
            // With no handler attached, the reply is ignored.
            if ((this.GetEmployeesUserCanImpersonate_ExternalCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetEmployeesUserCanImpersonate_ExternalCompleted(this, new GetEmployeesUserCanImpersonate_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetEmployeeMergeData", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetEmployeeMergeData(string employeeInst, ref bool errors) {
            // Sends employeeInst and errors in that order; the DataSet reply is followed by the
            // echoed errors flag.
            object[] results = this.Invoke("GetEmployeeMergeData", new object[] {
                        employeeInst,
                        errors});
            // errors is overwritten from the reply even when the returned DataSet is null.
            errors = ((bool)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Null user state; callers that run several merge-data requests at once should use the
        /// overload that takes a state object.
        /// </summary>
        public void GetEmployeeMergeDataAsync(string employeeInst, bool errors) {
            this.GetEmployeeMergeDataAsync(employeeInst, errors, null);
        }
        
        public void GetEmployeeMergeDataAsync(string employeeInst, bool errors, object userState) {
            // The first call caches the completion delegate and every later call reuses it.
            if ((this.GetEmployeeMergeDataOperationCompleted == null)) {
                this.GetEmployeeMergeDataOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetEmployeeMergeDataOperationCompleted);
            }
            this.InvokeAsync("GetEmployeeMergeData", new object[] {
                        employeeInst,
                        errors}, this.GetEmployeeMergeDataOperationCompleted, userState);
        }
        
        private void OnGetEmployeeMergeDataOperationCompleted(object arg) {
            // The event fires only with a subscriber; otherwise the merge data is lost.
            if ((this.GetEmployeeMergeDataCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetEmployeeMergeDataCompleted(this, new GetEmployeeMergeDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetEmployeeByUserNumber", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string GetEmployeeByUserNumber(short userNumber, ref bool errors) {
            // Looks up the employee by the short userNumber instead of an employee number or
            // instance string, and sends errors second.
            object[] results = this.Invoke("GetEmployeeByUserNumber", new object[] {
                        userNumber,
                        errors});
            // For example, a reply array {"abc", false} clears errors and returns "abc".
            errors = ((bool)(results[1]));
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// Convenience overload that passes null as the user state.
        /// </summary>
        public void GetEmployeeByUserNumberAsync(short userNumber, bool errors) {
            this.GetEmployeeByUserNumberAsync(userNumber, errors, null);
        }
        
        public void GetEmployeeByUserNumberAsync(short userNumber, bool errors, object userState) {
            // The delegate is created lazily, once per client instance for this operation.
            if ((this.GetEmployeeByUserNumberOperationCompleted == null)) {
                this.GetEmployeeByUserNumberOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetEmployeeByUserNumberOperationCompleted);
            }
            this.InvokeAsync("GetEmployeeByUserNumber", new object[] {
                        userNumber,
                        errors}, this.GetEmployeeByUserNumberOperationCompleted, userState);
        }
        
        private void OnGetEmployeeByUserNumberOperationCompleted(object arg) {
            // The completion is dropped when nobody subscribed.
            if ((this.GetEmployeeByUserNumberCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetEmployeeByUserNumberCompleted(this, new GetEmployeeByUserNumberCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/SaveWeeklyTimesheet", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SaveWeeklyTimesheet(string employeeInst, System.Data.DataSet postings) {
            // There are no ref or out parameters, so the reply array holds only the bool return at
            // index 0 and both arguments go out one-way.
            object[] results = this.Invoke("SaveWeeklyTimesheet", new object[] {
                        employeeInst,
                        postings});
            // Unboxing throws if the reply slot is null, so a reply without a value raises an
            // exception instead of returning false.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// This overload has no errors flag; success or failure of the save is the bool in the
        /// completed event args' results.
        /// </summary>
        public void SaveWeeklyTimesheetAsync(string employeeInst, System.Data.DataSet postings) {
            this.SaveWeeklyTimesheetAsync(employeeInst, postings, null);
        }
        
        public void SaveWeeklyTimesheetAsync(string employeeInst, System.Data.DataSet postings, object userState) {
            // The delegate is cached on the first save and reused for later saves.
            if ((this.SaveWeeklyTimesheetOperationCompleted == null)) {
                this.SaveWeeklyTimesheetOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSaveWeeklyTimesheetOperationCompleted);
            }
            // The DataSet is serialized into the request at call time, so changes made to it after
            // this line are not part of this save.
            this.InvokeAsync("SaveWeeklyTimesheet", new object[] {
                        employeeInst,
                        postings}, this.SaveWeeklyTimesheetOperationCompleted, userState);
        }
        
        private void OnSaveWeeklyTimesheetOperationCompleted(object arg) {
            // Without a subscriber the save outcome, including a fault, is never seen.
            if ((this.SaveWeeklyTimesheetCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SaveWeeklyTimesheetCompleted(this, new SaveWeeklyTimesheetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/SaveWeeklyTimesheet_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SaveWeeklyTimesheet_External(short employeeNumber, System.Data.DataTable postings) {
            // Unlike SaveWeeklyTimesheet, this sends a short employeeNumber and a single DataTable
            // instead of a string key and a DataSet.
            object[] results = this.Invoke("SaveWeeklyTimesheet_External", new object[] {
                        employeeNumber,
                        postings});
            // Only the bool return comes back; there is no errors flag to update.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Null user state overload of the DataTable save.
        /// </summary>
        public void SaveWeeklyTimesheet_ExternalAsync(short employeeNumber, System.Data.DataTable postings) {
            this.SaveWeeklyTimesheet_ExternalAsync(employeeNumber, postings, null);
        }
        
        public void SaveWeeklyTimesheet_ExternalAsync(short employeeNumber, System.Data.DataTable postings, object userState) {
            // Same lazy, per-operation delegate cache.
            if ((this.SaveWeeklyTimesheet_ExternalOperationCompleted == null)) {
                this.SaveWeeklyTimesheet_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSaveWeeklyTimesheet_ExternalOperationCompleted);
            }
            // The DataTable goes into the request body as the second wrapped element, after
            // employeeNumber.
            this.InvokeAsync("SaveWeeklyTimesheet_External", new object[] {
                        employeeNumber,
                        postings}, this.SaveWeeklyTimesheet_ExternalOperationCompleted, userState);
        }
        
        private void OnSaveWeeklyTimesheet_ExternalOperationCompleted(object arg) {
            // The completion is raised only for subscribers.
            if ((this.SaveWeeklyTimesheet_ExternalCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SaveWeeklyTimesheet_ExternalCompleted(this, new SaveWeeklyTimesheet_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ValidateMoveToWeeklyTimesheetReview", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ValidateMoveToWeeklyTimesheetReview(string employeeInst, ref string validationErrors, ref bool errors) {
            // Three values go out: employeeInst, the current validationErrors text and the errors
            // flag. The reply array is {bool, string, bool}.
            object[] results = this.Invoke("ValidateMoveToWeeklyTimesheetReview", new object[] {
                        employeeInst,
                        validationErrors,
                        errors});
            // For example, a reply array {false, "x", true} sets validationErrors to "x" and
            // errors to true, then the method returns false. Both ref values are written before
            // the return.
            validationErrors = ((string)(results[1]));
            errors = ((bool)(results[2]));
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// In the async form validationErrors and errors are sent by value; their updated values
        /// appear only in the completed event args.
        /// </summary>
        public void ValidateMoveToWeeklyTimesheetReviewAsync(string employeeInst, string validationErrors, bool errors) {
            this.ValidateMoveToWeeklyTimesheetReviewAsync(employeeInst, validationErrors, errors, null);
        }
        
        public void ValidateMoveToWeeklyTimesheetReviewAsync(string employeeInst, string validationErrors, bool errors, object userState) {
            // The delegate is created once for this validation operation.
            if ((this.ValidateMoveToWeeklyTimesheetReviewOperationCompleted == null)) {
                this.ValidateMoveToWeeklyTimesheetReviewOperationCompleted = new System.Threading.SendOrPostCallback(this.OnValidateMoveToWeeklyTimesheetReviewOperationCompleted);
            }
            // The three-element array order must match the blocking method so the wrapped body
            // maps each value to the right element.
            this.InvokeAsync("ValidateMoveToWeeklyTimesheetReview", new object[] {
                        employeeInst,
                        validationErrors,
                        errors}, this.ValidateMoveToWeeklyTimesheetReviewOperationCompleted, userState);
        }
        
        private void OnValidateMoveToWeeklyTimesheetReviewOperationCompleted(object arg) {
            // No subscriber means the validation verdict and messages are discarded.
            if ((this.ValidateMoveToWeeklyTimesheetReviewCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ValidateMoveToWeeklyTimesheetReviewCompleted(this, new ValidateMoveToWeeklyTimesheetReviewCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/HasWeeklyTimesheetData", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool HasWeeklyTimesheetData(string employeeInst) {
            // Sends only employeeInst, so the reply array holds just the bool return at index 0.
            object[] results = this.Invoke("HasWeeklyTimesheetData", new object[] {
                        employeeInst});
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Null user state overload of the data check.
        /// </summary>
        public void HasWeeklyTimesheetDataAsync(string employeeInst) {
            this.HasWeeklyTimesheetDataAsync(employeeInst, null);
        }
        
        public void HasWeeklyTimesheetDataAsync(string employeeInst, object userState) {
            // The delegate is lazily created and cached like the others.
            if ((this.HasWeeklyTimesheetDataOperationCompleted == null)) {
                this.HasWeeklyTimesheetDataOperationCompleted = new System.Threading.SendOrPostCallback(this.OnHasWeeklyTimesheetDataOperationCompleted);
            }
            this.InvokeAsync("HasWeeklyTimesheetData", new object[] {
                        employeeInst}, this.HasWeeklyTimesheetDataOperationCompleted, userState);
        }
        
        private void OnHasWeeklyTimesheetDataOperationCompleted(object arg) {
            // The check result reaches the caller only through a subscribed completed event.
            if ((this.HasWeeklyTimesheetDataCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.HasWeeklyTimesheetDataCompleted(this, new HasWeeklyTimesheetDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ReviewWeeklyTimesheet", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataTable ReviewWeeklyTimesheet(string employeeInst, bool apportion, ref bool hasApportionment, ref bool errors) {
            // Four values go out. apportion is by value and is not echoed back, so the reply is
            // {DataTable, hasApportionment, errors}, which shifts the ref values to indices 1 and
            // 2.
            object[] results = this.Invoke("ReviewWeeklyTimesheet", new object[] {
                        employeeInst,
                        apportion,
                        hasApportionment,
                        errors});
            // For example, a reply array {table, true, false} sets hasApportionment to true and
            // errors to false, and returns table.
            hasApportionment = ((bool)(results[1]));
            errors = ((bool)(results[2]));
            return ((System.Data.DataTable)(results[0]));
        }
        
        /// <summary>
        /// Both ref flags become by-value inputs here; their returned values exist only in the
        /// completed event args.
        /// </summary>
        public void ReviewWeeklyTimesheetAsync(string employeeInst, bool apportion, bool hasApportionment, bool errors) {
            this.ReviewWeeklyTimesheetAsync(employeeInst, apportion, hasApportionment, errors, null);
        }
        
        public void ReviewWeeklyTimesheetAsync(string employeeInst, bool apportion, bool hasApportionment, bool errors, object userState) {
            // The review delegate is created once and reused.
            if ((this.ReviewWeeklyTimesheetOperationCompleted == null)) {
                this.ReviewWeeklyTimesheetOperationCompleted = new System.Threading.SendOrPostCallback(this.OnReviewWeeklyTimesheetOperationCompleted);
            }
            // The argument order employeeInst, apportion, hasApportionment, errors must match the
            // blocking call.
            this.InvokeAsync("ReviewWeeklyTimesheet", new object[] {
                        employeeInst,
                        apportion,
                        hasApportionment,
                        errors}, this.ReviewWeeklyTimesheetOperationCompleted, userState);
        }
        
        private void OnReviewWeeklyTimesheetOperationCompleted(object arg) {
            // With no subscriber the reviewed table and both flags are dropped.
            if ((this.ReviewWeeklyTimesheetCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ReviewWeeklyTimesheetCompleted(this, new ReviewWeeklyTimesheetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ReviewWeeklyTimesheet_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataTable ReviewWeeklyTimesheet_External(short employeeNo, bool apportion) {
            // Sends only employeeNo and apportion with no ref flags, so the reply array holds just
            // the DataTable at index 0.
            object[] results = this.Invoke("ReviewWeeklyTimesheet_External", new object[] {
                        employeeNo,
                        apportion});
            return ((System.Data.DataTable)(results[0]));
        }
        
        /// <summary>
        /// Null user state overload of the numeric review.
        /// </summary>
        public void ReviewWeeklyTimesheet_ExternalAsync(short employeeNo, bool apportion) {
            this.ReviewWeeklyTimesheet_ExternalAsync(employeeNo, apportion, null);
        }
        
        public void ReviewWeeklyTimesheet_ExternalAsync(short employeeNo, bool apportion, object userState) {
            // The delegate is lazily created once for this operation, like every other one in the
            // class.
            if ((this.ReviewWeeklyTimesheet_ExternalOperationCompleted == null)) {
                this.ReviewWeeklyTimesheet_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnReviewWeeklyTimesheet_ExternalOperationCompleted);
            }
            this.InvokeAsync("ReviewWeeklyTimesheet_External", new object[] {
                        employeeNo,
                        apportion}, this.ReviewWeeklyTimesheet_ExternalOperationCompleted, userState);
        }
        
        private void OnReviewWeeklyTimesheet_ExternalOperationCompleted(object arg) {
            // The event is raised only when a subscriber is attached; the results array it
            // receives holds the DataTable at index 0.
            if ((this.ReviewWeeklyTimesheet_ExternalCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ReviewWeeklyTimesheet_ExternalCompleted(this, new ReviewWeeklyTimesheet_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
    }
}
