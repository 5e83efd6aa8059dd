/*
 * Sends invoice, statement and document requests to a remote SOAP service and returns its replies,
 * either through blocking calls or through calls that report completion by raising events. Each
 * blocking method hands its arguments to Invoke, which returns an object array with the return
 * value at index 0 and, where a ref errors flag is declared, the server's updated flag at index 1.
 * Each Async method creates its completion callback once, keeps it in a field and passes it to
 * InvokeAsync. When the request finishes, the matching On...Completed method casts the callback
 * argument to InvokeCompletedEventArgs and raises the public Completed event, but only if a
 * handler is attached.
 */
namespace TallyProCommon.TpServer {
    
    public partial class cslAppServices : System.Web.Services.Protocols.SoapHttpClientProtocol {
        /// <summary>
        /// Posts an invoice without blocking: the header fields, totals, flags and the invoiceLines
        /// table all go in one request. The outcome arrives only through the PostInvoice3Completed
        /// event, and userState comes back unchanged in the event args so a caller can match
        /// replies to requests when several are in flight.
        /// </summary>
        public void PostInvoice3Async(bool vatOnly, bool proforma, byte invoiceType, byte periodNumber, System.DateTime invoiceDate, string salesCode, string salesName, string address1, string address2, string address3, string postTown, string county, string postcode, string country, string costCode, string orderReference, string paymentTerms, string invoiceMemo, int documentId, string invoiceContact, decimal invoiceNet, string invoiceTaxCode, decimal invoiceTax1, decimal invoiceTax2, decimal writeOff, string defaultNominal, string invoicingMemo, string consolidatedCostMemo, string consolidatedBillingMemo, string consolidatedWriteOffMemo, System.Data.DataTable invoiceLines, string allocatedItems, bool draft, int existingDraftId, int allocationOption, object userState) {
            // The callback is built on the first async call and kept in the field, so later calls
            // reuse one delegate instead of allocating a new one each time.
            if ((this.PostInvoice3OperationCompleted == null)) {
                this.PostInvoice3OperationCompleted = new System.Threading.SendOrPostCallback(this.OnPostInvoice3OperationCompleted);
            }
            // Values are matched to the operation's parameters by position, not by name, so this
            // array must keep the 35 values in the declared order; swapping two entries of the
            // same type, such as invoiceTax1 and invoiceTax2, would still compile but would post
            // the wrong figures.
            this.InvokeAsync("PostInvoice3", new object[] {
                        vatOnly,
                        proforma,
                        invoiceType,
                        periodNumber,
                        invoiceDate,
                        salesCode,
                        salesName,
                        address1,
                        address2,
                        address3,
                        postTown,
                        county,
                        postcode,
                        country,
                        costCode,
                        orderReference,
                        paymentTerms,
                        invoiceMemo,
                        documentId,
                        invoiceContact,
                        invoiceNet,
                        invoiceTaxCode,
                        invoiceTax1,
                        invoiceTax2,
                        writeOff,
                        defaultNominal,
                        invoicingMemo,
                        consolidatedCostMemo,
                        consolidatedBillingMemo,
                        consolidatedWriteOffMemo,
                        invoiceLines,
                        allocatedItems,
                        draft,
                        existingDraftId,
                        allocationOption}, this.PostInvoice3OperationCompleted, userState);
        }

