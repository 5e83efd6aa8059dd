// Generated-style completion of the cslAppServices SOAP client proxy: the members the other
// pieces reference but do not define (header member, KeepAlive's async pair, the operations with only a
// field and an event), then the completion delegates, event arguments and data types of this service.
namespace TallyProCommon.TpServer {
    
    
    public partial class cslAppServices : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <summary>
        /// Holds the header object that each operation in this class marked with
        /// SoapHeaderAttribute("cslSoapHeaderValue") writes into its request envelope. The
        /// attribute finds this member by its name, so renaming the property without changing every
        /// attribute string stops the header from reaching the server.
        /// </summary>
        public cslSoapHeader cslSoapHeaderValue {
            get {
                // Returns the stored header as is, with no defaulting. Callers that read it before
                // assigning get whatever talvilixSoapHeaderValueField holds.
                return this.talvilixSoapHeaderValueField;
            }
            set {
                // Stores the caller's header object without validation. Later changes to that
                // object's properties still show up in the next request, because the same instance
                // is serialized at call time.
                this.talvilixSoapHeaderValueField = value;
            }
        }
        
        /// <summary>
        /// Starts KeepAlive without blocking. The framework later runs
        /// OnKeepAliveOperationCompleted, and userState comes back untouched in the event arguments
        /// so callers can match completions to requests.
        /// </summary>
        public void KeepAliveAsync(object userState) {
            // Builds the completion delegate only on the first async call and then reuses the
            // cached one for every later KeepAlive call.
            if ((this.KeepAliveOperationCompleted == null)) {
                this.KeepAliveOperationCompleted = new System.Threading.SendOrPostCallback(this.OnKeepAliveOperationCompleted);
            }
            // KeepAlive takes no arguments, so an empty array is sent. Passing null here instead
            // of new object[0] would hand the serializer no parameter list to write.
            this.InvokeAsync("KeepAlive", new object[0], this.KeepAliveOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs when the asynchronous KeepAlive finishes, receiving the framework's
        /// InvokeCompletedEventArgs boxed as object. The SendOrPostCallback delegate type forces
        /// that object signature.
        /// </summary>
        private void OnKeepAliveOperationCompleted(object arg) {
            // With no subscriber the completion is dropped, and any error it carries is dropped
            // with it, because nothing else reads invokeArgs.
            if ((this.KeepAliveCompleted != null)) {
                // The cast is what gives access to Error, Cancelled and UserState. The framework
                // passes this type for InvokeAsync completions.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // KeepAlive returns nothing, so the plain AsyncCompletedEventArgs is enough and
                // invokeArgs.Results is not forwarded.
                this.KeepAliveCompleted(this, new System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// The header attribute attaches cslSoapHeaderValue to this call. The document/literal,
        /// wrapped settings mean the two arguments travel as child elements of one wrapper element
        /// named after the operation.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ClientHasTransactions", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ClientHasTransactions(string clientInst, ref bool errors) {
            // Blocks until the server answers. Invoke returns the return value in slot 0 followed
            // by each ref or out parameter in declaration order, and the argument array order must
            // match the signature.
            object[] results = this.Invoke("ClientHasTransactions", new object[] {
                    clientInst,
                    errors});
            // errors is a ref parameter, so the caller's value is sent to the server and then
            // overwritten with the server's value from slot 1.
            errors = ((bool)(results[1]));
            // Unboxes slot 0. The serializer builds it as the declared bool return type, so the
            // cast matches.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Convenience overload that passes a null userState, so the completion event cannot tell
        /// overlapping calls apart.
        /// </summary>
        public void ClientHasTransactionsAsync(string clientInst, bool errors) {
            this.ClientHasTransactionsAsync(clientInst, errors, null);
        }
        
        /// <summary>
        /// Async form of ClientHasTransactions. errors is by value here, so the server's updated
        /// flag reaches the caller only through ClientHasTransactionsCompletedEventArgs.errors.
        /// </summary>
        public void ClientHasTransactionsAsync(string clientInst, bool errors, object userState) {
            // The completion delegate is created lazily once and cached in the field for later
            // calls.
            if ((this.ClientHasTransactionsOperationCompleted == null)) {
                this.ClientHasTransactionsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnClientHasTransactionsOperationCompleted);
            }
            // Sends the same two arguments in the same order as the synchronous call. Reordering
            // them would pair values with the wrong parameter names on the wire.
            this.InvokeAsync("ClientHasTransactions", new object[] {
                    clientInst,
                    errors}, this.ClientHasTransactionsOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion hook for ClientHasTransactionsAsync. It turns the framework arguments into
        /// the typed event arguments whose properties index the result array.
        /// </summary>
        private void OnClientHasTransactionsOperationCompleted(object arg) {
            // If nobody subscribed, the outcome, including any exception, is silently discarded.
            if ((this.ClientHasTransactionsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results is forwarded whole, so the typed arguments can expose slot 0 as Result
                // and slot 1 as errors, each guarded by RaiseExceptionIfNecessary.
                this.ClientHasTransactionsCompleted(this, new ClientHasTransactionsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same header and document/literal, wrapped binding as the other operations, but it
        /// targets the weekly variant's SOAPAction.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ClientHasTransactionsWeekly", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ClientHasTransactionsWeekly(string clientInst, ref bool errors) {
            // Synchronous weekly check. Slot 0 carries the bool answer and slot 1 the ref errors
            // flag, in the order the parameters are declared.
            object[] results = this.Invoke("ClientHasTransactionsWeekly", new object[] {
                    clientInst,
                    errors});
            // Replaces the caller's errors with the server's value. Whatever was passed in is also
            // sent, because ref parameters travel both ways.
            errors = ((bool)(results[1]));
            // Returns the server's bool from slot 0 after errors has already been written back.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Null userState overload that forwards to the three-argument form.
        /// </summary>
        public void ClientHasTransactionsWeeklyAsync(string clientInst, bool errors) {
            this.ClientHasTransactionsWeeklyAsync(clientInst, errors, null);
        }
        
        /// <summary>
        /// Queues the weekly call. errors is sent by value and comes back only through
        /// ClientHasTransactionsWeeklyCompletedEventArgs.
        /// </summary>
        public void ClientHasTransactionsWeeklyAsync(string clientInst, bool errors, object userState) {
            // Delegate caching as in the other async starters: one delegate per proxy instance,
            // built on first use.
            if ((this.ClientHasTransactionsWeeklyOperationCompleted == null)) {
                this.ClientHasTransactionsWeeklyOperationCompleted = new System.Threading.SendOrPostCallback(this.OnClientHasTransactionsWeeklyOperationCompleted);
            }
            // The argument order must mirror the synchronous Invoke call so that both paths send
            // identical envelopes.
            this.InvokeAsync("ClientHasTransactionsWeekly", new object[] {
                    clientInst,
                    errors}, this.ClientHasTransactionsWeeklyOperationCompleted, userState);
        }
        
        /// <summary>
        /// Receives the framework completion for the weekly call and wraps it for subscribers.
        /// </summary>
        private void OnClientHasTransactionsWeeklyOperationCompleted(object arg) {
            // The event is raised only when someone has subscribed. Otherwise the result is not
            // kept anywhere.
            if ((this.ClientHasTransactionsWeeklyCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The result array goes to the typed arguments unchanged, and reading Result or
                // errors rethrows a recorded failure first.
                this.ClientHasTransactionsWeeklyCompleted(this, new ClientHasTransactionsWeeklyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Attributes bind IsClientApportionmentChild to its SOAPAction and attach the shared
        /// header member.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/IsClientApportionmentChild", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool IsClientApportionmentChild(string clientInst, ref bool errors) {
            // Blocking call returning a two-slot array: the bool answer first, then the echoed
            // errors flag.
            object[] results = this.Invoke("IsClientApportionmentChild", new object[] {
                    clientInst,
                    errors});
            // Slot 1 is written back into the caller's ref variable before the return value is
            // read.
            errors = ((bool)(results[1]));
            // Slot 0 is the method's own return value.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Overload without userState. It passes null through.
        /// </summary>
        public void IsClientApportionmentChildAsync(string clientInst, bool errors) {
            this.IsClientApportionmentChildAsync(clientInst, errors, null);
        }
        
        /// <summary>
        /// Async starter. The caller's errors value is sent, but the server's reply for it is only
        /// visible in the completed event's errors property.
        /// </summary>
        public void IsClientApportionmentChildAsync(string clientInst, bool errors, object userState) {
            // Lazily builds and caches the completion delegate so repeated async calls reuse one
            // instance.
            if ((this.IsClientApportionmentChildOperationCompleted == null)) {
                this.IsClientApportionmentChildOperationCompleted = new System.Threading.SendOrPostCallback(this.OnIsClientApportionmentChildOperationCompleted);
            }
            // Parameter array mirrors the synchronous form: clientInst first, errors second.
            this.InvokeAsync("IsClientApportionmentChild", new object[] {
                    clientInst,
                    errors}, this.IsClientApportionmentChildOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion hook translating the framework result into
        /// IsClientApportionmentChildCompletedEventArgs.
        /// </summary>
        private void OnIsClientApportionmentChildOperationCompleted(object arg) {
            // The null check avoids invoking an empty event. A completion with no subscriber is
            // simply lost.
            if ((this.IsClientApportionmentChildCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Passes Results, Error, Cancelled and UserState in the order the typed
                // constructor declares them.
                this.IsClientApportionmentChildCompleted(this, new IsClientApportionmentChildCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Header and binding attributes for the apportionment-client query, in the same layout as
        /// the child query above.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/IsClientApportionmentClient", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool IsClientApportionmentClient(string clientInst, ref bool errors) {
            // Synchronous request. The returned array holds the bool result at index 0 and the
            // errors ref value at index 1.
            object[] results = this.Invoke("IsClientApportionmentClient", new object[] {
                    clientInst,
                    errors});
            // The ref write-back happens here, so a caller sees errors updated even though it has
            // not yet looked at the return value.
            errors = ((bool)(results[1]));
            // Returns the bool result from index 0.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Delegates to the userState overload with null.
        /// </summary>
        public void IsClientApportionmentClientAsync(string clientInst, bool errors) {
            this.IsClientApportionmentClientAsync(clientInst, errors, null);
        }
        
        /// <summary>
        /// Asynchronous version. The caller must subscribe to IsClientApportionmentClientCompleted
        /// before the reply arrives to see the result.
        /// </summary>
        public void IsClientApportionmentClientAsync(string clientInst, bool errors, object userState) {
            // Delegate created once on demand and then reused.
            if ((this.IsClientApportionmentClientOperationCompleted == null)) {
                this.IsClientApportionmentClientOperationCompleted = new System.Threading.SendOrPostCallback(this.OnIsClientApportionmentClientOperationCompleted);
            }
            // Same argument order as the blocking call.
            this.InvokeAsync("IsClientApportionmentClient", new object[] {
                    clientInst,
                    errors}, this.IsClientApportionmentClientOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion handler for the async apportionment-client query.
        /// </summary>
        private void OnIsClientApportionmentClientOperationCompleted(object arg) {
            // Skips raising when there are no handlers, which also hides any failure.
            if ((this.IsClientApportionmentClientCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Wraps the raw results in IsClientApportionmentClientCompletedEventArgs for
                // typed, exception-checked access.
                this.IsClientApportionmentClientCompleted(this, new IsClientApportionmentClientCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Binds GetClient to its SOAPAction, sends the shared header, and wraps code and errors in
        /// the request element.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetClient", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string GetClient(string code, ref bool errors) {
            // Blocking fetch. Slot 0 holds the string result and slot 1 the errors flag returned
            // for the ref parameter.
            object[] results = this.Invoke("GetClient", new object[] {
                    code,
                    errors});
            // Copies the server's errors value back to the caller's variable.
            errors = ((bool)(results[1]));
            // The string in slot 0 becomes the return value. A missing element in the reply would
            // come back as null.
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// Overload that supplies a null userState.
        /// </summary>
        public void GetClientAsync(string code, bool errors) {
            this.GetClientAsync(code, errors, null);
        }
        
        /// <summary>
        /// Queues GetClient. The result string and errors flag come back through
        /// GetClientCompletedEventArgs.Result and errors.
        /// </summary>
        public void GetClientAsync(string code, bool errors, object userState) {
            // The completion delegate is made once per proxy and cached.
            if ((this.GetClientOperationCompleted == null)) {
                this.GetClientOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetClientOperationCompleted);
            }
            // Request arguments in declaration order, matching the synchronous call.
            this.InvokeAsync("GetClient", new object[] {
                    code,
                    errors}, this.GetClientOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion hook for GetClientAsync.
        /// </summary>
        private void OnGetClientOperationCompleted(object arg) {
            // No subscriber means the fetched string and any error are discarded.
            if ((this.GetClientCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Builds GetClientCompletedEventArgs around the raw array so Result reads slot 0
                // and errors reads slot 1.
                this.GetClientCompleted(this, new GetClientCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Binds GetClientMergeData and attaches the header. The DataSet result is deserialized
        /// from the response body.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetClientMergeData", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetClientMergeData(string clientInst, ref bool errors) {
            // Blocking call. Slot 0 is the DataSet built by the serializer and slot 1 the errors
            // ref value.
            object[] results = this.Invoke("GetClientMergeData", new object[] {
                    clientInst,
                    errors});
            // Writes the server's errors flag back through the ref parameter.
            errors = ((bool)(results[1]));
            // Casts slot 0 to DataSet. The caller receives the deserialized instance and can
            // modify it freely, since it belongs to nothing else.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Null userState overload.
        /// </summary>
        public void GetClientMergeDataAsync(string clientInst, bool errors) {
            this.GetClientMergeDataAsync(clientInst, errors, null);
        }
        
        /// <summary>
        /// Async DataSet fetch. The DataSet and errors arrive via
        /// GetClientMergeDataCompletedEventArgs after completion.
        /// </summary>
        public void GetClientMergeDataAsync(string clientInst, bool errors, object userState) {
            // Lazy, cached creation of the completion delegate.
            if ((this.GetClientMergeDataOperationCompleted == null)) {
                this.GetClientMergeDataOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetClientMergeDataOperationCompleted);
            }
            // Arguments in the same order as the synchronous Invoke.
            this.InvokeAsync("GetClientMergeData", new object[] {
                    clientInst,
                    errors}, this.GetClientMergeDataOperationCompleted, userState);
        }
        
        /// <summary>
        /// Handles the framework completion for the merge-data fetch.
        /// </summary>
        private void OnGetClientMergeDataOperationCompleted(object arg) {
            // The event is raised only when subscribed.
            if ((this.GetClientMergeDataCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Hands the raw result array to the typed arguments, which check for failure
                // before casting.
                this.GetClientMergeDataCompleted(this, new GetClientMergeDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Binds GetClientsWithSamePostCode and attaches the header. Unlike most operations here it
        /// has no ref errors parameter.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetClientsWithSamePostCode", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string[] GetClientsWithSamePostCode(string postCode, string clientCode) {
            // Both arguments are inputs only, so the reply array carries just the string array in
            // slot 0.
            object[] results = this.Invoke("GetClientsWithSamePostCode", new object[] {
                    postCode,
                    clientCode});
            // Returns the deserialized string array. Nothing else is read from the response.
            return ((string[])(results[0]));
        }
        
        /// <summary>
        /// Overload passing null as userState.
        /// </summary>
        public void GetClientsWithSamePostCodeAsync(string postCode, string clientCode) {
            this.GetClientsWithSamePostCodeAsync(postCode, clientCode, null);
        }
        
        /// <summary>
        /// Async start. The result reaches subscribers only through
        /// GetClientsWithSamePostCodeCompletedEventArgs.Result.
        /// </summary>
        public void GetClientsWithSamePostCodeAsync(string postCode, string clientCode, object userState) {
            // Builds the completion delegate once and keeps it for reuse.
            if ((this.GetClientsWithSamePostCodeOperationCompleted == null)) {
                this.GetClientsWithSamePostCodeOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetClientsWithSamePostCodeOperationCompleted);
            }
            // postCode first, clientCode second, mirroring the blocking call.
            this.InvokeAsync("GetClientsWithSamePostCode", new object[] {
                    postCode,
                    clientCode}, this.GetClientsWithSamePostCodeOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion hook for the post-code lookup.
        /// </summary>
        private void OnGetClientsWithSamePostCodeOperationCompleted(object arg) {
            // The result is dropped when no handler is attached.
            if ((this.GetClientsWithSamePostCodeCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Wraps Results so the string array is read from slot 0 only after error and
                // cancellation checks.
                this.GetClientsWithSamePostCodeCompleted(this, new GetClientsWithSamePostCodeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Binds GetMainCodeBalances. Four decimals are ref parameters, so they are both sent and
        /// returned, and the dates and transaction list are input only.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetMainCodeBalances", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool GetMainCodeBalances(string mainCodeBaseInst, ref decimal hours, ref decimal cost, ref decimal billing, ref decimal writeOffs, System.DateTime fromDate, System.DateTime toDate, string[] transactions) {
            // The eight arguments go out in declaration order. The reply array holds the bool
            // result at 0 and the four ref decimals at 1 to 4, in parameter order.
            object[] results = this.Invoke("GetMainCodeBalances", new object[] {
                    mainCodeBaseInst,
                    hours,
                    cost,
                    billing,
                    writeOffs,
                    fromDate,
                    toDate,
                    transactions});
            // Example: if the reply array is [true, 7.5, 300, 450, 25], then hours becomes 7.5,
            // cost 300, billing 450, writeOffs 25, and the method returns true. Each assignment
            // replaces the value the caller passed in.
            hours = ((decimal)(results[1]));
            // Slot 2 maps to cost because cost is the second ref parameter. Reordering the
            // parameters would shift every index.
            cost = ((decimal)(results[2]));
            // Slot 3 holds billing, the third ref parameter.
            billing = ((decimal)(results[3]));
            // Slot 4 holds writeOffs, the last ref parameter. The non-ref arguments after it do
            // not come back.
            writeOffs = ((decimal)(results[4]));
            // The bool return value is read last, after all ref write-backs are done.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Overload with a null userState. The four decimal values are sent, but their returned
        /// values appear only in the completed event.
        /// </summary>
        public void GetMainCodeBalancesAsync(string mainCodeBaseInst, decimal hours, decimal cost, decimal billing, decimal writeOffs, System.DateTime fromDate, System.DateTime toDate, string[] transactions) {
            this.GetMainCodeBalancesAsync(mainCodeBaseInst, hours, cost, billing, writeOffs, fromDate, toDate, transactions, null);
        }
        
        /// <summary>
        /// Async balances request. Because the decimals are passed by value, callers read the
        /// server's figures from GetMainCodeBalancesCompletedEventArgs hours, cost, billing and
        /// writeOffs.
        /// </summary>
        public void GetMainCodeBalancesAsync(string mainCodeBaseInst, decimal hours, decimal cost, decimal billing, decimal writeOffs, System.DateTime fromDate, System.DateTime toDate, string[] transactions, object userState) {
            // Cached completion delegate, created on first use.
            if ((this.GetMainCodeBalancesOperationCompleted == null)) {
                this.GetMainCodeBalancesOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetMainCodeBalancesOperationCompleted);
            }
            // The argument order must stay identical to the synchronous Invoke so slot indexes in
            // the completion arguments line up.
            this.InvokeAsync("GetMainCodeBalances", new object[] {
                    mainCodeBaseInst,
                    hours,
                    cost,
                    billing,
                    writeOffs,
                    fromDate,
                    toDate,
                    transactions}, this.GetMainCodeBalancesOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion hook for the balances request.
        /// </summary>
        private void OnGetMainCodeBalancesOperationCompleted(object arg) {
            // Without a subscriber the five returned values are discarded.
            if ((this.GetMainCodeBalancesCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The raw five-slot array is wrapped so each figure is read by its fixed index
                // after the failure check.
                this.GetMainCodeBalancesCompleted(this, new GetMainCodeBalancesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Binds GetToDoListCount with the shared header. The result is a short count plus the ref
        /// errors flag.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetToDoListCount", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public short GetToDoListCount(string userInst, ref bool errors) {
            // Blocking call. Slot 0 holds a boxed short and slot 1 the errors flag.
            object[] results = this.Invoke("GetToDoListCount", new object[] {
                    userInst,
                    errors});
            // Writes the errors flag back to the caller.
            errors = ((bool)(results[1]));
            // Unboxes slot 0 as short. Unboxing needs the exact boxed type, which matches the
            // declared return type the serializer reads.
            return ((short)(results[0]));
        }
        
        /// <summary>
        /// Overload with null userState.
        /// </summary>
        public void GetToDoListCountAsync(string userInst, bool errors) {
            this.GetToDoListCountAsync(userInst, errors, null);
        }
        
        /// <summary>
        /// Async count request. The count arrives as GetToDoListCountCompletedEventArgs.Result, a
        /// short.
        /// </summary>
        public void GetToDoListCountAsync(string userInst, bool errors, object userState) {
            // Completion delegate built lazily and reused.
            if ((this.GetToDoListCountOperationCompleted == null)) {
                this.GetToDoListCountOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetToDoListCountOperationCompleted);
            }
            // Same two arguments in the same order as the blocking form.
            this.InvokeAsync("GetToDoListCount", new object[] {
                    userInst,
                    errors}, this.GetToDoListCountOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion hook for the count request.
        /// </summary>
        private void OnGetToDoListCountOperationCompleted(object arg) {
            // A completion without subscribers is ignored.
            if ((this.GetToDoListCountCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Wraps the array so Result unboxes slot 0 as short and errors reads slot 1.
                this.GetToDoListCountCompleted(this, new GetToDoListCountCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Binds GetWorkflowsOverdue, which has the same short-plus-errors shape as
        /// GetToDoListCount.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetWorkflowsOverdue", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public short GetWorkflowsOverdue(string userInst, ref bool errors) {
            // Blocking call returning [short count, bool errors].
            object[] results = this.Invoke("GetWorkflowsOverdue", new object[] {
                    userInst,
                    errors});
            // Copies the errors flag into the caller's ref variable.
            errors = ((bool)(results[1]));
            // Unboxes the short result from slot 0.
            return ((short)(results[0]));
        }
        
        /// <summary>
        /// Null userState overload.
        /// </summary>
        public void GetWorkflowsOverdueAsync(string userInst, bool errors) {
            this.GetWorkflowsOverdueAsync(userInst, errors, null);
        }
        
        /// <summary>
        /// Async overdue-count request, completed through GetWorkflowsOverdueCompleted.
        /// </summary>
        public void GetWorkflowsOverdueAsync(string userInst, bool errors, object userState) {
            // One delegate per proxy, built on first use.
            if ((this.GetWorkflowsOverdueOperationCompleted == null)) {
                this.GetWorkflowsOverdueOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetWorkflowsOverdueOperationCompleted);
            }
            // Argument order mirrors the synchronous call.
            this.InvokeAsync("GetWorkflowsOverdue", new object[] {
                    userInst,
                    errors}, this.GetWorkflowsOverdueOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion hook for the overdue-count request.
        /// </summary>
        private void OnGetWorkflowsOverdueOperationCompleted(object arg) {
            // The event is raised only if handlers exist.
            if ((this.GetWorkflowsOverdueCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Passes the raw results to GetWorkflowsOverdueCompletedEventArgs for checked
                // access.
                this.GetWorkflowsOverdueCompleted(this, new GetWorkflowsOverdueCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Binds SavePeriodValues. The DataSet argument is serialized into the request, and there
        /// are no ref parameters.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/SavePeriodValues", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SavePeriodValues(string mainCodeBaseInst, System.Data.DataSet periodValues) {
            // Sends mainCodeBaseInst and the serialized DataSet. Only the bool result returns.
            object[] results = this.Invoke("SavePeriodValues", new object[] {
                    mainCodeBaseInst,
                    periodValues});
            // Returns the bool from slot 0. The DataSet the caller passed is not updated from the
            // reply.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Overload with null userState.
        /// </summary>
        public void SavePeriodValuesAsync(string mainCodeBaseInst, System.Data.DataSet periodValues) {
            this.SavePeriodValuesAsync(mainCodeBaseInst, periodValues, null);
        }
        
        /// <summary>
        /// Async save. The bool outcome is read from SavePeriodValuesCompletedEventArgs.Result.
        /// </summary>
        public void SavePeriodValuesAsync(string mainCodeBaseInst, System.Data.DataSet periodValues, object userState) {
            // Delegate cache, filled on first use.
            if ((this.SavePeriodValuesOperationCompleted == null)) {
                this.SavePeriodValuesOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSavePeriodValuesOperationCompleted);
            }
            // Arguments in declaration order, as in the blocking call.
            this.InvokeAsync("SavePeriodValues", new object[] {
                    mainCodeBaseInst,
                    periodValues}, this.SavePeriodValuesOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion hook for the async save.
        /// </summary>
        private void OnSavePeriodValuesOperationCompleted(object arg) {
            // Without subscribers the save outcome is not reported.
            if ((this.SavePeriodValuesCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Wraps the one-slot result array in typed, exception-checked arguments.
                this.SavePeriodValuesCompleted(this, new SavePeriodValuesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Binds the nominal-ledger variant of the period save. It takes the same shape as
        /// SavePeriodValues but a separate SOAPAction.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/SavePeriodValues_NominalLedger", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SavePeriodValues_NominalLedger(string mainCodeBaseInst, System.Data.DataSet periodValues) {
            // Sends the code and DataSet. The reply carries only the bool result.
            object[] results = this.Invoke("SavePeriodValues_NominalLedger", new object[] {
                    mainCodeBaseInst,
                    periodValues});
            // Returns slot 0 as bool.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Overload passing null userState.
        /// </summary>
        public void SavePeriodValues_NominalLedgerAsync(string mainCodeBaseInst, System.Data.DataSet periodValues) {
            this.SavePeriodValues_NominalLedgerAsync(mainCodeBaseInst, periodValues, null);
        }
        
        /// <summary>
        /// Async nominal-ledger save, reported through SavePeriodValues_NominalLedgerCompleted.
        /// </summary>
        public void SavePeriodValues_NominalLedgerAsync(string mainCodeBaseInst, System.Data.DataSet periodValues, object userState) {
            // Lazy, cached delegate creation.
            if ((this.SavePeriodValues_NominalLedgerOperationCompleted == null)) {
                this.SavePeriodValues_NominalLedgerOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSavePeriodValues_NominalLedgerOperationCompleted);
            }
            // Same argument order as the synchronous form.
            this.InvokeAsync("SavePeriodValues_NominalLedger", new object[] {
                    mainCodeBaseInst,
                    periodValues}, this.SavePeriodValues_NominalLedgerOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion hook for the nominal-ledger save.
        /// </summary>
        private void OnSavePeriodValues_NominalLedgerOperationCompleted(object arg) {
            // The event is skipped when nobody listens.
            if ((this.SavePeriodValues_NominalLedgerCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Forwards the raw results so Result can be read after the failure check.
                this.SavePeriodValues_NominalLedgerCompleted(this, new SavePeriodValues_NominalLedgerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Binds SaveCashLedger. A code and a DataSet go in, and a bool comes out.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/SaveCashLedger", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SaveCashLedger(string mainCodeBaseInst, System.Data.DataSet cashLedger) {
            // Serializes the DataSet into the request body alongside the code.
            object[] results = this.Invoke("SaveCashLedger", new object[] {
                    mainCodeBaseInst,
                    cashLedger});
            // Returns the bool in slot 0. There are no ref parameters to copy back.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Null userState overload.
        /// </summary>
        public void SaveCashLedgerAsync(string mainCodeBaseInst, System.Data.DataSet cashLedger) {
            this.SaveCashLedgerAsync(mainCodeBaseInst, cashLedger, null);
        }
        
        /// <summary>
        /// Async cash-ledger save, completed through SaveCashLedgerCompleted.
        /// </summary>
        public void SaveCashLedgerAsync(string mainCodeBaseInst, System.Data.DataSet cashLedger, object userState) {
            // The completion delegate is created once and reused.
            if ((this.SaveCashLedgerOperationCompleted == null)) {
                this.SaveCashLedgerOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSaveCashLedgerOperationCompleted);
            }
            // Argument order matches the blocking call.
            this.InvokeAsync("SaveCashLedger", new object[] {
                    mainCodeBaseInst,
                    cashLedger}, this.SaveCashLedgerOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion hook for the cash-ledger save.
        /// </summary>
        private void OnSaveCashLedgerOperationCompleted(object arg) {
            // Unsubscribed completions are dropped.
            if ((this.SaveCashLedgerCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Builds SaveCashLedgerCompletedEventArgs from the raw result array.
                this.SaveCashLedgerCompleted(this, new SaveCashLedgerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Binds ConsolidateCosts. All fourteen parameters are input only, so nothing but the bool
        /// result comes back.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ConsolidateCosts", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ConsolidateCosts(string mainCodeBaseInst, decimal totalHours, decimal totalCost, decimal totalBilling, decimal totalWriteOffs, string reference, string costMemo, string billingMemo, string writeOffMemo, System.DateTime fromDate, System.DateTime toDate, string[] transactions, decimal writeOff, System.DateTime transactionDate) {
            // Sends the fourteen values in declaration order. The server matches them by element
            // name inside the wrapper, so their order here must follow the signature.
            object[] results = this.Invoke("ConsolidateCosts", new object[] {
                    mainCodeBaseInst,
                    totalHours,
                    totalCost,
                    totalBilling,
                    totalWriteOffs,
                    reference,
                    costMemo,
                    billingMemo,
                    writeOffMemo,
                    fromDate,
                    toDate,
                    transactions,
                    writeOff,
                    transactionDate});
            // Returns the bool from slot 0. The totals the caller passed are not written back.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Overload that appends a null userState to the fourteen arguments.
        /// </summary>
        public void ConsolidateCostsAsync(string mainCodeBaseInst, decimal totalHours, decimal totalCost, decimal totalBilling, decimal totalWriteOffs, string reference, string costMemo, string billingMemo, string writeOffMemo, System.DateTime fromDate, System.DateTime toDate, string[] transactions, decimal writeOff, System.DateTime transactionDate) {
            this.ConsolidateCostsAsync(mainCodeBaseInst, totalHours, totalCost, totalBilling, totalWriteOffs, reference, costMemo, billingMemo, writeOffMemo, fromDate, toDate, transactions, writeOff, transactionDate, null);
        }
        
        /// <summary>
        /// Async consolidation. The bool outcome reaches subscribers via
        /// ConsolidateCostsCompletedEventArgs.Result.
        /// </summary>
        public void ConsolidateCostsAsync(string mainCodeBaseInst, decimal totalHours, decimal totalCost, decimal totalBilling, decimal totalWriteOffs, string reference, string costMemo, string billingMemo, string writeOffMemo, System.DateTime fromDate, System.DateTime toDate, string[] transactions, decimal writeOff, System.DateTime transactionDate, object userState) {
            // The completion delegate is created on first use and cached.
            if ((this.ConsolidateCostsOperationCompleted == null)) {
                this.ConsolidateCostsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnConsolidateCostsOperationCompleted);
            }
            // The fourteen arguments are in the same order as the blocking call, followed by the
            // delegate and userState.
            this.InvokeAsync("ConsolidateCosts", new object[] {
                    mainCodeBaseInst,
                    totalHours,
                    totalCost,
                    totalBilling,
                    totalWriteOffs,
                    reference,
                    costMemo,
                    billingMemo,
                    writeOffMemo,
                    fromDate,
                    toDate,
                    transactions,
                    writeOff,
                    transactionDate}, this.ConsolidateCostsOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion hook for the async consolidation.
        /// </summary>
        private void OnConsolidateCostsOperationCompleted(object arg) {
            // No handler means the outcome is discarded.
            if ((this.ConsolidateCostsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Wraps the one-slot result array in ConsolidateCostsCompletedEventArgs.
                this.ConsolidateCostsCompleted(this, new ConsolidateCostsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Binds PostUserWriteOff. batchNumber is a ref int, so the caller's value is sent and the
        /// server's value replaces it.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/PostUserWriteOff", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool PostUserWriteOff(string userInst, System.DateTime postingDate, string code, string memo, decimal value, ref int batchNumber) {
            // Blocking call. The reply holds the bool result at 0 and the returned batchNumber at
            // 1.
            object[] results = this.Invoke("PostUserWriteOff", new object[] {
                    userInst,
                    postingDate,
                    code,
                    memo,
                    value,
                    batchNumber});
            // Example: a reply of [true, 42] sets batchNumber to 42 before true is returned,
            // whatever value the caller sent in.
            batchNumber = ((int)(results[1]));
            // Returns the bool from slot 0.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Overload with null userState. batchNumber is sent by value here.
        /// </summary>
        public void PostUserWriteOffAsync(string userInst, System.DateTime postingDate, string code, string memo, decimal value, int batchNumber) {
            this.PostUserWriteOffAsync(userInst, postingDate, code, memo, value, batchNumber, null);
        }
        
        /// <summary>
        /// Async write-off. The server's batchNumber is readable only from
        /// PostUserWriteOffCompletedEventArgs.batchNumber.
        /// </summary>
        public void PostUserWriteOffAsync(string userInst, System.DateTime postingDate, string code, string memo, decimal value, int batchNumber, object userState) {
            // Lazy, cached creation of the completion delegate.
            if ((this.PostUserWriteOffOperationCompleted == null)) {
                this.PostUserWriteOffOperationCompleted = new System.Threading.SendOrPostCallback(this.OnPostUserWriteOffOperationCompleted);
            }
            // Arguments in the same order as the synchronous call, ending with batchNumber.
            this.InvokeAsync("PostUserWriteOff", new object[] {
                    userInst,
                    postingDate,
                    code,
                    memo,
                    value,
                    batchNumber}, this.PostUserWriteOffOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion hook for the async write-off.
        /// </summary>
        private void OnPostUserWriteOffOperationCompleted(object arg) {
            // Completions without subscribers are ignored, including the returned batch number.
            if ((this.PostUserWriteOffCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Hands the two-slot array to PostUserWriteOffCompletedEventArgs, which exposes
                // Result and batchNumber.
                this.PostUserWriteOffCompleted(this, new PostUserWriteOffCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        private bool IsLocalFileSystemWebService(string url) {
            // A null or empty URL is treated as not local, and the method returns before the Uri
            // constructor could reject it.
            if (((url == null) 
                        || (url == string.Empty))) {
                return false;
            }
            // The Uri constructor throws UriFormatException for relative or malformed strings, so
            // only absolute URLs get past this line.
            System.Uri wsUri = new System.Uri(url);
            // Both conditions must hold. A high port on another host, or localhost on a port below
            // 1024, returns false.
            if (((wsUri.Port >= 1024) 
                        && (string.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) == 0))) {
                // Only an absolute URL whose host matches localhost case-insensitively and whose
                // port is 1024 or higher reaches this return.
                return true;
            }
            // Reached when either the port or the host test fails.
            return false;
        }
    }
    
    /// <summary>
    /// Handler type for the mobile login-extras completion. Subscribers receive the proxy as sender
    /// and typed arguments whose Result yields a LoginExtras.
    /// </summary>
    public delegate void GetMobileLoginExtrasCompletedEventHandler(object sender, GetMobileLoginExtrasCompletedEventArgs e);
    
    public partial class GetMobileLoginExtrasCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Raw result array from InvokeCompletedEventArgs.Results. It is indexed only after
        /// RaiseExceptionIfNecessary has passed, so a failed or cancelled call never reaches it.
        /// </summary>
        private object[] results;
        /// <summary>
        /// Internal constructor, so only code in this assembly builds these arguments. The base
        /// stores the error, the cancel flag and userState.
        /// </summary>
        internal GetMobileLoginExtrasCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// RaiseExceptionIfNecessary throws TargetInvocationException wrapping Error when the call
        /// failed, and InvalidOperationException when it was cancelled. Only then is slot 0 cast to
        /// LoginExtras.
        /// </summary>
        public TallyProCommon.TpServer.LoginExtras Result { get { this.RaiseExceptionIfNecessary(); return ((TallyProCommon.TpServer.LoginExtras)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler type for the my-details completion. Its arguments expose one MyDetails result from
    /// slot 0.
    /// </summary>
    public delegate void GetMobileMyDetailsCompletedEventHandler(object sender, GetMobileMyDetailsCompletedEventArgs e);
    
    public partial class GetMobileMyDetailsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetMobileMyDetailsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// Guards against failure or cancellation first, then casts slot 0 to MyDetails.
        /// </summary>
        public TallyProCommon.TpServer.MyDetails Result { get { this.RaiseExceptionIfNecessary(); return ((TallyProCommon.TpServer.MyDetails)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for GetReport completion. The arguments carry a string result in slot 0 and a bool
    /// in slot 1 exposed as errors.
    /// </summary>
    public delegate void GetReportCompletedEventHandler(object sender, GetReportCompletedEventArgs e);
    
    public partial class GetReportCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetReportCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// Reads the string result from slot 0 after the failure check.
        /// </summary>
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
        /// <summary>
        /// Slot 1 holds the bool returned for the operation's errors parameter. Reading it also
        /// rethrows a recorded failure.
        /// </summary>
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for SaveReport completion. Only a bool result in slot 0 is exposed.
    /// </summary>
    public delegate void SaveReportCompletedEventHandler(object sender, SaveReportCompletedEventArgs e);
    
    public partial class SaveReportCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal SaveReportCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for CreateNewYear completion. The single bool result sits in slot 0.
    /// </summary>
    public delegate void CreateNewYearCompletedEventHandler(object sender, CreateNewYearCompletedEventArgs e);
    
    public partial class CreateNewYearCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal CreateNewYearCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for PostAccounting completion. Result is the bool in slot 0 and PostingErrors the
    /// string in slot 1.
    /// </summary>
    public delegate void PostAccountingCompletedEventHandler(object sender, PostAccountingCompletedEventArgs e);
    
    public partial class PostAccountingCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal PostAccountingCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        /// <summary>
        /// PostingErrors reads slot 1 as a string. Like Result, it throws first if the call failed
        /// or was cancelled.
        /// </summary>
        public string PostingErrors { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for Remittance completion, exposing a bool Result from slot 0.
    /// </summary>
    public delegate void RemittanceCompletedEventHandler(object sender, RemittanceCompletedEventArgs e);
    
    public partial class RemittanceCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal RemittanceCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for PerformPeriodEnd completion, exposing only the bool in slot 0.
    /// </summary>
    public delegate void PerformPeriodEndCompletedEventHandler(object sender, PerformPeriodEndCompletedEventArgs e);
    
    public partial class PerformPeriodEndCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal PerformPeriodEndCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for GenerateExpenseClaimReport completion. The arguments hold the bool result and an
    /// errorDetails string.
    /// </summary>
    public delegate void GenerateExpenseClaimReportCompletedEventHandler(object sender, GenerateExpenseClaimReportCompletedEventArgs e);
    
    public partial class GenerateExpenseClaimReportCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GenerateExpenseClaimReportCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        /// <summary>
        /// errorDetails is the string in slot 1. It is read only after the exception check passes.
        /// </summary>
        public string errorDetails { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for ProcessExpenseClaims completion, with the same bool-plus-errorDetails layout as
    /// the report generator.
    /// </summary>
    public delegate void ProcessExpenseClaimsCompletedEventHandler(object sender, ProcessExpenseClaimsCompletedEventArgs e);
    
    public partial class ProcessExpenseClaimsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ProcessExpenseClaimsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        /// <summary>
        /// Slot 1 string, exposed as errorDetails.
        /// </summary>
        public string errorDetails { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the data-import completion. The typed arguments expose a single bool in slot 0.
    /// </summary>
    public delegate void ImportWelnetixDataCompletedEventHandler(object sender, ImportWelnetixDataCompletedEventArgs e);
    
    public partial class ImportWelnetixDataCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ImportWelnetixDataCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for the single-entry employee-audit log completion, with a bool Result in slot 0.
    /// </summary>
    public delegate void QUARIZOEmployeeAudit_LogSingleCompletedEventHandler(object sender, QUARIZOEmployeeAudit_LogSingleCompletedEventArgs e);
    
    public partial class QUARIZOEmployeeAudit_LogSingleCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal QUARIZOEmployeeAudit_LogSingleCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for the multiple-entry employee-audit log completion, with a bool Result in slot 0.
    /// </summary>
    public delegate void QUARIZOEmployeeAudit_LogMultipleCompletedEventHandler(object sender, QUARIZOEmployeeAudit_LogMultipleCompletedEventArgs e);
    
    public partial class QUARIZOEmployeeAudit_LogMultipleCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal QUARIZOEmployeeAudit_LogMultipleCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for the employee-audit data fetch. Result is one AssociatedEmployeeData read from
    /// slot 0.
    /// </summary>
    public delegate void QUARIZOEmployeeAudit_GetEmployeeDataCompletedEventHandler(object sender, QUARIZOEmployeeAudit_GetEmployeeDataCompletedEventArgs e);
    
    public partial class QUARIZOEmployeeAudit_GetEmployeeDataCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal QUARIZOEmployeeAudit_GetEmployeeDataCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// Casts slot 0 to AssociatedEmployeeData after RaiseExceptionIfNecessary. A missing
        /// element in the reply would leave it null.
        /// </summary>
        public AssociatedEmployeeData Result { get { this.RaiseExceptionIfNecessary(); return ((AssociatedEmployeeData)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for the by-rate employee-audit query. Result is an AssociatedEmployeeData array from
    /// slot 0.
    /// </summary>
    public delegate void QUARIZOEmployeeAudit_GetEmployeesForRateCompletedEventHandler(object sender, QUARIZOEmployeeAudit_GetEmployeesForRateCompletedEventArgs e);
    
    public partial class QUARIZOEmployeeAudit_GetEmployeesForRateCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal QUARIZOEmployeeAudit_GetEmployeesForRateCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// Casts slot 0 to AssociatedEmployeeData[]. An empty list in the reply gives an array of
        /// length zero.
        /// </summary>
        public AssociatedEmployeeData[] Result { get { this.RaiseExceptionIfNecessary(); return ((AssociatedEmployeeData[])(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for the by-job-family employee-audit query, returning an AssociatedEmployeeData
    /// array.
    /// </summary>
    public delegate void QUARIZOEmployeeAudit_GetEmployeesForJobFamilyCompletedEventHandler(object sender, QUARIZOEmployeeAudit_GetEmployeesForJobFamilyCompletedEventArgs e);
    
    public partial class QUARIZOEmployeeAudit_GetEmployeesForJobFamilyCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal QUARIZOEmployeeAudit_GetEmployeesForJobFamilyCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public AssociatedEmployeeData[] Result { get { this.RaiseExceptionIfNecessary(); return ((AssociatedEmployeeData[])(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for the by-department employee-audit query, with the same array-in-slot-0 layout.
    /// </summary>
    public delegate void QUARIZOEmployeeAudit_GetEmployeesForDepartmentCompletedEventHandler(object sender, QUARIZOEmployeeAudit_GetEmployeesForDepartmentCompletedEventArgs e);
    
    public partial class QUARIZOEmployeeAudit_GetEmployeesForDepartmentCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal QUARIZOEmployeeAudit_GetEmployeesForDepartmentCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public AssociatedEmployeeData[] Result { get { this.RaiseExceptionIfNecessary(); return ((AssociatedEmployeeData[])(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for the by-job-role employee-audit query, exposing an AssociatedEmployeeData array.
    /// </summary>
    public delegate void QUARIZOEmployeeAudit_GetEmployeesForJobRoleCompletedEventHandler(object sender, QUARIZOEmployeeAudit_GetEmployeesForJobRoleCompletedEventArgs e);
    
    public partial class QUARIZOEmployeeAudit_GetEmployeesForJobRoleCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal QUARIZOEmployeeAudit_GetEmployeesForJobRoleCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public AssociatedEmployeeData[] Result { get { this.RaiseExceptionIfNecessary(); return ((AssociatedEmployeeData[])(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for ValidateMoveToAdhocReview completion. It has three slots: a bool result, a
    /// validationErrors string, and an errors bool.
    /// </summary>
    public delegate void ValidateMoveToAdhocReviewCompletedEventHandler(object sender, ValidateMoveToAdhocReviewCompletedEventArgs e);
    
    public partial class ValidateMoveToAdhocReviewCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ValidateMoveToAdhocReviewCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// The bool result in slot 0, checked for failure before the cast.
        /// </summary>
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        /// <summary>
        /// validationErrors is the string in slot 1.
        /// </summary>
        public string validationErrors { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[1])); } }
        /// <summary>
        /// errors sits in slot 2 here, not slot 1, because validationErrors precedes it in the
        /// reply.
        /// </summary>
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[2])); } }
    }
    
    /// <summary>
    /// Handler for HasAdHocPostingsData completion, exposing a single bool.
    /// </summary>
    public delegate void HasAdHocPostingsDataCompletedEventHandler(object sender, HasAdHocPostingsDataCompletedEventArgs e);
    
    public partial class HasAdHocPostingsDataCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal HasAdHocPostingsDataCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for SubmitAdhocPostings completion. It has three slots: a bool result, a
    /// validationErrors string and a postingErrors string.
    /// </summary>
    public delegate void SubmitAdhocPostingsCompletedEventHandler(object sender, SubmitAdhocPostingsCompletedEventArgs e);
    
    public partial class SubmitAdhocPostingsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal SubmitAdhocPostingsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// The bool outcome from slot 0.
        /// </summary>
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        /// <summary>
        /// Slot 1 string, exposed as validationErrors.
        /// </summary>
        public string validationErrors { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[1])); } }
        /// <summary>
        /// Slot 2 string, exposed as postingErrors.
        /// </summary>
        public string postingErrors { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[2])); } }
    }
    
    /// <summary>
    /// Handler for the external ad hoc submission. Here validationErrors arrives as a DataTable,
    /// not a string.
    /// </summary>
    public delegate void SubmitAdhocPostings_ExternalCompletedEventHandler(object sender, SubmitAdhocPostings_ExternalCompletedEventArgs e);
    
    public partial class SubmitAdhocPostings_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal SubmitAdhocPostings_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        /// <summary>
        /// Casts slot 1 to DataTable after the exception check.
        /// </summary>
        public System.Data.DataTable validationErrors { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataTable)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the second external ad hoc submission variant, whose validationErrors is a
    /// string array.
    /// </summary>
    public delegate void SubmitAdhocPostings_External_BCompletedEventHandler(object sender, SubmitAdhocPostings_External_BCompletedEventArgs e);
    
    public partial class SubmitAdhocPostings_External_BCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal SubmitAdhocPostings_External_BCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        /// <summary>
        /// Slot 1 is cast to string[]. The type differs from the DataTable and string forms of the
        /// sibling operations.
        /// </summary>
        public string[] validationErrors { get { this.RaiseExceptionIfNecessary(); return ((string[])(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for RejectAdhocPostings completion, with a bool Result only.
    /// </summary>
    public delegate void RejectAdhocPostingsCompletedEventHandler(object sender, RejectAdhocPostingsCompletedEventArgs e);
    
    public partial class RejectAdhocPostingsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal RejectAdhocPostingsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for the external ad hoc rejection, exposing one bool.
    /// </summary>
    public delegate void RejectAdHocPostings_ExternalCompletedEventHandler(object sender, RejectAdHocPostings_ExternalCompletedEventArgs e);
    
    public partial class RejectAdHocPostings_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal RejectAdHocPostings_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for the external favourite-add completion, with a bool in slot 0.
    /// </summary>
    public delegate void AddFavourite_ExternalCompletedEventHandler(object sender, AddFavourite_ExternalCompletedEventArgs e);
    
    public partial class AddFavourite_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal AddFavourite_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for AddFavourite completion, exposing the bool outcome.
    /// </summary>
    public delegate void AddFavouriteCompletedEventHandler(object sender, AddFavouriteCompletedEventArgs e);
    
    public partial class AddFavouriteCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal AddFavouriteCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for AddFavouriteByAppObject completion, with a single bool Result.
    /// </summary>
    public delegate void AddFavouriteByAppObjectCompletedEventHandler(object sender, AddFavouriteByAppObjectCompletedEventArgs e);
    
    public partial class AddFavouriteByAppObjectCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal AddFavouriteByAppObjectCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for the external by-app-object favourite add, with a bool in slot 0.
    /// </summary>
    public delegate void AddFavouriteByAppObject_ExternalCompletedEventHandler(object sender, AddFavouriteByAppObject_ExternalCompletedEventArgs e);
    
    public partial class AddFavouriteByAppObject_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal AddFavouriteByAppObject_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for the external favourite removal, with a bool Result.
    /// </summary>
    public delegate void RemoveFavourite_ExternalCompletedEventHandler(object sender, RemoveFavourite_ExternalCompletedEventArgs e);
    
    public partial class RemoveFavourite_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal RemoveFavourite_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for the external by-app-object favourite removal, exposing one bool.
    /// </summary>
    public delegate void RemoveFavouriteByAppObject_ExternalCompletedEventHandler(object sender, RemoveFavouriteByAppObject_ExternalCompletedEventArgs e);
    
    public partial class RemoveFavouriteByAppObject_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal RemoveFavouriteByAppObject_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for RemoveFavourite completion, with a bool in slot 0.
    /// </summary>
    public delegate void RemoveFavouriteCompletedEventHandler(object sender, RemoveFavouriteCompletedEventArgs e);
    
    public partial class RemoveFavouriteCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal RemoveFavouriteCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for RemoveFavouriteByAppObject completion, with a single bool.
    /// </summary>
    public delegate void RemoveFavouriteByAppObjectCompletedEventHandler(object sender, RemoveFavouriteByAppObjectCompletedEventArgs e);
    
    public partial class RemoveFavouriteByAppObjectCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal RemoveFavouriteByAppObjectCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for RemoveAllFavourites completion, exposing the bool outcome only.
    /// </summary>
    public delegate void RemoveAllFavouritesCompletedEventHandler(object sender, RemoveAllFavouritesCompletedEventArgs e);
    
    public partial class RemoveAllFavouritesCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal RemoveAllFavouritesCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for GetHoursForWeek completion. Result is a decimal from slot 0 and errors a bool
    /// from slot 1.
    /// </summary>
    public delegate void GetHoursForWeekCompletedEventHandler(object sender, GetHoursForWeekCompletedEventArgs e);
    
    public partial class GetHoursForWeekCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetHoursForWeekCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// Unboxes slot 0 as decimal. The boxed type matches because the serializer reads the
        /// declared decimal return.
        /// </summary>
        public decimal Result { get { this.RaiseExceptionIfNecessary(); return ((decimal)(this.results[0])); } }
        /// <summary>
        /// The errors flag from slot 1, also guarded by the failure check.
        /// </summary>
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the external weekly-hours query, with the same decimal-plus-errors layout.
    /// </summary>
    public delegate void GetHoursForWeek_ExternalCompletedEventHandler(object sender, GetHoursForWeek_ExternalCompletedEventArgs e);
    
    public partial class GetHoursForWeek_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetHoursForWeek_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public decimal Result { get { this.RaiseExceptionIfNecessary(); return ((decimal)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for CheckStopwatchDate completion, exposing a bool Result.
    /// </summary>
    public delegate void CheckStopwatchDateCompletedEventHandler(object sender, CheckStopwatchDateCompletedEventArgs e);
    
    public partial class CheckStopwatchDateCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal CheckStopwatchDateCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for ValidateStopwatchStart completion. Result is a string and errors a bool in slot
    /// 1.
    /// </summary>
    public delegate void ValidateStopwatchStartCompletedEventHandler(object sender, ValidateStopwatchStartCompletedEventArgs e);
    
    public partial class ValidateStopwatchStartCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ValidateStopwatchStartCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for StartNewStopwatch completion, with a bool in slot 0.
    /// </summary>
    public delegate void StartNewStopwatchCompletedEventHandler(object sender, StartNewStopwatchCompletedEventArgs e);
    
    public partial class StartNewStopwatchCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal StartNewStopwatchCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for ValidateStopwatchStop completion, mirroring the start validation: string result,
    /// bool errors.
    /// </summary>
    public delegate void ValidateStopwatchStopCompletedEventHandler(object sender, ValidateStopwatchStopCompletedEventArgs e);
    
    public partial class ValidateStopwatchStopCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ValidateStopwatchStopCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for StopStopwatch completion, exposing a single bool.
    /// </summary>
    public delegate void StopStopwatchCompletedEventHandler(object sender, StopStopwatchCompletedEventArgs e);
    
    public partial class StopStopwatchCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal StopStopwatchCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for SaveStopwatch completion, with a bool Result only.
    /// </summary>
    public delegate void SaveStopwatchCompletedEventHandler(object sender, SaveStopwatchCompletedEventArgs e);
    
    public partial class SaveStopwatchCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal SaveStopwatchCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for ValidatePostStopwatchToTimesheet completion, with a string result and a bool
    /// errors flag.
    /// </summary>
    public delegate void ValidatePostStopwatchToTimesheetCompletedEventHandler(object sender, ValidatePostStopwatchToTimesheetCompletedEventArgs e);
    
    public partial class ValidatePostStopwatchToTimesheetCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ValidatePostStopwatchToTimesheetCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for PostStopwatchToTimesheet completion, exposing one bool.
    /// </summary>
    public delegate void PostStopwatchToTimesheetCompletedEventHandler(object sender, PostStopwatchToTimesheetCompletedEventArgs e);
    
    public partial class PostStopwatchToTimesheetCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal PostStopwatchToTimesheetCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for SetStopwatchToToday completion, with a bool in slot 0.
    /// </summary>
    public delegate void SetStopwatchToTodayCompletedEventHandler(object sender, SetStopwatchToTodayCompletedEventArgs e);
    
    public partial class SetStopwatchToTodayCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal SetStopwatchToTodayCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for PopulateWeeklyTimesheet completion, exposing the bool outcome.
    /// </summary>
    public delegate void PopulateWeeklyTimesheetCompletedEventHandler(object sender, PopulateWeeklyTimesheetCompletedEventArgs e);
    
    public partial class PopulateWeeklyTimesheetCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal PopulateWeeklyTimesheetCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for the external weekly-timesheet population, with a single bool Result.
    /// </summary>
    public delegate void PopulateWeeklyTimesheet_ExternalCompletedEventHandler(object sender, PopulateWeeklyTimesheet_ExternalCompletedEventArgs e);
    
    public partial class PopulateWeeklyTimesheet_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal PopulateWeeklyTimesheet_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for ChangeEmployeeStatus completion, with a bool in slot 0.
    /// </summary>
    public delegate void ChangeEmployeeStatusCompletedEventHandler(object sender, ChangeEmployeeStatusCompletedEventArgs e);
    
    public partial class ChangeEmployeeStatusCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ChangeEmployeeStatusCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for UpdateLastTimesheetDate completion, exposing a bool.
    /// </summary>
    public delegate void UpdateLastTimesheetDateCompletedEventHandler(object sender, UpdateLastTimesheetDateCompletedEventArgs e);
    
    public partial class UpdateLastTimesheetDateCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal UpdateLastTimesheetDateCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for the external last-timesheet-date update, with a bool Result only.
    /// </summary>
    public delegate void UpdateLastTimesheetDate_ExternalCompletedEventHandler(object sender, UpdateLastTimesheetDate_ExternalCompletedEventArgs e);
    
    public partial class UpdateLastTimesheetDate_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal UpdateLastTimesheetDate_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for GetWeeklyTimesheet completion. Result is a DataSet from slot 0 and errors a bool
    /// from slot 1.
    /// </summary>
    public delegate void GetWeeklyTimesheetCompletedEventHandler(object sender, GetWeeklyTimesheetCompletedEventArgs e);
    
    public partial class GetWeeklyTimesheetCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetWeeklyTimesheetCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// Casts slot 0 to DataSet once RaiseExceptionIfNecessary passes.
        /// </summary>
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the external weekly-timesheet fetch, with the same DataSet-plus-errors layout.
    /// </summary>
    public delegate void GetWeeklyTimesheet_ExternalCompletedEventHandler(object sender, GetWeeklyTimesheet_ExternalCompletedEventArgs e);
    
    public partial class GetWeeklyTimesheet_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetWeeklyTimesheet_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetAdhocPostings completion, with a DataSet result and an errors flag.
    /// </summary>
    public delegate void GetAdhocPostingsCompletedEventHandler(object sender, GetAdhocPostingsCompletedEventArgs e);
    
    public partial class GetAdhocPostingsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetAdhocPostingsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the external ad hoc postings fetch, exposing a DataSet and errors.
    /// </summary>
    public delegate void GetAdhocPostings_ExternalCompletedEventHandler(object sender, GetAdhocPostings_ExternalCompletedEventArgs e);
    
    public partial class GetAdhocPostings_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetAdhocPostings_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the external expense-type rules fetch. Result is a DataTable, not a DataSet.
    /// </summary>
    public delegate void GetExpenseTypeRules_ExternalCompletedEventHandler(object sender, GetExpenseTypeRules_ExternalCompletedEventArgs e);
    
    public partial class GetExpenseTypeRules_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetExpenseTypeRules_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// Casts slot 0 to DataTable. Callers expecting a DataSet here would get an
        /// InvalidCastException at compile-time typing, not at run time.
        /// </summary>
        public System.Data.DataTable Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataTable)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the external user-by-code lookup, with a DataSet in slot 0 and errors in slot 1.
    /// </summary>
    public delegate void GetUserByCode_ExternalCompletedEventHandler(object sender, GetUserByCode_ExternalCompletedEventArgs e);
    
    public partial class GetUserByCode_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetUserByCode_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for SaveUserAdHocPostings completion, exposing a single bool.
    /// </summary>
    public delegate void SaveUserAdHocPostingsCompletedEventHandler(object sender, SaveUserAdHocPostingsCompletedEventArgs e);
    
    public partial class SaveUserAdHocPostingsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal SaveUserAdHocPostingsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for ValidateUserMoveToAdhocReview completion, with the three-slot layout: bool,
    /// validationErrors string, errors bool.
    /// </summary>
    public delegate void ValidateUserMoveToAdhocReviewCompletedEventHandler(object sender, ValidateUserMoveToAdhocReviewCompletedEventArgs e);
    
    public partial class ValidateUserMoveToAdhocReviewCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ValidateUserMoveToAdhocReviewCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public string validationErrors { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[1])); } }
        /// <summary>
        /// errors is read from slot 2 because slot 1 is taken by validationErrors.
        /// </summary>
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[2])); } }
    }
    
    /// <summary>
    /// Handler for SubmitUserAdhocPostings completion. It has a bool result plus validation and
    /// posting error strings in slots 1 and 2.
    /// </summary>
    public delegate void SubmitUserAdhocPostingsCompletedEventHandler(object sender, SubmitUserAdhocPostingsCompletedEventArgs e);
    
    public partial class SubmitUserAdhocPostingsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal SubmitUserAdhocPostingsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public string validationErrors { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[1])); } }
        /// <summary>
        /// postingErrors reads slot 2 after the failure check.
        /// </summary>
        public string postingErrors { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[2])); } }
    }
    
    /// <summary>
    /// Handler type used by PostUserWriteOffAsync. Its arguments carry the bool result and the
    /// server's batchNumber.
    /// </summary>
    public delegate void PostUserWriteOffCompletedEventHandler(object sender, PostUserWriteOffCompletedEventArgs e);
    
    public partial class PostUserWriteOffCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal PostUserWriteOffCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// The bool outcome of the write-off, from slot 0.
        /// </summary>
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        /// <summary>
        /// Unboxes slot 1 as int. This is the only way an async caller sees the batch number the
        /// server returned.
        /// </summary>
        public int batchNumber { get { this.RaiseExceptionIfNecessary(); return ((int)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler type used by GetToDoListCountAsync, with a short Result and an errors flag.
    /// </summary>
    public delegate void GetToDoListCountCompletedEventHandler(object sender, GetToDoListCountCompletedEventArgs e);
    
    public partial class GetToDoListCountCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetToDoListCountCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// Unboxes slot 0 as short, matching the synchronous GetToDoListCount return type.
        /// </summary>
        public short Result { get { this.RaiseExceptionIfNecessary(); return ((short)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the external to-do count. It uses plain AsyncCompletedEventArgs, so no result
    /// value is exposed, only error, cancellation and userState.
    /// </summary>
    public delegate void GetToDoListCount_ExternalCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);
    
    /// <summary>
    /// Handler type used by GetWorkflowsOverdueAsync, with a short count and an errors flag.
    /// </summary>
    public delegate void GetWorkflowsOverdueCompletedEventHandler(object sender, GetWorkflowsOverdueCompletedEventArgs e);
    
    public partial class GetWorkflowsOverdueCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetWorkflowsOverdueCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// Slot 0 unboxed as short, the same layout as the synchronous call's return.
        /// </summary>
        public short Result { get { this.RaiseExceptionIfNecessary(); return ((short)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler type used by SavePeriodValuesAsync, exposing its bool result.
    /// </summary>
    public delegate void SavePeriodValuesCompletedEventHandler(object sender, SavePeriodValuesCompletedEventArgs e);
    
    public partial class SavePeriodValuesCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal SavePeriodValuesCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler type used by SavePeriodValues_NominalLedgerAsync, with a single bool.
    /// </summary>
    public delegate void SavePeriodValues_NominalLedgerCompletedEventHandler(object sender, SavePeriodValues_NominalLedgerCompletedEventArgs e);
    
    public partial class SavePeriodValues_NominalLedgerCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal SavePeriodValues_NominalLedgerCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler type used by SaveCashLedgerAsync, exposing the bool outcome.
    /// </summary>
    public delegate void SaveCashLedgerCompletedEventHandler(object sender, SaveCashLedgerCompletedEventArgs e);
    
    public partial class SaveCashLedgerCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal SaveCashLedgerCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler type used by GetMainCodeBalancesAsync. The arguments mirror the synchronous call's
    /// five-slot reply.
    /// </summary>
    public delegate void GetMainCodeBalancesCompletedEventHandler(object sender, GetMainCodeBalancesCompletedEventArgs e);
    
    public partial class GetMainCodeBalancesCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetMainCodeBalancesCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// The bool result from slot 0.
        /// </summary>
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        /// <summary>
        /// hours is slot 1, the first ref decimal of the synchronous signature.
        /// </summary>
        public decimal hours { get { this.RaiseExceptionIfNecessary(); return ((decimal)(this.results[1])); } }
        /// <summary>
        /// cost is slot 2.
        /// </summary>
        public decimal cost { get { this.RaiseExceptionIfNecessary(); return ((decimal)(this.results[2])); } }
        /// <summary>
        /// billing is slot 3.
        /// </summary>
        public decimal billing { get { this.RaiseExceptionIfNecessary(); return ((decimal)(this.results[3])); } }
        /// <summary>
        /// writeOffs is slot 4, the last ref decimal. The other parameters are not echoed back.
        /// </summary>
        public decimal writeOffs { get { this.RaiseExceptionIfNecessary(); return ((decimal)(this.results[4])); } }
    }
    
    /// <summary>
    /// Handler type used by ConsolidateCostsAsync, with a single bool Result.
    /// </summary>
    public delegate void ConsolidateCostsCompletedEventHandler(object sender, ConsolidateCostsCompletedEventArgs e);
    
    public partial class ConsolidateCostsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ConsolidateCostsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler type used by GetClientsWithSamePostCodeAsync. Result is the string array from slot
    /// 0.
    /// </summary>
    public delegate void GetClientsWithSamePostCodeCompletedEventHandler(object sender, GetClientsWithSamePostCodeCompletedEventArgs e);
    
    public partial class GetClientsWithSamePostCodeCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetClientsWithSamePostCodeCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// Casts slot 0 to string[]. There is no errors slot because the operation has no ref
        /// parameters.
        /// </summary>
        public string[] Result { get { this.RaiseExceptionIfNecessary(); return ((string[])(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler type used by IsClientApportionmentChildAsync, with a bool result and a bool errors
    /// flag.
    /// </summary>
    public delegate void IsClientApportionmentChildCompletedEventHandler(object sender, IsClientApportionmentChildCompletedEventArgs e);
    
    public partial class IsClientApportionmentChildCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal IsClientApportionmentChildCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler type used by IsClientApportionmentClientAsync, with the same two-bool layout.
    /// </summary>
    public delegate void IsClientApportionmentClientCompletedEventHandler(object sender, IsClientApportionmentClientCompletedEventArgs e);
    
    public partial class IsClientApportionmentClientCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal IsClientApportionmentClientCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler type used by ClientHasTransactionsAsync. Result and errors are both bools, in slots
    /// 0 and 1.
    /// </summary>
    public delegate void ClientHasTransactionsCompletedEventHandler(object sender, ClientHasTransactionsCompletedEventArgs e);
    
    public partial class ClientHasTransactionsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ClientHasTransactionsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler type used by ClientHasTransactionsWeeklyAsync, with the bool result and the errors
    /// flag.
    /// </summary>
    public delegate void ClientHasTransactionsWeeklyCompletedEventHandler(object sender, ClientHasTransactionsWeeklyCompletedEventArgs e);
    
    public partial class ClientHasTransactionsWeeklyCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ClientHasTransactionsWeeklyCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler type used by GetClientAsync, with a string Result and a bool errors.
    /// </summary>
    public delegate void GetClientCompletedEventHandler(object sender, GetClientCompletedEventArgs e);
    
    public partial class GetClientCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetClientCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler type used by GetClientMergeDataAsync, with a DataSet result and errors.
    /// </summary>
    public delegate void GetClientMergeDataCompletedEventHandler(object sender, GetClientMergeDataCompletedEventArgs e);
    
    public partial class GetClientMergeDataCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetClientMergeDataCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetIfClientHasJobs completion. Two bools: the answer in slot 0, errors in slot
    /// 1.
    /// </summary>
    public delegate void GetIfClientHasJobsCompletedEventHandler(object sender, GetIfClientHasJobsCompletedEventArgs e);
    
    public partial class GetIfClientHasJobsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetIfClientHasJobsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetIfClientHasLiveJobs completion, with the same two-bool layout.
    /// </summary>
    public delegate void GetIfClientHasLiveJobsCompletedEventHandler(object sender, GetIfClientHasLiveJobsCompletedEventArgs e);
    
    public partial class GetIfClientHasLiveJobsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetIfClientHasLiveJobsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetIfClientHasLiveOrDormantJobs completion, with a bool result and a bool
    /// errors.
    /// </summary>
    public delegate void GetIfClientHasLiveOrDormantJobsCompletedEventHandler(object sender, GetIfClientHasLiveOrDormantJobsCompletedEventArgs e);
    
    public partial class GetIfClientHasLiveOrDormantJobsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetIfClientHasLiveOrDormantJobsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for ChangeClientStatus completion. A bool result, then a validationErrors string in
    /// slot 1.
    /// </summary>
    public delegate void ChangeClientStatusCompletedEventHandler(object sender, ChangeClientStatusCompletedEventArgs e);
    
    public partial class ChangeClientStatusCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ChangeClientStatusCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public string validationErrors { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetClientWorkInProgress completion, with a decimal result and an errors flag.
    /// </summary>
    public delegate void GetClientWorkInProgressCompletedEventHandler(object sender, GetClientWorkInProgressCompletedEventArgs e);
    
    public partial class GetClientWorkInProgressCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetClientWorkInProgressCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public decimal Result { get { this.RaiseExceptionIfNecessary(); return ((decimal)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for DeleteAssociatedClientData completion, exposing a bool only.
    /// </summary>
    public delegate void DeleteAssociatedClientDataCompletedEventHandler(object sender, DeleteAssociatedClientDataCompletedEventArgs e);
    
    public partial class DeleteAssociatedClientDataCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal DeleteAssociatedClientDataCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for SaveClient completion, with a single bool.
    /// </summary>
    public delegate void SaveClientCompletedEventHandler(object sender, SaveClientCompletedEventArgs e);
    
    public partial class SaveClientCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal SaveClientCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for GetContact completion, with a string result and errors.
    /// </summary>
    public delegate void GetContactCompletedEventHandler(object sender, GetContactCompletedEventArgs e);
    
    public partial class GetContactCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetContactCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetContactMergeData completion, with a DataSet result and errors.
    /// </summary>
    public delegate void GetContactMergeDataCompletedEventHandler(object sender, GetContactMergeDataCompletedEventArgs e);
    
    public partial class GetContactMergeDataCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetContactMergeDataCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for IsJobApportionmentChild completion, with two bools: result and errors.
    /// </summary>
    public delegate void IsJobApportionmentChildCompletedEventHandler(object sender, IsJobApportionmentChildCompletedEventArgs e);
    
    public partial class IsJobApportionmentChildCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal IsJobApportionmentChildCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for IsJobApportionmentJob completion, with the same two-bool shape.
    /// </summary>
    public delegate void IsJobApportionmentJobCompletedEventHandler(object sender, IsJobApportionmentJobCompletedEventArgs e);
    
    public partial class IsJobApportionmentJobCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal IsJobApportionmentJobCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for JobHasTransactions completion, with a bool result and errors.
    /// </summary>
    public delegate void JobHasTransactionsCompletedEventHandler(object sender, JobHasTransactionsCompletedEventArgs e);
    
    public partial class JobHasTransactionsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal JobHasTransactionsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for JobHasTransactionsWeekly completion, with a bool result and errors.
    /// </summary>
    public delegate void JobHasTransactionsWeeklyCompletedEventHandler(object sender, JobHasTransactionsWeeklyCompletedEventArgs e);
    
    public partial class JobHasTransactionsWeeklyCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal JobHasTransactionsWeeklyCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetJob completion, with a string Result and an errors flag.
    /// </summary>
    public delegate void GetJobCompletedEventHandler(object sender, GetJobCompletedEventArgs e);
    
    public partial class GetJobCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetJobCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetJobMergeData completion, exposing a DataSet and errors.
    /// </summary>
    public delegate void GetJobMergeDataCompletedEventHandler(object sender, GetJobMergeDataCompletedEventArgs e);
    
    public partial class GetJobMergeDataCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetJobMergeDataCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for ChangeJobStatus completion, with a bool result and a validationErrors string.
    /// </summary>
    public delegate void ChangeJobStatusCompletedEventHandler(object sender, ChangeJobStatusCompletedEventArgs e);
    
    public partial class ChangeJobStatusCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ChangeJobStatusCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public string validationErrors { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the dependency-activating job status change, with the same
    /// bool-plus-validationErrors layout.
    /// </summary>
    public delegate void ChangeJobStatus_ActivateDependenciesCompletedEventHandler(object sender, ChangeJobStatus_ActivateDependenciesCompletedEventArgs e);
    
    public partial class ChangeJobStatus_ActivateDependenciesCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ChangeJobStatus_ActivateDependenciesCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public string validationErrors { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetWorkInProgress completion, with a decimal Result and errors.
    /// </summary>
    public delegate void GetWorkInProgressCompletedEventHandler(object sender, GetWorkInProgressCompletedEventArgs e);
    
    public partial class GetWorkInProgressCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetWorkInProgressCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public decimal Result { get { this.RaiseExceptionIfNecessary(); return ((decimal)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for SaveJob completion, exposing a bool only.
    /// </summary>
    public delegate void SaveJobCompletedEventHandler(object sender, SaveJobCompletedEventArgs e);
    
    public partial class SaveJobCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal SaveJobCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for CostSpecificCodeExists completion, with a bool result and errors.
    /// </summary>
    public delegate void CostSpecificCodeExistsCompletedEventHandler(object sender, CostSpecificCodeExistsCompletedEventArgs e);
    
    public partial class CostSpecificCodeExistsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal CostSpecificCodeExistsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for CostSpecificCodeExists_2 completion. Unlike the first form, its Result is a
    /// string, not a bool.
    /// </summary>
    public delegate void CostSpecificCodeExists_2CompletedEventHandler(object sender, CostSpecificCodeExists_2CompletedEventArgs e);
    
    public partial class CostSpecificCodeExists_2CompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal CostSpecificCodeExists_2CompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// Casts slot 0 to string. The name says Exists, but the type returned is a string.
        /// </summary>
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for SaveCostDefault completion, with a single bool.
    /// </summary>
    public delegate void SaveCostDefaultCompletedEventHandler(object sender, SaveCostDefaultCompletedEventArgs e);
    
    public partial class SaveCostDefaultCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal SaveCostDefaultCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for ConfigureNewCompany completion, exposing a bool Result.
    /// </summary>
    public delegate void ConfigureNewCompanyCompletedEventHandler(object sender, ConfigureNewCompanyCompletedEventArgs e);
    
    public partial class ConfigureNewCompanyCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ConfigureNewCompanyCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for ConfigureNewCompanyExtended completion. A bool result, then a returnInfo string
    /// in slot 1.
    /// </summary>
    public delegate void ConfigureNewCompanyExtendedCompletedEventHandler(object sender, ConfigureNewCompanyExtendedCompletedEventArgs e);
    
    public partial class ConfigureNewCompanyExtendedCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ConfigureNewCompanyExtendedCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        /// <summary>
        /// returnInfo reads slot 1 as a string after the failure check.
        /// </summary>
        public string returnInfo { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for AddClient completion, exposing a bool.
    /// </summary>
    public delegate void AddClientCompletedEventHandler(object sender, AddClientCompletedEventArgs e);
    
    public partial class AddClientCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal AddClientCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for DeleteClient completion, with a single bool.
    /// </summary>
    public delegate void DeleteClientCompletedEventHandler(object sender, DeleteClientCompletedEventArgs e);
    
    public partial class DeleteClientCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal DeleteClientCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for AddJob completion, with a bool Result.
    /// </summary>
    public delegate void AddJobCompletedEventHandler(object sender, AddJobCompletedEventArgs e);
    
    public partial class AddJobCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal AddJobCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for AddCostDefault completion, exposing a bool.
    /// </summary>
    public delegate void AddCostDefaultCompletedEventHandler(object sender, AddCostDefaultCompletedEventArgs e);
    
    public partial class AddCostDefaultCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal AddCostDefaultCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for DeleteCostDefault completion, with a bool only.
    /// </summary>
    public delegate void DeleteCostDefaultCompletedEventHandler(object sender, DeleteCostDefaultCompletedEventArgs e);
    
    public partial class DeleteCostDefaultCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal DeleteCostDefaultCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for AddWorkType completion, with a single bool.
    /// </summary>
    public delegate void AddWorkTypeCompletedEventHandler(object sender, AddWorkTypeCompletedEventArgs e);
    
    public partial class AddWorkTypeCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal AddWorkTypeCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for DeleteWorkType completion, exposing the bool outcome.
    /// </summary>
    public delegate void DeleteWorkTypeCompletedEventHandler(object sender, DeleteWorkTypeCompletedEventArgs e);
    
    public partial class DeleteWorkTypeCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal DeleteWorkTypeCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for AddAction completion, with a bool Result.
    /// </summary>
    public delegate void AddActionCompletedEventHandler(object sender, AddActionCompletedEventArgs e);
    
    public partial class AddActionCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal AddActionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for AddCustomQueryAction completion, with a bool in slot 0.
    /// </summary>
    public delegate void AddCustomQueryActionCompletedEventHandler(object sender, AddCustomQueryActionCompletedEventArgs e);
    
    public partial class AddCustomQueryActionCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal AddCustomQueryActionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for UpdateConfigTP completion, exposing one bool.
    /// </summary>
    public delegate void UpdateConfigTPCompletedEventHandler(object sender, UpdateConfigTPCompletedEventArgs e);
    
    public partial class UpdateConfigTPCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal UpdateConfigTPCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for GetCompany completion, with a string result and errors.
    /// </summary>
    public delegate void GetCompanyCompletedEventHandler(object sender, GetCompanyCompletedEventArgs e);
    
    public partial class GetCompanyCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetCompanyCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetClientForJob completion, with a string Result and errors.
    /// </summary>
    public delegate void GetClientForJobCompletedEventHandler(object sender, GetClientForJobCompletedEventArgs e);
    
    public partial class GetClientForJobCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetClientForJobCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetYears completion. Only a DataSet in slot 0, with no errors flag.
    /// </summary>
    public delegate void GetYearsCompletedEventHandler(object sender, GetYearsCompletedEventArgs e);
    
    public partial class GetYearsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetYearsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for the staff-utilisation report run. A bool result, then an errorList string in
    /// slot 1.
    /// </summary>
    public delegate void RunQUARIZOStaffUtilisationReportCompletedEventHandler(object sender, RunQUARIZOStaffUtilisationReportCompletedEventArgs e);
    
    public partial class RunQUARIZOStaffUtilisationReportCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal RunQUARIZOStaffUtilisationReportCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        /// <summary>
        /// errorList is slot 1, read only after RaiseExceptionIfNecessary.
        /// </summary>
        public string errorList { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetPeriodsForYear completion, with a single DataSet result.
    /// </summary>
    public delegate void GetPeriodsForYearCompletedEventHandler(object sender, GetPeriodsForYearCompletedEventArgs e);
    
    public partial class GetPeriodsForYearCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetPeriodsForYearCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for ClearPeriodsForYear completion, exposing a bool.
    /// </summary>
    public delegate void ClearPeriodsForYearCompletedEventHandler(object sender, ClearPeriodsForYearCompletedEventArgs e);
    
    public partial class ClearPeriodsForYearCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ClearPeriodsForYearCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for GetNextJobCode completion, with a string Result and errors.
    /// </summary>
    public delegate void GetNextJobCodeCompletedEventHandler(object sender, GetNextJobCodeCompletedEventArgs e);
    
    public partial class GetNextJobCodeCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetNextJobCodeCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetTotalBalances completion. It has the same five-slot layout as
    /// GetMainCodeBalances: a bool, then hours, cost, billing and writeOffs.
    /// </summary>
    public delegate void GetTotalBalancesCompletedEventHandler(object sender, GetTotalBalancesCompletedEventArgs e);
    
    public partial class GetTotalBalancesCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetTotalBalancesCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// The bool result in slot 0.
        /// </summary>
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        /// <summary>
        /// hours from slot 1, unboxed as decimal.
        /// </summary>
        public decimal hours { get { this.RaiseExceptionIfNecessary(); return ((decimal)(this.results[1])); } }
        /// <summary>
        /// cost from slot 2.
        /// </summary>
        public decimal cost { get { this.RaiseExceptionIfNecessary(); return ((decimal)(this.results[2])); } }
        /// <summary>
        /// billing from slot 3.
        /// </summary>
        public decimal billing { get { this.RaiseExceptionIfNecessary(); return ((decimal)(this.results[3])); } }
        /// <summary>
        /// writeOffs from slot 4, the last slot in the reply.
        /// </summary>
        public decimal writeOffs { get { this.RaiseExceptionIfNecessary(); return ((decimal)(this.results[4])); } }
    }
    
    /// <summary>
    /// Handler for MergeObjects completion, with a bool Result.
    /// </summary>
    public delegate void MergeObjectsCompletedEventHandler(object sender, MergeObjectsCompletedEventArgs e);
    
    public partial class MergeObjectsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal MergeObjectsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for ConsolidateAllCosts completion, exposing a single bool.
    /// </summary>
    public delegate void ConsolidateAllCostsCompletedEventHandler(object sender, ConsolidateAllCostsCompletedEventArgs e);
    
    public partial class ConsolidateAllCostsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ConsolidateAllCostsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for AddUserAndEmployee completion, with a bool only.
    /// </summary>
    public delegate void AddUserAndEmployeeCompletedEventHandler(object sender, AddUserAndEmployeeCompletedEventArgs e);
    
    public partial class AddUserAndEmployeeCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal AddUserAndEmployeeCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for GetClients completion, with a DataSet result and an errors flag.
    /// </summary>
    public delegate void GetClientsCompletedEventHandler(object sender, GetClientsCompletedEventArgs e);
    
    public partial class GetClientsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetClientsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the external client listing, with a DataSet and errors.
    /// </summary>
    public delegate void GetClientsListing_ExternalCompletedEventHandler(object sender, GetClientsListing_ExternalCompletedEventArgs e);
    
    public partial class GetClientsListing_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetClientsListing_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the second external client-listing variant, with the same DataSet-plus-errors
    /// shape.
    /// </summary>
    public delegate void GetClientsListing_External_BCompletedEventHandler(object sender, GetClientsListing_External_BCompletedEventArgs e);
    
    public partial class GetClientsListing_External_BCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetClientsListing_External_BCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the external client main-code lookup, with a DataSet and errors.
    /// </summary>
    public delegate void GetClientsMainCodeLookup_ExternalCompletedEventHandler(object sender, GetClientsMainCodeLookup_ExternalCompletedEventArgs e);
    
    public partial class GetClientsMainCodeLookup_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetClientsMainCodeLookup_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the second external job main-code lookup variant, exposing a DataSet and errors.
    /// </summary>
    public delegate void GetJobsMainCodeLookup_External_BCompletedEventHandler(object sender, GetJobsMainCodeLookup_External_BCompletedEventArgs e);
    
    public partial class GetJobsMainCodeLookup_External_BCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetJobsMainCodeLookup_External_BCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the second external client main-code lookup variant, with a DataSet and errors.
    /// </summary>
    public delegate void GetClientsMainCodeLookup_External_BCompletedEventHandler(object sender, GetClientsMainCodeLookup_External_BCompletedEventArgs e);
    
    public partial class GetClientsMainCodeLookup_External_BCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetClientsMainCodeLookup_External_BCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the API form of the external client fetch, with a DataSet result and errors.
    /// </summary>
    public delegate void GetClients_External_ApiCompletedEventHandler(object sender, GetClients_External_ApiCompletedEventArgs e);
    
    public partial class GetClients_External_ApiCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetClients_External_ApiCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetJobs completion, with a DataSet in slot 0 and errors in slot 1.
    /// </summary>
    public delegate void GetJobsCompletedEventHandler(object sender, GetJobsCompletedEventArgs e);
    
    public partial class GetJobsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetJobsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the external job listing, with a DataSet and errors.
    /// </summary>
    public delegate void GetJobsListing_ExternalCompletedEventHandler(object sender, GetJobsListing_ExternalCompletedEventArgs e);
    
    public partial class GetJobsListing_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetJobsListing_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the second external job-listing variant, exposing a DataSet and errors.
    /// </summary>
    public delegate void GetJobsListing_External_BCompletedEventHandler(object sender, GetJobsListing_External_BCompletedEventArgs e);
    
    public partial class GetJobsListing_External_BCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetJobsListing_External_BCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the external job main-code lookup, with a DataSet and errors.
    /// </summary>
    public delegate void GetJobsMainCodeLookup_ExternalCompletedEventHandler(object sender, GetJobsMainCodeLookup_ExternalCompletedEventArgs e);
    
    public partial class GetJobsMainCodeLookup_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetJobsMainCodeLookup_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the API form of the external job fetch, with a DataSet and errors.
    /// </summary>
    public delegate void GetJobs_External_ApiCompletedEventHandler(object sender, GetJobs_External_ApiCompletedEventArgs e);
    
    public partial class GetJobs_External_ApiCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetJobs_External_ApiCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetJobsForClient completion, with a DataSet result and errors.
    /// </summary>
    public delegate void GetJobsForClientCompletedEventHandler(object sender, GetJobsForClientCompletedEventArgs e);
    
    public partial class GetJobsForClientCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetJobsForClientCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetCostSpecificsForClient completion, with a DataSet and errors.
    /// </summary>
    public delegate void GetCostSpecificsForClientCompletedEventHandler(object sender, GetCostSpecificsForClientCompletedEventArgs e);
    
    public partial class GetCostSpecificsForClientCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetCostSpecificsForClientCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetCostSpecifics completion, with a DataSet result and errors.
    /// </summary>
    public delegate void GetCostSpecificsCompletedEventHandler(object sender, GetCostSpecificsCompletedEventArgs e);
    
    public partial class GetCostSpecificsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetCostSpecificsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the external cost-specifics fetch, exposing a DataSet and errors.
    /// </summary>
    public delegate void GetCostSpecifics_ExternalCompletedEventHandler(object sender, GetCostSpecifics_ExternalCompletedEventArgs e);
    
    public partial class GetCostSpecifics_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetCostSpecifics_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the API form of the external cost-specifics fetch, with a DataSet and errors.
    /// </summary>
    public delegate void GetCostSpecifics_External_ApiCompletedEventHandler(object sender, GetCostSpecifics_External_ApiCompletedEventArgs e);
    
    public partial class GetCostSpecifics_External_ApiCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetCostSpecifics_External_ApiCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetContactsForClient completion, with a DataSet and errors.
    /// </summary>
    public delegate void GetContactsForClientCompletedEventHandler(object sender, GetContactsForClientCompletedEventArgs e);
    
    public partial class GetContactsForClientCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetContactsForClientCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetWorkTypes completion, with a DataSet result and errors.
    /// </summary>
    public delegate void GetWorkTypesCompletedEventHandler(object sender, GetWorkTypesCompletedEventArgs e);
    
    public partial class GetWorkTypesCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetWorkTypesCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the favourite-flagged work-type fetch, with a DataSet and errors.
    /// </summary>
    public delegate void GetWorkTypesWithFavouriteFlagCompletedEventHandler(object sender, GetWorkTypesWithFavouriteFlagCompletedEventArgs e);
    
    public partial class GetWorkTypesWithFavouriteFlagCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetWorkTypesWithFavouriteFlagCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the external work-type fetch, with a DataSet and errors.
    /// </summary>
    public delegate void GetWorkTypes_ExternalCompletedEventHandler(object sender, GetWorkTypes_ExternalCompletedEventArgs e);
    
    public partial class GetWorkTypes_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetWorkTypes_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetDefaultCodes completion, with a DataSet and errors.
    /// </summary>
    public delegate void GetDefaultCodesCompletedEventHandler(object sender, GetDefaultCodesCompletedEventArgs e);
    
    public partial class GetDefaultCodesCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetDefaultCodesCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the external default-code fetch, exposing a DataSet and errors.
    /// </summary>
    public delegate void GetDefaultCodes_ExternalCompletedEventHandler(object sender, GetDefaultCodes_ExternalCompletedEventArgs e);
    
    public partial class GetDefaultCodes_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetDefaultCodes_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the API form of the external default-code fetch, with a DataSet and errors.
    /// </summary>
    public delegate void GetDefaultCodes_External_ApiCompletedEventHandler(object sender, GetDefaultCodes_External_ApiCompletedEventArgs e);
    
    public partial class GetDefaultCodes_External_ApiCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetDefaultCodes_External_ApiCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the API sub-code/work-type filter mappings fetch, with a DataSet result and
    /// errors.
    /// </summary>
    public delegate void GetSubCodeWorkTypeFilterMappings_External_ApiCompletedEventHandler(object sender, GetSubCodeWorkTypeFilterMappings_External_ApiCompletedEventArgs e);
    
    public partial class GetSubCodeWorkTypeFilterMappings_External_ApiCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetSubCodeWorkTypeFilterMappings_External_ApiCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetEmployees completion, with a DataSet and errors.
    /// </summary>
    public delegate void GetEmployeesCompletedEventHandler(object sender, GetEmployeesCompletedEventArgs e);
    
    public partial class GetEmployeesCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetEmployeesCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetUsers completion, with a DataSet result and errors.
    /// </summary>
    public delegate void GetUsersCompletedEventHandler(object sender, GetUsersCompletedEventArgs e);
    
    public partial class GetUsersCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetUsersCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetInvoiceParagraphs completion, with a DataSet and errors.
    /// </summary>
    public delegate void GetInvoiceParagraphsCompletedEventHandler(object sender, GetInvoiceParagraphsCompletedEventArgs e);
    
    public partial class GetInvoiceParagraphsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetInvoiceParagraphsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetLiveTransactions completion, with a DataSet and errors.
    /// </summary>
    public delegate void GetLiveTransactionsCompletedEventHandler(object sender, GetLiveTransactionsCompletedEventArgs e);
    
    public partial class GetLiveTransactionsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetLiveTransactionsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the external past-postings fetch, with a DataSet and errors.
    /// </summary>
    public delegate void GetPastPostings_ExternalCompletedEventHandler(object sender, GetPastPostings_ExternalCompletedEventArgs e);
    
    public partial class GetPastPostings_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetPastPostings_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the mobile past-timesheets fetch, exposing a DataSet and errors.
    /// </summary>
    public delegate void GetPastTimesheets_MobileCompletedEventHandler(object sender, GetPastTimesheets_MobileCompletedEventArgs e);
    
    public partial class GetPastTimesheets_MobileCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetPastTimesheets_MobileCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetAllocatedTransactions completion, with a DataSet and errors.
    /// </summary>
    public delegate void GetAllocatedTransactionsCompletedEventHandler(object sender, GetAllocatedTransactionsCompletedEventArgs e);
    
    public partial class GetAllocatedTransactionsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetAllocatedTransactionsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetExpenseTypes completion, with a DataSet result and errors.
    /// </summary>
    public delegate void GetExpenseTypesCompletedEventHandler(object sender, GetExpenseTypesCompletedEventArgs e);
    
    public partial class GetExpenseTypesCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetExpenseTypesCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the external expense-type fetch, with a DataSet and errors.
    /// </summary>
    public delegate void GetExpenseTypes_ExternalCompletedEventHandler(object sender, GetExpenseTypes_ExternalCompletedEventArgs e);
    
    public partial class GetExpenseTypes_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetExpenseTypes_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetCompanyConfig completion. The configuration comes back as a string in slot 0,
    /// with errors in slot 1.
    /// </summary>
    public delegate void GetCompanyConfigCompletedEventHandler(object sender, GetCompanyConfigCompletedEventArgs e);
    
    public partial class GetCompanyConfigCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetCompanyConfigCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the external company-config fetch in DataTable form, with a DataTable result and
    /// errors.
    /// </summary>
    public delegate void GetCompanyConfigAsDataTable_ExternalCompletedEventHandler(object sender, GetCompanyConfigAsDataTable_ExternalCompletedEventArgs e);
    
    public partial class GetCompanyConfigAsDataTable_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetCompanyConfigAsDataTable_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// Casts slot 0 to DataTable. The sibling config operations return a string instead.
        /// </summary>
        public System.Data.DataTable Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataTable)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the external company-config fetch in string form, with a string result and
    /// errors.
    /// </summary>
    public delegate void GetCompanyConfig_ExternalCompletedEventHandler(object sender, GetCompanyConfig_ExternalCompletedEventArgs e);
    
    public partial class GetCompanyConfig_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetCompanyConfig_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the external overrides fetch, with a DataSet and errors.
    /// </summary>
    public delegate void GetOverrides_ExternalCompletedEventHandler(object sender, GetOverrides_ExternalCompletedEventArgs e);
    
    public partial class GetOverrides_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetOverrides_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetEmployee completion, with a string Result and errors.
    /// </summary>
    public delegate void GetEmployeeCompletedEventHandler(object sender, GetEmployeeCompletedEventArgs e);
    
    public partial class GetEmployeeCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetEmployeeCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the external posting-managers fetch, exposing a DataSet and errors.
    /// </summary>
    public delegate void GetPostingManagers_ExternalCompletedEventHandler(object sender, GetPostingManagers_ExternalCompletedEventArgs e);
    
    public partial class GetPostingManagers_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetPostingManagers_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetPostingManagers completion, with a DataSet and errors.
    /// </summary>
    public delegate void GetPostingManagersCompletedEventHandler(object sender, GetPostingManagersCompletedEventArgs e);
    
    public partial class GetPostingManagersCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetPostingManagersCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetExpensePostingManagers completion, with a DataSet and errors.
    /// </summary>
    public delegate void GetExpensePostingManagersCompletedEventHandler(object sender, GetExpensePostingManagersCompletedEventArgs e);
    
    public partial class GetExpensePostingManagersCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetExpensePostingManagersCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the external expense posting-managers fetch, with a DataSet and errors.
    /// </summary>
    public delegate void GetExpensePostingManagers_ExternalCompletedEventHandler(object sender, GetExpensePostingManagers_ExternalCompletedEventArgs e);
    
    public partial class GetExpensePostingManagers_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetExpensePostingManagers_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the external impersonation list fetch, with a DataSet result and errors.
    /// </summary>
    public delegate void GetEmployeesUserCanImpersonate_ExternalCompletedEventHandler(object sender, GetEmployeesUserCanImpersonate_ExternalCompletedEventArgs e);
    
    public partial class GetEmployeesUserCanImpersonate_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetEmployeesUserCanImpersonate_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetEmployeeMergeData completion, with a DataSet and errors.
    /// </summary>
    public delegate void GetEmployeeMergeDataCompletedEventHandler(object sender, GetEmployeeMergeDataCompletedEventArgs e);
    
    public partial class GetEmployeeMergeDataCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetEmployeeMergeDataCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetEmployeeByUserNumber completion, with a string result and errors.
    /// </summary>
    public delegate void GetEmployeeByUserNumberCompletedEventHandler(object sender, GetEmployeeByUserNumberCompletedEventArgs e);
    
    public partial class GetEmployeeByUserNumberCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetEmployeeByUserNumberCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for SaveWeeklyTimesheet completion, exposing a bool.
    /// </summary>
    public delegate void SaveWeeklyTimesheetCompletedEventHandler(object sender, SaveWeeklyTimesheetCompletedEventArgs e);
    
    public partial class SaveWeeklyTimesheetCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal SaveWeeklyTimesheetCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for the external weekly-timesheet save, with a single bool.
    /// </summary>
    public delegate void SaveWeeklyTimesheet_ExternalCompletedEventHandler(object sender, SaveWeeklyTimesheet_ExternalCompletedEventArgs e);
    
    public partial class SaveWeeklyTimesheet_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal SaveWeeklyTimesheet_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for ValidateMoveToWeeklyTimesheetReview completion, with three slots: a bool, a
    /// validationErrors string, an errors bool.
    /// </summary>
    public delegate void ValidateMoveToWeeklyTimesheetReviewCompletedEventHandler(object sender, ValidateMoveToWeeklyTimesheetReviewCompletedEventArgs e);
    
    public partial class ValidateMoveToWeeklyTimesheetReviewCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ValidateMoveToWeeklyTimesheetReviewCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public string validationErrors { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[1])); } }
        /// <summary>
        /// errors is slot 2 here, after the validationErrors string.
        /// </summary>
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[2])); } }
    }
    
    /// <summary>
    /// Handler for HasWeeklyTimesheetData completion, exposing a bool.
    /// </summary>
    public delegate void HasWeeklyTimesheetDataCompletedEventHandler(object sender, HasWeeklyTimesheetDataCompletedEventArgs e);
    
    public partial class HasWeeklyTimesheetDataCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal HasWeeklyTimesheetDataCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for ReviewWeeklyTimesheet completion. It has a DataTable result, a hasApportionment
    /// bool in slot 1, and an errors bool in slot 2.
    /// </summary>
    public delegate void ReviewWeeklyTimesheetCompletedEventHandler(object sender, ReviewWeeklyTimesheetCompletedEventArgs e);
    
    public partial class ReviewWeeklyTimesheetCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ReviewWeeklyTimesheetCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// Casts slot 0 to DataTable after the failure check.
        /// </summary>
        public System.Data.DataTable Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataTable)(this.results[0])); } }
        /// <summary>
        /// hasApportionment is the bool in slot 1.
        /// </summary>
        public bool hasApportionment { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
        /// <summary>
        /// errors comes from slot 2, after hasApportionment.
        /// </summary>
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[2])); } }
    }
    
    /// <summary>
    /// Handler for the external weekly-timesheet review. Only the DataTable in slot 0 is exposed.
    /// </summary>
    public delegate void ReviewWeeklyTimesheet_ExternalCompletedEventHandler(object sender, ReviewWeeklyTimesheet_ExternalCompletedEventArgs e);
    
    public partial class ReviewWeeklyTimesheet_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ReviewWeeklyTimesheet_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataTable Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataTable)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for the second external review variant. It has the DataTable and hasApportionment,
    /// but no errors slot.
    /// </summary>
    public delegate void ReviewWeeklyTimesheet_External_BCompletedEventHandler(object sender, ReviewWeeklyTimesheet_External_BCompletedEventArgs e);
    
    public partial class ReviewWeeklyTimesheet_External_BCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ReviewWeeklyTimesheet_External_BCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataTable Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataTable)(this.results[0])); } }
        /// <summary>
        /// hasApportionment reads slot 1, the last slot in this layout.
        /// </summary>
        public bool hasApportionment { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for SubmitWeeklyTimesheet completion. A bool result, then validation and posting
    /// error strings in slots 1 and 2.
    /// </summary>
    public delegate void SubmitWeeklyTimesheetCompletedEventHandler(object sender, SubmitWeeklyTimesheetCompletedEventArgs e);
    
    public partial class SubmitWeeklyTimesheetCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal SubmitWeeklyTimesheetCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public string validationErrors { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[1])); } }
        /// <summary>
        /// postingErrors reads slot 2 after RaiseExceptionIfNecessary.
        /// </summary>
        public string postingErrors { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[2])); } }
    }
    
    /// <summary>
    /// Handler for the external weekly-timesheet submission, where validationErrors arrives as a
    /// DataTable.
    /// </summary>
    public delegate void SubmitWeeklyTimesheet_ExternalCompletedEventHandler(object sender, SubmitWeeklyTimesheet_ExternalCompletedEventArgs e);
    
    public partial class SubmitWeeklyTimesheet_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal SubmitWeeklyTimesheet_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        /// <summary>
        /// Casts slot 1 to DataTable, unlike the string in the non-external form.
        /// </summary>
        public System.Data.DataTable validationErrors { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataTable)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetUiStrings completion, exposing one DataTable.
    /// </summary>
    public delegate void GetUiStringsCompletedEventHandler(object sender, GetUiStringsCompletedEventArgs e);
    
    public partial class GetUiStringsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetUiStringsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataTable Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataTable)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for the second external weekly submission variant, whose validationErrors is a
    /// string array.
    /// </summary>
    public delegate void SubmitWeeklyTimesheet_External_BCompletedEventHandler(object sender, SubmitWeeklyTimesheet_External_BCompletedEventArgs e);
    
    public partial class SubmitWeeklyTimesheet_External_BCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal SubmitWeeklyTimesheet_External_BCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        /// <summary>
        /// Slot 1 cast to string[], the third representation of validation errors across the submit
        /// variants.
        /// </summary>
        public string[] validationErrors { get { this.RaiseExceptionIfNecessary(); return ((string[])(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for RejectWeeklyTimesheet completion, with a bool Result.
    /// </summary>
    public delegate void RejectWeeklyTimesheetCompletedEventHandler(object sender, RejectWeeklyTimesheetCompletedEventArgs e);
    
    public partial class RejectWeeklyTimesheetCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal RejectWeeklyTimesheetCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for the external weekly-timesheet rejection, exposing a bool.
    /// </summary>
    public delegate void RejectWeeklyTimesheet_ExternalCompletedEventHandler(object sender, RejectWeeklyTimesheet_ExternalCompletedEventArgs e);
    
    public partial class RejectWeeklyTimesheet_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal RejectWeeklyTimesheet_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for SaveAdHocPostings completion, with a single bool.
    /// </summary>
    public delegate void SaveAdHocPostingsCompletedEventHandler(object sender, SaveAdHocPostingsCompletedEventArgs e);
    
    public partial class SaveAdHocPostingsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal SaveAdHocPostingsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for the external ad hoc save, with a bool Result.
    /// </summary>
    public delegate void SaveAdHocPostings_ExternalCompletedEventHandler(object sender, SaveAdHocPostings_ExternalCompletedEventArgs e);
    
    public partial class SaveAdHocPostings_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal SaveAdHocPostings_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for SendEmail completion, exposing the bool outcome.
    /// </summary>
    public delegate void SendEmailCompletedEventHandler(object sender, SendEmailCompletedEventArgs e);
    
    public partial class SendEmailCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal SendEmailCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for GetLatestProgramUpdate completion. Result is an XmlNode, with errors in slot 1.
    /// </summary>
    public delegate void GetLatestProgramUpdateCompletedEventHandler(object sender, GetLatestProgramUpdateCompletedEventArgs e);
    
    public partial class GetLatestProgramUpdateCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetLatestProgramUpdateCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// Casts slot 0 to XmlNode. The serializer returns raw XML there, not a typed object.
        /// </summary>
        public System.Xml.XmlNode Result { get { this.RaiseExceptionIfNecessary(); return ((System.Xml.XmlNode)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for HashAllPasswords completion, with a bool Result only.
    /// </summary>
    public delegate void HashAllPasswordsCompletedEventHandler(object sender, HashAllPasswordsCompletedEventArgs e);
    
    public partial class HashAllPasswordsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal HashAllPasswordsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for RegisterInitalCompanyDetails completion, exposing one bool.
    /// </summary>
    public delegate void RegisterInitalCompanyDetailsCompletedEventHandler(object sender, RegisterInitalCompanyDetailsCompletedEventArgs e);
    
    public partial class RegisterInitalCompanyDetailsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal RegisterInitalCompanyDetailsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for RegisterInitialCompanyDetails2 completion. It has five slots: a bool, then four
    /// strings.
    /// </summary>
    public delegate void RegisterInitialCompanyDetails2CompletedEventHandler(object sender, RegisterInitialCompanyDetails2CompletedEventArgs e);
    
    public partial class RegisterInitialCompanyDetails2CompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal RegisterInitialCompanyDetails2CompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// The bool outcome from slot 0.
        /// </summary>
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        /// <summary>
        /// NewCompanyNumber is the string in slot 1.
        /// </summary>
        public string NewCompanyNumber { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[1])); } }
        /// <summary>
        /// NewCompanyCode is slot 2.
        /// </summary>
        public string NewCompanyCode { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[2])); } }
        /// <summary>
        /// NewRegistrationNumber is slot 3.
        /// </summary>
        public string NewRegistrationNumber { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[3])); } }
        /// <summary>
        /// ReturnInfo is slot 4, the last one. Each property repeats the failure check before
        /// indexing.
        /// </summary>
        public string ReturnInfo { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[4])); } }
    }
    
    /// <summary>
    /// Handler for SetDocumentContent completion, with a bool Result.
    /// </summary>
    public delegate void SetDocumentContentCompletedEventHandler(object sender, SetDocumentContentCompletedEventArgs e);
    
    public partial class SetDocumentContentCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal SetDocumentContentCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler type pairing with aCompletedEventArgs, which exposes a DataSet in slot 0 and a bool
    /// in slot 1 named a2.
    /// </summary>
    public delegate void aCompletedEventHandler(object sender, aCompletedEventArgs e);
    
    public partial class aCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal aCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// Casts slot 0 to DataSet after RaiseExceptionIfNecessary.
        /// </summary>
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        /// <summary>
        /// a2 unboxes slot 1 as bool.
        /// </summary>
        public bool a2 { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler type pairing with bCompletedEventArgs, with the same DataSet-then-bool layout, the
    /// bool exposed as b2.
    /// </summary>
    public delegate void bCompletedEventHandler(object sender, bCompletedEventArgs e);
    
    public partial class bCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal bCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        /// <summary>
        /// b2 reads slot 1 as bool after the failure check.
        /// </summary>
        public bool b2 { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler type pairing with cCompletedEventArgs, which exposes only a bool from slot 0.
    /// </summary>
    public delegate void cCompletedEventHandler(object sender, cCompletedEventArgs e);
    
    public partial class cCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal cCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for LogError completion, with a single bool Result.
    /// </summary>
    public delegate void LogErrorCompletedEventHandler(object sender, LogErrorCompletedEventArgs e);
    
    public partial class LogErrorCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal LogErrorCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler type pairing with dCompletedEventArgs. Its three slots hold a bool, an int named d4,
    /// and an untyped object named d5.
    /// </summary>
    public delegate void dCompletedEventHandler(object sender, dCompletedEventArgs e);
    
    public partial class dCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal dCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        /// <summary>
        /// d4 unboxes slot 1 as int. Unboxing throws InvalidCastException if the slot holds any
        /// other boxed type.
        /// </summary>
        public int d4 { get { this.RaiseExceptionIfNecessary(); return ((int)(this.results[1])); } }
        /// <summary>
        /// d5 returns slot 2 as a plain object, so the caller must cast to whatever type the
        /// serializer produced.
        /// </summary>
        public object d5 { get { this.RaiseExceptionIfNecessary(); return ((object)(this.results[2])); } }
    }
    
    /// <summary>
    /// Handler type pairing with eCompletedEventArgs. Slot 0 is an untyped object Result and slot 1
    /// a bool named e2.
    /// </summary>
    public delegate void eCompletedEventHandler(object sender, eCompletedEventArgs e);
    
    public partial class eCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal eCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// Result is returned as object with no conversion. The caller must cast it.
        /// </summary>
        public object Result { get { this.RaiseExceptionIfNecessary(); return ((object)(this.results[0])); } }
        /// <summary>
        /// e2 reads the bool in slot 1.
        /// </summary>
        public bool e2 { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler type pairing with fCompletedEventArgs, which exposes a bool from slot 0 only.
    /// </summary>
    public delegate void fCompletedEventHandler(object sender, fCompletedEventArgs e);
    
    public partial class fCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal fCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler type pairing with gCompletedEventArgs: a bool Result and a bool g2 in slot 1.
    /// </summary>
    public delegate void gCompletedEventHandler(object sender, gCompletedEventArgs e);
    
    public partial class gCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal gCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public bool g2 { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler type pairing with hCompletedEventArgs: a bool Result and a bool h4 in slot 1.
    /// </summary>
    public delegate void hCompletedEventHandler(object sender, hCompletedEventArgs e);
    
    public partial class hCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal hCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public bool h4 { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler type pairing with iCompletedEventArgs. It has three slots: a bool, an int array
    /// named i4, and an object named i5.
    /// </summary>
    public delegate void iCompletedEventHandler(object sender, iCompletedEventArgs e);
    
    public partial class iCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal iCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        /// <summary>
        /// i4 casts slot 1 to int[]. A reference cast, so a null slot gives null rather than an
        /// exception.
        /// </summary>
        public int[] i4 { get { this.RaiseExceptionIfNecessary(); return ((int[])(this.results[1])); } }
        /// <summary>
        /// i5 hands back slot 2 untyped.
        /// </summary>
        public object i5 { get { this.RaiseExceptionIfNecessary(); return ((object)(this.results[2])); } }
    }
    
    /// <summary>
    /// Handler for Authenticate completion, with a string Result only.
    /// </summary>
    public delegate void AuthenticateCompletedEventHandler(object sender, AuthenticateCompletedEventArgs e);
    
    public partial class AuthenticateCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal AuthenticateCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for AuthenticateWithLogging completion, exposing a string.
    /// </summary>
    public delegate void AuthenticateWithLoggingCompletedEventHandler(object sender, AuthenticateWithLoggingCompletedEventArgs e);
    
    public partial class AuthenticateWithLoggingCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal AuthenticateWithLoggingCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for the app-version variant of AuthenticateWithLogging, with a string Result.
    /// </summary>
    public delegate void AuthenticateWithLoggingIncludingAppVersionCompletedEventHandler(object sender, AuthenticateWithLoggingIncludingAppVersionCompletedEventArgs e);
    
    public partial class AuthenticateWithLoggingIncludingAppVersionCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal AuthenticateWithLoggingIncludingAppVersionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for AuthenticateWithLogging2 completion, with a single string.
    /// </summary>
    public delegate void AuthenticateWithLogging2CompletedEventHandler(object sender, AuthenticateWithLogging2CompletedEventArgs e);
    
    public partial class AuthenticateWithLogging2CompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal AuthenticateWithLogging2CompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for CheckForExistingSession completion, exposing a bool.
    /// </summary>
    public delegate void CheckForExistingSessionCompletedEventHandler(object sender, CheckForExistingSessionCompletedEventArgs e);
    
    public partial class CheckForExistingSessionCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal CheckForExistingSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for PreAuthenticateConfig completion, with a string Result.
    /// </summary>
    public delegate void PreAuthenticateConfigCompletedEventHandler(object sender, PreAuthenticateConfigCompletedEventArgs e);
    
    public partial class PreAuthenticateConfigCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal PreAuthenticateConfigCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for AuthenticateAsLoginResponseObject completion, whose Result is a cslLoginResponse
    /// object, not a string.
    /// </summary>
    public delegate void AuthenticateAsLoginResponseObjectCompletedEventHandler(object sender, AuthenticateAsLoginResponseObjectCompletedEventArgs e);
    
    public partial class AuthenticateAsLoginResponseObjectCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal AuthenticateAsLoginResponseObjectCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// Casts slot 0 to cslLoginResponse after RaiseExceptionIfNecessary.
        /// </summary>
        public cslLoginResponse Result { get { this.RaiseExceptionIfNecessary(); return ((cslLoginResponse)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for CloseAuthenticatedSession completion. Plain AsyncCompletedEventArgs, since the
    /// operation returns no value.
    /// </summary>
    public delegate void CloseAuthenticatedSessionCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);
    
    /// <summary>
    /// Handler for ValidateAuthenticatedSession completion, also resultless, so only Error,
    /// Cancelled and UserState are available.
    /// </summary>
    public delegate void ValidateAuthenticatedSessionCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);
    
    /// <summary>
    /// Handler for GetClientRegistrationData completion, with a string Result and a bool in slot 1
    /// spelled Errors with a capital E.
    /// </summary>
    public delegate void GetClientRegistrationDataCompletedEventHandler(object sender, GetClientRegistrationDataCompletedEventArgs e);
    
    public partial class GetClientRegistrationDataCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetClientRegistrationDataCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
        /// <summary>
        /// The capitalised Errors property reads slot 1. Code expecting the lower-case errors name
        /// used elsewhere will not find it here.
        /// </summary>
        public bool Errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the external password change, with a bool Result.
    /// </summary>
    public delegate void ChangeUserPassword_ExternalCompletedEventHandler(object sender, ChangeUserPassword_ExternalCompletedEventArgs e);
    
    public partial class ChangeUserPassword_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ChangeUserPassword_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for the external forgotten-password request, exposing a bool.
    /// </summary>
    public delegate void ForgottenPassword_ExternalCompletedEventHandler(object sender, ForgottenPassword_ExternalCompletedEventArgs e);
    
    public partial class ForgottenPassword_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ForgottenPassword_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for the validating external password change, whose Result is a
    /// cslPasswordChangeResponse.
    /// </summary>
    public delegate void ChangeUserPasswordWithValidation_ExternalCompletedEventHandler(object sender, ChangeUserPasswordWithValidation_ExternalCompletedEventArgs e);
    
    public partial class ChangeUserPasswordWithValidation_ExternalCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ChangeUserPasswordWithValidation_ExternalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// Casts slot 0 to cslPasswordChangeResponse.
        /// </summary>
        public cslPasswordChangeResponse Result { get { this.RaiseExceptionIfNecessary(); return ((cslPasswordChangeResponse)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for LogNewDataExport completion, with a bool result plus ExportTitle and NewExportId
    /// strings in slots 1 and 2.
    /// </summary>
    public delegate void LogNewDataExportCompletedEventHandler(object sender, LogNewDataExportCompletedEventArgs e);
    
    public partial class LogNewDataExportCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal LogNewDataExportCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        /// <summary>
        /// ExportTitle reads slot 1 as a string.
        /// </summary>
        public string ExportTitle { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[1])); } }
        /// <summary>
        /// NewExportId reads slot 2 as a string, not a number.
        /// </summary>
        public string NewExportId { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[2])); } }
    }
    
    /// <summary>
    /// Handler for StartDataExport completion, exposing a bool.
    /// </summary>
    public delegate void StartDataExportCompletedEventHandler(object sender, StartDataExportCompletedEventArgs e);
    
    public partial class StartDataExportCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal StartDataExportCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for GetDataExportDefinitions completion, whose Result is a cslDataExportDefinition
    /// array.
    /// </summary>
    public delegate void GetDataExportDefinitionsCompletedEventHandler(object sender, GetDataExportDefinitionsCompletedEventArgs e);
    
    public partial class GetDataExportDefinitionsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetDataExportDefinitionsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// Casts slot 0 to cslDataExportDefinition[] after the failure check.
        /// </summary>
        public cslDataExportDefinition[] Result { get { this.RaiseExceptionIfNecessary(); return ((cslDataExportDefinition[])(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for RequestExportFile completion, with a bool Result.
    /// </summary>
    public delegate void RequestExportFileCompletedEventHandler(object sender, RequestExportFileCompletedEventArgs e);
    
    public partial class RequestExportFileCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal RequestExportFileCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for DeleteExportFile completion, exposing a bool.
    /// </summary>
    public delegate void DeleteExportFileCompletedEventHandler(object sender, DeleteExportFileCompletedEventArgs e);
    
    public partial class DeleteExportFileCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal DeleteExportFileCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for GetPostcodeLookupApiKey completion, whose Result is a PostcodeLookupApiData
    /// object.
    /// </summary>
    public delegate void GetPostcodeLookupApiKeyCompletedEventHandler(object sender, GetPostcodeLookupApiKeyCompletedEventArgs e);
    
    public partial class GetPostcodeLookupApiKeyCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetPostcodeLookupApiKeyCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// Casts slot 0 to PostcodeLookupApiData.
        /// </summary>
        public PostcodeLookupApiData Result { get { this.RaiseExceptionIfNecessary(); return ((PostcodeLookupApiData)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for UploadLocalErrorLog completion, with a single bool.
    /// </summary>
    public delegate void UploadLocalErrorLogCompletedEventHandler(object sender, UploadLocalErrorLogCompletedEventArgs e);
    
    public partial class UploadLocalErrorLogCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal UploadLocalErrorLogCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for GetApplicationData completion, with a string result and errors.
    /// </summary>
    public delegate void GetApplicationDataCompletedEventHandler(object sender, GetApplicationDataCompletedEventArgs e);
    
    public partial class GetApplicationDataCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetApplicationDataCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for TestResponse completion, exposing a string.
    /// </summary>
    public delegate void TestResponseCompletedEventHandler(object sender, TestResponseCompletedEventArgs e);
    
    public partial class TestResponseCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal TestResponseCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for GetLatestProgramVersion completion. It has a string array result, a
    /// versionInfoFileExists bool in slot 1, and errors in slot 2.
    /// </summary>
    public delegate void GetLatestProgramVersionCompletedEventHandler(object sender, GetLatestProgramVersionCompletedEventArgs e);
    
    public partial class GetLatestProgramVersionCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetLatestProgramVersionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// Casts slot 0 to string[].
        /// </summary>
        public string[] Result { get { this.RaiseExceptionIfNecessary(); return ((string[])(this.results[0])); } }
        /// <summary>
        /// versionInfoFileExists is the bool in slot 1.
        /// </summary>
        public bool versionInfoFileExists { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
        /// <summary>
        /// errors comes from slot 2 because versionInfoFileExists occupies slot 1.
        /// </summary>
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[2])); } }
    }
    
    /// <summary>
    /// Handler type for the KeepAliveCompleted event raised by OnKeepAliveOperationCompleted.
    /// KeepAlive returns nothing, so plain AsyncCompletedEventArgs is used.
    /// </summary>
    public delegate void KeepAliveCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);
    
    /// <summary>
    /// Handler for DownloadCustomResources completion, with no result value, only error,
    /// cancellation and userState.
    /// </summary>
    public delegate void DownloadCustomResourcesCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);
    
    /// <summary>
    /// Handler for GetUpdateInstaller completion. Like KeepAlive, it carries no result slots.
    /// </summary>
    public delegate void GetUpdateInstallerCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);
    
    /// <summary>
    /// Handler for the by-job-level employee-audit query, returning an AssociatedEmployeeData array
    /// from slot 0.
    /// </summary>
    public delegate void QUARIZOEmployeeAudit_GetEmployeesForJobLevelCompletedEventHandler(object sender, QUARIZOEmployeeAudit_GetEmployeesForJobLevelCompletedEventArgs e);
    
    public partial class QUARIZOEmployeeAudit_GetEmployeesForJobLevelCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal QUARIZOEmployeeAudit_GetEmployeesForJobLevelCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// Casts slot 0 to AssociatedEmployeeData[], matching the other employee-audit list
        /// queries.
        /// </summary>
        public AssociatedEmployeeData[] Result { get { this.RaiseExceptionIfNecessary(); return ((AssociatedEmployeeData[])(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for ChangeCostDefaultStatus completion, exposing a bool.
    /// </summary>
    public delegate void ChangeCostDefaultStatusCompletedEventHandler(object sender, ChangeCostDefaultStatusCompletedEventArgs e);
    
    public partial class ChangeCostDefaultStatusCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ChangeCostDefaultStatusCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for SaveWorkType completion, with a single bool.
    /// </summary>
    public delegate void SaveWorkTypeCompletedEventHandler(object sender, SaveWorkTypeCompletedEventArgs e);
    
    public partial class SaveWorkTypeCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal SaveWorkTypeCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for ChangeWorkTypeStatus completion, with a bool Result.
    /// </summary>
    public delegate void ChangeWorkTypeStatusCompletedEventHandler(object sender, ChangeWorkTypeStatusCompletedEventArgs e);
    
    public partial class ChangeWorkTypeStatusCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ChangeWorkTypeStatusCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for GetDepartmentData completion, with a string result and errors.
    /// </summary>
    public delegate void GetDepartmentDataCompletedEventHandler(object sender, GetDepartmentDataCompletedEventArgs e);
    
    public partial class GetDepartmentDataCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetDepartmentDataCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for ChangeDepartmentStatus completion, exposing a bool.
    /// </summary>
    public delegate void ChangeDepartmentStatusCompletedEventHandler(object sender, ChangeDepartmentStatusCompletedEventArgs e);
    
    public partial class ChangeDepartmentStatusCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ChangeDepartmentStatusCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for the weekly-timesheet blockout validation, with a string array result and errors.
    /// </summary>
    public delegate void ValidatePostingBlockouts_WeeklyTimesheetCompletedEventHandler(object sender, ValidatePostingBlockouts_WeeklyTimesheetCompletedEventArgs e);
    
    public partial class ValidatePostingBlockouts_WeeklyTimesheetCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ValidatePostingBlockouts_WeeklyTimesheetCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// Casts slot 0 to string[]. An empty array and null are distinct outcomes for callers to
        /// handle.
        /// </summary>
        public string[] Result { get { this.RaiseExceptionIfNecessary(); return ((string[])(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the ad hoc timesheet blockout validation, with the same string array plus errors
    /// layout.
    /// </summary>
    public delegate void ValidatePostingBlockouts_AdhocTimesheetCompletedEventHandler(object sender, ValidatePostingBlockouts_AdhocTimesheetCompletedEventArgs e);
    
    public partial class ValidatePostingBlockouts_AdhocTimesheetCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ValidatePostingBlockouts_AdhocTimesheetCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public string[] Result { get { this.RaiseExceptionIfNecessary(); return ((string[])(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for ChangeExpenseClaimStatus completion, with a bool Result.
    /// </summary>
    public delegate void ChangeExpenseClaimStatusCompletedEventHandler(object sender, ChangeExpenseClaimStatusCompletedEventArgs e);
    
    public partial class ChangeExpenseClaimStatusCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ChangeExpenseClaimStatusCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for GetLiveTransaction completion, with a string result and errors.
    /// </summary>
    public delegate void GetLiveTransactionCompletedEventHandler(object sender, GetLiveTransactionCompletedEventArgs e);
    
    public partial class GetLiveTransactionCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetLiveTransactionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for NegateTransaction completion, exposing a bool.
    /// </summary>
    public delegate void NegateTransactionCompletedEventHandler(object sender, NegateTransactionCompletedEventArgs e);
    
    public partial class NegateTransactionCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal NegateTransactionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for GetWeeklyTimePostings completion, whose only Result is a DataTable.
    /// </summary>
    public delegate void GetWeeklyTimePostingsCompletedEventHandler(object sender, GetWeeklyTimePostingsCompletedEventArgs e);
    
    public partial class GetWeeklyTimePostingsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetWeeklyTimePostingsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataTable Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataTable)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for SaveWeeklyTimePostings completion, with a single bool.
    /// </summary>
    public delegate void SaveWeeklyTimePostingsCompletedEventHandler(object sender, SaveWeeklyTimePostingsCompletedEventArgs e);
    
    public partial class SaveWeeklyTimePostingsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal SaveWeeklyTimePostingsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for TransferWeeklyTimePostings completion, with a bool Result.
    /// </summary>
    public delegate void TransferWeeklyTimePostingsCompletedEventHandler(object sender, TransferWeeklyTimePostingsCompletedEventArgs e);
    
    public partial class TransferWeeklyTimePostingsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal TransferWeeklyTimePostingsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for PostPreviewInvoice completion. It has three slots: a bool, an int batchNumber,
    /// and a string invoiceNumber.
    /// </summary>
    public delegate void PostPreviewInvoiceCompletedEventHandler(object sender, PostPreviewInvoiceCompletedEventArgs e);
    
    public partial class PostPreviewInvoiceCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal PostPreviewInvoiceCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        /// <summary>
        /// batchNumber unboxes slot 1 as int.
        /// </summary>
        public int batchNumber { get { this.RaiseExceptionIfNecessary(); return ((int)(this.results[1])); } }
        /// <summary>
        /// invoiceNumber is slot 2, typed as a string.
        /// </summary>
        public string invoiceNumber { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[2])); } }
    }
    
    /// <summary>
    /// Handler for PostInvoice2 completion, with the same bool, batchNumber, invoiceNumber layout
    /// as the preview.
    /// </summary>
    public delegate void PostInvoice2CompletedEventHandler(object sender, PostInvoice2CompletedEventArgs e);
    
    public partial class PostInvoice2CompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal PostInvoice2CompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public int batchNumber { get { this.RaiseExceptionIfNecessary(); return ((int)(this.results[1])); } }
        public string invoiceNumber { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[2])); } }
    }
    
    /// <summary>
    /// Handler for PostInvoice3 completion, again with a bool, an int batch number and a string
    /// invoice number in slots 0 to 2.
    /// </summary>
    public delegate void PostInvoice3CompletedEventHandler(object sender, PostInvoice3CompletedEventArgs e);
    
    public partial class PostInvoice3CompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal PostInvoice3CompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public int batchNumber { get { this.RaiseExceptionIfNecessary(); return ((int)(this.results[1])); } }
        public string invoiceNumber { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[2])); } }
    }
    
    /// <summary>
    /// Handler for TestForAllocation completion, with a bool result and errors.
    /// </summary>
    public delegate void TestForAllocationCompletedEventHandler(object sender, TestForAllocationCompletedEventArgs e);
    
    public partial class TestForAllocationCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal TestForAllocationCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for DeleteInvoice completion, with a bool result and errors.
    /// </summary>
    public delegate void DeleteInvoiceCompletedEventHandler(object sender, DeleteInvoiceCompletedEventArgs e);
    
    public partial class DeleteInvoiceCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal DeleteInvoiceCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for IsExported completion, exposing a bool result and errors.
    /// </summary>
    public delegate void IsExportedCompletedEventHandler(object sender, IsExportedCompletedEventArgs e);
    
    public partial class IsExportedCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal IsExportedCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetInvoiceYear completion, with an int Result and errors.
    /// </summary>
    public delegate void GetInvoiceYearCompletedEventHandler(object sender, GetInvoiceYearCompletedEventArgs e);
    
    public partial class GetInvoiceYearCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetInvoiceYearCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// Unboxes slot 0 as int after the failure check.
        /// </summary>
        public int Result { get { this.RaiseExceptionIfNecessary(); return ((int)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetInvoiceOrDraft completion, with a string result and errors.
    /// </summary>
    public delegate void GetInvoiceOrDraftCompletedEventHandler(object sender, GetInvoiceOrDraftCompletedEventArgs e);
    
    public partial class GetInvoiceOrDraftCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetInvoiceOrDraftCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetInvoiceMergeData completion, with a DataSet and errors.
    /// </summary>
    public delegate void GetInvoiceMergeDataCompletedEventHandler(object sender, GetInvoiceMergeDataCompletedEventArgs e);
    
    public partial class GetInvoiceMergeDataCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetInvoiceMergeDataCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for ExportInvoices completion. Result is a byte array, the binary payload
    /// deserialized from the reply, with errors in slot 1.
    /// </summary>
    public delegate void ExportInvoicesCompletedEventHandler(object sender, ExportInvoicesCompletedEventArgs e);
    
    public partial class ExportInvoicesCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ExportInvoicesCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// Casts slot 0 to byte[]. A null reference cast passes through as null.
        /// </summary>
        public byte[] Result { get { this.RaiseExceptionIfNecessary(); return ((byte[])(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetStatementMergeData completion, with a DataSet and errors.
    /// </summary>
    public delegate void GetStatementMergeDataCompletedEventHandler(object sender, GetStatementMergeDataCompletedEventArgs e);
    
    public partial class GetStatementMergeDataCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetStatementMergeDataCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetStandardDocument completion, with a string result and errors.
    /// </summary>
    public delegate void GetStandardDocumentCompletedEventHandler(object sender, GetStandardDocumentCompletedEventArgs e);
    
    public partial class GetStandardDocumentCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetStandardDocumentCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetStandardDocumentContent completion, whose Result is a byte array, with errors
    /// in slot 1.
    /// </summary>
    public delegate void GetStandardDocumentContentCompletedEventHandler(object sender, GetStandardDocumentContentCompletedEventArgs e);
    
    public partial class GetStandardDocumentContentCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetStandardDocumentContentCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public byte[] Result { get { this.RaiseExceptionIfNecessary(); return ((byte[])(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for SaveStandardDocumentContent completion, with a single bool.
    /// </summary>
    public delegate void SaveStandardDocumentContentCompletedEventHandler(object sender, SaveStandardDocumentContentCompletedEventArgs e);
    
    public partial class SaveStandardDocumentContentCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal SaveStandardDocumentContentCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for CopyStandardDocument completion, exposing a bool.
    /// </summary>
    public delegate void CopyStandardDocumentCompletedEventHandler(object sender, CopyStandardDocumentCompletedEventArgs e);
    
    public partial class CopyStandardDocumentCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal CopyStandardDocumentCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for DeleteDocument completion, with a bool result and errors.
    /// </summary>
    public delegate void DeleteDocumentCompletedEventHandler(object sender, DeleteDocumentCompletedEventArgs e);
    
    public partial class DeleteDocumentCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal DeleteDocumentCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetDocument completion, with a string Result and errors.
    /// </summary>
    public delegate void GetDocumentCompletedEventHandler(object sender, GetDocumentCompletedEventArgs e);
    
    public partial class GetDocumentCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetDocumentCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetDocumentContent completion, with a byte array result and errors.
    /// </summary>
    public delegate void GetDocumentContentCompletedEventHandler(object sender, GetDocumentContentCompletedEventArgs e);
    
    public partial class GetDocumentContentCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetDocumentContentCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public byte[] Result { get { this.RaiseExceptionIfNecessary(); return ((byte[])(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for AddStandardDocument completion, with a bool Result.
    /// </summary>
    public delegate void AddStandardDocumentCompletedEventHandler(object sender, AddStandardDocumentCompletedEventArgs e);
    
    public partial class AddStandardDocumentCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal AddStandardDocumentCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for AddDocument completion, exposing a single bool.
    /// </summary>
    public delegate void AddDocumentCompletedEventHandler(object sender, AddDocumentCompletedEventArgs e);
    
    public partial class AddDocumentCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal AddDocumentCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for AddDocumentGetDocID completion. Result is a string, not a numeric id.
    /// </summary>
    public delegate void AddDocumentGetDocIDCompletedEventHandler(object sender, AddDocumentGetDocIDCompletedEventArgs e);
    
    public partial class AddDocumentGetDocIDCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal AddDocumentGetDocIDCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for CloneDocument completion, with a bool result and an int id in slot 1.
    /// </summary>
    public delegate void CloneDocumentCompletedEventHandler(object sender, CloneDocumentCompletedEventArgs e);
    
    public partial class CloneDocumentCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal CloneDocumentCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        /// <summary>
        /// id unboxes slot 1 as int after RaiseExceptionIfNecessary.
        /// </summary>
        public int id { get { this.RaiseExceptionIfNecessary(); return ((int)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for SaveDocumentContent completion, with a bool Result.
    /// </summary>
    public delegate void SaveDocumentContentCompletedEventHandler(object sender, SaveDocumentContentCompletedEventArgs e);
    
    public partial class SaveDocumentContentCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal SaveDocumentContentCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for SaveDocumentObjectCode completion, exposing a bool.
    /// </summary>
    public delegate void SaveDocumentObjectCodeCompletedEventHandler(object sender, SaveDocumentObjectCodeCompletedEventArgs e);
    
    public partial class SaveDocumentObjectCodeCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal SaveDocumentObjectCodeCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for GetResourceScheduleInfo completion, with a byte array result and errors.
    /// </summary>
    public delegate void GetResourceScheduleInfoCompletedEventHandler(object sender, GetResourceScheduleInfoCompletedEventArgs e);
    
    public partial class GetResourceScheduleInfoCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetResourceScheduleInfoCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public byte[] Result { get { this.RaiseExceptionIfNecessary(); return ((byte[])(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for TransferToWeeklyTimePostings completion, with a single bool.
    /// </summary>
    public delegate void TransferToWeeklyTimePostingsCompletedEventHandler(object sender, TransferToWeeklyTimePostingsCompletedEventArgs e);
    
    public partial class TransferToWeeklyTimePostingsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal TransferToWeeklyTimePostingsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for SaveResource completion, exposing the bool outcome.
    /// </summary>
    public delegate void SaveResourceCompletedEventHandler(object sender, SaveResourceCompletedEventArgs e);
    
    public partial class SaveResourceCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal SaveResourceCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for ChangeDepartmentMappingFilterStatus completion, with a bool result and errors.
    /// </summary>
    public delegate void ChangeDepartmentMappingFilterStatusCompletedEventHandler(object sender, ChangeDepartmentMappingFilterStatusCompletedEventArgs e);
    
    public partial class ChangeDepartmentMappingFilterStatusCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ChangeDepartmentMappingFilterStatusCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the by-main-code department mapping change, with the same two-bool layout.
    /// </summary>
    public delegate void ChangeDepartmentMappingFilterStatus_ByMainCodeCompletedEventHandler(object sender, ChangeDepartmentMappingFilterStatus_ByMainCodeCompletedEventArgs e);
    
    public partial class ChangeDepartmentMappingFilterStatus_ByMainCodeCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ChangeDepartmentMappingFilterStatus_ByMainCodeCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for ChangeSubCodeWorkTypeFilterMapping completion, with a bool result and errors.
    /// </summary>
    public delegate void ChangeSubCodeWorkTypeFilterMappingCompletedEventHandler(object sender, ChangeSubCodeWorkTypeFilterMappingCompletedEventArgs e);
    
    public partial class ChangeSubCodeWorkTypeFilterMappingCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ChangeSubCodeWorkTypeFilterMappingCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for the by-sub-code work-type mapping change, with two bools in slots 0 and 1.
    /// </summary>
    public delegate void ChangeSubCodeWorkTypeFilterMapping_BySubCodeCompletedEventHandler(object sender, ChangeSubCodeWorkTypeFilterMapping_BySubCodeCompletedEventArgs e);
    
    public partial class ChangeSubCodeWorkTypeFilterMapping_BySubCodeCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ChangeSubCodeWorkTypeFilterMapping_BySubCodeCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for ApportionmentLinkExists completion, with a bool result and errors.
    /// </summary>
    public delegate void ApportionmentLinkExistsCompletedEventHandler(object sender, ApportionmentLinkExistsCompletedEventArgs e);
    
    public partial class ApportionmentLinkExistsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ApportionmentLinkExistsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for ApportionmentValidateChargeableTimeFlags completion. Result is an int, not a
    /// bool, with errors in slot 1.
    /// </summary>
    public delegate void ApportionmentValidateChargeableTimeFlagsCompletedEventHandler(object sender, ApportionmentValidateChargeableTimeFlagsCompletedEventArgs e);
    
    public partial class ApportionmentValidateChargeableTimeFlagsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal ApportionmentValidateChargeableTimeFlagsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// Unboxes slot 0 as int.
        /// </summary>
        public int Result { get { this.RaiseExceptionIfNecessary(); return ((int)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetApportionmentTimeAllocation completion, with an int result and errors.
    /// </summary>
    public delegate void GetApportionmentTimeAllocationCompletedEventHandler(object sender, GetApportionmentTimeAllocationCompletedEventArgs e);
    
    public partial class GetApportionmentTimeAllocationCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetApportionmentTimeAllocationCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public int Result { get { this.RaiseExceptionIfNecessary(); return ((int)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for UserCodeExists completion, whose Result is a string.
    /// </summary>
    public delegate void UserCodeExistsCompletedEventHandler(object sender, UserCodeExistsCompletedEventArgs e);
    
    public partial class UserCodeExistsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal UserCodeExistsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for MarkToDoListItemAsDone completion, exposing a bool.
    /// </summary>
    public delegate void MarkToDoListItemAsDoneCompletedEventHandler(object sender, MarkToDoListItemAsDoneCompletedEventArgs e);
    
    public partial class MarkToDoListItemAsDoneCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal MarkToDoListItemAsDoneCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }
    
    /// <summary>
    /// Handler for GetPostingSource completion. Result is a TransSourceEnum value, with errors in
    /// slot 1.
    /// </summary>
    public delegate void GetPostingSourceCompletedEventHandler(object sender, GetPostingSourceCompletedEventArgs e);
    
    public partial class GetPostingSourceCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetPostingSourceCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// Unboxes slot 0 as TransSourceEnum. The serializer has already mapped the reply's member
        /// name to the enum value.
        /// </summary>
        public TallyProCommon.TpServer.TransSourceEnum Result { get { this.RaiseExceptionIfNecessary(); return ((TallyProCommon.TpServer.TransSourceEnum)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    /// <summary>
    /// Handler for GetTransactionSource completion, with the source as a string rather than an
    /// enum, plus errors.
    /// </summary>
    public delegate void GetTransactionSourceCompletedEventHandler(object sender, GetTransactionSourceCompletedEventArgs e);
    
    public partial class GetTransactionSourceCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        internal GetTransactionSourceCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
        public bool errors { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }
    
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://cysarel.co.uk/")]
    [System.Xml.Serialization.XmlRootAttribute(Namespace="http://cysarel.co.uk/", IsNullable=false)]
    public partial class cslSoapHeader : System.Web.Services.Protocols.SoapHeader {
        /// <summary>
        /// Serialized as a child element of the SOAP header. A null string is left out of the XML
        /// instead of being sent empty.
        /// </summary>
        public string ApplicationID { get; set; }
        /// <summary>
        /// Header element carrying the program code, set by callers before invoking any
        /// header-bound operation.
        /// </summary>
        public string ProgramCode { get; set; }
        /// <summary>
        /// Header element for the company number. It is a string, so leading zeros or non-digits
        /// pass through unchanged.
        /// </summary>
        public string CompanyNumber { get; set; }
        /// <summary>
        /// Header element for the user number, also kept as a string.
        /// </summary>
        public string UserNumber { get; set; }
        /// <summary>
        /// Header element for the authentication token. It goes out with each call that names
        /// cslSoapHeaderValue in its header attribute.
        /// </summary>
        public string AuthenticationToken { get; set; }
    }
    
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(LoginExtras))]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(MyDetails))]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://cysarel.co.uk/")]
    public partial class cslBoBase {
    }
    
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://cysarel.co.uk/")]
    public partial class LoginExtras : cslBoBase {
    }
    
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://cysarel.co.uk/")]
    public partial class MyDetails : cslBoBase {
    }
    
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://cysarel.co.uk/")]
    public partial class cslLoginResponse {
    }
    
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://cysarel.co.uk/")]
    public partial class cslPasswordChangeResponse {
    }
    
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://cysarel.co.uk/")]
    public partial class cslDataExportDefinition {
    }
    
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://cysarel.co.uk/")]
    public partial class PostcodeLookupApiData {
    }
    
    // Values as LiveTransaction.TransSourceEnum, to which TpWs casts the answer.
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://cysarel.co.uk/")]
    public enum TransSourceEnum {
        /// <summary>
        /// The serializer writes and reads enum members by name, so these numbers matter only when
        /// code casts between the enum and an integer. A name the server sends that is not listed
        /// here makes deserialization throw InvalidOperationException.
        /// </summary>
        Timesheet = 1,
        /// <summary>
        /// Value 2.
        /// </summary>
        ExpenseClaim = 2,
        /// <summary>
        /// Value 3.
        /// </summary>
        Billing = 3,
        /// <summary>
        /// Value 4.
        /// </summary>
        WriteOff = 4,
        /// <summary>
        /// Value 5.
        /// </summary>
        OtherCost = 5,
        /// <summary>
        /// Value 6.
        /// </summary>
        ConsolidatedCost = 6,
        /// <summary>
        /// Value 7.
        /// </summary>
        ConsolidatedBilling = 7,
        /// <summary>
        /// Value 8. The numbering then skips 9 and 10, so a cast from either gives an unnamed enum
        /// value.
        /// </summary>
        ConsolidatedWriteOff = 8,
        /// <summary>
        /// Value 11, resuming after the gap.
        /// </summary>
        Invoice = 11,
        /// <summary>
        /// Value 12.
        /// </summary>
        NewExpenseClaim = 12,
        /// <summary>
        /// 99 sits apart from the contiguous values and is not part of the 1 to 12 range.
        /// </summary>
        All = 99,
    }
    
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://cysarel.co.uk/")]
    public partial class AssociatedEmployeeData {
        /// <summary>
        /// Value-type property: the serializer writes it even when zero and leaves it 0 when the
        /// element is absent from a reply.
        /// </summary>
        public int Number { get; set; }
        /// <summary>
        /// decimal, so absent or zero in the XML both read back as 0.
        /// </summary>
        public decimal ContractedHrs { get; set; }
        /// <summary>
        /// String properties like this one stay null when the reply omits the element.
        /// </summary>
        public string DPSManager { get; set; }
        /// <summary>
        /// Plain string member with no conversion or validation.
        /// </summary>
        public string ResourceType { get; set; }
        /// <summary>
        /// Plain string member.
        /// </summary>
        public string EmploymentType { get; set; }
        /// <summary>
        /// Kept as a string, so leading zeros survive serialization.
        /// </summary>
        public string PayrollNumber { get; set; }
        /// <summary>
        /// Plain string member.
        /// </summary>
        public string JobTitle { get; set; }
        /// <summary>
        /// String member, named as the service defines it.
        /// </summary>
        public string COP { get; set; }
        /// <summary>
        /// String member paired with COP.
        /// </summary>
        public string COPName { get; set; }
        /// <summary>
        /// String member, one of the grouping values the per-family audit query also works on.
        /// </summary>
        public string JobFamily { get; set; }
        /// <summary>
        /// String member matching the per-role audit query's grouping.
        /// </summary>
        public string JobRole { get; set; }
        /// <summary>
        /// String form of the level, held alongside the numeric JobLevelId.
        /// </summary>
        public string JobLevel { get; set; }
        /// <summary>
        /// Numeric counterpart of JobLevel. It defaults to 0 when absent, so 0 cannot be told apart
        /// from a missing value.
        /// </summary>
        public int JobLevelId { get; set; }
    }
}
