/*
 * Client proxy methods that call remote SOAP operations over HTTP and return DataSet, DataTable or
 * string results, each with a boolean error flag set by the server. Each operation has a blocking
 * method and a pair of Async overloads. The blocking method passes its arguments to Invoke and
 * unpacks the reply array, with the return value at index 0 and the flag at index 1. The Async
 * overloads start the same request through InvokeAsync. On that path, each operation creates its
 * own SendOrPostCallback on first use, keeps it in a field of this partial class and reuses it;
 * the callback wraps the raw InvokeCompletedEventArgs in the operation's own completed args and
 * raises the matching event. Every operation except GetCompanyConfig sends the value of the
 * cslSoapHeaderValue member as a SOAP header, so whatever that member holds at call time goes with
 * the request.
 */
namespace TallyProCommon.TpServer {
    using System;
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    using System.Data;

    public partial class cslAppServices : System.Web.Services.Protocols.SoapHttpClientProtocol {

        /// <summary>
        /// The SoapHeader attribute tells the proxy to serialize the value of the
        /// cslSoapHeaderValue member into the request header. The document-method attribute sets
        /// the SOAPAction and namespaces, and wraps all parameters in one literal element named
        /// after the operation. Because of that wrapping, the parameter names and their order here
        /// must match the server's contract, or the server will not bind them.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetWorkTypes_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetWorkTypes_External(short employeeNumber, ref bool errors) {
            // Invoke blocks the calling thread until the response arrives. It returns the reply
            // values in order: the return value first, then each ref or out parameter. Because
            // errors is a ref parameter, its current value is also sent to the server. A SOAP
            // fault makes Invoke throw, so the assignments below never run and the caller's flag
            // keeps the value it had before the call.
            object[] results = this.Invoke("GetWorkTypes_External", new object[] {
                        employeeNumber,
                        errors});
            // Index 1 holds the returned copy of the only ref parameter. For example, a caller
            // that passes false gets true back here whenever the server sets the flag.
            errors = ((bool)(results[1]));
            // Casting a null element gives a null DataSet rather than an exception, so callers
            // should check both the result and the flag.
            return ((System.Data.DataSet)(results[0]));
        }

        /// <summary>
        /// This overload passes null as user state. The completed event's UserState is then null,
        /// and a handler cannot tell overlapping calls of this operation apart.
        /// </summary>
        public void GetWorkTypes_ExternalAsync(short employeeNumber, bool errors) {
            this.GetWorkTypes_ExternalAsync(employeeNumber, errors, null);
        }

