/*
 * Wraps calls to a remote SOAP service covering documents, resource schedules, department and
 * work-type filter mappings, and apportionment checks. Each operation has three forms: a blocking
 * method, an Async overload, and a completion handler. The blocking method packs its arguments in
 * parameter order into an object array, passes the array and the operation name to the inherited
 * Invoke, and unboxes the reply array. Slot 0 of that array holds the return value and slot 1
 * holds the new value of any ref parameter. Each Async overload creates its SendOrPostCallback
 * field once, queues the same arguments through InvokeAsync, and later raises the matching
 * Completed event through a private handler. Every request carries the SOAP header held in the
 * cslSoapHeaderValue member.
 */
namespace TallyProCommon.TpServer {
    using System.Web.Services;
    using System.ComponentModel;
    using System.Web.Services.Protocols;
    using System;
    using System.Xml.Serialization;
    
    
    public partial class cslAppServices : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <summary>
        /// The SoapHeader attribute sends the value of cslSoapHeaderValue with this request. The
        /// action, namespaces, literal use and wrapped style together fix the exact XML the server
        /// receives, so changing any of them changes the request. The content array is written as
        /// base64 text, with every 3 bytes becoming 4 characters: a 300-byte document goes out as
        /// 400 characters.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/AddDocument", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool AddDocument(string documentInst, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] documentContent) {
            // Invoke looks up this method's SOAP description by the name string, so the string
            // must stay equal to the C# method name. The array must follow the parameter order,
            // because arguments are matched to parameters by position.
            object[] results = this.Invoke("AddDocument", new object[] {
                        documentInst,
                        documentContent});
            // This line only runs when a reply arrives. A SOAP fault or transport failure has
            // already been thrown out of Invoke as an exception.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Passes a null user state, so when several of these calls overlap, the completion handler
        /// cannot tell them apart by UserState.
        /// </summary>
        public void AddDocumentAsync(string documentInst, byte[] documentContent) {
            this.AddDocumentAsync(documentInst, documentContent, null);
        }

