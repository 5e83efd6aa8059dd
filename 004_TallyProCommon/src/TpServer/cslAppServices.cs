/*
 * A client proxy for calling operations on a remote SOAP web service, either blocking or
 * asynchronously. Each operation shown has a blocking method that packs its arguments into an
 * object array in parameter order and passes them to the base class Invoke with the operation
 * name. It then casts slot 0 of the reply to the return type, and later slots to any ref
 * parameters. The Async overloads create and cache one SendOrPostCallback per operation and call
 * InvokeAsync. When the reply arrives, that callback wraps the base class's
 * InvokeCompletedEventArgs in an operation-specific args object and raises the matching Completed
 * event, if anything is subscribed.
 */
namespace TallyProCommon.TpServer {
    using System.Web.Services;
    using System.ComponentModel;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;

    public partial class cslAppServices : System.Web.Services.Protocols.SoapHttpClientProtocol {

        /// <summary>
        /// Completed events are plain multicast delegates. Attach a handler with += before starting
        /// the matching Async call. The completion callbacks below check for subscribers first, and
        /// when there are none the reply is dropped with no record and no exception.
        /// </summary>
        public event GetMobileLoginExtrasCompletedEventHandler GetMobileLoginExtrasCompleted;
        
        public event GetMobileMyDetailsCompletedEventHandler GetMobileMyDetailsCompleted;
        
        /// <summary>
        /// Handlers for these events run on the SynchronizationContext captured when the Async call
        /// started. In a UI application that is the UI thread, so handlers may touch controls
        /// directly. Without such a context, they run on a thread-pool thread.
        /// </summary>
        public event GetReportCompletedEventHandler GetReportCompleted;
        
        public event SaveReportCompletedEventHandler SaveReportCompleted;
        
        public event CreateNewYearCompletedEventHandler CreateNewYearCompleted;
        
        /// <summary>
        /// Each operation has its own event. A handler attached to PostAccountingCompleted is not
        /// told when RemittanceCompleted or PerformPeriodEndCompleted fire, even if one operation
        /// is started from another's handler.
        /// </summary>
        public event PostAccountingCompletedEventHandler PostAccountingCompleted;
        
        public event RemittanceCompletedEventHandler RemittanceCompleted;
        
        public event PerformPeriodEndCompletedEventHandler PerformPeriodEndCompleted;
        
        public event GenerateExpenseClaimReportCompletedEventHandler GenerateExpenseClaimReportCompleted;
        
        public event ProcessExpenseClaimsCompletedEventHandler ProcessExpenseClaimsCompleted;
        
        public event ImportWelnetixDataCompletedEventHandler ImportWelnetixDataCompleted;
        
        /// <summary>
        /// The employee-audit lookups raise a separate event per filter: single, multiple, employee
        /// data, rate, job family, department and job role. Code that waits for several of them
        /// must count arrivals itself, because nothing here groups them.
        /// </summary>
        public event QUARIZOEmployeeAudit_LogSingleCompletedEventHandler QUARIZOEmployeeAudit_LogSingleCompleted;
        
        public event QUARIZOEmployeeAudit_LogMultipleCompletedEventHandler QUARIZOEmployeeAudit_LogMultipleCompleted;
        
        public event QUARIZOEmployeeAudit_GetEmployeeDataCompletedEventHandler QUARIZOEmployeeAudit_GetEmployeeDataCompleted;
        
        public event QUARIZOEmployeeAudit_GetEmployeesForRateCompletedEventHandler QUARIZOEmployeeAudit_GetEmployeesForRateCompleted;
        
        public event QUARIZOEmployeeAudit_GetEmployeesForJobFamilyCompletedEventHandler QUARIZOEmployeeAudit_GetEmployeesForJobFamilyCompleted;
        
        public event QUARIZOEmployeeAudit_GetEmployeesForDepartmentCompletedEventHandler QUARIZOEmployeeAudit_GetEmployeesForDepartmentCompleted;
        
        public event QUARIZOEmployeeAudit_GetEmployeesForJobRoleCompletedEventHandler QUARIZOEmployeeAudit_GetEmployeesForJobRoleCompleted;
        
        public event ValidateMoveToAdhocReviewCompletedEventHandler ValidateMoveToAdhocReviewCompleted;
        
        public event HasAdHocPostingsDataCompletedEventHandler HasAdHocPostingsDataCompleted;
        
        public event SubmitAdhocPostingsCompletedEventHandler SubmitAdhocPostingsCompleted;
        
        /// <summary>
        /// The plain, _External and _External_B forms are distinct events. Subscribing to
        /// SubmitAdhocPostings_ExternalCompleted does not deliver completions of
        /// SubmitAdhocPostings_External_BCompleted, and the reverse is also true.
        /// </summary>
        public event SubmitAdhocPostings_ExternalCompletedEventHandler SubmitAdhocPostings_ExternalCompleted;
        