        /// <summary>
        /// userState is returned unchanged in the completed event args, which lets a handler match
        /// each completion to the call that started it.
        /// </summary>
        public void GetWorkTypes_ExternalAsync(short employeeNumber, bool errors, object userState) {
            // The callback delegate is created on first use and stored in a field. Later async
            // calls of this operation on the same client reuse it instead of allocating a new
            // delegate.
            if ((this.GetWorkTypes_ExternalOperationCompleted == null)) {
                this.GetWorkTypes_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetWorkTypes_ExternalOperationCompleted);
            }
            // InvokeAsync returns at once. The response arrives later through the stored callback,
            // which the framework posts to the synchronization context captured when the call
            // began, such as a UI thread. Here errors is only an input; the server's returned flag
            // reaches the caller inside the completed event's results, not through this argument.
            this.InvokeAsync("GetWorkTypes_External", new object[] {
                        employeeNumber,
                        errors}, this.GetWorkTypes_ExternalOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs when an async call of this operation finishes, whether it succeeded, failed or was
        /// cancelled. If no handler is attached to the completed event, the outcome is dropped
        /// without notice, including any exception.
        /// </summary>
        private void OnGetWorkTypes_ExternalOperationCompleted(object arg) {
            if ((this.GetWorkTypes_ExternalCompleted != null)) {
                // The framework passes InvokeCompletedEventArgs here. Its Results array has the
                // same layout as the synchronous reply: the DataSet at 0 and the flag at 1.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results, Error, Cancelled and UserState are passed on unchanged. When Error is
                // set or the call was cancelled, the results are not a valid reply, so handlers
                // should check those two members before using them.
                this.GetWorkTypes_ExternalCompleted(this, new GetWorkTypes_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// This call has the same reply contract as the work-types call, but it is selected by the
        /// tpCompanyInst string instead of an employee number. That string goes out as the first
        /// wrapped element, ahead of the flag.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetDefaultCodes", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetDefaultCodes(string tpCompanyInst, ref bool errors) {
            // The argument array must list values in the same order as the method's parameters.
            // The serializer matches them by position against the operation's wrapped element.
            object[] results = this.Invoke("GetDefaultCodes", new object[] {
                        tpCompanyInst,
                        errors});
            // The server's flag overwrites the caller's variable here, so a value the caller set
            // before the call does not survive it.
            errors = ((bool)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// The flag is passed by value in this overload, so whatever the server returns for it
        /// cannot reach the caller's variable.
        /// </summary>
        public void GetDefaultCodesAsync(string tpCompanyInst, bool errors) {
            this.GetDefaultCodesAsync(tpCompanyInst, errors, null);
        }
        
        /// <summary>
        /// Each operation keeps its own callback field and handler. Completions of one operation
        /// therefore raise only that operation's event.
        /// </summary>
        public void GetDefaultCodesAsync(string tpCompanyInst, bool errors, object userState) {
            if ((this.GetDefaultCodesOperationCompleted == null)) {
                this.GetDefaultCodesOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetDefaultCodesOperationCompleted);
            }
            // Both values are boxed into the request array. The short employee-style keys and
            // strings used elsewhere are handled the same way.
            this.InvokeAsync("GetDefaultCodes", new object[] {
                        tpCompanyInst,
                        errors}, this.GetDefaultCodesOperationCompleted, userState);
        }
        
        /// <summary>
        /// The cast and wrapping below follow the same steps as the other completion handlers. Only
        /// the event-args type changes, which gives each operation's handlers a strongly typed
        /// result.
        /// </summary>
        private void OnGetDefaultCodesOperationCompleted(object arg) {
            if ((this.GetDefaultCodesCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetDefaultCodesCompleted(this, new GetDefaultCodesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// The only value sent is the flag. The request carries no company or employee key, so any
        /// narrowing of the codes returned happens on the server side.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetDefaultCodes_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetDefaultCodes_External(ref bool errors) {
            // The argument array has a single element, but the reply still has two: the DataSet
            // and the returned flag.
            object[] results = this.Invoke("GetDefaultCodes_External", new object[] {
                        errors});
            errors = ((bool)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// The one-argument overload sends null as user state, so completions cannot be told apart
        /// by UserState.
        /// </summary>
        public void GetDefaultCodes_ExternalAsync(bool errors) {
            this.GetDefaultCodes_ExternalAsync(errors, null);
        }
        
        public void GetDefaultCodes_ExternalAsync(bool errors, object userState) {
            // The callback is created lazily here as well. A call made before any handler is
            // attached to the completed event still creates the callback, but its result will be
            // discarded.
            if ((this.GetDefaultCodes_ExternalOperationCompleted == null)) {
                this.GetDefaultCodes_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetDefaultCodes_ExternalOperationCompleted);
            }
            // The flag is sent as its current value and nothing else goes with it, so the same
            // request is repeated on every call apart from the header.
            this.InvokeAsync("GetDefaultCodes_External", new object[] {
                        errors}, this.GetDefaultCodes_ExternalOperationCompleted, userState);
        }
        
        /// <summary>
        /// The handler does nothing unless something is subscribed to the completed event at the
        /// moment the call finishes, not when it was started.
        /// </summary>
        private void OnGetDefaultCodes_ExternalOperationCompleted(object arg) {
            if ((this.GetDefaultCodes_ExternalCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetDefaultCodes_ExternalCompleted(this, new GetDefaultCodes_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// This is the employee-keyed counterpart of the parameterless default-codes call.
        /// employeeNumber is a short, so only values from -32768 to 32767 can be sent without a
        /// narrowing cast by the caller.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetDefaultCodes_External_Api", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetDefaultCodes_External_Api(short employeeNumber, ref bool errors) {
            // The employee number goes out first and the flag second. Both count as inputs, but
            // only the flag comes back in the reply.
            object[] results = this.Invoke("GetDefaultCodes_External_Api", new object[] {
                        employeeNumber,
                        errors});
            // As with the other calls, a SOAP fault throws before this line runs, so the flag
            // never reports transport or fault errors itself.
            errors = ((bool)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        public void GetDefaultCodes_External_ApiAsync(short employeeNumber, bool errors) {
            this.GetDefaultCodes_External_ApiAsync(employeeNumber, errors, null);
        }
        
        /// <summary>
        /// Both arguments are captured into the request array when the call starts. Changing the
        /// caller's variables afterwards does not affect the call already in flight.
        /// </summary>
        public void GetDefaultCodes_External_ApiAsync(short employeeNumber, bool errors, object userState) {
            if ((this.GetDefaultCodes_External_ApiOperationCompleted == null)) {
                this.GetDefaultCodes_External_ApiOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetDefaultCodes_External_ApiOperationCompleted);
            }
            this.InvokeAsync("GetDefaultCodes_External_Api", new object[] {
                        employeeNumber,
                        errors}, this.GetDefaultCodes_External_ApiOperationCompleted, userState);
        }
        
        /// <summary>
        /// The completed-args constructor receives the raw Results array. Reading the DataSet and
        /// flag from it therefore depends on the 0/1 layout used throughout this class.
        /// </summary>
        private void OnGetDefaultCodes_External_ApiOperationCompleted(object arg) {
            if ((this.GetDefaultCodes_External_ApiCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetDefaultCodes_External_ApiCompleted(this, new GetDefaultCodes_External_ApiCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// This call sends no key; only the flag goes out. It returns the mapping set as a DataSet,
        /// in the same shape of reply as the other lookups.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetSubCodeWorkTypeFilterMappings_External_Api", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetSubCodeWorkTypeFilterMappings_External_Api(ref bool errors) {
            // The request array has one element and the reply two, as in the other flag-only
            // calls.
            object[] results = this.Invoke("GetSubCodeWorkTypeFilterMappings_External_Api", new object[] {
                        errors});
            errors = ((bool)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        public void GetSubCodeWorkTypeFilterMappings_External_ApiAsync(bool errors) {
            this.GetSubCodeWorkTypeFilterMappings_External_ApiAsync(errors, null);
        }
        
        /// <summary>
        /// For overlapping calls of this operation, pass a distinct userState so the handler can
        /// tell which request each completion belongs to.
        /// </summary>
        public void GetSubCodeWorkTypeFilterMappings_External_ApiAsync(bool errors, object userState) {
            if ((this.GetSubCodeWorkTypeFilterMappings_External_ApiOperationCompleted == null)) {
                this.GetSubCodeWorkTypeFilterMappings_External_ApiOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetSubCodeWorkTypeFilterMappings_External_ApiOperationCompleted);
            }
            this.InvokeAsync("GetSubCodeWorkTypeFilterMappings_External_Api", new object[] {
                        errors}, this.GetSubCodeWorkTypeFilterMappings_External_ApiOperationCompleted, userState);
        }
        
        /// <summary>
        /// If the server fails, Error on the wrapped args is set and the results should be left
        /// unread.
        /// </summary>
        private void OnGetSubCodeWorkTypeFilterMappings_External_ApiOperationCompleted(object arg) {
            if ((this.GetSubCodeWorkTypeFilterMappings_External_ApiCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetSubCodeWorkTypeFilterMappings_External_ApiCompleted(this, new GetSubCodeWorkTypeFilterMappings_External_ApiCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// Employee lookup keyed by the tpCompanyInst string, with the same request and reply shape
        /// as the invoice-paragraph and expense-type lookups.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetEmployees", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetEmployees(string tpCompanyInst, ref bool errors) {
            // Invoke serializes the string and the flag into the wrapped request element in this
            // order.
            object[] results = this.Invoke("GetEmployees", new object[] {
                        tpCompanyInst,
                        errors});
            errors = ((bool)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        public void GetEmployeesAsync(string tpCompanyInst, bool errors) {
            this.GetEmployeesAsync(tpCompanyInst, errors, null);
        }
        
        /// <summary>
        /// As with every async overload here, this returns before the request is sent over the
        /// network. Any later failure shows up only in the completed event's Error.
        /// </summary>
        public void GetEmployeesAsync(string tpCompanyInst, bool errors, object userState) {
            if ((this.GetEmployeesOperationCompleted == null)) {
                this.GetEmployeesOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetEmployeesOperationCompleted);
            }
            this.InvokeAsync("GetEmployees", new object[] {
                        tpCompanyInst,
                        errors}, this.GetEmployeesOperationCompleted, userState);
        }
        
        /// <summary>
        /// This handler runs on the context captured when the call started, so a UI handler
        /// attached to the event can touch controls directly.
        /// </summary>
        private void OnGetEmployeesOperationCompleted(object arg) {
            if ((this.GetEmployeesCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetEmployeesCompleted(this, new GetEmployeesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// User lookup keyed by the tpCompanyInst string. The reply is a DataSet plus the flag,
        /// handled like the employee lookup.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetUsers", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetUsers(string tpCompanyInst, ref bool errors) {
            object[] results = this.Invoke("GetUsers", new object[] {
                        tpCompanyInst,
                        errors});
            // The flag reflects only what the server reported. Faults or transport failures throw
            // from Invoke instead.
            errors = ((bool)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        public void GetUsersAsync(string tpCompanyInst, bool errors) {
            this.GetUsersAsync(tpCompanyInst, errors, null);
        }
        
        /// <summary>
        /// The callback field is shared by every async call of this operation on this client
        /// instance, not created per call.
        /// </summary>
        public void GetUsersAsync(string tpCompanyInst, bool errors, object userState) {
            if ((this.GetUsersOperationCompleted == null)) {
                this.GetUsersOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetUsersOperationCompleted);
            }
            this.InvokeAsync("GetUsers", new object[] {
                        tpCompanyInst,
                        errors}, this.GetUsersOperationCompleted, userState);
        }
        
        private void OnGetUsersOperationCompleted(object arg) {
            if ((this.GetUsersCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetUsersCompleted(this, new GetUsersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// Invoice-paragraph lookup keyed by the tpCompanyInst string, with the same two-element
        /// reply as the other string-keyed lookups.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetInvoiceParagraphs", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetInvoiceParagraphs(string tpCompanyInst, ref bool errors) {
            // The call blocks until the response arrives, so calling it on a UI thread freezes
            // that thread for the whole round trip.
            object[] results = this.Invoke("GetInvoiceParagraphs", new object[] {
                        tpCompanyInst,
                        errors});
            errors = ((bool)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        public void GetInvoiceParagraphsAsync(string tpCompanyInst, bool errors) {
            this.GetInvoiceParagraphsAsync(tpCompanyInst, errors, null);
        }
        
        /// <summary>
        /// The async form avoids blocking the calling thread, and its result arrives through the
        /// completed event described above.
        /// </summary>
        public void GetInvoiceParagraphsAsync(string tpCompanyInst, bool errors, object userState) {
            if ((this.GetInvoiceParagraphsOperationCompleted == null)) {
                this.GetInvoiceParagraphsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetInvoiceParagraphsOperationCompleted);
            }
            this.InvokeAsync("GetInvoiceParagraphs", new object[] {
                        tpCompanyInst,
                        errors}, this.GetInvoiceParagraphsOperationCompleted, userState);
        }
        
        private void OnGetInvoiceParagraphsOperationCompleted(object arg) {
            if ((this.GetInvoiceParagraphsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetInvoiceParagraphsCompleted(this, new GetInvoiceParagraphsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// This is the widest call in the class and sends seven values. consolidated is a byte, so
        /// it is serialized as an unsigned byte number from 0 to 255 rather than as a boolean.
        /// fromDate and toDate are written as xs:dateTime, and each value's DateTime Kind decides
        /// whether an offset is included. Local and UTC values for the same clock time can
        /// therefore reach the server as different instants.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetLiveTransactions", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetLiveTransactions(string tpCompanyInst, string mainCode, short employee, System.DateTime fromDate, System.DateTime toDate, byte consolidated, ref bool errors) {
            // The seven values go out in signature order. Only errors is ref, so the reply has
            // just two elements however many inputs are sent.
            object[] results = this.Invoke("GetLiveTransactions", new object[] {
                        tpCompanyInst,
                        mainCode,
                        employee,
                        fromDate,
                        toDate,
                        consolidated,
                        errors});
            // Index 1 is still the flag here, even with seven inputs, because the by-value inputs
            // are not echoed back in the reply.
            errors = ((bool)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        public void GetLiveTransactionsAsync(string tpCompanyInst, string mainCode, short employee, System.DateTime fromDate, System.DateTime toDate, byte consolidated, bool errors) {
            this.GetLiveTransactionsAsync(tpCompanyInst, mainCode, employee, fromDate, toDate, consolidated, errors, null);
        }
        
        /// <summary>
        /// The dates and other inputs are boxed into the array when the call starts. Mutating the
        /// caller's variables afterwards has no effect on the request.
        /// </summary>
        public void GetLiveTransactionsAsync(string tpCompanyInst, string mainCode, short employee, System.DateTime fromDate, System.DateTime toDate, byte consolidated, bool errors, object userState) {
            if ((this.GetLiveTransactionsOperationCompleted == null)) {
                this.GetLiveTransactionsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetLiveTransactionsOperationCompleted);
            }
            // The array order must match the synchronous call above exactly. Swapping fromDate and
            // toDate here would change the query without any error from the proxy.
            this.InvokeAsync("GetLiveTransactions", new object[] {
                        tpCompanyInst,
                        mainCode,
                        employee,
                        fromDate,
                        toDate,
                        consolidated,
                        errors}, this.GetLiveTransactionsOperationCompleted, userState);
        }
        
        private void OnGetLiveTransactionsOperationCompleted(object arg) {
            if ((this.GetLiveTransactionsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetLiveTransactionsCompleted(this, new GetLiveTransactionsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// employee is a short and source is a byte, so they are serialized as a short and an
        /// unsigned byte. The date pair follows the same DateTime Kind rules as the
        /// live-transactions call.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetPastPostings_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetPastPostings_External(short employee, byte source, System.DateTime fromDate, System.DateTime toDate, ref bool errors) {
            // Five inputs go out in signature order and only the flag comes back, so the reply
            // again has two elements.
            object[] results = this.Invoke("GetPastPostings_External", new object[] {
                        employee,
                        source,
                        fromDate,
                        toDate,
                        errors});
            errors = ((bool)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        public void GetPastPostings_ExternalAsync(short employee, byte source, System.DateTime fromDate, System.DateTime toDate, bool errors) {
            this.GetPastPostings_ExternalAsync(employee, source, fromDate, toDate, errors, null);
        }
        
        /// <summary>
        /// Pass the same values in the same order as the synchronous form. The server receives
        /// identical requests from both paths.
        /// </summary>
        public void GetPastPostings_ExternalAsync(short employee, byte source, System.DateTime fromDate, System.DateTime toDate, bool errors, object userState) {
            if ((this.GetPastPostings_ExternalOperationCompleted == null)) {
                this.GetPastPostings_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetPastPostings_ExternalOperationCompleted);
            }
            this.InvokeAsync("GetPastPostings_External", new object[] {
                        employee,
                        source,
                        fromDate,
                        toDate,
                        errors}, this.GetPastPostings_ExternalOperationCompleted, userState);
        }
        
        /// <summary>
        /// The completed args carry the DataSet at index 0 of Results, as in every
        /// DataSet-returning call in this class.
        /// </summary>
        private void OnGetPastPostings_ExternalOperationCompleted(object arg) {
            if ((this.GetPastPostings_ExternalCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetPastPostings_ExternalCompleted(this, new GetPastPostings_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Timesheet lookup for one employee, starting at timesheetStart. Only that single date is
        /// sent, so any range is decided by the server.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetPastTimesheets_Mobile", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetPastTimesheets_Mobile(short employee, System.DateTime timesheetStart, ref bool errors) {
            // The employee, then the start date, then the flag. The serializer binds them by this
            // position within the wrapped element.
            object[] results = this.Invoke("GetPastTimesheets_Mobile", new object[] {
                        employee,
                        timesheetStart,
                        errors});
            errors = ((bool)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        public void GetPastTimesheets_MobileAsync(short employee, System.DateTime timesheetStart, bool errors) {
            this.GetPastTimesheets_MobileAsync(employee, timesheetStart, errors, null);
        }
        
        /// <summary>
        /// Each overlapping call needs its own userState for the handler to tell the replies apart.
        /// </summary>
        public void GetPastTimesheets_MobileAsync(short employee, System.DateTime timesheetStart, bool errors, object userState) {
            if ((this.GetPastTimesheets_MobileOperationCompleted == null)) {
                this.GetPastTimesheets_MobileOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetPastTimesheets_MobileOperationCompleted);
            }
            this.InvokeAsync("GetPastTimesheets_Mobile", new object[] {
                        employee,
                        timesheetStart,
                        errors}, this.GetPastTimesheets_MobileOperationCompleted, userState);
        }
        
        private void OnGetPastTimesheets_MobileOperationCompleted(object arg) {
            if ((this.GetPastTimesheets_MobileCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetPastTimesheets_MobileCompleted(this, new GetPastTimesheets_MobileCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Allocated-transaction lookup selected by two strings: the tpCompanyInst value and
        /// invoiceNumber. The reply is a DataSet plus the flag.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetAllocatedTransactions", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetAllocatedTransactions(string tpCompanyInst, string invoiceNumber, ref bool errors) {
            // Both strings are sent before the flag, in the order of the method's parameters.
            object[] results = this.Invoke("GetAllocatedTransactions", new object[] {
                        tpCompanyInst,
                        invoiceNumber,
                        errors});
            errors = ((bool)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        public void GetAllocatedTransactionsAsync(string tpCompanyInst, string invoiceNumber, bool errors) {
            this.GetAllocatedTransactionsAsync(tpCompanyInst, invoiceNumber, errors, null);
        }
        
        /// <summary>
        /// Like the other async overloads, this one reuses a single callback for every call of the
        /// operation made through this client.
        /// </summary>
        public void GetAllocatedTransactionsAsync(string tpCompanyInst, string invoiceNumber, bool errors, object userState) {
            if ((this.GetAllocatedTransactionsOperationCompleted == null)) {
                this.GetAllocatedTransactionsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetAllocatedTransactionsOperationCompleted);
            }
            this.InvokeAsync("GetAllocatedTransactions", new object[] {
                        tpCompanyInst,
                        invoiceNumber,
                        errors}, this.GetAllocatedTransactionsOperationCompleted, userState);
        }
        
        private void OnGetAllocatedTransactionsOperationCompleted(object arg) {
            if ((this.GetAllocatedTransactionsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetAllocatedTransactionsCompleted(this, new GetAllocatedTransactionsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Expense-type lookup keyed by the tpCompanyInst string, with the usual two-element reply.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetExpenseTypes", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetExpenseTypes(string tpCompanyInst, ref bool errors) {
            object[] results = this.Invoke("GetExpenseTypes", new object[] {
                        tpCompanyInst,
                        errors});
            errors = ((bool)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        public void GetExpenseTypesAsync(string tpCompanyInst, bool errors) {
            this.GetExpenseTypesAsync(tpCompanyInst, errors, null);
        }
        
        /// <summary>
        /// The flag sent here is only an input; the value the server returns for it is read from
        /// the completed event's results.
        /// </summary>
        public void GetExpenseTypesAsync(string tpCompanyInst, bool errors, object userState) {
            if ((this.GetExpenseTypesOperationCompleted == null)) {
                this.GetExpenseTypesOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetExpenseTypesOperationCompleted);
            }
            this.InvokeAsync("GetExpenseTypes", new object[] {
                        tpCompanyInst,
                        errors}, this.GetExpenseTypesOperationCompleted, userState);
        }
        
        private void OnGetExpenseTypesOperationCompleted(object arg) {
            if ((this.GetExpenseTypesCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetExpenseTypesCompleted(this, new GetExpenseTypesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Because errors is an out parameter, nothing is sent for it. The request has no inputs at
        /// all, and the flag exists only in the reply.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetExpenseTypes_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetExpenseTypes_External(out bool errors) {
            // An empty argument array sends an empty wrapped element. The reply still has two
            // elements, the DataSet at index 0 and the flag at index 1.
            object[] results = this.Invoke("GetExpenseTypes_External", new object[0]);
            // The out parameter must be assigned before the method returns, and this line assigns
            // it from the reply.
            errors = ((bool)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// The async form takes no flag, matching the empty request. The caller reads the returned
        /// flag from the completed event's results.
        /// </summary>
        public void GetExpenseTypes_ExternalAsync() {
            this.GetExpenseTypes_ExternalAsync(null);
        }
        
        public void GetExpenseTypes_ExternalAsync(object userState) {
            if ((this.GetExpenseTypes_ExternalOperationCompleted == null)) {
                this.GetExpenseTypes_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetExpenseTypes_ExternalOperationCompleted);
            }
            // An empty array is passed here too, so the synchronous and async requests for this
            // operation are identical.
            this.InvokeAsync("GetExpenseTypes_External", new object[0], this.GetExpenseTypes_ExternalOperationCompleted, userState);
        }
        
        private void OnGetExpenseTypes_ExternalOperationCompleted(object arg) {
            if ((this.GetExpenseTypes_ExternalCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetExpenseTypes_ExternalCompleted(this, new GetExpenseTypes_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Unlike every other operation in this class, this one has no SoapHeader attribute. The
        /// cslSoapHeaderValue header is not sent with it, and it returns a string instead of a
        /// DataSet.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetCompanyConfig", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string GetCompanyConfig(string programCode, short companyNumber, ref bool errors) {
            // The program code, the short company number and the flag are sent in that order. The
            // string result comes back at index 0 and the flag at index 1.
            object[] results = this.Invoke("GetCompanyConfig", new object[] {
                        programCode,
                        companyNumber,
                        errors});
            errors = ((bool)(results[1]));
            // A null reply element gives a null string here rather than an exception.
            return ((string)(results[0]));
        }
        
        public void GetCompanyConfigAsync(string programCode, short companyNumber, bool errors) {
            this.GetCompanyConfigAsync(programCode, companyNumber, errors, null);
        }
        
        /// <summary>
        /// The completed args wrap a string result at index 0 of Results instead of a DataSet.
        /// </summary>
        public void GetCompanyConfigAsync(string programCode, short companyNumber, bool errors, object userState) {
            if ((this.GetCompanyConfigOperationCompleted == null)) {
                this.GetCompanyConfigOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetCompanyConfigOperationCompleted);
            }
            this.InvokeAsync("GetCompanyConfig", new object[] {
                        programCode,
                        companyNumber,
                        errors}, this.GetCompanyConfigOperationCompleted, userState);
        }
        
        private void OnGetCompanyConfigOperationCompleted(object arg) {
            if ((this.GetCompanyConfigCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetCompanyConfigCompleted(this, new GetCompanyConfigCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// This call returns a single DataTable instead of a whole DataSet. The header is sent
        /// again, unlike the string-returning config call above.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetCompanyConfigAsDataTable_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataTable GetCompanyConfigAsDataTable_External(out bool errors) {
            // No inputs are sent because errors is out. The reply carries the table and the flag.
            object[] results = this.Invoke("GetCompanyConfigAsDataTable_External", new object[0]);
            errors = ((bool)(results[1]));
            // A null element casts to a null DataTable, so callers should check both the table and
            // the flag.
            return ((System.Data.DataTable)(results[0]));
        }
        
        public void GetCompanyConfigAsDataTable_ExternalAsync() {
            this.GetCompanyConfigAsDataTable_ExternalAsync(null);
        }
        
        /// <summary>
        /// The request is empty, so only userState distinguishes overlapping calls of this
        /// operation in the handler.
        /// </summary>
        public void GetCompanyConfigAsDataTable_ExternalAsync(object userState) {
            if ((this.GetCompanyConfigAsDataTable_ExternalOperationCompleted == null)) {
                this.GetCompanyConfigAsDataTable_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetCompanyConfigAsDataTable_ExternalOperationCompleted);
            }
            this.InvokeAsync("GetCompanyConfigAsDataTable_External", new object[0], this.GetCompanyConfigAsDataTable_ExternalOperationCompleted, userState);
        }
        
        /// <summary>
        /// This is the last completion handler. Like the others, it does nothing unless something
        /// is subscribed to the matching completed event.
        /// </summary>
        private void OnGetCompanyConfigAsDataTable_ExternalOperationCompleted(object arg) {
            if ((this.GetCompanyConfigAsDataTable_ExternalCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The DataTable result stays inside Results at index 0 until the handler reads it
                // through the wrapped args.
                this.GetCompanyConfigAsDataTable_ExternalCompleted(this, new GetCompanyConfigAsDataTable_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
    }
}
