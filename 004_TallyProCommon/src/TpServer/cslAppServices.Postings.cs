namespace TallyProCommon.TpServer {
    using System.Diagnostics;
    using System.Xml.Serialization;
    using System;
    using System.Web.Services.Protocols;
    using System.Web.Services;
    using System.ComponentModel;
    using System.Data;
    

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4161.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Web.Services.WebServiceBindingAttribute(Name="cslAppServicesSoap", Namespace="http://cysarel.co.uk/")]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(cslBoBase))]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(object[]))]
    public partial class cslAppServices : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        private void OnGetDepartmentDataOperationCompleted(object arg) {
            if ((this.GetDepartmentDataCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetDepartmentDataCompleted(this, new GetDepartmentDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ChangeDepartmentStatus", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ChangeDepartmentStatus(string departmentInst, byte departmentStatus) {
            object[] results = this.Invoke("ChangeDepartmentStatus", new object[] {
                        departmentInst,
                        departmentStatus});
            return ((bool)(results[0]));
        }
        
        public void ChangeDepartmentStatusAsync(string departmentInst, byte departmentStatus) {
            this.ChangeDepartmentStatusAsync(departmentInst, departmentStatus, null);
        }

        public void ChangeDepartmentStatusAsync(string departmentInst, byte departmentStatus, object userState) {
            if ((this.ChangeDepartmentStatusOperationCompleted == null)) {
                this.ChangeDepartmentStatusOperationCompleted = new System.Threading.SendOrPostCallback(this.OnChangeDepartmentStatusOperationCompleted);
            }
            this.InvokeAsync("ChangeDepartmentStatus", new object[] {
                        departmentInst,
                        departmentStatus}, this.ChangeDepartmentStatusOperationCompleted, userState);
        }

        private void OnChangeDepartmentStatusOperationCompleted(object arg) {
            if ((this.ChangeDepartmentStatusCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ChangeDepartmentStatusCompleted(this, new ChangeDepartmentStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ValidatePostingBlockouts_WeeklyTimesheet", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string[] ValidatePostingBlockouts_WeeklyTimesheet(short employeeNumber, ref bool errors) {
            object[] results = this.Invoke("ValidatePostingBlockouts_WeeklyTimesheet", new object[] {
                        employeeNumber,
                        errors});
            errors = ((bool)(results[1]));
            return ((string[])(results[0]));
        }
        
        public void ValidatePostingBlockouts_WeeklyTimesheetAsync(short employeeNumber, bool errors) {
            this.ValidatePostingBlockouts_WeeklyTimesheetAsync(employeeNumber, errors, null);
        }

        public void ValidatePostingBlockouts_WeeklyTimesheetAsync(short employeeNumber, bool errors, object userState) {
            if ((this.ValidatePostingBlockouts_WeeklyTimesheetOperationCompleted == null)) {
                this.ValidatePostingBlockouts_WeeklyTimesheetOperationCompleted = new System.Threading.SendOrPostCallback(this.OnValidatePostingBlockouts_WeeklyTimesheetOperationCompleted);
            }
            this.InvokeAsync("ValidatePostingBlockouts_WeeklyTimesheet", new object[] {
                        employeeNumber,
                        errors}, this.ValidatePostingBlockouts_WeeklyTimesheetOperationCompleted, userState);
        }

        private void OnValidatePostingBlockouts_WeeklyTimesheetOperationCompleted(object arg) {
            if ((this.ValidatePostingBlockouts_WeeklyTimesheetCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ValidatePostingBlockouts_WeeklyTimesheetCompleted(this, new ValidatePostingBlockouts_WeeklyTimesheetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ValidatePostingBlockouts_AdhocTimesheet", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string[] ValidatePostingBlockouts_AdhocTimesheet(short employeeNumber, ref bool errors) {
            object[] results = this.Invoke("ValidatePostingBlockouts_AdhocTimesheet", new object[] {
                        employeeNumber,
                        errors});
            errors = ((bool)(results[1]));
            return ((string[])(results[0]));
        }
        
        public void ValidatePostingBlockouts_AdhocTimesheetAsync(short employeeNumber, bool errors) {
            this.ValidatePostingBlockouts_AdhocTimesheetAsync(employeeNumber, errors, null);
        }

        public void ValidatePostingBlockouts_AdhocTimesheetAsync(short employeeNumber, bool errors, object userState) {
            if ((this.ValidatePostingBlockouts_AdhocTimesheetOperationCompleted == null)) {
                this.ValidatePostingBlockouts_AdhocTimesheetOperationCompleted = new System.Threading.SendOrPostCallback(this.OnValidatePostingBlockouts_AdhocTimesheetOperationCompleted);
            }
            this.InvokeAsync("ValidatePostingBlockouts_AdhocTimesheet", new object[] {
                        employeeNumber,
                        errors}, this.ValidatePostingBlockouts_AdhocTimesheetOperationCompleted, userState);
        }

        private void OnValidatePostingBlockouts_AdhocTimesheetOperationCompleted(object arg) {
            if ((this.ValidatePostingBlockouts_AdhocTimesheetCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ValidatePostingBlockouts_AdhocTimesheetCompleted(this, new ValidatePostingBlockouts_AdhocTimesheetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ChangeExpenseClaimStatus", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ChangeExpenseClaimStatus(byte currentStatus, byte newStatus, int entryID) {
            object[] results = this.Invoke("ChangeExpenseClaimStatus", new object[] {
                        currentStatus,
                        newStatus,
                        entryID});
            return ((bool)(results[0]));
        }
        
        public void ChangeExpenseClaimStatusAsync(byte currentStatus, byte newStatus, int entryID) {
            this.ChangeExpenseClaimStatusAsync(currentStatus, newStatus, entryID, null);
        }

        public void ChangeExpenseClaimStatusAsync(byte currentStatus, byte newStatus, int entryID, object userState) {
            if ((this.ChangeExpenseClaimStatusOperationCompleted == null)) {
                this.ChangeExpenseClaimStatusOperationCompleted = new System.Threading.SendOrPostCallback(this.OnChangeExpenseClaimStatusOperationCompleted);
            }
            this.InvokeAsync("ChangeExpenseClaimStatus", new object[] {
                        currentStatus,
                        newStatus,
                        entryID}, this.ChangeExpenseClaimStatusOperationCompleted, userState);
        }

        private void OnChangeExpenseClaimStatusOperationCompleted(object arg) {
            if ((this.ChangeExpenseClaimStatusCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ChangeExpenseClaimStatusCompleted(this, new ChangeExpenseClaimStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetLiveTransaction", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string GetLiveTransaction(string id, ref bool errors) {
            object[] results = this.Invoke("GetLiveTransaction", new object[] {
                        id,
                        errors});
            errors = ((bool)(results[1]));
            return ((string)(results[0]));
        }
        
        public void GetLiveTransactionAsync(string id, bool errors) {
            this.GetLiveTransactionAsync(id, errors, null);
        }

        public void GetLiveTransactionAsync(string id, bool errors, object userState) {
            if ((this.GetLiveTransactionOperationCompleted == null)) {
                this.GetLiveTransactionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetLiveTransactionOperationCompleted);
            }
            this.InvokeAsync("GetLiveTransaction", new object[] {
                        id,
                        errors}, this.GetLiveTransactionOperationCompleted, userState);
        }

        private void OnGetLiveTransactionOperationCompleted(object arg) {
            if ((this.GetLiveTransactionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetLiveTransactionCompleted(this, new GetLiveTransactionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/NegateTransaction", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool NegateTransaction(string[] transactionIDs, int employee, int period) {
            object[] results = this.Invoke("NegateTransaction", new object[] {
                        transactionIDs,
                        employee,
                        period});
            return ((bool)(results[0]));
        }
        
        public void NegateTransactionAsync(string[] transactionIDs, int employee, int period) {
            this.NegateTransactionAsync(transactionIDs, employee, period, null);
        }

        public void NegateTransactionAsync(string[] transactionIDs, int employee, int period, object userState) {
            if ((this.NegateTransactionOperationCompleted == null)) {
                this.NegateTransactionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnNegateTransactionOperationCompleted);
            }
            this.InvokeAsync("NegateTransaction", new object[] {
                        transactionIDs,
                        employee,
                        period}, this.NegateTransactionOperationCompleted, userState);
        }

        private void OnNegateTransactionOperationCompleted(object arg) {
            if ((this.NegateTransactionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.NegateTransactionCompleted(this, new NegateTransactionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetWeeklyTimePostings", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataTable GetWeeklyTimePostings(int employee, System.DateTime firstDateOfWeek) {
            object[] results = this.Invoke("GetWeeklyTimePostings", new object[] {
                        employee,
                        firstDateOfWeek});
            return ((System.Data.DataTable)(results[0]));
        }
        
        public void GetWeeklyTimePostingsAsync(int employee, System.DateTime firstDateOfWeek) {
            this.GetWeeklyTimePostingsAsync(employee, firstDateOfWeek, null);
        }

        public void GetWeeklyTimePostingsAsync(int employee, System.DateTime firstDateOfWeek, object userState) {
            if ((this.GetWeeklyTimePostingsOperationCompleted == null)) {
                this.GetWeeklyTimePostingsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetWeeklyTimePostingsOperationCompleted);
            }
            this.InvokeAsync("GetWeeklyTimePostings", new object[] {
                        employee,
                        firstDateOfWeek}, this.GetWeeklyTimePostingsOperationCompleted, userState);
        }

        private void OnGetWeeklyTimePostingsOperationCompleted(object arg) {
            if ((this.GetWeeklyTimePostingsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetWeeklyTimePostingsCompleted(this, new GetWeeklyTimePostingsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/SaveWeeklyTimePostings", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SaveWeeklyTimePostings(int employee, string[] transactions) {
            object[] results = this.Invoke("SaveWeeklyTimePostings", new object[] {
                        employee,
                        transactions});
            return ((bool)(results[0]));
        }
        
        public void SaveWeeklyTimePostingsAsync(int employee, string[] transactions) {
            this.SaveWeeklyTimePostingsAsync(employee, transactions, null);
        }

        public void SaveWeeklyTimePostingsAsync(int employee, string[] transactions, object userState) {
            if ((this.SaveWeeklyTimePostingsOperationCompleted == null)) {
                this.SaveWeeklyTimePostingsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSaveWeeklyTimePostingsOperationCompleted);
            }
            this.InvokeAsync("SaveWeeklyTimePostings", new object[] {
                        employee,
                        transactions}, this.SaveWeeklyTimePostingsOperationCompleted, userState);
        }

        private void OnSaveWeeklyTimePostingsOperationCompleted(object arg) {
            if ((this.SaveWeeklyTimePostingsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SaveWeeklyTimePostingsCompleted(this, new SaveWeeklyTimePostingsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/TransferWeeklyTimePostings", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool TransferWeeklyTimePostings(int employee, System.DateTime startDate, string[] transactions) {
            object[] results = this.Invoke("TransferWeeklyTimePostings", new object[] {
                        employee,
                        startDate,
                        transactions});
            return ((bool)(results[0]));
        }
        
        public void TransferWeeklyTimePostingsAsync(int employee, System.DateTime startDate, string[] transactions) {
            this.TransferWeeklyTimePostingsAsync(employee, startDate, transactions, null);
        }

        public void TransferWeeklyTimePostingsAsync(int employee, System.DateTime startDate, string[] transactions, object userState) {
            if ((this.TransferWeeklyTimePostingsOperationCompleted == null)) {
                this.TransferWeeklyTimePostingsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnTransferWeeklyTimePostingsOperationCompleted);
            }
            this.InvokeAsync("TransferWeeklyTimePostings", new object[] {
                        employee,
                        startDate,
                        transactions}, this.TransferWeeklyTimePostingsOperationCompleted, userState);
        }

        private void OnTransferWeeklyTimePostingsOperationCompleted(object arg) {
            if ((this.TransferWeeklyTimePostingsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.TransferWeeklyTimePostingsCompleted(this, new TransferWeeklyTimePostingsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/PostPreviewInvoice", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool PostPreviewInvoice(bool vatOnly, bool proforma, byte invoiceType, byte periodNumber, System.DateTime invoiceDate, string salesCode, string salesName, string address1, string address2, string address3, string postTown, string county, string postcode, string country, string costCode, string orderReference, string paymentTerms, string invoiceMemo, int documentId, string invoiceContact, decimal invoiceNet, string invoiceTaxCode, decimal invoiceTax1, decimal invoiceTax2, decimal writeOff, string defaultNominal, string invoicingMemo, string consolidatedCostMemo, string consolidatedBillingMemo, string consolidatedWriteOffMemo, System.Data.DataTable invoiceLines, string allocatedItems, ref int batchNumber, ref string invoiceNumber) {
            object[] results = this.Invoke("PostPreviewInvoice", new object[] {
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
                        batchNumber,
                        invoiceNumber});
            batchNumber = ((int)(results[1]));
            invoiceNumber = ((string)(results[2]));
            return ((bool)(results[0]));
        }
        
        public void PostPreviewInvoiceAsync(bool vatOnly, bool proforma, byte invoiceType, byte periodNumber, System.DateTime invoiceDate, string salesCode, string salesName, string address1, string address2, string address3, string postTown, string county, string postcode, string country, string costCode, string orderReference, string paymentTerms, string invoiceMemo, int documentId, string invoiceContact, decimal invoiceNet, string invoiceTaxCode, decimal invoiceTax1, decimal invoiceTax2, decimal writeOff, string defaultNominal, string invoicingMemo, string consolidatedCostMemo, string consolidatedBillingMemo, string consolidatedWriteOffMemo, System.Data.DataTable invoiceLines, string allocatedItems, int batchNumber, string invoiceNumber) {
            this.PostPreviewInvoiceAsync(vatOnly, proforma, invoiceType, periodNumber, invoiceDate, salesCode, salesName, address1, address2, address3, postTown, county, postcode, country, costCode, orderReference, paymentTerms, invoiceMemo, documentId, invoiceContact, invoiceNet, invoiceTaxCode, invoiceTax1, invoiceTax2, writeOff, defaultNominal, invoicingMemo, consolidatedCostMemo, consolidatedBillingMemo, consolidatedWriteOffMemo, invoiceLines, allocatedItems, batchNumber, invoiceNumber, null);
        }
        
        public void PostPreviewInvoiceAsync(bool vatOnly, bool proforma, byte invoiceType, byte periodNumber, System.DateTime invoiceDate, string salesCode, string salesName, string address1, string address2, string address3, string postTown, string county, string postcode, string country, string costCode, string orderReference, string paymentTerms, string invoiceMemo, int documentId, string invoiceContact, decimal invoiceNet, string invoiceTaxCode, decimal invoiceTax1, decimal invoiceTax2, decimal writeOff, string defaultNominal, string invoicingMemo, string consolidatedCostMemo, string consolidatedBillingMemo, string consolidatedWriteOffMemo, System.Data.DataTable invoiceLines, string allocatedItems, int batchNumber, string invoiceNumber, object userState) {
            if ((this.PostPreviewInvoiceOperationCompleted == null)) {
                this.PostPreviewInvoiceOperationCompleted = new System.Threading.SendOrPostCallback(this.OnPostPreviewInvoiceOperationCompleted);
            }
            this.InvokeAsync("PostPreviewInvoice", new object[] {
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
                        batchNumber,
                        invoiceNumber}, this.PostPreviewInvoiceOperationCompleted, userState);
        }

        private void OnPostPreviewInvoiceOperationCompleted(object arg) {
            if ((this.PostPreviewInvoiceCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.PostPreviewInvoiceCompleted(this, new PostPreviewInvoiceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/PostInvoice2", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool PostInvoice2(bool vatOnly, bool proforma, byte invoiceType, byte periodNumber, System.DateTime invoiceDate, string salesCode, string salesName, string address1, string address2, string address3, string postTown, string county, string postcode, string country, string costCode, string orderReference, string paymentTerms, string invoiceMemo, int documentId, string invoiceContact, decimal invoiceNet, string invoiceTaxCode, decimal invoiceTax1, decimal invoiceTax2, decimal writeOff, string defaultNominal, string invoicingMemo, string consolidatedCostMemo, string consolidatedBillingMemo, string consolidatedWriteOffMemo, System.Data.DataTable invoiceLines, string allocatedItems, ref int batchNumber, ref string invoiceNumber) {
            object[] results = this.Invoke("PostInvoice2", new object[] {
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
                        batchNumber,
                        invoiceNumber});
            batchNumber = ((int)(results[1]));
            invoiceNumber = ((string)(results[2]));
            return ((bool)(results[0]));
        }
        
        public void PostInvoice2Async(bool vatOnly, bool proforma, byte invoiceType, byte periodNumber, System.DateTime invoiceDate, string salesCode, string salesName, string address1, string address2, string address3, string postTown, string county, string postcode, string country, string costCode, string orderReference, string paymentTerms, string invoiceMemo, int documentId, string invoiceContact, decimal invoiceNet, string invoiceTaxCode, decimal invoiceTax1, decimal invoiceTax2, decimal writeOff, string defaultNominal, string invoicingMemo, string consolidatedCostMemo, string consolidatedBillingMemo, string consolidatedWriteOffMemo, System.Data.DataTable invoiceLines, string allocatedItems, int batchNumber, string invoiceNumber) {
            this.PostInvoice2Async(vatOnly, proforma, invoiceType, periodNumber, invoiceDate, salesCode, salesName, address1, address2, address3, postTown, county, postcode, country, costCode, orderReference, paymentTerms, invoiceMemo, documentId, invoiceContact, invoiceNet, invoiceTaxCode, invoiceTax1, invoiceTax2, writeOff, defaultNominal, invoicingMemo, consolidatedCostMemo, consolidatedBillingMemo, consolidatedWriteOffMemo, invoiceLines, allocatedItems, batchNumber, invoiceNumber, null);
        }
        
        public void PostInvoice2Async(bool vatOnly, bool proforma, byte invoiceType, byte periodNumber, System.DateTime invoiceDate, string salesCode, string salesName, string address1, string address2, string address3, string postTown, string county, string postcode, string country, string costCode, string orderReference, string paymentTerms, string invoiceMemo, int documentId, string invoiceContact, decimal invoiceNet, string invoiceTaxCode, decimal invoiceTax1, decimal invoiceTax2, decimal writeOff, string defaultNominal, string invoicingMemo, string consolidatedCostMemo, string consolidatedBillingMemo, string consolidatedWriteOffMemo, System.Data.DataTable invoiceLines, string allocatedItems, int batchNumber, string invoiceNumber, object userState) {
            if ((this.PostInvoice2OperationCompleted == null)) {
                this.PostInvoice2OperationCompleted = new System.Threading.SendOrPostCallback(this.OnPostInvoice2OperationCompleted);
            }
            this.InvokeAsync("PostInvoice2", new object[] {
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
                        batchNumber,
                        invoiceNumber}, this.PostInvoice2OperationCompleted, userState);
        }

        private void OnPostInvoice2OperationCompleted(object arg) {
            if ((this.PostInvoice2Completed != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.PostInvoice2Completed(this, new PostInvoice2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/PostInvoice3", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool PostInvoice3(bool vatOnly, bool proforma, byte invoiceType, byte periodNumber, System.DateTime invoiceDate, string salesCode, string salesName, string address1, string address2, string address3, string postTown, string county, string postcode, string country, string costCode, string orderReference, string paymentTerms, string invoiceMemo, int documentId, string invoiceContact, decimal invoiceNet, string invoiceTaxCode, decimal invoiceTax1, decimal invoiceTax2, decimal writeOff, string defaultNominal, string invoicingMemo, string consolidatedCostMemo, string consolidatedBillingMemo, string consolidatedWriteOffMemo, System.Data.DataTable invoiceLines, string allocatedItems, bool draft, int existingDraftId, int allocationOption, out int batchNumber, out string invoiceNumber) {
            object[] results = this.Invoke("PostInvoice3", new object[] {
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
                        allocationOption});
            batchNumber = ((int)(results[1]));
            invoiceNumber = ((string)(results[2]));
            return ((bool)(results[0]));
        }
        
        public void PostInvoice3Async(bool vatOnly, bool proforma, byte invoiceType, byte periodNumber, System.DateTime invoiceDate, string salesCode, string salesName, string address1, string address2, string address3, string postTown, string county, string postcode, string country, string costCode, string orderReference, string paymentTerms, string invoiceMemo, int documentId, string invoiceContact, decimal invoiceNet, string invoiceTaxCode, decimal invoiceTax1, decimal invoiceTax2, decimal writeOff, string defaultNominal, string invoicingMemo, string consolidatedCostMemo, string consolidatedBillingMemo, string consolidatedWriteOffMemo, System.Data.DataTable invoiceLines, string allocatedItems, bool draft, int existingDraftId, int allocationOption) {
            this.PostInvoice3Async(vatOnly, proforma, invoiceType, periodNumber, invoiceDate, salesCode, salesName, address1, address2, address3, postTown, county, postcode, country, costCode, orderReference, paymentTerms, invoiceMemo, documentId, invoiceContact, invoiceNet, invoiceTaxCode, invoiceTax1, invoiceTax2, writeOff, defaultNominal, invoicingMemo, consolidatedCostMemo, consolidatedBillingMemo, consolidatedWriteOffMemo, invoiceLines, allocatedItems, draft, existingDraftId, allocationOption, null);
        }
    }
}
