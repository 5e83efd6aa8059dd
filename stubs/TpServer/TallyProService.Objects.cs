// Stands in for the TallyPro operations of the application server (TallyProCommon.TpServer.cslAppServices): each one
// rebuilds the business object the client sent (its ToXml) or builds it as its own code does, hands it a talvilixData
// for the session's company and user, and runs its server path with CalledFrom set to the origin that object's switch
// sends to the SQL on dc. Not served (no server path in the project's code, the SOAP fault names them):
// ChangeSubCodeWorkTypeFilterMapping_BySubCode (the apportionment operations are in TallyProService.Apportionment.cs,
// the sub-code mappings in .FilterMappings.cs), RegisterInital/InitialCompanyDetails(2);
// ConfigureNewCompany(Extended) and the web and mobile clients' _External operations have no caller in this program.
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using fenmeVex;
using cslErrorCollection = fenmeVex.talvilixErrorCollection;
using TallyProCommon;
using TallyProCommon.Classes.BusinessLogic;
using TallyProCommon.Classes.BusinessLogic.QUARIZO;
using TallyProCommon.Models;
using TallyProCommon.Services;
using O = fenmeVex.cslEnum.CallOriginEnum;
using Src = TallyProCommon.LiveTransaction.TransSourceEnum;
using Wire = TallyProCommon.TpServer;

namespace TpServer
{
    public partial class TallyProService
    {
        #region Companies (TpCompany: Desktop / Server)