        public event SubmitAdhocPostings_External_BCompletedEventHandler SubmitAdhocPostings_External_BCompleted;
        
        public event RejectAdhocPostingsCompletedEventHandler RejectAdhocPostingsCompleted;
        
        public event RejectAdHocPostings_ExternalCompletedEventHandler RejectAdHocPostings_ExternalCompleted;
        
        /// <summary>
        /// The favourite events come in plain, ByAppObject and _External forms. Each is declared
        /// separately, so a handler must be attached to the exact form whose Async method is
        /// called.
        /// </summary>
        public event AddFavourite_ExternalCompletedEventHandler AddFavourite_ExternalCompleted;
        
        public event AddFavouriteCompletedEventHandler AddFavouriteCompleted;
        
        public event AddFavouriteByAppObjectCompletedEventHandler AddFavouriteByAppObjectCompleted;
        
        public event AddFavouriteByAppObject_ExternalCompletedEventHandler AddFavouriteByAppObject_ExternalCompleted;
        
        public event RemoveFavourite_ExternalCompletedEventHandler RemoveFavourite_ExternalCompleted;
        
        public event RemoveFavouriteByAppObject_ExternalCompletedEventHandler RemoveFavouriteByAppObject_ExternalCompleted;
        
        public event RemoveFavouriteCompletedEventHandler RemoveFavouriteCompleted;
        
        public event RemoveFavouriteByAppObjectCompletedEventHandler RemoveFavouriteByAppObjectCompleted;
        
        public event RemoveAllFavouritesCompletedEventHandler RemoveAllFavouritesCompleted;
        
        public event GetHoursForWeekCompletedEventHandler GetHoursForWeekCompleted;
        
        public event GetHoursForWeek_ExternalCompletedEventHandler GetHoursForWeek_ExternalCompleted;
        
        /// <summary>
        /// The stopwatch operations have separate validate and act events. Two Async calls started
        /// back to back may complete in either order. To make the act depend on the validation,
        /// start the second call from within the first call's handler.
        /// </summary>
        public event CheckStopwatchDateCompletedEventHandler CheckStopwatchDateCompleted;
        
        public event ValidateStopwatchStartCompletedEventHandler ValidateStopwatchStartCompleted;
        
        public event StartNewStopwatchCompletedEventHandler StartNewStopwatchCompleted;
        
        public event ValidateStopwatchStopCompletedEventHandler ValidateStopwatchStopCompleted;
        
        public event StopStopwatchCompletedEventHandler StopStopwatchCompleted;
        
        public event SaveStopwatchCompletedEventHandler SaveStopwatchCompleted;
        
        public event ValidatePostStopwatchToTimesheetCompletedEventHandler ValidatePostStopwatchToTimesheetCompleted;
        
        public event PostStopwatchToTimesheetCompletedEventHandler PostStopwatchToTimesheetCompleted;
        
        public event SetStopwatchToTodayCompletedEventHandler SetStopwatchToTodayCompleted;
        
        /// <summary>
        /// Weekly timesheet population, saving, review, submission and rejection each have their
        /// own completion events further down. Nothing links them, so any sequence between them is
        /// kept by the caller's handlers.
        /// </summary>
        public event PopulateWeeklyTimesheetCompletedEventHandler PopulateWeeklyTimesheetCompleted;
        
        public event PopulateWeeklyTimesheet_ExternalCompletedEventHandler PopulateWeeklyTimesheet_ExternalCompleted;
        
        public event ChangeEmployeeStatusCompletedEventHandler ChangeEmployeeStatusCompleted;
        
        public event UpdateLastTimesheetDateCompletedEventHandler UpdateLastTimesheetDateCompleted;
        
        public event UpdateLastTimesheetDate_ExternalCompletedEventHandler UpdateLastTimesheetDate_ExternalCompleted;
        
        public event GetWeeklyTimesheetCompletedEventHandler GetWeeklyTimesheetCompleted;
        
        public event GetWeeklyTimesheet_ExternalCompletedEventHandler GetWeeklyTimesheet_ExternalCompleted;
        
        public event GetAdhocPostingsCompletedEventHandler GetAdhocPostingsCompleted;
        
        public event GetAdhocPostings_ExternalCompletedEventHandler GetAdhocPostings_ExternalCompleted;
        
        public event GetExpenseTypeRules_ExternalCompletedEventHandler GetExpenseTypeRules_ExternalCompleted;
        
        public event GetUserByCode_ExternalCompletedEventHandler GetUserByCode_ExternalCompleted;
        
        public event SaveUserAdHocPostingsCompletedEventHandler SaveUserAdHocPostingsCompleted;
        
        public event ValidateUserMoveToAdhocReviewCompletedEventHandler ValidateUserMoveToAdhocReviewCompleted;
        
        public event SubmitUserAdhocPostingsCompletedEventHandler SubmitUserAdhocPostingsCompleted;
        
