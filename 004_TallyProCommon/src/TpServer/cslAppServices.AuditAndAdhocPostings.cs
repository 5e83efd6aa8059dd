/*
 * Client-side SOAP calls for employee audit lookups and for validating, submitting and rejecting
 * ad hoc postings and adding favourites, each offered as a blocking method and as an event-based
 * asynchronous call. A blocking method packs its arguments into an object array in signature order
 * and passes it to the inherited Invoke. It then unpacks the returned array: the return value at
 * index 0, then any ref parameters in the order they are declared. Each asynchronous overload
 * creates its completion delegate on first use and passes it to InvokeAsync with an optional user
 * state; that delegate later turns the framework's InvokeCompletedEventArgs into the operation's
 * own completed-event arguments. Every request carries the SOAP header held in the member named
 * cslSoapHeaderValue and uses document/literal wrapped messages in one shared namespace.
 */
namespace TallyProCommon.TpServer {
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    using System.ComponentModel;


    public partial class cslAppServices : System.Web.Services.Protocols.SoapHttpClientProtocol {

        /// <summary>
        /// The action URI becomes the SOAPAction of the request. Wrapped style nests the parameters
        /// inside one element named after the operation, so the parameter names here become XML
        /// element names, and renaming employees or changeCause changes what the service receives.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/QUARIZOEmployeeAudit_LogMultiple", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool QUARIZOEmployeeAudit_LogMultiple(AssociatedEmployeeData[] employees, string changeCause) {
            // Invoke matches the array to the parameters by position, so employees must come
            // before changeCause. The call blocks until the response arrives, and a SOAP fault or
            // transport failure is thrown as an exception rather than returned as false.
            object[] results = this.Invoke("QUARIZOEmployeeAudit_LogMultiple", new object[] {
                        employees,
                        changeCause});
            // Index 0 always holds the operation's return value. Unboxing it to bool needs a
            // non-null value.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Passing a null user state leaves UserState null in the completed event. Callers that
        /// start several overlapping calls cannot tell the results apart this way and should use
        /// the overload that takes a distinct token.
        /// </summary>
        public void QUARIZOEmployeeAudit_LogMultipleAsync(AssociatedEmployeeData[] employees, string changeCause) {
            this.QUARIZOEmployeeAudit_LogMultipleAsync(employees, changeCause, null);
        }
        