        public string GetCompany(ref bool errors) { using (var s = As(O.Server)) { var c = s.Company(); return Xml(c, c.GetData(), ref errors); } }
        public bool AddAction(string tpCompanyInst, short userNumber, DateTime actionDateTime, string description, bool toDo) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).AddAction(userNumber, actionDateTime, description, toDo); }
        public bool AddCustomQueryAction(string tpCompanyInst, short userNumber, DateTime actionDateTime, string description, string appObject, string customQueryData, bool toDo, int employeeNumber) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).AddCustomQueryAction(userNumber, actionDateTime, description, appObject, customQueryData, toDo, employeeNumber); }
        public bool AddClient(string tpCompanyInst, string code, string newClientInst) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).AddClient(code, s.Bo<Client>(newClientInst)); }
        public bool AddCostDefault(string tpCompanyInst, string code, string newCostDefaultInst) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).AddCostDefault(code, s.Bo<CostDefault>(newCostDefaultInst)); }
        public bool AddJob(string tpCompanyInst, string code, string newJobInst) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).AddJob(code, s.Bo<Job>(newJobInst)); }
        public bool AddWorkType(string tpCompanyInst, string code, string newWorkTypeInst) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).AddWorkType(code, s.Bo<WorkType>(newWorkTypeInst)); }
        public bool DeleteClient(string tpCompanyInst, string code) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).DeleteClient(code); }
        public bool DeleteCostDefault(string tpCompanyInst, string code) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).DeleteCostDefault(code); }
        public bool DeleteWorkType(string tpCompanyInst, string code) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).DeleteWorkType(code); }
        public bool AddUserAndEmployee(string tpCompanyInst, string userCode, string firstName, string lastName, string initials, string password, byte accessLevel, string emailAddress, string department, string lastTimesheet, decimal minimumHours, short postingDelegate, short postingManager, decimal[] rates, bool lineManager, string employer, int dataFilterId, string category, bool useHashing, string companyCode, decimal costRate, string payrollNumber, DateTime startDate)
        { using (var s = As(O.Server)) return s.Company(tpCompanyInst).AddUserAndEmployee_Server(userCode, firstName, lastName, initials, password, accessLevel, emailAddress, department, lastTimesheet, minimumHours, postingDelegate, postingManager, rates, lineManager, employer, dataFilterId, category, useHashing, companyCode, costRate, payrollNumber, startDate); }
        public bool ClearPeriodsForYear(string tpCompanyInst, byte yearToClear) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).ClearPeriodsForYear(yearToClear); }
        public bool ConsolidateAllCosts(string tpCompanyInst, string costMemo, string billingMemo, string writeOffMemo, DateTime fromDate, DateTime toDate) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).ConsolidateAllCosts_Server(costMemo, billingMemo, writeOffMemo, fromDate, toDate); }
        public DataSet GetAllocatedTransactions(string tpCompanyInst, string invoiceNumber, ref bool errors) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).GetAllocatedTransactions(invoiceNumber, ref errors); }
        public string GetClientForJob(string jobCode, ref bool errors) { using (var s = As(O.Server)) return s.Company().GetClientForJob(jobCode, ref errors); }
        public DataSet GetClients(string tpCompanyInst, ref bool errors, bool showDormant, bool myClients, bool withLiveJobs) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).GetClients(ref errors, showDormant, myClients, withLiveJobs); }
        public DataSet GetContactsForClient(string tpCompanyInst, string clientCode, ref bool errors) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).GetContactsForClient(clientCode, ref errors); }
        public DataSet GetCostSpecifics(string tpCompanyInst, ref bool errors) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).GetCostSpecifics(ref errors); }
        public DataSet GetCostSpecificsForClient(string tpCompanyInst, string clientCode, ref bool errors) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).GetCostSpecificsForClient(clientCode, ref errors); }
        public DataSet GetDefaultCodes(string tpCompanyInst, ref bool errors) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).GetDefaultCodes(ref errors); }
        public DataSet GetEmployees(string tpCompanyInst, ref bool errors) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).GetEmployees(ref errors); }
        public DataSet GetExpenseTypes(string tpCompanyInst, ref bool errors) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).GetExpenseTypes(ref errors); }
        public DataSet GetInvoiceParagraphs(string tpCompanyInst, ref bool errors) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).GetInvoiceParagraphs(ref errors); }
        public DataSet GetJobs(string tpCompanyInst, ref bool errors, bool showDormant, bool myJobs) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).GetJobs(ref errors, showDormant, myJobs); }
        public DataSet GetJobsForClient(string tpCompanyInst, string clientCode, ref bool errors, bool showDormant) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).GetJobsForClient(clientCode, ref errors, showDormant); }
        public DataSet GetLiveTransactions(string tpCompanyInst, string mainCode, short employee, DateTime fromDate, DateTime toDate, byte consolidated, ref bool errors) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).GetLiveTransactions(mainCode, employee, fromDate, toDate, consolidated, ref errors); }
        public string GetNextJobCode(string tpCompanyInst, ref bool errors) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).GetNextJobCode(ref errors); }
        public DataSet GetPeriodsForYear(string tpCompanyInst, byte yearToGet, bool unlockedOnly) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).GetPeriodsForYear(yearToGet, unlockedOnly); }
        public bool GetTotalBalances(string tpCompanyInst, ref decimal hours, ref decimal cost, ref decimal billing, ref decimal writeOffs, DateTime fromDate, DateTime toDate) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).GetTotalBalances(ref hours, ref cost, ref billing, ref writeOffs, fromDate, toDate); }
        public DataSet GetUsers(string tpCompanyInst, ref bool errors) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).GetUsers(ref errors); }
        public DataSet GetWorkTypes(string tpCompanyInst, bool enforceDepartmentRestrictionForEmployeeIfConfigured, string employeeDepartment, ref bool errors) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).GetWorkTypes(enforceDepartmentRestrictionForEmployeeIfConfigured, employeeDepartment, ref errors); }
        public DataSet GetWorkTypesWithFavouriteFlag(string tpCompanyInst, bool enforceDepartmentRestrictionForEmployeeIfConfigured, string employeeDepartment, short employeeNumber, ref bool errors) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).GetWorkTypesWithFavouriteFlag(enforceDepartmentRestrictionForEmployeeIfConfigured, employeeDepartment, employeeNumber, ref errors); }
        public DataSet GetYears(string tpCompanyInst) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).GetYears(); }
        public bool MarkToDoListItemAsDone(string noteId) { using (var s = As(O.Server)) return s.Company().MarkToDoListItemAsDone(noteId); }
        public bool MergeObjects(string tpCompanyInst, byte mergeType, string fromCode, string toCode) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).MergeObjects_Server(mergeType, fromCode, toCode); }
        public bool NegateTransaction(string[] transactionIDs, int employee, int period) { using (var s = As(O.Server)) return s.Company().NegateTransaction(transactionIDs, employee, period); }
        public bool UpdateConfigTP(string tpCompanyInst, string code, string data) { using (var s = As(O.Server)) return s.Company(tpCompanyInst).UpdateConfigTp(code, data); }

        #endregion

        #region Users (TpUser: Client / Server)

        public short GetToDoListCount(string userInst, ref bool errors) { using (var s = As(O.Server)) return s.Bo<TpUser>(userInst).GetToDoListCount(ref errors); }
        public short GetWorkflowsOverdue(string userInst, ref bool errors) { using (var s = As(O.Server)) return s.Bo<TpUser>(userInst).GetWorkflowsOverdue(ref errors); }
        public string UserCodeExists(string userCode, int ignoreKey) { using (var s = As(O.Server)) return new TpUser(s.Dc).CodeExists_Server(userCode, ignoreKey); }
        public bool PostUserWriteOff(string userInst, DateTime postingDate, string code, string memo, decimal value, ref int batchNumber) { using (var s = As(O.Server)) return s.Bo<TpUser>(userInst).PostWriteOff(postingDate, code, memo, value, ref batchNumber); }
        public bool SaveUserAdHocPostings(string userInst, byte source, DataSet postings) { using (var s = As(O.Server)) return s.Bo<TpUser>(userInst).SaveAdhocPostings((Src)source, postings); }
        public bool SubmitUserAdhocPostings(string userInst, byte source, ref string validationErrors, ref string postingErrors)
        { using (var s = As(O.Server)) { cslErrorCollection v = null, p = null; bool ok = s.Bo<TpUser>(userInst).SubmitAdhocPostings((Src)source, ref v, ref p); validationErrors = v?.ToXml(); postingErrors = p?.ToXml(); return ok; } }
        public bool ValidateUserMoveToAdhocReview(string userInst, byte source, ref string validationErrors, ref bool errors, bool journal)
        { using (var s = As(O.Server)) { cslErrorCollection v = null; bool ok = s.Bo<TpUser>(userInst).ValidateMoveToAdhocReview((Src)source, ref v, ref errors, journal); validationErrors = v?.ToXml(); return ok; } }

        #endregion

        #region Employees (Employee: Live / Server)

        public string GetEmployee(short employeeNumber, ref bool errors) { using (var s = As(O.Server)) { var e = new Employee(s.Dc) { Number = employeeNumber }; return Xml(e, e.GetData(Employee.DataRetrievalFields.EmployeeNumber), ref errors); } }
        public string GetEmployeeByUserNumber(short userNumber, ref bool errors) { using (var s = As(O.Server)) { var e = new Employee(s.Dc) { UserNumber = userNumber }; return Xml(e, e.GetData(Employee.DataRetrievalFields.UserNumber), ref errors); } }
        public DataSet GetEmployeeMergeData(string employeeInst, ref bool errors) { using (var s = As(O.Server)) return s.Bo<Employee>(employeeInst).GetMergeData(ref errors); }
        public bool ChangeEmployeeStatus(string employeeInst, byte newStatus) { using (var s = As(O.Server)) return s.Bo<Employee>(employeeInst).ChangeStatus((Employee.LiveStatusEnum)newStatus); }
        public bool AddFavourite(string employeeInst, string mainCode) { using (var s = As(O.Server)) return s.Bo<Employee>(employeeInst).AddFavourite(mainCode); }
        public bool AddFavouriteByAppObject(string employeeInst, string code, string appObject) { using (var s = As(O.Server)) return s.Bo<Employee>(employeeInst).AddFavouriteByAppObject(code, appObject); }
        public bool RemoveFavourite(string employeeInst, string mainCode) { using (var s = As(O.Server)) return s.Bo<Employee>(employeeInst).RemoveFavourite(mainCode); }
        public bool RemoveFavouriteByAppObject(string employeeInst, string code, string appObject) { using (var s = As(O.Server)) return s.Bo<Employee>(employeeInst).RemoveFavouriteByAppObject(code, appObject); }
        public bool RemoveAllFavourites(string employeeInst) { using (var s = As(O.Server)) { cslDataTransaction none = null; return s.Bo<Employee>(employeeInst).RemoveAllFavourites(ref none); } }
        public DataSet GetPostingManagers(string employeeInst, ref bool errors) { using (var s = As(O.Server)) return s.Bo<Employee>(employeeInst).GetPostingManagers(ref errors); }
        public DataSet GetExpensePostingManagers(string employeeInst, ref bool errors) { using (var s = As(O.Server)) return s.Bo<Employee>(employeeInst).GetExpensePostingManagers(ref errors); }
        public decimal GetHoursForWeek(string employeeInst, DateTime weekStarting, byte postingsType, ref bool errors) { using (var s = As(O.Server)) return s.Bo<Employee>(employeeInst).GetHoursForWeek(weekStarting, (LiveTransaction.TimesheetPostingTypes)postingsType, ref errors); }
        public bool UpdateLastTimesheetDate(string employeeInst, DateTime newLastTimesheetDate, bool copyExisting) { using (var s = As(O.Server)) { cslDataTransaction none = null; return s.Bo<Employee>(employeeInst).UpdateLastTimesheetDate(newLastTimesheetDate, copyExisting, ref none); } }
        public DataSet GetWeeklyTimesheet(string employeeInst, ref bool errors) { using (var s = As(O.Server)) return s.Bo<Employee>(employeeInst).GetWeeklyTimesheet(ref errors); }
        public bool SaveWeeklyTimesheet(string employeeInst, DataSet postings) { using (var s = As(O.Server)) return s.Bo<Employee>(employeeInst).SaveWeeklyTimesheet(postings); }
        public bool HasWeeklyTimesheetData(string employeeInst) { using (var s = As(O.Server)) return s.Bo<Employee>(employeeInst).HasWeeklyTimesheetData(); }
        public bool PopulateWeeklyTimesheet(string employeeInst, byte dataSource, byte numberOfWeeks, bool includeMemos, string tpCompanyInst) { using (var s = As(O.Server)) return s.Bo<Employee>(employeeInst).PopulateWeeklyTimesheet_Server((Employee.PopulateTimesheetTypes)dataSource, numberOfWeeks, includeMemos, s.Company(tpCompanyInst)); }
        public DataTable ReviewWeeklyTimesheet(string employeeInst, bool apportion, ref bool hasApportionment, ref bool errors) { using (var s = As(O.Server)) return s.Bo<Employee>(employeeInst).ReviewWeeklyTimesheet(apportion, ref hasApportionment, ref errors); }
        public bool RejectWeeklyTimesheet(string employeeInst, string reason) { using (var s = As(O.Server)) return s.Bo<Employee>(employeeInst).RejectWeeklyTimesheet(reason); }
        public string[] ValidatePostingBlockouts_WeeklyTimesheet(short employeeNumber, ref bool errors) { using (var s = As(O.Server)) return new Employee(s.Dc) { Number = employeeNumber }.ValidatePostingBlockouts_WeeklyTimesheet(ref errors); }
        public string[] ValidatePostingBlockouts_AdhocTimesheet(short employeeNumber, ref bool errors) { using (var s = As(O.Server)) return new Employee(s.Dc) { Number = employeeNumber }.ValidatePostingBlockouts_AdhocTimesheet(ref errors); }
        public bool ValidateMoveToWeeklyTimesheetReview(string employeeInst, ref string validationErrors, ref bool errors)
        { using (var s = As(O.Server)) { cslErrorCollection v = null; bool ok = s.Bo<Employee>(employeeInst).ValidateMoveToWeeklyTimesheetReview(ref v, ref errors); validationErrors = v?.ToXml(); return ok; } }
        public bool SubmitWeeklyTimesheet(string employeeInst, bool referToPostingAuthority, short postingAuthority, ref string validationErrors, ref string postingErrors)
        { using (var s = As(O.Server)) { cslErrorCollection v = null, p = null; bool ok = s.Bo<Employee>(employeeInst).SubmitWeeklyTimesheet(referToPostingAuthority, postingAuthority, ref v, ref p); validationErrors = v?.ToXml(); postingErrors = p?.ToXml(); return ok; } }
        public bool SaveAdHocPostings(string employeeInst, byte source, DataSet postings, int journal) { using (var s = As(O.Server)) return s.Bo<Employee>(employeeInst).SaveAdhocPostings((Src)source, postings, journal); }
        public bool HasAdHocPostingsData(string employeeInst, string source) { using (var s = As(O.Server)) return s.Bo<Employee>(employeeInst).HasAdHocPostingsData(source); }
        public bool ValidateMoveToAdhocReview(string employeeInst, byte source, ref string validationErrors, ref bool errors, bool journal)
        { using (var s = As(O.Server)) { cslErrorCollection v = null; bool ok = s.Bo<Employee>(employeeInst).ValidateMoveToAdhocReview((Src)source, ref v, ref errors, journal); validationErrors = v?.ToXml(); return ok; } }
        public bool SubmitAdhocPostings(string employeeInst, byte source, bool referToPostingAuthority, short postingAuthority, ref string validationErrors, ref string postingErrors, bool journal, string[] entryIDs)
        { using (var s = As(O.Server)) { cslErrorCollection v = null, p = null; bool ok = s.Bo<Employee>(employeeInst).SubmitAdhocPostings((Src)source, referToPostingAuthority, postingAuthority, ref v, ref p, journal, entryIDs); validationErrors = v?.ToXml(); postingErrors = p?.ToXml(); return ok; } }
        public bool RejectAdhocPostings(string employeeInst, byte source, string reason, string[] entryIDs) { using (var s = As(O.Server)) return s.Bo<Employee>(employeeInst).RejectAdhocPostings((Src)source, reason, entryIDs); }
        public bool CheckStopwatchDate(string employeeInst) { using (var s = As(O.Server)) return s.Bo<Employee>(employeeInst).CheckStopwatchDate(); }
        public string ValidateStopwatchStart(string employeeInst, ref bool errors) { using (var s = As(O.Server)) return s.Bo<Employee>(employeeInst).ValidateStopwatchStart(ref errors)?.ToXml(); }
        public string ValidateStopwatchStop(string employeeInst, ref bool errors) { using (var s = As(O.Server)) return s.Bo<Employee>(employeeInst).ValidateStopwatchStop(ref errors)?.ToXml(); }
        public string ValidatePostStopwatchToTimesheet(string employeeInst, ref bool errors) { using (var s = As(O.Server)) return s.Bo<Employee>(employeeInst).ValidatePostStopwatchToTimesheet(ref errors)?.ToXml(); }
        public bool StartNewStopwatch(string employeeInst) { using (var s = As(O.Server)) return s.Bo<Employee>(employeeInst).StartNewStopwatch(); }
        public bool StopStopwatch(string employeeInst) { using (var s = As(O.Server)) return s.Bo<Employee>(employeeInst).StopStopwatch(); }
        public bool SaveStopwatch(string employeeInst, DataSet entries) { using (var s = As(O.Server)) return s.Bo<Employee>(employeeInst).SaveStopwatch_Server(entries); }
        public bool PostStopwatchToTimesheet(string employeeInst) { using (var s = As(O.Server)) return s.Bo<Employee>(employeeInst).PostStopwatchToTimesheet(); }
        public bool SetStopwatchToToday(string employeeInst) { using (var s = As(O.Server)) return s.Bo<Employee>(employeeInst).SetStopwatchToToday(); }

        #endregion

        #region Clients (Client: WinApp / ExcAddIn) and contacts (Contact: WinApp / ExcAddIn)

        public string GetClient(string code, ref bool errors) { using (var s = As(O.ExcAddIn)) { var c = new Client(s.Dc) { Code = code }; return Xml(c, c.GetData(), ref errors); } }
        public bool SaveClient(string clientInst) { using (var s = As(O.ExcAddIn)) return s.Bo<Client>(clientInst).Save(); }
        public bool GetIfClientHasJobs(string clientInst, ref bool errors) { using (var s = As(O.ExcAddIn)) return s.Bo<Client>(clientInst).HasJobs(ref errors); }
        public bool GetIfClientHasLiveJobs(string clientInst, ref bool errors) { using (var s = As(O.ExcAddIn)) return s.Bo<Client>(clientInst).HasLiveJobs(ref errors); }
        public bool GetIfClientHasLiveOrDormantJobs(string clientInst, ref bool errors) { using (var s = As(O.ExcAddIn)) return s.Bo<Client>(clientInst).HasLiveOrDormantJobs(ref errors); }
        public bool ClientHasTransactions(string clientInst, ref bool errors) { using (var s = As(O.ExcAddIn)) return s.Bo<Client>(clientInst).HasTransactions(ref errors); }
        public bool ClientHasTransactionsWeekly(string clientInst, ref bool errors) { using (var s = As(O.ExcAddIn)) return s.Bo<Client>(clientInst).HasTransactionsWeekly(ref errors); }
        public bool IsClientApportionmentChild(string clientInst, ref bool errors) { using (var s = As(O.ExcAddIn)) return s.Bo<Client>(clientInst).IsApportionmentChild(ref errors); }
        public bool IsClientApportionmentClient(string clientInst, ref bool errors) { using (var s = As(O.ExcAddIn)) return s.Bo<Client>(clientInst).IsApportionmentClient(ref errors); }
        public decimal GetClientWorkInProgress(string clientInst, ref bool errors) { using (var s = As(O.ExcAddIn)) return s.Bo<Client>(clientInst).GetWorkInProgress(ref errors); }
        public DataSet GetClientMergeData(string clientInst, ref bool errors) { using (var s = As(O.ExcAddIn)) return s.Bo<Client>(clientInst).GetMergeData(ref errors); }
        public bool DeleteAssociatedClientData(string clientInst) { using (var s = As(O.ExcAddIn)) return s.Bo<Client>(clientInst).DeleteAssociatedData(); }
        /// <summary>The client's answer is its error flag (true: failed), as Client.ChangeStatus reads it.</summary>
        public bool ChangeClientStatus(string clientInst, byte newStatus, ref string validationErrors)
        { using (var s = As(O.ExcAddIn)) { cslErrorCollection v = null; bool ok = s.Bo<Client>(clientInst).ChangeStatus((MainCodeBase.LiveStatusEnum)newStatus, ref v); validationErrors = v?.ToXml(); return !ok; } }
        public string[] GetClientsWithSamePostCode(string postCode, string clientCode) { using (var s = As(O.Server)) return new PostCodeChecker(postCode, O.Server).GetClientsWithSamePostCode(clientCode, s.Dc); }
        public string GetContact(string number, ref bool errors) { using (var s = As(O.ExcAddIn)) { var c = new Contact(s.Dc) { Number = number }; return Xml(c, c.GetData(), ref errors); } }
        public DataSet GetContactMergeData(string contactInst, ref bool errors) { using (var s = As(O.ExcAddIn)) return s.Bo<Contact>(contactInst).GetMergeData(ref errors); }

        #endregion

        #region Jobs (Job: TpApp / Tallyman), main codes (MainCodeBase: cofClient / cofServer), cost codes, work types

        public string GetJob(string code, ref bool errors) { using (var s = As(O.Tallyman)) { var j = new Job(s.Dc) { Code = code }; return Xml(j, j.GetData(), ref errors); } }
        public bool SaveJob(string jobInst) { using (var s = As(O.Tallyman)) return s.Bo<Job>(jobInst).Save(); }
        public DataSet GetJobMergeData(string jobInst, ref bool errors) { using (var s = As(O.Tallyman)) return s.Bo<Job>(jobInst).GetMergeData(ref errors); }
        public decimal GetWorkInProgress(string jobInst, ref bool errors) { using (var s = As(O.Tallyman)) return s.Bo<Job>(jobInst).GetWorkInProgress(ref errors); }
        public bool IsJobApportionmentChild(string jobInst, ref bool errors) { using (var s = As(O.Tallyman)) return s.Bo<Job>(jobInst).IsApportionmentChild(ref errors); }
        public bool IsJobApportionmentJob(string jobInst, ref bool errors) { using (var s = As(O.Tallyman)) return s.Bo<Job>(jobInst).IsApportionmentJob(ref errors); }
        public bool JobHasTransactions(string jobInst, ref bool errors) { using (var s = As(O.Tallyman)) return s.Bo<Job>(jobInst).HasTransactions(ref errors); }
        public bool JobHasTransactionsWeekly(string jobInst, ref bool errors) { using (var s = As(O.Tallyman)) return s.Bo<Job>(jobInst).HasTransactionsWeekly(ref errors); }
        public bool ChangeJobStatus(string jobInst, byte newStatus, ref string validationErrors) { return ChangeJobStatus_ActivateDependencies(jobInst, newStatus, 0, ref validationErrors); }
        public bool ChangeJobStatus_ActivateDependencies(string jobInst, byte newStatus, byte activateDependencies, ref string validationErrors)
        { using (var s = As(O.Tallyman)) { cslErrorCollection v = null; bool ok = s.Bo<Job>(jobInst).ChangeStatus((MainCodeBase.LiveStatusEnum)newStatus, (Job.StatusDependenciesActivation)activateDependencies, ref v); validationErrors = v?.ToXml(); return ok; } }

        public bool GetMainCodeBalances(string mainCodeBaseInst, ref decimal hours, ref decimal cost, ref decimal billing, ref decimal writeOffs, DateTime fromDate, DateTime toDate, string[] transactions) { using (var s = As(O.cofServer)) return s.MainCode(mainCodeBaseInst).GetBalances(ref hours, ref cost, ref billing, ref writeOffs, fromDate, toDate, transactions); }
        public bool ConsolidateCosts(string mainCodeBaseInst, decimal totalHours, decimal totalCost, decimal totalBilling, decimal totalWriteOffs, string reference, string costMemo, string billingMemo, string writeOffMemo, DateTime fromDate, DateTime toDate, string[] transactions, decimal writeOff, DateTime transactionDate)
        { using (var s = As(O.cofServer)) return s.MainCode(mainCodeBaseInst).ConsolidateCosts_Server(totalHours, totalCost, totalBilling, totalWriteOffs, reference, costMemo, billingMemo, writeOffMemo, fromDate, toDate, transactions, writeOff, transactionDate); }
        public bool SavePeriodValues(string mainCodeBaseInst, DataSet periodValues) { using (var s = As(O.cofServer)) return s.MainCode(mainCodeBaseInst).SavePeriodValues(periodValues); }
        public bool SavePeriodValues_NominalLedger(string mainCodeBaseInst, DataSet periodValues) { using (var s = As(O.cofServer)) return s.MainCode(mainCodeBaseInst).SavePeriodValues_NominalLedger(periodValues); }
        public bool SaveCashLedger(string mainCodeBaseInst, DataSet cashLedger) { using (var s = As(O.cofServer)) return s.MainCode(mainCodeBaseInst).SaveCashLedger(cashLedger); }

        public bool CostSpecificCodeExists(string mainCode, string costCode, ref bool errors) { using (var s = As(O.Server)) return new CostSpecific(s.Dc).CodeExists_Server(mainCode, costCode, ref errors); }
        public string CostSpecificCodeExists_2(string costCode, ref bool errors) { using (var s = As(O.Server)) return new CostSpecific(s.Dc).CodeExists_Server(costCode, ref errors); }
        public bool SaveCostDefault(string costDefaultInst) { using (var s = As(O.Server)) return s.Bo<CostDefault>(costDefaultInst).Save(); }
        public bool ChangeCostDefaultStatus(string costDefaultInst, byte costDefaultStatus) { using (var s = As(O.Server)) return s.Bo<CostDefault>(costDefaultInst).ChangeStatus(costDefaultStatus); }
        public bool SaveWorkType(string workTypeInst) { using (var s = As(O.Server)) return s.Bo<WorkType>(workTypeInst).Save(); }
        public bool ChangeWorkTypeStatus(string workTypeInst, byte workTypeStatus) { using (var s = As(O.Server)) return s.Bo<WorkType>(workTypeInst).ChangeStatus(workTypeStatus); }

        #endregion

        #region Departments and filters (Department, Statement: WebClient / Desktop)

        public string GetDepartmentData(string code, ref bool errors) { using (var s = As(O.Server)) { var d = new Department(s.Dc) { DepCode = code }; return Xml(d, d.GetData(), ref errors); } }
        public bool ChangeDepartmentStatus(string departmentInst, byte departmentStatus) { using (var s = As(O.Server)) return s.Bo<Department>(departmentInst).ChangeStatus(departmentStatus); }
        public bool ChangeDepartmentMappingFilterStatus(string appObject, string[] mainCode, string[] departmentCode, bool enable, ref bool errors) { using (var s = As(O.Server)) return new DepartmentFilterMapping(s.Dc).ChangeFilterStatus_Server(appObject, mainCode, departmentCode, enable, ref errors); }
        public bool ChangeDepartmentMappingFilterStatus_ByMainCode(string appObject, string mainCode, bool enable, ref bool errors) { using (var s = As(O.Server)) return new DepartmentFilterMapping(s.Dc).ChangeFilterStatus_Server(appObject, mainCode, enable, ref errors); }
        public DataSet GetStatementMergeData(string statementInst, ref bool errors) { using (var s = As(O.Server)) return s.Bo<Statement>(statementInst).GetMergeData(ref errors); }

        #endregion

        #region Transactions (LiveTransaction: Client / Server; TimeTransaction, Resource: cofClient / cofServer)

        public string GetLiveTransaction(string id, ref bool errors) { using (var s = As(O.Server)) { var t = new LiveTransaction(s.Dc) { Id = id }; return Xml(t, t.GetData(), ref errors); } }
        public Wire.TransSourceEnum GetPostingSource(string transactionId, ref bool errors) { using (var s = As(O.Server)) return (Wire.TransSourceEnum)(byte)new LiveTransaction(s.Dc).GetPostingSource_Server(transactionId, ref errors); }
        public string GetTransactionSource(string transactionId, ref bool errors) { using (var s = As(O.Server)) return new LiveTransaction(s.Dc).GetTransactionSource_Server(transactionId, ref errors); }
        public DataTable GetWeeklyTimePostings(int employee, DateTime firstDateOfWeek) { using (var s = As(O.Server)) return new TimeTransaction(s.Dc).GetWeeklyTimePostings_Server(employee, firstDateOfWeek); }
        public bool SaveWeeklyTimePostings(int employee, string[] transactions) { using (var s = As(O.Server)) return new TimeTransaction(s.Dc).SaveWeeklyTimePostings_Server(employee, transactions); }
        public bool TransferWeeklyTimePostings(int employee, DateTime startDate, string[] transactions) { using (var s = As(O.Server)) return new TimeTransaction(s.Dc).TransferWeeklyTimePostings_Server(employee, startDate, transactions); }
        public byte[] GetResourceScheduleInfo(string resourceInst, ref bool errors) { using (var s = As(O.cofServer)) return s.Bo<Resource>(resourceInst).GetScheduleInfo(ref errors); }
        public bool SaveResource(string resourceInst, byte[] scheduleInfo) { using (var s = As(O.cofServer)) return s.Bo<Resource>(resourceInst).Save(scheduleInfo); }
        public bool TransferToWeeklyTimePostings(string resourceInst, int employee, DateTime firstDateOfWeek, decimal standardHours, byte weeklyTimePostingsType) { using (var s = As(O.cofServer)) return s.Bo<Resource>(resourceInst).TransferToWeeklyTimePostings_Server(employee, firstDateOfWeek, standardHours, weeklyTimePostingsType); }

        #endregion

        #region Invoices (Invoice: Client / Direct)

        public string GetInvoiceOrDraft(int id, bool draft, ref bool errors) { using (var s = As(O.Direct)) { var i = new Invoice(s.Dc) { Id = id, Draft = draft }; return Xml(i, i.GetData(), ref errors); } }
        public DataSet GetInvoiceMergeData(string invoiceInst, ref bool errors) { using (var s = As(O.Direct)) return s.Bo<Invoice>(invoiceInst).GetMergeData(ref errors); }
        public bool IsExported(string invoiceInst, string invoiceId, ref bool errors) { using (var s = As(O.Direct)) return s.Bo<Invoice>(invoiceInst).IsExported(invoiceId, ref errors); }
        public int GetInvoiceYear(string invoiceInst, string invoiceNumber, int companyNumber, ref bool errors) { using (var s = As(O.Direct)) return s.Bo<Invoice>(invoiceInst).GetInvoiceYear(invoiceNumber, companyNumber, ref errors); }
        public bool TestForAllocation(string invoiceInst, ref bool errors) { using (var s = As(O.Direct)) return s.Bo<Invoice>(invoiceInst).TestForAllocation(ref errors); }
        public bool DeleteInvoice(string invoiceInst, ref bool errors) { using (var s = As(O.Direct)) return s.Bo<Invoice>(invoiceInst).DeleteInvoice(ref errors); }
        public byte[] ExportInvoices(string[] invoiceNumbers, byte exportFormat, byte exportType, ref bool errors) { using (var s = As(O.Direct)) return new Invoice(s.Dc).Export_Server(invoiceNumbers, (Invoice.ExportFormats)exportFormat, (Invoice.ExportTypes)exportType, ref errors); }
        public bool PostPreviewInvoice(bool vatOnly, bool proforma, byte invoiceType, byte periodNumber, DateTime invoiceDate, string salesCode, string salesName, string address1, string address2, string address3, string postTown, string county, string postcode, string country, string costCode, string orderReference, string paymentTerms, string invoiceMemo, int documentId, string invoiceContact, decimal invoiceNet, string invoiceTaxCode, decimal invoiceTax1, decimal invoiceTax2, decimal writeOff, string defaultNominal, string invoicingMemo, string consolidatedCostMemo, string consolidatedBillingMemo, string consolidatedWriteOffMemo, DataTable invoiceLines, string allocatedItems, ref int batchNumber, ref string invoiceNumber)
        { using (var s = As(O.Direct)) return new Invoice(s.Dc).PostPreviewInvoice_Server(vatOnly, invoiceType, periodNumber, invoiceDate, salesCode, salesName, address1, address2, address3, postTown, county, postcode, country, costCode, orderReference, paymentTerms, invoiceMemo, documentId, invoiceContact, invoiceNet, invoiceTaxCode, invoiceTax1, invoiceTax2, writeOff, defaultNominal, invoiceLines, ref batchNumber, ref invoiceNumber); }
        public bool PostInvoice2(bool vatOnly, bool proforma, byte invoiceType, byte periodNumber, DateTime invoiceDate, string salesCode, string salesName, string address1, string address2, string address3, string postTown, string county, string postcode, string country, string costCode, string orderReference, string paymentTerms, string invoiceMemo, int documentId, string invoiceContact, decimal invoiceNet, string invoiceTaxCode, decimal invoiceTax1, decimal invoiceTax2, decimal writeOff, string defaultNominal, string invoicingMemo, string consolidatedCostMemo, string consolidatedBillingMemo, string consolidatedWriteOffMemo, DataTable invoiceLines, string allocatedItems, ref int batchNumber, ref string invoiceNumber)
        { using (var s = As(O.Direct)) return new Invoice(s.Dc).PostInvoice_Server(invoiceType, periodNumber, invoiceDate, salesCode, costCode, orderReference, paymentTerms, invoiceMemo, documentId, invoiceContact, invoiceNet, invoiceTaxCode, invoiceTax1, invoiceTax2, writeOff, defaultNominal, invoicingMemo, consolidatedCostMemo, consolidatedBillingMemo, consolidatedWriteOffMemo, invoiceLines, allocatedItems, ref batchNumber, ref invoiceNumber); }
        public bool PostInvoice3(bool vatOnly, bool proforma, byte invoiceType, byte periodNumber, DateTime invoiceDate, string salesCode, string salesName, string address1, string address2, string address3, string postTown, string county, string postcode, string country, string costCode, string orderReference, string paymentTerms, string invoiceMemo, int documentId, string invoiceContact, decimal invoiceNet, string invoiceTaxCode, decimal invoiceTax1, decimal invoiceTax2, decimal writeOff, string defaultNominal, string invoicingMemo, string consolidatedCostMemo, string consolidatedBillingMemo, string consolidatedWriteOffMemo, DataTable invoiceLines, string allocatedItems, bool draft, int existingDraftId, int allocationOption, ref int batchNumber, ref string invoiceNumber)
        { using (var s = As(O.Direct)) return new Invoice(s.Dc).PostInvoice3_Server(vatOnly, proforma, invoiceType, periodNumber, invoiceDate, salesCode, salesName, address1, address2, address3, postTown, county, postcode, country, costCode, orderReference, paymentTerms, invoiceMemo, documentId, invoiceContact, invoiceNet, invoiceTaxCode, invoiceTax1, invoiceTax2, writeOff, defaultNominal, invoicingMemo, consolidatedCostMemo, consolidatedBillingMemo, consolidatedWriteOffMemo, invoiceLines, allocatedItems, draft, existingDraftId, allocationOption, out batchNumber, out invoiceNumber); }

        #endregion

        #region Documents (Document: ClientAppCalledViaWebService / ClientAppCalledDirect; StandardDocument: Client / Server)

        public string GetDocument(int documentId, ref bool errors) { using (var s = As(O.ClientAppCalledDirect)) { var d = new Document(s.Dc) { Id = documentId }; return Xml(d, d.GetData(), ref errors); } }
        public byte[] GetDocumentContent(string documentInst, ref bool errors) { using (var s = As(O.ClientAppCalledDirect)) return s.Bo<Document>(documentInst).GetDocument(ref errors); }
        public bool AddDocument(string documentInst, byte[] documentContent) { using (var s = As(O.ClientAppCalledDirect)) return s.Bo<Document>(documentInst).AddDocument(documentContent); }
        public string AddDocumentGetDocID(string documentInst, byte[] documentContent) { using (var s = As(O.ClientAppCalledDirect)) return s.Bo<Document>(documentInst).AddDocumentGetDocId(documentContent); }
        public bool CloneDocument(string documentInst, byte[] documentContent, ref int id) { using (var s = As(O.ClientAppCalledDirect)) return s.Bo<Document>(documentInst).CloneDocument(documentContent, ref id); }
        public bool SaveDocumentContent(string documentInst, byte[] documentContent) { using (var s = As(O.ClientAppCalledDirect)) return s.Bo<Document>(documentInst).SaveDocument(documentContent); }
        public bool SaveDocumentObjectCode(string documentInst) { using (var s = As(O.ClientAppCalledDirect)) return s.Bo<Document>(documentInst).SaveDocumentObjectCode(); }
        public bool AddStandardDocument(string documentInst, byte type, string appObject, string docName, string fileName, byte[] documentContent) { using (var s = As(O.ClientAppCalledDirect)) return s.Bo<Document>(documentInst).AddStandardDocument(type, appObject, docName, fileName, documentContent); }
        public string GetStandardDocument(string documentId, ref bool errors) { using (var s = As(O.Server)) { var d = new StandardDocument(s.Dc) { Id = documentId }; return Xml(d, d.GetData(), ref errors); } }
        public byte[] GetStandardDocumentContent(string standardDocumentInst, ref bool errors) { using (var s = As(O.Server)) return s.Bo<StandardDocument>(standardDocumentInst).GetDocument(ref errors); }
        public bool SaveStandardDocumentContent(string standardDocumentInst, byte[] documentContent) { using (var s = As(O.Server)) return s.Bo<StandardDocument>(standardDocumentInst).SaveDocument(documentContent); }
        public bool CopyStandardDocument(string sourceStandardDocumentId, string copyText) { using (var s = As(O.Server)) return new StandardDocument(s.Dc).Copy_Server(sourceStandardDocumentId, copyText); }

        #endregion

        #region Reports (Reports: WebService / Server), accounting (Accounting: WebApp / WindowsApp), expense claims and imports (TpApp: ClientApplication / ServerApplication)

        public string GetReport(string reportInst, int reportKey, ref bool errors) { using (var s = As(O.Server)) return s.Bo<Reports>(reportInst).GetReport(reportKey, ref errors); }
        public bool SaveReport(string reportInst, string reportType, int reportKey, string saveType, byte reportAccessLevel, int reportDataFilter, string reportName, string reportDefinition) { using (var s = As(O.Server)) return s.Bo<Reports>(reportInst).SaveReport(reportType, reportKey, saveType, reportAccessLevel, reportDataFilter, reportName, reportDefinition); }

        public bool CreateNewYear(string AccountingInst, int CurrentYear) { using (var s = As(O.WindowsApp)) return s.Bo<Accounting>(AccountingInst).CreateNewYear_Server(CurrentYear); }
        public bool PerformPeriodEnd(string AccountingInst, int Year, int Period, bool IsInLastPeriod, bool LockCurrentPeriod, string NominalPL, bool MoveBudgets) { using (var s = As(O.WindowsApp)) return s.Bo<Accounting>(AccountingInst).PerformPeriodEnd(Year, Period, IsInLastPeriod, LockCurrentPeriod, NominalPL, MoveBudgets); }
        public bool Remittance(string AccountingInst, int Year, int Period, int Batch, int Post, short UserNumber, string BankControl, string PurchaseControl, string TaxControl, DateTime PaymentDate, string BankCode, string SupplierCode, int ChequeNumber, bool Process) { using (var s = As(O.WindowsApp)) return s.Bo<Accounting>(AccountingInst).Remittance(Year, Period, Batch, Post, UserNumber, BankControl, PurchaseControl, TaxControl, PaymentDate, BankCode, SupplierCode, ChequeNumber, Process); }
        public bool PostAccounting(string AccountingInst, byte Year, byte Period, string Source, short UserNumber, string SalesControl, string PurchaseControl, string TaxControl, string[] BankCodes, DataTable dtBatch, ref string PostingErrors)
        { using (var s = As(O.WindowsApp)) { cslErrorCollection p = null; bool ok = s.Bo<Accounting>(AccountingInst).PostAccounting(Year, Period, Source, UserNumber, SalesControl, PurchaseControl, TaxControl, BankCodes, dtBatch, ref p); PostingErrors = p?.ToXml(); return ok; } }

        public bool ChangeExpenseClaimStatus(byte currentStatus, byte newStatus, int entryID) { using (var s = As(O.ServerApplication)) return new ExpenseClaim(s.Dc).ChangeStatusAfterApproval((ExpenseClaimStatus)currentStatus, (ExpenseClaimStatus)newStatus, entryID); }
        public bool GenerateExpenseClaimReport(int exportID, bool sendSummaryEmails, ref string errorDetails) { using (var s = As(O.ServerApplication)) return TpApp.GenerateExpenseClaimReport(s.Dc, exportID, sendSummaryEmails, ref errorDetails); }
        public bool ProcessExpenseClaims(ref string errorDetails) { using (var s = As(O.ServerApplication)) return TpApp.ProcessExpenseClaims(s.Dc, ref errorDetails); }
        public bool ImportWelnetixData(byte[] excelFileData) { using (var s = As(O.ServerApplication)) return TpApp.ImportWelnetixData(excelFileData, s.Dc); }
        public bool RunQUARIZOStaffUtilisationReport(DateTime runDate, ref string errorList) { using (var s = As(O.ServerApplication)) { cslErrorCollection e; bool ok = TpApp.RunQUARIZOStaffUtilisationReport(runDate, out e, s.Dc); errorList = e?.ToXml(); return ok; } }

        public Wire.AssociatedEmployeeData QUARIZOEmployeeAudit_GetEmployeeData(int employeeNumber) { using (var s = As(O.Server)) return ToWire(s.Bo<QUARIZOEmployeeAudit>().GetEmployeeData(employeeNumber)); }
        public Wire.AssociatedEmployeeData[] QUARIZOEmployeeAudit_GetEmployeesForDepartment(string depCode) { using (var s = As(O.Server)) return ToWire(s.Bo<QUARIZOEmployeeAudit>().GetEmployeesForDepartment(depCode)); }
        public Wire.AssociatedEmployeeData[] QUARIZOEmployeeAudit_GetEmployeesForJobFamily(int jobFamilyId) { using (var s = As(O.Server)) return ToWire(s.Bo<QUARIZOEmployeeAudit>().GetEmployeesForJobFamily(jobFamilyId)); }
        public Wire.AssociatedEmployeeData[] QUARIZOEmployeeAudit_GetEmployeesForJobLevel(int jobLevelId) { using (var s = As(O.Server)) return ToWire(s.Bo<QUARIZOEmployeeAudit>().GetEmployeesForJobLevel(jobLevelId)); }
        public Wire.AssociatedEmployeeData[] QUARIZOEmployeeAudit_GetEmployeesForJobRole(int jobRoleId) { using (var s = As(O.Server)) return ToWire(s.Bo<QUARIZOEmployeeAudit>().GetEmployeesForJobRole(jobRoleId)); }
        public Wire.AssociatedEmployeeData[] QUARIZOEmployeeAudit_GetEmployeesForRate(int rateId) { using (var s = As(O.Server)) return ToWire(s.Bo<QUARIZOEmployeeAudit>().GetEmployeesForRate(rateId)); }
        public bool QUARIZOEmployeeAudit_LogSingle(Wire.AssociatedEmployeeData employee, string changeCause) { using (var s = As(O.Server)) return s.Bo<QUARIZOEmployeeAudit>().Log(Copy<QUARIZOEmployeeAudit.AssociatedEmployeeData>(employee), changeCause); }
        public bool QUARIZOEmployeeAudit_LogMultiple(Wire.AssociatedEmployeeData[] employees, string changeCause) { using (var s = As(O.Server)) return s.Bo<QUARIZOEmployeeAudit>().Log((employees ?? new Wire.AssociatedEmployeeData[0]).Select(Copy<QUARIZOEmployeeAudit.AssociatedEmployeeData>).ToList(), changeCause); }

        #endregion

        #region At start: company set-up

        private const string AlreadyConfigured = "The company is not there or is configured already";

        /// <summary>
        /// TpCompany.ConfigureNew on the server for a company whose csl_Companies row is not yet configured (its own code marks
        /// it configured), run as its first user. False for a company already set up or not there.
        /// </summary>
        public static bool ConfigureCompany(short company, byte costingType, string firstName, string lastName, string initials, string email, byte periodUsage, byte periodType, byte numberOfPeriods, byte currentPeriod, DateTime periodStart, bool useWorkTypes, byte subCodeUsage, ref string returnInfo)
        {
            DataTable row = ServerDatabase.Query("SELECT Configured FROM csl_Companies WHERE csl_Company = @company", "@company", company);
            if (row.Rows.Count == 0 || (!(row.Rows[0][0] is DBNull) && Convert.ToBoolean(row.Rows[0][0]))) { returnInfo = AlreadyConfigured; return false; }
            using (var s = As(O.Server, new Session { CompanyNumber = company, UserNumber = 1 }))
                return new TpCompany(s.Dc) { Number = company }.ConfigureNew((TpCompany.CostingTypes)costingType, firstName, lastName, initials, email, (TpCompany.PeriodUsageEnum)periodUsage,
                    (TpCompany.PeriodTypes)periodType, numberOfPeriods, currentPeriod, periodStart, useWorkTypes, (TpCompany.SubCodesUsageEnum)subCodeUsage, ref returnInfo);
        }

        /// <summary>At each start: the seed's company 1, while not yet configured, set up through TpCompany.ConfigureNew.</summary>
        internal static void SetUpSeededCompany()
        {
            string info = null;
            try
            {
                if (ConfigureCompany(1, (byte)TpCompany.CostingTypes.Professional, "System", "Administrator", "SA", "admin@example.com", (byte)TpCompany.PeriodUsageEnum.UseYearsAndPeriods,
                    (byte)TpCompany.PeriodTypes.Months, 12, 1, new DateTime(DateTime.Today.Year, 1, 1), true, (byte)TpCompany.SubCodesUsageEnum.NotUsed, ref info) || info == AlreadyConfigured) return;
            }
            catch (Exception ex) { info = ex.ToString(); }
            Console.Error.WriteLine("TpServer: company 1 was not configured: " + info);
        }

        #endregion

        #region Helpers

        /// <summary>A business object sent back as its XML; a failed read also sets the error flag.</summary>
        private static string Xml(talvilixBoBase bo, bool read, ref bool errors)
        {
            if (!read) errors = true;
            return bo.ToXml();
        }

        private static T Copy<T>(object from) where T : new()
        {
            if (from == null) return default(T);
            object to = new T();
            Tools.CslGeneral.CopyObject(from, ref to);
            return (T)to;
        }

        private static Wire.AssociatedEmployeeData ToWire(QUARIZOEmployeeAudit.AssociatedEmployeeData data) { return Copy<Wire.AssociatedEmployeeData>(data); }

        private static Wire.AssociatedEmployeeData[] ToWire(List<QUARIZOEmployeeAudit.AssociatedEmployeeData> data) { return data?.Select(ToWire).ToArray(); }

        #endregion
    }

    /// <summary>Typed access to the business objects of 004 for one served call (see BusinessCall).</summary>
    public sealed partial class BusinessCall
    {
        /// <summary>The session's company, built as TpCompany's own callers build it.</summary>
        public TpCompany Company() { return new TpCompany(Dc) { Number = Session.CompanyNumber }; }

        /// <summary>The company the client sent, kept to the session's company.</summary>
        public TpCompany Company(string tpCompanyInst)
        {
            TpCompany company = Bo<TpCompany>(tpCompanyInst);
            company.Number = Session.CompanyNumber;
            return company;
        }

        /// <summary>A main code the client sent: a Client, a Job or a MainCodeBase, by the XML's root element.</summary>
        public MainCodeBase MainCode(string inst)
        {
            System.Xml.XmlDocument doc = new System.Xml.XmlDocument();
            doc.LoadXml(inst);
            switch (doc.DocumentElement.LocalName)
            {
                case nameof(Client): return Bo<Client>(inst);
                case nameof(Job): return Bo<Job>(inst);
                default: return Bo<MainCodeBase>(inst);
            }
        }
    }
}
