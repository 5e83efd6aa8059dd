/*
 * Proxy methods for a SOAP web service that reads and changes company-level data: years and
 * periods, clients and job codes, balance totals, merges, cost consolidation and adding a user
 * with an employee record. Each operation comes as a blocking method, two async overloads and a
 * private completion handler. The blocking method packs its arguments into an object array in
 * parameter order and passes it to Invoke with the operation name. It then unpacks the reply
 * array, where slot 0 holds the return value and later slots hold ref or out values. The async
 * overloads go through InvokeAsync with a callback field created on first use, and the handler
 * raises the matching Completed event with typed arguments built from the raw results.
 */
namespace TallyProCommon.TpServer {

    public partial class cslAppServices : System.Web.Services.Protocols.SoapHttpClientProtocol {

        /// <summary>
        /// Completion handlers like this one are posted through the SendOrPostCallback made when
        /// the async call began, so they run on the synchronization context that was current at
        /// that point. If nothing is subscribed to the event, the result and any error are dropped
        /// without notice.
        /// </summary>
        private void OnUpdateConfigTPOperationCompleted(object arg) {
            if ((this.UpdateConfigTPCompleted != null)) {
                // arg is the object InvokeAsync passed to the callback. After the cast, its
                // Results array has the same slot layout the blocking call would read: return
                // value first, then any ref or out values.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results, Error, Cancelled and UserState are passed through unchanged. Nothing is
                // unpacked or thrown here, so a failed call reaches the subscriber as an Error
                // value inside the event arguments rather than as an exception on the callback
                // thread.
                this.UpdateConfigTPCompleted(this, new UpdateConfigTPCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// The header held in cslSoapHeaderValue is sent with this request. The action URI and both
        /// namespaces must match the server's service description, or the call will not reach the
        /// operation. Wrapped literal style puts the parameters inside one element named after the
        /// operation.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetCompany", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string GetCompany(ref bool errors) {
            // The name string must match this method's own name, because Invoke looks up the
            // serialization mapping by it. Renaming the method without changing the string breaks
            // the call at run time. The current value of the ref flag is sent along with the
            // request.
            object[] results = this.Invoke("GetCompany", new object[] {
                        errors});
            // In the response array, index 0 holds the return value and the ref or out values
            // follow in declaration order. That is why errors is read from index 1 and the string
            // from index 0.
            errors = ((bool)(results[1]));
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// The async form takes errors by value, so the caller's variable is never updated. The
        /// value coming back from the server only arrives through the GetCompanyCompleted event
        /// arguments.
        /// </summary>
        public void GetCompanyAsync(bool errors) {
            // A null userState means that, when several GetCompany calls overlap, their completed
            // events can only be told apart by the values they carry. The same state object is
            // also the key the base class's CancelAsync takes, so a null-state call cannot be
            // singled out for cancelling.
            this.GetCompanyAsync(errors, null);
        }
        
        /// <summary>
        /// Returns once the request has been queued, not when it finishes. The server's string and
        /// flag come back later through GetCompanyCompleted, on the context captured when the call
        /// began.
        /// </summary>
        public void GetCompanyAsync(bool errors, object userState) {
            // The callback delegate is created on the first async call and reused by later calls
            // on the same instance.
            if ((this.GetCompanyOperationCompleted == null)) {
                this.GetCompanyOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetCompanyOperationCompleted);
            }
            // userState is handed back in the completed event arguments, which is how a caller
            // tells overlapping calls to the same operation apart.
            this.InvokeAsync("GetCompany", new object[] {
                        errors}, this.GetCompanyOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs once for every finished GetCompany async call, whether the call succeeded, failed
        /// or was cancelled. Cancelled and Error travel in the event arguments instead of being
        /// raised here.
        /// </summary>
        private void OnGetCompanyOperationCompleted(object arg) {
            if ((this.GetCompanyCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The raw Results array is handed over whole. The string in slot 0 and the flag in
                // slot 1 must therefore match the layout the typed arguments class reads.
                this.GetCompanyCompleted(this, new GetCompanyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Sends jobCode followed by the caller's current errors flag and returns the string the
        /// server gives back for that job code. The flag the server returns replaces the caller's
        /// value. A null jobCode is passed to Invoke as null; this method does not check it.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetClientForJob", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string GetClientForJob(string jobCode, ref bool errors) {
            // If Invoke throws, for example because the server returned a SOAP fault or the
            // connection failed, the assignment to errors is never reached. The caller's variable
            // then keeps the value it sent.
            object[] results = this.Invoke("GetClientForJob", new object[] {
                        jobCode,
                        errors});
            // The return string is at index 0 and the ref flag is at index 1. Both casts assume
            // the response carries exactly these types.
            errors = ((bool)(results[1]));
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null userState. Overlapping GetClientForJob calls made through this
        /// overload all raise GetClientForJobCompleted with the same null state.
        /// </summary>
        public void GetClientForJobAsync(string jobCode, bool errors) {
            this.GetClientForJobAsync(jobCode, errors, null);
        }
        
        /// <summary>
        /// This overload sends the same two values as the synchronous call, but the flag comes back
        /// only in GetClientForJobCompleted.
        /// </summary>
        public void GetClientForJobAsync(string jobCode, bool errors, object userState) {
            if ((this.GetClientForJobOperationCompleted == null)) {
                this.GetClientForJobOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetClientForJobOperationCompleted);
            }
            // jobCode and errors go in the same order as the blocking call. Keeping the two arrays
            // aligned keeps the async request identical to the synchronous one.
            this.InvokeAsync("GetClientForJob", new object[] {
                        jobCode,
                        errors}, this.GetClientForJobOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises GetClientForJobCompleted once per finished call. With no subscriber, the returned
        /// string and flag are dropped.
        /// </summary>
        private void OnGetClientForJobOperationCompleted(object arg) {
            if ((this.GetClientForJobCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetClientForJobCompleted(this, new GetClientForJobCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Sends only the company instance string and returns the DataSet from slot 0 as it
        /// arrives. There is no error flag in this signature, so a SOAP fault shows up only as an
        /// exception thrown by Invoke.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetYears", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetYears(string tpCompanyInst) {
            object[] results = this.Invoke("GetYears", new object[] {
                        tpCompanyInst});
            // This is a reference-type cast, so an empty slot comes back as null instead of
            // throwing. Callers reading tables from the result get a null DataSet in that case.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Short overload that passes a null userState to the full overload.
        /// </summary>
        public void GetYearsAsync(string tpCompanyInst) {
            this.GetYearsAsync(tpCompanyInst, null);
        }
        
        /// <summary>
        /// Builds the callback on first use and queues the request. The DataSet arrives later in
        /// GetYearsCompleted, not as a return value.
        /// </summary>
        public void GetYearsAsync(string tpCompanyInst, object userState) {
            if ((this.GetYearsOperationCompleted == null)) {
                this.GetYearsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetYearsOperationCompleted);
            }
            this.InvokeAsync("GetYears", new object[] {
                        tpCompanyInst}, this.GetYearsOperationCompleted, userState);
        }
        
        /// <summary>
        /// Forwards the finished GetYears call to its event. The DataSet stays inside the raw
        /// Results array at slot 0.
        /// </summary>
        private void OnGetYearsOperationCompleted(object arg) {
            if ((this.GetYearsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetYearsCompleted(this, new GetYearsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Sends runDate and the caller's current errorList, then replaces errorList with the
        /// string from slot 1 of the reply. The text sent and the text returned need not be
        /// related, so any text the caller passed in is lost after a successful call.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/RunQUARIZOStaffUtilisationReport", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool RunQUARIZOStaffUtilisationReport(System.DateTime runDate, ref string errorList) {
            object[] results = this.Invoke("RunQUARIZOStaffUtilisationReport", new object[] {
                        runDate,
                        errorList});
            // errorList is overwritten before the return value is read. If Invoke throws, this
            // line is skipped and the caller keeps its original text.
            errorList = ((string)(results[1]));
            // The bool return value is at index 0, ahead of errorList, even though errorList is
            // the later parameter.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// In the async form errorList is passed by value, so the list returned by the server is
        /// reachable only through RunQUARIZOStaffUtilisationReportCompleted.
        /// </summary>
        public void RunQUARIZOStaffUtilisationReportAsync(System.DateTime runDate, string errorList) {
            this.RunQUARIZOStaffUtilisationReportAsync(runDate, errorList, null);
        }
        
        /// <summary>
        /// runDate and errorList are sent in the same order as the blocking call, and the callback
        /// delegate is created once and then reused.
        /// </summary>
        public void RunQUARIZOStaffUtilisationReportAsync(System.DateTime runDate, string errorList, object userState) {
            if ((this.RunQUARIZOStaffUtilisationReportOperationCompleted == null)) {
                this.RunQUARIZOStaffUtilisationReportOperationCompleted = new System.Threading.SendOrPostCallback(this.OnRunQUARIZOStaffUtilisationReportOperationCompleted);
            }
            this.InvokeAsync("RunQUARIZOStaffUtilisationReport", new object[] {
                        runDate,
                        errorList}, this.RunQUARIZOStaffUtilisationReportOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises RunQUARIZOStaffUtilisationReportCompleted. The bool sits at slot 0 and the
        /// returned list at slot 1 of the Results array passed along.
        /// </summary>
        private void OnRunQUARIZOStaffUtilisationReportOperationCompleted(object arg) {
            if ((this.RunQUARIZOStaffUtilisationReportCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.RunQUARIZOStaffUtilisationReportCompleted(this, new RunQUARIZOStaffUtilisationReportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// yearToGet is a byte, so only 0 to 255 can be sent. A caller holding an int must narrow
        /// it first; for example, (byte)300 in unchecked code wraps to 44, and year 44 is what the
        /// server receives. unlockedOnly goes out as the third element, and the DataSet comes back
        /// in slot 0.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetPeriodsForYear", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetPeriodsForYear(string tpCompanyInst, byte yearToGet, bool unlockedOnly) {
            object[] results = this.Invoke("GetPeriodsForYear", new object[] {
                        tpCompanyInst,
                        yearToGet,
                        unlockedOnly});
            // A null slot yields a null DataSet rather than an exception.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Short overload with a null userState.
        /// </summary>
        public void GetPeriodsForYearAsync(string tpCompanyInst, byte yearToGet, bool unlockedOnly) {
            this.GetPeriodsForYearAsync(tpCompanyInst, yearToGet, unlockedOnly, null);
        }
        
        public void GetPeriodsForYearAsync(string tpCompanyInst, byte yearToGet, bool unlockedOnly, object userState) {
            if ((this.GetPeriodsForYearOperationCompleted == null)) {
                this.GetPeriodsForYearOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetPeriodsForYearOperationCompleted);
            }
            // Element order tpCompanyInst, yearToGet, unlockedOnly must stay identical to the
            // blocking call's array.
            this.InvokeAsync("GetPeriodsForYear", new object[] {
                        tpCompanyInst,
                        yearToGet,
                        unlockedOnly}, this.GetPeriodsForYearOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises GetPeriodsForYearCompleted with the raw results. The DataSet is at slot 0 and
        /// there are no ref values.
        /// </summary>
        private void OnGetPeriodsForYearOperationCompleted(object arg) {
            if ((this.GetPeriodsForYearCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetPeriodsForYearCompleted(this, new GetPeriodsForYearCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Sends the company instance and a byte year, and returns only the bool from slot 0. The
        /// caller learns no more than that one flag. yearToClear has the same 0 to 255 range and
        /// the same wrap on narrowing as yearToGet above.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ClearPeriodsForYear", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ClearPeriodsForYear(string tpCompanyInst, byte yearToClear) {
            object[] results = this.Invoke("ClearPeriodsForYear", new object[] {
                        tpCompanyInst,
                        yearToClear});
            // Unboxing to bool needs slot 0 to hold a boolean. The value comes straight from the
            // reply without any further check here.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Passes a null userState, so the completed event carries no caller state for this
        /// clearing request.
        /// </summary>
        public void ClearPeriodsForYearAsync(string tpCompanyInst, byte yearToClear) {
            this.ClearPeriodsForYearAsync(tpCompanyInst, yearToClear, null);
        }
        
        /// <summary>
        /// Clearing is sent as a single request. This client does not check the year value or ask
        /// for confirmation before sending it.
        /// </summary>
        public void ClearPeriodsForYearAsync(string tpCompanyInst, byte yearToClear, object userState) {
            if ((this.ClearPeriodsForYearOperationCompleted == null)) {
                this.ClearPeriodsForYearOperationCompleted = new System.Threading.SendOrPostCallback(this.OnClearPeriodsForYearOperationCompleted);
            }
            // tpCompanyInst then yearToClear, matching the blocking call.
            this.InvokeAsync("ClearPeriodsForYear", new object[] {
                        tpCompanyInst,
                        yearToClear}, this.ClearPeriodsForYearOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises ClearPeriodsForYearCompleted once the request finishes. This handler does not
        /// retry or repeat the clearing.
        /// </summary>
        private void OnClearPeriodsForYearOperationCompleted(object arg) {
            if ((this.ClearPeriodsForYearCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ClearPeriodsForYearCompleted(this, new ClearPeriodsForYearCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// Sends the company instance and the current errors flag, then returns the job code from
        /// slot 0 with the flag from slot 1 copied back. This client keeps no cache, so each call
        /// is a separate request to the server.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetNextJobCode", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string GetNextJobCode(string tpCompanyInst, ref bool errors) {
            object[] results = this.Invoke("GetNextJobCode", new object[] {
                        tpCompanyInst,
                        errors});
            // The flag is set before the code is returned. If Invoke throws, neither is updated
            // and errors keeps its sent value.
            errors = ((bool)(results[1]));
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// Short overload with a null userState.
        /// </summary>
        public void GetNextJobCodeAsync(string tpCompanyInst, bool errors) {
            this.GetNextJobCodeAsync(tpCompanyInst, errors, null);
        }
        
        /// <summary>
        /// Queues GetNextJobCode. The code and the flag arrive only through
        /// GetNextJobCodeCompleted, and the caller's errors variable is not touched.
        /// </summary>
        public void GetNextJobCodeAsync(string tpCompanyInst, bool errors, object userState) {
            if ((this.GetNextJobCodeOperationCompleted == null)) {
                this.GetNextJobCodeOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetNextJobCodeOperationCompleted);
            }
            this.InvokeAsync("GetNextJobCode", new object[] {
                        tpCompanyInst,
                        errors}, this.GetNextJobCodeOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises GetNextJobCodeCompleted, with the code at slot 0 and the flag at slot 1 of the
        /// Results array.
        /// </summary>
        private void OnGetNextJobCodeOperationCompleted(object arg) {
            if ((this.GetNextJobCodeCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetNextJobCodeCompleted(this, new GetNextJobCodeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// The four decimal totals are sent with their current values and then overwritten from the
        /// reply, while fromDate and toDate are only sent. The bool in slot 0 is the return value.
        /// For example, if the reply array is {true, 37.5, 900, 1200, 50}, then hours becomes 37.5,
        /// cost 900, billing 1200 and writeOffs 50, and the method returns true.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetTotalBalances", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool GetTotalBalances(string tpCompanyInst, ref decimal hours, ref decimal cost, ref decimal billing, ref decimal writeOffs, System.DateTime fromDate, System.DateTime toDate) {
            // Seven values go out in signature order, with the ref totals between tpCompanyInst
            // and the dates. Invoke pairs each element with a method parameter by position, so
            // this order must match the signature exactly.
            object[] results = this.Invoke("GetTotalBalances", new object[] {
                        tpCompanyInst,
                        hours,
                        cost,
                        billing,
                        writeOffs,
                        fromDate,
                        toDate});
            // Indices 1 to 4 follow the ref parameters in declaration order: hours, cost, billing,
            // writeOffs. If those parameters are reordered, these four assignments must be
            // reordered to match or the totals end up in the wrong variables. For example,
            // swapping cost and billing in the signature without changing these lines would put
            // the billing total into cost.
            hours = ((decimal)(results[1]));
            cost = ((decimal)(results[2]));
            billing = ((decimal)(results[3]));
            writeOffs = ((decimal)(results[4]));
            // The return value is read last. If a cast partway through the unpacking throws, the
            // totals already assigned keep their new values and the later ones keep the values the
            // caller sent.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// In the async form the four totals are passed by value. The figures from the server
        /// arrive only through GetTotalBalancesCompleted.
        /// </summary>
        public void GetTotalBalancesAsync(string tpCompanyInst, decimal hours, decimal cost, decimal billing, decimal writeOffs, System.DateTime fromDate, System.DateTime toDate) {
            this.GetTotalBalancesAsync(tpCompanyInst, hours, cost, billing, writeOffs, fromDate, toDate, null);
        }
        
        /// <summary>
        /// The totals are copied into the request here and cannot be updated later, because they
        /// are value parameters.
        /// </summary>
        public void GetTotalBalancesAsync(string tpCompanyInst, decimal hours, decimal cost, decimal billing, decimal writeOffs, System.DateTime fromDate, System.DateTime toDate, object userState) {
            if ((this.GetTotalBalancesOperationCompleted == null)) {
                this.GetTotalBalancesOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetTotalBalancesOperationCompleted);
            }
            // Same seven values in the same order as the blocking call.
            this.InvokeAsync("GetTotalBalances", new object[] {
                        tpCompanyInst,
                        hours,
                        cost,
                        billing,
                        writeOffs,
                        fromDate,
                        toDate}, this.GetTotalBalancesOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises GetTotalBalancesCompleted. Slots 1 to 4 of the Results array hold the totals in
        /// the order hours, cost, billing, writeOffs.
        /// </summary>
        private void OnGetTotalBalancesOperationCompleted(object arg) {
            if ((this.GetTotalBalancesCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetTotalBalancesCompleted(this, new GetTotalBalancesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// mergeType is a byte, limited to 0 to 255. fromCode and toCode are sent in that order, so
        /// swapping them at a call site sends the two codes in each other's roles. Only the bool
        /// from slot 0 comes back.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/MergeObjects", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool MergeObjects(string tpCompanyInst, byte mergeType, string fromCode, string toCode) {
            object[] results = this.Invoke("MergeObjects", new object[] {
                        tpCompanyInst,
                        mergeType,
                        fromCode,
                        toCode});
            // Unboxed straight from the reply. There is no other result to inspect for this merge.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Short overload with a null userState.
        /// </summary>
        public void MergeObjectsAsync(string tpCompanyInst, byte mergeType, string fromCode, string toCode) {
            this.MergeObjectsAsync(tpCompanyInst, mergeType, fromCode, toCode, null);
        }
        
        public void MergeObjectsAsync(string tpCompanyInst, byte mergeType, string fromCode, string toCode, object userState) {
            if ((this.MergeObjectsOperationCompleted == null)) {
                this.MergeObjectsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnMergeObjectsOperationCompleted);
            }
            // The four values go out in the same order as the blocking MergeObjects call.
            this.InvokeAsync("MergeObjects", new object[] {
                        tpCompanyInst,
                        mergeType,
                        fromCode,
                        toCode}, this.MergeObjectsOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises MergeObjectsCompleted with the raw results, whose slot 0 holds the bool.
        /// </summary>
        private void OnMergeObjectsOperationCompleted(object arg) {
            if ((this.MergeObjectsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.MergeObjectsCompleted(this, new MergeObjectsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Sends three memo strings and a date range, and returns only the bool from slot 0. The
        /// dates are DateTime values serialized as they are, with no adjustment here.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ConsolidateAllCosts", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ConsolidateAllCosts(string tpCompanyInst, string costMemo, string billingMemo, string writeOffMemo, System.DateTime fromDate, System.DateTime toDate) {
            object[] results = this.Invoke("ConsolidateAllCosts", new object[] {
                        tpCompanyInst,
                        costMemo,
                        billingMemo,
                        writeOffMemo,
                        fromDate,
                        toDate});
            // The single bool reply is the only outcome the caller sees.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Short overload with a null userState.
        /// </summary>
        public void ConsolidateAllCostsAsync(string tpCompanyInst, string costMemo, string billingMemo, string writeOffMemo, System.DateTime fromDate, System.DateTime toDate) {
            this.ConsolidateAllCostsAsync(tpCompanyInst, costMemo, billingMemo, writeOffMemo, fromDate, toDate, null);
        }
        
        public void ConsolidateAllCostsAsync(string tpCompanyInst, string costMemo, string billingMemo, string writeOffMemo, System.DateTime fromDate, System.DateTime toDate, object userState) {
            if ((this.ConsolidateAllCostsOperationCompleted == null)) {
                this.ConsolidateAllCostsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnConsolidateAllCostsOperationCompleted);
            }
            // Six values in the same order as the blocking ConsolidateAllCosts call.
            this.InvokeAsync("ConsolidateAllCosts", new object[] {
                        tpCompanyInst,
                        costMemo,
                        billingMemo,
                        writeOffMemo,
                        fromDate,
                        toDate}, this.ConsolidateAllCostsOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises ConsolidateAllCostsCompleted. Slot 0 of the Results array holds the bool.
        /// </summary>
        private void OnConsolidateAllCostsOperationCompleted(object arg) {
            if ((this.ConsolidateAllCostsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ConsolidateAllCostsCompleted(this, new ConsolidateAllCostsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Sends twenty-three values in one request, and only the bool from slot 0 comes back. None
        /// of the values is changed or checked here. rates is sent as a whole decimal array, and a
        /// null array is handed to Invoke as null.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/AddUserAndEmployee", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool AddUserAndEmployee(string tpCompanyInst, string userCode, string firstName, string lastName, string initials, string password, byte accessLevel, string emailAddress, string department, string lastTimesheet, decimal minimumHours, short postingDelegate, short postingManager, decimal[] rates, bool lineManager, string employer, int dataFilterId, string category, bool useHashing, string companyCode, decimal costRate, string payrollNumber, System.DateTime startDate) {
            // With 23 entries in parameter order, adding or moving a parameter means updating this
            // array, the async array and both async signatures together. Otherwise Invoke pairs
            // values with the wrong parameters.
            object[] results = this.Invoke("AddUserAndEmployee", new object[] {
                        tpCompanyInst,
                        userCode,
                        firstName,
                        lastName,
                        initials,
                        password,
                        accessLevel,
                        emailAddress,
                        department,
                        lastTimesheet,
                        minimumHours,
                        postingDelegate,
                        postingManager,
                        rates,
                        lineManager,
                        employer,
                        dataFilterId,
                        category,
                        useHashing,
                        companyCode,
                        costRate,
                        payrollNumber,
                        startDate});
            // A single bool is the whole reply for this call.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// This short overload forwards every value unchanged and passes null as userState.
        /// </summary>
        public void AddUserAndEmployeeAsync(string tpCompanyInst, string userCode, string firstName, string lastName, string initials, string password, byte accessLevel, string emailAddress, string department, string lastTimesheet, decimal minimumHours, short postingDelegate, short postingManager, decimal[] rates, bool lineManager, string employer, int dataFilterId, string category, bool useHashing, string companyCode, decimal costRate, string payrollNumber, System.DateTime startDate) {
            this.AddUserAndEmployeeAsync(tpCompanyInst, userCode, firstName, lastName, initials, password, accessLevel, emailAddress, department, lastTimesheet, minimumHours, postingDelegate, postingManager, rates, lineManager, employer, dataFilterId, category, useHashing, companyCode, costRate, payrollNumber, startDate, null);
        }
        
        /// <summary>
        /// Full overload. Like the others, it creates the callback field on first use and queues
        /// the request.
        /// </summary>
        public void AddUserAndEmployeeAsync(string tpCompanyInst, string userCode, string firstName, string lastName, string initials, string password, byte accessLevel, string emailAddress, string department, string lastTimesheet, decimal minimumHours, short postingDelegate, short postingManager, decimal[] rates, bool lineManager, string employer, int dataFilterId, string category, bool useHashing, string companyCode, decimal costRate, string payrollNumber, System.DateTime startDate, object userState) {
            if ((this.AddUserAndEmployeeOperationCompleted == null)) {
                this.AddUserAndEmployeeOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAddUserAndEmployeeOperationCompleted);
            }
            // This array must list the same values in the same order as the synchronous call. If
            // the two drift apart, the async path sends different data to the same operation.
            this.InvokeAsync("AddUserAndEmployee", new object[] {
                        tpCompanyInst,
                        userCode,
                        firstName,
                        lastName,
                        initials,
                        password,
                        accessLevel,
                        emailAddress,
                        department,
                        lastTimesheet,
                        minimumHours,
                        postingDelegate,
                        postingManager,
                        rates,
                        lineManager,
                        employer,
                        dataFilterId,
                        category,
                        useHashing,
                        companyCode,
                        costRate,
                        payrollNumber,
                        startDate}, this.AddUserAndEmployeeOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises AddUserAndEmployeeCompleted with the raw results, whose slot 0 holds the bool.
        /// </summary>
        private void OnAddUserAndEmployeeOperationCompleted(object arg) {
            if ((this.AddUserAndEmployeeCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.AddUserAndEmployeeCompleted(this, new AddUserAndEmployeeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// errors is the second parameter, but the reply puts the DataSet in slot 0 and the flag in
        /// slot 1. The three bool filters after errors are only sent and never read back.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetClients", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetClients(string tpCompanyInst, ref bool errors, bool showDormant, bool myClients, bool withLiveJobs) {
            object[] results = this.Invoke("GetClients", new object[] {
                        tpCompanyInst,
                        errors,
                        showDormant,
                        myClients,
                        withLiveJobs});
            // The flag is copied back before the DataSet is returned. If Invoke throws, errors
            // keeps the value the caller sent.
            errors = ((bool)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }

        /// <summary>
        /// The async form passes errors by value, and the returned flag is reachable only through
        /// GetClientsCompleted.
        /// </summary>
        public void GetClientsAsync(string tpCompanyInst, bool errors, bool showDormant, bool myClients, bool withLiveJobs) {
            this.GetClientsAsync(tpCompanyInst, errors, showDormant, myClients, withLiveJobs, null);
        }

        /// <summary>
        /// Queues GetClients with five values in the blocking call's order. The DataSet and the
        /// returned flag come only through GetClientsCompleted.
        /// </summary>
        public void GetClientsAsync(string tpCompanyInst, bool errors, bool showDormant, bool myClients, bool withLiveJobs, object userState) {
            if ((this.GetClientsOperationCompleted == null)) {
                this.GetClientsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetClientsOperationCompleted);
            }
            this.InvokeAsync("GetClients", new object[] {
                        tpCompanyInst,
                        errors,
                        showDormant,
                        myClients,
                        withLiveJobs}, this.GetClientsOperationCompleted, userState);
        }

        /// <summary>
        /// Raises GetClientsCompleted, with the DataSet at slot 0 and the flag at slot 1 of the
        /// Results array.
        /// </summary>
        private void OnGetClientsOperationCompleted(object arg) {
            if ((this.GetClientsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetClientsCompleted(this, new GetClientsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// errors is an out parameter, so unlike the ref flags elsewhere it is not put in the
        /// request array. Only myClients is sent, and errors is filled from slot 1 of the reply.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetClientsListing_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetClientsListing_External(bool myClients, out bool errors) {
            object[] results = this.Invoke("GetClientsListing_External", new object[] {
                        myClients});
            // If Invoke throws, the method exits before this assignment, so the caller never
            // receives a value for errors.
            errors = ((bool)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }

        /// <summary>
        /// With no ref values to pass, the async form takes only myClients. The error flag comes
        /// back in the completed event arguments.
        /// </summary>
        public void GetClientsListing_ExternalAsync(bool myClients) {
            this.GetClientsListing_ExternalAsync(myClients, null);
        }

        /// <summary>
        /// Only myClients goes into the async request, matching the blocking call.
        /// </summary>
        public void GetClientsListing_ExternalAsync(bool myClients, object userState) {
            if ((this.GetClientsListing_ExternalOperationCompleted == null)) {
                this.GetClientsListing_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetClientsListing_ExternalOperationCompleted);
            }
            this.InvokeAsync("GetClientsListing_External", new object[] {
                        myClients}, this.GetClientsListing_ExternalOperationCompleted, userState);
        }

        /// <summary>
        /// Raises GetClientsListing_ExternalCompleted, with the DataSet at slot 0 and the error
        /// flag at slot 1.
        /// </summary>
        private void OnGetClientsListing_ExternalOperationCompleted(object arg) {
            if ((this.GetClientsListing_ExternalCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetClientsListing_ExternalCompleted(this, new GetClientsListing_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// Same layout as GetClientsListing_External with an int employee sent after myClients.
        /// errors is again out, so it is not sent and is read from slot 1.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetClientsListing_External_B", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetClientsListing_External_B(bool myClients, int employee, out bool errors) {
            object[] results = this.Invoke("GetClientsListing_External_B", new object[] {
                        myClients,
                        employee});
            // The flag is read before the DataSet is returned. An exception from Invoke skips both
            // lines.
            errors = ((bool)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }

        /// <summary>
        /// Short overload with a null userState.
        /// </summary>
        public void GetClientsListing_External_BAsync(bool myClients, int employee) {
            this.GetClientsListing_External_BAsync(myClients, employee, null);
        }

        /// <summary>
        /// Only myClients and employee are sent, and the error flag is returned solely through
        /// GetClientsListing_External_BCompleted.
        /// </summary>
        public void GetClientsListing_External_BAsync(bool myClients, int employee, object userState) {
            if ((this.GetClientsListing_External_BOperationCompleted == null)) {
                this.GetClientsListing_External_BOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetClientsListing_External_BOperationCompleted);
            }
            // myClients then employee, the same order as the blocking call.
            this.InvokeAsync("GetClientsListing_External_B", new object[] {
                        myClients,
                        employee}, this.GetClientsListing_External_BOperationCompleted, userState);
        }

        /// <summary>
        /// Raises GetClientsListing_External_BCompleted with the raw results: DataSet at slot 0,
        /// flag at slot 1.
        /// </summary>
        private void OnGetClientsListing_External_BOperationCompleted(object arg) {
            if ((this.GetClientsListing_External_BCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetClientsListing_External_BCompleted(this, new GetClientsListing_External_BCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// Same request and reply layout as GetClientsListing_External under a different operation
        /// name. Only myClients is sent, the DataSet comes back in slot 0 and the out flag in slot
        /// 1.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetClientsMainCodeLookup_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetClientsMainCodeLookup_External(bool myClients, out bool errors) {
            object[] results = this.Invoke("GetClientsMainCodeLookup_External", new object[] {
                        myClients});
            // errors is set only when Invoke returns normally.
            errors = ((bool)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }

        /// <summary>
        /// Short overload with a null userState.
        /// </summary>
        public void GetClientsMainCodeLookup_ExternalAsync(bool myClients) {
            this.GetClientsMainCodeLookup_ExternalAsync(myClients, null);
        }

        public void GetClientsMainCodeLookup_ExternalAsync(bool myClients, object userState) {
            if ((this.GetClientsMainCodeLookup_ExternalOperationCompleted == null)) {
                this.GetClientsMainCodeLookup_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetClientsMainCodeLookup_ExternalOperationCompleted);
            }
            // Only myClients is sent, matching the blocking call.
            this.InvokeAsync("GetClientsMainCodeLookup_External", new object[] {
                        myClients}, this.GetClientsMainCodeLookup_ExternalOperationCompleted, userState);
        }

        /// <summary>
        /// Raises GetClientsMainCodeLookup_ExternalCompleted, with the DataSet at slot 0 and the
        /// flag at slot 1.
        /// </summary>
        private void OnGetClientsMainCodeLookup_ExternalOperationCompleted(object arg) {
            if ((this.GetClientsMainCodeLookup_ExternalCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetClientsMainCodeLookup_ExternalCompleted(this, new GetClientsMainCodeLookup_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// myJobs is the only value sent. errors is an out parameter, so the request carries
        /// nothing for it, and slot 1 of the reply fills it.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetJobsMainCodeLookup_External_B", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetJobsMainCodeLookup_External_B(bool myJobs, out bool errors) {
            object[] results = this.Invoke("GetJobsMainCodeLookup_External_B", new object[] {
                        myJobs});
            // As in the other out-flag calls, an exception from Invoke leaves this line unreached.
            errors = ((bool)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }

        /// <summary>
        /// This short overload passes null as userState.
        /// </summary>
        public void GetJobsMainCodeLookup_External_BAsync(bool myJobs) {
            this.GetJobsMainCodeLookup_External_BAsync(myJobs, null);
        }
    }
}