        /// <summary>
        /// Runs once the request finishes, on the context InvokeAsync captured when the call
        /// started; with no subscriber the reply, including any Error, is dropped without notice.
        /// </summary>
        private void OnPostInvoice3OperationCompleted(object arg) {
            if ((this.PostInvoice3Completed != null)) {
                // The cast relies on InvokeAsync delivering InvokeCompletedEventArgs as the
                // callback argument.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results is passed on as the raw object array, and PostInvoice3CompletedEventArgs
                // is left to unpack it.
                this.PostInvoice3Completed(this, new PostInvoice3CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// SoapHeaderAttribute sends the cslSoapHeaderValue member as a SOAP header with this
        /// request; the document attribute sets the SOAPAction and wraps the literal parameters in
        /// an element named after the operation.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/TestForAllocation", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool TestForAllocation(string invoiceInst, ref bool errors) {
            // errors goes out with the caller's current value and the server's value replaces it
            // afterwards, so the flag is both an input and an output.
            object[] results = this.Invoke("TestForAllocation", new object[] {
                        invoiceInst,
                        errors});
            // Invoke places the return value first and ref values after it in declaration order,
            // so index 1 is errors and index 0 is the answer; a null element here would make the
            // unboxing cast throw.
            errors = ((bool)(results[1]));
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Overload without userState: it passes null, so completion handlers cannot tell
        /// concurrent TestForAllocation replies apart by state.
        /// </summary>
        public void TestForAllocationAsync(string invoiceInst, bool errors) {
            this.TestForAllocationAsync(invoiceInst, errors, null);
        }
        
        /// <summary>
        /// errors is taken by value here, so the server's updated flag reaches the caller only
        /// inside the TestForAllocationCompleted event args and never in the caller's own variable.
        /// </summary>
        public void TestForAllocationAsync(string invoiceInst, bool errors, object userState) {
            // Lazily created and then reused, like every other completion callback in this class.
            if ((this.TestForAllocationOperationCompleted == null)) {
                this.TestForAllocationOperationCompleted = new System.Threading.SendOrPostCallback(this.OnTestForAllocationOperationCompleted);
            }
            this.InvokeAsync("TestForAllocation", new object[] {
                        invoiceInst,
                        errors}, this.TestForAllocationOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises TestForAllocationCompleted only when a handler is attached; otherwise the
        /// finished call leaves no trace.
        /// </summary>
        private void OnTestForAllocationOperationCompleted(object arg) {
            if ((this.TestForAllocationCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.TestForAllocationCompleted(this, new TestForAllocationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Blocks until the server answers. The boolean result and the errors flag arrive as two
        /// separate values, and this code does not link one to the other.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/DeleteInvoice", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool DeleteInvoice(string invoiceInst, ref bool errors) {
            // A SOAP fault from the server comes out of Invoke as a SoapException, and errors then
            // keeps the caller's value because the assignment below never runs.
            object[] results = this.Invoke("DeleteInvoice", new object[] {
                        invoiceInst,
                        errors});
            // The flag is written back before the result is returned, so it is set even when the
            // caller ignores the return value.
            errors = ((bool)(results[1]));
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Convenience overload that forwards with a null userState.
        /// </summary>
        public void DeleteInvoiceAsync(string invoiceInst, bool errors) {
            this.DeleteInvoiceAsync(invoiceInst, errors, null);
        }
        
        /// <summary>
        /// The errors argument is only sent to the server; the reply's flag comes back through
        /// DeleteInvoiceCompleted.
        /// </summary>
        public void DeleteInvoiceAsync(string invoiceInst, bool errors, object userState) {
            if ((this.DeleteInvoiceOperationCompleted == null)) {
                this.DeleteInvoiceOperationCompleted = new System.Threading.SendOrPostCallback(this.OnDeleteInvoiceOperationCompleted);
            }
            // invoiceInst must come before errors to match the operation's parameter order.
            this.InvokeAsync("DeleteInvoice", new object[] {
                        invoiceInst,
                        errors}, this.DeleteInvoiceOperationCompleted, userState);
        }
        
        /// <summary>
        /// Forwards the reply to DeleteInvoiceCompleted subscribers; with none attached, a failed
        /// delete goes unreported.
        /// </summary>
        private void OnDeleteInvoiceOperationCompleted(object arg) {
            if ((this.DeleteInvoiceCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.DeleteInvoiceCompleted(this, new DeleteInvoiceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Sends two identifiers, invoiceInst and invoiceId, as separate elements; both are
        /// strings, so swapping them compiles but asks the server about different values.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/IsExported", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool IsExported(string invoiceInst, string invoiceId, ref bool errors) {
            // Three values go out and two come back: the answer and the updated errors flag.
            object[] results = this.Invoke("IsExported", new object[] {
                        invoiceInst,
                        invoiceId,
                        errors});
            errors = ((bool)(results[1]));
            // results[0] is boxed as bool because the response is deserialized to this method's
            // bool return type.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Null userState variant of the call below.
        /// </summary>
        public void IsExportedAsync(string invoiceInst, string invoiceId, bool errors) {
            this.IsExportedAsync(invoiceInst, invoiceId, errors, null);
        }
        
        /// <summary>
        /// Non-blocking form; the caller must subscribe to IsExportedCompleted before calling or
        /// the answer is lost.
        /// </summary>
        public void IsExportedAsync(string invoiceInst, string invoiceId, bool errors, object userState) {
            if ((this.IsExportedOperationCompleted == null)) {
                this.IsExportedOperationCompleted = new System.Threading.SendOrPostCallback(this.OnIsExportedOperationCompleted);
            }
            // Order invoiceInst, invoiceId, errors has to match the blocking call's parameter
            // list.
            this.InvokeAsync("IsExported", new object[] {
                        invoiceInst,
                        invoiceId,
                        errors}, this.IsExportedOperationCompleted, userState);
        }
        
        /// <summary>
        /// Wraps the raw reply in IsExportedCompletedEventArgs and raises the event, provided a
        /// handler exists.
        /// </summary>
        private void OnIsExportedOperationCompleted(object arg) {
            if ((this.IsExportedCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.IsExportedCompleted(this, new IsExportedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Returns an int rather than a bool; companyNumber travels as an integer element alongside
        /// the two strings.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetInvoiceYear", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public int GetInvoiceYear(string invoiceInst, string invoiceNumber, int companyNumber, ref bool errors) {
            // Four values go out in declaration order, with errors last, as in every other
            // ref-flag call here.
            object[] results = this.Invoke("GetInvoiceYear", new object[] {
                        invoiceInst,
                        invoiceNumber,
                        companyNumber,
                        errors});
            errors = ((bool)(results[1]));
            // The response is deserialized to match this method's int return type, so results[0]
            // holds a boxed Int32 and the unboxing cast matches it.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Forwards with no userState, so handlers receive null for it.
        /// </summary>
        public void GetInvoiceYearAsync(string invoiceInst, string invoiceNumber, int companyNumber, bool errors) {
            this.GetInvoiceYearAsync(invoiceInst, invoiceNumber, companyNumber, errors, null);
        }
        
        /// <summary>
        /// The callback field is set only once; a second concurrent call reuses the same delegate,
        /// and each reply is told apart by its userState.
        /// </summary>
        public void GetInvoiceYearAsync(string invoiceInst, string invoiceNumber, int companyNumber, bool errors, object userState) {
            if ((this.GetInvoiceYearOperationCompleted == null)) {
                this.GetInvoiceYearOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetInvoiceYearOperationCompleted);
            }
            this.InvokeAsync("GetInvoiceYear", new object[] {
                        invoiceInst,
                        invoiceNumber,
                        companyNumber,
                        errors}, this.GetInvoiceYearOperationCompleted, userState);
        }
        
        /// <summary>
        /// Relays the finished GetInvoiceYear call to GetInvoiceYearCompleted subscribers.
        /// </summary>
        private void OnGetInvoiceYearOperationCompleted(object arg) {
            if ((this.GetInvoiceYearCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetInvoiceYearCompleted(this, new GetInvoiceYearCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Unlike the invoiceInst-based calls, this one identifies the record by an int id together
        /// with the draft flag, and both are sent as given.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetInvoiceOrDraft", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string GetInvoiceOrDraft(int id, bool draft, ref bool errors) {
            // id and draft are value types, so a request always carries both elements even when
            // they are 0 and false.
            object[] results = this.Invoke("GetInvoiceOrDraft", new object[] {
                        id,
                        draft,
                        errors});
            errors = ((bool)(results[1]));
            // Casting a null element to string yields null, so a reply with no value gives the
            // caller null rather than an exception.
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// Overload with no state object.
        /// </summary>
        public void GetInvoiceOrDraftAsync(int id, bool draft, bool errors) {
            this.GetInvoiceOrDraftAsync(id, draft, errors, null);
        }
        
        /// <summary>
        /// The returned string reaches the caller only through GetInvoiceOrDraftCompleted.
        /// </summary>
        public void GetInvoiceOrDraftAsync(int id, bool draft, bool errors, object userState) {
            if ((this.GetInvoiceOrDraftOperationCompleted == null)) {
                this.GetInvoiceOrDraftOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetInvoiceOrDraftOperationCompleted);
            }
            this.InvokeAsync("GetInvoiceOrDraft", new object[] {
                        id,
                        draft,
                        errors}, this.GetInvoiceOrDraftOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion relay for GetInvoiceOrDraft; it does nothing when no handler is attached.
        /// </summary>
        private void OnGetInvoiceOrDraftOperationCompleted(object arg) {
            if ((this.GetInvoiceOrDraftCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetInvoiceOrDraftCompleted(this, new GetInvoiceOrDraftCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// The DataSet is rebuilt on the client from the XML in the response, so changes made to it
        /// stay local.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetInvoiceMergeData", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetInvoiceMergeData(string invoiceInst, ref bool errors) {
            // Only invoiceInst and the flag are sent; the server chooses which tables the DataSet
            // holds.
            object[] results = this.Invoke("GetInvoiceMergeData", new object[] {
                        invoiceInst,
                        errors});
            errors = ((bool)(results[1]));
            // The cast succeeds because the serializer builds a DataSet to match the declared
            // return type.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null userState.
        /// </summary>
        public void GetInvoiceMergeDataAsync(string invoiceInst, bool errors) {
            this.GetInvoiceMergeDataAsync(invoiceInst, errors, null);
        }
        
        /// <summary>
        /// The DataSet arrives inside GetInvoiceMergeDataCompletedEventArgs and not as a return
        /// value.
        /// </summary>
        public void GetInvoiceMergeDataAsync(string invoiceInst, bool errors, object userState) {
            if ((this.GetInvoiceMergeDataOperationCompleted == null)) {
                this.GetInvoiceMergeDataOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetInvoiceMergeDataOperationCompleted);
            }
            this.InvokeAsync("GetInvoiceMergeData", new object[] {
                        invoiceInst,
                        errors}, this.GetInvoiceMergeDataOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises GetInvoiceMergeDataCompleted with the reply, if anyone subscribed.
        /// </summary>
        private void OnGetInvoiceMergeDataOperationCompleted(object arg) {
            if ((this.GetInvoiceMergeDataCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetInvoiceMergeDataCompleted(this, new GetInvoiceMergeDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// The return attribute marks the response element as base64 text, which is decoded into
        /// the returned byte array; exportFormat and exportType go out as unsigned bytes, from 0 to
        /// 255.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ExportInvoices", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")]
        public byte[] ExportInvoices(string[] invoiceNumbers, byte exportFormat, byte exportType, ref bool errors) {
            // invoiceNumbers is serialized as one array element, so a single request carries every
            // number passed.
            object[] results = this.Invoke("ExportInvoices", new object[] {
                        invoiceNumbers,
                        exportFormat,
                        exportType,
                        errors});
            errors = ((bool)(results[1]));
            // Invoke reads and decodes the whole response before returning, so the complete export
            // is held in memory at once.
            return ((byte[])(results[0]));
        }
        
        /// <summary>
        /// Variant without userState.
        /// </summary>
        public void ExportInvoicesAsync(string[] invoiceNumbers, byte exportFormat, byte exportType, bool errors) {
            this.ExportInvoicesAsync(invoiceNumbers, exportFormat, exportType, errors, null);
        }
        
        /// <summary>
        /// The exported bytes come back only through ExportInvoicesCompleted.
        /// </summary>
        public void ExportInvoicesAsync(string[] invoiceNumbers, byte exportFormat, byte exportType, bool errors, object userState) {
            if ((this.ExportInvoicesOperationCompleted == null)) {
                this.ExportInvoicesOperationCompleted = new System.Threading.SendOrPostCallback(this.OnExportInvoicesOperationCompleted);
            }
            // Array first, then the two byte codes, then the flag, matching the parameter order.
            this.InvokeAsync("ExportInvoices", new object[] {
                        invoiceNumbers,
                        exportFormat,
                        exportType,
                        errors}, this.ExportInvoicesOperationCompleted, userState);
        }
        
        /// <summary>
        /// Hands the finished export to ExportInvoicesCompleted handlers; without one the bytes are
        /// discarded.
        /// </summary>
        private void OnExportInvoicesOperationCompleted(object arg) {
            if ((this.ExportInvoicesCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ExportInvoicesCompleted(this, new ExportInvoicesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same shape as GetInvoiceMergeData, but the key sent is statementInst.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetStatementMergeData", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetStatementMergeData(string statementInst, ref bool errors) {
            // The request carries the statement identifier and the caller's current errors value.
            object[] results = this.Invoke("GetStatementMergeData", new object[] {
                        statementInst,
                        errors});
            errors = ((bool)(results[1]));
            // The DataSet is a detached client-side copy built from the response.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Forwards with null state.
        /// </summary>
        public void GetStatementMergeDataAsync(string statementInst, bool errors) {
            this.GetStatementMergeDataAsync(statementInst, errors, null);
        }
        
        /// <summary>
        /// The result comes back through GetStatementMergeDataCompleted.
        /// </summary>
        public void GetStatementMergeDataAsync(string statementInst, bool errors, object userState) {
            if ((this.GetStatementMergeDataOperationCompleted == null)) {
                this.GetStatementMergeDataOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetStatementMergeDataOperationCompleted);
            }
            this.InvokeAsync("GetStatementMergeData", new object[] {
                        statementInst,
                        errors}, this.GetStatementMergeDataOperationCompleted, userState);
        }
        
        /// <summary>
        /// Relays the statement data to subscribers when at least one is attached.
        /// </summary>
        private void OnGetStatementMergeDataOperationCompleted(object arg) {
            if ((this.GetStatementMergeDataCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetStatementMergeDataCompleted(this, new GetStatementMergeDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Here documentId is a string, whereas GetDocument takes an int documentId, so the two
        /// calls do not accept the same argument type.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetStandardDocument", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string GetStandardDocument(string documentId, ref bool errors) {
            // Sends the identifier and the flag; the reply supplies a string and the updated flag.
            object[] results = this.Invoke("GetStandardDocument", new object[] {
                        documentId,
                        errors});
            errors = ((bool)(results[1]));
            // A missing string element gives null after the cast instead of throwing.
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// Null userState overload.
        /// </summary>
        public void GetStandardDocumentAsync(string documentId, bool errors) {
            this.GetStandardDocumentAsync(documentId, errors, null);
        }
        
        /// <summary>
        /// The string result and flag are read from GetStandardDocumentCompletedEventArgs once the
        /// call ends.
        /// </summary>
        public void GetStandardDocumentAsync(string documentId, bool errors, object userState) {
            if ((this.GetStandardDocumentOperationCompleted == null)) {
                this.GetStandardDocumentOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetStandardDocumentOperationCompleted);
            }
            this.InvokeAsync("GetStandardDocument", new object[] {
                        documentId,
                        errors}, this.GetStandardDocumentOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises GetStandardDocumentCompleted only when a handler is present.
        /// </summary>
        private void OnGetStandardDocumentOperationCompleted(object arg) {
            if ((this.GetStandardDocumentCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetStandardDocumentCompleted(this, new GetStandardDocumentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Fetches raw content as base64 text in the response; for example, a 3,000,000-byte file
        /// travels as 4,000,000 characters before being decoded back to bytes.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetStandardDocumentContent", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")]
        public byte[] GetStandardDocumentContent(string standardDocumentInst, ref bool errors) {
            // The identifier is the string standardDocumentInst, unlike the int id taken by
            // GetInvoiceOrDraft.
            object[] results = this.Invoke("GetStandardDocumentContent", new object[] {
                        standardDocumentInst,
                        errors});
            errors = ((bool)(results[1]));
            // The decoded bytes are returned as a single array with the whole content in memory.
            return ((byte[])(results[0]));
        }
        
        /// <summary>
        /// Forwards with no state object.
        /// </summary>
        public void GetStandardDocumentContentAsync(string standardDocumentInst, bool errors) {
            this.GetStandardDocumentContentAsync(standardDocumentInst, errors, null);
        }
        
        /// <summary>
        /// The byte array is delivered through GetStandardDocumentContentCompleted.
        /// </summary>
        public void GetStandardDocumentContentAsync(string standardDocumentInst, bool errors, object userState) {
            if ((this.GetStandardDocumentContentOperationCompleted == null)) {
                this.GetStandardDocumentContentOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetStandardDocumentContentOperationCompleted);
            }
            this.InvokeAsync("GetStandardDocumentContent", new object[] {
                        standardDocumentInst,
                        errors}, this.GetStandardDocumentContentOperationCompleted, userState);
        }
        
        /// <summary>
        /// Relays the content reply, doing nothing when no handler is attached.
        /// </summary>
        private void OnGetStandardDocumentContentOperationCompleted(object arg) {
            if ((this.GetStandardDocumentContentCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetStandardDocumentContentCompleted(this, new GetStandardDocumentContentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Has no errors flag: success shows only in the boolean result, and faults come out of
        /// Invoke as exceptions. documentContent is base64-encoded in the request, so the message
        /// is about four thirds the size of the raw bytes.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/SaveStandardDocumentContent", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SaveStandardDocumentContent(string standardDocumentInst, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] documentContent) {
            // Because no ref parameter is declared, results holds only the return value.
            object[] results = this.Invoke("SaveStandardDocumentContent", new object[] {
                        standardDocumentInst,
                        documentContent});
            // Index 0 is the only element read; no flag follows it.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Overload with null userState.
        /// </summary>
        public void SaveStandardDocumentContentAsync(string standardDocumentInst, byte[] documentContent) {
            this.SaveStandardDocumentContentAsync(standardDocumentInst, documentContent, null);
        }
        
        /// <summary>
        /// The content array is passed along as is, so changing it before the request is serialized
        /// would change what is sent.
        /// </summary>
        public void SaveStandardDocumentContentAsync(string standardDocumentInst, byte[] documentContent, object userState) {
            if ((this.SaveStandardDocumentContentOperationCompleted == null)) {
                this.SaveStandardDocumentContentOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSaveStandardDocumentContentOperationCompleted);
            }
            this.InvokeAsync("SaveStandardDocumentContent", new object[] {
                        standardDocumentInst,
                        documentContent}, this.SaveStandardDocumentContentOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises SaveStandardDocumentContentCompleted with the reply, if anyone subscribed.
        /// </summary>
        private void OnSaveStandardDocumentContentOperationCompleted(object arg) {
            if ((this.SaveStandardDocumentContentCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SaveStandardDocumentContentCompleted(this, new SaveStandardDocumentContentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Both arguments are plain strings sent as given, and the call reports back only a
        /// boolean.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/CopyStandardDocument", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool CopyStandardDocument(string sourceStandardDocumentId, string copyText) {
            // Source identifier first, then copyText, in the operation's parameter order.
            object[] results = this.Invoke("CopyStandardDocument", new object[] {
                        sourceStandardDocumentId,
                        copyText});
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Forwards with null state.
        /// </summary>
        public void CopyStandardDocumentAsync(string sourceStandardDocumentId, string copyText) {
            this.CopyStandardDocumentAsync(sourceStandardDocumentId, copyText, null);
        }
        
        /// <summary>
        /// No errors flag exists for this operation, so the completed args carry just the result.
        /// </summary>
        public void CopyStandardDocumentAsync(string sourceStandardDocumentId, string copyText, object userState) {
            if ((this.CopyStandardDocumentOperationCompleted == null)) {
                this.CopyStandardDocumentOperationCompleted = new System.Threading.SendOrPostCallback(this.OnCopyStandardDocumentOperationCompleted);
            }
            this.InvokeAsync("CopyStandardDocument", new object[] {
                        sourceStandardDocumentId,
                        copyText}, this.CopyStandardDocumentOperationCompleted, userState);
        }
        
        /// <summary>
        /// Relays the copy result to CopyStandardDocumentCompleted handlers.
        /// </summary>
        private void OnCopyStandardDocumentOperationCompleted(object arg) {
            if ((this.CopyStandardDocumentCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.CopyStandardDocumentCompleted(this, new CopyStandardDocumentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Identifies the document by employeeNumber together with the two int values postingID and
        /// documentID; the two ints share a type, so swapping them compiles but sends different
        /// identifiers.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/DeleteDocument", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool DeleteDocument(string employeeNumber, int postingID, int documentID, ref bool errors) {
            // Four values go out in the order employeeNumber, postingID, documentID, errors.
            object[] results = this.Invoke("DeleteDocument", new object[] {
                        employeeNumber,
                        postingID,
                        documentID,
                        errors});
            errors = ((bool)(results[1]));
            // The bool result is read after errors has been written back.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Null userState forwarding overload.
        /// </summary>
        public void DeleteDocumentAsync(string employeeNumber, int postingID, int documentID, bool errors) {
            this.DeleteDocumentAsync(employeeNumber, postingID, documentID, errors, null);
        }
        
        /// <summary>
        /// The delete outcome arrives through DeleteDocumentCompleted, and errors is passed by
        /// value.
        /// </summary>
        public void DeleteDocumentAsync(string employeeNumber, int postingID, int documentID, bool errors, object userState) {
            if ((this.DeleteDocumentOperationCompleted == null)) {
                this.DeleteDocumentOperationCompleted = new System.Threading.SendOrPostCallback(this.OnDeleteDocumentOperationCompleted);
            }
            this.InvokeAsync("DeleteDocument", new object[] {
                        employeeNumber,
                        postingID,
                        documentID,
                        errors}, this.DeleteDocumentOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises DeleteDocumentCompleted only when subscribed; otherwise the outcome is dropped.
        /// </summary>
        private void OnDeleteDocumentOperationCompleted(object arg) {
            if ((this.DeleteDocumentCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.DeleteDocumentCompleted(this, new DeleteDocumentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Takes an int documentId and returns a string plus the updated errors flag.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetDocument", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string GetDocument(int documentId, ref bool errors) {
            object[] results = this.Invoke("GetDocument", new object[] {
                        documentId,
                        errors});
            // The flag is copied back from index 1 before the string is returned.
            errors = ((bool)(results[1]));
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// Forwards with null state.
        /// </summary>
        public void GetDocumentAsync(int documentId, bool errors) {
            this.GetDocumentAsync(documentId, errors, null);
        }
        
        /// <summary>
        /// The string arrives in GetDocumentCompletedEventArgs when the call completes.
        /// </summary>
        public void GetDocumentAsync(int documentId, bool errors, object userState) {
            if ((this.GetDocumentOperationCompleted == null)) {
                this.GetDocumentOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetDocumentOperationCompleted);
            }
            this.InvokeAsync("GetDocument", new object[] {
                        documentId,
                        errors}, this.GetDocumentOperationCompleted, userState);
        }
        
        /// <summary>
        /// Relay to GetDocumentCompleted handlers.
        /// </summary>
        private void OnGetDocumentOperationCompleted(object arg) {
            if ((this.GetDocumentCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetDocumentCompleted(this, new GetDocumentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Content comes back as base64 text and is decoded into bytes, the same way as
        /// GetStandardDocumentContent but keyed by documentInst.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetDocumentContent", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")]
        public byte[] GetDocumentContent(string documentInst, ref bool errors) {
            // Sends documentInst and the current flag value.
            object[] results = this.Invoke("GetDocumentContent", new object[] {
                        documentInst,
                        errors});
            errors = ((bool)(results[1]));
            return ((byte[])(results[0]));
        }
        
        /// <summary>
        /// Null userState overload.
        /// </summary>
        public void GetDocumentContentAsync(string documentInst, bool errors) {
            this.GetDocumentContentAsync(documentInst, errors, null);
        }
        
        /// <summary>
        /// The decoded bytes are delivered through GetDocumentContentCompleted.
        /// </summary>
        public void GetDocumentContentAsync(string documentInst, bool errors, object userState) {
            if ((this.GetDocumentContentOperationCompleted == null)) {
                this.GetDocumentContentOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetDocumentContentOperationCompleted);
            }
            this.InvokeAsync("GetDocumentContent", new object[] {
                        documentInst,
                        errors}, this.GetDocumentContentOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises the content event only when a handler is attached.
        /// </summary>
        private void OnGetDocumentContentOperationCompleted(object arg) {
            if ((this.GetDocumentContentCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetDocumentContentCompleted(this, new GetDocumentContentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Sends six values in one request, ending with documentContent as base64; there is no
        /// errors flag, so any failure shows only as false or as an exception from Invoke.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/AddStandardDocument", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool AddStandardDocument(string documentInst, byte type, string appObject, string docName, string fileName, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] documentContent) {
            // Order documentInst, type, appObject, docName, fileName, documentContent must follow
            // the parameter list; docName and fileName are both strings and easy to swap by
            // mistake.
            object[] results = this.Invoke("AddStandardDocument", new object[] {
                        documentInst,
                        type,
                        appObject,
                        docName,
                        fileName,
                        documentContent});
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Forwards all six values with null userState.
        /// </summary>
        public void AddStandardDocumentAsync(string documentInst, byte type, string appObject, string docName, string fileName, byte[] documentContent) {
            this.AddStandardDocumentAsync(documentInst, type, appObject, docName, fileName, documentContent, null);
        }
        
        /// <summary>
        /// Builds the callback once and then starts the upload without blocking.
        /// </summary>
        public void AddStandardDocumentAsync(string documentInst, byte type, string appObject, string docName, string fileName, byte[] documentContent, object userState) {
            if ((this.AddStandardDocumentOperationCompleted == null)) {
                this.AddStandardDocumentOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAddStandardDocumentOperationCompleted);
            }
            this.InvokeAsync("AddStandardDocument", new object[] {
                        documentInst,
                        type,
                        appObject,
                        docName,
                        fileName,
                        documentContent}, this.AddStandardDocumentOperationCompleted, userState);
        }
        
        /// <summary>
        /// Last relay in this part of the class: it raises AddStandardDocumentCompleted with the
        /// raw results when a handler is attached.
        /// </summary>
        private void OnAddStandardDocumentOperationCompleted(object arg) {
            if ((this.AddStandardDocumentCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.AddStandardDocumentCompleted(this, new AddStandardDocumentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
    }
}
