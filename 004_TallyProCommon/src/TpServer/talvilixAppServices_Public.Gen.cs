namespace TallyProCommon.TpServer {
    using System.Diagnostics;
    using System.Web.Services;
    using System.ComponentModel;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    
    
    public partial class cslAppServices : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        private cslSoapHeader talvilixSoapHeaderValueField;
        
        private System.Threading.SendOrPostCallback QUARIZOEmployeeAudit_GetEmployeesForJobLevelOperationCompleted;
        
        private System.Threading.SendOrPostCallback ChangeCostDefaultStatusOperationCompleted;
        
        private System.Threading.SendOrPostCallback SaveWorkTypeOperationCompleted;
        
        private System.Threading.SendOrPostCallback ChangeWorkTypeStatusOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetDepartmentDataOperationCompleted;
        
        private System.Threading.SendOrPostCallback ChangeDepartmentStatusOperationCompleted;
        
        private System.Threading.SendOrPostCallback ValidatePostingBlockouts_WeeklyTimesheetOperationCompleted;
        
        private System.Threading.SendOrPostCallback ValidatePostingBlockouts_AdhocTimesheetOperationCompleted;
        
        private System.Threading.SendOrPostCallback ChangeExpenseClaimStatusOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetLiveTransactionOperationCompleted;
        
        private System.Threading.SendOrPostCallback NegateTransactionOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetWeeklyTimePostingsOperationCompleted;
        
        private System.Threading.SendOrPostCallback SaveWeeklyTimePostingsOperationCompleted;
        
        private System.Threading.SendOrPostCallback TransferWeeklyTimePostingsOperationCompleted;
        
        private System.Threading.SendOrPostCallback PostPreviewInvoiceOperationCompleted;
        
        private System.Threading.SendOrPostCallback PostInvoice2OperationCompleted;
        
        private System.Threading.SendOrPostCallback PostInvoice3OperationCompleted;
        
        private System.Threading.SendOrPostCallback TestForAllocationOperationCompleted;
        
        private System.Threading.SendOrPostCallback DeleteInvoiceOperationCompleted;
        
        private System.Threading.SendOrPostCallback IsExportedOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetInvoiceYearOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetInvoiceOrDraftOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetInvoiceMergeDataOperationCompleted;
        
        private System.Threading.SendOrPostCallback ExportInvoicesOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetStatementMergeDataOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetStandardDocumentOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetStandardDocumentContentOperationCompleted;
        
        private System.Threading.SendOrPostCallback SaveStandardDocumentContentOperationCompleted;
        
        private System.Threading.SendOrPostCallback CopyStandardDocumentOperationCompleted;
        
        private System.Threading.SendOrPostCallback DeleteDocumentOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetDocumentOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetDocumentContentOperationCompleted;
        
        private System.Threading.SendOrPostCallback AddStandardDocumentOperationCompleted;
        
        private System.Threading.SendOrPostCallback AddDocumentOperationCompleted;
        
        private System.Threading.SendOrPostCallback AddDocumentGetDocIDOperationCompleted;
        
        private System.Threading.SendOrPostCallback CloneDocumentOperationCompleted;
        
        private System.Threading.SendOrPostCallback SaveDocumentContentOperationCompleted;
        
        private System.Threading.SendOrPostCallback SaveDocumentObjectCodeOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetResourceScheduleInfoOperationCompleted;
        
        private System.Threading.SendOrPostCallback TransferToWeeklyTimePostingsOperationCompleted;
        
        private System.Threading.SendOrPostCallback SaveResourceOperationCompleted;
        
        private System.Threading.SendOrPostCallback ChangeDepartmentMappingFilterStatusOperationCompleted;
        
        private System.Threading.SendOrPostCallback ChangeDepartmentMappingFilterStatus_ByMainCodeOperationCompleted;
        
        private System.Threading.SendOrPostCallback ChangeSubCodeWorkTypeFilterMappingOperationCompleted;
        
        private System.Threading.SendOrPostCallback ChangeSubCodeWorkTypeFilterMapping_BySubCodeOperationCompleted;
        
        private System.Threading.SendOrPostCallback ApportionmentLinkExistsOperationCompleted;
        
        private System.Threading.SendOrPostCallback ApportionmentValidateChargeableTimeFlagsOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetApportionmentTimeAllocationOperationCompleted;
        
        private System.Threading.SendOrPostCallback UserCodeExistsOperationCompleted;
        
        private System.Threading.SendOrPostCallback MarkToDoListItemAsDoneOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetPostingSourceOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetTransactionSourceOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetMobileLoginExtrasOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetMobileMyDetailsOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetReportOperationCompleted;
        
        private System.Threading.SendOrPostCallback SaveReportOperationCompleted;
        
        private System.Threading.SendOrPostCallback CreateNewYearOperationCompleted;
        
        private System.Threading.SendOrPostCallback PostAccountingOperationCompleted;
        
        private System.Threading.SendOrPostCallback RemittanceOperationCompleted;
        
        private System.Threading.SendOrPostCallback PerformPeriodEndOperationCompleted;
        
        private System.Threading.SendOrPostCallback GenerateExpenseClaimReportOperationCompleted;
        
        private System.Threading.SendOrPostCallback ProcessExpenseClaimsOperationCompleted;
        
        private System.Threading.SendOrPostCallback ImportWelnetixDataOperationCompleted;
        
        private System.Threading.SendOrPostCallback QUARIZOEmployeeAudit_LogSingleOperationCompleted;
        
        private System.Threading.SendOrPostCallback QUARIZOEmployeeAudit_LogMultipleOperationCompleted;
        
        private System.Threading.SendOrPostCallback QUARIZOEmployeeAudit_GetEmployeeDataOperationCompleted;
        
        private System.Threading.SendOrPostCallback QUARIZOEmployeeAudit_GetEmployeesForRateOperationCompleted;
        
        private System.Threading.SendOrPostCallback QUARIZOEmployeeAudit_GetEmployeesForJobFamilyOperationCompleted;
        
        private System.Threading.SendOrPostCallback QUARIZOEmployeeAudit_GetEmployeesForDepartmentOperationCompleted;
        
        private System.Threading.SendOrPostCallback QUARIZOEmployeeAudit_GetEmployeesForJobRoleOperationCompleted;
        
        private System.Threading.SendOrPostCallback ValidateMoveToAdhocReviewOperationCompleted;
        
        private System.Threading.SendOrPostCallback HasAdHocPostingsDataOperationCompleted;
        
        private System.Threading.SendOrPostCallback SubmitAdhocPostingsOperationCompleted;
        
        private System.Threading.SendOrPostCallback SubmitAdhocPostings_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback SubmitAdhocPostings_External_BOperationCompleted;
        
        private System.Threading.SendOrPostCallback RejectAdhocPostingsOperationCompleted;
        
        private System.Threading.SendOrPostCallback RejectAdHocPostings_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback AddFavourite_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback AddFavouriteOperationCompleted;
        
        private System.Threading.SendOrPostCallback AddFavouriteByAppObjectOperationCompleted;
        
        private System.Threading.SendOrPostCallback AddFavouriteByAppObject_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback RemoveFavourite_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback RemoveFavouriteByAppObject_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback RemoveFavouriteOperationCompleted;
        
        private System.Threading.SendOrPostCallback RemoveFavouriteByAppObjectOperationCompleted;
        
        private System.Threading.SendOrPostCallback RemoveAllFavouritesOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetHoursForWeekOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetHoursForWeek_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback CheckStopwatchDateOperationCompleted;
        
        private System.Threading.SendOrPostCallback ValidateStopwatchStartOperationCompleted;
        
        private System.Threading.SendOrPostCallback StartNewStopwatchOperationCompleted;
        
        private System.Threading.SendOrPostCallback ValidateStopwatchStopOperationCompleted;
        
        private System.Threading.SendOrPostCallback StopStopwatchOperationCompleted;
        
        private System.Threading.SendOrPostCallback SaveStopwatchOperationCompleted;
        
        private System.Threading.SendOrPostCallback ValidatePostStopwatchToTimesheetOperationCompleted;
        
        private System.Threading.SendOrPostCallback PostStopwatchToTimesheetOperationCompleted;
        
        private System.Threading.SendOrPostCallback SetStopwatchToTodayOperationCompleted;
        
        private System.Threading.SendOrPostCallback PopulateWeeklyTimesheetOperationCompleted;
        
        private System.Threading.SendOrPostCallback PopulateWeeklyTimesheet_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback ChangeEmployeeStatusOperationCompleted;
        
        private System.Threading.SendOrPostCallback UpdateLastTimesheetDateOperationCompleted;
        
        private System.Threading.SendOrPostCallback UpdateLastTimesheetDate_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetWeeklyTimesheetOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetWeeklyTimesheet_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetAdhocPostingsOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetAdhocPostings_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetExpenseTypeRules_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetUserByCode_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback SaveUserAdHocPostingsOperationCompleted;
        
        private System.Threading.SendOrPostCallback ValidateUserMoveToAdhocReviewOperationCompleted;
        
        private System.Threading.SendOrPostCallback SubmitUserAdhocPostingsOperationCompleted;
        
        private System.Threading.SendOrPostCallback PostUserWriteOffOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetToDoListCountOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetToDoListCount_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetWorkflowsOverdueOperationCompleted;
        
        private System.Threading.SendOrPostCallback SavePeriodValuesOperationCompleted;
        
        private System.Threading.SendOrPostCallback SavePeriodValues_NominalLedgerOperationCompleted;
        
        private System.Threading.SendOrPostCallback SaveCashLedgerOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetMainCodeBalancesOperationCompleted;
        
        private System.Threading.SendOrPostCallback ConsolidateCostsOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetClientsWithSamePostCodeOperationCompleted;
        
        private System.Threading.SendOrPostCallback IsClientApportionmentChildOperationCompleted;
        
        private System.Threading.SendOrPostCallback IsClientApportionmentClientOperationCompleted;
        
        private System.Threading.SendOrPostCallback ClientHasTransactionsOperationCompleted;
        
        private System.Threading.SendOrPostCallback ClientHasTransactionsWeeklyOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetClientOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetClientMergeDataOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetIfClientHasJobsOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetIfClientHasLiveJobsOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetIfClientHasLiveOrDormantJobsOperationCompleted;
        
        private System.Threading.SendOrPostCallback ChangeClientStatusOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetClientWorkInProgressOperationCompleted;
        
        private System.Threading.SendOrPostCallback DeleteAssociatedClientDataOperationCompleted;
        
        private System.Threading.SendOrPostCallback SaveClientOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetContactOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetContactMergeDataOperationCompleted;
        
        private System.Threading.SendOrPostCallback IsJobApportionmentChildOperationCompleted;
        
        private System.Threading.SendOrPostCallback IsJobApportionmentJobOperationCompleted;
        
        private System.Threading.SendOrPostCallback JobHasTransactionsOperationCompleted;
        
        private System.Threading.SendOrPostCallback JobHasTransactionsWeeklyOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetJobOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetJobMergeDataOperationCompleted;
        
        private System.Threading.SendOrPostCallback ChangeJobStatusOperationCompleted;
        
        private System.Threading.SendOrPostCallback ChangeJobStatus_ActivateDependenciesOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetWorkInProgressOperationCompleted;
        
        private System.Threading.SendOrPostCallback SaveJobOperationCompleted;
        
        private System.Threading.SendOrPostCallback CostSpecificCodeExistsOperationCompleted;
        
        private System.Threading.SendOrPostCallback CostSpecificCodeExists_2OperationCompleted;
        
        private System.Threading.SendOrPostCallback SaveCostDefaultOperationCompleted;
        
        private System.Threading.SendOrPostCallback ConfigureNewCompanyOperationCompleted;
        
        private System.Threading.SendOrPostCallback ConfigureNewCompanyExtendedOperationCompleted;
        
        private System.Threading.SendOrPostCallback AddClientOperationCompleted;
        
        private System.Threading.SendOrPostCallback DeleteClientOperationCompleted;
        
        private System.Threading.SendOrPostCallback AddJobOperationCompleted;
        
        private System.Threading.SendOrPostCallback AddCostDefaultOperationCompleted;
        
        private System.Threading.SendOrPostCallback DeleteCostDefaultOperationCompleted;
        
        private System.Threading.SendOrPostCallback AddWorkTypeOperationCompleted;
        
        private System.Threading.SendOrPostCallback DeleteWorkTypeOperationCompleted;
        
        private System.Threading.SendOrPostCallback AddActionOperationCompleted;
        
        private System.Threading.SendOrPostCallback AddCustomQueryActionOperationCompleted;
        
        private System.Threading.SendOrPostCallback UpdateConfigTPOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetCompanyOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetClientForJobOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetYearsOperationCompleted;
        
        private System.Threading.SendOrPostCallback RunQUARIZOStaffUtilisationReportOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetPeriodsForYearOperationCompleted;
        
        private System.Threading.SendOrPostCallback ClearPeriodsForYearOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetNextJobCodeOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetTotalBalancesOperationCompleted;
        
        private System.Threading.SendOrPostCallback MergeObjectsOperationCompleted;
        
        private System.Threading.SendOrPostCallback ConsolidateAllCostsOperationCompleted;
        
        private System.Threading.SendOrPostCallback AddUserAndEmployeeOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetClientsOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetClientsListing_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetClientsListing_External_BOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetClientsMainCodeLookup_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetJobsMainCodeLookup_External_BOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetClientsMainCodeLookup_External_BOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetClients_External_ApiOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetJobsOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetJobsListing_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetJobsListing_External_BOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetJobsMainCodeLookup_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetJobs_External_ApiOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetJobsForClientOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetCostSpecificsForClientOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetCostSpecificsOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetCostSpecifics_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetCostSpecifics_External_ApiOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetContactsForClientOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetWorkTypesOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetWorkTypesWithFavouriteFlagOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetWorkTypes_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetDefaultCodesOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetDefaultCodes_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetDefaultCodes_External_ApiOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetSubCodeWorkTypeFilterMappings_External_ApiOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetEmployeesOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetUsersOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetInvoiceParagraphsOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetLiveTransactionsOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetPastPostings_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetPastTimesheets_MobileOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetAllocatedTransactionsOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetExpenseTypesOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetExpenseTypes_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetCompanyConfigOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetCompanyConfigAsDataTable_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetCompanyConfig_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetOverrides_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetEmployeeOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetPostingManagers_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetPostingManagersOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetExpensePostingManagersOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetExpensePostingManagers_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetEmployeesUserCanImpersonate_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetEmployeeMergeDataOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetEmployeeByUserNumberOperationCompleted;
        
        private System.Threading.SendOrPostCallback SaveWeeklyTimesheetOperationCompleted;
        
        private System.Threading.SendOrPostCallback SaveWeeklyTimesheet_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback ValidateMoveToWeeklyTimesheetReviewOperationCompleted;
        
        private System.Threading.SendOrPostCallback HasWeeklyTimesheetDataOperationCompleted;
        
        private System.Threading.SendOrPostCallback ReviewWeeklyTimesheetOperationCompleted;
        
        private System.Threading.SendOrPostCallback ReviewWeeklyTimesheet_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback ReviewWeeklyTimesheet_External_BOperationCompleted;
        
        private System.Threading.SendOrPostCallback SubmitWeeklyTimesheetOperationCompleted;
        
        private System.Threading.SendOrPostCallback SubmitWeeklyTimesheet_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetUiStringsOperationCompleted;
        
        private System.Threading.SendOrPostCallback SubmitWeeklyTimesheet_External_BOperationCompleted;
        
        private System.Threading.SendOrPostCallback RejectWeeklyTimesheetOperationCompleted;
        
        private System.Threading.SendOrPostCallback RejectWeeklyTimesheet_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback SaveAdHocPostingsOperationCompleted;
        
        private System.Threading.SendOrPostCallback SaveAdHocPostings_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback SendEmailOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetLatestProgramUpdateOperationCompleted;
        
        private System.Threading.SendOrPostCallback HashAllPasswordsOperationCompleted;
        
        private System.Threading.SendOrPostCallback RegisterInitalCompanyDetailsOperationCompleted;
        
        private System.Threading.SendOrPostCallback RegisterInitialCompanyDetails2OperationCompleted;
        
        private System.Threading.SendOrPostCallback SetDocumentContentOperationCompleted;
        
        private System.Threading.SendOrPostCallback aOperationCompleted;
        
        private System.Threading.SendOrPostCallback bOperationCompleted;
        
        private System.Threading.SendOrPostCallback cOperationCompleted;
        
        private System.Threading.SendOrPostCallback LogErrorOperationCompleted;
        
        private System.Threading.SendOrPostCallback dOperationCompleted;
        
        private System.Threading.SendOrPostCallback eOperationCompleted;
        
        private System.Threading.SendOrPostCallback fOperationCompleted;
        
        private System.Threading.SendOrPostCallback gOperationCompleted;
        
        private System.Threading.SendOrPostCallback hOperationCompleted;
        
        private System.Threading.SendOrPostCallback iOperationCompleted;
        
        private System.Threading.SendOrPostCallback AuthenticateOperationCompleted;
        
        private System.Threading.SendOrPostCallback AuthenticateWithLoggingOperationCompleted;
        
        private System.Threading.SendOrPostCallback AuthenticateWithLoggingIncludingAppVersionOperationCompleted;
        
        private System.Threading.SendOrPostCallback AuthenticateWithLogging2OperationCompleted;
        
        private System.Threading.SendOrPostCallback CheckForExistingSessionOperationCompleted;
        
        private System.Threading.SendOrPostCallback PreAuthenticateConfigOperationCompleted;
        
        private System.Threading.SendOrPostCallback AuthenticateAsLoginResponseObjectOperationCompleted;
        
        private System.Threading.SendOrPostCallback CloseAuthenticatedSessionOperationCompleted;
        
        private System.Threading.SendOrPostCallback ValidateAuthenticatedSessionOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetClientRegistrationDataOperationCompleted;
        
        private System.Threading.SendOrPostCallback ChangeUserPassword_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback ForgottenPassword_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback ChangeUserPasswordWithValidation_ExternalOperationCompleted;
        
        private System.Threading.SendOrPostCallback LogNewDataExportOperationCompleted;
        
        private System.Threading.SendOrPostCallback StartDataExportOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetDataExportDefinitionsOperationCompleted;
        
        private System.Threading.SendOrPostCallback RequestExportFileOperationCompleted;
        
        private System.Threading.SendOrPostCallback DeleteExportFileOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetPostcodeLookupApiKeyOperationCompleted;
        
        private System.Threading.SendOrPostCallback UploadLocalErrorLogOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetApplicationDataOperationCompleted;
        
        private System.Threading.SendOrPostCallback TestResponseOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetLatestProgramVersionOperationCompleted;
        
        private System.Threading.SendOrPostCallback KeepAliveOperationCompleted;
        
        private System.Threading.SendOrPostCallback DownloadCustomResourcesOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetUpdateInstallerOperationCompleted;
        
        private bool useDefaultCredentialsSetExplicitly;
        
        public cslAppServices() {
            this.Url = "http://localhost/TallyPro/22.1/Server/talvilixAppServices.asmx";
            if ((this.IsLocalFileSystemWebService(this.Url) == true)) {
                this.UseDefaultCredentials = true;
                this.useDefaultCredentialsSetExplicitly = false;
            }
            else {
                this.useDefaultCredentialsSetExplicitly = true;
            }
        }
        
        public cslSoapHeader talvilixSoapHeaderValue {
            get {
                return this.talvilixSoapHeaderValueField;
            }
            set {
                this.talvilixSoapHeaderValueField = value;
            }
        }
        
        public new string Url {
            get {
                return base.Url;
            }
            set {
                if ((((this.IsLocalFileSystemWebService(base.Url) == true) 
                            && (this.useDefaultCredentialsSetExplicitly == false)) 
                            && (this.IsLocalFileSystemWebService(value) == false))) {
                    base.UseDefaultCredentials = false;
                }
                base.Url = value;
            }
        }
        
        public new bool UseDefaultCredentials {
            get {
                return base.UseDefaultCredentials;
            }
            set {
                base.UseDefaultCredentials = value;
                this.useDefaultCredentialsSetExplicitly = true;
            }
        }
        
        public event QUARIZOEmployeeAudit_GetEmployeesForJobLevelCompletedEventHandler QUARIZOEmployeeAudit_GetEmployeesForJobLevelCompleted;
        
        public event ChangeCostDefaultStatusCompletedEventHandler ChangeCostDefaultStatusCompleted;
        
        public event SaveWorkTypeCompletedEventHandler SaveWorkTypeCompleted;
        
        public event ChangeWorkTypeStatusCompletedEventHandler ChangeWorkTypeStatusCompleted;
        
        public event GetDepartmentDataCompletedEventHandler GetDepartmentDataCompleted;
        
        public event ChangeDepartmentStatusCompletedEventHandler ChangeDepartmentStatusCompleted;
        
        public event ValidatePostingBlockouts_WeeklyTimesheetCompletedEventHandler ValidatePostingBlockouts_WeeklyTimesheetCompleted;
        
        public event ValidatePostingBlockouts_AdhocTimesheetCompletedEventHandler ValidatePostingBlockouts_AdhocTimesheetCompleted;
        
        public event ChangeExpenseClaimStatusCompletedEventHandler ChangeExpenseClaimStatusCompleted;
        
        public event GetLiveTransactionCompletedEventHandler GetLiveTransactionCompleted;
        
        public event NegateTransactionCompletedEventHandler NegateTransactionCompleted;
        
        public event GetWeeklyTimePostingsCompletedEventHandler GetWeeklyTimePostingsCompleted;
        
        public event SaveWeeklyTimePostingsCompletedEventHandler SaveWeeklyTimePostingsCompleted;
        
        public event TransferWeeklyTimePostingsCompletedEventHandler TransferWeeklyTimePostingsCompleted;
        
        public event PostPreviewInvoiceCompletedEventHandler PostPreviewInvoiceCompleted;
        
        public event PostInvoice2CompletedEventHandler PostInvoice2Completed;
        
        public event PostInvoice3CompletedEventHandler PostInvoice3Completed;
        
        public event TestForAllocationCompletedEventHandler TestForAllocationCompleted;
        
        public event DeleteInvoiceCompletedEventHandler DeleteInvoiceCompleted;
        
        public event IsExportedCompletedEventHandler IsExportedCompleted;
        
        public event GetInvoiceYearCompletedEventHandler GetInvoiceYearCompleted;
        
        public event GetInvoiceOrDraftCompletedEventHandler GetInvoiceOrDraftCompleted;
        
        public event GetInvoiceMergeDataCompletedEventHandler GetInvoiceMergeDataCompleted;
        
        public event ExportInvoicesCompletedEventHandler ExportInvoicesCompleted;
        
        public event GetStatementMergeDataCompletedEventHandler GetStatementMergeDataCompleted;
        
        public event GetStandardDocumentCompletedEventHandler GetStandardDocumentCompleted;
        
        public event GetStandardDocumentContentCompletedEventHandler GetStandardDocumentContentCompleted;
        
        public event SaveStandardDocumentContentCompletedEventHandler SaveStandardDocumentContentCompleted;
        
        public event CopyStandardDocumentCompletedEventHandler CopyStandardDocumentCompleted;
        
        public event DeleteDocumentCompletedEventHandler DeleteDocumentCompleted;
        
        public event GetDocumentCompletedEventHandler GetDocumentCompleted;
        
        public event GetDocumentContentCompletedEventHandler GetDocumentContentCompleted;
        
        public event AddStandardDocumentCompletedEventHandler AddStandardDocumentCompleted;
        
        public event AddDocumentCompletedEventHandler AddDocumentCompleted;
        
        public event AddDocumentGetDocIDCompletedEventHandler AddDocumentGetDocIDCompleted;
        
        public event CloneDocumentCompletedEventHandler CloneDocumentCompleted;
        
        public event SaveDocumentContentCompletedEventHandler SaveDocumentContentCompleted;
        
        public event SaveDocumentObjectCodeCompletedEventHandler SaveDocumentObjectCodeCompleted;
        
        public event GetResourceScheduleInfoCompletedEventHandler GetResourceScheduleInfoCompleted;
        
        public event TransferToWeeklyTimePostingsCompletedEventHandler TransferToWeeklyTimePostingsCompleted;
        
        public event SaveResourceCompletedEventHandler SaveResourceCompleted;
        
        public event ChangeDepartmentMappingFilterStatusCompletedEventHandler ChangeDepartmentMappingFilterStatusCompleted;
        
        public event ChangeDepartmentMappingFilterStatus_ByMainCodeCompletedEventHandler ChangeDepartmentMappingFilterStatus_ByMainCodeCompleted;
        
        public event ChangeSubCodeWorkTypeFilterMappingCompletedEventHandler ChangeSubCodeWorkTypeFilterMappingCompleted;
        
        public event ChangeSubCodeWorkTypeFilterMapping_BySubCodeCompletedEventHandler ChangeSubCodeWorkTypeFilterMapping_BySubCodeCompleted;
        
        public event ApportionmentLinkExistsCompletedEventHandler ApportionmentLinkExistsCompleted;
        
        public event ApportionmentValidateChargeableTimeFlagsCompletedEventHandler ApportionmentValidateChargeableTimeFlagsCompleted;
        
        public event GetApportionmentTimeAllocationCompletedEventHandler GetApportionmentTimeAllocationCompleted;
        
        public event UserCodeExistsCompletedEventHandler UserCodeExistsCompleted;
        
        public event MarkToDoListItemAsDoneCompletedEventHandler MarkToDoListItemAsDoneCompleted;
        
        public event GetPostingSourceCompletedEventHandler GetPostingSourceCompleted;
        
        public event GetTransactionSourceCompletedEventHandler GetTransactionSourceCompleted;
    }
}