        /// <summary>
        /// userState is carried unchanged to the completion event. InvokeAsync returns at once, and
        /// the outcome, including any fault, arrives only through
        /// QUARIZOEmployeeAudit_LogMultipleCompleted.
        /// </summary>
        public void QUARIZOEmployeeAudit_LogMultipleAsync(AssociatedEmployeeData[] employees, string changeCause, object userState) {
            // The callback delegate is built on the first asynchronous call and kept in this
            // field, so later calls reuse the same instance instead of allocating a new one.
            if ((this.QUARIZOEmployeeAudit_LogMultipleOperationCompleted == null)) {
                this.QUARIZOEmployeeAudit_LogMultipleOperationCompleted = new System.Threading.SendOrPostCallback(this.OnQUARIZOEmployeeAudit_LogMultipleOperationCompleted);
            }
            // Uses the same operation name and argument order as the blocking call. When the
            // response arrives, the framework posts the stored delegate to the synchronization
            // context captured at call time, for example the UI thread in a forms application.
            this.InvokeAsync("QUARIZOEmployeeAudit_LogMultiple", new object[] {
                        employees,
                        changeCause}, this.QUARIZOEmployeeAudit_LogMultipleOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs once for each completed asynchronous call. The framework passes its
        /// InvokeCompletedEventArgs typed as object, which is why the argument is cast before use.
        /// </summary>
        private void OnQUARIZOEmployeeAudit_LogMultipleOperationCompleted(object arg) {
            // With no subscriber, the result is dropped silently, including any error, so handlers
            // must be attached before the call starts.
            if ((this.QUARIZOEmployeeAudit_LogMultipleCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Error and Cancelled are passed along rather than thrown here, so a handler must
                // check them before it uses the result.
                this.QUARIZOEmployeeAudit_LogMultipleCompleted(this, new QUARIZOEmployeeAudit_LogMultipleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Takes an int employee number, whereas the _External operations further down take a
        /// short. A number such as 40000 can be looked up here but cannot be passed to those
        /// operations.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/QUARIZOEmployeeAudit_GetEmployeeData", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public AssociatedEmployeeData QUARIZOEmployeeAudit_GetEmployeeData(int employeeNumber) {
            // The single argument is sent as one element inside the wrapper for this operation; no
            // ref values come back, so the response array is read only at index 0.
            object[] results = this.Invoke("QUARIZOEmployeeAudit_GetEmployeeData", new object[] {
                        employeeNumber});
            // A reference-type cast lets null through without throwing, so a response with no
            // employee reaches the caller as a null AssociatedEmployeeData.
            return ((AssociatedEmployeeData)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null user state. The result comes only through
        /// QUARIZOEmployeeAudit_GetEmployeeDataCompleted.
        /// </summary>
        public void QUARIZOEmployeeAudit_GetEmployeeDataAsync(int employeeNumber) {
            this.QUARIZOEmployeeAudit_GetEmployeeDataAsync(employeeNumber, null);
        }
        
        public void QUARIZOEmployeeAudit_GetEmployeeDataAsync(int employeeNumber, object userState) {
            // Created on first use and reused afterwards, the same lazy pattern as the other
            // operations. Each operation keeps its own delegate, so completions are never routed
            // to the wrong event.
            if ((this.QUARIZOEmployeeAudit_GetEmployeeDataOperationCompleted == null)) {
                this.QUARIZOEmployeeAudit_GetEmployeeDataOperationCompleted = new System.Threading.SendOrPostCallback(this.OnQUARIZOEmployeeAudit_GetEmployeeDataOperationCompleted);
            }
            this.InvokeAsync("QUARIZOEmployeeAudit_GetEmployeeData", new object[] {
                        employeeNumber}, this.QUARIZOEmployeeAudit_GetEmployeeDataOperationCompleted, userState);
        }
        
        /// <summary>
        /// Converts the framework's completion data into the typed event arguments for this lookup.
        /// </summary>
        private void OnQUARIZOEmployeeAudit_GetEmployeeDataOperationCompleted(object arg) {
            // If no handler is attached, the fetched employee data and any error are discarded.
            if ((this.QUARIZOEmployeeAudit_GetEmployeeDataCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.QUARIZOEmployeeAudit_GetEmployeeDataCompleted(this, new QUARIZOEmployeeAudit_GetEmployeeDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// This is one of four lookups keyed by a grouping (rate, job family, department, job role)
        /// that share the same array-returning shape. Only the department lookup takes a string
        /// key; the others take an int id.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/QUARIZOEmployeeAudit_GetEmployeesForRate", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public AssociatedEmployeeData[] QUARIZOEmployeeAudit_GetEmployeesForRate(int rateId) {
            // rateId is sent as the only element of the request; the service decides what a rate
            // id that matches no employees returns.
            object[] results = this.Invoke("QUARIZOEmployeeAudit_GetEmployeesForRate", new object[] {
                        rateId});
            // The cast leaves a null array as null, so code that loops over the result should
            // guard against null as well as a zero-length array.
            return ((AssociatedEmployeeData[])(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null user state, so overlapping rate lookups cannot be told apart in the
        /// completed event.
        /// </summary>
        public void QUARIZOEmployeeAudit_GetEmployeesForRateAsync(int rateId) {
            this.QUARIZOEmployeeAudit_GetEmployeesForRateAsync(rateId, null);
        }
        
        public void QUARIZOEmployeeAudit_GetEmployeesForRateAsync(int rateId, object userState) {
            // The delegate field is checked before InvokeAsync because the framework needs a
            // callback to post the result to.
            if ((this.QUARIZOEmployeeAudit_GetEmployeesForRateOperationCompleted == null)) {
                this.QUARIZOEmployeeAudit_GetEmployeesForRateOperationCompleted = new System.Threading.SendOrPostCallback(this.OnQUARIZOEmployeeAudit_GetEmployeesForRateOperationCompleted);
            }
            // The arguments go in the same single-element order as the blocking version. The
            // response array is delivered later through the callback instead of being returned.
            this.InvokeAsync("QUARIZOEmployeeAudit_GetEmployeesForRate", new object[] {
                        rateId}, this.QUARIZOEmployeeAudit_GetEmployeesForRateOperationCompleted, userState);
        }
        
        private void OnQUARIZOEmployeeAudit_GetEmployeesForRateOperationCompleted(object arg) {
            // Without a subscriber, the employees found for the rate are never seen by the caller.
            if ((this.QUARIZOEmployeeAudit_GetEmployeesForRateCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.QUARIZOEmployeeAudit_GetEmployeesForRateCompleted(this, new QUARIZOEmployeeAudit_GetEmployeesForRateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same shape as the rate lookup, keyed on a job family id instead.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/QUARIZOEmployeeAudit_GetEmployeesForJobFamily", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public AssociatedEmployeeData[] QUARIZOEmployeeAudit_GetEmployeesForJobFamily(int jobFamilyId) {
            // Blocks the calling thread for the whole round trip, so on a UI thread the
            // asynchronous overload keeps the interface responsive.
            object[] results = this.Invoke("QUARIZOEmployeeAudit_GetEmployeesForJobFamily", new object[] {
                        jobFamilyId});
            // As with the other array lookups, null passes through the cast unchanged.
            return ((AssociatedEmployeeData[])(results[0]));
        }
        
        public void QUARIZOEmployeeAudit_GetEmployeesForJobFamilyAsync(int jobFamilyId) {
            // The null user state makes this the simple form for callers that start only one
            // job-family lookup at a time.
            this.QUARIZOEmployeeAudit_GetEmployeesForJobFamilyAsync(jobFamilyId, null);
        }
        
        public void QUARIZOEmployeeAudit_GetEmployeesForJobFamilyAsync(int jobFamilyId, object userState) {
            // The delegate is shared by every asynchronous job-family lookup made through this
            // instance.
            if ((this.QUARIZOEmployeeAudit_GetEmployeesForJobFamilyOperationCompleted == null)) {
                this.QUARIZOEmployeeAudit_GetEmployeesForJobFamilyOperationCompleted = new System.Threading.SendOrPostCallback(this.OnQUARIZOEmployeeAudit_GetEmployeesForJobFamilyOperationCompleted);
            }
            this.InvokeAsync("QUARIZOEmployeeAudit_GetEmployeesForJobFamily", new object[] {
                        jobFamilyId}, this.QUARIZOEmployeeAudit_GetEmployeesForJobFamilyOperationCompleted, userState);
        }
        
        /// <summary>
        /// Casts the posted argument back to InvokeCompletedEventArgs before copying its four parts
        /// into the typed arguments.
        /// </summary>
        private void OnQUARIZOEmployeeAudit_GetEmployeesForJobFamilyOperationCompleted(object arg) {
            // Handlers attached after the response is posted but before this check still receive
            // it; handlers attached later miss it.
            if ((this.QUARIZOEmployeeAudit_GetEmployeesForJobFamilyCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.QUARIZOEmployeeAudit_GetEmployeesForJobFamilyCompleted(this, new QUARIZOEmployeeAudit_GetEmployeesForJobFamilyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// The only grouping lookup keyed by text: depCode is sent as a string element exactly as
        /// given, with no trimming or case change in this method.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/QUARIZOEmployeeAudit_GetEmployeesForDepartment", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public AssociatedEmployeeData[] QUARIZOEmployeeAudit_GetEmployeesForDepartment(string depCode) {
            // Argument order is a single string. Passing an int here would not compile, because
            // the signature fixes the type that the serializer writes.
            object[] results = this.Invoke("QUARIZOEmployeeAudit_GetEmployeesForDepartment", new object[] {
                        depCode});
            // The returned array may be null after the cast, just like the other grouping lookups.
            return ((AssociatedEmployeeData[])(results[0]));
        }
        
        public void QUARIZOEmployeeAudit_GetEmployeesForDepartmentAsync(string depCode) {
            this.QUARIZOEmployeeAudit_GetEmployeesForDepartmentAsync(depCode, null);
        }
        
        /// <summary>
        /// Both department overloads share one completion delegate and one event, so the userState
        /// token is the only way to match a response to its request.
        /// </summary>
        public void QUARIZOEmployeeAudit_GetEmployeesForDepartmentAsync(string depCode, object userState) {
            if ((this.QUARIZOEmployeeAudit_GetEmployeesForDepartmentOperationCompleted == null)) {
                this.QUARIZOEmployeeAudit_GetEmployeesForDepartmentOperationCompleted = new System.Threading.SendOrPostCallback(this.OnQUARIZOEmployeeAudit_GetEmployeesForDepartmentOperationCompleted);
            }
            this.InvokeAsync("QUARIZOEmployeeAudit_GetEmployeesForDepartment", new object[] {
                        depCode}, this.QUARIZOEmployeeAudit_GetEmployeesForDepartmentOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raised on the context captured when the call started, so handlers can update UI controls
        /// directly when the call began on the UI thread.
        /// </summary>
        private void OnQUARIZOEmployeeAudit_GetEmployeesForDepartmentOperationCompleted(object arg) {
            if ((this.QUARIZOEmployeeAudit_GetEmployeesForDepartmentCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.QUARIZOEmployeeAudit_GetEmployeesForDepartmentCompleted(this, new QUARIZOEmployeeAudit_GetEmployeesForDepartmentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Job role lookup, the last of the four grouping queries, taking an int id.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/QUARIZOEmployeeAudit_GetEmployeesForJobRole", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public AssociatedEmployeeData[] QUARIZOEmployeeAudit_GetEmployeesForJobRole(int jobRoleId) {
            // Sends jobRoleId as the only element of the request.
            object[] results = this.Invoke("QUARIZOEmployeeAudit_GetEmployeesForJobRole", new object[] {
                        jobRoleId});
            // A null array passes through the cast unchanged.
            return ((AssociatedEmployeeData[])(results[0]));
        }
        
        public void QUARIZOEmployeeAudit_GetEmployeesForJobRoleAsync(int jobRoleId) {
            // Forwards with a null user state.
            this.QUARIZOEmployeeAudit_GetEmployeesForJobRoleAsync(jobRoleId, null);
        }
        
        public void QUARIZOEmployeeAudit_GetEmployeesForJobRoleAsync(int jobRoleId, object userState) {
            // Lazily creates the shared delegate for job role completions.
            if ((this.QUARIZOEmployeeAudit_GetEmployeesForJobRoleOperationCompleted == null)) {
                this.QUARIZOEmployeeAudit_GetEmployeesForJobRoleOperationCompleted = new System.Threading.SendOrPostCallback(this.OnQUARIZOEmployeeAudit_GetEmployeesForJobRoleOperationCompleted);
            }
            this.InvokeAsync("QUARIZOEmployeeAudit_GetEmployeesForJobRole", new object[] {
                        jobRoleId}, this.QUARIZOEmployeeAudit_GetEmployeesForJobRoleOperationCompleted, userState);
        }
        
        private void OnQUARIZOEmployeeAudit_GetEmployeesForJobRoleOperationCompleted(object arg) {
            // With no subscriber, the result and any fault are lost.
            if ((this.QUARIZOEmployeeAudit_GetEmployeesForJobRoleCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.QUARIZOEmployeeAudit_GetEmployeesForJobRoleCompleted(this, new QUARIZOEmployeeAudit_GetEmployeesForJobRoleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Returns a bool and also fills two ref values, validationErrors and errors. source is a
        /// byte, so only 0 to 255 can be sent; journal is an input-only flag.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ValidateMoveToAdhocReview", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ValidateMoveToAdhocReview(string employeeInst, byte source, ref string validationErrors, ref bool errors, bool journal) {
            // ref parameters are sent in the request with their current values. Text left in
            // validationErrors from an earlier call therefore goes to the service as input unless
            // the caller clears it first.
            object[] results = this.Invoke("ValidateMoveToAdhocReview", new object[] {
                        employeeInst,
                        source,
                        validationErrors,
                        errors,
                        journal});
            // The response array is laid out as [return, validationErrors, errors], following the
            // order of the ref parameters. For example, {false, "Missing code", true} returns
            // false, sets validationErrors to "Missing code" and sets errors to true.
            validationErrors = ((string)(results[1]));
            // Unboxing index 2 to bool requires the service to send a value for errors. The
            // assignment overwrites whatever the caller passed in.
            errors = ((bool)(results[2]));
            // The return value is read last, but it comes from index 0, not from the position of
            // any parameter.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// The asynchronous form takes validationErrors and errors by value, so the caller's
        /// variables are never updated. The returned values are available only through the
        /// completed event's results.
        /// </summary>
        public void ValidateMoveToAdhocReviewAsync(string employeeInst, byte source, string validationErrors, bool errors, bool journal) {
            this.ValidateMoveToAdhocReviewAsync(employeeInst, source, validationErrors, errors, journal, null);
        }
        
        /// <summary>
        /// Sends the same five inputs in the same order as the blocking call, so the service sees
        /// identical requests from both paths.
        /// </summary>
        public void ValidateMoveToAdhocReviewAsync(string employeeInst, byte source, string validationErrors, bool errors, bool journal, object userState) {
            if ((this.ValidateMoveToAdhocReviewOperationCompleted == null)) {
                this.ValidateMoveToAdhocReviewOperationCompleted = new System.Threading.SendOrPostCallback(this.OnValidateMoveToAdhocReviewOperationCompleted);
            }
            // The inputs are boxed into the array here, so changing the caller's variables after
            // this call does not change what is sent.
            this.InvokeAsync("ValidateMoveToAdhocReview", new object[] {
                        employeeInst,
                        source,
                        validationErrors,
                        errors,
                        journal}, this.ValidateMoveToAdhocReviewOperationCompleted, userState);
        }
        
        /// <summary>
        /// The raw Results array, which holds the return value plus both ref outputs, is handed to
        /// ValidateMoveToAdhocReviewCompletedEventArgs unchanged.
        /// </summary>
        private void OnValidateMoveToAdhocReviewOperationCompleted(object arg) {
            if ((this.ValidateMoveToAdhocReviewCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ValidateMoveToAdhocReviewCompleted(this, new ValidateMoveToAdhocReviewCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Takes source as a string, whereas the other ad hoc posting operations take a byte
        /// source, so callers sharing a value across them must convert it to text here.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/HasAdHocPostingsData", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool HasAdHocPostingsData(string employeeInst, string source) {
            // Two string inputs, sent in signature order. Nothing is read back except the return
            // value.
            object[] results = this.Invoke("HasAdHocPostingsData", new object[] {
                        employeeInst,
                        source});
            // The returned bool is the only result, so this can be used as a cheap check before
            // the heavier validate or submit calls.
            return ((bool)(results[0]));
        }
        
        public void HasAdHocPostingsDataAsync(string employeeInst, string source) {
            this.HasAdHocPostingsDataAsync(employeeInst, source, null);
        }
        
        /// <summary>
        /// The userState token comes back unchanged in HasAdHocPostingsDataCompleted to pair
        /// responses with requests.
        /// </summary>
        public void HasAdHocPostingsDataAsync(string employeeInst, string source, object userState) {
            if ((this.HasAdHocPostingsDataOperationCompleted == null)) {
                this.HasAdHocPostingsDataOperationCompleted = new System.Threading.SendOrPostCallback(this.OnHasAdHocPostingsDataOperationCompleted);
            }
            this.InvokeAsync("HasAdHocPostingsData", new object[] {
                        employeeInst,
                        source}, this.HasAdHocPostingsDataOperationCompleted, userState);
        }
        
        /// <summary>
        /// Builds the typed event arguments only when a handler is attached.
        /// </summary>
        private void OnHasAdHocPostingsDataOperationCompleted(object arg) {
            if ((this.HasAdHocPostingsDataCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.HasAdHocPostingsDataCompleted(this, new HasAdHocPostingsDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// The widest operation in this set, with eight inputs and two ref strings.
        /// referToPostingAuthority and postingAuthority travel together, postingAuthority is
        /// limited to the short range, and entryIDs lists the entries to submit.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/SubmitAdhocPostings", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SubmitAdhocPostings(string employeeInst, byte source, bool referToPostingAuthority, short postingAuthority, ref string validationErrors, ref string postingErrors, bool journal, string[] entryIDs) {
            // The eight arguments must stay in signature order, because Invoke maps them to the
            // declared parameters by position and the ref strings are sent with their current
            // values.
            object[] results = this.Invoke("SubmitAdhocPostings", new object[] {
                        employeeInst,
                        source,
                        referToPostingAuthority,
                        postingAuthority,
                        validationErrors,
                        postingErrors,
                        journal,
                        entryIDs});
            // The response array is laid out as [return, validationErrors, postingErrors]. Only
            // these two ref strings come back; entryIDs and the other inputs are never written
            // back.
            validationErrors = ((string)(results[1]));
            // postingErrors is filled separately from validationErrors, so callers can tell a
            // rejected validation from a failed posting by which string holds text.
            postingErrors = ((string)(results[2]));
            // The bool from index 0 is returned after both ref values have been assigned, so they
            // are current when the caller reads the result.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// The asynchronous form takes the two error strings by value. Their results arrive only in
        /// SubmitAdhocPostingsCompleted and are never written to the caller's variables.
        /// </summary>
        public void SubmitAdhocPostingsAsync(string employeeInst, byte source, bool referToPostingAuthority, short postingAuthority, string validationErrors, string postingErrors, bool journal, string[] entryIDs) {
            this.SubmitAdhocPostingsAsync(employeeInst, source, referToPostingAuthority, postingAuthority, validationErrors, postingErrors, journal, entryIDs, null);
        }
        
        public void SubmitAdhocPostingsAsync(string employeeInst, byte source, bool referToPostingAuthority, short postingAuthority, string validationErrors, string postingErrors, bool journal, string[] entryIDs, object userState) {
            if ((this.SubmitAdhocPostingsOperationCompleted == null)) {
                this.SubmitAdhocPostingsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSubmitAdhocPostingsOperationCompleted);
            }
            // The order here matches the blocking call, with userState passed separately and never
            // serialized into the request.
            this.InvokeAsync("SubmitAdhocPostings", new object[] {
                        employeeInst,
                        source,
                        referToPostingAuthority,
                        postingAuthority,
                        validationErrors,
                        postingErrors,
                        journal,
                        entryIDs}, this.SubmitAdhocPostingsOperationCompleted, userState);
        }
        
        /// <summary>
        /// The Results array carries the return value and both error strings for the handler.
        /// </summary>
        private void OnSubmitAdhocPostingsOperationCompleted(object arg) {
            if ((this.SubmitAdhocPostingsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SubmitAdhocPostingsCompleted(this, new SubmitAdhocPostingsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Identifies the employee by a short number rather than an instance string, so numbers
        /// above 32767 cannot be sent. Validation errors come back as a DataTable, which is
        /// serialized as XML with its schema.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/SubmitAdhocPostings_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SubmitAdhocPostings_External(short employeeNumber, byte source, bool referToPostingAuthority, short postingAuthority, ref System.Data.DataTable validationErrors) {
            // The existing table in validationErrors is sent as input along with the other four
            // arguments.
            object[] results = this.Invoke("SubmitAdhocPostings_External", new object[] {
                        employeeNumber,
                        source,
                        referToPostingAuthority,
                        postingAuthority,
                        validationErrors});
            // results[1] is a newly deserialized table, and assigning it replaces the caller's
            // reference. Any other variable still pointing at the old table does not see the
            // returned errors.
            validationErrors = ((System.Data.DataTable)(results[1]));
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// validationErrors is passed by value, so the returned table is available only from the
        /// completed event's results.
        /// </summary>
        public void SubmitAdhocPostings_ExternalAsync(short employeeNumber, byte source, bool referToPostingAuthority, short postingAuthority, System.Data.DataTable validationErrors) {
            this.SubmitAdhocPostings_ExternalAsync(employeeNumber, source, referToPostingAuthority, postingAuthority, validationErrors, null);
        }
        
        public void SubmitAdhocPostings_ExternalAsync(short employeeNumber, byte source, bool referToPostingAuthority, short postingAuthority, System.Data.DataTable validationErrors, object userState) {
            if ((this.SubmitAdhocPostings_ExternalOperationCompleted == null)) {
                this.SubmitAdhocPostings_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSubmitAdhocPostings_ExternalOperationCompleted);
            }
            // The DataTable is serialized when the request is written, so changes made to it after
            // this call may or may not be sent.
            this.InvokeAsync("SubmitAdhocPostings_External", new object[] {
                        employeeNumber,
                        source,
                        referToPostingAuthority,
                        postingAuthority,
                        validationErrors}, this.SubmitAdhocPostings_ExternalOperationCompleted, userState);
        }
        
        /// <summary>
        /// Delivers the return value and the returned error table together in
        /// SubmitAdhocPostings_ExternalCompletedEventArgs.
        /// </summary>
        private void OnSubmitAdhocPostings_ExternalOperationCompleted(object arg) {
            if ((this.SubmitAdhocPostings_ExternalCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SubmitAdhocPostings_ExternalCompleted(this, new SubmitAdhocPostings_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// A variant of the external submit that returns validation errors as a string array
        /// instead of a DataTable and also limits the submission to the listed entryIDs.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/SubmitAdhocPostings_External_B", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SubmitAdhocPostings_External_B(short employeeNumber, byte source, bool referToPostingAuthority, short postingAuthority, ref string[] validationErrors, string[] entryIDs) {
            // validationErrors is sent before entryIDs in the request, and the response has no
            // entry for entryIDs because it is input only.
            object[] results = this.Invoke("SubmitAdhocPostings_External_B", new object[] {
                        employeeNumber,
                        source,
                        referToPostingAuthority,
                        postingAuthority,
                        validationErrors,
                        entryIDs});
            // Replaces the caller's array with the returned one. Index 1 is the only ref value, so
            // the response array is [return, validationErrors].
            validationErrors = ((string[])(results[1]));
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// validationErrors is taken by value here, so the caller's array is never replaced.
        /// </summary>
        public void SubmitAdhocPostings_External_BAsync(short employeeNumber, byte source, bool referToPostingAuthority, short postingAuthority, string[] validationErrors, string[] entryIDs) {
            this.SubmitAdhocPostings_External_BAsync(employeeNumber, source, referToPostingAuthority, postingAuthority, validationErrors, entryIDs, null);
        }
        
        public void SubmitAdhocPostings_External_BAsync(short employeeNumber, byte source, bool referToPostingAuthority, short postingAuthority, string[] validationErrors, string[] entryIDs, object userState) {
            if ((this.SubmitAdhocPostings_External_BOperationCompleted == null)) {
                this.SubmitAdhocPostings_External_BOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSubmitAdhocPostings_External_BOperationCompleted);
            }
            // The six arguments follow the blocking signature order.
            this.InvokeAsync("SubmitAdhocPostings_External_B", new object[] {
                        employeeNumber,
                        source,
                        referToPostingAuthority,
                        postingAuthority,
                        validationErrors,
                        entryIDs}, this.SubmitAdhocPostings_External_BOperationCompleted, userState);
        }
        
        /// <summary>
        /// Handlers receive the returned string array inside Results alongside the bool.
        /// </summary>
        private void OnSubmitAdhocPostings_External_BOperationCompleted(object arg) {
            if ((this.SubmitAdhocPostings_External_BCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SubmitAdhocPostings_External_BCompleted(this, new SubmitAdhocPostings_External_BCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Has no ref parameters: the reason text and entryIDs are sent as inputs, and the only
        /// thing read back is the bool.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/RejectAdhocPostings", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool RejectAdhocPostings(string employeeInst, byte source, string reason, string[] entryIDs) {
            // Four arguments, in signature order, with the reason sent as a plain string element.
            object[] results = this.Invoke("RejectAdhocPostings", new object[] {
                        employeeInst,
                        source,
                        reason,
                        entryIDs});
            // Any failure other than a false result reaches the caller as an exception from
            // Invoke.
            return ((bool)(results[0]));
        }
        
        public void RejectAdhocPostingsAsync(string employeeInst, byte source, string reason, string[] entryIDs) {
            this.RejectAdhocPostingsAsync(employeeInst, source, reason, entryIDs, null);
        }
        
        /// <summary>
        /// The same four inputs, with the completion routed to RejectAdhocPostingsCompleted.
        /// </summary>
        public void RejectAdhocPostingsAsync(string employeeInst, byte source, string reason, string[] entryIDs, object userState) {
            if ((this.RejectAdhocPostingsOperationCompleted == null)) {
                this.RejectAdhocPostingsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnRejectAdhocPostingsOperationCompleted);
            }
            this.InvokeAsync("RejectAdhocPostings", new object[] {
                        employeeInst,
                        source,
                        reason,
                        entryIDs}, this.RejectAdhocPostingsOperationCompleted, userState);
        }
        
        /// <summary>
        /// Drops the result when nothing is subscribed.
        /// </summary>
        private void OnRejectAdhocPostingsOperationCompleted(object arg) {
            if ((this.RejectAdhocPostingsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.RejectAdhocPostingsCompleted(this, new RejectAdhocPostingsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// The operation name uses AdHoc with a capital H, unlike RejectAdhocPostings above. The
        /// strings passed to Invoke and the action must match the service exactly, so the casing
        /// must not be normalised.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/RejectAdHocPostings_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool RejectAdHocPostings_External(short employeeNumber, byte source, string reason, string[] entryIDs) {
            // Identifies the employee by a short number instead of an instance string; otherwise
            // it sends the same inputs as RejectAdhocPostings.
            object[] results = this.Invoke("RejectAdHocPostings_External", new object[] {
                        employeeNumber,
                        source,
                        reason,
                        entryIDs});
            // Only the bool comes back.
            return ((bool)(results[0]));
        }
        
        public void RejectAdHocPostings_ExternalAsync(short employeeNumber, byte source, string reason, string[] entryIDs) {
            this.RejectAdHocPostings_ExternalAsync(employeeNumber, source, reason, entryIDs, null);
        }
        
        /// <summary>
        /// Shares one lazily created delegate across all asynchronous external rejections.
        /// </summary>
        public void RejectAdHocPostings_ExternalAsync(short employeeNumber, byte source, string reason, string[] entryIDs, object userState) {
            if ((this.RejectAdHocPostings_ExternalOperationCompleted == null)) {
                this.RejectAdHocPostings_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnRejectAdHocPostings_ExternalOperationCompleted);
            }
            this.InvokeAsync("RejectAdHocPostings_External", new object[] {
                        employeeNumber,
                        source,
                        reason,
                        entryIDs}, this.RejectAdHocPostings_ExternalOperationCompleted, userState);
        }
        
        /// <summary>
        /// Converts completion data for RejectAdHocPostings_ExternalCompleted.
        /// </summary>
        private void OnRejectAdHocPostings_ExternalOperationCompleted(object arg) {
            if ((this.RejectAdHocPostings_ExternalCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.RejectAdHocPostings_ExternalCompleted(this, new RejectAdHocPostings_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Adds mainCode to an employee's favourites, identified by a short employee number, so the
        /// same short-range limit applies as for the other _External calls.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/AddFavourite_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool AddFavourite_External(short employeeNumber, string mainCode) {
            // Two inputs, in signature order.
            object[] results = this.Invoke("AddFavourite_External", new object[] {
                        employeeNumber,
                        mainCode});
            // The bool is the whole result.
            return ((bool)(results[0]));
        }
        
        public void AddFavourite_ExternalAsync(short employeeNumber, string mainCode) {
            this.AddFavourite_ExternalAsync(employeeNumber, mainCode, null);
        }
        
        /// <summary>
        /// userState is returned in AddFavourite_ExternalCompleted so the caller can match the
        /// response.
        /// </summary>
        public void AddFavourite_ExternalAsync(short employeeNumber, string mainCode, object userState) {
            if ((this.AddFavourite_ExternalOperationCompleted == null)) {
                this.AddFavourite_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAddFavourite_ExternalOperationCompleted);
            }
            this.InvokeAsync("AddFavourite_External", new object[] {
                        employeeNumber,
                        mainCode}, this.AddFavourite_ExternalOperationCompleted, userState);
        }
        
        /// <summary>
        /// Without a handler, the added-or-not result is lost.
        /// </summary>
        private void OnAddFavourite_ExternalOperationCompleted(object arg) {
            if ((this.AddFavourite_ExternalCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.AddFavourite_ExternalCompleted(this, new AddFavourite_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same operation as AddFavourite_External, but the employee is given as an instance string
        /// rather than a short number.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/AddFavourite", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool AddFavourite(string employeeInst, string mainCode) {
            // employeeInst and mainCode are sent in that order.
            object[] results = this.Invoke("AddFavourite", new object[] {
                        employeeInst,
                        mainCode});
            // Unboxes the single returned value to bool.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null user state, like the other two-argument asynchronous overloads,
        /// leaving the caller unable to tell overlapping calls apart.
        /// </summary>
        public void AddFavouriteAsync(string employeeInst, string mainCode) {
            this.AddFavouriteAsync(employeeInst, mainCode, null);
        }
    }
}
