/*
 * Client-side SOAP proxy methods for a set of server operations: user codes, to-do items,
 * transaction sources, mobile login and personal details, saved reports, year and period
 * processing, postings, remittances, expense claims, a spreadsheet import and an employee audit
 * log. Each operation has a blocking method and two asynchronous overloads. The blocking method
 * passes its arguments by position to the base class Invoke and casts the reply array. The
 * asynchronous overloads use InvokeAsync: on first use they create a per-operation
 * SendOrPostCallback, store it in an instance field and reuse it, and when the reply arrives it
 * raises the matching Completed event with an operation-specific event-args object. Every
 * operation sends the member named cslSoapHeaderValue as a SOAP header. Where an operation has a
 * ref parameter, the reply array carries the return value at index 0 and the updated ref value at
 * index 1.
 */
namespace TallyProCommon.TpServer {
    using System.Diagnostics;
    using System.Web.Services;
    using System.ComponentModel;
    using System.Web.Services.Protocols;
    using System;
    using System.Xml.Serialization;
    
    
    public partial class cslAppServices : System.Web.Services.Protocols.SoapHttpClientProtocol {
        /// <summary>
        /// These two attributes set the wire format. The header member named here is serialized
        /// into the SOAP header of each request. The Literal, Wrapped style puts the arguments
        /// inside an element named after the operation, with one child element per parameter, named
        /// after that parameter. Renaming a parameter or editing the action string therefore
        /// changes what the server receives, even though C# callers still compile.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/UserCodeExists", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string UserCodeExists(string userCode, int ignoreKey) {
            // Invoke finds this method's metadata by the name string, so that string must stay
            // equal to the C# method name. The array elements are matched to the parameters by
            // position, so their order must follow the signature. The call blocks until the reply
            // arrives, and a SOAP fault from the server surfaces as an exception here, not as a
            // return value.
            object[] results = this.Invoke("UserCodeExists", new object[] {
                        userCode,
                        ignoreKey});
            // Element 0 of the reply array holds the deserialized return value. This operation has
            // no ref parameters, so no other element is read, and the string is returned exactly
            // as the serializer produced it.
            return ((string)(results[0]));
        }
        
        public void UserCodeExistsAsync(string userCode, int ignoreKey) {
            // Forwards with a null userState, so handlers of UserCodeExistsCompleted see null in
            // UserState and cannot tell this call apart from other null-state calls of the same
            // operation.
            this.UserCodeExistsAsync(userCode, ignoreKey, null);
        }