        public event PostUserWriteOffCompletedEventHandler PostUserWriteOffCompleted;
        
        public event GetToDoListCountCompletedEventHandler GetToDoListCountCompleted;
        
        public event GetToDoListCount_ExternalCompletedEventHandler GetToDoListCount_ExternalCompleted;
        
        public event GetWorkflowsOverdueCompletedEventHandler GetWorkflowsOverdueCompleted;
        
        public event SavePeriodValuesCompletedEventHandler SavePeriodValuesCompleted;
        
        public event SavePeriodValues_NominalLedgerCompletedEventHandler SavePeriodValues_NominalLedgerCompleted;
        
        public event SaveCashLedgerCompletedEventHandler SaveCashLedgerCompleted;
        
        public event GetMainCodeBalancesCompletedEventHandler GetMainCodeBalancesCompleted;
        
        public event ConsolidateCostsCompletedEventHandler ConsolidateCostsCompleted;
        
        public event GetClientsWithSamePostCodeCompletedEventHandler GetClientsWithSamePostCodeCompleted;
        
        public event IsClientApportionmentChildCompletedEventHandler IsClientApportionmentChildCompleted;
        
        public event IsClientApportionmentClientCompletedEventHandler IsClientApportionmentClientCompleted;
        
        public event ClientHasTransactionsCompletedEventHandler ClientHasTransactionsCompleted;
        
        public event ClientHasTransactionsWeeklyCompletedEventHandler ClientHasTransactionsWeeklyCompleted;
        
        /// <summary>
        /// When two GetClient calls run at once, both raise this one event. The userState object
        /// passed to the Async call comes back in the args' UserState, and that is the only value
        /// here that tells the completions apart.
        /// </summary>
        public event GetClientCompletedEventHandler GetClientCompleted;
        
        public event GetClientMergeDataCompletedEventHandler GetClientMergeDataCompleted;
        
        public event GetIfClientHasJobsCompletedEventHandler GetIfClientHasJobsCompleted;
        
        public event GetIfClientHasLiveJobsCompletedEventHandler GetIfClientHasLiveJobsCompleted;
        
        public event GetIfClientHasLiveOrDormantJobsCompletedEventHandler GetIfClientHasLiveOrDormantJobsCompleted;
        
        public event ChangeClientStatusCompletedEventHandler ChangeClientStatusCompleted;
        
        public event GetClientWorkInProgressCompletedEventHandler GetClientWorkInProgressCompleted;
        
        public event DeleteAssociatedClientDataCompletedEventHandler DeleteAssociatedClientDataCompleted;
        
        public event SaveClientCompletedEventHandler SaveClientCompleted;
        
        public event GetContactCompletedEventHandler GetContactCompleted;
        
        public event GetContactMergeDataCompletedEventHandler GetContactMergeDataCompleted;
        
        public event IsJobApportionmentChildCompletedEventHandler IsJobApportionmentChildCompleted;
        
        public event IsJobApportionmentJobCompletedEventHandler IsJobApportionmentJobCompleted;
        
        public event JobHasTransactionsCompletedEventHandler JobHasTransactionsCompleted;
        
        public event JobHasTransactionsWeeklyCompletedEventHandler JobHasTransactionsWeeklyCompleted;
        
        public event GetJobCompletedEventHandler GetJobCompleted;
        
        public event GetJobMergeDataCompletedEventHandler GetJobMergeDataCompleted;
        
        public event ChangeJobStatusCompletedEventHandler ChangeJobStatusCompleted;
        
        public event ChangeJobStatus_ActivateDependenciesCompletedEventHandler ChangeJobStatus_ActivateDependenciesCompleted;
        
        public event GetWorkInProgressCompletedEventHandler GetWorkInProgressCompleted;
        
        public event SaveJobCompletedEventHandler SaveJobCompleted;
        
        public event CostSpecificCodeExistsCompletedEventHandler CostSpecificCodeExistsCompleted;
        
        /// <summary>
        /// CostSpecificCodeExists and CostSpecificCodeExists_2 are separate events. A handler on
        /// one does not run for the other.
        /// </summary>
        public event CostSpecificCodeExists_2CompletedEventHandler CostSpecificCodeExists_2Completed;
        
        public event SaveCostDefaultCompletedEventHandler SaveCostDefaultCompleted;
        
        public event ConfigureNewCompanyCompletedEventHandler ConfigureNewCompanyCompleted;
        
        public event ConfigureNewCompanyExtendedCompletedEventHandler ConfigureNewCompanyExtendedCompleted;
        
        public event AddClientCompletedEventHandler AddClientCompleted;
        
        public event DeleteClientCompletedEventHandler DeleteClientCompleted;
        
        public event AddJobCompletedEventHandler AddJobCompleted;
        
        public event AddCostDefaultCompletedEventHandler AddCostDefaultCompleted;
        
        public event DeleteCostDefaultCompletedEventHandler DeleteCostDefaultCompleted;
        