        public void AddDocumentAsync(string documentInst, byte[] documentContent, object userState) {
            // The callback delegate is built on the first async call and kept in the field. Every
            // later AddDocumentAsync call reuses that same instance instead of allocating a new
            // one.
            if ((this.AddDocumentOperationCompleted == null)) {
                this.AddDocumentOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAddDocumentOperationCompleted);
            }
            // InvokeAsync returns at once, and the request runs in the background. The callback is
            // posted through the synchronization context captured when the call started, so in a
            // UI app the completion handler runs on the UI thread. userState comes back unchanged
            // and is the key that CancelAsync takes to cancel this particular call.
            this.InvokeAsync("AddDocument", new object[] {
                        documentInst,
                        documentContent}, this.AddDocumentOperationCompleted, userState);
        }
        
        /// <summary>
        /// arg is the boxed InvokeCompletedEventArgs from the library. If nothing is attached to
        /// AddDocumentCompleted, the result is discarded here, including any error.
        /// </summary>
        private void OnAddDocumentOperationCompleted(object arg) {
            if ((this.AddDocumentCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results, Error, Cancelled and UserState are copied across as they are. An
                // exception from an async call reaches subscribers only through this args object
                // and is never thrown at the call site.
                this.AddDocumentCompleted(this, new AddDocumentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Has the same request shape as AddDocument, document instance plus base64 content, but
        /// reads a string from the reply instead of a bool.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/AddDocumentGetDocID", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string AddDocumentGetDocID(string documentInst, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] documentContent) {
            object[] results = this.Invoke("AddDocumentGetDocID", new object[] {
                        documentInst,
                        documentContent});
            // A string cast lets a null reply through unchanged, whereas the bool and int unboxing
            // casts elsewhere in this class would throw on null.
            return ((string)(results[0]));
        }
        
        public void AddDocumentGetDocIDAsync(string documentInst, byte[] documentContent) {
            this.AddDocumentGetDocIDAsync(documentInst, documentContent, null);
        }

        /// <summary>
        /// Follows the same lazy-delegate pattern as the other Async overloads. Subscribers to
        /// AddDocumentGetDocIDCompleted receive the returned string in their event args, not as a
        /// return value.
        /// </summary>
        public void AddDocumentGetDocIDAsync(string documentInst, byte[] documentContent, object userState) {
            if ((this.AddDocumentGetDocIDOperationCompleted == null)) {
                this.AddDocumentGetDocIDOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAddDocumentGetDocIDOperationCompleted);
            }
            this.InvokeAsync("AddDocumentGetDocID", new object[] {
                        documentInst,
                        documentContent}, this.AddDocumentGetDocIDOperationCompleted, userState);
        }
        
        private void OnAddDocumentGetDocIDOperationCompleted(object arg) {
            if ((this.AddDocumentGetDocIDCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Builds the typed args from the raw results, so handlers read the string without
                // casting result slots themselves.
                this.AddDocumentGetDocIDCompleted(this, new AddDocumentGetDocIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// id is both sent and read back. Its current value goes out as the third argument, and the
        /// caller's variable is overwritten with whatever the server returns.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/CloneDocument", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool CloneDocument(string documentInst, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] documentContent, ref int id) {
            object[] results = this.Invoke("CloneDocument", new object[] {
                        documentInst,
                        documentContent,
                        id});
            // ref values follow the return value in the result array, so slot 1 is the new id. For
            // example, a reply of [true, 57] sets id to 57 and returns true.
            id = ((int)(results[1]));
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// The async form takes id by value because it returns before any reply exists. The
        /// server's new id appears only in the completion event's results and never in the caller's
        /// variable.
        /// </summary>
        public void CloneDocumentAsync(string documentInst, byte[] documentContent, int id) {
            this.CloneDocumentAsync(documentInst, documentContent, id, null);
        }

        public void CloneDocumentAsync(string documentInst, byte[] documentContent, int id, object userState) {
            if ((this.CloneDocumentOperationCompleted == null)) {
                this.CloneDocumentOperationCompleted = new System.Threading.SendOrPostCallback(this.OnCloneDocumentOperationCompleted);
            }
            // Sends id with the value it had when the call was queued. Changing the caller's
            // variable afterwards has no effect on this request.
            this.InvokeAsync("CloneDocument", new object[] {
                        documentInst,
                        documentContent,
                        id}, this.CloneDocumentOperationCompleted, userState);
        }
        
        private void OnCloneDocumentOperationCompleted(object arg) {
            if ((this.CloneDocumentCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Passes the full result array, so the typed args can expose both the bool result
                // and the returned id.
                this.CloneDocumentCompleted(this, new CloneDocumentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Has the same argument shape as AddDocument, with only the operation name and SOAP action
        /// different. The bool comes from result slot 0.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/SaveDocumentContent", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SaveDocumentContent(string documentInst, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] documentContent) {
            object[] results = this.Invoke("SaveDocumentContent", new object[] {
                        documentInst,
                        documentContent});
            // A missing or non-bool reply value makes this unboxing throw instead of returning
            // false.
            return ((bool)(results[0]));
        }
        
        public void SaveDocumentContentAsync(string documentInst, byte[] documentContent) {
            this.SaveDocumentContentAsync(documentInst, documentContent, null);
        }

        /// <summary>
        /// This overload is where the shared callback is created. The two-argument overload simply
        /// forwards here with a null state.
        /// </summary>
        public void SaveDocumentContentAsync(string documentInst, byte[] documentContent, object userState) {
            if ((this.SaveDocumentContentOperationCompleted == null)) {
                this.SaveDocumentContentOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSaveDocumentContentOperationCompleted);
            }
            this.InvokeAsync("SaveDocumentContent", new object[] {
                        documentInst,
                        documentContent}, this.SaveDocumentContentOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs through the synchronization context captured by InvokeAsync. Handlers attached to
        /// SaveDocumentContentCompleted therefore run on the thread that started the call when that
        /// thread has a context.
        /// </summary>
        private void OnSaveDocumentContentOperationCompleted(object arg) {
            if ((this.SaveDocumentContentCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SaveDocumentContentCompleted(this, new SaveDocumentContentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Sends only the document instance string, with no content bytes. The reply is a single
        /// bool in slot 0.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/SaveDocumentObjectCode", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SaveDocumentObjectCode(string documentInst) {
            // This is a single-element argument array. Any parameter added to the C# signature
            // must also be added here, in the same position.
            object[] results = this.Invoke("SaveDocumentObjectCode", new object[] {
                        documentInst});
            return ((bool)(results[0]));
        }
        
        public void SaveDocumentObjectCodeAsync(string documentInst) {
            this.SaveDocumentObjectCodeAsync(documentInst, null);
        }

        public void SaveDocumentObjectCodeAsync(string documentInst, object userState) {
            if ((this.SaveDocumentObjectCodeOperationCompleted == null)) {
                this.SaveDocumentObjectCodeOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSaveDocumentObjectCodeOperationCompleted);
            }
            // Queues the one-argument request. Overlapping calls share the same callback field,
            // and each is identified only by its userState.
            this.InvokeAsync("SaveDocumentObjectCode", new object[] {
                        documentInst}, this.SaveDocumentObjectCodeOperationCompleted, userState);
        }
        
        private void OnSaveDocumentObjectCodeOperationCompleted(object arg) {
            if ((this.SaveDocumentObjectCodeCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SaveDocumentObjectCodeCompleted(this, new SaveDocumentObjectCodeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// The return attribute makes the reply element's base64 text decode back into a byte
        /// array. errors is a ref flag that the server fills in.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetResourceScheduleInfo", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")]
        public byte[] GetResourceScheduleInfo(string resourceInst, ref bool errors) {
            // errors goes out with whatever the caller set and is then replaced from the reply, so
            // its input value does not survive the call.
            object[] results = this.Invoke("GetResourceScheduleInfo", new object[] {
                        resourceInst,
                        errors});
            errors = ((bool)(results[1]));
            // Slot 1 is the errors flag and slot 0 is the decoded bytes. For example, an
            // 8-character unpadded base64 reply decodes to 6 bytes.
            return ((byte[])(results[0]));
        }
        
        /// <summary>
        /// errors is taken by value here, so the server's errors flag for an async call is readable
        /// only from the completion results.
        /// </summary>
        public void GetResourceScheduleInfoAsync(string resourceInst, bool errors) {
            this.GetResourceScheduleInfoAsync(resourceInst, errors, null);
        }

        public void GetResourceScheduleInfoAsync(string resourceInst, bool errors, object userState) {
            if ((this.GetResourceScheduleInfoOperationCompleted == null)) {
                this.GetResourceScheduleInfoOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetResourceScheduleInfoOperationCompleted);
            }
            this.InvokeAsync("GetResourceScheduleInfo", new object[] {
                        resourceInst,
                        errors}, this.GetResourceScheduleInfoOperationCompleted, userState);
        }
        
        private void OnGetResourceScheduleInfoOperationCompleted(object arg) {
            if ((this.GetResourceScheduleInfoCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Subscribers read both the bytes and the errors flag from the typed args built
                // from the full result array.
                this.GetResourceScheduleInfoCompleted(this, new GetResourceScheduleInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// The DateTime is written as an XML date-time, with its Kind deciding whether a time-zone
        /// offset appears. The decimal is written as decimal text. The byte is sent as an unsigned
        /// byte, which limits weeklyTimePostingsType to 0 through 255.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/TransferToWeeklyTimePostings", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool TransferToWeeklyTimePostings(string resourceInst, int employee, System.DateTime firstDateOfWeek, decimal standardHours, byte weeklyTimePostingsType) {
            // Five positional arguments go out here, and their order must match the signature
            // exactly. Swapping employee and weeklyTimePostingsType, for instance, would misplace
            // both values even though the code still compiles.
            object[] results = this.Invoke("TransferToWeeklyTimePostings", new object[] {
                        resourceInst,
                        employee,
                        firstDateOfWeek,
                        standardHours,
                        weeklyTimePostingsType});
            // Has no ref parameters, so only slot 0 is read.
            return ((bool)(results[0]));
        }
        
        public void TransferToWeeklyTimePostingsAsync(string resourceInst, int employee, System.DateTime firstDateOfWeek, decimal standardHours, byte weeklyTimePostingsType) {
            this.TransferToWeeklyTimePostingsAsync(resourceInst, employee, firstDateOfWeek, standardHours, weeklyTimePostingsType, null);
        }

        /// <summary>
        /// The five values are captured when the call is queued. A DateTime or decimal changed by
        /// the caller afterwards is not reflected in the request.
        /// </summary>
        public void TransferToWeeklyTimePostingsAsync(string resourceInst, int employee, System.DateTime firstDateOfWeek, decimal standardHours, byte weeklyTimePostingsType, object userState) {
            if ((this.TransferToWeeklyTimePostingsOperationCompleted == null)) {
                this.TransferToWeeklyTimePostingsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnTransferToWeeklyTimePostingsOperationCompleted);
            }
            this.InvokeAsync("TransferToWeeklyTimePostings", new object[] {
                        resourceInst,
                        employee,
                        firstDateOfWeek,
                        standardHours,
                        weeklyTimePostingsType}, this.TransferToWeeklyTimePostingsOperationCompleted, userState);
        }
        
        private void OnTransferToWeeklyTimePostingsOperationCompleted(object arg) {
            if ((this.TransferToWeeklyTimePostingsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Raised once per completed call, including cancelled or failed ones, when a
                // handler is attached. Cancelled and Error tell those cases apart from a normal
                // reply.
                this.TransferToWeeklyTimePostingsCompleted(this, new TransferToWeeklyTimePostingsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// The schedule bytes are sent as base64 text alongside the resource instance string. The
        /// bool result comes from slot 0.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/SaveResource", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SaveResource(string resourceInst, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] scheduleInfo) {
            object[] results = this.Invoke("SaveResource", new object[] {
                        resourceInst,
                        scheduleInfo});
            // A fault from the server surfaces as an exception from Invoke before this line runs,
            // so false here only ever comes from an actual reply.
            return ((bool)(results[0]));
        }
        
        public void SaveResourceAsync(string resourceInst, byte[] scheduleInfo) {
            this.SaveResourceAsync(resourceInst, scheduleInfo, null);
        }

        /// <summary>
        /// Lazily creates SaveResourceOperationCompleted on first use, as the other Async overloads
        /// do for their own fields.
        /// </summary>
        public void SaveResourceAsync(string resourceInst, byte[] scheduleInfo, object userState) {
            if ((this.SaveResourceOperationCompleted == null)) {
                this.SaveResourceOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSaveResourceOperationCompleted);
            }
            this.InvokeAsync("SaveResource", new object[] {
                        resourceInst,
                        scheduleInfo}, this.SaveResourceOperationCompleted, userState);
        }
        
        private void OnSaveResourceOperationCompleted(object arg) {
            if ((this.SaveResourceCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Forwards UserState so a caller with several SaveResourceAsync calls in flight
                // can match each completion to its request.
                this.SaveResourceCompleted(this, new SaveResourceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Both string arrays are written as sequences of child elements. Their lengths go out
        /// unchanged, with no check on this side that they match.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ChangeDepartmentMappingFilterStatus", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ChangeDepartmentMappingFilterStatus(string appObject, string[] mainCode, string[] departmentCode, bool enable, ref bool errors) {
            // appObject, the two arrays and enable come first, and errors comes last. Only errors
            // is read back from the reply.
            object[] results = this.Invoke("ChangeDepartmentMappingFilterStatus", new object[] {
                        appObject,
                        mainCode,
                        departmentCode,
                        enable,
                        errors});
            // Slot 1 replaces the caller's errors flag. For example, a reply of [false, true]
            // returns false with errors set to true.
            errors = ((bool)(results[1]));
            return ((bool)(results[0]));
        }
        
        public void ChangeDepartmentMappingFilterStatusAsync(string appObject, string[] mainCode, string[] departmentCode, bool enable, bool errors) {
            this.ChangeDepartmentMappingFilterStatusAsync(appObject, mainCode, departmentCode, enable, errors, null);
        }

        /// <summary>
        /// The arrays themselves are referenced in the queued arguments. Changing their elements
        /// before the request is serialized may alter what is sent.
        /// </summary>
        public void ChangeDepartmentMappingFilterStatusAsync(string appObject, string[] mainCode, string[] departmentCode, bool enable, bool errors, object userState) {
            if ((this.ChangeDepartmentMappingFilterStatusOperationCompleted == null)) {
                this.ChangeDepartmentMappingFilterStatusOperationCompleted = new System.Threading.SendOrPostCallback(this.OnChangeDepartmentMappingFilterStatusOperationCompleted);
            }
            this.InvokeAsync("ChangeDepartmentMappingFilterStatus", new object[] {
                        appObject,
                        mainCode,
                        departmentCode,
                        enable,
                        errors}, this.ChangeDepartmentMappingFilterStatusOperationCompleted, userState);
        }
        
        private void OnChangeDepartmentMappingFilterStatusOperationCompleted(object arg) {
            if ((this.ChangeDepartmentMappingFilterStatusCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The typed args receive both the bool result and the errors flag from the raw
                // results.
                this.ChangeDepartmentMappingFilterStatusCompleted(this, new ChangeDepartmentMappingFilterStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// This is the single-code variant of ChangeDepartmentMappingFilterStatus. It sends one
        /// mainCode string and no department array, under its own SOAP action.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ChangeDepartmentMappingFilterStatus_ByMainCode", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ChangeDepartmentMappingFilterStatus_ByMainCode(string appObject, string mainCode, bool enable, ref bool errors) {
            object[] results = this.Invoke("ChangeDepartmentMappingFilterStatus_ByMainCode", new object[] {
                        appObject,
                        mainCode,
                        enable,
                        errors});
            // Follows the same slot rule as the array variant: slot 1 is errors and slot 0 is the
            // result.
            errors = ((bool)(results[1]));
            return ((bool)(results[0]));
        }
        
        public void ChangeDepartmentMappingFilterStatus_ByMainCodeAsync(string appObject, string mainCode, bool enable, bool errors) {
            this.ChangeDepartmentMappingFilterStatus_ByMainCodeAsync(appObject, mainCode, enable, errors, null);
        }

        public void ChangeDepartmentMappingFilterStatus_ByMainCodeAsync(string appObject, string mainCode, bool enable, bool errors, object userState) {
            if ((this.ChangeDepartmentMappingFilterStatus_ByMainCodeOperationCompleted == null)) {
                this.ChangeDepartmentMappingFilterStatus_ByMainCodeOperationCompleted = new System.Threading.SendOrPostCallback(this.OnChangeDepartmentMappingFilterStatus_ByMainCodeOperationCompleted);
            }
            // Queues four arguments in signature order. errors goes out with its current value, as
            // in the blocking form.
            this.InvokeAsync("ChangeDepartmentMappingFilterStatus_ByMainCode", new object[] {
                        appObject,
                        mainCode,
                        enable,
                        errors}, this.ChangeDepartmentMappingFilterStatus_ByMainCodeOperationCompleted, userState);
        }
        
        private void OnChangeDepartmentMappingFilterStatus_ByMainCodeOperationCompleted(object arg) {
            if ((this.ChangeDepartmentMappingFilterStatus_ByMainCodeCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ChangeDepartmentMappingFilterStatus_ByMainCodeCompleted(this, new ChangeDepartmentMappingFilterStatus_ByMainCodeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Has no appObject argument, unlike the department mapping calls. The subCode and workType
        /// arrays are sent as two separate element sequences.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ChangeSubCodeWorkTypeFilterMapping", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ChangeSubCodeWorkTypeFilterMapping(string[] subCode, string[] workType, bool enable, ref bool errors) {
            object[] results = this.Invoke("ChangeSubCodeWorkTypeFilterMapping", new object[] {
                        subCode,
                        workType,
                        enable,
                        errors});
            // A reply of [true, false] returns true and clears the caller's errors flag.
            errors = ((bool)(results[1]));
            return ((bool)(results[0]));
        }
        
        public void ChangeSubCodeWorkTypeFilterMappingAsync(string[] subCode, string[] workType, bool enable, bool errors) {
            this.ChangeSubCodeWorkTypeFilterMappingAsync(subCode, workType, enable, errors, null);
        }

        public void ChangeSubCodeWorkTypeFilterMappingAsync(string[] subCode, string[] workType, bool enable, bool errors, object userState) {
            if ((this.ChangeSubCodeWorkTypeFilterMappingOperationCompleted == null)) {
                this.ChangeSubCodeWorkTypeFilterMappingOperationCompleted = new System.Threading.SendOrPostCallback(this.OnChangeSubCodeWorkTypeFilterMappingOperationCompleted);
            }
            // The async path does not write errors back to the caller. Handlers get it through
            // ChangeSubCodeWorkTypeFilterMappingCompleted.
            this.InvokeAsync("ChangeSubCodeWorkTypeFilterMapping", new object[] {
                        subCode,
                        workType,
                        enable,
                        errors}, this.ChangeSubCodeWorkTypeFilterMappingOperationCompleted, userState);
        }
        
        private void OnChangeSubCodeWorkTypeFilterMappingOperationCompleted(object arg) {
            if ((this.ChangeSubCodeWorkTypeFilterMappingCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ChangeSubCodeWorkTypeFilterMappingCompleted(this, new ChangeSubCodeWorkTypeFilterMappingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// This is the single-subCode form. It sends no workType list, only the code, the enable
        /// flag and errors.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ChangeSubCodeWorkTypeFilterMapping_BySubCode", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ChangeSubCodeWorkTypeFilterMapping_BySubCode(string subCode, bool enable, ref bool errors) {
            object[] results = this.Invoke("ChangeSubCodeWorkTypeFilterMapping_BySubCode", new object[] {
                        subCode,
                        enable,
                        errors});
            // The caller's errors is replaced from slot 1 before the bool result is returned.
            errors = ((bool)(results[1]));
            return ((bool)(results[0]));
        }
        
        public void ChangeSubCodeWorkTypeFilterMapping_BySubCodeAsync(string subCode, bool enable, bool errors) {
            this.ChangeSubCodeWorkTypeFilterMapping_BySubCodeAsync(subCode, enable, errors, null);
        }

        public void ChangeSubCodeWorkTypeFilterMapping_BySubCodeAsync(string subCode, bool enable, bool errors, object userState) {
            if ((this.ChangeSubCodeWorkTypeFilterMapping_BySubCodeOperationCompleted == null)) {
                this.ChangeSubCodeWorkTypeFilterMapping_BySubCodeOperationCompleted = new System.Threading.SendOrPostCallback(this.OnChangeSubCodeWorkTypeFilterMapping_BySubCodeOperationCompleted);
            }
            // Queues three arguments. Reordering them here would send enable in the subCode
            // position.
            this.InvokeAsync("ChangeSubCodeWorkTypeFilterMapping_BySubCode", new object[] {
                        subCode,
                        enable,
                        errors}, this.ChangeSubCodeWorkTypeFilterMapping_BySubCodeOperationCompleted, userState);
        }
        
        private void OnChangeSubCodeWorkTypeFilterMapping_BySubCodeOperationCompleted(object arg) {
            if ((this.ChangeSubCodeWorkTypeFilterMapping_BySubCodeCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ChangeSubCodeWorkTypeFilterMapping_BySubCodeCompleted(this, new ChangeSubCodeWorkTypeFilterMapping_BySubCodeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// ignoreId is sent as a plain int alongside the two codes, and the server alone decides
        /// how it is used. The bool answer and the errors flag come back together.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ApportionmentLinkExists", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ApportionmentLinkExists(string apportionmentCode, string mainCode, int ignoreId, ref bool errors) {
            object[] results = this.Invoke("ApportionmentLinkExists", new object[] {
                        apportionmentCode,
                        mainCode,
                        ignoreId,
                        errors});
            // For example, a reply of [false, true] returns false and sets errors to true, so the
            // return value is read alongside errors.
            errors = ((bool)(results[1]));
            return ((bool)(results[0]));
        }
        
        public void ApportionmentLinkExistsAsync(string apportionmentCode, string mainCode, int ignoreId, bool errors) {
            this.ApportionmentLinkExistsAsync(apportionmentCode, mainCode, ignoreId, errors, null);
        }

        /// <summary>
        /// errors is queued by value, so only the completion results carry the server's flag.
        /// </summary>
        public void ApportionmentLinkExistsAsync(string apportionmentCode, string mainCode, int ignoreId, bool errors, object userState) {
            if ((this.ApportionmentLinkExistsOperationCompleted == null)) {
                this.ApportionmentLinkExistsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnApportionmentLinkExistsOperationCompleted);
            }
            this.InvokeAsync("ApportionmentLinkExists", new object[] {
                        apportionmentCode,
                        mainCode,
                        ignoreId,
                        errors}, this.ApportionmentLinkExistsOperationCompleted, userState);
        }
        
        private void OnApportionmentLinkExistsOperationCompleted(object arg) {
            if ((this.ApportionmentLinkExistsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Passes Error through, so a failed async check shows up as a set Error on the
                // args rather than as a false result.
                this.ApportionmentLinkExistsCompleted(this, new ApportionmentLinkExistsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Returns an int rather than a bool. costingType is a byte, so it travels as an unsigned
        /// byte limited to 0 through 255.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ApportionmentValidateChargeableTimeFlags", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public int ApportionmentValidateChargeableTimeFlags(string apportionmentCode, string mainCode, byte costingType, ref bool errors) {
            object[] results = this.Invoke("ApportionmentValidateChargeableTimeFlags", new object[] {
                        apportionmentCode,
                        mainCode,
                        costingType,
                        errors});
            errors = ((bool)(results[1]));
            // Unboxing to int requires the reply to deserialize as an Int32. For example, a reply
            // of [3, false] returns 3 and leaves errors false.
            return ((int)(results[0]));
        }
        
        public void ApportionmentValidateChargeableTimeFlagsAsync(string apportionmentCode, string mainCode, byte costingType, bool errors) {
            this.ApportionmentValidateChargeableTimeFlagsAsync(apportionmentCode, mainCode, costingType, errors, null);
        }

        public void ApportionmentValidateChargeableTimeFlagsAsync(string apportionmentCode, string mainCode, byte costingType, bool errors, object userState) {
            if ((this.ApportionmentValidateChargeableTimeFlagsOperationCompleted == null)) {
                this.ApportionmentValidateChargeableTimeFlagsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnApportionmentValidateChargeableTimeFlagsOperationCompleted);
            }
            // Sends costingType with its byte type intact, because the serializer reads parameter
            // types from the method description and not from the boxed value.
            this.InvokeAsync("ApportionmentValidateChargeableTimeFlags", new object[] {
                        apportionmentCode,
                        mainCode,
                        costingType,
                        errors}, this.ApportionmentValidateChargeableTimeFlagsOperationCompleted, userState);
        }
        
        private void OnApportionmentValidateChargeableTimeFlagsOperationCompleted(object arg) {
            if ((this.ApportionmentValidateChargeableTimeFlagsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ApportionmentValidateChargeableTimeFlagsCompleted(this, new ApportionmentValidateChargeableTimeFlagsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// All three leading parameters are ints or strings. includingAllocation is an int, not a
        /// bool, so any Int32 value is sent as it stands.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetApportionmentTimeAllocation", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public int GetApportionmentTimeAllocation(string apportionmentCode, int ignoreId, int includingAllocation, ref bool errors) {
            object[] results = this.Invoke("GetApportionmentTimeAllocation", new object[] {
                        apportionmentCode,
                        ignoreId,
                        includingAllocation,
                        errors});
            errors = ((bool)(results[1]));
            // Slot 0 is the int result and slot 1 the errors flag. For example, [120, false]
            // returns 120.
            return ((int)(results[0]));
        }
        
        public void GetApportionmentTimeAllocationAsync(string apportionmentCode, int ignoreId, int includingAllocation, bool errors) {
            this.GetApportionmentTimeAllocationAsync(apportionmentCode, ignoreId, includingAllocation, errors, null);
        }

        public void GetApportionmentTimeAllocationAsync(string apportionmentCode, int ignoreId, int includingAllocation, bool errors, object userState) {
            if ((this.GetApportionmentTimeAllocationOperationCompleted == null)) {
                this.GetApportionmentTimeAllocationOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetApportionmentTimeAllocationOperationCompleted);
            }
            // The four arguments follow the signature order, with errors last.
            this.InvokeAsync("GetApportionmentTimeAllocation", new object[] {
                        apportionmentCode,
                        ignoreId,
                        includingAllocation,
                        errors}, this.GetApportionmentTimeAllocationOperationCompleted, userState);
        }
        
        private void OnGetApportionmentTimeAllocationOperationCompleted(object arg) {
            if ((this.GetApportionmentTimeAllocationCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // This is the last completion handler. Like the others, it raises
                // GetApportionmentTimeAllocationCompleted only when a handler is attached.
                this.GetApportionmentTimeAllocationCompleted(this, new GetApportionmentTimeAllocationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
    }
}