        /// <summary>
        /// Starts the request without blocking and returns at once; the result reaches the caller
        /// only through UserCodeExistsCompleted. userState travels unchanged into the event
        /// arguments, so a caller can match a reply to its request or pass the same object to
        /// CancelAsync.
        /// </summary>
        public void UserCodeExistsAsync(string userCode, int ignoreKey, object userState) {
            // The callback is built lazily on the first asynchronous call and kept in a field, so
            // later calls of this operation on the same proxy reuse one delegate instead of
            // allocating a new one each time.
            if ((this.UserCodeExistsOperationCompleted == null)) {
                this.UserCodeExistsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnUserCodeExistsOperationCompleted);
            }
            // InvokeAsync captures the current synchronization context. The callback below is
            // therefore posted back through that context, for example to the UI thread that
            // started the call.
            this.InvokeAsync("UserCodeExists", new object[] {
                        userCode,
                        ignoreKey}, this.UserCodeExistsOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs once the reply, a failure or a cancellation has been received; arg is the
        /// InvokeCompletedEventArgs built by the base class and is cast back to that type.
        /// </summary>
        private void OnUserCodeExistsOperationCompleted(object arg) {
            // With no subscriber the outcome is dropped, including any Error. A handler must
            // therefore be attached before the reply arrives for an asynchronous result or failure
            // to be seen.
            if ((this.UserCodeExistsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results, Error, Cancelled and UserState are passed through unchanged. The
                // event-args object receives the raw reply array, with the return value at index
                // 0.
                this.UserCodeExistsCompleted(this, new UserCodeExistsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same header and wrapped literal conventions as the operation above; the single noteId
        /// string is the whole request body.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/MarkToDoListItemAsDone", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool MarkToDoListItemAsDone(string noteId) {
            object[] results = this.Invoke("MarkToDoListItemAsDone", new object[] {
                        noteId});
            // The boolean is unboxed straight from element 0; the proxy adds no check of its own
            // to the server's answer.
            return ((bool)(results[0]));
        }

        public void MarkToDoListItemAsDoneAsync(string noteId) {
            this.MarkToDoListItemAsDoneAsync(noteId, null);
        }

        /// <summary>
        /// Same lazy-callback pattern; the only operation-specific parts are the callback field,
        /// the name string and the argument array.
        /// </summary>
        public void MarkToDoListItemAsDoneAsync(string noteId, object userState) {
            if ((this.MarkToDoListItemAsDoneOperationCompleted == null)) {
                this.MarkToDoListItemAsDoneOperationCompleted = new System.Threading.SendOrPostCallback(this.OnMarkToDoListItemAsDoneOperationCompleted);
            }
            this.InvokeAsync("MarkToDoListItemAsDone", new object[] {
                        noteId}, this.MarkToDoListItemAsDoneOperationCompleted, userState);
        }
        
        private void OnMarkToDoListItemAsDoneOperationCompleted(object arg) {
            // As with every Completed event in this class, the handler is invoked synchronously
            // from the posted callback, so a slow handler holds up the thread that callback runs
            // on.
            if ((this.MarkToDoListItemAsDoneCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.MarkToDoListItemAsDoneCompleted(this, new MarkToDoListItemAsDoneCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// This operation has a ref parameter: errors is sent to the server as an input, and the
        /// caller's variable is then replaced with the server's value from the reply.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetPostingSource", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public TallyProCommon.TpServer.TransSourceEnum GetPostingSource(string transactionId, ref bool errors) {
            // errors goes out at position 1 with whatever value the caller holds, so the server
            // sees that initial value as part of the request.
            object[] results = this.Invoke("GetPostingSource", new object[] {
                        transactionId,
                        errors});
            // The reply array lists the return value first and then the ref values in signature
            // order, so the updated flag sits at index 1. For example, a reply of { value, true }
            // returns value and sets the caller's errors to true, whatever was passed in.
            errors = ((bool)(results[1]));
            // The XML serializer has already mapped the reply text to a TransSourceEnum member and
            // throws if the text matches none; this line only unboxes it.
            return ((TallyProCommon.TpServer.TransSourceEnum)(results[0]));
        }
        
        /// <summary>
        /// The asynchronous form takes errors by value, so the server's updated flag cannot be
        /// written back into the caller's variable. It is reachable only through the Results
        /// carried by GetPostingSourceCompleted.
        /// </summary>
        public void GetPostingSourceAsync(string transactionId, bool errors) {
            this.GetPostingSourceAsync(transactionId, errors, null);
        }

        public void GetPostingSourceAsync(string transactionId, bool errors, object userState) {
            if ((this.GetPostingSourceOperationCompleted == null)) {
                this.GetPostingSourceOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetPostingSourceOperationCompleted);
            }
            this.InvokeAsync("GetPostingSource", new object[] {
                        transactionId,
                        errors}, this.GetPostingSourceOperationCompleted, userState);
        }
        
        private void OnGetPostingSourceOperationCompleted(object arg) {
            if ((this.GetPostingSourceCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results still holds the enum at index 0 and the updated errors flag at index 1
                // for handlers to read.
                this.GetPostingSourceCompleted(this, new GetPostingSourceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same shape as GetPostingSource, except the result stays a string, so no enum mapping is
        /// applied to the reply.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetTransactionSource", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string GetTransactionSource(string transactionId, ref bool errors) {
            object[] results = this.Invoke("GetTransactionSource", new object[] {
                        transactionId,
                        errors});
            // If Invoke throws, this assignment never runs and the caller's errors keeps the value
            // it passed in. Only a successful reply overwrites it.
            errors = ((bool)(results[1]));
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// As with GetPostingSourceAsync, errors is sent by value and the returned flag is
        /// delivered only inside the Completed event's Results.
        /// </summary>
        public void GetTransactionSourceAsync(string transactionId, bool errors) {
            this.GetTransactionSourceAsync(transactionId, errors, null);
        }

        public void GetTransactionSourceAsync(string transactionId, bool errors, object userState) {
            if ((this.GetTransactionSourceOperationCompleted == null)) {
                this.GetTransactionSourceOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetTransactionSourceOperationCompleted);
            }
            this.InvokeAsync("GetTransactionSource", new object[] {
                        transactionId,
                        errors}, this.GetTransactionSourceOperationCompleted, userState);
        }
        
        private void OnGetTransactionSourceOperationCompleted(object arg) {
            if ((this.GetTransactionSourceCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Handlers get the source string at index 0 and the errors flag at index 1 of
                // Results.
                this.GetTransactionSourceCompleted(this, new GetTransactionSourceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Takes no arguments. An empty array, not null, is passed so that Invoke sees zero values
        /// for an operation declared with zero parameters.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetMobileLoginExtras", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public TallyProCommon.TpServer.LoginExtras GetMobileLoginExtras() {
            object[] results = this.Invoke("GetMobileLoginExtras", new object[0]);
            // LoginExtras is rebuilt by the XML serializer from the reply, so only its
            // serializable public members carry data back to the client.
            return ((TallyProCommon.TpServer.LoginExtras)(results[0]));
        }
        
        public void GetMobileLoginExtrasAsync() {
            this.GetMobileLoginExtrasAsync(null);
        }

        public void GetMobileLoginExtrasAsync(object userState) {
            if ((this.GetMobileLoginExtrasOperationCompleted == null)) {
                this.GetMobileLoginExtrasOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetMobileLoginExtrasOperationCompleted);
            }
            // The asynchronous form sends the same empty argument array; only the callback and
            // userState differ from the blocking call.
            this.InvokeAsync("GetMobileLoginExtras", new object[0], this.GetMobileLoginExtrasOperationCompleted, userState);
        }
        
        private void OnGetMobileLoginExtrasOperationCompleted(object arg) {
            if ((this.GetMobileLoginExtrasCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetMobileLoginExtrasCompleted(this, new GetMobileLoginExtrasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// employeeNumber is a short, so a caller holding an int must bring it into -32768 through
        /// 32767 before calling; it goes on the wire as an xs:short element.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetMobileMyDetails", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public TallyProCommon.TpServer.MyDetails GetMobileMyDetails(short employeeNumber) {
            object[] results = this.Invoke("GetMobileMyDetails", new object[] {
                        employeeNumber});
            // The MyDetails object at index 0 is returned directly; nothing in this method checks
            // it for null before handing it to the caller.
            return ((TallyProCommon.TpServer.MyDetails)(results[0]));
        }
        
        public void GetMobileMyDetailsAsync(short employeeNumber) {
            this.GetMobileMyDetailsAsync(employeeNumber, null);
        }

        public void GetMobileMyDetailsAsync(short employeeNumber, object userState) {
            if ((this.GetMobileMyDetailsOperationCompleted == null)) {
                this.GetMobileMyDetailsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetMobileMyDetailsOperationCompleted);
            }
            // The short argument is boxed into the array just as in the blocking call, so both
            // paths send an identical request body.
            this.InvokeAsync("GetMobileMyDetails", new object[] {
                        employeeNumber}, this.GetMobileMyDetailsOperationCompleted, userState);
        }
        
        private void OnGetMobileMyDetailsOperationCompleted(object arg) {
            if ((this.GetMobileMyDetailsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetMobileMyDetailsCompleted(this, new GetMobileMyDetailsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Three inputs are sent in signature order. errors follows the in-and-out pattern used by
        /// GetPostingSource, with the report string at index 0 and the flag at index 1.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetReport", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string GetReport(string reportInst, int reportKey, ref bool errors) {
            object[] results = this.Invoke("GetReport", new object[] {
                        reportInst,
                        reportKey,
                        errors});
            // For example, a reply of { text, false } returns text and clears a caller's errors
            // that was passed in as true.
            errors = ((bool)(results[1]));
            return ((string)(results[0]));
        }
        
        public void GetReportAsync(string reportInst, int reportKey, bool errors) {
            this.GetReportAsync(reportInst, reportKey, errors, null);
        }

        /// <summary>
        /// The errors value given here is only sent as input; the server's flag comes back solely
        /// through GetReportCompleted.
        /// </summary>
        public void GetReportAsync(string reportInst, int reportKey, bool errors, object userState) {
            if ((this.GetReportOperationCompleted == null)) {
                this.GetReportOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetReportOperationCompleted);
            }
            this.InvokeAsync("GetReport", new object[] {
                        reportInst,
                        reportKey,
                        errors}, this.GetReportOperationCompleted, userState);
        }
        
        private void OnGetReportOperationCompleted(object arg) {
            if ((this.GetReportCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results carries the report string at index 0 and the errors flag at index 1.
                this.GetReportCompleted(this, new GetReportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Eight positional arguments. Inserting or reordering a parameter means changing this
        /// signature, the array below and both asynchronous overloads together, or values land in
        /// the wrong request elements.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/SaveReport", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SaveReport(string reportInst, string reportType, int reportKey, string saveType, byte reportAccessLevel, int reportDataFilter, string reportName, string reportDefinition) {
            // reportAccessLevel is a byte and travels as xs:unsignedByte, so only 0 through 255
            // can be sent. reportKey and reportDataFilter are full ints.
            object[] results = this.Invoke("SaveReport", new object[] {
                        reportInst,
                        reportType,
                        reportKey,
                        saveType,
                        reportAccessLevel,
                        reportDataFilter,
                        reportName,
                        reportDefinition});
            // Only the boolean at index 0 is read; with no ref parameters, nothing else from the
            // reply reaches the caller.
            return ((bool)(results[0]));
        }
        
        public void SaveReportAsync(string reportInst, string reportType, int reportKey, string saveType, byte reportAccessLevel, int reportDataFilter, string reportName, string reportDefinition) {
            this.SaveReportAsync(reportInst, reportType, reportKey, saveType, reportAccessLevel, reportDataFilter, reportName, reportDefinition, null);
        }

        public void SaveReportAsync(string reportInst, string reportType, int reportKey, string saveType, byte reportAccessLevel, int reportDataFilter, string reportName, string reportDefinition, object userState) {
            if ((this.SaveReportOperationCompleted == null)) {
                this.SaveReportOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSaveReportOperationCompleted);
            }
            // The asynchronous array must mirror the synchronous one position for position, since
            // both map onto the same operation metadata.
            this.InvokeAsync("SaveReport", new object[] {
                        reportInst,
                        reportType,
                        reportKey,
                        saveType,
                        reportAccessLevel,
                        reportDataFilter,
                        reportName,
                        reportDefinition}, this.SaveReportOperationCompleted, userState);
        }
        
        private void OnSaveReportOperationCompleted(object arg) {
            if ((this.SaveReportCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SaveReportCompleted(this, new SaveReportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// These parameter names start with capitals. Under the wrapped literal style they become
        /// the request element names, and XML names are case-sensitive, so they must match the
        /// names the server expects exactly.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/CreateNewYear", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool CreateNewYear(string AccountingInst, int CurrentYear) {
            object[] results = this.Invoke("CreateNewYear", new object[] {
                        AccountingInst,
                        CurrentYear});
            // The server's boolean is returned as is; the proxy does not inspect CurrentYear or
            // AccountingInst.
            return ((bool)(results[0]));
        }
        
        public void CreateNewYearAsync(string AccountingInst, int CurrentYear) {
            this.CreateNewYearAsync(AccountingInst, CurrentYear, null);
        }

        public void CreateNewYearAsync(string AccountingInst, int CurrentYear, object userState) {
            if ((this.CreateNewYearOperationCompleted == null)) {
                this.CreateNewYearOperationCompleted = new System.Threading.SendOrPostCallback(this.OnCreateNewYearOperationCompleted);
            }
            this.InvokeAsync("CreateNewYear", new object[] {
                        AccountingInst,
                        CurrentYear}, this.CreateNewYearOperationCompleted, userState);
        }
        
        private void OnCreateNewYearOperationCompleted(object arg) {
            if ((this.CreateNewYearCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results holds only the boolean at index 0 for this operation.
                this.CreateNewYearCompleted(this, new CreateNewYearCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Eleven arguments, including a DataTable batch and a ref string that comes back with
        /// posting error text. Year and Period are bytes here, limited to 0 through 255, whereas
        /// Remittance and PerformPeriodEnd declare theirs as int. A value passed between these
        /// calls must be range-checked before narrowing.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/PostAccounting", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool PostAccounting(string AccountingInst, byte Year, byte Period, string Source, short UserNumber, string SalesControl, string PurchaseControl, string TaxControl, string[] BankCodes, System.Data.DataTable dtBatch, ref string PostingErrors) {
            // dtBatch is written by the DataTable's own XML serialization, which writes a schema
            // together with the rows. That serialization needs the table to have a TableName, or
            // it throws before anything is sent. BankCodes goes as a repeated element list.
            object[] results = this.Invoke("PostAccounting", new object[] {
                        AccountingInst,
                        Year,
                        Period,
                        Source,
                        UserNumber,
                        SalesControl,
                        PurchaseControl,
                        TaxControl,
                        BankCodes,
                        dtBatch,
                        PostingErrors});
            // PostingErrors is overwritten from index 1 even when the call returns true, so its
            // input value never survives a successful reply. For example, a reply of { false, text
            // } returns false and sets PostingErrors to text.
            PostingErrors = ((string)(results[1]));
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// PostingErrors is taken by value here, so the server's error text reaches the caller only
        /// through PostAccountingCompleted.
        /// </summary>
        public void PostAccountingAsync(string AccountingInst, byte Year, byte Period, string Source, short UserNumber, string SalesControl, string PurchaseControl, string TaxControl, string[] BankCodes, System.Data.DataTable dtBatch, string PostingErrors) {
            this.PostAccountingAsync(AccountingInst, Year, Period, Source, UserNumber, SalesControl, PurchaseControl, TaxControl, BankCodes, dtBatch, PostingErrors, null);
        }

        public void PostAccountingAsync(string AccountingInst, byte Year, byte Period, string Source, short UserNumber, string SalesControl, string PurchaseControl, string TaxControl, string[] BankCodes, System.Data.DataTable dtBatch, string PostingErrors, object userState) {
            if ((this.PostAccountingOperationCompleted == null)) {
                this.PostAccountingOperationCompleted = new System.Threading.SendOrPostCallback(this.OnPostAccountingOperationCompleted);
            }
            this.InvokeAsync("PostAccounting", new object[] {
                        AccountingInst,
                        Year,
                        Period,
                        Source,
                        UserNumber,
                        SalesControl,
                        PurchaseControl,
                        TaxControl,
                        BankCodes,
                        dtBatch,
                        PostingErrors}, this.PostAccountingOperationCompleted, userState);
        }
        
        private void OnPostAccountingOperationCompleted(object arg) {
            if ((this.PostAccountingCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results carries the posting outcome at index 0 and the error text at index 1.
                this.PostAccountingCompleted(this, new PostAccountingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Fourteen positional arguments. PaymentDate is written as xs:dateTime, and its
        /// DateTimeKind decides whether a time-zone offset or a UTC marker is included. The same
        /// clock time with different kinds can therefore reach the server as different instants.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/Remittance", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool Remittance(string AccountingInst, int Year, int Period, int Batch, int Post, short UserNumber, string BankControl, string PurchaseControl, string TaxControl, System.DateTime PaymentDate, string BankCode, string SupplierCode, int ChequeNumber, bool Process) {
            // ChequeNumber and Process come last in the array, as in the signature. Process is a
            // plain flag forwarded with no effect on the client side.
            object[] results = this.Invoke("Remittance", new object[] {
                        AccountingInst,
                        Year,
                        Period,
                        Batch,
                        Post,
                        UserNumber,
                        BankControl,
                        PurchaseControl,
                        TaxControl,
                        PaymentDate,
                        BankCode,
                        SupplierCode,
                        ChequeNumber,
                        Process});
            // Only the boolean at index 0 is returned; no cheque or batch values are read back
            // from the reply.
            return ((bool)(results[0]));
        }
        
        public void RemittanceAsync(string AccountingInst, int Year, int Period, int Batch, int Post, short UserNumber, string BankControl, string PurchaseControl, string TaxControl, System.DateTime PaymentDate, string BankCode, string SupplierCode, int ChequeNumber, bool Process) {
            this.RemittanceAsync(AccountingInst, Year, Period, Batch, Post, UserNumber, BankControl, PurchaseControl, TaxControl, PaymentDate, BankCode, SupplierCode, ChequeNumber, Process, null);
        }

        public void RemittanceAsync(string AccountingInst, int Year, int Period, int Batch, int Post, short UserNumber, string BankControl, string PurchaseControl, string TaxControl, System.DateTime PaymentDate, string BankCode, string SupplierCode, int ChequeNumber, bool Process, object userState) {
            if ((this.RemittanceOperationCompleted == null)) {
                this.RemittanceOperationCompleted = new System.Threading.SendOrPostCallback(this.OnRemittanceOperationCompleted);
            }
            // The DateTime is boxed here and serialized under the same Kind rules as the blocking
            // call.
            this.InvokeAsync("Remittance", new object[] {
                        AccountingInst,
                        Year,
                        Period,
                        Batch,
                        Post,
                        UserNumber,
                        BankControl,
                        PurchaseControl,
                        TaxControl,
                        PaymentDate,
                        BankCode,
                        SupplierCode,
                        ChequeNumber,
                        Process}, this.RemittanceOperationCompleted, userState);
        }
        
        private void OnRemittanceOperationCompleted(object arg) {
            if ((this.RemittanceCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.RemittanceCompleted(this, new RemittanceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Seven arguments. IsInLastPeriod and LockCurrentPeriod are supplied by the caller, since
        /// the proxy derives nothing from Year and Period itself.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/PerformPeriodEnd", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool PerformPeriodEnd(string AccountingInst, int Year, int Period, bool IsInLastPeriod, bool LockCurrentPeriod, string NominalPL, bool MoveBudgets) {
            object[] results = this.Invoke("PerformPeriodEnd", new object[] {
                        AccountingInst,
                        Year,
                        Period,
                        IsInLastPeriod,
                        LockCurrentPeriod,
                        NominalPL,
                        MoveBudgets});
            // The boolean at index 0 is the whole result; the proxy reads no other reply element.
            return ((bool)(results[0]));
        }
        
        public void PerformPeriodEndAsync(string AccountingInst, int Year, int Period, bool IsInLastPeriod, bool LockCurrentPeriod, string NominalPL, bool MoveBudgets) {
            this.PerformPeriodEndAsync(AccountingInst, Year, Period, IsInLastPeriod, LockCurrentPeriod, NominalPL, MoveBudgets, null);
        }

        public void PerformPeriodEndAsync(string AccountingInst, int Year, int Period, bool IsInLastPeriod, bool LockCurrentPeriod, string NominalPL, bool MoveBudgets, object userState) {
            if ((this.PerformPeriodEndOperationCompleted == null)) {
                this.PerformPeriodEndOperationCompleted = new System.Threading.SendOrPostCallback(this.OnPerformPeriodEndOperationCompleted);
            }
            this.InvokeAsync("PerformPeriodEnd", new object[] {
                        AccountingInst,
                        Year,
                        Period,
                        IsInLastPeriod,
                        LockCurrentPeriod,
                        NominalPL,
                        MoveBudgets}, this.PerformPeriodEndOperationCompleted, userState);
        }
        
        private void OnPerformPeriodEndOperationCompleted(object arg) {
            if ((this.PerformPeriodEndCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Handlers receive only the boolean at index 0 in Results.
                this.PerformPeriodEndCompleted(this, new PerformPeriodEndCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// errorDetails is a ref string: it is sent as input and then replaced from index 1 of the
        /// reply, even when the result at index 0 is true.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GenerateExpenseClaimReport", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool GenerateExpenseClaimReport(int exportID, bool sendSummaryEmails, ref string errorDetails) {
            object[] results = this.Invoke("GenerateExpenseClaimReport", new object[] {
                        exportID,
                        sendSummaryEmails,
                        errorDetails});
            // If Invoke throws, this line is skipped and errorDetails keeps the caller's text.
            errorDetails = ((string)(results[1]));
            return ((bool)(results[0]));
        }
        
        public void GenerateExpenseClaimReportAsync(int exportID, bool sendSummaryEmails, string errorDetails) {
            this.GenerateExpenseClaimReportAsync(exportID, sendSummaryEmails, errorDetails, null);
        }

        public void GenerateExpenseClaimReportAsync(int exportID, bool sendSummaryEmails, string errorDetails, object userState) {
            if ((this.GenerateExpenseClaimReportOperationCompleted == null)) {
                this.GenerateExpenseClaimReportOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGenerateExpenseClaimReportOperationCompleted);
            }
            // errorDetails is sent by value here; the server's text returns only inside
            // GenerateExpenseClaimReportCompleted, at index 1 of Results.
            this.InvokeAsync("GenerateExpenseClaimReport", new object[] {
                        exportID,
                        sendSummaryEmails,
                        errorDetails}, this.GenerateExpenseClaimReportOperationCompleted, userState);
        }
        
        private void OnGenerateExpenseClaimReportOperationCompleted(object arg) {
            if ((this.GenerateExpenseClaimReportCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GenerateExpenseClaimReportCompleted(this, new GenerateExpenseClaimReportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// The only input is errorDetails itself. The request carries just the caller's current
        /// text, and the reply supplies both the success flag and the replacement text.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ProcessExpenseClaims", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ProcessExpenseClaims(ref string errorDetails) {
            object[] results = this.Invoke("ProcessExpenseClaims", new object[] {
                        errorDetails});
            // Replaced unconditionally from index 1, in the same way as the other ref string
            // operations.
            errorDetails = ((string)(results[1]));
            return ((bool)(results[0]));
        }
        
        public void ProcessExpenseClaimsAsync(string errorDetails) {
            this.ProcessExpenseClaimsAsync(errorDetails, null);
        }

        public void ProcessExpenseClaimsAsync(string errorDetails, object userState) {
            if ((this.ProcessExpenseClaimsOperationCompleted == null)) {
                this.ProcessExpenseClaimsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnProcessExpenseClaimsOperationCompleted);
            }
            this.InvokeAsync("ProcessExpenseClaims", new object[] {
                        errorDetails}, this.ProcessExpenseClaimsOperationCompleted, userState);
        }
        
        private void OnProcessExpenseClaimsOperationCompleted(object arg) {
            if ((this.ProcessExpenseClaimsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ProcessExpenseClaimsCompleted(this, new ProcessExpenseClaimsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// With DataType base64Binary, the byte array travels as one base64 text element, which
        /// makes the request about four thirds of the file size. For example, a 3,000,000-byte file
        /// becomes 4,000,000 characters of payload.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ImportWelnetixData", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ImportWelnetixData([System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] excelFileData) {
            object[] results = this.Invoke("ImportWelnetixData", new object[] {
                        excelFileData});
            return ((bool)(results[0]));
        }
        
        public void ImportWelnetixDataAsync(byte[] excelFileData) {
            this.ImportWelnetixDataAsync(excelFileData, null);
        }

        public void ImportWelnetixDataAsync(byte[] excelFileData, object userState) {
            if ((this.ImportWelnetixDataOperationCompleted == null)) {
                this.ImportWelnetixDataOperationCompleted = new System.Threading.SendOrPostCallback(this.OnImportWelnetixDataOperationCompleted);
            }
            // The asynchronous form sends the same base64-encoded element, so large files still
            // build the whole encoded request before sending.
            this.InvokeAsync("ImportWelnetixData", new object[] {
                        excelFileData}, this.ImportWelnetixDataOperationCompleted, userState);
        }
        
        private void OnImportWelnetixDataOperationCompleted(object arg) {
            if ((this.ImportWelnetixDataCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ImportWelnetixDataCompleted(this, new ImportWelnetixDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// The employee argument is a complex object written by the XML serializer from its
        /// serializable public members; changeCause is a plain string sent beside it. Only a
        /// boolean comes back.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/QUARIZOEmployeeAudit_LogSingle", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool QUARIZOEmployeeAudit_LogSingle(TallyProCommon.TpServer.AssociatedEmployeeData employee, string changeCause) {
            object[] results = this.Invoke("QUARIZOEmployeeAudit_LogSingle", new object[] {
                        employee,
                        changeCause});
            return ((bool)(results[0]));
        }
        
        public void QUARIZOEmployeeAudit_LogSingleAsync(TallyProCommon.TpServer.AssociatedEmployeeData employee, string changeCause) {
            this.QUARIZOEmployeeAudit_LogSingleAsync(employee, changeCause, null);
        }

        public void QUARIZOEmployeeAudit_LogSingleAsync(TallyProCommon.TpServer.AssociatedEmployeeData employee, string changeCause, object userState) {
            if ((this.QUARIZOEmployeeAudit_LogSingleOperationCompleted == null)) {
                this.QUARIZOEmployeeAudit_LogSingleOperationCompleted = new System.Threading.SendOrPostCallback(this.OnQUARIZOEmployeeAudit_LogSingleOperationCompleted);
            }
            // Both arguments keep the blocking call's order, so employee stays at position 0 and
            // changeCause at position 1.
            this.InvokeAsync("QUARIZOEmployeeAudit_LogSingle", new object[] {
                        employee,
                        changeCause}, this.QUARIZOEmployeeAudit_LogSingleOperationCompleted, userState);
        }
        
        private void OnQUARIZOEmployeeAudit_LogSingleOperationCompleted(object arg) {
            if ((this.QUARIZOEmployeeAudit_LogSingleCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // As in every operation here, the event is raised only when a handler is attached.
                // The raw Results array, with the boolean at index 0, is handed to
                // QUARIZOEmployeeAudit_LogSingleCompletedEventArgs.
                this.QUARIZOEmployeeAudit_LogSingleCompleted(this, new QUARIZOEmployeeAudit_LogSingleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
    }
}