        public event AddWorkTypeCompletedEventHandler AddWorkTypeCompleted;
        
        public event DeleteWorkTypeCompletedEventHandler DeleteWorkTypeCompleted;
        
        public event AddActionCompletedEventHandler AddActionCompleted;
        
        public event AddCustomQueryActionCompletedEventHandler AddCustomQueryActionCompleted;
        
        public event UpdateConfigTPCompletedEventHandler UpdateConfigTPCompleted;
        
        public event GetCompanyCompletedEventHandler GetCompanyCompleted;
        
        public event GetClientForJobCompletedEventHandler GetClientForJobCompleted;
        
        public event GetYearsCompletedEventHandler GetYearsCompleted;
        
        public event RunQUARIZOStaffUtilisationReportCompletedEventHandler RunQUARIZOStaffUtilisationReportCompleted;
        
        public event GetPeriodsForYearCompletedEventHandler GetPeriodsForYearCompleted;
        
        public event ClearPeriodsForYearCompletedEventHandler ClearPeriodsForYearCompleted;
        
        public event GetNextJobCodeCompletedEventHandler GetNextJobCodeCompleted;
        
        public event GetTotalBalancesCompletedEventHandler GetTotalBalancesCompleted;
        
        public event MergeObjectsCompletedEventHandler MergeObjectsCompleted;
        
        public event ConsolidateAllCostsCompletedEventHandler ConsolidateAllCostsCompleted;
        
        public event AddUserAndEmployeeCompletedEventHandler AddUserAndEmployeeCompleted;
        
        /// <summary>
        /// The listing and lookup events come in plain, _External, _External_B and _External_Api
        /// forms. Each form has its own delegate, so one subscription covers only the form it is
        /// attached to.
        /// </summary>
        public event GetClientsCompletedEventHandler GetClientsCompleted;
        
        public event GetClientsListing_ExternalCompletedEventHandler GetClientsListing_ExternalCompleted;
        
        public event GetClientsListing_External_BCompletedEventHandler GetClientsListing_External_BCompleted;
        
        public event GetClientsMainCodeLookup_ExternalCompletedEventHandler GetClientsMainCodeLookup_ExternalCompleted;
        
        public event GetJobsMainCodeLookup_External_BCompletedEventHandler GetJobsMainCodeLookup_External_BCompleted;
        
        public event GetClientsMainCodeLookup_External_BCompletedEventHandler GetClientsMainCodeLookup_External_BCompleted;
        
        public event GetClients_External_ApiCompletedEventHandler GetClients_External_ApiCompleted;
        
        public event GetJobsCompletedEventHandler GetJobsCompleted;
        
        public event GetJobsListing_ExternalCompletedEventHandler GetJobsListing_ExternalCompleted;
        
        public event GetJobsListing_External_BCompletedEventHandler GetJobsListing_External_BCompleted;
        
        public event GetJobsMainCodeLookup_ExternalCompletedEventHandler GetJobsMainCodeLookup_ExternalCompleted;
        
        public event GetJobs_External_ApiCompletedEventHandler GetJobs_External_ApiCompleted;
        
        public event GetJobsForClientCompletedEventHandler GetJobsForClientCompleted;
        
        public event GetCostSpecificsForClientCompletedEventHandler GetCostSpecificsForClientCompleted;
        
        public event GetCostSpecificsCompletedEventHandler GetCostSpecificsCompleted;
        
        public event GetCostSpecifics_ExternalCompletedEventHandler GetCostSpecifics_ExternalCompleted;
        
        public event GetCostSpecifics_External_ApiCompletedEventHandler GetCostSpecifics_External_ApiCompleted;
        
        public event GetContactsForClientCompletedEventHandler GetContactsForClientCompleted;
        
        public event GetWorkTypesCompletedEventHandler GetWorkTypesCompleted;
        
        public event GetWorkTypesWithFavouriteFlagCompletedEventHandler GetWorkTypesWithFavouriteFlagCompleted;
        
        public event GetWorkTypes_ExternalCompletedEventHandler GetWorkTypes_ExternalCompleted;
        
        public event GetDefaultCodesCompletedEventHandler GetDefaultCodesCompleted;
        
        public event GetDefaultCodes_ExternalCompletedEventHandler GetDefaultCodes_ExternalCompleted;
        
        public event GetDefaultCodes_External_ApiCompletedEventHandler GetDefaultCodes_External_ApiCompleted;
        
        public event GetSubCodeWorkTypeFilterMappings_External_ApiCompletedEventHandler GetSubCodeWorkTypeFilterMappings_External_ApiCompleted;
        
        /// <summary>
        /// Reading the result from these args goes through InvokeCompletedEventArgs.Results. That
        /// property throws when Error is set or Cancelled is true, so handlers should check Error
        /// first.
        /// </summary>
        public event GetEmployeesCompletedEventHandler GetEmployeesCompleted;

        public event GetUsersCompletedEventHandler GetUsersCompleted;

