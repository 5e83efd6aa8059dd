/*
 * Turns calls to a remote server service into static methods that report failure through a
 * fallback return value rather than an exception. Most methods get the service proxy from
 * AppVars.ThisTpApp.GetTpServerWs() and pass their arguments straight through, catching every
 * exception and handing it to HandleError. If HandleError answers TryAgain, the method calls
 * itself again with the same arguments; any other answer gives false, null or zero. A few methods
 * instead use Services.WebApiService when talvilixAppVars.CalledFrom reports a web origin, and
 * throw NotSupportedException for any other origin. HandleError decides the next action by asking
 * handlers on AppVars.ThisApp.Override, chosen by the kind of exception.
 */
using System;
using System.Data;
using System.Net;
using System.Web.Services.Protocols;
using System.Xml.Serialization;
using fenmeVex;
using TallyProCommon.Classes;

namespace TallyProCommon
{
    /// <summary>
    /// The class has no fields of its own. Every proxy-based method dereferences AppVars.ThisTpApp,
    /// and HandleError dereferences AppVars.ThisApp.Override, so both must be set before any method
    /// here runs.
    /// </summary>
    public static class TpWs
    {
        /// <summary>
        /// Unlike the proxy wrappers, this has no try/catch. An exception thrown by WebApiService
        /// reaches the caller as it is, and HandleError is never consulted.
        /// </summary>
        public static bool IsLinkedUserValid(int employeeNumber, int userNumber, out string message, out bool errors)
        {
            // A new WebApiService is created for each call. The result, message and errors all
            // come from that service.
            if (talvilixAppVars.CalledFrom == talvilixEnum.CallOriginEnum.AppWeb) return new Services.WebApiService().IsLinkedUserValid(employeeNumber, userNumber, out message, out errors);
            // For any origin other than AppWeb the method throws before message and errors are
            // assigned. C# allows this because the method does not return normally.
            throw new NotSupportedException();
        }
        /// <summary>
        /// Returns a typed ClientObject looked up by code, while GetClient below returns the
        /// proxy's string. Exceptions propagate to the caller, because nothing here catches them.
        /// </summary>
        public static TallyProCore.DataObjects.ClientObject GetClient_FromApi(string code, out bool errors)
        {
            // Only the AppWeb origin is served. errors is whatever WebApiService.GetClient writes
            // to it.
            if (talvilixAppVars.CalledFrom == talvilixEnum.CallOriginEnum.AppWeb) return new Services.WebApiService().GetClient(code, out errors);
            // Other origins throw, so callers outside the web origin must use the proxy-based
            // GetClient instead.
            throw new NotSupportedException();
        }
        /// <summary>
        /// Serves as the pattern for the one-line wrappers. The call runs inside try; any exception
        /// goes to HandleError; TryAgain recurses with the same code and ref errors, and any other
        /// answer falls through to return null. Retries go on for as long as HandleError keeps
        /// answering TryAgain, and each one adds a stack frame. The wrapper never sets errors
        /// itself on its fallback path.
        /// </summary>
        public static string GetClient(string code, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetClient(code, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetClient(code, ref errors); } } return null; }
        public static bool GetIfClientHasJobs_FromApi(string clientCode, out bool errors)
        {
            if (fenmeVex.talvilixAppVars.CalledFrom == talvilixEnum.CallOriginEnum.AppWeb) return new Services.WebApiService().GetIfClientHasJobs(clientCode, out errors);
            // Same rule as the other _FromApi methods: any origin other than AppWeb gets
            // NotSupportedException.
            throw new NotSupportedException();
        }
        /// <summary>
        /// Takes a client instance string, where the _FromApi variant takes a client code. On
        /// give-up it returns false, which looks the same as a reply of "no jobs".
        /// </summary>
        public static bool GetIfClientHasJobs(string clientInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetIfClientHasJobs(clientInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetIfClientHasJobs(clientInst, ref errors); } } return false; }
        /// <summary>
        /// Has no errors parameter, so a false return is the only failure signal. A retry sends the
        /// same DataSet object again.
        /// </summary>
        public static bool SaveUserAdHocPostings(string userInst, byte source, DataSet postings) { try { return AppVars.ThisTpApp.GetTpServerWs().SaveUserAdHocPostings(userInst, source, postings); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return SaveUserAdHocPostings(userInst, source, postings); } } return false; }
        /// <summary>
        /// Falls back to null rather than an empty array, so callers must test for null before
        /// iterating the returned messages.
        /// </summary>
        public static string[] ValidatePostingBlockouts_WeeklyTimesheet(short employeeNumber, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().ValidatePostingBlockouts_WeeklyTimesheet(employeeNumber, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return ValidatePostingBlockouts_WeeklyTimesheet(employeeNumber, ref errors); } } return null; }

        /// <summary>
        /// Has the same shape as the weekly variant but calls the ad hoc service method. It also
        /// falls back to null.
        /// </summary>
        public static string[] ValidatePostingBlockouts_AdhocTimesheet(short employeeNumber, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().ValidatePostingBlockouts_AdhocTimesheet(employeeNumber, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return ValidatePostingBlockouts_AdhocTimesheet(employeeNumber, ref errors); } } return null; }
        /// <summary>
        /// journal defaults to false. The retry passes the current journal value explicitly, so a
        /// call made with true is retried with true.
        /// </summary>
        public static bool ValidateUserMoveToAdhocReview(string userInst, byte source, ref string validationErrors, ref bool errors, bool journal = false) { try { return AppVars.ThisTpApp.GetTpServerWs().ValidateUserMoveToAdhocReview(userInst, source, ref validationErrors, ref errors, journal); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return ValidateUserMoveToAdhocReview(userInst, source, ref validationErrors, ref errors, journal); } } return false; }

        /// <summary>
        /// Has no errors flag. On give-up the caller gets null, which it cannot tell apart from the
        /// service itself returning null.
        /// </summary>
        public static string[] GetClientsWithSamePostCode(string postCode, string clientCode) { try { return AppVars.ThisTpApp.GetTpServerWs().GetClientsWithSamePostCode(postCode, clientCode); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetClientsWithSamePostCode(postCode, clientCode); } } return null; }
        /// <summary>
        /// Both ref strings go back into the retry as they stand after the failed attempt. The
        /// wrapper does not reset them.
        /// </summary>
        public static bool SubmitUserAdhocPostings(string userInst, byte source, ref string validationErrors, ref string postingErrors) { try { return AppVars.ThisTpApp.GetTpServerWs().SubmitUserAdhocPostings(userInst, source, ref validationErrors, ref postingErrors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return SubmitUserAdhocPostings(userInst, source, ref validationErrors, ref postingErrors); } } return false; }
        /// <summary>
        /// The literal 0 in the fallback converts implicitly to short. A failed call therefore
        /// reads as a count of zero unless errors says otherwise.
        /// </summary>
        public static short GetToDoListCount(string userInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetToDoListCount(userInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetToDoListCount(userInst, ref errors); } } return 0; }
        /// <summary>
        /// Uses the same short zero fallback as GetToDoListCount.
        /// </summary>
        public static short GetWorkflowsOverdue(string userInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetWorkflowsOverdue(userInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetWorkflowsOverdue(userInst, ref errors); } } return 0; }
        /// <summary>
        /// Calls SavePeriodValues on the service. The nominal-ledger variant below calls a separate
        /// service method with the same argument shape.
        /// </summary>
        public static bool SavePeriodValues(string mainCodeBaseInst, DataSet periodValues) { try { return AppVars.ThisTpApp.GetTpServerWs().SavePeriodValues(mainCodeBaseInst, periodValues); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return SavePeriodValues(mainCodeBaseInst, periodValues); } } return false; }
        /// <summary>
        /// Calls SavePeriodValues_NominalLedger, which is distinct from SavePeriodValues. Mixing
        /// them up still compiles, because the signatures match.
        /// </summary>
        public static bool SavePeriodValues_NominalLedger(string mainCodeBaseInst, DataSet periodValues) { try { return AppVars.ThisTpApp.GetTpServerWs().SavePeriodValues_NominalLedger(mainCodeBaseInst, periodValues); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return SavePeriodValues_NominalLedger(mainCodeBaseInst, periodValues); } } return false; }
        /// <summary>
        /// Sends cashLedger as a DataSet, with false as the only failure signal.
        /// </summary>
        public static bool SaveCashLedger(string mainCodeBaseInst, DataSet cashLedger) { try { return AppVars.ThisTpApp.GetTpServerWs().SaveCashLedger(mainCodeBaseInst, cashLedger); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return SaveCashLedger(mainCodeBaseInst, cashLedger); } } return false; }
        /// <summary>
        /// hours, cost, billing and writeOffs are ref decimals filled in by the service. The
        /// wrapper never resets them, so after a false return they hold whatever values they had,
        /// not balances. The date range and transactions array are passed through unchanged.
        /// </summary>
        public static bool GetMainCodeBalances(string mainCodeBaseInst, ref decimal hours, ref decimal cost, ref decimal billing, ref decimal writeOffs, DateTime fromDate, DateTime toDate, string[] transactions) { try { return AppVars.ThisTpApp.GetTpServerWs().GetMainCodeBalances(mainCodeBaseInst, ref hours, ref cost, ref billing, ref writeOffs, fromDate, toDate, transactions); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetMainCodeBalances(mainCodeBaseInst, ref hours, ref cost, ref billing, ref writeOffs, fromDate, toDate, transactions); } } return false; }
        /// <summary>
        /// Forwards fourteen arguments by position, including four adjacent decimals and four
        /// adjacent strings. A reordering in either list would compile silently, so this list and
        /// the retry below must keep the service's parameter order.
        /// </summary>
        public static bool ConsolidateCosts(string mainCodeBaseInst, decimal totalHours, decimal totalCost, decimal totalBilling, decimal totalWriteOffs, string reference, string costMemo, string billingMemo, string writeOffMemo, DateTime fromDate, DateTime toDate, string[] transactions, decimal writeOff, DateTime transactionDate) { try { return AppVars.ThisTpApp.GetTpServerWs().ConsolidateCosts(mainCodeBaseInst, totalHours, totalCost, totalBilling, totalWriteOffs, reference, costMemo, billingMemo, writeOffMemo, fromDate, toDate, transactions, writeOff, transactionDate); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return ConsolidateCosts(mainCodeBaseInst, totalHours, totalCost, totalBilling, totalWriteOffs, reference, costMemo, billingMemo, writeOffMemo, fromDate, toDate, transactions, writeOff, transactionDate); } } return false; }
        /// <summary>
        /// Returns the merge DataSet, or null on give-up.
        /// </summary>
        public static DataSet GetClientMergeData(string clientInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetClientMergeData(clientInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetClientMergeData(clientInst, ref errors); } } return null; }
        /// <summary>
        /// Calls GetIfClientHasLiveJobs. The next method calls a different service method that also
        /// counts dormant jobs.
        /// </summary>
        public static bool GetIfClientHasLiveJobs(string clientInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetIfClientHasLiveJobs(clientInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetIfClientHasLiveJobs(clientInst, ref errors); } } return false; }
        /// <summary>
        /// Falls back to false, like the live-only check above.
        /// </summary>
        public static bool GetIfClientHasLiveOrDormantJobs(string clientInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetIfClientHasLiveOrDormantJobs(clientInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetIfClientHasLiveOrDormantJobs(clientInst, ref errors); } } return false; }
        /// <summary>
        /// Passes the new status as a byte. validationErrors carries the service's text back to the
        /// caller and is passed again on retry.
        /// </summary>
        public static bool ChangeClientStatus(string clientInst, byte newStatus, ref string validationErrors) { try { return AppVars.ThisTpApp.GetTpServerWs().ChangeClientStatus(clientInst, newStatus, ref validationErrors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return ChangeClientStatus(clientInst, newStatus, ref validationErrors); } } return false; }
        /// <summary>
        /// Falls back to 0m, so a failed call reads as zero work in progress.
        /// </summary>
        public static decimal GetClientWorkInProgress(string clientInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetClientWorkInProgress(clientInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetClientWorkInProgress(clientInst, ref errors); } } return 0m; }
        /// <summary>
        /// Has no errors flag, and false is returned both for a refusal by the service and for a
        /// give-up here.
        /// </summary>
        public static bool DeleteAssociatedClientData(string clientInst) { try { return AppVars.ThisTpApp.GetTpServerWs().DeleteAssociatedClientData(clientInst); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return DeleteAssociatedClientData(clientInst); } } return false; }
        /// <summary>
        /// Saves by instance string only.
        /// </summary>
        public static bool SaveClient(string clientInst) { try { return AppVars.ThisTpApp.GetTpServerWs().SaveClient(clientInst); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return SaveClient(clientInst); } } return false; }

        /// <summary>
        /// Looks a contact up by a number held as a string, and falls back to null.
        /// </summary>
        public static string GetContact(string number, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetContact(number, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetContact(number, ref errors); } } return null; }
        /// <summary>
        /// Returns the contact merge DataSet, or null.
        /// </summary>
        public static DataSet GetContactMergeData(string contactInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetContactMergeData(contactInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetContactMergeData(contactInst, ref errors); } } return null; }

        /// <summary>
        /// Looks a job up by code, and falls back to null.
        /// </summary>
        public static string GetJob(string code, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetJob(code, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetJob(code, ref errors); } } return null; }
        /// <summary>
        /// Returns the job merge DataSet, or null.
        /// </summary>
        public static DataSet GetJobMergeData(string jobInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetJobMergeData(jobInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetJobMergeData(jobInst, ref errors); } } return null; }
        /// <summary>
        /// This three-argument overload calls the service's ChangeJobStatus.
        /// </summary>
        public static bool ChangeJobStatus(string jobInst, byte newStatus, ref string validationErrors) { try { return AppVars.ThisTpApp.GetTpServerWs().ChangeJobStatus(jobInst, newStatus, ref validationErrors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return ChangeJobStatus(jobInst, newStatus, ref validationErrors); } } return false; }
        /// <summary>
        /// This overload calls ChangeJobStatus_ActivateDependencies. activateDependencies is a
        /// byte, not a bool. The recursive call resolves back to this same overload because of the
        /// extra byte argument.
        /// </summary>
        public static bool ChangeJobStatus(string jobInst, byte newStatus, byte activateDependencies, ref string validationErrors) { try { return AppVars.ThisTpApp.GetTpServerWs().ChangeJobStatus_ActivateDependencies(jobInst, newStatus, activateDependencies, ref validationErrors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return ChangeJobStatus(jobInst, newStatus, activateDependencies, ref validationErrors); } } return false; }
        /// <summary>
        /// Falls back to 0m, the same as GetClientWorkInProgress.
        /// </summary>
        public static decimal GetWorkInProgress(string jobInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetWorkInProgress(jobInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetWorkInProgress(jobInst, ref errors); } } return 0m; }
        /// <summary>
        /// Saves by instance string, with false on give-up.
        /// </summary>
        public static bool SaveJob(string jobInst) { try { return AppVars.ThisTpApp.GetTpServerWs().SaveJob(jobInst); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return SaveJob(jobInst); } } return false; }

        /// <summary>
        /// Checks a main code and cost code pair and returns a bool.
        /// </summary>
        public static bool CostSpecificCodeExists(string mainCode, string costCode, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().CostSpecificCodeExists(mainCode, costCode, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return CostSpecificCodeExists(mainCode, costCode, ref errors); } } return false; }
        /// <summary>
        /// Takes only a cost code and returns a string, with null on give-up.
        /// </summary>
        public static string CostSpecificCodeExists_2(string costCode, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().CostSpecificCodeExists_2(costCode, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return CostSpecificCodeExists_2(costCode, ref errors); } } return null; }

        /// <summary>
        /// Saves by instance string.
        /// </summary>
        public static bool SaveCostDefault(string costDefaultInst) { try { return AppVars.ThisTpApp.GetTpServerWs().SaveCostDefault(costDefaultInst); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return SaveCostDefault(costDefaultInst); } } return false; }
        /// <summary>
        /// Saves by instance string.
        /// </summary>
        public static bool SaveWorkType(string workTypeInst) { try { return AppVars.ThisTpApp.GetTpServerWs().SaveWorkType(workTypeInst); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return SaveWorkType(workTypeInst); } } return false; }
        /// <summary>
        /// Returns a string, not a bool. ignoreKey is forwarded as it is, and the fallback is null.
        /// </summary>
        public static string UserCodeExists(string userCode, int ignoreKey) { try { return AppVars.ThisTpApp.GetTpServerWs().UserCodeExists(userCode, ignoreKey); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return UserCodeExists(userCode, ignoreKey); } } return null; }
        /// <summary>
        /// Passes the new status byte, with no error text returned.
        /// </summary>
        public static bool ChangeWorkTypeStatus(string workTypeInst, byte status) { try { return AppVars.ThisTpApp.GetTpServerWs().ChangeWorkTypeStatus(workTypeInst, status); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return ChangeWorkTypeStatus(workTypeInst, status); } } return false; }
        /// <summary>
        /// Uses the same shape as ChangeWorkTypeStatus, for departments.
        /// </summary>
        public static bool ChangeDepartmentStatus(string departmentInst, byte status) { try { return AppVars.ThisTpApp.GetTpServerWs().ChangeDepartmentStatus(departmentInst, status); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return ChangeDepartmentStatus(departmentInst, status); } } return false; }

        /// <summary>
        /// Uses the same shape again, for cost defaults.
        /// </summary>
        public static bool ChangeCostDefaultStatus(string costDefaultInst, byte status) { try { return AppVars.ThisTpApp.GetTpServerWs().ChangeCostDefaultStatus(costDefaultInst, status); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return ChangeCostDefaultStatus(costDefaultInst, status); } } return false; }

        /// <summary>
        /// Fetches one transaction by id, with null on give-up.
        /// </summary>
        public static string GetLiveTransaction(string id, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetLiveTransaction(id, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetLiveTransaction(id, ref errors); } } return null; }
        /// <summary>
        /// Returns a DataTable rather than a DataSet, and null on give-up.
        /// </summary>
        public static DataTable GetWeeklyTimePostings(int employee, DateTime firstDateOfWeek) { try { return AppVars.ThisTpApp.GetTpServerWs().GetWeeklyTimePostings(employee, firstDateOfWeek); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetWeeklyTimePostings(employee, firstDateOfWeek); } } return null; }
        /// <summary>
        /// The transactions array is forwarded by reference. A retry sends the same array object.
        /// </summary>
        public static bool SaveWeeklyTimePostings(int employee, string[] transactions) { try { return AppVars.ThisTpApp.GetTpServerWs().SaveWeeklyTimePostings(employee, transactions); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return SaveWeeklyTimePostings(employee, transactions); } } return false; }
        /// <summary>
        /// startDate is passed alongside the transactions array. Only a bool comes back.
        /// </summary>
        public static bool TransferWeeklyTimePostings(int employee, DateTime startDate, string[] transactions) { try { return AppVars.ThisTpApp.GetTpServerWs().TransferWeeklyTimePostings(employee, startDate, transactions); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return TransferWeeklyTimePostings(employee, startDate, transactions); } } return false; }

        /// <summary>
        /// Forwards 34 arguments to the service's PostPreviewInvoice. batchNumber and invoiceNumber
        /// are ref, so the caller must initialise them and reads the service's values from them
        /// after a true result.
        /// </summary>
        public static bool PostPreviewInvoice(bool vatOnly, bool proforma, byte invoiceType, byte periodNumber, DateTime invoiceDate, string salesCode, string salesName, string address1, string address2, string address3, string postTown, string county, string postcode, string country, string costCode, string orderReference, string paymentTerms, string invoiceMemo, int documentId, string invoiceContact, decimal invoiceNet, string invoiceTaxCode, decimal invoiceTax1, decimal invoiceTax2, decimal writeOff, string defaultNominal, string invoicingMemo, string consolidatedCostMemo, string consolidatedBillingMemo, string consolidatedWriteOffMemo, DataTable invoiceLines, string allocatedItems, ref int batchNumber, ref string invoiceNumber)
        {
            try
            {
                // The proxy is fetched again on every attempt, retries included.
                return AppVars.ThisTpApp.GetTpServerWs().PostPreviewInvoice(vatOnly, proforma, invoiceType, periodNumber, invoiceDate, salesCode, salesName, address1, address2, address3, postTown, county, postcode, country, costCode, orderReference, paymentTerms, invoiceMemo, documentId, invoiceContact, invoiceNet, invoiceTaxCode, invoiceTax1, invoiceTax2, writeOff, defaultNominal, invoicingMemo, consolidatedCostMemo, consolidatedBillingMemo, consolidatedWriteOffMemo, invoiceLines, allocatedItems, ref batchNumber, ref invoiceNumber);
            }
            catch (Exception exc)
            {
                // Only a TryAgain answer leads to another attempt. Any other answer drops to
                // return false.
                if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain)
                {
                    // Repeats the whole argument list. Any change to the signature must be made
                    // here and in the first call alike, or the retry will send different data.
                    return PostPreviewInvoice(vatOnly, proforma, invoiceType, periodNumber, invoiceDate, salesCode, 
                                              salesName, address1, address2, address3, postTown, county, postcode, 
                                              country, costCode, orderReference, paymentTerms, invoiceMemo, documentId, 
                                              invoiceContact, invoiceNet, invoiceTaxCode, invoiceTax1, invoiceTax2, 
                                              writeOff, defaultNominal, invoicingMemo, consolidatedCostMemo, 
                                              consolidatedBillingMemo, consolidatedWriteOffMemo, invoiceLines, 
                                              allocatedItems, ref batchNumber, ref invoiceNumber);
                }
            }
            // Reached when HandleError answers anything but TryAgain. The ref values are left as
            // the failed attempt left them.
            return false;
        }
        /// <summary>
        /// Marked Obsolete, so every call site gets a compiler warning. Apart from that it has the
        /// same shape as PostPreviewInvoice, but calls the service's PostInvoice2.
        /// </summary>
        [Obsolete]
        public static bool PostInvoice2(bool vatOnly, bool proforma, byte invoiceType, byte periodNumber, DateTime invoiceDate, string salesCode, string salesName, string address1, string address2, string address3, string postTown, string county, string postcode, string country, string costCode, string orderReference, string paymentTerms, string invoiceMemo, int documentId, string invoiceContact, decimal invoiceNet, string invoiceTaxCode, decimal invoiceTax1, decimal invoiceTax2, decimal writeOff, string defaultNominal, string invoicingMemo, string consolidatedCostMemo, string consolidatedBillingMemo, string consolidatedWriteOffMemo, DataTable invoiceLines, string allocatedItems, ref int batchNumber, ref string invoiceNumber)
        {
            try
            {
                // The argument list matches PostPreviewInvoice exactly, so a caller can switch
                // between the two by changing only the method name.
                return AppVars.ThisTpApp.GetTpServerWs().PostInvoice2(vatOnly, proforma, invoiceType, periodNumber, invoiceDate, salesCode, salesName, address1, address2, address3, postTown, county, postcode, country, costCode, orderReference, paymentTerms, invoiceMemo, documentId, invoiceContact, invoiceNet, invoiceTaxCode, invoiceTax1, invoiceTax2, writeOff, defaultNominal, invoicingMemo, consolidatedCostMemo, consolidatedBillingMemo, consolidatedWriteOffMemo, invoiceLines, allocatedItems, ref batchNumber, ref invoiceNumber);
            }
            catch (Exception exc)
            {
                if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain)
                {
                    // The retry keeps the same argument order as the first call.
                    return PostInvoice2(vatOnly, proforma, invoiceType, periodNumber, invoiceDate, salesCode,
                                        salesName, address1, address2, address3, postTown, county, postcode,
                                        country, costCode, orderReference, paymentTerms, invoiceMemo, documentId,
                                        invoiceContact, invoiceNet, invoiceTaxCode, invoiceTax1, invoiceTax2,
                                        writeOff, defaultNominal, invoicingMemo, consolidatedCostMemo,
                                        consolidatedBillingMemo, consolidatedWriteOffMemo, invoiceLines,
                                        allocatedItems, ref batchNumber, ref invoiceNumber);
                }
            }
            // Falls back to false, leaving batchNumber and invoiceNumber as they were.
            return false;
        }
        /// <summary>
        /// Adds draft, existingDraftId and allocationOption to the invoice arguments, and returns
        /// the batch and invoice numbers as out parameters rather than ref.
        /// </summary>
        public static bool PostInvoice3(bool vatOnly, bool proforma, byte invoiceType, byte periodNumber, DateTime invoiceDate, string salesCode, string salesName, string address1, string address2, string address3, string postTown, string county, string postcode, string country, string costCode, string orderReference, string paymentTerms, string invoiceMemo, int documentId, string invoiceContact, decimal invoiceNet, string invoiceTaxCode, decimal invoiceTax1, decimal invoiceTax2, decimal writeOff, string defaultNominal, string invoicingMemo, string consolidatedCostMemo, string consolidatedBillingMemo, string consolidatedWriteOffMemo, DataTable invoiceLines, string allocatedItems, bool draft, int existingDraftId, int allocationOption, out int batchNumber, out string invoiceNumber)
        {
            // The out parameters must be definitely assigned before return false can be reached,
            // so they start at 0 and empty. For example, if HandleError answers anything but
            // TryAgain, the caller gets false, batch 0 and an empty invoice number.
            batchNumber = 0;
            invoiceNumber = string.Empty;

            try
            {
                // On success the proxy's out values replace the defaults set above.
                return AppVars.ThisTpApp.GetTpServerWs().PostInvoice3(vatOnly, proforma, invoiceType, periodNumber, invoiceDate, salesCode, salesName, address1, address2, address3, postTown, county, postcode, country, costCode, orderReference, paymentTerms, invoiceMemo, documentId, invoiceContact, invoiceNet, invoiceTaxCode, invoiceTax1, invoiceTax2, writeOff, defaultNominal, invoicingMemo, consolidatedCostMemo, consolidatedBillingMemo, consolidatedWriteOffMemo, invoiceLines, allocatedItems, draft, existingDraftId, allocationOption, out batchNumber, out invoiceNumber);
            }
            catch (Exception exc)
            {
                // Only TryAgain triggers the recursive attempt below.
                if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain)
                {
                    // The recursive call resets both outs to their defaults at its top before
                    // trying again, so a second failure also leaves 0 and empty.
                    return PostInvoice3(vatOnly, proforma, invoiceType, periodNumber, invoiceDate, salesCode,
                                        salesName, address1, address2, address3, postTown, county, postcode,
                                        country, costCode, orderReference, paymentTerms, invoiceMemo, documentId,
                                        invoiceContact, invoiceNet, invoiceTaxCode, invoiceTax1, invoiceTax2,
                                        writeOff, defaultNominal, invoicingMemo, consolidatedCostMemo,
                                        consolidatedBillingMemo, consolidatedWriteOffMemo, invoiceLines,
                                        allocatedItems, draft, existingDraftId, allocationOption, out batchNumber, out invoiceNumber);
                }
            }
            // Falls back to false, with the out values still at their defaults.
            return false;
        }

        /// <summary>
        /// Checks an invoice instance and returns a bool, with false on give-up.
        /// </summary>
        public static bool TestForAllocation(string invoiceInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().TestForAllocation(invoiceInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return TestForAllocation(invoiceInst, ref errors); } } return false; }
        /// <summary>
        /// A false return can mean either a refusal by the service or a give-up here. errors is set
        /// only by the service.
        /// </summary>
        public static bool DeleteInvoice(string invoiceInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().DeleteInvoice(invoiceInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return DeleteInvoice(invoiceInst, ref errors); } } return false; }
        /// <summary>
        /// Passes both an instance string and an invoice id.
        /// </summary>
        public static bool IsExported(string invoiceInst, string invoiceId, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().IsExported(invoiceInst, invoiceId, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return IsExported(invoiceInst, invoiceId, ref errors); } } return false; }
        /// <summary>
        /// Falls back to 0 when no year can be fetched.
        /// </summary>
        public static int GetInvoiceYear(string invoiceInst, string invoiceNumber, int companyNumber, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetInvoiceYear(invoiceInst, invoiceNumber, companyNumber, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetInvoiceYear(invoiceInst, invoiceNumber, companyNumber, ref errors); } } return 0; }
        /// <summary>
        /// Forwards the draft flag with the id, and falls back to null.
        /// </summary>
        public static string GetInvoiceOrDraft(int id, bool draft, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetInvoiceOrDraft(id, draft, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetInvoiceOrDraft(id, draft, ref errors); } } return null; }
        /// <summary>
        /// Returns the invoice merge DataSet, or null.
        /// </summary>
        public static DataSet GetInvoiceMergeData(string invoiceInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetInvoiceMergeData(invoiceInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetInvoiceMergeData(invoiceInst, ref errors); } } return null; }
        /// <summary>
        /// The attribute only tags the return value for base64 XML serialization. The wrapper
        /// itself does no encoding and returns the proxy's byte array, or null.
        /// </summary>
        [return: XmlElement(DataType = "base64Binary")]
        public static byte[] ExportInvoices(string[] invoiceNumbers, byte exportFormat, byte exportType, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().ExportInvoices(invoiceNumbers, exportFormat, exportType, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return ExportInvoices(invoiceNumbers, exportFormat, exportType, ref errors); } } return null; }

        /// <summary>
        /// Returns the statement merge DataSet, or null.
        /// </summary>
        public static DataSet GetStatementMergeData(string statementInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetStatementMergeData(statementInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetStatementMergeData(statementInst, ref errors); } } return null; }

        /// <summary>
        /// Looks a standard document up by an id held as a string.
        /// </summary>
        public static string GetStandardDocument(string documentId, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetStandardDocument(documentId, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetStandardDocument(documentId, ref errors); } } return null; }
        /// <summary>
        /// Returns the document's raw bytes, or null on give-up.
        /// </summary>
        [return: XmlElement(DataType = "base64Binary")]
        public static byte[] GetStandardDocumentContent(string standardDocumentInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetStandardDocumentContent(standardDocumentInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetStandardDocumentContent(standardDocumentInst, ref errors); } } return null; }
        /// <summary>
        /// The parameter attribute only affects XML serialization. The byte array is handed to the
        /// proxy as it is.
        /// </summary>
        public static bool SaveStandardDocumentContent(string standardDocumentInst, [XmlElement(DataType = "base64Binary")] byte[] documentContent) { try { return AppVars.ThisTpApp.GetTpServerWs().SaveStandardDocumentContent(standardDocumentInst, documentContent); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return SaveStandardDocumentContent(standardDocumentInst, documentContent); } } return false; }
        /// <summary>
        /// Copies from a source document id, using copyText. Only a bool comes back.
        /// </summary>
        public static bool CopyStandardDocument(string sourceStandardDocumentId, string copyText) { try { return AppVars.ThisTpApp.GetTpServerWs().CopyStandardDocument(sourceStandardDocumentId, copyText); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return CopyStandardDocument(sourceStandardDocumentId, copyText); } } return false; }

        /// <summary>
        /// Unlike GetStandardDocument, this takes an int id.
        /// </summary>
        public static string GetDocument(int documentId, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetDocument(documentId, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetDocument(documentId, ref errors); } } return null; }
        /// <summary>
        /// Returns the content bytes, or null.
        /// </summary>
        [return: XmlElement(DataType = "base64Binary")]
        public static byte[] GetDocumentContent(string documentInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetDocumentContent(documentInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetDocumentContent(documentInst, ref errors); } } return null; }
        /// <summary>
        /// Adds a standard document together with its type, object, names and content bytes.
        /// </summary>
        public static bool AddStandardDocument(string documentInst, byte type, string appObject, string docName, string fileName, [XmlElement(DataType = "base64Binary")] byte[] documentContent) { try { return AppVars.ThisTpApp.GetTpServerWs().AddStandardDocument(documentInst, type, appObject, docName, fileName, documentContent); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return AddStandardDocument(documentInst, type, appObject, docName, fileName, documentContent); } } return false; }
        /// <summary>
        /// Adds document content for an instance, with a bool result.
        /// </summary>
        public static bool AddDocument(string documentInst, [XmlElement(DataType = "base64Binary")] byte[] documentContent) { try { return AppVars.ThisTpApp.GetTpServerWs().AddDocument(documentInst, documentContent); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return AddDocument(documentInst, documentContent); } } return false; }
        /// <summary>
        /// The wrapper is named AddDocumentGetDocId, but it calls AddDocumentGetDocID on the
        /// service. It returns the service's string, or null.
        /// </summary>
        public static string AddDocumentGetDocId(string documentInst, [XmlElement(DataType = "base64Binary")] byte[] documentContent) { try { return AppVars.ThisTpApp.GetTpServerWs().AddDocumentGetDocID(documentInst, documentContent); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return AddDocumentGetDocId(documentInst, documentContent); } } return null; }
        /// <summary>
        /// id is ref. The caller reads the service's value from it after a true result, and a retry
        /// passes it again as it stands.
        /// </summary>
        public static bool CloneDocument(string documentInst, [XmlElement(DataType = "base64Binary")] byte[] documentContent, ref int id) { try { return AppVars.ThisTpApp.GetTpServerWs().CloneDocument(documentInst, documentContent, ref id); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return CloneDocument(documentInst, documentContent, ref id); } } return false; }
        /// <summary>
        /// Saves by instance string only.
        /// </summary>
        public static bool SaveDocumentObjectCode(string documentInst) { try { return AppVars.ThisTpApp.GetTpServerWs().SaveDocumentObjectCode(documentInst); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return SaveDocumentObjectCode(documentInst); } } return false; }
        /// <summary>
        /// Replaces content bytes for an instance.
        /// </summary>
        public static bool SaveDocumentContent(string documentInst, [XmlElement(DataType = "base64Binary")] byte[] documentContent) { try { return AppVars.ThisTpApp.GetTpServerWs().SaveDocumentContent(documentInst, documentContent); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return SaveDocumentContent(documentInst, documentContent); } } return false; }

        /// <summary>
        /// Returns schedule info as raw bytes, or null.
        /// </summary>
        [return: XmlElement(DataType = "base64Binary")]
        public static byte[] GetResourceScheduleInfo(string resourceInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetResourceScheduleInfo(resourceInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetResourceScheduleInfo(resourceInst, ref errors); } } return null; }
        /// <summary>
        /// Forwards five values, including standardHours and a type byte, and gets back only a
        /// bool.
        /// </summary>
        public static bool TransferToWeeklyTimePostings(string resourceInst, int employee, DateTime firstDateOfWeek, decimal standardHours, byte weeklyTimePostingsType) { try { return AppVars.ThisTpApp.GetTpServerWs().TransferToWeeklyTimePostings(resourceInst, employee, firstDateOfWeek, standardHours, weeklyTimePostingsType); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return TransferToWeeklyTimePostings(resourceInst, employee, firstDateOfWeek, standardHours, weeklyTimePostingsType); } } return false; }
        /// <summary>
        /// Sends the schedule bytes together with the resource instance.
        /// </summary>
        public static bool SaveResource(string resourceInst, [XmlElement(DataType = "base64Binary")] byte[] scheduleInfo) { try { return AppVars.ThisTpApp.GetTpServerWs().SaveResource(resourceInst, scheduleInfo); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return SaveResource(resourceInst, scheduleInfo); } } return false; }

        /// <summary>
        /// Takes a note id string.
        /// </summary>
        public static bool MarkToDoListItemAsDone(string noteId) { try { return AppVars.ThisTpApp.GetTpServerWs().MarkToDoListItemAsDone(noteId); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return MarkToDoListItemAsDone(noteId); } } return false; }
        /// <summary>
        /// The service's answer is cast to TransSourceEnum. The fallback literal 0 converts
        /// implicitly to the enum, so a give-up returns that enum's zero value.
        /// </summary>
        public static LiveTransaction.TransSourceEnum GetPostingSource(string transactionId, ref bool errors) { try { return (LiveTransaction.TransSourceEnum)AppVars.ThisTpApp.GetTpServerWs().GetPostingSource(transactionId, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetPostingSource(transactionId, ref errors); } } return 0; }
        /// <summary>
        /// Returns a string source, or null, unlike the enum-typed GetPostingSource.
        /// </summary>
        public static string GetTransactionSource(string transactionId, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetTransactionSource(transactionId, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetTransactionSource(transactionId, ref errors); } } return null; }

        /// <summary>
        /// Needs both the instance string and the int key.
        /// </summary>
        public static string GetReport(string reportInst, int reportKey, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetReport(reportInst, reportKey, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetReport(reportInst, reportKey, ref errors); } } return null; }
        /// <summary>
        /// Forwards eight values in order. reportInst, reportType, saveType, reportName and
        /// reportDefinition are strings, so keep their positions straight.
        /// </summary>
        public static bool SaveReport(string reportInst, string reportType, int reportKey, string saveType, byte reportAccessLevel, int reportDataFilter, string reportName, string reportDefinition) { try { return AppVars.ThisTpApp.GetTpServerWs().SaveReport(reportInst, reportType, reportKey, saveType, reportAccessLevel, reportDataFilter, reportName, reportDefinition); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return SaveReport(reportInst, reportType, reportKey, saveType, reportAccessLevel, reportDataFilter, reportName, reportDefinition); } } return false; }

        /// <summary>
        /// Adds a client under a company instance, with a new client instance.
        /// </summary>
        public static bool AddClient(string tpCompanyInst, string code, string newClientInst) { try { return AppVars.ThisTpApp.GetTpServerWs().AddClient(tpCompanyInst, code, newClientInst); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return AddClient(tpCompanyInst, code, newClientInst); } } return false; }
        /// <summary>
        /// Deletes by company instance and code.
        /// </summary>
        public static bool DeleteClient(string tpCompanyInst, string code) { try { return AppVars.ThisTpApp.GetTpServerWs().DeleteClient(tpCompanyInst, code); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return DeleteClient(tpCompanyInst, code); } } return false; }

        /// <summary>
        /// Has the same shape as AddClient, for jobs.
        /// </summary>
        public static bool AddJob(string tpCompanyInst, string code, string newJobInst) { try { return AppVars.ThisTpApp.GetTpServerWs().AddJob(tpCompanyInst, code, newJobInst); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return AddJob(tpCompanyInst, code, newJobInst); } } return false; }
        /// <summary>
        /// Has the same shape, for cost defaults.
        /// </summary>
        public static bool AddCostDefault(string tpCompanyInst, string code, string newCostDefaultInst) { try { return AppVars.ThisTpApp.GetTpServerWs().AddCostDefault(tpCompanyInst, code, newCostDefaultInst); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return AddCostDefault(tpCompanyInst, code, newCostDefaultInst); } } return false; }
        /// <summary>
        /// errorDetails is ref and passed again on retry.
        /// </summary>
        public static bool GenerateExpenseClaimReport(int exportID, bool sendSummaryEmails, ref string errorDetails) { try { return AppVars.ThisTpApp.GetTpServerWs().GenerateExpenseClaimReport(exportID, sendSummaryEmails, ref errorDetails); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GenerateExpenseClaimReport(exportID, sendSummaryEmails, ref errorDetails); } } return false; }
        /// <summary>
        /// Takes only the ref errorDetails.
        /// </summary>
        public static bool ProcessExpenseClaims(ref string errorDetails) { try { return AppVars.ThisTpApp.GetTpServerWs().ProcessExpenseClaims(ref errorDetails); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return ProcessExpenseClaims(ref errorDetails); } } return false; }

        /// <summary>
        /// Has the same shape as DeleteClient.
        /// </summary>
        public static bool DeleteCostDefault(string tpCompanyInst, string code) { try { return AppVars.ThisTpApp.GetTpServerWs().DeleteCostDefault(tpCompanyInst, code); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return DeleteCostDefault(tpCompanyInst, code); } } return false; }

        /// <summary>
        /// Has the same shape as AddClient.
        /// </summary>
        public static bool AddWorkType(string tpCompanyInst, string code, string newWorkTypeInst) { try { return AppVars.ThisTpApp.GetTpServerWs().AddWorkType(tpCompanyInst, code, newWorkTypeInst); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return AddWorkType(tpCompanyInst, code, newWorkTypeInst); } } return false; }
        /// <summary>
        /// Has the same shape as DeleteClient.
        /// </summary>
        public static bool DeleteWorkType(string tpCompanyInst, string code) { try { return AppVars.ThisTpApp.GetTpServerWs().DeleteWorkType(tpCompanyInst, code); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return DeleteWorkType(tpCompanyInst, code); } } return false; }
        /// <summary>
        /// Forwards eight values. userNumber is a short, while employeeNumber is an int.
        /// </summary>
        public static bool AddCustomQueryAction(string tpCompanyInst, short userNumber, DateTime actionDateTime, string description, string appObject, string customQueryData, bool toDo, int employeeNumber) { try { return AppVars.ThisTpApp.GetTpServerWs().AddCustomQueryAction(tpCompanyInst, userNumber, actionDateTime, description, appObject, customQueryData, toDo, employeeNumber); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return AddCustomQueryAction(tpCompanyInst, userNumber, actionDateTime, description, appObject, customQueryData, toDo, employeeNumber); } } return false; }

        /// <summary>
        /// The wrapper is UpdateConfigTp, but it calls the service's UpdateConfigTP.
        /// </summary>
        public static bool UpdateConfigTp(string tpCompanyInst, string code, string data) { try { return AppVars.ThisTpApp.GetTpServerWs().UpdateConfigTP(tpCompanyInst, code, data); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return UpdateConfigTp(tpCompanyInst, code, data); } } return false; }

        /// <summary>
        /// Takes no identifying argument, only the ref errors flag.
        /// </summary>
        public static string GetCompany(ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetCompany(ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetCompany(ref errors); } } return null; }
        /// <summary>
        /// Looks up the client string for a job code, or returns null.
        /// </summary>
        public static string GetClientForJob(string jobCode, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetClientForJob(jobCode, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetClientForJob(jobCode, ref errors); } } return null; }
        /// <summary>
        /// Returns a DataSet of years for the company, or null.
        /// </summary>
        public static DataSet GetYears(string tpCompanyInst) { try { return AppVars.ThisTpApp.GetTpServerWs().GetYears(tpCompanyInst); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetYears(tpCompanyInst); } } return null; }

        /// <summary>
        /// yearToGet is a byte, and unlockedOnly is forwarded as it is.
        /// </summary>
        public static DataSet GetPeriodsForYear(string tpCompanyInst, byte yearToGet, bool unlockedOnly) { try { return AppVars.ThisTpApp.GetTpServerWs().GetPeriodsForYear(tpCompanyInst, yearToGet, unlockedOnly); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetPeriodsForYear(tpCompanyInst, yearToGet, unlockedOnly); } } return null; }
        /// <summary>
        /// Uses the same byte year, and returns a bool.
        /// </summary>
        public static bool ClearPeriodsForYear(string tpCompanyInst, byte yearToClear) { try { return AppVars.ThisTpApp.GetTpServerWs().ClearPeriodsForYear(tpCompanyInst, yearToClear); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return ClearPeriodsForYear(tpCompanyInst, yearToClear); } } return false; }

        /// <summary>
        /// Returns the next job code string, or null on give-up.
        /// </summary>
        public static string GetNextJobCode(string tpCompanyInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetNextJobCode(tpCompanyInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetNextJobCode(tpCompanyInst, ref errors); } } return null; }
        /// <summary>
        /// Works like GetMainCodeBalances, but for a whole company and with no transactions filter.
        /// The four ref decimals are not reset by the wrapper.
        /// </summary>
        public static bool GetTotalBalances(string tpCompanyInst, ref decimal hours, ref decimal cost, ref decimal billing, ref decimal writeOffs, DateTime fromDate, DateTime toDate) { try { return AppVars.ThisTpApp.GetTpServerWs().GetTotalBalances(tpCompanyInst, ref hours, ref cost, ref billing, ref writeOffs, fromDate, toDate); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetTotalBalances(tpCompanyInst, ref hours, ref cost, ref billing, ref writeOffs, fromDate, toDate); } } return false; }

        /// <summary>
        /// Returns the expense types DataSet, or null.
        /// </summary>
        public static DataSet GetExpenseTypes(string tpCompanyInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetExpenseTypes(tpCompanyInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetExpenseTypes(tpCompanyInst, ref errors); } } return null; }

        /// <summary>
        /// mergeType is a byte, and fromCode and toCode are passed in that order.
        /// </summary>
        public static bool MergeObjects(string tpCompanyInst, byte mergeType, string fromCode, string toCode) { try { return AppVars.ThisTpApp.GetTpServerWs().MergeObjects(tpCompanyInst, mergeType, fromCode, toCode); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return MergeObjects(tpCompanyInst, mergeType, fromCode, toCode); } } return false; }

        /// <summary>
        /// Consolidates across the company for the date range, using the three memos.
        /// </summary>
        public static bool ConsolidateAllCosts(string tpCompanyInst, string costMemo, string billingMemo, string writeOffMemo, DateTime fromDate, DateTime toDate) { try { return AppVars.ThisTpApp.GetTpServerWs().ConsolidateAllCosts(tpCompanyInst, costMemo, billingMemo, writeOffMemo, fromDate, toDate); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return ConsolidateAllCosts(tpCompanyInst, costMemo, billingMemo, writeOffMemo, fromDate, toDate); } } return false; }

        /// <summary>
        /// The only proxy wrapper here that never retries. HandleError's answer is ignored and the
        /// method returns false after any exception.
        /// </summary>
        public static bool AddUserAndEmployee(string tpCompanyInst, string userCode, string firstName, string lastName, string initials, string password, byte accessLevel, string emailAddress, string department, string lastTimesheet, decimal minimumHours, short postingDelegate, short postingManager, decimal[] rates, bool lineManager, string employer, int dataFilterId, string category, bool useHashing, string copmpanyCode, decimal costRate, string payrollNumber, DateTime startDate)
        {
            try
            {
                // Forwards 23 arguments in order, including copmpanyCode spelled as it stands in
                // the signature and the rates array.
                return AppVars.ThisTpApp.GetTpServerWs().AddUserAndEmployee(tpCompanyInst, userCode, firstName, lastName, initials, password, accessLevel, emailAddress, department, lastTimesheet, minimumHours, postingDelegate, postingManager, rates, lineManager, employer, dataFilterId, category, useHashing, copmpanyCode, costRate, payrollNumber, startDate);
            }
            catch (Exception exc)
            {
                // HandleError still runs its override handler, such as the authentication or
                // unavailable handler, but its returned action is discarded.
                HandleError(exc);
            }

            // Reached after any caught exception, as well as for no other path.
            return false;
        }
        /// <summary>
        /// The ref errors sits between the company instance and the three flags, matching the
        /// service's parameter order.
        /// </summary>
        public static DataSet GetClients(string tpCompanyInst, ref bool errors, bool showDormant, bool myClients, bool withLiveJobs) { try { return AppVars.ThisTpApp.GetTpServerWs().GetClients(tpCompanyInst, ref errors, showDormant, myClients, withLiveJobs); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetClients(tpCompanyInst, ref errors, showDormant, myClients, withLiveJobs); } } return null; }
        /// <summary>
        /// Takes two flags, showDormant and myJobs, after errors.
        /// </summary>
        public static DataSet GetJobs(string tpCompanyInst, ref bool errors, bool showDormant, bool myJobs) { try { return AppVars.ThisTpApp.GetTpServerWs().GetJobs(tpCompanyInst, ref errors, showDormant, myJobs); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetJobs(tpCompanyInst, ref errors, showDormant, myJobs); } } return null; }
        /// <summary>
        /// Filters by a client code, with showDormant last.
        /// </summary>
        public static DataSet GetJobsForClient(string tpCompanyInst, string clientCode, ref bool errors, bool showDormant) { try { return AppVars.ThisTpApp.GetTpServerWs().GetJobsForClient(tpCompanyInst, clientCode, ref errors, showDormant); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetJobsForClient(tpCompanyInst, clientCode, ref errors, showDormant); } } return null; }
        /// <summary>
        /// Returns the cost specifics for one client, or null.
        /// </summary>
        public static DataSet GetCostSpecificsForClient(string tpCompanyInst, string clientCode, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetCostSpecificsForClient(tpCompanyInst, clientCode, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetCostSpecificsForClient(tpCompanyInst, clientCode, ref errors); } } return null; }
        /// <summary>
        /// Returns all cost specifics for the company, or null.
        /// </summary>
        public static DataSet GetCostSpecifics(string tpCompanyInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetCostSpecifics(tpCompanyInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetCostSpecifics(tpCompanyInst, ref errors); } } return null; }
        /// <summary>
        /// Returns the contacts for a client, or null.
        /// </summary>
        public static DataSet GetContactsForClient(string tpCompanyInst, string clientCode, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetContactsForClient(tpCompanyInst, clientCode, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetContactsForClient(tpCompanyInst, clientCode, ref errors); } } return null; }
        /// <summary>
        /// The department restriction flag and employeeDepartment are forwarded as they are, and
        /// any filtering happens in the service.
        /// </summary>
        public static DataSet GetWorkTypes(string tpCompanyInst, bool enforceDepartmentRestrictionForEmployeeIfConfigured, string employeeDepartment, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetWorkTypes(tpCompanyInst, enforceDepartmentRestrictionForEmployeeIfConfigured, employeeDepartment, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetWorkTypes(tpCompanyInst, enforceDepartmentRestrictionForEmployeeIfConfigured, employeeDepartment, ref errors); } } return null; }

        /// <summary>
        /// Adds employeeNumber as a short to the same arguments as GetWorkTypes.
        /// </summary>
        public static DataSet GetWorkTypesWithFavouriteFlag(string tpCompanyInst, bool enforceDepartmentRestrictionForEmployeeIfConfigured, string employeeDepartment, short employeeNumber, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetWorkTypesWithFavouriteFlag(tpCompanyInst, enforceDepartmentRestrictionForEmployeeIfConfigured, employeeDepartment, employeeNumber, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetWorkTypesWithFavouriteFlag(tpCompanyInst, enforceDepartmentRestrictionForEmployeeIfConfigured, employeeDepartment, employeeNumber, ref errors); } } return null; }

        /// <summary>
        /// Returns the default codes DataSet, or null.
        /// </summary>
        public static DataSet GetDefaultCodes(string tpCompanyInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetDefaultCodes(tpCompanyInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetDefaultCodes(tpCompanyInst, ref errors); } } return null; }
        /// <summary>
        /// Returns the employees DataSet, or null.
        /// </summary>
        public static DataSet GetEmployees(string tpCompanyInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetEmployees(tpCompanyInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetEmployees(tpCompanyInst, ref errors); } } return null; }
        /// <summary>
        /// Returns the users DataSet, or null.
        /// </summary>
        public static DataSet GetUsers(string tpCompanyInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetUsers(tpCompanyInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetUsers(tpCompanyInst, ref errors); } } return null; }
        /// <summary>
        /// Returns the invoice paragraphs DataSet, or null.
        /// </summary>
        public static DataSet GetInvoiceParagraphs(string tpCompanyInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetInvoiceParagraphs(tpCompanyInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetInvoiceParagraphs(tpCompanyInst, ref errors); } } return null; }
        /// <summary>
        /// employee is a short and consolidated is a byte, not a bool. Both are forwarded along
        /// with the date range.
        /// </summary>
        public static DataSet GetLiveTransactions(string tpCompanyInst, string mainCode, short employee, DateTime fromDate, DateTime toDate, byte consolidated, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetLiveTransactions(tpCompanyInst, mainCode, employee, fromDate, toDate, consolidated, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetLiveTransactions(tpCompanyInst, mainCode, employee, fromDate, toDate, consolidated, ref errors); } } return null; }

        /// <summary>
        /// Looks up by an invoice number string, not by an instance.
        /// </summary>
        public static DataSet GetAllocatedTransactions(string tpCompanyInst, string invoiceNumber, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetAllocatedTransactions(tpCompanyInst, invoiceNumber, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetAllocatedTransactions(tpCompanyInst, invoiceNumber, ref errors); } } return null; }
        /// <summary>
        /// Takes a short employee number, and returns a string or null.
        /// </summary>
        public static string GetEmployee(short employeeNumber, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetEmployee(employeeNumber, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetEmployee(employeeNumber, ref errors); } } return null; }
        /// <summary>
        /// Keyed by employee instance.
        /// </summary>
        public static DataSet GetPostingManagers(string employeeInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetPostingManagers(employeeInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetPostingManagers(employeeInst, ref errors); } } return null; }
        /// <summary>
        /// Uses the same shape as GetPostingManagers, but for expenses.
        /// </summary>
        public static DataSet GetExpensePostingManagers(string employeeInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetExpensePostingManagers(employeeInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetExpensePostingManagers(employeeInst, ref errors); } } return null; }

        /// <summary>
        /// Returns the employee merge DataSet, or null.
        /// </summary>
        public static DataSet GetEmployeeMergeData(string employeeInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetEmployeeMergeData(employeeInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetEmployeeMergeData(employeeInst, ref errors); } } return null; }
        /// <summary>
        /// Looks a department up by code, returning a string or null.
        /// </summary>
        public static string GetDepartmentData(string code, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetDepartmentData(code, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetDepartmentData(code, ref errors); } } return null; }

        /// <summary>
        /// Takes a short user number, unlike GetEmployee's employee number.
        /// </summary>
        public static string GetEmployeeByUserNumber(short userNumber, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetEmployeeByUserNumber(userNumber, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetEmployeeByUserNumber(userNumber, ref errors); } } return null; }

        /// <summary>
        /// Sends the postings DataSet with the employee instance.
        /// </summary>
        public static bool SaveWeeklyTimesheet(string employeeInst, DataSet postings) { try { return AppVars.ThisTpApp.GetTpServerWs().SaveWeeklyTimesheet(employeeInst, postings); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return SaveWeeklyTimesheet(employeeInst, postings); } } return false; }
        /// <summary>
        /// validationErrors and errors are both ref and are passed again on retry.
        /// </summary>
        public static bool ValidateMoveToWeeklyTimesheetReview(string employeeInst, ref string validationErrors, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().ValidateMoveToWeeklyTimesheetReview(employeeInst, ref validationErrors, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return ValidateMoveToWeeklyTimesheetReview(employeeInst, ref validationErrors, ref errors); } } return false; }
        /// <summary>
        /// Has no errors flag, so false covers both "no data" and a give-up.
        /// </summary>
        public static bool HasWeeklyTimesheetData(string employeeInst) { try { return AppVars.ThisTpApp.GetTpServerWs().HasWeeklyTimesheetData(employeeInst); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return HasWeeklyTimesheetData(employeeInst); } } return false; }
        /// <summary>
        /// postingAuthority is a short and is sent together with the refer flag.
        /// </summary>
        public static bool SubmitWeeklyTimesheet(string employeeInst, bool referToPostingAuthority, short postingAuthority, ref string validationErrors, ref string postingErrors) { try { return AppVars.ThisTpApp.GetTpServerWs().SubmitWeeklyTimesheet(employeeInst, referToPostingAuthority, postingAuthority, ref validationErrors, ref postingErrors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return SubmitWeeklyTimesheet(employeeInst, referToPostingAuthority, postingAuthority, ref validationErrors, ref postingErrors); } } return false; }
        /// <summary>
        /// Sends a reason string, and returns a bool.
        /// </summary>
        public static bool RejectWeeklyTimesheet(string employeeInst, string reason) { try { return AppVars.ThisTpApp.GetTpServerWs().RejectWeeklyTimesheet(employeeInst, reason); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return RejectWeeklyTimesheet(employeeInst, reason); } } return false; }

        /// <summary>
        /// journal is an int here, while the other ad hoc methods take a bool journal.
        /// </summary>
        public static bool SaveAdHocPostings(string employeeInst, byte source, DataSet postings, int journal) { try { return AppVars.ThisTpApp.GetTpServerWs().SaveAdHocPostings(employeeInst, source, postings, journal); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return SaveAdHocPostings(employeeInst, source, postings, journal); } } return false; }
        /// <summary>
        /// journal is an optional bool, passed again explicitly on retry.
        /// </summary>
        public static bool ValidateMoveToAdhocReview(string employeeInst, byte source, ref string validationErrors, ref bool errors, bool journal = false) { try { return AppVars.ThisTpApp.GetTpServerWs().ValidateMoveToAdhocReview(employeeInst, source, ref validationErrors, ref errors, journal); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return ValidateMoveToAdhocReview(employeeInst, source, ref validationErrors, ref errors, journal); } } return false; }
        /// <summary>
        /// source is a string here, while the neighbouring ad hoc methods take a byte.
        /// </summary>
        public static bool HasAdHocPostingsData(string employeeInst, string source) { try { return AppVars.ThisTpApp.GetTpServerWs().HasAdHocPostingsData(employeeInst, source); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return HasAdHocPostingsData(employeeInst, source); } } return false; }
        /// <summary>
        /// journal and entryIDs are optional. A retry passes through the values that this call
        /// received, so a null entryIDs stays null.
        /// </summary>
        public static bool SubmitAdhocPostings(string employeeInst, byte source, bool referToPostingAuthority, short postingAuthority, ref string validationErrors, ref string postingErrors, bool journal = false, string[] entryIDs = null) { try { return AppVars.ThisTpApp.GetTpServerWs().SubmitAdhocPostings(employeeInst, source, referToPostingAuthority, postingAuthority, ref validationErrors, ref postingErrors, journal, entryIDs); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return SubmitAdhocPostings(employeeInst, source, referToPostingAuthority, postingAuthority, ref validationErrors, ref postingErrors, journal, entryIDs); } } return false; }
        /// <summary>
        /// entryIDs defaults to null and is forwarded as it is.
        /// </summary>
        public static bool RejectAdhocPostings(string employeeInst, byte source, string reason, string[] entryIDs = null) { try { return AppVars.ThisTpApp.GetTpServerWs().RejectAdhocPostings(employeeInst, source, reason, entryIDs); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return RejectAdhocPostings(employeeInst, source, reason, entryIDs); } } return false; }

        /// <summary>
        /// Written out in block form, but it follows the same catch-and-retry pattern as the
        /// one-line wrappers.
        /// </summary>
        public static bool NegateTransaction(string[] transactionIDs, int employee, int period)
        {
            try
            {
                // The array of transaction ids, employee and period go to the service in that
                // order.
                return AppVars.ThisTpApp.GetTpServerWs().NegateTransaction(transactionIDs, employee, period);
            }
            catch (Exception exc)
            {
                // Anything but TryAgain leads to return false.
                if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain)
                {
                    // The retry sends the same array object again.
                    return NegateTransaction(transactionIDs, employee, period);
                }
            }
            // Falls back to false.
            return false;
        }

        /// <summary>
        /// Adds a favourite by main code.
        /// </summary>
        public static bool AddFavourite(string employeeInst, string mainCode) { try { return AppVars.ThisTpApp.GetTpServerWs().AddFavourite(employeeInst, mainCode); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return AddFavourite(employeeInst, mainCode); } } return false; }
        /// <summary>
        /// Adds a favourite by code and application object, calling a separate service method.
        /// </summary>
        public static bool AddFavouriteByAppObject(string employeeInst, string code, string appObject) { try { return AppVars.ThisTpApp.GetTpServerWs().AddFavouriteByAppObject(employeeInst, code, appObject); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return AddFavouriteByAppObject(employeeInst, code, appObject); } } return false; }
        /// <summary>
        /// Mirrors AddFavourite.
        /// </summary>
        public static bool RemoveFavourite(string employeeInst, string mainCode) { try { return AppVars.ThisTpApp.GetTpServerWs().RemoveFavourite(employeeInst, mainCode); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return RemoveFavourite(employeeInst, mainCode); } } return false; }
        /// <summary>
        /// Mirrors AddFavouriteByAppObject.
        /// </summary>
        public static bool RemoveFavouriteByAppObject(string employeeInst, string code, string appObject) { try { return AppVars.ThisTpApp.GetTpServerWs().RemoveFavouriteByAppObject(employeeInst, code, appObject); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return RemoveFavouriteByAppObject(employeeInst, code, appObject); } } return false; }
        /// <summary>
        /// Takes only the employee instance.
        /// </summary>
        public static bool RemoveAllFavourites(string employeeInst) { try { return AppVars.ThisTpApp.GetTpServerWs().RemoveAllFavourites(employeeInst); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return RemoveAllFavourites(employeeInst); } } return false; }

        /// <summary>
        /// Falls back to 0m hours. postingsType is a byte.
        /// </summary>
        public static decimal GetHoursForWeek(string employeeInst, DateTime weekStarting, byte postingsType, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetHoursForWeek(employeeInst, weekStarting, postingsType, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetHoursForWeek(employeeInst, weekStarting, postingsType, ref errors); } } return 0m; }

        /// <summary>
        /// Has no errors flag, so false covers both a negative reply and a give-up.
        /// </summary>
        public static bool CheckStopwatchDate(string employeeInst) { try { return AppVars.ThisTpApp.GetTpServerWs().CheckStopwatchDate(employeeInst); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return CheckStopwatchDate(employeeInst); } } return false; }
        /// <summary>
        /// Returns validation text, or null on give-up.
        /// </summary>
        public static string ValidateStopwatchStart(string employeeInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().ValidateStopwatchStart(employeeInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return ValidateStopwatchStart(employeeInst, ref errors); } } return null; }
        /// <summary>
        /// Returns a bool, with false on give-up.
        /// </summary>
        public static bool StartNewStopwatch(string employeeInst) { try { return AppVars.ThisTpApp.GetTpServerWs().StartNewStopwatch(employeeInst); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return StartNewStopwatch(employeeInst); } } return false; }
        /// <summary>
        /// Works like ValidateStopwatchStart, for stopping.
        /// </summary>
        public static string ValidateStopwatchStop(string employeeInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().ValidateStopwatchStop(employeeInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return ValidateStopwatchStop(employeeInst, ref errors); } } return null; }
        /// <summary>
        /// Works like StartNewStopwatch, for stopping.
        /// </summary>
        public static bool StopStopwatch(string employeeInst) { try { return AppVars.ThisTpApp.GetTpServerWs().StopStopwatch(employeeInst); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return StopStopwatch(employeeInst); } } return false; }
        /// <summary>
        /// Sends the stopwatch entries as a DataSet.
        /// </summary>
        public static bool SaveStopwatch(string employeeInst, DataSet entries) { try { return AppVars.ThisTpApp.GetTpServerWs().SaveStopwatch(employeeInst, entries); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return SaveStopwatch(employeeInst, entries); } } return false; }
        /// <summary>
        /// Returns validation text, or null.
        /// </summary>
        public static string ValidatePostStopwatchToTimesheet(string employeeInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().ValidatePostStopwatchToTimesheet(employeeInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return ValidatePostStopwatchToTimesheet(employeeInst, ref errors); } } return null; }
        /// <summary>
        /// Returns false on give-up.
        /// </summary>
        public static bool PostStopwatchToTimesheet(string employeeInst) { try { return AppVars.ThisTpApp.GetTpServerWs().PostStopwatchToTimesheet(employeeInst); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return PostStopwatchToTimesheet(employeeInst); } } return false; }
        /// <summary>
        /// Takes only the employee instance.
        /// </summary>
        public static bool SetStopwatchToToday(string employeeInst) { try { return AppVars.ThisTpApp.GetTpServerWs().SetStopwatchToToday(employeeInst); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return SetStopwatchToToday(employeeInst); } } return false; }

        /// <summary>
        /// dataSource and numberOfWeeks are bytes. tpCompanyInst comes last here, unlike most
        /// company-scoped methods.
        /// </summary>
        public static bool PopulateWeeklyTimesheet(string employeeInst, byte dataSource, byte numberOfWeeks, bool includeMemos, string tpCompanyInst) { try { return AppVars.ThisTpApp.GetTpServerWs().PopulateWeeklyTimesheet(employeeInst, dataSource, numberOfWeeks, includeMemos, tpCompanyInst); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return PopulateWeeklyTimesheet(employeeInst, dataSource, numberOfWeeks, includeMemos, tpCompanyInst); } } return false; }
        /// <summary>
        /// The new status is a byte.
        /// </summary>
        public static bool ChangeEmployeeStatus(string employeeInst, byte newStatus) { try { return AppVars.ThisTpApp.GetTpServerWs().ChangeEmployeeStatus(employeeInst, newStatus); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return ChangeEmployeeStatus(employeeInst, newStatus); } } return false; }
        /// <summary>
        /// copyExisting is forwarded alongside the new date.
        /// </summary>
        public static bool UpdateLastTimesheetDate(string employeeInst, DateTime newLastTimesheetDate, bool copyExisting) { try { return AppVars.ThisTpApp.GetTpServerWs().UpdateLastTimesheetDate(employeeInst, newLastTimesheetDate, copyExisting); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return UpdateLastTimesheetDate(employeeInst, newLastTimesheetDate, copyExisting); } } return false; }
        /// <summary>
        /// Returns a DataSet, or null.
        /// </summary>
        public static DataSet GetWeeklyTimesheet(string employeeInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetWeeklyTimesheet(employeeInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetWeeklyTimesheet(employeeInst, ref errors); } } return null; }

        /// <summary>
        /// ignoreId is an int forwarded as it is.
        /// </summary>
        public static bool ApportionmentLinkExists(string apportionmentCode, string mainCode, int ignoreId, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().ApportionmentLinkExists(apportionmentCode, mainCode, ignoreId, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return ApportionmentLinkExists(apportionmentCode, mainCode, ignoreId, ref errors); } } return false; }
        /// <summary>
        /// Returns an int from the service, with 0 on give-up. costingType is a byte.
        /// </summary>
        public static int ApportionmentValidateChargeableTimeFlags(string apportionmentCode, string mainCode, byte costingType, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().ApportionmentValidateChargeableTimeFlags(apportionmentCode, mainCode, costingType, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return ApportionmentValidateChargeableTimeFlags(apportionmentCode, mainCode, costingType, ref errors); } } return 0; }
        /// <summary>
        /// Returns an int allocation, with 0 on give-up. includeAllocation is an int, not a bool.
        /// </summary>
        public static int GetApportionmentTimeAllocation(string apportionmentCode, int ignoreId, int includeAllocation, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().GetApportionmentTimeAllocation(apportionmentCode, ignoreId, includeAllocation, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return GetApportionmentTimeAllocation(apportionmentCode, ignoreId, includeAllocation, ref errors); } } return 0; }
        /// <summary>
        /// Checks the client instance, with false on give-up.
        /// </summary>
        public static bool IsClientApportionmentChild(string clientInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().IsClientApportionmentChild(clientInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return IsClientApportionmentChild(clientInst, ref errors); } } return false; }
        /// <summary>
        /// Works like the client check, for jobs.
        /// </summary>
        public static bool IsJobApportionmentChild(string jobInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().IsJobApportionmentChild(jobInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return IsJobApportionmentChild(jobInst, ref errors); } } return false; }
        /// <summary>
        /// Calls IsClientApportionmentClient, which differs from the Child check above.
        /// </summary>
        public static bool IsClientApportionmentClient(string clientInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().IsClientApportionmentClient(clientInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return IsClientApportionmentClient(clientInst, ref errors); } } return false; }
        /// <summary>
        /// Works like the client check, for jobs.
        /// </summary>
        public static bool IsJobApportionmentJob(string jobInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().IsJobApportionmentJob(jobInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return IsJobApportionmentJob(jobInst, ref errors); } } return false; }
        /// <summary>
        /// Calls ClientHasTransactions. The Weekly variant below calls its own service method.
        /// </summary>
        public static bool ClientHasTransactions(string clientInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().ClientHasTransactions(clientInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return ClientHasTransactions(clientInst, ref errors); } } return false; }
        /// <summary>
        /// Falls back to false.
        /// </summary>
        public static bool ClientHasTransactionsWeekly(string clientInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().ClientHasTransactionsWeekly(clientInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return ClientHasTransactionsWeekly(clientInst, ref errors); } } return false; }
        /// <summary>
        /// Calls JobHasTransactions.
        /// </summary>
        public static bool JobHasTransactions(string jobInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().JobHasTransactions(jobInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return JobHasTransactions(jobInst, ref errors); } } return false; }
        /// <summary>
        /// Calls the weekly job check.
        /// </summary>
        public static bool JobHasTransactionsWeekly(string jobInst, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().JobHasTransactionsWeekly(jobInst, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return JobHasTransactionsWeekly(jobInst, ref errors); } } return false; }

        /// <summary>
        /// This overload takes parallel arrays of main codes and department codes.
        /// </summary>
        public static bool ChangeDepartmentMappingFilterStatus(string appObject, string[] mainCode, string[] departmentCode, bool enable, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().ChangeDepartmentMappingFilterStatus(appObject, mainCode, departmentCode, enable, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return ChangeDepartmentMappingFilterStatus(appObject, mainCode, departmentCode, enable, ref errors); } } return false; }
        /// <summary>
        /// This overload calls ChangeDepartmentMappingFilterStatus_ByMainCode with one main code.
        /// The recursive call resolves back here, because a string is not a string array.
        /// </summary>
        public static bool ChangeDepartmentMappingFilterStatus(string appObject, string mainCode, bool enable, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().ChangeDepartmentMappingFilterStatus_ByMainCode(appObject, mainCode, enable, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return ChangeDepartmentMappingFilterStatus(appObject, mainCode, enable, ref errors); } } return false; }
        /// <summary>
        /// The wrapper is named ChangeSubCodeWorkTypeMappingFilterStatus, but it calls
        /// ChangeSubCodeWorkTypeFilterMapping, with parallel subCode and workType arrays.
        /// </summary>
        public static bool ChangeSubCodeWorkTypeMappingFilterStatus(string[] subCode, string[] workType, bool enable, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().ChangeSubCodeWorkTypeFilterMapping(subCode, workType, enable, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return ChangeSubCodeWorkTypeMappingFilterStatus(subCode, workType, enable, ref errors); } } return false; }
        /// <summary>
        /// The single-subCode overload calls ChangeSubCodeWorkTypeFilterMapping_BySubCode, and its
        /// retry resolves back to this overload.
        /// </summary>
        public static bool ChangeSubCodeWorkTypeMappingFilterStatus(string subCode, bool enable, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().ChangeSubCodeWorkTypeFilterMapping_BySubCode(subCode, enable, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return ChangeSubCodeWorkTypeMappingFilterStatus(subCode, enable, ref errors); } } return false; }
        /// <summary>
        /// hasApportionment and errors are both ref and come back from the service. A DataTable is
        /// returned, or null.
        /// </summary>
        public static DataTable ReviewWeeklyTimesheet(string employeeInst, bool apportion, ref bool hasApportionment, ref bool errors) { try { return AppVars.ThisTpApp.GetTpServerWs().ReviewWeeklyTimesheet(employeeInst, apportion, ref hasApportionment, ref errors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return ReviewWeeklyTimesheet(employeeInst, apportion, ref hasApportionment, ref errors); } } return null; }

        /// <summary>
        /// On TryAgain this calls the service once more directly rather than recursing. An
        /// exception from that second attempt is not caught here and reaches the caller.
        /// </summary>
        public static bool CreateNewYear(string AccountingInst, int CurrentYear) { try { return AppVars.ThisTpApp.GetTpServerWs().CreateNewYear(AccountingInst, CurrentYear); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return AppVars.ThisTpApp.GetTpServerWs().CreateNewYear(AccountingInst, CurrentYear); } } return false; }
        /// <summary>
        /// Same direct second call as CreateNewYear. PostingErrors is ref and is reused on that
        /// attempt.
        /// </summary>
        public static bool PostAccounting(string AccountingInst, byte Year, byte Period, string Source, short UserNumber, string SalesControl, string PurchaseControl, string TaxControl, string[] BankCodes, DataTable dtBatch, ref string PostingErrors) { try { return AppVars.ThisTpApp.GetTpServerWs().PostAccounting(AccountingInst, Year, Period, Source, UserNumber, SalesControl, PurchaseControl, TaxControl, BankCodes, dtBatch, ref PostingErrors); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return AppVars.ThisTpApp.GetTpServerWs().PostAccounting(AccountingInst, Year, Period, Source, UserNumber, SalesControl, PurchaseControl, TaxControl, BankCodes, dtBatch, ref PostingErrors); } } return false; }
        /// <summary>
        /// Forwards fourteen values in order, and on TryAgain makes one uncaught second call.
        /// </summary>
        public static bool Remittance(string AccountingInst, int Year, int Period, int Batch, int Post, short UserNumber, string BankControl, string PurchaseControl, string TaxControl, DateTime PaymentDate, string BankCode, string SupplierCode, int ChequeNumber, bool Process) { try { return AppVars.ThisTpApp.GetTpServerWs().Remittance(AccountingInst, Year, Period, Batch, Post, UserNumber, BankControl, PurchaseControl, TaxControl, PaymentDate, BankCode, SupplierCode, ChequeNumber, Process); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return AppVars.ThisTpApp.GetTpServerWs().Remittance(AccountingInst, Year, Period, Batch, Post, UserNumber, BankControl, PurchaseControl, TaxControl, PaymentDate, BankCode, SupplierCode, ChequeNumber, Process); } } return false; }
        /// <summary>
        /// Makes one direct second call on TryAgain, like the accounting methods above.
        /// </summary>
        public static bool PerformPeriodEnd(string AccountingInst, int Year, int Period, bool IsInLastPeriod, bool LockCurrentPeriod, string NominalPL, bool MoveBudgets) { try { return AppVars.ThisTpApp.GetTpServerWs().PerformPeriodEnd(AccountingInst, Year, Period, IsInLastPeriod, LockCurrentPeriod, NominalPL, MoveBudgets); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return AppVars.ThisTpApp.GetTpServerWs().PerformPeriodEnd(AccountingInst, Year, Period, IsInLastPeriod, LockCurrentPeriod, NominalPL, MoveBudgets); } } return false; }

        /// <summary>
        /// Forwards both the current and the new status bytes with the entry id.
        /// </summary>
        public static bool ChangeExpenseClaimStatus(byte currentStatus, byte newStatus, int entryID) { try { return AppVars.ThisTpApp.GetTpServerWs().ChangeExpenseClaimStatus(currentStatus, newStatus, entryID); } catch (Exception exc) { if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain) { return ChangeExpenseClaimStatus(currentStatus, newStatus, entryID); } } return false; }

        /// <summary>
        /// Sends one AssociatedEmployeeData object of the service proxy's type, with the change
        /// cause.
        /// </summary>
        public static bool QUARIZOEmployeeAudit_LogSingle(TpServer.AssociatedEmployeeData employee, string changeCause)
        {
            try
            {
                // The proxy is fetched again on each attempt.
                return AppVars.ThisTpApp.GetTpServerWs().QUARIZOEmployeeAudit_LogSingle(employee, changeCause);
            }
            catch (Exception exc)
            {
                // Only TryAgain repeats the call.
                if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain)
                {
                    // Retries with the same employee object.
                    return QUARIZOEmployeeAudit_LogSingle(employee, changeCause);
                }
            }
            // Falls back to false.
            return false;
        }

        /// <summary>
        /// Sends an array of employee data in one call.
        /// </summary>
        public static bool QUARIZOEmployeeAudit_LogMultiple(TpServer.AssociatedEmployeeData[] employees, string changeCause)
        {
            try
            {
                return AppVars.ThisTpApp.GetTpServerWs().QUARIZOEmployeeAudit_LogMultiple(employees, changeCause);
            }
            catch (Exception exc)
            {
                if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain)
                {
                    // Retries with the same array.
                    return QUARIZOEmployeeAudit_LogMultiple(employees, changeCause);
                }
            }
            return false;
        }

        /// <summary>
        /// Returns one employee's data object, or null on give-up.
        /// </summary>
        public static TpServer.AssociatedEmployeeData QUARIZOEmployeeAudit_GetEmployeeData(int employeeNumber)
        {
            try
            {
                // The employee number is an int.
                return AppVars.ThisTpApp.GetTpServerWs().QUARIZOEmployeeAudit_GetEmployeeData(employeeNumber);
            }
            catch (Exception exc)
            {
                if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain)
                {
                    return QUARIZOEmployeeAudit_GetEmployeeData(employeeNumber);
                }
            }
            // Null means either a give-up or the service returning null.
            return null;
        }

        /// <summary>
        /// Returns an array keyed by rate id, or null.
        /// </summary>
        public static TpServer.AssociatedEmployeeData[] QUARIZOEmployeeAudit_GetEmployeesForRate(int rateId)
        {
            try
            {
                return AppVars.ThisTpApp.GetTpServerWs().QUARIZOEmployeeAudit_GetEmployeesForRate(rateId);
            }
            catch (Exception exc)
            {
                if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain)
                {
                    return QUARIZOEmployeeAudit_GetEmployeesForRate(rateId);
                }
            }
            // Falls back to null rather than an empty array.
            return null;
        }

        /// <summary>
        /// Keyed by job family id.
        /// </summary>
        public static TpServer.AssociatedEmployeeData[] QUARIZOEmployeeAudit_GetEmployeesForJobFamily(int jobFamilyId)
        {
            try
            {
                return AppVars.ThisTpApp.GetTpServerWs().QUARIZOEmployeeAudit_GetEmployeesForJobFamily(jobFamilyId);
            }
            catch (Exception exc)
            {
                if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain)
                {
                    return QUARIZOEmployeeAudit_GetEmployeesForJobFamily(jobFamilyId);
                }
            }
            // Falls back to null.
            return null;
        }

        /// <summary>
        /// Keyed by department code string, unlike the int-keyed neighbours.
        /// </summary>
        public static TpServer.AssociatedEmployeeData[] QUARIZOEmployeeAudit_GetEmployeesForDepartment(string depCode)
        {
            try
            {
                return AppVars.ThisTpApp.GetTpServerWs().QUARIZOEmployeeAudit_GetEmployeesForDepartment(depCode);
            }
            catch (Exception exc)
            {
                if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain)
                {
                    return QUARIZOEmployeeAudit_GetEmployeesForDepartment(depCode);
                }
            }
            // Falls back to null.
            return null;
        }

        /// <summary>
        /// Keyed by job role id.
        /// </summary>
        public static TpServer.AssociatedEmployeeData[] QUARIZOEmployeeAudit_GetEmployeesForJobRole(int jobRoleId)
        {
            try
            {
                return AppVars.ThisTpApp.GetTpServerWs().QUARIZOEmployeeAudit_GetEmployeesForJobRole(jobRoleId);
            }
            catch (Exception exc)
            {
                if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain)
                {
                    return QUARIZOEmployeeAudit_GetEmployeesForJobRole(jobRoleId);
                }
            }
            // Falls back to null.
            return null;
        }

        /// <summary>
        /// Keyed by job level id.
        /// </summary>
        public static TpServer.AssociatedEmployeeData[] QUARIZOEmployeeAudit_GetEmployeesForJobLevel(int jobLevelId)
        {
            try
            {
                return AppVars.ThisTpApp.GetTpServerWs().QUARIZOEmployeeAudit_GetEmployeesForJobLevel(jobLevelId);
            }
            catch (Exception exc)
            {
                if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain)
                {
                    return QUARIZOEmployeeAudit_GetEmployeesForJobLevel(jobLevelId);
                }
            }
            // Falls back to null.
            return null;
        }

        /// <summary>
        /// Sends the raw bytes of an Excel document. The attribute only affects XML serialization.
        /// </summary>
        public static bool ImportWelnetixData([XmlElement(DataType = "base64Binary")] byte[] excelDocument)
        {
            try
            {
                return AppVars.ThisTpApp.GetTpServerWs().ImportWelnetixData(excelDocument);
            }
            catch (Exception exc)
            {
                if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain)
                {
                    // Retries with the same byte array.
                    return ImportWelnetixData(excelDocument);
                }
            }
            // Falls back to false.
            return false;
        }

        /// <summary>
        /// errorList is out here, but the service takes it by ref, so it must hold a value before
        /// the call.
        /// </summary>
        public static bool RunQUARIZOStaffUtilisationReport(DateTime runDate, out string errorList)
        {
            // Setting errorList to empty gives it a value for the ref call, and makes sure the out
            // is assigned on the false path.
            errorList = string.Empty;
            try
            {
                // On success errorList holds whatever text the service wrote back.
                return AppVars.ThisTpApp.GetTpServerWs().RunQUARIZOStaffUtilisationReport(runDate, ref errorList);
            }
            catch (Exception exc)
            {
                if (HandleError(exc) == fenmeVex.talvilixApplication.WebServiceErrorNextAction.TryAgain)
                {
                    // The recursive call resets errorList to empty at its top before trying again.
                    return RunQUARIZOStaffUtilisationReport(runDate, out errorList);
                }
            }
            // Falls back to false, with errorList left empty.
            return false;
        }

        /// <summary>
        /// Turns an exception into the next action by asking handlers on AppVars.ThisApp.Override.
        /// Callers retry only when the answer equals TryAgain.
        /// </summary>
        private static talvilixApplication.WebServiceErrorNextAction HandleError(Exception ex)
        {
            // The switch uses type patterns. WebException and SoapException are the only types
            // handled; any other exception skips to return 0.
            switch (ex)
            {
                case WebException we:
                    // Asks for authentication only when the status is ProtocolError and the
                    // lower-cased message contains "401: unauthorized". For example, a
                    // ProtocolError whose message lacks that phrase, or a Timeout status, takes
                    // the else branch.
                    if (we.Status == WebExceptionStatus.ProtocolError && ex.Message.ToLower().Contains("401: unauthorized"))
                    {
                        // The authentication handler's return value decides whether the caller
                        // retries.
                        return AppVars.ThisApp.Override.OnAuthenticationError();
                    }
                    else
                    {
                        // Every other WebException, including other protocol errors and connection
                        // failures, goes to the unavailable handler, whose answer is returned.
                        return AppVars.ThisApp.Override.OnWebServiceUnavailable();
                    }

                case SoapException soapEx:
                    // The handler's return value, if any, is not used. After the break the method
                    // returns 0.
                    AppVars.ThisApp.Override.OnSoapException(ex);
                    break;
            }
            // Returns the enum member with value zero for SOAP faults and for every unmatched
            // exception type, so callers retry in those cases only if TryAgain has the value zero.
            return 0;
        }
    }
}