        public event GetInvoiceParagraphsCompletedEventHandler GetInvoiceParagraphsCompleted;
        
        public event GetLiveTransactionsCompletedEventHandler GetLiveTransactionsCompleted;
        
        public event GetPastPostings_ExternalCompletedEventHandler GetPastPostings_ExternalCompleted;
        
        public event GetPastTimesheets_MobileCompletedEventHandler GetPastTimesheets_MobileCompleted;
        
        public event GetAllocatedTransactionsCompletedEventHandler GetAllocatedTransactionsCompleted;
        
        public event GetExpenseTypesCompletedEventHandler GetExpenseTypesCompleted;
        
        public event GetExpenseTypes_ExternalCompletedEventHandler GetExpenseTypes_ExternalCompleted;
        
        public event GetCompanyConfigCompletedEventHandler GetCompanyConfigCompleted;
        
        public event GetCompanyConfigAsDataTable_ExternalCompletedEventHandler GetCompanyConfigAsDataTable_ExternalCompleted;
        
        public event GetCompanyConfig_ExternalCompletedEventHandler GetCompanyConfig_ExternalCompleted;
        
        public event GetOverrides_ExternalCompletedEventHandler GetOverrides_ExternalCompleted;
        
        public event GetEmployeeCompletedEventHandler GetEmployeeCompleted;
        
        public event GetPostingManagers_ExternalCompletedEventHandler GetPostingManagers_ExternalCompleted;
        
        public event GetPostingManagersCompletedEventHandler GetPostingManagersCompleted;

        public event GetExpensePostingManagersCompletedEventHandler GetExpensePostingManagersCompleted;

        public event GetExpensePostingManagers_ExternalCompletedEventHandler GetExpensePostingManagers_ExternalCompleted;

        public event GetEmployeesUserCanImpersonate_ExternalCompletedEventHandler GetEmployeesUserCanImpersonate_ExternalCompleted;
        
        public event GetEmployeeMergeDataCompletedEventHandler GetEmployeeMergeDataCompleted;
        
        public event GetEmployeeByUserNumberCompletedEventHandler GetEmployeeByUserNumberCompleted;
        
        public event SaveWeeklyTimesheetCompletedEventHandler SaveWeeklyTimesheetCompleted;
        
        public event SaveWeeklyTimesheet_ExternalCompletedEventHandler SaveWeeklyTimesheet_ExternalCompleted;
        
        public event ValidateMoveToWeeklyTimesheetReviewCompletedEventHandler ValidateMoveToWeeklyTimesheetReviewCompleted;
        
        public event HasWeeklyTimesheetDataCompletedEventHandler HasWeeklyTimesheetDataCompleted;
        
        public event ReviewWeeklyTimesheetCompletedEventHandler ReviewWeeklyTimesheetCompleted;
        
        public event ReviewWeeklyTimesheet_ExternalCompletedEventHandler ReviewWeeklyTimesheet_ExternalCompleted;
        
        public event ReviewWeeklyTimesheet_External_BCompletedEventHandler ReviewWeeklyTimesheet_External_BCompleted;
        
        public event SubmitWeeklyTimesheetCompletedEventHandler SubmitWeeklyTimesheetCompleted;
        
        public event SubmitWeeklyTimesheet_ExternalCompletedEventHandler SubmitWeeklyTimesheet_ExternalCompleted;
        
        public event GetUiStringsCompletedEventHandler GetUiStringsCompleted;
        
        public event SubmitWeeklyTimesheet_External_BCompletedEventHandler SubmitWeeklyTimesheet_External_BCompleted;
        
        public event RejectWeeklyTimesheetCompletedEventHandler RejectWeeklyTimesheetCompleted;
        
        public event RejectWeeklyTimesheet_ExternalCompletedEventHandler RejectWeeklyTimesheet_ExternalCompleted;
        
        public event SaveAdHocPostingsCompletedEventHandler SaveAdHocPostingsCompleted;
        
        public event SaveAdHocPostings_ExternalCompletedEventHandler SaveAdHocPostings_ExternalCompleted;
        
        public event SendEmailCompletedEventHandler SendEmailCompleted;
        
        public event GetLatestProgramUpdateCompletedEventHandler GetLatestProgramUpdateCompleted;
        
        public event HashAllPasswordsCompletedEventHandler HashAllPasswordsCompleted;
        
        public event RegisterInitalCompanyDetailsCompletedEventHandler RegisterInitalCompanyDetailsCompleted;
        
        public event RegisterInitialCompanyDetails2CompletedEventHandler RegisterInitialCompanyDetails2Completed;
        
        public event SetDocumentContentCompletedEventHandler SetDocumentContentCompleted;
        
        public event aCompletedEventHandler aCompleted;
        
        public event bCompletedEventHandler bCompleted;
        
        public event cCompletedEventHandler cCompleted;
        
        public event LogErrorCompletedEventHandler LogErrorCompleted;
        
        public event dCompletedEventHandler dCompleted;
        
        public event eCompletedEventHandler eCompleted;
        
        public event fCompletedEventHandler fCompleted;
        
        public event gCompletedEventHandler gCompleted;
        
        public event hCompletedEventHandler hCompleted;
        
        public event iCompletedEventHandler iCompleted;
        
        /// <summary>
        /// The authentication events come in several variants: plain, with logging, with logging
        /// and app version, logging 2, and login-response object. Each variant has its own
        /// delegate, so the handler must match the Async method that was started.
        /// </summary>
        public event AuthenticateCompletedEventHandler AuthenticateCompleted;

        public event AuthenticateWithLoggingCompletedEventHandler AuthenticateWithLoggingCompleted;
        
        public event AuthenticateWithLoggingIncludingAppVersionCompletedEventHandler AuthenticateWithLoggingIncludingAppVersionCompleted;
        
        public event AuthenticateWithLogging2CompletedEventHandler AuthenticateWithLogging2Completed;
        
        public event CheckForExistingSessionCompletedEventHandler CheckForExistingSessionCompleted;
        
        public event PreAuthenticateConfigCompletedEventHandler PreAuthenticateConfigCompleted;
        
        public event AuthenticateAsLoginResponseObjectCompletedEventHandler AuthenticateAsLoginResponseObjectCompleted;
        
        public event CloseAuthenticatedSessionCompletedEventHandler CloseAuthenticatedSessionCompleted;
        
        public event ValidateAuthenticatedSessionCompletedEventHandler ValidateAuthenticatedSessionCompleted;
        
        public event GetClientRegistrationDataCompletedEventHandler GetClientRegistrationDataCompleted;
        
        /// <summary>
        /// The password events are raised separately for plain change, change with validation and
        /// forgotten password. A handler on one does not see completions of the others.
        /// </summary>
        public event ChangeUserPassword_ExternalCompletedEventHandler ChangeUserPassword_ExternalCompleted;
        
        public event ForgottenPassword_ExternalCompletedEventHandler ForgottenPassword_ExternalCompleted;
        
        public event ChangeUserPasswordWithValidation_ExternalCompletedEventHandler ChangeUserPasswordWithValidation_ExternalCompleted;
        
        public event LogNewDataExportCompletedEventHandler LogNewDataExportCompleted;
        
        /// <summary>
        /// The data-export steps have separate completion events: log, start, definitions, request
        /// file and delete file. Any required order between them has to be driven by the caller.
        /// </summary>
        public event StartDataExportCompletedEventHandler StartDataExportCompleted;
        
        public event GetDataExportDefinitionsCompletedEventHandler GetDataExportDefinitionsCompleted;
        
        public event RequestExportFileCompletedEventHandler RequestExportFileCompleted;
        
        public event DeleteExportFileCompletedEventHandler DeleteExportFileCompleted;
        
        public event GetPostcodeLookupApiKeyCompletedEventHandler GetPostcodeLookupApiKeyCompleted;
        
        public event UploadLocalErrorLogCompletedEventHandler UploadLocalErrorLogCompleted;
        
        public event GetApplicationDataCompletedEventHandler GetApplicationDataCompleted;

        public event TestResponseCompletedEventHandler TestResponseCompleted;
        
        public event GetLatestProgramVersionCompletedEventHandler GetLatestProgramVersionCompleted;

        public event KeepAliveCompletedEventHandler KeepAliveCompleted;
        
        public event DownloadCustomResourcesCompletedEventHandler DownloadCustomResourcesCompleted;
        
        public event GetUpdateInstallerCompletedEventHandler GetUpdateInstallerCompleted;

        /// <summary>
        /// Before sending, the header attribute makes the base class read the member named
        /// cslSoapHeaderValue and write it as a SOAP header, so its value at call time travels with
        /// the request. With Wrapped parameter style, each argument becomes a child element named
        /// after the C# parameter. Renaming jobLevelId would change the element the server
        /// receives.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/QUARIZOEmployeeAudit_GetEmployeesForJobLevel", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public AssociatedEmployeeData[] QUARIZOEmployeeAudit_GetEmployeesForJobLevel(int jobLevelId) {
            // Invoke finds this method's SOAP metadata by the name string, so the string must
            // match the C# method name exactly. Invoke blocks until the reply is parsed. A SOAP
            // fault surfaces as a SoapException and a transport failure as a WebException, and in
            // either case nothing is returned.
            object[] results = this.Invoke("QUARIZOEmployeeAudit_GetEmployeesForJobLevel", new object[] {
                        jobLevelId});
            // The cast does no conversion. Slot 0 already holds what the XML serializer built from
            // the return element as AssociatedEmployeeData[], so a mismatch between the reply and
            // that type shows up when deserializing, not here.
            return ((AssociatedEmployeeData[])(results[0]));
        }
        
        /// <summary>
        /// Passing null as userState means the completion args carry a null UserState. Use the
        /// two-argument overload when concurrent calls must be told apart.
        /// </summary>
        public void QUARIZOEmployeeAudit_GetEmployeesForJobLevelAsync(int jobLevelId) {
            this.QUARIZOEmployeeAudit_GetEmployeesForJobLevelAsync(jobLevelId, null);
        }
        
        public void QUARIZOEmployeeAudit_GetEmployeesForJobLevelAsync(int jobLevelId, object userState) {
            // The callback delegate is built on the first async call and reused afterwards. The
            // check is not locked, so two threads making the first call together may each create
            // one. Either one ends up in the field, and both wrap the same handler.
            if ((this.QUARIZOEmployeeAudit_GetEmployeesForJobLevelOperationCompleted == null)) {
                this.QUARIZOEmployeeAudit_GetEmployeesForJobLevelOperationCompleted = new System.Threading.SendOrPostCallback(this.OnQUARIZOEmployeeAudit_GetEmployeesForJobLevelOperationCompleted);
            }
            // InvokeAsync returns at once. The reply is delivered later through the cached
            // callback, along with userState. Starting a second call with the same userState
            // object while the first is still running makes the base class throw, because
            // userState keys the pending operation.
            this.InvokeAsync("QUARIZOEmployeeAudit_GetEmployeesForJobLevel", new object[] {
                        jobLevelId}, this.QUARIZOEmployeeAudit_GetEmployeesForJobLevelOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs when the async request finishes, whether it succeeded, failed or was cancelled. The
        /// base class passes an InvokeCompletedEventArgs boxed as object, which is why arg is cast
        /// below.
        /// </summary>
        private void OnQUARIZOEmployeeAudit_GetEmployeesForJobLevelOperationCompleted(object arg) {
            // Without subscribers the reply is dropped. Nothing is stored and no error is raised,
            // even if the call failed.
            if ((this.QUARIZOEmployeeAudit_GetEmployeesForJobLevelCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results, Error, Cancelled and UserState are copied into the operation-specific
                // args. When Error is non-null, Results is not meant to be read. Handlers should
                // test Error before reading the result.
                this.QUARIZOEmployeeAudit_GetEmployeesForJobLevelCompleted(this, new QUARIZOEmployeeAudit_GetEmployeesForJobLevelCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// The same header and wrapped-literal rules apply here. The wire elements are named
        /// costDefaultInst and costDefaultStatus, in that order.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ChangeCostDefaultStatus", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ChangeCostDefaultStatus(string costDefaultInst, byte costDefaultStatus) {
            // The array order must follow the parameter order. Swapping the two entries would send
            // the byte as the first element and the string as the second, and the server would
            // then reject or misread the request.
            object[] results = this.Invoke("ChangeCostDefaultStatus", new object[] {
                        costDefaultInst,
                        costDefaultStatus});
            // Unboxing slot 0 to bool throws NullReferenceException if the slot is null. A reply
            // without its return element therefore fails here instead of returning false.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// The status is a byte, so it only carries 0 to 255. A caller converting a larger int with
        /// an unchecked cast loses the high bits: (byte)300 gives 44, because 300 minus 256 is 44,
        /// and 44 is what the server receives.
        /// </summary>
        public void ChangeCostDefaultStatusAsync(string costDefaultInst, byte costDefaultStatus) {
            this.ChangeCostDefaultStatusAsync(costDefaultInst, costDefaultStatus, null);
        }
        
        public void ChangeCostDefaultStatusAsync(string costDefaultInst, byte costDefaultStatus, object userState) {
            // The callback is cached in its own per-operation field. Completions of this call are
            // never routed to another operation's handler.
            if ((this.ChangeCostDefaultStatusOperationCompleted == null)) {
                this.ChangeCostDefaultStatusOperationCompleted = new System.Threading.SendOrPostCallback(this.OnChangeCostDefaultStatusOperationCompleted);
            }
            // Both arguments are sent in the same order as in the blocking version, and userState
            // is passed through unchanged to the completion args.
            this.InvokeAsync("ChangeCostDefaultStatus", new object[] {
                        costDefaultInst,
                        costDefaultStatus}, this.ChangeCostDefaultStatusOperationCompleted, userState);
        }
        
        /// <summary>
        /// Mirrors the job-level callback. It casts arg, checks for subscribers and wraps the base
        /// args in ChangeCostDefaultStatusCompletedEventArgs, so handlers get a bool result once
        /// Error is confirmed null.
        /// </summary>
        private void OnChangeCostDefaultStatusOperationCompleted(object arg) {
            if ((this.ChangeCostDefaultStatusCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ChangeCostDefaultStatusCompleted(this, new ChangeCostDefaultStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// The only argument becomes one child element named workTypeInst inside the wrapper
        /// element for SaveWorkType.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/SaveWorkType", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SaveWorkType(string workTypeInst) {
            // A one-element array, because the operation takes a single string. A null
            // workTypeInst is still placed in slot 0, and how it is written on the wire is left to
            // the XML serializer.
            object[] results = this.Invoke("SaveWorkType", new object[] {
                        workTypeInst});
            // The bool comes from slot 0. The blocking call returns only after the server's answer
            // has been parsed.
            return ((bool)(results[0]));
        }
        
        public void SaveWorkTypeAsync(string workTypeInst) {
            // Forwards with a null userState. Concurrent SaveWorkType completions then cannot be
            // told apart by UserState.
            this.SaveWorkTypeAsync(workTypeInst, null);
        }
        
        public void SaveWorkTypeAsync(string workTypeInst, object userState) {
            // Created once per client instance. A new cslAppServices object starts without it and
            // builds its own on first use.
            if ((this.SaveWorkTypeOperationCompleted == null)) {
                this.SaveWorkTypeOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSaveWorkTypeOperationCompleted);
            }
            this.InvokeAsync("SaveWorkType", new object[] {
                        workTypeInst}, this.SaveWorkTypeOperationCompleted, userState);
        }
        
        /// <summary>
        /// Each completion is delivered only to SaveWorkTypeCompleted handlers. Errors reach them
        /// through the args, not as exceptions thrown here.
        /// </summary>
        private void OnSaveWorkTypeOperationCompleted(object arg) {
            if ((this.SaveWorkTypeCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SaveWorkTypeCompleted(this, new SaveWorkTypeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same layout as ChangeCostDefaultStatus: an instance string followed by a status byte,
        /// sent as workTypeInst and workTypeStatus elements.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ChangeWorkTypeStatus", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ChangeWorkTypeStatus(string workTypeInst, byte workTypeStatus) {
            // Order matters for the same reason as before. The name and then the status fill the
            // array in declaration order.
            object[] results = this.Invoke("ChangeWorkTypeStatus", new object[] {
                        workTypeInst,
                        workTypeStatus});
            return ((bool)(results[0]));
        }
        
        public void ChangeWorkTypeStatusAsync(string workTypeInst, byte workTypeStatus) {
            // Forwards both values with a null userState.
            this.ChangeWorkTypeStatusAsync(workTypeInst, workTypeStatus, null);
        }
        
        public void ChangeWorkTypeStatusAsync(string workTypeInst, byte workTypeStatus, object userState) {
            if ((this.ChangeWorkTypeStatusOperationCompleted == null)) {
                this.ChangeWorkTypeStatusOperationCompleted = new System.Threading.SendOrPostCallback(this.OnChangeWorkTypeStatusOperationCompleted);
            }
            // The status byte is boxed into the array. Any narrowing to 0–255 has already happened
            // at the caller, so the value sent is the one the caller ends up with after its cast.
            this.InvokeAsync("ChangeWorkTypeStatus", new object[] {
                        workTypeInst,
                        workTypeStatus}, this.ChangeWorkTypeStatusOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises ChangeWorkTypeStatusCompleted only when handlers exist. Otherwise the outcome,
        /// including any error, is discarded.
        /// </summary>
        private void OnChangeWorkTypeStatusOperationCompleted(object arg) {
            if ((this.ChangeWorkTypeStatusCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ChangeWorkTypeStatusCompleted(this, new ChangeWorkTypeStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// A ref parameter makes errors both an input element and an output element. The serializer
        /// reads it back from the reply as a second result after the return value.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetDepartmentData", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string GetDepartmentData(string code, ref bool errors) {
            // The current value of errors goes out with the request. The server receives whatever
            // the caller's variable held, not a reset false.
            object[] results = this.Invoke("GetDepartmentData", new object[] {
                        code,
                        errors});
            // Slot 1 holds the returned errors value and overwrites the caller's variable. For
            // example, with errors false going in and true coming back, the caller sees true while
            // still getting the string from slot 0.
            errors = ((bool)(results[1]));
            // The string is read only after errors has been written back. If the server returns a
            // null string, the caller still gets the updated flag.
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// The async form takes errors by value, so the caller's variable is never updated. The
        /// server's value can only arrive through the completion results.
        /// </summary>
        public void GetDepartmentDataAsync(string code, bool errors) {
            this.GetDepartmentDataAsync(code, errors, null);
        }
        
        public void GetDepartmentDataAsync(string code, bool errors, object userState) {
            // Cached like the others. OnGetDepartmentDataOperationCompleted is wrapped once and
            // reused for later calls.
            if ((this.GetDepartmentDataOperationCompleted == null)) {
                this.GetDepartmentDataOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetDepartmentDataOperationCompleted);
            }
            // Sends code and the incoming errors value. The returned flag comes back inside the
            // results array delivered to the completion callback, not through any variable.
            this.InvokeAsync("GetDepartmentData", new object[] {
                        code,
                        errors}, this.GetDepartmentDataOperationCompleted, userState);
        }
    }
}
