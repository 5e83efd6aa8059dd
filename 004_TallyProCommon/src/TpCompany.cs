/*
 * Holds one company's configuration as typed properties and provides the company-wide reads and
 * writes the rest of the program calls. Most methods branch on CalledFrom: on Desktop they forward
 * to the TpWs service, usually sending this object as ToXml, and on Server they build SQL filtered
 * by the company number and run it there. GetData loads the settings, either from company XML
 * returned by TpWs or, on Server, from csl_Config code/data rows, followed by SetPeriodData and
 * per-employee overrides. Server operations such as MergeObjects_Server and
 * ConsolidateAllCosts_Server call GetData first so CostingType and the other settings match the
 * database.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Linq;
using fenmeVex;
using fenmeVex.Classes;
using Microsoft.VisualBasic;
using TallyProCommon.Classes;
using TallyProCommon.Models;
using TallyProCommon.Services;
using Tools;
using Tools.DataIO;
using Tools.Security.Services;
using static fenmeVex.talvilixAppVars;

namespace TallyProCommon;

/// <summary>
/// The nested enums are stored in configuration as their byte values, written with
/// Convert.ToByte(...).ToString() and read back by casting a parsed byte. Their numeric values must
/// therefore stay as declared, or saved settings will map to the wrong member.
/// </summary>
public class TpCompany : cslBoBase
{
    /// <summary>
    /// Read from config code CLTP. The choice changes which tables MergeObjects_Server rewrites,
    /// which title columns the transaction queries select, and which client filter GetClients_Api
    /// applies. GetCostAccounts compares the stored CLTP value with 1 directly.
    /// </summary>
    public enum CostingTypes : byte
    {
        Commercial = 0,
        Professional = 1
    }

    /// <summary>
    /// Read from config code PLVL. An empty value gives Standard rather than failing the load, and
    /// new companies are seeded with Standard.
    /// </summary>
    public enum ProgramLevels : byte
    {
        Standard = 0,
        Enterprise = 1
    }

    /// <summary>
    /// Read from config code ELVL. An empty value gives Basic, which is also the value new
    /// companies are seeded with.
    /// </summary>
    public enum EnterpriseLevels : byte
    {
        Basic = 0,
        Plus = 1
    }

    /// <summary>
    /// Read from config code PRMD. An empty value gives Enterprise, and new companies are seeded
    /// with "2", which is the same member.
    /// </summary>
    public enum PricingModels : byte
    {
        Free = 0,
        Business = 1,
        Enterprise = 2
    }

    /// <summary>
    /// Used when a new company is configured. AddInitialPeriods uses it to step from one period
    /// start to the next, and GetPeriodTypeDescription uses it to name the year that is created.
    /// </summary>
    public enum PeriodTypes : byte
    {
        Months = 0,
        FourFourFiveWeeks = 1,
        FourWeeks = 2,
        Quarters = 3,
        Year = 4
    }

    /// <summary>
    /// Read from config code CLST. When it is WorkTypesUsed, both GetData and
    /// AddInitialConfigurationSettings force UseWorkTypes to true, whatever the TLWT setting says.
    /// </summary>
    public enum SubCodesUsageEnum : byte
    {
        NotUsed = 0,
        DefaultCodesUsed = 1,
        WorkTypesUsed = 2,
        SpecificCodesUsed = 3
    }

    /// <summary>
    /// The company value comes from TPJT. GetData then replaces it with the current employee's
    /// PostingOverride3 column when that column is not empty.
    /// </summary>
    public enum MainCodePostingTypes : byte
    {
        AllCodes = 0,
        MyCodes = 1
    }

    /// <summary>
    /// The company value comes from TPJS and can be overridden per employee by the PostingOverride4
    /// column.
    /// </summary>
    public enum JobPostingSelectionEnum : byte
    {
        ClientsThenJobs = 0,
        JobsDirect = 1
    }

    /// <summary>
    /// Read from config code CDUT. An empty value leaves the property at its initial Never value.
    /// </summary>
    public enum DeleteUnbilledEnum : byte
    {
        Never = 0,
        DormantOnly = 1,
        DeletionOnly = 2,
        DormantOrDeletion = 3
    }

    /// <summary>
    /// Read from config code EXCL. New companies get Advanced, which is 0.
    /// </summary>
    public enum ExpenseClaimsVersionEnum : byte
    {
        Advanced = 0,
        Standard = 1
    }

    /// <summary>
    /// Read from config code ZPRD. It decides whether SetPeriodData looks up period dates or pins
    /// the year and period to 1, and whether ConfigureNew creates any period rows.
    /// </summary>
    public enum PeriodUsageEnum : byte
    {
        IgnoreYearsAndPeriods = 0,
        UseYearsAndPeriods = 1
    }

    /// <summary>
    /// The company value comes from TLTP and is overridden by the employee's PostingOverride1
    /// column when present. For example, an override of "2" selects AsSixMinuteUnits.
    /// </summary>
    public enum TimePostingUnitsEnum : byte
    {
        AsDecimal = 0,
        AsHoursAndMinutes = 1,
        AsSixMinuteUnits = 2
    }

    /// <summary>The mergeType MergeObjects takes: a client or job code changed, or merged into another.</summary>
    public enum MergeActionType : byte
    {
        None = 0,
        ChangeClient = 1,
        MergeClients = 2,
        ChangeJob = 3,
        MergeJobs = 4
    }

    /// <summary>
    /// The members have no explicit values, so WeeklyGrid is 0 and DailyTime is 1. They are
    /// compared against the byte EmployeeWeeklyTemplate property, which is loaded from TEWT or from
    /// the employee's PostingOverride2 column.
    /// </summary>
    public enum EmployeeWeeklyTemplateEnum : byte
    {
        WeeklyGrid,
        DailyTime
    }

    /// <summary>
    /// The company key used in most csl_Company filters built by this class. It is written into SQL
    /// as a plain number, and GetData reads configuration rows only for this value.
    /// </summary>
    public short Number { get; set; }
    public ProgramLevels ProgramLevel { get; set; }
    public EnterpriseLevels EnterpriseLevel { get; set; }
    public CostingTypes CostingType { get; set; }
    public PricingModels PricingModel { get; set; }
    /// <summary>
    /// Taken from ZPCY. SetPeriodData sets it to 1 when periods are ignored, and it identifies the
    /// year for the Periods and Years lookups and for PerformPeriodEnd.
    /// </summary>
    public byte YearNumber { get; set; }
    /// <summary>
    /// Taken from ZPCP. byte.Parse throws on an empty or non-numeric value, which makes GetData log
    /// the exception and return false.
    /// </summary>
    public byte PeriodNumber { get; set; }
    /// <summary>
    /// Only the mask's length is used, by GetNextJobCode, to left-pad generated numbers with zeros.
    /// </summary>
    public string JobInputMask { get; set; }
    /// <summary>
    /// GetNextJobCode strips this many leading characters from existing job codes before reading
    /// the number and then puts the prefix back on the result.
    /// </summary>
    public string JobCodePrefix { get; set; }

    public string ClientInputMask { get; set; }
    public bool GenerateJobNumbers { get; set; }

    public SubCodesUsageEnum SubCodeUsage { get; set; }
    public bool UseWorkTypes { get; set; }
    public bool AllowWorkTypesInOtherCosts { get; set; }
    public decimal MinHoursPerWeekDefault { get; set; }
    public MainCodePostingTypes MainCodePostingType { get; set; }
    public JobPostingSelectionEnum JobPostingSelection { get; set; }
    /// <summary>
    /// Starts as true, so it stays true unless an SCCJ row overrides it.
    /// </summary>
    public bool TimesheetSelectClientClearJobs { get; set; } = true;
    public ExpenseClaimsVersionEnum ExpenseClaimVersion { get; set; }
    public bool ByPassVersionChecker { get; set; }
    public bool EnablePostingBlockouts { get; set; }

    public PeriodUsageEnum PeriodUsage { get; set; }
    public string SubCodeInputMask { get; set; }
    public decimal StandardHoursPerDay { get; set; }
    /// <summary>
    /// Loaded from TLP1; new companies are seeded with "1".
    /// </summary>
    public byte EmployeePostForSelfLevel { get; set; }
    public TimePostingUnitsEnum TimePostingUnits { get; set; }
    /// <summary>
    /// Each Post...Level value pairs with the matching Post...Roles string below. get_CanPost
    /// selects one pair by transaction source and passes it to UISecurity.AllowRoles.
    /// </summary>
    public byte PostWeeklyTimesheetLevel { get; set; }
    public byte PostAdhocTimesheetLevel { get; set; }
    public byte PostExpensesLevel { get; set; }
    public byte PostBillingsLevel { get; set; }
    public byte PostWriteOffsLevel { get; set; }
    public byte PostOtherCostsLevel { get; set; }
    /// <summary>
    /// These are raw role lists loaded from the TLRR_* codes and passed to AllowRoles unchanged.
    /// </summary>
    public string PostWeeklyTimesheetRoles { get; set; }
    public string PostAdhocTimesheetRoles { get; set; }
    public string PostExpensesRoles { get; set; }
    public string PostBillingsRoles { get; set; }
    public string PostWriteOffsRoles { get; set; }
    public string PostOtherCostsRoles { get; set; }
    /// <summary>
    /// Loaded from ERAL, with 9 used when the stored value is empty. CanAccess compares the current
    /// user's AccessLevel against it.
    /// </summary>
    public byte EmployeeChargeOutRateAccessLevel { get; set; }
    public string EmployeeChargeOutRateRoles { get; set; }
    /// <summary>
    /// SetPeriodData sets this when the current PeriodNumber equals the year's MaxPeriods.
    /// PerformPeriodEnd passes it to Accounting.PerformPeriodEnd and uses it to decide whether to
    /// save the P/L control account.
    /// </summary>
    public bool IsInLastPeriod { get; set; }
    public bool UseFeeLedger { get; set; }
    public byte FirstDayOfWeek { get; set; }
    /// <summary>
    /// Set from TSTI only when the text is numeric; otherwise it keeps its current value, which is
    /// 0 on a fresh instance.
    /// </summary>
    public double TimeSheetTimeIncrement { get; set; }
    public bool ApportionTime { get; set; }
    public bool DepartmentMapping { get; set; }
    public bool TransactionJournals { get; set; }
    public bool SubCodeWorkTypeMapping { get; set; }

    /// <summary>
    /// Returns whether the current desktop user may post the given kind of transaction. On Server
    /// it always answers false. For a Timesheet source, the weekly or ad hoc level and roles are
    /// chosen by timesheetType. Sources not listed, NewExpenseClaim for instance, reach AllowRoles
    /// with level 0 and an empty role string. GetConfigurationData publishes these answers in place
    /// of the stored TLAP/TLRR values.
    /// </summary>
    private bool get_CanPost(LiveTransaction.TransSourceEnum postingType,
        LiveTransaction.TimesheetPostingTypes timesheetType = LiveTransaction.TimesheetPostingTypes.Weekly)
    {
        if (CalledFrom == cslEnum.CallOriginEnum.Server)
            return false;

        var postingLevel = (byte)0;
        var postingRoles = "";
        switch (postingType)
        {
            case LiveTransaction.TransSourceEnum.Timesheet:
                // The ternary picks the weekly pair only for TimesheetPostingTypes.Weekly, so any
                // other timesheet type uses the ad hoc level and roles.
                postingLevel = timesheetType == LiveTransaction.TimesheetPostingTypes.Weekly
                    ? PostWeeklyTimesheetLevel
                    : PostAdhocTimesheetLevel;
                postingRoles = timesheetType == LiveTransaction.TimesheetPostingTypes.Weekly
                    ? PostWeeklyTimesheetRoles
                    : PostAdhocTimesheetRoles;
                break;

            case LiveTransaction.TransSourceEnum.ExpenseClaim:
                postingLevel = PostExpensesLevel;
                postingRoles = PostExpensesRoles;
                break;

            case LiveTransaction.TransSourceEnum.Billing:
                postingLevel = PostBillingsLevel;
                postingRoles = PostBillingsRoles;
                break;

            case LiveTransaction.TransSourceEnum.WriteOff:
                postingLevel = PostWriteOffsLevel;
                postingRoles = PostWriteOffsRoles;
                break;

            case LiveTransaction.TransSourceEnum.OtherCost:
                postingLevel = PostOtherCostsLevel;
                postingRoles = PostOtherCostsRoles;
                break;
        }

        return AppVars.ThisApp.UISecurity.AllowRoles(postingRoles, postingLevel);
    }

    /// <summary>
    /// Answers the two charge-out-rate permission codes for the current user; on Server it returns
    /// false. ERAL is a level check: with the default level 9, a user at AccessLevel 9 passes and a
    /// user at 8 does not. ERAR checks only the role list. Any other code is allowed.
    /// </summary>
    private bool CanAccess(string configCode)
    {
        if (CalledFrom == cslEnum.CallOriginEnum.Server)
            return false;

        switch (configCode)
        {
            case "ERAL":
                return Convert.ToBoolean(cslAppVars.ThisApp.CurrentUser.AccessLevel >= EmployeeChargeOutRateAccessLevel);

            case "ERAR":
                return AppVars.ThisApp.UISecurity.AllowRoles(EmployeeChargeOutRateRoles);

            default:
                return true;
        }
    }

    /// <summary>
    /// Set by SetPeriodData from the ToDate of the current year and period. It stays at
    /// default(DateTime) when periods are ignored.
    /// </summary>
    public DateTime CurrentPeriodEnd { get; set; }

    public bool AllowPostingToDormant { get; set; }

    /// <summary>
    /// Starts at Never so that a missing or empty CDUT row leaves unbilled-time deletion off.
    /// </summary>
    public DeleteUnbilledEnum AllowDeleteUnbilledTime { get; set; } = DeleteUnbilledEnum.Never;

    /// <summary>
    /// SeparateBalances is the starting value and also what new companies are seeded with through
    /// CLCB.
    /// </summary>
    public MainCodeBase.ConsolidationOptions ConsolidationBalanceType { get; set; } =
        MainCodeBase.ConsolidationOptions.SeparateBalances;

    public bool AllowSpecificRates { get; set; }

    public bool AllowWorkTypeRates { get; set; }

    public bool LinkAccounting { get; set; }

    /// <summary>
    /// Starts at 1. GetNextJobCode returns it, padded and prefixed, when the company has no
    /// CostLedger rows yet.
    /// </summary>
    public int FirstJobNumber { get; set; } = 1;

    public bool LinkCostLedger { get; set; }
    public string SalesControl { get; set; }
    public string PurchaseControl { get; set; }
    public string TaxControl { get; set; }
    public string CostControl { get; set; }
    public string NominalPlControl { get; set; }

    public string DefaultVat { get; set; }
    public decimal DefaultMileageRate { get; set; }
    public bool MileageRateLocked { get; set; }
    public decimal ChargeoutMarkup { get; set; }

    public bool PostHoursToOtherCosts { get; set; }

    /// <summary>
    /// Stored as a byte rather than EmployeeWeeklyTemplateEnum so it can take the raw TEWT or
    /// override value directly.
    /// </summary>
    public byte
        EmployeeWeeklyTemplate
    {
        get;
        set;
    }

    /// <summary>
    /// Written by SetPeriodData as yyyy-MM-dd from the ToDate of the highest-ID locked period. It
    /// stays null when no locked period is found.
    /// </summary>
    public string LockDownDate { get; set; }

    public bool EditDocuments { get; set; }

    public bool RestrictWorkTypeToDepartment { get; set; }

    public bool ExpensesApprovalRequired { get; set; }

    public bool RestrictSubCodeToDepartment { get; set; }

    public byte DesktopUserAccessLevel { get; set; }

    /// <summary>
    /// Starts as an empty string rather than null, so the value is a string even when no DUAR row
    /// exists.
    /// </summary>
    public string DesktopUserAccessRoles { get; set; } = "";

    /// <summary>
    /// Starts as true and is loaded from EXTC0; new companies are also seeded with True.
    /// </summary>
    public bool UseCompanyZeroExpenseTypes { get; set; } = true;

    public bool WorkTypeMandatory { get; set; }

    public bool Prevent24HourValidationOnPostings { get; set; }

    /// <summary>
    /// A .NET custom numeric format: 1234.5 formats as "1,234.50" and 0.5 as "0.50". DCFM replaces
    /// it.
    /// </summary>
    public string DocumentCurrencyFormat { get; set; } = "##,##0.00";

    public bool ShowPostingsInApprovalEmail { get; set; }

    public string TimesheetEmailDisplayOverride { get; set; }

    public byte PastPostingsMinimumLevel { get; set; }

    /// <summary>
    /// Starts as an empty string, matching the pairing rule described in GetConfigurationData that
    /// an empty PPAR goes with PPML 0.
    /// </summary>
    public string PastPostingsAccessRoles { get; set; } = "";

    public bool AdvancedEmployeeRateCalculator { get; set; }

    public bool PostingValidateJobDates { get; set; }

    public bool PostingValidateEmployeeDates { get; set; }

    public bool ManageFavouritesRestricted { get; set; }

    public bool PreventProformaInvoicing { get; set; }

    /// <summary>List of ConfigCodes with the Data for each one. Populated by the GetData method</summary>
    public List<cslConfiguration> ConfigCollection { get; set; }

    /// <summary>
    /// Creates an instance with every property at its initialiser value, such as FirstJobNumber 1
    /// and TimesheetSelectClientClearJobs true.
    /// </summary>
    public TpCompany()
    {
    }

    /// <summary>
    /// Passes the cslData to the base class. The Server branches read dc, so server-side callers
    /// construct through this overload.
    /// </summary>
    public TpCompany(cslData dc) : base(dc)
    {
    }


    /// <summary>
    /// Loads the settings and returns false on any failure. On Desktop the company XML from TpWs is
    /// deserialised and applied to this instance. On Server the csl_Config rows are mapped code by
    /// code, then period data is resolved, then the current employee's posting overrides replace
    /// four company values. A CalledFrom other than Desktop or Server matches neither case and
    /// returns true without loading anything.
    /// </summary>
    public bool GetData()
    {
        // The same flag is passed by ref to every data call, and each caller checks it right after
        // the call.
        var errors = false;

        var companyData = string.Empty;

        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                companyData = TpWs.GetCompany(ref errors);
                if (errors)
                    return false;

                // An empty response counts as a failure even when no error was reported.
                if (string.IsNullOrEmpty(companyData))
                    return false;

                // The result is a separate TpCompany; RecordFound on it tells whether the service
                // found the company.
                var companyClass = FromXml(companyData);
                if (!companyClass.RecordFound)
                    return false;

                // this is put in an object variable because CopyObject takes its target by ref as
                // object; the loaded companyClass is passed as the source.
                object obj = this;
                CslGeneral.CopyObject(companyClass, ref obj);
                break;

            case cslEnum.CallOriginEnum.Server:
                // One row per configuration code, with code and data as the two columns.
                var sql = "SELECT Code, Data FROM csl_Config WHERE csl_Company = " + Number;
                var dataArray = dc.GetStringArrayOfData(sql, ref errors);
                if (errors)
                    return false;

                // A null array means the query returned nothing, so the method fails before
                // RecordFound is set.
                if (dataArray == null)
                    return false;
                // RecordFound is set as soon as rows exist, so it can be true even when a later
                // step makes GetData return false.
                RecordFound = true;

                try
                {
                    
                    // A new list is created on every load, so calling GetData again replaces the
                    // collection instead of adding to it.
                    ConfigCollection = new List<cslConfiguration>();
                    // The array is indexed [column, row]: GetUpperBound(1) is the last row, [0,
                    // ctr] is the code and [1, ctr] is the data. For three rows the loop runs ctr
                    // = 0, 1 and 2.
                    for (var ctr = 0; ctr <= dataArray.GetUpperBound(1); ctr++)
                    {
                        var data = dataArray[1, ctr];
                        // Every row is kept in ConfigCollection, including codes without a
                        // matching property, so GetConfigItem can still reach them.
                        ConfigCollection.Add(new cslConfiguration { Code = dataArray[0, ctr], Data = data} );
                        // All spaces are removed only for matching, so a code stored as "ZPCP "
                        // still sets PeriodNumber. The copy in ConfigCollection keeps the spaces,
                        // and GetConfigItem does not remove them.
                        switch (dataArray[0, ctr].Replace(" ", ""))
                        {
                            case "CLTP":
                                CostingType = (CostingTypes)CslGeneral.GetByte(data);
                                break;

                            // An empty value falls back to Standard instead of being passed to
                            // GetByte.
                            case "PLVL":
                                if (!string.IsNullOrEmpty(data))
                                    ProgramLevel = (ProgramLevels)CslGeneral.GetByte(data);
                                else
                                    ProgramLevel = ProgramLevels.Standard;
                                break;

                            case "ELVL":
                                if (!string.IsNullOrEmpty(data))
                                    EnterpriseLevel = (EnterpriseLevels)CslGeneral.GetByte(data);
                                else
                                    EnterpriseLevel = EnterpriseLevels.Basic;
                                break;

                            // byte.Parse accepts 0 to 255 only. An empty, non-numeric or larger
                            // value throws, the catch logs it, and GetData returns false.
                            case "ZPCP":
                                PeriodNumber = byte.Parse(data);
                                break;

                            case "ZPCY":
                                YearNumber = byte.Parse(data);
                                break;

                            case "CLCM":
                                JobInputMask = data;
                                break;

                            case "CLCG":
                                GenerateJobNumbers = CslGeneral.GetBoolean(data);
                                break;

                            case "CLCP":
                                JobCodePrefix = data;
                                break;

                            case "SLCM":
                                ClientInputMask = data;
                                break;

                            case "CLST":
                                SubCodeUsage = (SubCodesUsageEnum)CslGeneral.GetByte(data);
                                break;

                            case "TLWT":
                                UseWorkTypes = CslGeneral.GetBoolean(data);
                                break;

                            case "WTOC":
                                AllowWorkTypesInOtherCosts = CslGeneral.GetBoolean(data);
                                break;

                            case "TPJT":
                                MainCodePostingType = (MainCodePostingTypes)CslGeneral.GetByte(data);
                                break;

                            case "TPJS":
                                JobPostingSelection = (JobPostingSelectionEnum)CslGeneral.GetByte(data);
                                break;
                            
                            case "SCCJ":
                                TimesheetSelectClientClearJobs= CslGeneral.GetBoolean(data);
                                break;

                            case "ZPRD":
                                PeriodUsage = (PeriodUsageEnum)CslGeneral.GetByte(data);
                                break;

                            case "CLSM":
                                SubCodeInputMask = data;
                                break;

                            // decimal.Parse follows the current culture. An empty value keeps the
                            // earlier value, which is 0 on a fresh instance.
                            case "TWMH":
                                if (!string.IsNullOrEmpty(data))
                                    MinHoursPerWeekDefault = decimal.Parse(data);
                                break;

                            case "PRSH":
                                if (!string.IsNullOrEmpty(data))
                                    StandardHoursPerDay = decimal.Parse(data);
                                break;

                            case "TLP1":
                                EmployeePostForSelfLevel = CslGeneral.GetByte(data);
                                break;

                            // Convert.ToByte on an empty string throws FormatException, which
                            // aborts the load through the catch below.
                            case "TLTP":
                                TimePostingUnits = (TimePostingUnitsEnum)Convert.ToByte(data);
                                break;

                            case "TEWT":
                                EmployeeWeeklyTemplate = Convert.ToByte(data);
                                break;

                            // The TLAP_* codes fill the posting levels and the TLRR_* codes below
                            // fill the matching role lists used by get_CanPost.
                            case "TLAP_1_1":
                                PostWeeklyTimesheetLevel = CslGeneral.GetByte(data);
                                break;

                            case "TLAP_1_2":
                                PostAdhocTimesheetLevel = CslGeneral.GetByte(data);
                                break;

                            case "TLAP_2":
                                PostExpensesLevel = CslGeneral.GetByte(data);
                                break;

                            case "TLAP_3":
                                PostBillingsLevel = CslGeneral.GetByte(data);
                                break;

                            case "TLAP_4":
                                PostWriteOffsLevel = CslGeneral.GetByte(data);
                                break;

                            case "TLAP_5":
                                PostOtherCostsLevel = CslGeneral.GetByte(data);
                                break;

                            case "TLRR_1_1":
                                PostWeeklyTimesheetRoles = data;
                                break;

                            case "TLRR_1_2":
                                PostAdhocTimesheetRoles = data;
                                break;

                            case "TLRR_2":
                                PostExpensesRoles = data;
                                break;

                            case "TLRR_3":
                                PostBillingsRoles = data;
                                break;

                            case "TLRR_4":
                                PostWriteOffsRoles = data;
                                break;

                            case "TLRR_5":
                                PostOtherCostsRoles = data;
                                break;

                            case "CPDJ":
                                AllowPostingToDormant = CslGeneral.GetBoolean(data);
                                break;

                            // The guard keeps the Never initialiser when the value is empty,
                            // because Convert.ToByte("") would throw.
                            case "CDUT":
                                if (!string.IsNullOrEmpty(data))
                                    AllowDeleteUnbilledTime = (DeleteUnbilledEnum)Convert.ToByte(data);
                                break;

                            // Only a non-empty value replaces the default of 1. int.Parse throws
                            // on anything non-numeric.
                            case "CLCN":
                                if (!string.IsNullOrEmpty(data))
                                    FirstJobNumber = int.Parse(data);
                                break;

                            case "CLAT":
                                CslGeneral.GetBoolean(data);
                                break;

                            case "CLCB":
                                if (!string.IsNullOrEmpty(data))
                                    ConsolidationBalanceType = (MainCodeBase.ConsolidationOptions)Convert.ToByte(data);
                                break;

                            case "CLSR":
                                AllowSpecificRates = CslGeneral.GetBoolean(data);
                                break;

                            case "TWTR":
                                AllowWorkTypeRates = CslGeneral.GetBoolean(data);
                                break;

                            case "AALK":
                                LinkAccounting = CslGeneral.GetBoolean(data);
                                break;

                            case "ACLK":
                                LinkCostLedger = CslGeneral.GetBoolean(data);
                                break;

                            case "ASLC":
                                SalesControl = data;
                                break;

                            case "APLC":
                                PurchaseControl = data;
                                break;

                            case "ATLC":
                                TaxControl = data;
                                break;

                            case "ACLC":
                                CostControl = data;
                                break;

                            case "ANLC":
                                NominalPlControl = data;
                                break;

                            case "EDOC":
                                EditDocuments = CslGeneral.GetBoolean(data);
                                break;

                            case "CFEE":
                                UseFeeLedger = CslGeneral.GetBoolean(data);
                                break;

                            case "RWTD":
                                RestrictWorkTypeToDepartment = CslGeneral.GetBoolean(data);
                                break;

                            case "RSTD":
                                RestrictSubCodeToDepartment = CslGeneral.GetBoolean(data);
                                break;

                            case "DUAL":
                                DesktopUserAccessLevel = CslGeneral.GetByte(data);
                                break;

                            case "DUAR":
                                DesktopUserAccessRoles = data;
                                break;

                            case "EXTC0":
                                UseCompanyZeroExpenseTypes = CslGeneral.GetBoolean(data);
                                break;

                            case "TWFD":
                                FirstDayOfWeek = CslGeneral.GetByte(data);
                                break;

                            // IsNumeric is checked before double.Parse, so bad text is skipped
                            // instead of failing the whole load.
                            case "TSTI":
                                if (!string.IsNullOrEmpty(data) && NumericHelper.IsNumeric(data))
                                    TimeSheetTimeIncrement = double.Parse(data);
                                break;

                            case "PCHR":
                                PostHoursToOtherCosts = CslGeneral.GetBoolean(data);
                                break;

                            case "WKTM":
                                WorkTypeMandatory = CslGeneral.GetBoolean(data);
                                break;

                            case "P24H":
                                Prevent24HourValidationOnPostings = CslGeneral.GetBoolean(data);
                                break;

                            case "PPFI":
                                PreventProformaInvoicing = CslGeneral.GetBoolean(data);
                                break;

                            case "DCFM":
                                DocumentCurrencyFormat = data;
                                break;

                            case "APTI":
                                ApportionTime = CslGeneral.GetBoolean(data);
                                break;

                            case "DEMA":
                                DepartmentMapping = CslGeneral.GetBoolean(data);
                                break;

                            case "TRJR":
                                TransactionJournals = CslGeneral.GetBoolean(data);
                                break;

                            case "SWMA":
                                SubCodeWorkTypeMapping = CslGeneral.GetBoolean(data);
                                break;

                            case "SPAE":
                                ShowPostingsInApprovalEmail = CslGeneral.GetBoolean(data);
                                break;

                            case "TEDO":
                                TimesheetEmailDisplayOverride = data;
                                break;

                            case "PPML":
                                PastPostingsMinimumLevel = CslGeneral.GetByte(data);
                                break;

                            case "PPAR":
                                PastPostingsAccessRoles = data;
                                break;

                            case "AERC":
                                AdvancedEmployeeRateCalculator = CslGeneral.GetBoolean(data);
                                break;

                            case "PVJD":
                                PostingValidateJobDates = CslGeneral.GetBoolean(data);
                                break;

                            case "PVED":
                                PostingValidateEmployeeDates = CslGeneral.GetBoolean(data);
                                break;

                            case "MFRD":
                                ManageFavouritesRestricted = CslGeneral.GetBoolean(data);
                                break;

                            // An empty PRMD means Enterprise, the same value new companies are
                            // given.
                            case "PRMD":
                                if (!string.IsNullOrEmpty(data))
                                    PricingModel = (PricingModels)CslGeneral.GetByte(data);
                                else
                                    PricingModel = PricingModels.Enterprise;
                                break;

                            case "DVAT":
                                DefaultVat = data;
                                break;

                            // Like TSTI and COMU, a non-numeric value is ignored and the previous
                            // rate stays.
                            case "MIRT":
                                if (!string.IsNullOrEmpty(data) && NumericHelper.IsNumeric(data))
                                    DefaultMileageRate = decimal.Parse(data);
                                break;

                            // An empty value gives false without calling GetBoolean.
                            case "MRLK":
                                MileageRateLocked = !string.IsNullOrEmpty(data) && CslGeneral.GetBoolean(data);
                                break;

                            case "COMU":
                                if (!string.IsNullOrEmpty(data) && NumericHelper.IsNumeric(data))
                                    ChargeoutMarkup = decimal.Parse(data);
                                break;

                            case "EXAP":
                                ExpensesApprovalRequired = !string.IsNullOrEmpty(data) && CslGeneral.GetBoolean(data);
                                break;

                            case "EXCL":
                                ExpenseClaimVersion = (ExpenseClaimsVersionEnum)CslGeneral.GetByte(data);
                                break;

                            // An empty value gives 9, so CanAccess("ERAL") then requires an
                            // AccessLevel of at least 9.
                            case "ERAL":
                                EmployeeChargeOutRateAccessLevel =
                                    !string.IsNullOrEmpty(data) ? CslGeneral.GetByte(data) : (byte)9;
                                break;

                            case "ERAR":
                                EmployeeChargeOutRateRoles = data;
                                break;

                            case "BPVC":
                                ByPassVersionChecker = !string.IsNullOrEmpty(data) && CslGeneral.GetBoolean(data);
                                break;

                            case "PBLK":
                                EnablePostingBlockouts = !string.IsNullOrEmpty(data) && CslGeneral.GetBoolean(data);
                                break;

                            default:
                                ConfigCollection.Add(new cslConfiguration { Code = dataArray[0, ctr], Data = data });
                                break;
                        }
                    }
                }
                catch (Exception errEx)
                {
                    // Any parse exception ends the loop. Properties set from earlier rows keep
                    // their new values, later rows are not read, and the method returns false.
                    cslLogger.cslDatabase.LogError(errEx);
                    return false;
                }

                // This must run after the loop because it reads PeriodUsage, YearNumber and
                // PeriodNumber from it. If no period row is found, the whole load fails.
                if (!SetPeriodData())
                    return false;

                // WorkTypesUsed implies work types even when TLWT is false or missing.
                if (SubCodeUsage == SubCodesUsageEnum.WorkTypesUsed)
                    UseWorkTypes = true;

                //Further user specific settings
                sql = "SELECT TOP 1 PostingOverride1, PostingOverride2, PostingOverride3, PostingOverride4" +
                      " FROM Employees" +
                      " WHERE csl_Company = " + Number +
                      " AND UserNumber = " + dc.UserNumber;
                // This reads the Employees row linked to the current user number. Its four
                // PostingOverride columns, read as [column, 0], override TLTP, TEWT, TPJT and TPJS
                // in that order.
                var empArray = dc.GetStringArrayOfData(sql, ref errors);
                if (errors)
                    return false;

                // With no employee row the company values stand. An empty column also leaves its
                // company value in place, so overrides apply column by column.
                if (empArray != null)
                {
                    if (!string.IsNullOrEmpty(empArray[0, 0]))
                        TimePostingUnits = (TimePostingUnitsEnum)Convert.ToByte(empArray[0, 0]);

                    if (!string.IsNullOrEmpty(empArray[1, 0]))
                        EmployeeWeeklyTemplate = Convert.ToByte(empArray[1, 0]);

                    if (!string.IsNullOrEmpty(empArray[2, 0]))
                        MainCodePostingType = (MainCodePostingTypes)Convert.ToByte(empArray[2, 0]);

                    if (!string.IsNullOrEmpty(empArray[3, 0]))
                        JobPostingSelection = (JobPostingSelectionEnum)Convert.ToByte(empArray[3, 0]);
                }

                break;
        }

        // Both the Desktop and Server paths reach this point only after every check has passed.
        return true;
    }

    /// <summary>
    /// Resolves period-dependent settings. With UseYearsAndPeriods it sets CurrentPeriodEnd,
    /// IsInLastPeriod and LockDownDate from the Periods and Years tables, querying through
    /// cslWsHelper on Desktop and through dc otherwise. Without periods it pins YearNumber and
    /// PeriodNumber to 1. It returns false only when the current period's end date cannot be read
    /// or the Years lookup reports an error.
    /// </summary>
    public bool SetPeriodData()
    {
        if (PeriodUsage == PeriodUsageEnum.UseYearsAndPeriods)
        {
            var errors = false;
            var sql = "SELECT TOP 1 ToDate" +
                      " FROM Periods" +
                      " WHERE csl_Company = " + Number +
                      " AND PYear = " + YearNumber +
                      " AND Period = " + PeriodNumber;
            // Desktop and server reads are both converted to a string so the same empty check and
            // DateTime.Parse apply to each.
            var dataToConvert =
                CalledFrom == cslEnum.CallOriginEnum.Desktop
                    ? Convert.ToString(cslWsHelper.GetScalarValue(sql, ref errors))
                    : dc.GetStringScalarValue(sql, ref errors);
            // A missing period row fails the method, and GetData fails with it.
            if (errors || string.IsNullOrEmpty(dataToConvert))
                return false;
            // The empty branch is never taken after the check above, so in practice this is
            // DateTime.Parse, which follows the current culture.
            CurrentPeriodEnd = string.IsNullOrEmpty(dataToConvert) ? new DateTime() : DateTime.Parse(dataToConvert);

            sql = "SELECT TOP 1 MaxPeriods" +
                  " FROM Years" +
                  " WHERE csl_Company = " + Number +
                  " AND PYear = " + YearNumber;
            var data =
                CalledFrom == cslEnum.CallOriginEnum.Desktop
                    ? Convert.ToString(cslWsHelper.GetScalarValue(sql, ref errors))
                    : dc.GetStringScalarValue(sql, ref errors);
            if (errors)
                return false;
            // For example, MaxPeriods "12" with PeriodNumber 12 sets the flag. short.Parse throws
            // if the stored value is not numeric.
            if (!String.IsNullOrEmpty(data) && short.Parse(data) == PeriodNumber)
                IsInLastPeriod = true;

            // This takes the locked period with the highest ID, not the one with the latest date.
            sql = "SELECT TOP 1 ToDate" +
                " FROM Periods" +
                " WHERE csl_Company = " + Number +
                " AND Locked = 'True' ORDER By ID DESC";
            DateTime? lockedToDate = null;
            if (CalledFrom == cslEnum.CallOriginEnum.Desktop)
            {
                try
                {
                    // Convert.ToDateTime(null) gives DateTime.MinValue and a DBNull value throws
                    // InvalidCastException. Either way, no locked period leaves lockedToDate at
                    // MinValue or null, and the catch discards the exception.
                    lockedToDate = Convert.ToDateTime(cslWsHelper.GetScalarValue(sql, ref errors));
                }
                catch (Exception)
                {
                }
            }
            else
            {
                try
                {
                    lockedToDate = Convert.ToDateTime(dc.GetScalarValue(sql, ref errors));
                }
                catch (Exception)
                {
                }
            }

            // DateTime.MinValue equals new DateTime(), so the "no locked period" result is
            // excluded. The date is written with a four-digit year and two-digit month and day.
            if (!errors && lockedToDate.HasValue && lockedToDate.Value != new DateTime())
                LockDownDate = lockedToDate.Value.ToString("yyyy-MM-dd");
        }
        else
        {
            // CurrentPeriodEnd, IsInLastPeriod and LockDownDate are left unchanged on this path.
            YearNumber = 1;
            PeriodNumber = 1;
        }

        return true;
    }

    /// <summary>
    /// The XML must be a serialised TpCompany, such as ToXml output or the GetCompany response; the
    /// cast fails for any other root type.
    /// </summary>
    public static TpCompany FromXml(string serialisedXml)
    {
        return (TpCompany)CslXml.DeSerialiseFromXml(serialisedXml, typeof(TpCompany));
    }

    public bool MarkToDoListItemAsDone(string noteId)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.MarkToDoListItemAsDone(noteId);

            case cslEnum.CallOriginEnum.Server:
                var error = false;

                if (!long.TryParse(noteId, out var noteNumber))
                    return false;

                var sql = "UPDATE Actions SET ToDo = " + CslData.MakeBool(false) +
                          " WHERE csl_Company = " + dc.CompanyNumber +
                          " AND Number = " + noteNumber;
                dc.ExecuteSQLStatement(sql, ref error);
                return !error;
        }

        return false;
    }

    /// <summary>
    /// This always goes through cslWsHelper, whatever CalledFrom is. It counts employees whose
    /// Status is 0 or NULL, returns 0 when the error flag is set, and lets short.Parse throw
    /// OverflowException above 32767.
    /// </summary>
    public short GetEmployeeCount(ref bool errors)
    {
        var sql = "SELECT COUNT(*) FROM Employees WHERE csl_Company = " + Number +
                  " AND (Status = 0 or Status IS NULL)";
        var data = Convert.ToString(cslWsHelper.GetScalarValue(sql, ref errors));
        return errors ? (short)0 : short.Parse(data);
    }

    /// <summary>
    /// This follows the same pattern as GetEmployeeCount, applied to SalesLedger rows.
    /// </summary>
    public short GetSalesLedgerCount(ref bool errors)
    {
        var sql = "SELECT COUNT(*) FROM SalesLedger WHERE csl_Company = " + Number +
                  " AND (Status = 0 or Status IS NULL)";
        var data = Convert.ToString(cslWsHelper.GetScalarValue(sql, ref errors));
        return errors ? (short)0 : short.Parse(data);
    }

    [Obsolete("This method is badly named! Please use the correctly named version GetInvoiceDocumentId.")]
    public int GetDocumentId(int invoiceId, ref bool errors)
    {
        var sql = "SELECT DocumentID FROM Invoices WHERE csl_Company = " + Number + " AND ID = " + invoiceId;
        var data = Convert.ToString(cslWsHelper.GetScalarValue(sql, ref errors));
        return errors || string.IsNullOrEmpty(data) ? 0 : int.Parse(data);
    }

    /// <summary>
    /// The error flag is discarded, so a return of 0 can mean an error or an invoice without a
    /// document.
    /// </summary>
    public int GetInvoiceDocumentId(int invoiceId)
    {
        bool errors = false;
        return GetInvoiceDocumentId(invoiceId, ref errors);
    }

    /// <summary>
    /// The sign of the id chooses the table: -15 is looked up in Invoices_Draft and 15 in Invoices.
    /// An empty result and an error both give 0.
    /// </summary>
    public int GetInvoiceDocumentId(int invoiceId, ref bool errors)
    {
        var tableName = "Invoices";
        if (invoiceId < 0)
            tableName = "Invoices_Draft";

        var sql = "SELECT DocumentID FROM " + tableName +
                  " WHERE csl_Company = " + Number +
                  " AND ID = " + invoiceId;
        var data = Convert.ToString(cslWsHelper.GetScalarValue(sql, ref errors));
        return errors || string.IsNullOrEmpty(data) ? 0 : int.Parse(data);
    }

    /// <summary>
    /// This always reads Invoices_Draft, whatever the sign of invoiceId.
    /// </summary>
    public int GetDraftInvoiceDocumentId(int invoiceId, ref bool errors)
    {
        var sql = "SELECT DocumentID FROM Invoices_Draft WHERE csl_Company = " + Number + " AND ID = " + invoiceId;
        var data = Convert.ToString(cslWsHelper.GetScalarValue(sql, ref errors));
        return errors || string.IsNullOrEmpty(data) ? 0 : int.Parse(data);
    }

    /// <summary>
    /// Desktop asks TpWs. On Server the highest numeric part of existing CostLedger codes plus one
    /// is used, falling back to FirstJobNumber, then padded to the mask length and prefixed.
    /// Example: prefix "J", mask "J00000", highest code "J00041": RIGHT takes 5 characters, giving
    /// 41 + 1 = 42; "42" plus 1 prefix character is shorter than 6, so it is padded to "00042",
    /// giving "J00042".
    /// </summary>
    public string GetNextJobCode(ref bool errors)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.GetNextJobCode(ToXml(), ref errors);

            case cslEnum.CallOriginEnum.Server:
                var preLen = 0;
                if (!string.IsNullOrEmpty(JobCodePrefix))
                    preLen = JobCodePrefix.Length;

                // ORDER BY CodeNum DESC chooses the largest numeric value, not the last code as
                // text. A code whose remaining part is not an integer makes the SQL Server CAST
                // fail. ISNULL supplies FirstJobNumber when no row exists.
                var sql =
                    "SELECT ISNULL((SELECT TOP 1 CAST(RIGHT(Code, LEN(Code) - " + preLen +
                    ") AS int) + 1 AS CodeNum FROM CostLedger WHERE csl_Company = " +
                    Number + " ORDER BY CodeNum DESC), " + FirstJobNumber + ")";
                var data = Convert.ToString(dc.GetScalarValue(sql, ref errors));

                if (errors)
                    return string.Empty;

                // Padding happens only with a mask. The padded width is the mask length minus the
                // prefix length, so the result matches the mask length in total.
                if (!string.IsNullOrEmpty(JobInputMask) && data.Length + preLen < JobInputMask.Length)
                    data = data.PadLeft(JobInputMask.Length - preLen, Convert.ToChar("0"));

                return JobCodePrefix + data;
        }

        // A CalledFrom other than Desktop or Server gives null, while a query error gives an empty
        // string.
        return null;
    }

    /// <summary>
    /// This covers expense types of company 0 as well as this company and returns the highest
    /// numeric Code plus one as text. On error it returns an empty string.
    /// </summary>
    public string GetNextExpenseTypesCode(ref bool errors)
    {
        var sql = "SELECT TOP 1 CAST(Code AS int) + 1 AS CodeNum FROM ExpenseTypes WHERE csl_Company in (0, " +
                  Number + ") ORDER BY CodeNum DESC";
        var data = Convert.ToString(cslWsHelper.GetScalarValue(sql, ref errors));

        if (errors)
            return string.Empty;

        return data;
    }

    /// <summary>
    /// This matches on the Expenses column across company 0 and this company, so a name defined for
    /// company 0 counts as existing here too.
    /// </summary>
    public bool ExpenseTypeExists(string expense, ref bool errors)
    {
        return cslWsHelper.GetExists("SELECT TOP 1 * FROM ExpenseTypes WHERE csl_Company in (0, " + Number +
                                     ") AND Expenses = " +
                                     CslData.MakeStr(expense) + " ORDER BY Expenses DESC", ref errors);
    }

    public DataSet GetExpenseTypes(ref bool errors)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.GetExpenseTypes(ToXml(), ref errors);

            case cslEnum.CallOriginEnum.Server:
                // Unlike the next-code and exists checks, this reads the ExpenseTypes_V view for
                // this company number only.
                var sql = "SELECT Code, Expenses, Description FROM ExpenseTypes_V " +
                          "WHERE csl_Company = " + Number + " ";
                sql += " ORDER BY Code DESC";

                var dataSet = dc.GetDataSet(sql, ref errors);

                return dataSet;
        }

        return null;
    }

    /// <summary>
    /// Sums hours, cost, billing and write-offs over live transactions with Consolidated 0 or 1. A
    /// default DateTime for either bound leaves that side open; for example, setting only fromDate
    /// adds just the "&gt;=" filter. Desktop forwards all values to TpWs. On Server no row sets all
    /// four to 0 and still returns true.
    /// </summary>
    public bool GetTotalBalances(ref decimal hours, ref decimal cost, ref decimal billing, ref decimal writeOffs,
        DateTime fromDate = new(), DateTime toDate = new())
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.GetTotalBalances(ToXml(), ref hours, ref cost, ref billing, ref writeOffs, fromDate,
                    toDate);

            case cslEnum.CallOriginEnum.Server:
                var errors = false;

                // @formatter:off
                var sql =
                    "SELECT TOP 1 ISNULL(SUM(Hours), 0) AS Hours, ISNULL(SUM(Cost), 0) AS Cost, ISNULL(SUM(Billing), 0) AS Billing, ISNULL(SUM(WriteOff), 0) AS WriteOff " +
                    "FROM TransLive_V " +
                    "WHERE csl_Company = " + dc.CompanyNumber + " AND Consolidated IN (0, 1) {0}{1}";
                // @formatter:on
                var fromDateQuery = Convert.ToString(fromDate.Equals(new DateTime())
                    ? ""
                    : "AND [Date] >= " +
                      Convert.ToString(CslData.MakeDateTime(fromDate)) + " ");
                var toDateQuery = Convert.ToString(toDate.Equals(new DateTime())
                    ? ""
                    : "AND [Date] <= " + Convert.ToString(CslData.MakeDateTime(toDate)) + " ");
                // {0} and {1} receive the two date fragments. Each fragment ends with a space, and
                // an unused bound inserts an empty string.
                sql = string.Format(sql, fromDateQuery, toDateQuery);
                var data = dc.GetNameValueHashtable(sql, ref errors);

                if (errors)
                    return false;

                if (data == null)
                {
                    hours = 0;
                    cost = 0;
                    billing = 0;
                    writeOffs = 0;
                    return true;
                }

                // The keys match the column aliases in the SELECT, and the ISNULL wrappers mean
                // empty sums arrive as 0.
                hours = Convert.ToDecimal(data["Hours"]);
                cost = Convert.ToDecimal(data["Cost"]);
                billing = Convert.ToDecimal(data["Billing"]);
                writeOffs = Convert.ToDecimal(data["WriteOff"]);

                return true;
        }

        return false;
    }

    /// <summary>
    /// This always forwards to TpWs, whatever CalledFrom is. mergeType carries a MergeActionType
    /// value.
    /// </summary>
    public bool MergeObjects(byte mergeType, string fromCode, string toCode)
    {
        return TpWs.MergeObjects(ToXml(), mergeType, fromCode, toCode);
    }

    /// <summary>
    /// Moves every reference from fromCode to toCode, or deletes the fromCode rows where the target
    /// already holds its own copy. It reloads settings so CostingType is current, escapes the
    /// codes, queues one statement per table that applies to the merge type and costing type, and
    /// runs them as one batch. Types below 3 act on client codes, and types above 2 act on job
    /// codes.
    /// </summary>
    public bool MergeObjects_Server(byte mergeType, string fromCode, string toCode)
    {
        // GetData supplies CostingType, which decides several of the branches below; if it fails
        // nothing is changed.
        if (!GetData())
            return false;

        // Single quotes are doubled because the codes are embedded as quoted literals; for
        // example, O'Neil becomes O''Neil. A null code concatenates as an empty string.
        fromCode = fromCode?.Replace("'", "''");
        toCode = toCode?.Replace("'", "''");

        string[] sql = null;
        var error = false;

        //Sales ledger / Job/Cost Centre merge
        if (mergeType == 1)
        {
            //Merge of Sales Leger
            sql = new string[1];
            // Type 1 renames the client row itself, so the target code must not already exist in
            // SalesLedger.
            sql[sql.GetUpperBound(0)] = "UPDATE SalesLedger SET Code = '" + toCode + "'" +
                                        " WHERE csl_Company = " + dc.CompanyNumber +
                                        " AND Code = '" + fromCode + "'";
        }
        else if (mergeType == 2)
        {
            //Move balance on the downs if required (Only applies to SL/Client).
            var getSalesLedgerBalance = "SELECT TOP 1 isnull(Balance, 0) as Balance, isnull(BalanceBF, 0) as BalanceBF FROM SalesLedger WHERE csl_Company = " + dc.CompanyNumber + " AND Code = '" + fromCode + "'";

            // The result is read as [column, 0]: [0, 0] is Balance and [1, 0] is BalanceBF for the
            // source client, and both values are added as text into the UPDATE.
            var salesLedgerBalance = dc.GetArrayOfData(getSalesLedgerBalance);

            // When the source client is missing, no balance statement is queued; the DELETE below
            // is still queued.
            if (salesLedgerBalance is not null)
            {
                sql = new string[1];
                sql[sql.GetUpperBound(0)] = "UPDATE SalesLedger SET Balance = Balance + " + salesLedgerBalance[0, 0] +
                                            ", BalanceBF = BalanceBF + "  + salesLedgerBalance[1, 0] +
                                            " WHERE csl_Company = " + dc.CompanyNumber +
                                            " AND Code = '" + toCode + "'";
            }
            
            if (sql == null)
            {
                sql = new string[1];
            }
            else
            {
                // GetUpperBound(0) + 2 equals Length + 1, so the array grows by one slot and the
                // next line fills that slot. For example, a length of 3 has upper bound 2, is
                // resized to 4, and the new statement goes at index 3. Every block below uses the
                // same pattern.
                Array.Resize(ref sql, sql.GetUpperBound(0) + 2);
            }

            // Type 2 deletes the source client after its balances have been queued onto the
            // target.
            sql[sql.GetUpperBound(0)] = "DELETE FROM SalesLedger" +
                                        " WHERE csl_Company = " + dc.CompanyNumber +
                                        " AND Code = '" + fromCode + "'";


           
        }

        if (mergeType < 3)
        {
            //Sales Contacts
            if (sql == null)
            {
                sql = new string[1];
            }
            else
            {
                Array.Resize(ref sql, sql.GetUpperBound(0) + 2);
            }

            // Every client-level type (0, 1 and 2) repoints contacts to the target client.
            sql[sql.GetUpperBound(0)] = "UPDATE ClientContacts SET SalesCode = '" + toCode + "'" +
                                        " WHERE csl_Company = " + dc.CompanyNumber +
                                        " AND SalesCode = '" + fromCode + "'";
        }

        // Under Commercial costing, jobs refer to their client through CostLedger.SalesCode, the
        // column GetClientForJob reads, so a client merge repoints those jobs.
        if (mergeType < 3 && CostingType == CostingTypes.Commercial)
        {
            //Cost Centre to CostLedger
            if (sql == null)
            {
                sql = new string[1];
            }
            else
            {
                Array.Resize(ref sql, sql.GetUpperBound(0) + 2);
            }

            sql[sql.GetUpperBound(0)] = "UPDATE CostLedger SET SalesCode = '" + toCode + "'" +
                                        " WHERE csl_Company = " + dc.CompanyNumber +
                                        " AND SalesCode = '" + fromCode + "'";
        }

        if (mergeType == 3)
        {
            //Cost Ledger merging
            if (sql == null)
            {
                sql = new string[1];
            }
            else
            {
                Array.Resize(ref sql, sql.GetUpperBound(0) + 2);
            }

            // Type 3 renames the job row itself, so the target job code must not already exist in
            // CostLedger.
            sql[sql.GetUpperBound(0)] = "UPDATE CostLedger SET Code = '" + toCode + "'" +
                                        " WHERE csl_Company = " + dc.CompanyNumber +
                                        " AND Code = '" + fromCode + "'";
        }
        else if (mergeType == 4)
        {
            //Cost Ledger deleting
            if (sql == null)
            {
                sql = new string[1];
            }
            else
            {
                Array.Resize(ref sql, sql.GetUpperBound(0) + 2);
            }

            // Type 4 removes the source job; the blocks below repoint its transactions to the
            // target job.
            sql[sql.GetUpperBound(0)] = "DELETE FROM CostLedger" +
                                        " WHERE csl_Company = " + dc.CompanyNumber +
                                        " AND Code = '" + fromCode + "'";
        }

        // && binds tighter than ||, so this reads (type 1 and Professional) or type 3. For
        // example, type 1 under Commercial skips it, and type 3 under either costing type runs it.
        // Under Professional costing, Favourites, CostSpecifics, ChargeRates and PeriodValues 'C'
        // are keyed by client codes as well.
        if (mergeType == 1 && CostingType == CostingTypes.Professional || mergeType == 3)
        {
            //CL Favourites
            if (sql == null)
            {
                sql = new string[1];
            }
            else
            {
                Array.Resize(ref sql, sql.GetUpperBound(0) + 2);
            }

            sql[sql.GetUpperBound(0)] = "UPDATE Favourites SET MainCode = '" + toCode + "'" +
                                        " WHERE csl_Company = " + dc.CompanyNumber +
                                        " AND MainCode = '" + fromCode + "'";
        }
        else if (mergeType == 2 && CostingType == CostingTypes.Professional || mergeType == 4)
        {
            //CL Favourites
            if (sql == null)
            {
                sql = new string[1];
            }
            else
            {
                Array.Resize(ref sql, sql.GetUpperBound(0) + 2);
            }

            // This is the matching branch for (type 2 and Professional) or type 4: the target
            // already has its own favourites, so the source rows are deleted instead of renamed.
            sql[sql.GetUpperBound(0)] = "DELETE FROM Favourites" +
                                        " WHERE csl_Company = " + dc.CompanyNumber +
                                        " AND MainCode = '" + fromCode + "'";
        }

        if (mergeType == 1 && CostingType == CostingTypes.Professional || mergeType == 3)
        {
            //CL Specific Codes
            if (sql == null)
            {
                sql = new string[1];
            }
            else
            {
                Array.Resize(ref sql, sql.GetUpperBound(0) + 2);
            }

            // This uses the same rename-or-delete split as Favourites, applied to specific
            // sub-codes.
            sql[sql.GetUpperBound(0)] = "UPDATE CostSpecifics SET MainCode = '" + toCode + "'" +
                                        " WHERE csl_Company = " + dc.CompanyNumber +
                                        " AND MainCode = '" + fromCode + "'";
        }
        else if (mergeType == 2 && CostingType == CostingTypes.Professional || mergeType == 4)
        {
            //CL Specific Codes
            if (sql == null)
            {
                sql = new string[1];
            }
            else
            {
                Array.Resize(ref sql, sql.GetUpperBound(0) + 2);
            }

            sql[sql.GetUpperBound(0)] = "DELETE FROM CostSpecifics" +
                                        " WHERE csl_Company = " + dc.CompanyNumber +
                                        " AND MainCode = '" + fromCode + "'";
        }

        if (mergeType == 1 && CostingType == CostingTypes.Professional || mergeType == 3)
        {
            //Cost Indvidual charge rates
            if (sql == null)
            {
                sql = new string[1];
            }
            else
            {
                Array.Resize(ref sql, sql.GetUpperBound(0) + 2);
            }

            // Individual charge rates are keyed by CostCode and follow the same rename-or-delete
            // rule as Favourites.
            sql[sql.GetUpperBound(0)] = "UPDATE ChargeRates SET CostCode = '" + toCode + "'" +
                                        " WHERE csl_Company = " + dc.CompanyNumber +
                                        " AND CostCode = '" + fromCode + "'";
        }
        else if (mergeType == 2 && CostingType == CostingTypes.Professional || mergeType == 4)
        {
            //Cost Indvidual charge rates
            if (sql == null)
            {
                sql = new string[1];
            }
            else
            {
                Array.Resize(ref sql, sql.GetUpperBound(0) + 2);
            }

            sql[sql.GetUpperBound(0)] = "DELETE FROM ChargeRates" +
                                        " WHERE csl_Company = " + dc.CompanyNumber +
                                        " AND CostCode = '" + fromCode + "'";
        }

        // Job types (3, 4) always repoint MainCode rows. Client types do so only under
        // Professional costing, where client codes are stored as the MainCode.
        if (mergeType > 2 || CostingType == CostingTypes.Professional)
        {
            //Cost Ledger stopwatch
            if (sql == null)
            {
                sql = new string[1];
            }
            else
            {
                Array.Resize(ref sql, sql.GetUpperBound(0) + 2);
            }

            sql[sql.GetUpperBound(0)] = "UPDATE Stopwatch SET MainCode = '" + toCode + "'" +
                                        " WHERE csl_Company = " + dc.CompanyNumber +
                                        " AND MainCode = '" + fromCode + "'";
        }

        if (mergeType > 2 || CostingType == CostingTypes.Professional)
        {
            //Weekly Transactions
            if (sql == null)
            {
                sql = new string[1];
            }
            else
            {
                Array.Resize(ref sql, sql.GetUpperBound(0) + 2);
            }

            sql[sql.GetUpperBound(0)] = "UPDATE TransactionsWeekly SET MainCode = '" + toCode + "'" +
                                        " WHERE csl_Company = " + dc.CompanyNumber +
                                        " AND MainCode = '" + fromCode + "'";
        }

        if (mergeType > 2 || CostingType == CostingTypes.Professional)
        {
            //Transaction Temp Table
            if (sql == null)
            {
                sql = new string[1];
            }
            else
            {
                Array.Resize(ref sql, sql.GetUpperBound(0) + 2);
            }

            sql[sql.GetUpperBound(0)] = "UPDATE TransactionsTemp SET MainCode = '" + toCode + "'" +
                                        " WHERE csl_Company = " + dc.CompanyNumber +
                                        " AND MainCode = '" + fromCode + "'";
        }

        if (mergeType > 2 || CostingType == CostingTypes.Professional)
        {
            //Transactions Live
            if (sql == null)
            {
                sql = new string[1];
            }
            else
            {
                Array.Resize(ref sql, sql.GetUpperBound(0) + 2);
            }

            // Live rows with ledger 'C' hold job-level main codes, or client codes under
            // Professional costing.
            sql[sql.GetUpperBound(0)] = "UPDATE TransactionsLive SET tMainCode = '" + toCode + "'" +
                                        " WHERE csl_Company = " + dc.CompanyNumber +
                                        " AND tLedger = 'C'" +
                                        " AND tMainCode = '" + fromCode + "'";
        }

        if (mergeType < 3)
        {
            //Transactions Live
            if (sql == null)
            {
                sql = new string[1];
            }
            else
            {
                Array.Resize(ref sql, sql.GetUpperBound(0) + 2);
            }

            // Client types also repoint sales-ledger ('S') live rows. Under Professional costing a
            // client merge therefore updates both 'C' and 'S' rows for that code.
            sql[sql.GetUpperBound(0)] = "UPDATE TransactionsLive SET tMainCode = '" + toCode + "'" +
                                        " WHERE csl_Company = " + dc.CompanyNumber +
                                        " AND tLedger = 'S'" +
                                        " AND tMainCode = '" + fromCode + "'";
        }

        if (mergeType > 2 || CostingType == CostingTypes.Professional)
        {
            //Transactions Archive
            if (sql == null)
            {
                sql = new string[1];
            }
            else
            {
                Array.Resize(ref sql, sql.GetUpperBound(0) + 2);
            }

            // This has no ledger filter, so every archived row with that main code is repointed.
            sql[sql.GetUpperBound(0)] = "UPDATE TransactionsArchive SET tMainCode = '" + toCode + "'" +
                                        " WHERE csl_Company = " + dc.CompanyNumber +
                                        " AND tMainCode = '" + fromCode + "'";
        }

        if (mergeType == 1 && CostingType == CostingTypes.Professional || mergeType == 3)
        {
            //Period Values
            if (sql == null)
            {
                sql = new string[1];
            }
            else
            {
                Array.Resize(ref sql, sql.GetUpperBound(0) + 2);
            }

            // PeriodValues rows with AppObject 'C' follow the same rename-or-delete rule as
            // Favourites.
            sql[sql.GetUpperBound(0)] = "UPDATE PeriodValues SET Code = '" + toCode + "'" +
                                        " WHERE csl_Company = " + dc.CompanyNumber +
                                        " AND AppObject = 'C'" +
                                        " AND Code = '" + fromCode + "'";
        }
        else if (mergeType == 2 && CostingType == CostingTypes.Professional || mergeType == 4)
        {
            if (sql == null)
            {
                sql = new string[1];
            }
            else
            {
                Array.Resize(ref sql, sql.GetUpperBound(0) + 2);
            }

            sql[sql.GetUpperBound(0)] = "DELETE FROM PeriodValues" +
                                        " WHERE csl_Company = " + dc.CompanyNumber +
                                        " AND AppObject = 'C'" +
                                        " AND Code = '" + fromCode + "'";
        }

        if (mergeType == 1)
        {
            //Period Values
            if (sql == null)
            {
                sql = new string[1];
            }
            else
            {
                Array.Resize(ref sql, sql.GetUpperBound(0) + 2);
            }

            // Client-level period values ('S') are renamed for type 1 and deleted for type 2,
            // whatever the costing type.
            sql[sql.GetUpperBound(0)] = "UPDATE PeriodValues SET Code = '" + toCode + "'" +
                                        " WHERE csl_Company = " + dc.CompanyNumber +
                                        " AND AppObject = 'S'" +
                                        " AND Code = '" + fromCode + "'";
        }
        else if (mergeType == 2)
        {
            if (sql == null)
            {
                sql = new string[1];
            }
            else
            {
                Array.Resize(ref sql, sql.GetUpperBound(0) + 2);
            }

            sql[sql.GetUpperBound(0)] = "DELETE FROM PeriodValues" +
                                        " WHERE csl_Company = " + dc.CompanyNumber +
                                        " AND AppObject = 'S'" +
                                        " AND Code = '" + fromCode + "'";
        }

        if (sql == null)
        {
            sql = new string[1];
        }
        else
        {
            Array.Resize(ref sql, sql.GetUpperBound(0) + 2);
        }

        // This is queued for every merge type: 'S' notes for types below 3 and 'C' notes
        // otherwise.
        sql[sql.GetUpperBound(0)] = "UPDATE Actions SET ObjectCode = '" + toCode + "'" +
                                    " WHERE csl_Company = " + dc.CompanyNumber +
                                    " AND AppObject = '" + Convert.ToString(mergeType < 3 ? "S" : "C") + "'" +
                                    " AND ObjectCode = '" + fromCode + "'";

        if (sql == null)
        {
            sql = new string[1];
        }
        else
        {
            Array.Resize(ref sql, sql.GetUpperBound(0) + 2);
        }

        // Documents keep the object letter in the Code column rather than AppObject, with the same
        // 'S'/'C' split as Actions.
        sql[sql.GetUpperBound(0)] = "UPDATE Documents SET ObjectCode = '" + toCode + "'" +
                                    " WHERE csl_Company = " + dc.CompanyNumber +
                                    " AND Code = '" + Convert.ToString(mergeType < 3 ? "S" : "C") + "'" +
                                    " AND ObjectCode = '" + fromCode + "'";

        // The statements run in the order they were queued. For example, a Commercial type 2 merge
        // with a found source client runs eight statements: balance update, SalesLedger delete,
        // ClientContacts, CostLedger SalesCode, 'S' live transactions, 'S' PeriodValues delete,
        // Actions and Documents. The result is simply the absence of a batch error.
        dc.ExecuteCommandBatch(sql, ref error);
        return !error;
    }

    /// <summary>
    /// This always forwards to TpWs with three memo texts translated on the desktop, one for cost,
    /// one for billing and one for write-off entries.
    /// </summary>
    public bool ConsolidateAllCosts(DateTime fromDate = new(), DateTime toDate = new())
    {
        return TpWs.ConsolidateAllCosts(ToXml(), cslAppVars.ThisApp.TranslateText("{CsdCost}"),
            cslAppVars.ThisApp.TranslateText("{CsdBill}"), cslAppVars.ThisApp.TranslateText("{CsdWO}"),
            fromDate, toDate);
    }

    /// <summary>
    /// Sums hours, cost, billing and write-offs per main code over unconsolidated and partly
    /// consolidated live rows in the date range, then asks MainCodeBase.ConsolidateCosts_Server to
    /// post each total inside one data transaction. With no rows it returns true without starting a
    /// transaction. A failing code returns false before Commit is called.
    /// </summary>
    public bool ConsolidateAllCosts_Server(string costMemo, string billingMemo, string writeOffMemo,
        DateTime fromDate = new(), DateTime toDate = new())
    {
        if (!GetData())
            return false;

        // @formatter:off
        var sql = "SELECT DISTINCT MainCode, ISNULL(SUM(Hours), 0), ISNULL(SUM(Cost), 0), ISNULL(SUM(Billing), 0), ISNULL(SUM(WriteOff), 0) " +
                  "FROM TransLive_V " +
                  "WHERE csl_Company = " + dc.CompanyNumber + " AND Consolidated IN (0, 1) {0}{1}";
        // @formatter:on
        var fromDateQuery = Convert.ToString(fromDate.Equals(new DateTime())
            ? ""
            : "AND [Date] >= " +
              Convert.ToString(CslData.MakeDateTime(fromDate)) + " ");
        var toDateQuery = Convert.ToString(toDate.Equals(new DateTime())
            ? ""
            : "AND [Date] <= " + Convert.ToString(CslData.MakeDateTime(toDate)) + " ");
        sql = string.Format(sql, fromDateQuery, toDateQuery);
        // Each date fragment, and the text before them, ends with a space, so GROUP BY is always
        // separated from the previous clause even when both dates are default.
        sql += "GROUP BY MainCode";

        var error = false;
        var data = dc.GetStringArrayOfData(sql, ref error);
        if (error)
            return false;

        if (data == null)
            return true;

        var trans = new cslDataTransaction(dc);
        trans.Start(ref error);
        if (error)
            return false;

        // One MainCodeBase is reused for every row, and only its Code changes between calls.
        var mainCode = new MainCodeBase(dc);
        for (var ctr = 0; ctr <= data.GetUpperBound(1); ctr++)
        {
            mainCode.Code = data[0, ctr];
            // Columns 1 to 4 are the summed hours, cost, billing and write-off; decimal.Parse
            // follows the current culture. The same transaction and this company are passed in, so
            // every posting belongs to the one Commit below.
            if (!mainCode.ConsolidateCosts_Server(decimal.Parse(data[1, ctr]),
                    decimal.Parse(data[2, ctr]),
                    decimal.Parse(data[3, ctr]), decimal.Parse(data[4, ctr]),
                    "", costMemo,
                    billingMemo, writeOffMemo,
                    fromDate, toDate, null, 0, new DateTime(), this,
                    0, ref trans))
                return false;
        }

        // This is reached only after every main code has consolidated without a failure.
        trans.Commit(ref error);
        return !error;
    }

    /// <summary>
    /// Collects new-user fields from the form and sends them to TpWs.AddUserAndEmployee, which
    /// mirrors AddUserAndEmployee_Server's parameters. AccessLevel, HireDate, Text1 and CostRate
    /// are optional, with defaults of 1, default(DateTime), an empty string and 0. The numeric
    /// TryParse fields become 0 when their text does not parse.
    /// </summary>
    public bool AddUserAndEmployee(cslDataForm dataFormInst)
    {
        var userCode = dataFormInst.GetControl("LogCode").Value;
        var firstName = dataFormInst.GetControl("FirstName").Value;
        var lastName = dataFormInst.GetControl("LastName").Value;
        var initials = dataFormInst.GetControl("Initials").Value;
        var password = dataFormInst.GetControl("Password").Value;
        var hireDate = new DateTime();

        byte accessLvl = 1;
        if (dataFormInst.ContainsControl("AccessLevel"))
            accessLvl = byte.Parse(dataFormInst.GetControl("AccessLevel").Value);

        if (dataFormInst.ContainsControl("HireDate"))
            hireDate = DateTime.Parse(dataFormInst.GetControl("HireDate").Value);

        var email = dataFormInst.GetControl("EMail").Value;
        var department = dataFormInst.GetControl("Department").Value;
        var lastTimesheet = dataFormInst.GetControl("LastTimeSheet").Value;
        var employer = "";
        if(dataFormInst.GetControl("Text1") != null)
            employer = dataFormInst.GetControl("Text1").Value;
        var lineManager = CslGeneral.GetBoolean(dataFormInst.GetControlValue("LineManager"));
        var category = dataFormInst.GetControl("Category").Value;

        var payrollNumber = dataFormInst.GetControlValue("PayrollNumber");

        var rates = new decimal[5];
        // ctr runs 0 to 4, so the controls read are Rate1 to Rate5, stored at rates[0] to
        // rates[4].
        for (byte ctr = 0; ctr <= 4; ctr++)
        {
            rates[ctr] = Convert.ToDecimal(
                CslGeneral.NotNull(dataFormInst.GetControl("Rate" + (ctr + 1)).Value, CslGeneral.DataTypes.Number));
        }

        var costRate = new decimal();
        if (dataFormInst.GetControl("CostRate") != null)
            costRate = Convert.ToDecimal(CslGeneral.NotNull(dataFormInst.GetControl("CostRate").Value,
                CslGeneral.DataTypes.Number));

        short.TryParse(dataFormInst.GetControlValue("PostingDelegate"), out var postingDelegate);
        short.TryParse(dataFormInst.GetControlValue("PostingAuthority"), out var postingAuthority);

        decimal.TryParse(dataFormInst.GetControlValue("MinHours"), out var minHours);
        int.TryParse(dataFormInst.GetControlValue("UserDataFilter"), out var userDataFilter);
        

        // The company's HashPasswords flag and the current user's CompanyCode come from the
        // running desktop app, not from this object.
        return TpWs.AddUserAndEmployee(ToXml(), userCode, firstName, lastName, initials, password, accessLvl, email,
            department, lastTimesheet, minHours, postingDelegate, postingAuthority, rates, lineManager, employer,
            userDataFilter, category, AppVars.ThisApp.CurrentUser.Company.HashPasswords,
            AppVars.ThisApp.CurrentUser.CompanyCode, costRate, payrollNumber, hireDate);
    }

    /// <summary>
    /// Creates the csl_Users row and its linked Employees row inside one data transaction. Both new
    /// numbers come from GetNextNumber, the password is optionally hashed, and the new-user email
    /// is sent only after a successful commit. Any failure returns false before Commit.
    /// </summary>
    public bool AddUserAndEmployee_Server(string userCode, string firstName, string lastName, string initials,
        string password, byte accessLevel, string emailAddress, string department, string lastTimesheet,
        decimal minimumHours, short postingDelegate, short postingManager, decimal[] rates, bool lineManager,
        string employer, int userDataFilter, string category, bool useHashing, string companyCode, decimal costRate,
        string payrollNumber, DateTime startDate)
    {
        var error = false;
        var trans = new cslDataTransaction(dc);
        var passwordEncoded = password;

        var company = new cslCompany(dc.CompanyNumber);
        company.GetData(dc);

        if(company.PasswordRegExRandomReset)
        {
            // GetRandomPassword writes a replacement into password through ref. The hash and the
            // new-user email below read password after this point.
            company.GetRandomPassword(ref password);
        }


        trans.Start(ref error);
        if (error)
            return false;

        // The cast to short fails once numbers exceed 32767, because a checked cast is not used
        // and the value wraps.
        var UserNumber = (short)dc.GetNextNumber("csl_Users", "Number", 1, "", ref error);
        if (error)
            return false;

        //If the password hashing setting is on, store the hashed password
        if (useHashing)
        {
            var pwEncrypt = new PasswordEncrypter();
            passwordEncoded = pwEncrypt.CreateHash(password);
        }
        // PasswordHashed receives the bool's text in quotes, 'True' or 'False', while LineManager
        // goes through MakeBool.
        var sql = "INSERT INTO csl_Users (csl_Company, Number, LogCode, Password, AccessLevel, FirstName, LastName, EMail, LineManager, DataFilterID, PasswordHashed) VALUES (" +
                  Number + ", " + UserNumber + ", " +
                  CslData.MakeStr(userCode) + ", " + CslData.MakeStr(passwordEncoded) + ", " + accessLevel + ", " +
                  CslData.MakeStr(firstName) + ", " +
                  CslData.MakeStr(lastName) + ", " + CslData.MakeStr(emailAddress) + ", " +
                  CslData.MakeBool(lineManager) + ", " + CslData.MakeNum(userDataFilter, -1) + ", " + "'" + useHashing + "'" + ") ";

        trans.ExecuteSQLStatement(sql, ref error);
        if (error)
            return false;

        var empNumber = (short)dc.GetNextNumber("Employees", "Number", 1, "", ref error);
        if (error)
            return false;

        // Without a rates array all five rate columns are stored as NULL; otherwise the values
        // fill Rate1 to Rate5 in index order.
        var ratesSql = "null, null, null, null, null";
        if (rates != null)
        {
            ratesSql = rates[0] + ", " +
                        rates[1] + ", " +
                        rates[2] + ", " +
                        rates[3] + ", " +
                        rates[4];
        }

        // Status is written as 0, and HireDate comes from startDate. The employee is linked to the
        // new user through UserNumber.
        sql = "INSERT INTO Employees (csl_Company, Number, UserNumber, Initials, FirstName, LastName, EMail, LastTimesheet, MinHours, Status, Rate1, Rate2, Rate3, Rate4, Rate5, CostRate, PostingDelegate, PostingAuthority, Text1, Category, Department, PayrollNumber, HireDate) " +
                  "VALUES (" +
                  Number + ", " +
                  empNumber + ", " +
                  UserNumber + ", " +
                  CslData.MakeStr(initials) + ", " +
                  CslData.MakeStr(firstName) + ", " +
                  CslData.MakeStr(lastName) + ", " +
                  CslData.MakeStr(emailAddress) + ", " +
                  Convert.ToString(CslData.MakeDateTime(lastTimesheet)) + ", " +
                  CslData.MakeNum(minimumHours, 2) + ", " +
                  "0, " +
                  ratesSql + ", " +
                  costRate + ", " +
                  CslData.MakeNum(postingDelegate, -1) + ", " +
                  CslData.MakeNum(postingManager, -1) + ", " +
                  CslData.MakeStr(employer) + ", " +
                  CslData.MakeStr(category) + ", " +
                  CslData.MakeStr(department) + ", " +
                  CslData.MakeStr(payrollNumber) + ", " +
                  CslData.MakeDateTime(startDate) +
                  ")";
        trans.ExecuteSQLStatement(sql, ref error);
        if (error)
            return false;

        // Email sending comes after Commit, so a failed insert or commit never sends a welcome
        // message.
        trans.Commit(ref error);
        if (error)
            return false;

        if (!AppConfigHelper.BypassSendingEmails)
        {
            string fromDisplayName = ConfigurationManager.AppSettings["EmailFromDisplayName"];

            //Kick off the process
            cslErrorCollection errors = null;
            cslUser.CheckSendNewUserEmail(emailAddress, userCode, firstName, password, fromDisplayName, company.Code, company.HashPasswords, company.PasswordRegExRandomReset, ref errors);
            // Email failures are only logged, and the user and employee remain created with a true
            // result.
            if (errors?.Count > 0)
                cslLogger.cslDatabase.LogError("Error sending 'new user / employee' emails");
        }

        return true;
    }



    /// <summary>
    /// Desktop forwards the ids without the company XML. Server calls the NegateTransaction stored
    /// procedure with the company, employee, the ids joined by ToCommaSeperatedList as one quoted
    /// string, the current user number and the period.
    /// </summary>
    public bool NegateTransaction(string[] transactionIDs, int employee, int period)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.NegateTransaction(transactionIDs, employee, period);

            case cslEnum.CallOriginEnum.Server:
                var error = false;
                dc.ExecuteSQLStatement(
                    $"EXEC [NegateTransaction] {dc.CompanyNumber}, {employee}, {CslData.MakeStr(transactionIDs.ToCommaSeperatedList())}, {dc.UserNumber}, {period}", ref error);
                return !error;
        }

        return false;
    }

    /// <summary>
    /// Adds a note with AppObject 'G'. Desktop translates the description before sending it to the
    /// TP server service. Server takes the next Actions number and stores the description exactly
    /// as given.
    /// </summary>
    public bool AddAction(short userNumber, DateTime actionDateTime, string description, bool toDo = false)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return AppVars.ThisTpApp.GetTpServerWs().AddAction(ToXml(), userNumber, actionDateTime,
                    cslAppVars.ThisApp.TranslateText(description), toDo);

            case cslEnum.CallOriginEnum.Server:
                var errors = false;
                var actionNo = dc.GetNextNumber("Actions", "Number", 1, "", ref errors);
                if (errors)
                    return false;

                var sql = "INSERT INTO Actions (csl_Company, Number, UserNumber, AppObject, ActionDateTime, Description, ToDo)" +
                          " VALUES (" +
                          Number + ", " +
                          actionNo + ", " +
                          userNumber + ", 'G', " +
                          Convert.ToString(CslData.MakeDateTime(actionDateTime, CslData.DateTimeConversions.DBDateTime)) +
                          ", " +
                          CslData.MakeStr(description) +
                          ", " +
                          CslData.MakeBool(toDo) +
                          ")";
                dc.ExecuteSQLStatement(sql, ref errors);
                return !errors;
        }

        return false;
    }

    /// <summary>
    /// Like AddAction, but it also stores customQueryData, the given appObject and an employee
    /// number, which defaults to 0.
    /// </summary>
    public bool AddCustomQueryAction(short userNumber, DateTime actionDateTime, string description, string appObject,
        string customQueryData, bool toDo = false, int employeeNumber = 0)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.AddCustomQueryAction(ToXml(), userNumber, actionDateTime,
                                    cslAppVars.ThisApp.TranslateText(description), appObject, customQueryData, toDo, employeeNumber);

            case cslEnum.CallOriginEnum.Server:
                var errors = false;
                var actionNo = dc.GetNextNumber("Actions", "Number", 1, "", ref errors);
                if (errors)
                    return false;

                var sql = "INSERT INTO Actions (csl_Company, Number, UserNumber, AppObject, ActionDateTime, Description, CustomQueryData, Employee, ToDo)" +
                          " VALUES (" +
                          Number + ", " +
                          actionNo + ", " +
                          userNumber + ", " +
                          CslData.MakeStr(appObject) + ", " +
                          Convert.ToString(CslData.MakeDateTime(actionDateTime, CslData.DateTimeConversions.DBDateTime)) +
                          ", " +
                          CslData.MakeStr(description) +
                          ", " +
                          CslData.MakeStr(customQueryData) +
                          ", " +
                          employeeNumber.ToString() +
                          ", " +
                          CslData.MakeBool(toDo) +
                          ")";
                dc.ExecuteSQLStatement(sql, ref errors);
                return !errors;
        }

        return false;
    }

    /// <summary>
    /// Replaces the tp_Config value for one code: every existing row for the code is deleted, then
    /// one row is inserted. After both steps succeed the company has exactly one row for that code.
    /// </summary>
    public bool UpdateConfigTp(string code, string data)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.UpdateConfigTp(ToXml(), code, data);

            case cslEnum.CallOriginEnum.Server:
                var errors = false;

                var sql = "DELETE FROM tp_Config WHERE csl_Company = " + Number +
                          " AND [Code] = " + CslData.MakeStr(code);
                dc.ExecuteSQLStatement(sql, ref errors);
                if (errors)
                    return false;

                sql = "INSERT INTO tp_Config (csl_Company, [Code], [Data])" +
                      " VALUES (" + Number + ", " + CslData.MakeStr(code) + ", " + CslData.MakeStr(data) + ")";
                dc.ExecuteSQLStatement(sql, ref errors);
                return !errors;
        }

        return false;
    }

    /// <summary>
    /// Reads one tp_Config value for this company only through cslWsHelper. null means the query
    /// reported an error, which keeps failure distinct from a stored value.
    /// </summary>
    public string GetConfigTp(string code)
    {
        var errors = false;

        var data = Convert.ToString(cslWsHelper.GetScalarValue("SELECT TOP 1 [Data] FROM tp_Config WHERE csl_Company = " + Number +
                                                               " AND [Code] = " + CslData.MakeStr(code), ref errors));
        if (errors)
            return null;

        return data;
    }

    /// <summary>
    /// Reads a code from company 0 or this company. ORDER BY csl_Company DESC puts this company's
    /// row first. For example, with Number 5 and rows for 5 and 0, TOP 1 returns company 5's value
    /// and falls back to company 0's only when 5 has none.
    /// </summary>
    private string GetConfigTP_NewUserEmpWiz_Server(string code)
    {
        var errors = false;

        var sql = "SELECT TOP 1 [Data] FROM [dbo].[tp_Config] WHERE [csl_Company] IN (0, " + Number + ") AND [Code] = " + CslData.MakeStr(code) + " ORDER BY [csl_Company] DESC";
        
        var data = Convert.ToString(dc.GetScalarValue(sql, ref errors));
        if (errors)
            return null;

        return data;
    }

    /// <summary>
    /// Get a typed configuration item
    /// </summary>
    /// <param name="code">Configuration code</param>
    /// <param name="expectedDefault">If there is no configuration this is the default value to return</param>
    /// <typeparam name="T">The expected type of the config item</typeparam>
    /// <returns>A data result populated using the supplied typed parameter</returns>
    public T GetConfigItem<T>(string code, T expectedDefault = default)
    {
        // This needs ConfigCollection to be loaded. A missing code, or one whose Data is null,
        // returns expectedDefault.
        var config = GetConfigItem(code);
        var configData = config?.Data;

        if (configData == null) return expectedDefault;

        // Convert bool values stored as 0 or 1 to a .NET compatible bool string.
        if (typeof(T) == typeof(bool))
        {
            if (configData == "1") configData = bool.TrueString;
            if (configData == "0") configData = bool.FalseString;
        }

        // Convert.ChangeType follows the current culture. For example, GetConfigItem<int>("X", 3)
        // with Data "15" returns 15, and with Data "abc" it throws FormatException instead of
        // returning the default.
        return (T)Convert.ChangeType(configData, typeof(T));
    }

    /// <summary>
    /// This returns the first entry whose Code equals the given text exactly, case- and
    /// space-sensitive, or null when none matches.
    /// </summary>
    private cslConfiguration GetConfigItem(string code)
    {
        return ConfigCollection.Where(c => c.Code == code).FirstOrDefault();

    }


    /// <summary>
    /// Builds the settings map sent to clients. Values are mixed types: lower-case "true"/"false"
    /// strings, byte strings, raw bools, bytes, decimals, a double and an enum. The TLAP_* and
    /// TLRR_* keys carry the current user's get_CanPost answers, and ERAL/ERAR carry CanAccess
    /// answers, not the stored settings. On Server all of those become "false". A duplicate key in
    /// the initializer throws ArgumentException.
    /// </summary>
    public Hashtable GetConfigurationData()
    {
        // Create a local hashtable of configuration codes and values
        var configData = new Hashtable
        {
            { "CLTP", Convert.ToByte(CostingType).ToString() },
            { "PLVL", Convert.ToByte(ProgramLevel).ToString() },
            { "ELVL", Convert.ToByte(EnterpriseLevel).ToString() },

            { "TPJT", Convert.ToByte(MainCodePostingType).ToString() },
            { "TPJS", Convert.ToByte(JobPostingSelection).ToString() },
            { "SCCJ", TimesheetSelectClientClearJobs.ToString().ToLower()},

            { "TLWT", UseWorkTypes.ToString().ToLower() },
            { "WTOC", AllowWorkTypesInOtherCosts.ToString().ToLower() },
            { "CLST", Convert.ToByte(SubCodeUsage).ToString() },

            // PPML & PPAR must both be populated,
            //  or PPML = 0 and PPAR = empty string to set to most secure
            { "PPML", PastPostingsMinimumLevel },
            { "PPAR", PastPostingsAccessRoles },
            { "PPFI", PreventProformaInvoicing },

            { "AERC", AdvancedEmployeeRateCalculator },

            { "PVJD", PostingValidateJobDates },
            { "PVED", PostingValidateEmployeeDates },

            { "MFRD", ManageFavouritesRestricted },

            { "ZPRD", Convert.ToByte(PeriodUsage).ToString() },
            { "CLCG", GenerateJobNumbers.ToString().ToLower() },

            { "TLAP_1_1", get_CanPost(LiveTransaction.TransSourceEnum.Timesheet).ToString().ToLower()}, //Post own weekly timesheet
            { "TLAP_1_2", get_CanPost(LiveTransaction.TransSourceEnum.Timesheet, LiveTransaction.TimesheetPostingTypes.Adhoc).ToString().ToLower()}, //Post own adhoc timesheet
            { "TLAP_2", get_CanPost(LiveTransaction.TransSourceEnum.ExpenseClaim).ToString().ToLower()}, //Post own expense claim
            { "TLAP_3", get_CanPost(LiveTransaction.TransSourceEnum.Billing).ToString().ToLower()}, //Post own billing
            { "TLAP_4", get_CanPost(LiveTransaction.TransSourceEnum.WriteOff).ToString().ToLower()}, //Post own write off
            { "TLAP_5", get_CanPost(LiveTransaction.TransSourceEnum.OtherCost).ToString().ToLower()}, //Post own other cost

            { "TLRR_1_1", get_CanPost(LiveTransaction.TransSourceEnum.Timesheet).ToString().ToLower()}, //Post another weekly timesheet
            { "TLRR_1_2", get_CanPost(LiveTransaction.TransSourceEnum.Timesheet, LiveTransaction.TimesheetPostingTypes.Adhoc).ToString().ToLower()}, //Post another adhoc timesheet
            { "TLRR_2", get_CanPost(LiveTransaction.TransSourceEnum.ExpenseClaim).ToString().ToLower()}, //Post another expense claim
            { "TLRR_3", get_CanPost(LiveTransaction.TransSourceEnum.Billing).ToString().ToLower()}, //Post another billing
            { "TLRR_4", get_CanPost(LiveTransaction.TransSourceEnum.WriteOff).ToString().ToLower()}, //Post another write off
            { "TLRR_5", get_CanPost(LiveTransaction.TransSourceEnum.OtherCost).ToString().ToLower()}, //Post another other cost
                                                                                                      
            { "CPDJ", AllowPostingToDormant.ToString().ToLower() },
            { "CLSR", AllowSpecificRates.ToString().ToLower() },
            { "TWTR", AllowWorkTypeRates.ToString().ToLower() },
            { "ACLK", LinkCostLedger.ToString().ToLower() },

            { "TLEW", EmployeeWeeklyTemplate },
            { "EDOC", EditDocuments },
            { "AALK", LinkAccounting.ToString().ToLower() },
            { "CFEE", UseFeeLedger },
            { "RWTD", RestrictWorkTypeToDepartment },
            { "RSTD", RestrictSubCodeToDepartment },

            // DUAL & DUAR must both be populated,
            //  or DUAL = 0 and DUAR = empty string to set to most secure
            { "DUAL", DesktopUserAccessLevel },
            { "DUAR", DesktopUserAccessRoles },

            { "EXTC0", UseCompanyZeroExpenseTypes },
            { "TWFD", FirstDayOfWeek },
            { "TSTI", TimeSheetTimeIncrement },
            { "SWMA", SubCodeWorkTypeMapping },
            { "APTI", ApportionTime },
            { "DEMA", DepartmentMapping },
            { "TRJR", TransactionJournals },
            { "PCHR", PostHoursToOtherCosts },

            { "PRMD", PricingModel },

            { "MIRT", DefaultMileageRate },
            { "MRLK", MileageRateLocked },
            { "COMU", ChargeoutMarkup },

            { "EXAP", ExpensesApprovalRequired },
            { "EXCL", Convert.ToByte(ExpenseClaimVersion).ToString() },

            { "ERAL", CanAccess("ERAL").ToString().ToLower() }, // Hard coded config item
            { "ERAR", CanAccess("ERAR").ToString().ToLower() }, // Hard coded config item

            { "PBLK", EnablePostingBlockouts.ToString().ToLower() }
        };

        // Add any additional configurations that are of unknown use
        foreach (var cgf in ConfigCollection)
        {
            // Keys already set above win over stored data. For example, a stored ERAL of "9" is
            // not added because ERAL already holds the computed "true" or "false". Hashtable keys
            // compare case-sensitively.
            if (!configData.ContainsKey(cgf.Code))
            {
                configData.Add(cgf.Code, cgf.Data);
            }
        }

        return configData;
    }

    /// <summary>
    /// Unlike GetConfigurationData, this returns the raw stored code/data pairs from
    /// ConfigCollection, with no permission answers substituted. Both columns default to string
    /// type.
    /// </summary>
    public DataTable GetConfigurationAsDataTable()
    {
        var table = new DataTable("ConfigData");

        var codeColumn = new DataColumn("Code");
        table.Columns.Add(codeColumn);

        var dataColumn = new DataColumn("Data");
        table.Columns.Add(dataColumn);

        foreach (var cconfig in this.ConfigCollection)
        {
            AddConfigRow(ref table, cconfig.Code, cconfig.Data);
        }

        return table;
    }

    /// <summary>
    /// AcceptChanges after each row leaves every row Unchanged, so the table reports no pending
    /// additions.
    /// </summary>
    void AddConfigRow(ref DataTable table, string code, string data)
    {
        var row = table.NewRow();
        row["Code"] = code;
        row["Data"] = data;

        table.Rows.Add(row);
        table.AcceptChanges();
    }

    public DataSet GetOverrides(ref bool errors)
    {
        // ISNULL turns missing text values into empty strings, so readers never see DBNull in the
        // three text columns.
        var sql =
            "SELECT Code, ISNULL(Text, '') AS Text, ISNULL(Text_P, '') AS Text_P, ISNULL(Text_A, '') AS Text_A " +
            "FROM csl_Overrides " +
            "WHERE csl_Company = " + Number + " " +
            "ORDER BY Code";
        return dc.GetDataSet(sql, ref errors);
    }

    string GetCompanyEmail(ref bool errors)
    {
        // This filters on dc.CompanyNumber rather than Number. An error is reported through the
        // flag, and a missing email comes back as an empty string.
        var sql = "SELECT TOP 1 ISNULL(Email, '') FROM csl_Companies WHERE csl_Company = " + dc.CompanyNumber;
        return Convert.ToString(dc.GetScalarValue(sql, ref errors));
    }

    /// <summary>
    /// Static: the company comes from the current desktop user, not from an instance, and the error
    /// flag is discarded.
    /// </summary>
    public static DataSet GetCostAccounts()
    {
        var errors = false;
        return GetCostAccounts(ref errors);
    }

    static DataSet GetCostAccounts(ref bool errors)
    {
        var sql = "SELECT Data FROM csl_Config WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber +
                  " AND Code = 'CLTP'";
        // Convert.ToInt32 of a missing value gives 0, which selects the job list. A CLTP of 1
        // (Professional) lists live clients as the cost accounts. Any other value lists live jobs
        // with their client title, and the LEFT OUTER JOIN keeps jobs whose client is missing.
        if (Convert.ToInt32(cslWsHelper.GetScalarValue(sql, ref errors)) == 1)
        {
            sql = "SELECT Code, Title as Client FROM SalesLedger WHERE csl_Company = " +
                  cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND Status = 0 ORDER BY Code";
        }
        else
        {
            sql = "SELECT c.Code, c.Title, c.SalesCode, s.Title as Client FROM CostLedger as c " +
                  " LEFT OUTER JOIN SalesLedger as s ON c.csl_Company = s.csl_Company and c.SalesCode = s.Code " +
                  "WHERE c.csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber +
                  " AND c.Status = 0 ORDER BY c.Code";
        }

        return cslWsHelper.GetDataSet(sql, ref errors);
    }

    /// <summary>
    /// Checks TransactionsTemp rows for the current user's company and the given Source text,
    /// ignoring which employee created them.
    /// </summary>
    public static bool UnsubmittedTransactionsExists(string source)
    {
        var errors = false;
        return cslWsHelper.GetExists("SELECT TOP 1 * FROM TransactionsTemp WHERE csl_Company = " +
                                     cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND Source = " +
                                     CslData.MakeStr(source), ref errors);
    }

    /// <summary>
    /// This removes every TransactionsTemp row for that company and source; the result of the
    /// statement is not returned.
    /// </summary>
    public static void DeleteUnsubmittedTransactions(string source)
    {
        cslWsHelper.ExecuteSqlStatement("DELETE FROM TransactionsTemp WHERE csl_Company = " +
                                        cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND Source = " +
                                        CslData.MakeStr(source));
    }

    /// <summary>
    /// This overload passes null initials and email, which AddInitialEmployee stores as SQL NULL,
    /// and discards the failure text.
    /// </summary>
    public bool ConfigureNew(CostingTypes costingType, string initialUserFirstName, string initialUserLastName,
        PeriodUsageEnum periodUsage, PeriodTypes periodType, byte numberOfPeriods, byte currentPeriod,
        DateTime periodStart, bool useWorkTypes, SubCodesUsageEnum subCodeUsage)
    {
        var returnInfo = "";
        return ConfigureNew(costingType, initialUserFirstName, initialUserLastName, null, null, periodUsage,
            periodType, numberOfPeriods, currentPeriod, periodStart, useWorkTypes, subCodeUsage, ref returnInfo);
    }

    /// <summary>
    /// Runs four setup steps inside one data transaction, in order: configuration rows, then
    /// periods (only with UseYearsAndPeriods), then the first employee, then the configured mark.
    /// On the first failing step it sets returnInfo and returns false without calling Commit.
    /// </summary>
    public bool ConfigureNew(CostingTypes costingType, string initialUserFirstName, string initialUserLastName,
        string initialUserInitials, string initialUserEmail, PeriodUsageEnum periodUsage, PeriodTypes periodType,
        byte numberOfPeriods, byte currentPeriod, DateTime periodStart, bool useWorkTypes,
        SubCodesUsageEnum subCodeUsage, ref string returnInfo)
    {
        var trans = new cslDataTransaction(dc);
        var error = false;
        trans.Start(ref error);
        if (error)
            return false;

        if (!AddInitialConfigurationSettings(costingType, periodUsage, currentPeriod, useWorkTypes, subCodeUsage,
                ref trans))
        {
            returnInfo = "Failed to add initial configuration settings";
            return false;
        }

        if (periodUsage == PeriodUsageEnum.UseYearsAndPeriods &&
            !AddInitialPeriods(periodStart, periodType, numberOfPeriods, ref trans))
        {
            returnInfo = "Failed to add initial periods";
            return false;
        }

        if (!AddInitialEmployee(initialUserFirstName, initialUserLastName, initialUserInitials, initialUserEmail,
                ref trans))
        {
            returnInfo = "Failed to add initial Employee record";
            return false;
        }

        var company = new cslCompany(Number.ToString());
        if (!company.MarkAsConfigured(trans))
        {
            returnInfo = "Failed to mark new company as configured";
            return false;
        }

        trans.Commit(ref error);
        if (error)
        {
            returnInfo = "Failed to configure new company";
            return false;
        }

        return true;
    }

    /// <summary>
    /// Seeds a new company's csl_Config rows through cslCompany.AddNewConfigurationSettings within
    /// the caller's transaction. Boolean settings are written as bool.TrueString or FalseString
    /// ("True"/"False"), which GetData reads back with GetBoolean. Codes such as INLK, INTP and
    /// INAL have no case in GetData's switch and reach callers only through ConfigCollection.
    /// </summary>
    private bool AddInitialConfigurationSettings(CostingTypes costingType, PeriodUsageEnum periodUsage,
        byte currentPeriod, bool useWorkTypes, SubCodesUsageEnum subCodeUsage, ref cslDataTransaction trans)
    {
        var configSettings = new Hashtable();

        // This uses the same rule GetData applies on load, so the stored TLWT already agrees with
        // CLST.
        if (subCodeUsage == SubCodesUsageEnum.WorkTypesUsed)
            useWorkTypes = true;

        configSettings.Add("CLTP", Convert.ToByte(costingType).ToString());
        configSettings.Add("PLVL", Convert.ToByte(ProgramLevels.Standard).ToString());
        configSettings.Add("ELVL", Convert.ToByte(EnterpriseLevels.Basic).ToString());
        configSettings.Add("ZPCP", currentPeriod.ToString());
        // The year is always 1, matching the year number AddInitialPeriods and AddInitialEmployee
        // use.
        configSettings.Add("ZPCY", "1");
        configSettings.Add("CLCM", "");
        configSettings.Add("CLCG", bool.TrueString);
        configSettings.Add("CLCP", "");
        configSettings.Add("SLCM", "");
        configSettings.Add("CLST", Convert.ToByte(subCodeUsage).ToString());
        configSettings.Add("PPAR", "1,5,7,8,9,10");
        configSettings.Add("AERC", bool.FalseString);
        configSettings.Add("TLWT", useWorkTypes.ToString());
        configSettings.Add("TPJT", Convert.ToByte(MainCodePostingTypes.AllCodes).ToString());
        configSettings.Add("TPJS", Convert.ToByte(JobPostingSelectionEnum.ClientsThenJobs).ToString());
        configSettings.Add("ZPRD", Convert.ToByte(periodUsage).ToString());
        configSettings.Add("CLSM", "");
        configSettings.Add("TWMH", "");
        // This becomes StandardHoursPerDay on load; decimal.Parse reads "7.25" as 7.25 under
        // cultures that use a point.
        configSettings.Add("PRSH", "7.25");
        configSettings.Add("TLP1", "1");
        configSettings.Add("TLTP", Convert.ToByte(TimePostingUnitsEnum.AsDecimal).ToString());
        configSettings.Add("TEWT", Convert.ToByte(EmployeeWeeklyTemplateEnum.WeeklyGrid).ToString());
        configSettings.Add("TLAP_1_1", "1");
        configSettings.Add("TLAP_1_2", "1");
        configSettings.Add("TLAP_2", "1");
        configSettings.Add("TLAP_3", "5");
        configSettings.Add("TLAP_4", "5");
        configSettings.Add("TLAP_5", "5");
        configSettings.Add("TLRR_1_1", "1,5,7,8,9,10");
        configSettings.Add("TLRR_1_2", "1,5,7,8,9,10");
        configSettings.Add("TLRR_2", "1,5,7,8,9,10");
        configSettings.Add("TLRR_3", "5,7,8,9,10");
        configSettings.Add("TLRR_4", "5,7,8,9,10");
        configSettings.Add("TLRR_5", "5,7,8,9,10");
        configSettings.Add("CPDJ", bool.FalseString);
        configSettings.Add("CDUT", Convert.ToByte(DeleteUnbilledEnum.Never).ToString());
        configSettings.Add("CLCN", "");
        configSettings.Add("CLAT", bool.FalseString);
        configSettings.Add("CLCB", Convert.ToByte(MainCodeBase.ConsolidationOptions.SeparateBalances).ToString());
        configSettings.Add("CLSR", bool.FalseString);
        configSettings.Add("INLK", bool.FalseString);
        configSettings.Add("INTP", "1");
        configSettings.Add("INAL", "9");
        configSettings.Add("ACLK", bool.FalseString);
        // This stores an int 0 under TLEW, unlike the string values used for most other codes.
        configSettings.Add("TLEW", 0);
        configSettings.Add("EDOC", bool.FalseString);
        configSettings.Add("AALK", bool.FalseString);
        configSettings.Add("CFEE", bool.FalseString);
        configSettings.Add("RWTD", bool.FalseString);
        configSettings.Add("RSTD", bool.FalseString);
        configSettings.Add("DUAL", "1");
        configSettings.Add("DUAR", "1,5,7,8,9,10");
        configSettings.Add("EXTC0", bool.TrueString);
        // This takes the instance's current FirstDayOfWeek, which is 0 unless the caller set it
        // before ConfigureNew.
        configSettings.Add("TWFD", FirstDayOfWeek.ToString());
        configSettings.Add("WKTM", bool.TrueString);
        configSettings.Add("P24H", bool.FalseString);
        // "2" is PricingModels.Enterprise, the same value GetData uses when PRMD is empty.
        configSettings.Add("PRMD", "2");
        configSettings.Add("EXAP", bool.FalseString);
        configSettings.Add("EXCL", Convert.ToByte(ExpenseClaimsVersionEnum.Advanced).ToString());
        // This matches the 9 that GetData uses when ERAL is empty, so a new company and a blank
        // setting behave the same.
        configSettings.Add("ERAL", "9");
        configSettings.Add("ERAR", "9,10");
        configSettings.Add("PBLK", bool.FalseString);

        var company = new cslCompany(Number.ToString());
        if (!company.AddNewConfigurationSettings(configSettings, trans))
            return false;

        return true;
    }

    /// <summary>
    /// Creates the periods of year 1 and then the year itself. Each period ends the day before the
    /// next one starts, and the year spans from periodCommencing to the last period's end. With
    /// FourFourFiveWeeks, periods 3, 6, 9 and 12 are five weeks long, so twelve periods cover 52
    /// weeks. With numberOfPeriods 0 the loop is skipped and the year is saved with a default end
    /// date.
    /// </summary>
    private bool AddInitialPeriods(DateTime periodCommencing, PeriodTypes periodType, byte numberOfPeriods,
        ref cslDataTransaction trans)
    {
        var periodStart = periodCommencing;
        var periodEnd = new DateTime();
        var nextPeriodStart = new DateTime();
        string description;
        var model = new Accounting(dc);

        for (byte periodNumber = 1; periodNumber <= numberOfPeriods; periodNumber++)
        {
            switch (periodType)
            {
                case PeriodTypes.Months:
                    // AddMonths clamps to a shorter month's last day, so a start on the 31st is
                    // followed by the 30th or earlier, and later periods keep that earlier day.
                    nextPeriodStart = periodStart.AddMonths(1);
                    break;

                case PeriodTypes.FourFourFiveWeeks:
                    switch (periodNumber)
                    {
                        case 3:
                        case 6:
                        case 9:
                        case 12:
                            // WeekOfYear in DateAdd adds whole weeks, so 5 here means 35 days and
                            // 4 below means 28.
                            nextPeriodStart = DateAndTime.DateAdd(DateInterval.WeekOfYear, 5, periodStart);
                            break;

                        default:
                            nextPeriodStart = DateAndTime.DateAdd(DateInterval.WeekOfYear, 4, periodStart);
                            break;
                    }
                    break;

                case PeriodTypes.FourWeeks:
                    nextPeriodStart = DateAndTime.DateAdd(DateInterval.WeekOfYear, 4, periodStart);
                    break;

                case PeriodTypes.Quarters:
                    nextPeriodStart = DateAndTime.DateAdd(DateInterval.Quarter, 1, periodStart);
                    break;

                case PeriodTypes.Year:
                    nextPeriodStart = periodStart.AddYears(1);
                    break;
            }

            periodEnd = nextPeriodStart.AddDays(-1);
            // The period is named after its end date's month and year, so a period that ends early
            // in a month takes that month's name.
            description = periodEnd.ToString("MMMM yyyy");
            if (!model.InsertNewPeriod(1, periodNumber, description, periodStart, periodEnd, false, trans))
                return false;

            periodStart = nextPeriodStart;
        }

        // For example, 13 FourWeeks periods produce "13 4 Weeks Commencing " followed by the start
        // date as day, month name and year.
        description = numberOfPeriods + " " + GetPeriodTypeDescription(periodType) + " Commencing " +
                      periodCommencing.ToString("dd MMMM yyyy");
        return model.InsertNewYear(1, description, periodCommencing, periodEnd, numberOfPeriods, false, trans);
    }

    /// <summary>
    /// Months, Quarters and Year use the enum name itself. An undefined value returns null, which
    /// concatenates as an empty string in the year description.
    /// </summary>
    private string GetPeriodTypeDescription(PeriodTypes periodType)
    {
        switch (periodType)
        {
            case PeriodTypes.Months:
            case PeriodTypes.Quarters:
            case PeriodTypes.Year:
                return periodType.ToString();

            case PeriodTypes.FourFourFiveWeeks:
                return "4-4-5 Weeks";

            case PeriodTypes.FourWeeks:
                return "4 Weeks";

            default:
                return null;
        }
    }

    /// <summary>
    /// The first employee always gets Number 1 and UserNumber 1 for this company. Null initials or
    /// email become SQL NULL rather than an empty string.
    /// </summary>
    private bool AddInitialEmployee(string initialUserFirstName, string initialUserLastName,
        string initialUserInitials, string initialUserEmail, ref cslDataTransaction trans)
    {
        var error = false;

        var sql = "INSERT INTO Employees (csl_Company, Number, UserNumber, FirstName, LastName, Initials, EMail)" +
                  " VALUES (" + Number + ", 1, 1, " +
                  CslData.MakeStr(initialUserFirstName) + ", " +
                  CslData.MakeStr(initialUserLastName) + ", " +
                  Convert.ToString(initialUserInitials == null ? "NULL, " : CslData.MakeStr(initialUserInitials) + ", ") +
                  Convert.ToString(initialUserEmail == null ? "NULL" : CslData.MakeStr(initialUserEmail)) +
                  ")";
        trans.ExecuteSQLStatement(sql, ref error);
        return !error;
    }

    /// <summary>Create a new year, except when the last year to be created is already in the system</summary>
    public bool CreateNewYear()
    {
        // The year to extend from is this object's YearNumber, so it should come from a fresh
        // GetData.
        var model = new Accounting(dc);
        return model.CreateNewYear(YearNumber);
    }

    public DataSet GetYears()
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.GetYears(ToXml());

            case cslEnum.CallOriginEnum.Server:
                var errors = false;

                // This returns all Years columns for the company, ordered by year number; Desktop
                // gets the same through TpWs.
                var sql = "SELECT * FROM Years WHERE csl_Company = " + Number + " ORDER BY PYear";
                return dc.GetDataSet(sql, ref errors);
        }

        return null;
    }

    /// <summary>Get the periods for a year number, def includes the locked ones</summary>
    public DataSet GetPeriodsForYear(byte yearToGet, bool unlockedOnly = false)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.GetPeriodsForYear(ToXml(), yearToGet, unlockedOnly);

            case cslEnum.CallOriginEnum.Server:
                var errors = false;

                var sql = "SELECT * FROM Periods WHERE csl_Company = " + Number + " AND PYear = " + yearToGet;
                // With unlockedOnly, only periods whose Locked flag is false are returned.
                if (unlockedOnly)
                    sql += " AND Locked = " + CslData.MakeBool("False");
                sql += " ORDER BY Period";
                return dc.GetDataSet(sql, ref errors);
        }

        return null;
    }

    /// <summary>
    /// This removes every period row of the given year for this company; the Years row is left in
    /// place.
    /// </summary>
    public bool ClearPeriodsForYear(byte yearToClear)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.ClearPeriodsForYear(ToXml(), yearToClear);

            case cslEnum.CallOriginEnum.Server:
                var errors = false;

                var sql = "DELETE FROM Periods WHERE csl_Company = " + Number + " AND PYear = " + yearToClear;
                dc.ExecuteSQLStatement(sql, ref errors);
                return !errors;
        }

        return false;
    }

    /// <summary>Move systems on to the next period / year</summary>
    /// <returns>True if successfull</returns>
    /// <param name="lockCurrentPeriod">Do you want the current period (that you are coming out of) to be locked</param> 
    public bool PerformPeriodEnd(bool lockCurrentPeriod, string nominalPlControl, bool moveBudgets)
    {
        // YearNumber, PeriodNumber and IsInLastPeriod come from the last GetData, so the instance
        // must be loaded before this call.
        var model = new Accounting(dc);
        if (!model.PerformPeriodEnd(YearNumber, PeriodNumber, IsInLastPeriod, lockCurrentPeriod,
                nominalPlControl, moveBudgets))
            return false;

        //Save P/L Control Account to Config if Linking and in Last Period and Different (preventing several DB Calls)
        if (AppVars.ThisTpApp.CurrentTpCompany.LinkAccounting && IsInLastPeriod &&
            nominalPlControl != AppVars.ThisTpApp.CurrentTpCompany.NominalPlControl)
        {
            // The P/L control is saved only when linking is on, this is the last period, and the
            // value differs from the app's current company setting.
            var company = new cslCompany(this.Number.ToString());
            if (!company.SetIndividualConfig("ANLC", nominalPlControl))
                return false;
        }

        //Refresh Company Config Data to ensure any onscreen selections follow the LastPeriod flow correctly in the wizards
        GetData();

        // The refresh's own result is not checked, so true here reflects only the period end and
        // the config save.
        return true;
    }

    /// <summary>
    /// The same as the full overload with live clients only, no favourites filter, and no live-job
    /// requirement.
    /// </summary>
    public DataSet GetClients()
    {
        var errors = false;
        return GetClients(ref errors, false, false, false);
    }

    /// <summary>
    /// Lists clients that are not apportionment clients, ordered by title. Status 0 is live, and
    /// showDormant also admits status 8. myClients joins Favourites on the client code, and
    /// withLiveJobs keeps only clients flagged HasLiveJobs. Any CalledFrom other than Desktop or
    /// Server returns null.
    /// </summary>
    public DataSet GetClients(ref bool errors, bool showDormant, bool myClients, bool withLiveJobs)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.GetClients(ToXml(), ref errors, showDormant, myClients, withLiveJobs);

            case cslEnum.CallOriginEnum.Server:
                var sql = "SELECT c.Code, c.Title, '' AS [~], c.WorkType FROM Clients_V c ";
                if (myClients)
                    sql += "INNER JOIN Favourites AS f ON f.csl_Company = c.csl_Company AND f.MainCode = c.Code ";
                sql += "WHERE ISNULL(c.Apportionment, 0) = 0 AND c.csl_Company = " + Number;
                if (withLiveJobs) // must have a live job
                    sql += " AND c.HasLiveJobs = 'True'";
                if (showDormant) // include dormant
                    sql += " AND c.Status IN (0, 8)";
                else // just live
                    sql += " AND c.Status = 0";
                sql += " ORDER BY c.Title";
                return dc.GetDataSet(sql, ref errors);

            default:
                return null;
        }
    }

    /// <summary>
    /// Server only; Desktop throws NotSupportedException. ISNULL(...) &lt;&gt; 1 keeps clients
    /// whose Apportionment is NULL or any value but 1, and only status 0 is listed.
    /// </summary>
    public DataSet GetClientsListing(bool myClients, ref bool errors)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                throw new NotSupportedException();

            case cslEnum.CallOriginEnum.Server:
                var sqlBuilder = new System.Text.StringBuilder("SELECT c.Code, c.Title, c.CategoryDescription, c.PartnerName, c.ManagerName, c.PostTown, c.Text1, c.[CostCentreDescription], c.[DepartmentName] " +
                                                               "FROM Clients_V c ");
                if (myClients)
                    sqlBuilder.Append("INNER JOIN Favourites AS f ON f.csl_Company = c.csl_Company AND f.MainCode = c.Code ");

                sqlBuilder.Append("WHERE c.csl_Company = " + Number + " AND ISNULL([Apportionment], 0) <> 1 " +
                                                         "AND c.Status = 0 " +
                                                         "ORDER BY c.Title");
                return dc.GetDataSet(sqlBuilder.ToString(), ref errors);
        }

        return null;
    }

    /// <summary>
    /// The LEFT OUTER JOIN keeps clients that have no work type, with a null description.
    /// </summary>
    public DataSet GetClientsMainCodeLookup(bool myClients, ref bool errors)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                throw new NotSupportedException();

            case cslEnum.CallOriginEnum.Server:
                var sqlBuilder = new System.Text.StringBuilder("SELECT c.Code, c.Title, c.WorkType, w.Description AS WorkTypeDescription, c.Text1, c.[CostCentreDescription], c.[Reference], c.[DepartmentName] " +
                                                               "FROM Clients_V c " +
                                                               "LEFT OUTER JOIN WorkTypes w ON w.csl_Company = c.csl_Company AND w.Code = c.WorkType ");
                if (myClients)
                    sqlBuilder.Append("INNER JOIN Favourites AS f ON f.csl_Company = c.csl_Company AND f.MainCode = c.Code ");

                sqlBuilder.Append("WHERE c.csl_Company = " + Number + " AND ISNULL([Apportionment], 0) <> 1 " +
                                                         "AND c.Status = 0 " +
                                                         "ORDER BY c.Title");
                return dc.GetDataSet(sqlBuilder.ToString(), ref errors);
        }

        return null;
    }

    /// <summary>
    /// Server only. It lists live, selectable clients with an IsFavourite bit for the given
    /// employee. When employeeNumber &gt; 0 and DepartmentMapping is on, the employee's department
    /// narrows the list: under Professional a client must be mapped with AppObject 'S', and under
    /// Commercial at least one of its jobs must be mapped with AppObject 'C'. If the employee
    /// cannot be loaded it returns null; an employee without a department is not filtered.
    /// </summary>
    public DataSet GetClients_Api(short employeeNumber, ref bool errors)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                throw new NotSupportedException();

            case cslEnum.CallOriginEnum.Server:
                var sqlBuilder = new System.Text.StringBuilder($@"
                        SELECT c.Code, c.Title, c.WorkType, w.Description AS WorkTypeDescription, c.Text1, c.[CostCentreDescription], c.[Reference], c.[DepartmentName], c.Category 
                        , CAST(CASE WHEN EXISTS(SELECT 0 FROM Favourites f WHERE f.csl_Company = c.csl_Company AND f.Employee = {employeeNumber} AND f.MainCode = c.Code) THEN 1 ELSE 0 END AS BIT) as IsFavourite,
                        c.Allow_EX, c.Allow_TS
                        FROM Clients_V c LEFT OUTER JOIN WorkTypes w ON w.csl_Company = c.csl_Company AND w.Code = c.WorkType 
                        WHERE c.csl_Company = {Number} AND c.Status = 0 AND c.[ApportionmentAllowSelection] = 1 
                        ");

                if (employeeNumber > 0 && DepartmentMapping)
                {
                    var employee = new Employee(dc) {Number = employeeNumber};
                    if (employee.GetData(Employee.DataRetrievalFields.EmployeeNumber))
                    {
                        if (CostingType == CostingTypes.Professional)
                        {
                            if (!string.IsNullOrEmpty(employee.Department))
                                sqlBuilder.Append(
                                    "AND (SELECT COUNT(*) FROM [dbo].[DepartmentFilterMappings] M WHERE M.[csl_Company] = c.[csl_Company] AND M.[AppObject] = 'S' AND M.[MainCode] = c.[Code] AND M.[DepartmentCode] = " +
                                    CslData.MakeStr(employee.Department) + ") > 0 ");
                        }
                        else if (CostingType == CostingTypes.Commercial &&
                                 !string.IsNullOrEmpty(employee.Department))
                        {
                            sqlBuilder.Append(@"AND (SELECT COUNT(*) FROM [dbo].[DepartmentFilterMappings] M 
                                        INNER JOIN Jobs_V j ON M.[csl_Company] = j.[csl_Company] AND j.Code = M.MainCode AND j.[SalesCode] = c.[Code]
                                        WHERE M.[csl_Company] = c.[csl_Company] AND M.[AppObject] = 'C' AND M.[MainCode] = j.[Code] AND M.[DepartmentCode] = " + CslData.MakeStr(employee.Department) + ") > 0 ");
                        }
                    }
                    else
                    {
                        return null;
                    }
                }

                sqlBuilder.Append("ORDER BY c.Title");

                return dc.GetDataSet(sqlBuilder.ToString(), ref errors);
        }

        return null;
    }

    /// <summary>
    /// The same as the full overload with live jobs only and no favourites filter.
    /// </summary>
    public DataSet GetJobs()
    {
        var errors = false;
        return GetJobs(ref errors, false, false);
    }

    /// <summary>
    /// Like GetClients, but without an apportionment filter and without the HasLiveJobs option.
    /// </summary>
    public DataSet GetJobs(ref bool errors, bool showDormant, bool myJobs)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.GetJobs(ToXml(), ref errors, showDormant, myJobs);

            case cslEnum.CallOriginEnum.Server:
                var sql = "SELECT j.Code, j.Title, j.ClientTitle, j.WorkType FROM Jobs_V j ";
                if (myJobs)
                    sql += "INNER JOIN Favourites AS f ON f.csl_Company = j.csl_Company AND f.MainCode = j.Code ";
                sql += "WHERE j.csl_Company = " + Number;
                if (showDormant) // include dormant
                    sql += " AND j.Status IN (0, 8)";
                else // just live
                    sql += " AND j.Status = 0";
                sql += " ORDER BY j.Title";
                return dc.GetDataSet(sql, ref errors);

            default:
                return null;
        }
    }

    /// <summary>
    /// Server only. IsFavourite marks jobs in the given employee's favourites without filtering the
    /// list, and apportionment jobs are excluded.
    /// </summary>
    public DataSet GetJobsListing(int employeeNumber, ref bool errors)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                throw new NotSupportedException();

            case cslEnum.CallOriginEnum.Server:
                var sqlBuilder = new System.Text.StringBuilder("SELECT j.Code, j.Title, j.ClientTitle, j.CategoryDescription, j.PartnerName, j.ManagerName, j.InScope, j.Text1, j.Text4, j.Text5, " +
                                                               "CAST(CASE " +
                                                               "   WHEN EXISTS (SELECT * FROM Favourites f WHERE f.csl_Company = j.csl_Company AND f.Employee = " +
                                                               employeeNumber + " AND f.MainCode = j.Code) THEN 1 " +
                                                               "   ELSE 0 " +
                                                               "END AS BIT) as IsFavourite " +
                                                               "FROM Jobs_V j ");

                sqlBuilder.Append("WHERE j.csl_Company = " + Number + " AND ISNULL([Apportionment], 0) <> 1 " +
                                                         "AND j.Status = 0 " +
                                                         "ORDER BY j.Title");

                return dc.GetDataSet(sqlBuilder.ToString(), ref errors);
        }

        return null;
    }

    public DataSet GetJobsMainCodeLookup(bool myClients, ref bool errors)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                throw new NotSupportedException();

            case cslEnum.CallOriginEnum.Server:
                // DISTINCT collapses duplicate rows that the Favourites join produces when several
                // Favourites rows share a job.
                var sqlBuilder = new System.Text.StringBuilder("SELECT DISTINCT j.Code, j.Title, j.ClientTitle, j.WorkType, w.Description AS WorkTypeDescription, j.InScope, j.Text1, j.Text4, j.Text5 " +
                                                               "FROM Jobs_V j " +
                                                               "LEFT OUTER JOIN WorkTypes w ON w.csl_Company = j.csl_Company AND w.Code = j.WorkType ");
                if (myClients)
                    sqlBuilder.Append("INNER JOIN Favourites AS f ON f.csl_Company = j.csl_Company AND f.MainCode = j.Code ");

                sqlBuilder.Append("WHERE j.csl_Company = " + Number + " AND ISNULL([Apportionment], 0) <> 1 " +
                                                         "AND j.Status = 0 " +
                                                         "ORDER BY j.Title");
                return dc.GetDataSet(sqlBuilder.ToString(), ref errors);
        }

        return null;
    }

    /// <summary>
    /// Server only. It lists live, selectable jobs with their client code and an IsFavourite bit.
    /// With department mapping on and a positive employee number, only jobs mapped to the
    /// employee's department with AppObject 'C' remain. An unknown employee returns null. Results
    /// are ordered by client title, then job title.
    /// </summary>
    public DataSet GetJobs_Api(short employeeNumber, ref bool errors)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                throw new NotSupportedException();

            case cslEnum.CallOriginEnum.Server:
                var sqlBuilder =
                    new System.Text.StringBuilder($@"
SELECT DISTINCT j.Code, j.Title, ClientCode=j.SalesCode, j.ClientTitle, j.WorkType, w.Description AS WorkTypeDescription, j.InScope, j.Text1, j.Text4, j.Text5 
    , CAST(CASE WHEN EXISTS (SELECT * FROM Favourites f WHERE f.csl_Company = j.csl_Company AND f.Employee = {employeeNumber} AND f.MainCode = j.Code) THEN 1 ELSE 0 END AS BIT) as IsFavourite 
FROM Jobs_V j LEFT OUTER JOIN WorkTypes w ON w.csl_Company = j.csl_Company AND w.Code = j.WorkType 
WHERE j.csl_Company = {Number} AND j.Status = 0 AND j.[ApportionmentAllowSelection] = 1
");

                if (employeeNumber > 0 && DepartmentMapping)
                {
                    var employee = new Employee(dc) {Number = employeeNumber};
                    if (employee.GetData(Employee.DataRetrievalFields.EmployeeNumber))
                    {
                        if (!string.IsNullOrEmpty(employee.Department))
                            sqlBuilder.Append(
                                "AND (SELECT COUNT(*) FROM [dbo].[DepartmentFilterMappings] M WHERE M.[csl_Company] = j.[csl_Company] AND M.[AppObject] = 'C' AND M.[MainCode] = j.[Code] AND M.[DepartmentCode] = " +
                                CslData.MakeStr(employee.Department) + ") > 0 ");
                    }
                    else
                    {
                        return null;
                    }
                }

                sqlBuilder.Append("ORDER BY j.ClientTitle, j.Title");
                return dc.GetDataSet(sqlBuilder.ToString(), ref errors);
        }

        return null;
    }

    /// <summary>
    /// Returns the job's SalesCode, the client it belongs to. Desktop sends only the job code to
    /// TpWs.
    /// </summary>
    public string GetClientForJob(string jobCode, ref bool errors)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.GetClientForJob(jobCode, ref errors);

            case cslEnum.CallOriginEnum.Server:
                var sql = "SELECT SalesCode FROM CostLedger WHERE csl_Company = " + dc.CompanyNumber + " AND Code = " +
                          CslData.MakeStr(jobCode);
                return Convert.ToString(dc.GetScalarValue(sql, ref errors));
        }

        return null;
    }

    /// <summary>
    /// Lists the jobs whose SalesCode is the given client, excluding apportionment jobs, and admits
    /// status 8 when showDormant is set.
    /// </summary>
    public DataSet GetJobsForClient(string clientCode, ref bool errors, bool showDormant)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.GetJobsForClient(ToXml(), clientCode, ref errors, showDormant);

            case cslEnum.CallOriginEnum.Server:
                var sql =
                    "SELECT j.Code, j.Title, j.ClientTitle, j.WorkType FROM Jobs_V j WHERE ISNULL(j.Apportionment, 0) = 0 AND j.csl_Company = " +
                    Number + " AND j.SalesCode = " + CslData.MakeStr(clientCode);
                if (showDormant) // include dormant
                    sql += " AND j.Status IN (0, 8)";
                else // just live
                    sql += " AND j.Status = 0";
                return dc.GetDataSet(sql, ref errors);
        }

        return null;
    }

    /// <summary>
    /// Lists active specific sub-codes whose MainCode is the client, where a NULL Status counts as
    /// active.
    /// </summary>
    public DataSet GetCostSpecificsForClient(string clientCode, ref bool errors)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.GetCostSpecificsForClient(ToXml(), clientCode, ref errors);

            case cslEnum.CallOriginEnum.Server:
                var sql = "SELECT s.Code, s.Description, s.WorkType " +
                          "FROM CostSpecifics_V s " +
                          "WHERE s.csl_Company = " + Number + " " +
                          "AND s.MainCode = " + CslData.MakeStr(clientCode) + " " +
                          "AND ISNULL(s.Status, 0) = 0 " +
                          "ORDER BY s.Description";
                return dc.GetDataSet(sql, ref errors);
        }

        return null;
    }

    public DataSet GetCostSpecifics(ref bool errors)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.GetCostSpecifics(ToXml(), ref errors);

            case cslEnum.CallOriginEnum.Server:
                var sql = "SELECT s.Code, s.Description, s.WorkType, s.MainCode " +
                          "FROM CostSpecifics_V s " +
                          "WHERE s.csl_Company = " + Number + " " +
                          "AND ISNULL(s.Status, 0) = 0 " +
                          "ORDER BY s.Description";
                return dc.GetDataSet(sql, ref errors);
        }

        return null;
    }

    /// <summary>
    /// This passes employee number 0, so every row gets IsFavourite 0.
    /// </summary>
    public DataSet GetCostSpecifics_Api(string employeeDepartment, bool ignoreRestrictSubCodeToDepartment, ref bool errors)
    {
        return GetCostSpecifics_Api(employeeDepartment, ignoreRestrictSubCodeToDepartment, 0, ref errors);
    }

    /// <summary>
    /// Server only; Desktop returns null. It returns a multi-table DataSet. The first query lists
    /// active specific codes; with a positive employeeNumber it flags favourites stored with
    /// AppObject 'X'. With department restriction on and not ignored, a code must belong to the
    /// employee's department or be unrestricted.
    /// </summary>
    public DataSet GetCostSpecifics_Api(string employeeDepartment, bool ignoreRestrictSubCodeToDepartment, int employeeNumber, ref bool errors)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return null;

            case cslEnum.CallOriginEnum.Server:
                var sql = new List<string> {""};

                if (employeeNumber > 0)
                {
                    sql[0] = $@"SELECT S.[Code], S.[Description], S.[WorkType], S.[MainCode], S.[Text1], 
                            CASE WHEN F.[Code] IS NOT NULL THEN CAST(1 AS bit) ELSE CAST(0 AS bit) END AS [IsFavourite], S.Notes,
                            S.[EX_RateLocked], S.[EX_AllowVAT], S.[EX_AllowPrePopulate]
                            FROM [dbo].[CostSpecifics_V] S 
                            LEFT JOIN [dbo].[FavouritesByAppObject] F ON S.[csl_Company] = F.[csl_Company] AND S.[Code] = F.[Code] AND F.[Employee] = {employeeNumber} AND F.[AppObject] = 'X' 
                            WHERE S.[csl_Company] = {Number} AND ISNULL(S.[Status], 0) = 0 ";
                }
                else
                {
                    sql[0] = $@"SELECT S.[Code], S.[Description], S.[Description], S.[WorkType], S.[MainCode], S.[Text1], CAST(0 AS bit) AS [IsFavourite], S.Notes, 
                            S.[EX_RateLocked], S.[EX_AllowVAT], S.[EX_AllowPrePopulate]
                            FROM [dbo].[CostSpecifics_V] S WHERE S.[csl_Company] = {Number} AND ISNULL(S.[Status], 0) = 0 ";
                }

                if (RestrictSubCodeToDepartment && !ignoreRestrictSubCodeToDepartment)
                    sql[0] += " AND (S.[DepartmentCode] = " + CslData.MakeStr(employeeDepartment) +
                              " OR ISNULL(S.[Restricted], 0) = 0)";

                sql[0] += " ORDER BY S.[Description] ";

                // Only when Number equals 788 is a second query added, so callers receive a second
                // table of CostDefaultMappings rows mapped to 'S'. For every other company the
                // DataSet holds one table.
                if (Number == 788)
                {
                    sql.Add("");
                    sql[1] = $"SELECT * FROM [dbo].[CostDefaultMappings] WHERE [csl_Company] = {Number} AND [MappedToAppObject] = 'S'";
                }

                return dc.GetMultiTableDataSet(sql.ToArray(), ref errors);
        }

        return null;
    }

    /// <summary>
    /// Filters on dc.CompanyNumber and returns every contact of the client, with no status filter.
    /// </summary>
    public DataSet GetContactsForClient(string clientCode, ref bool errors)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.GetContactsForClient(ToXml(), clientCode, ref errors);

            case cslEnum.CallOriginEnum.Server:
                var sql = "SELECT FirstName, LastName, Salutation, Position, Email, Telephone, Bool1 " +
                          "FROM ClientContacts " +
                          "WHERE csl_Company = " + dc.CompanyNumber + " AND SalesCode = " + CslData.MakeStr(clientCode);
                return dc.GetDataSet(sql, ref errors);
        }

        return null;
    }

    /// <summary>
    /// Lists live work types. When RestrictWorkTypeToDepartment is on, a work type must belong to
    /// the given department or be unrestricted.
    /// </summary>
    public DataSet GetWorkTypes(bool enforceDepartmentRestrictionForEmployeeIfConfigured, string employeeDepartment,
        ref bool errors)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.GetWorkTypes(ToXml(), enforceDepartmentRestrictionForEmployeeIfConfigured,
                    employeeDepartment, ref errors);

            case cslEnum.CallOriginEnum.Server:
                var sql = "SELECT Code, Description, Band, Chargeable, CategoryDescription " +
                          "FROM WorkTypes_V " +
                          "WHERE csl_Company = " + Number + " AND Status = 0";

                if (RestrictWorkTypeToDepartment)
                    sql += " AND (DepartmentCode = " + CslData.MakeStr(employeeDepartment) + " OR ISNULL(Restricted, 0) = 'False')";
                sql += " ORDER BY Description";
                return dc.GetDataSet(sql, ref errors);
        }

        return null;
    }

    /// <summary>
    /// Same rule as GetWorkTypes, plus an IsFavourite bit from favourites the employee stored with
    /// AppObject 'W'.
    /// </summary>
    public DataSet GetWorkTypesWithFavouriteFlag(bool enforceDepartmentRestrictionForEmployeeIfConfigured, string employeeDepartment, short employeeNumber,
    ref bool errors)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.GetWorkTypesWithFavouriteFlag(ToXml(), enforceDepartmentRestrictionForEmployeeIfConfigured, employeeDepartment, employeeNumber, ref errors);

            case cslEnum.CallOriginEnum.Server:
                var sql = "SELECT DISTINCT w.Code, w.Description, w.Band, w.Chargeable, w.CategoryDescription, " +
                            "CAST(CASE WHEN EXISTS (SELECT * FROM FavouritesByAppObject f WHERE f.csl_Company = w.csl_Company AND f.Employee = " + employeeNumber +
                            " AND f.Code = w.Code and f.AppObject = 'W') THEN 1 " +
                            "ELSE 0 END AS BIT) as IsFavourite, w.Notes " +
                            "FROM WorkTypes_V w " +
                            "WHERE w.csl_Company = " + Number + " AND w.Status = 0";

                if (RestrictWorkTypeToDepartment)
                    sql += " AND (w.DepartmentCode = " + CslData.MakeStr(employeeDepartment) + " OR ISNULL(w.Restricted, 0) = 'False')";
                sql += " ORDER BY w.Description";
                return dc.GetDataSet(sql, ref errors);
        }

        return null;
    }

    /// <summary>
    /// Lists active default sub-codes, where a NULL Status counts as active, ordered by
    /// description.
    /// </summary>
    public DataSet GetDefaultCodes(ref bool errors)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.GetDefaultCodes(ToXml(), ref errors);

            case cslEnum.CallOriginEnum.Server:
                var sql = "SELECT Code, Description, WorkType " +
                          "FROM CostDefaults " +
                          "WHERE csl_Company = " + Number + " " +
                          "AND ISNULL(Status, 0) = 0 " +
                          "ORDER BY Description";
                return dc.GetDataSet(sql, ref errors);
        }

        return null;
    }

    /// <summary>
    /// Server only; Desktop returns null. It applies the same department rule as
    /// GetCostSpecifics_Api unless ignoreRestrictSubCodeToDepartment is set.
    /// </summary>
    public DataSet GetDefaultCodes_Api(string employeeDepartment, bool ignoreRestrictSubCodeToDepartment, ref bool errors)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return null;

            case cslEnum.CallOriginEnum.Server:
                var sql = "SELECT Code, Description, WorkType " +
                          "FROM CostDefaults " +
                          "WHERE csl_Company = " + Number + " " +
                          "AND ISNULL(Status, 0) = 0";

                if (RestrictSubCodeToDepartment && !ignoreRestrictSubCodeToDepartment)
                    sql += " AND (DepartmentCode = " + CslData.MakeStr(employeeDepartment) + " OR ISNULL(Restricted, 0) = 0)";

                sql += " ORDER BY Description";
                return dc.GetDataSet(sql, ref errors);
        }

        return null;
    }

    public DataSet GetSubCodeWorkTypeFilterMappings_Api(ref bool errors)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return null;

            case cslEnum.CallOriginEnum.Server:
                // The mapping rows come from a view named for live mappings; this method adds only
                // the company filter.
                var sql = $"SELECT SubCode, WorkType FROM SubCodeWorkTypeFilterMappings_LiveMapped_V WHERE csl_Company = {Number}";
                return dc.GetDataSet(sql, ref errors);
        }

        return null;
    }

    public DataSet GetEmployees(ref bool errors)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.GetEmployees(ToXml(), ref errors);

            case cslEnum.CallOriginEnum.Server:
                // In SQL Server a NULL first or last name makes the combined Name NULL under the
                // default concatenation setting.
                var sql =
                    "SELECT Number, FirstName + ' ' + LastName AS Name, Department, MinHours, StdHours FROM Employees WHERE csl_Company = " +
                    Number;
                return dc.GetDataSet(sql, ref errors);
        }

        return null;
    }

    public DataSet GetInvoiceParagraphs(ref bool errors)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.GetInvoiceParagraphs(ToXml(), ref errors);

            case cslEnum.CallOriginEnum.Server:
                var sql =
                    "SELECT Name, Memo, Charge, TaxCode, FinancialCode FROM InvoiceParagraphs WHERE csl_Company = " +
                    Number;
                return dc.GetDataSet(sql, ref errors);
        }

        return null;
    }

    public DataSet GetUsers()
    {
        var errors = false;
        return GetUsers(ref errors);
    }

    public DataSet GetUsers(ref bool errors)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.GetUsers(ToXml(), ref errors);

            case cslEnum.CallOriginEnum.Server:
                // The Number column is the user number from csl_Users, not an employee number.
                var sql =
                    "SELECT FirstName + ' ' + LastName AS [Full Name], Email, Mobile, Number FROM csl_Users WHERE csl_Company = " +
                    Number;
                return dc.GetDataSet(sql, ref errors);
        }

        return null;
    }

    /// <summary>
    /// Lists live transactions, optionally filtered by main code, employee and date bounds, ordered
    /// by date. {0} is replaced afterwards with job and client columns under Commercial costing or
    /// only ClientTitle under Professional.
    /// </summary>
    public DataSet GetLiveTransactions(string mainCode, short employee, DateTime fromDate, DateTime toDate,
        byte consolidated, ref bool errors)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.GetLiveTransactions(ToXml(), mainCode, employee, fromDate, toDate, consolidated,
                    ref errors);

            case cslEnum.CallOriginEnum.Server:
                var sql = "SELECT [ID], [Date], MainCode, {0}, Employee, EmployeeName, Source," +
                          " SubCode, WorkType, Memo, Hours, Charge, Billing " +
                          " FROM TransLive_V " +
                          "WHERE csl_Company = " + Number + " ";
                if (!string.IsNullOrEmpty(mainCode))
                    sql += "AND MainCode = " + CslData.MakeStr(mainCode).Replace("{", "{{").Replace("}", "}}") + " ";
                if (employee != 0)
                    sql += "AND Employee = " + employee + " ";
                if (!fromDate.Equals(new DateTime()))
                    sql += "AND [Date] >= " + Convert.ToString(CslData.MakeDateTime(fromDate)) + " ";
                if (!toDate.Equals(new DateTime()))
                    sql += "AND [Date] <= " + Convert.ToString(CslData.MakeDateTime(toDate)) + " ";
                if (consolidated == 0 || consolidated != 0)
                    sql += "AND [Consolidated] = " + consolidated + " ";
                sql += "ORDER BY [Date]";
                sql = string.Format(sql,
                    CostingType == CostingTypes.Commercial
                        ? " JobTitle, JobClientCode AS Client, JobClientTitle AS ClientTitle "
                        : " ClientTitle ");
                return dc.GetDataSet(sql, ref errors);
        }

        return null;
    }

    /// <summary>
    /// Lists the live transactions allocated to one invoice through InvoiceAllocations with
    /// InvoiceType 1. On Server a non-numeric invoice number sets errors and returns null before
    /// any query.
    /// </summary>
    public DataSet GetAllocatedTransactions(string invoiceNumber, ref bool errors)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.GetAllocatedTransactions(ToXml(), invoiceNumber, ref errors);

            case cslEnum.CallOriginEnum.Server:
                if (!long.TryParse(invoiceNumber, out var invoiceNo))
                {
                    errors = true;
                    return null;
                }

                var sql = @"SELECT [ID], [Date], MainCode, {0}, Employee, EmployeeName, Source, SubCode, WorkType, Memo, Hours, Charge, Billing 
FROM TransLive_V 
WHERE csl_Company = " + Number + @" AND [ID] IN 
    (
        SELECT TransactionID 
        FROM InvoiceAllocations 
        WHERE csl_Company = " + Number + @" AND InvoiceType = 1 AND InvoiceNumber = " + invoiceNo + ")" + @"
ORDER BY [Date]";
                sql = string.Format(sql,
                    CostingType == CostingTypes.Commercial
                        ? "JobTitle, JobClientCode AS Client, JobClientTitle AS ClientTitle"
                        : "ClientTitle");
                return dc.GetDataSet(sql, ref errors);
        }

        return null;
    }

    /// <summary>
    /// Server only. It returns one source's live postings with status and approval columns, newest
    /// first. employee 0 or less means all employees, and a default date leaves that bound open.
    /// </summary>
    public DataSet GetPastPostings(short employee, LiveTransaction.TransSourceEnum source, DateTime fromDate,
        DateTime toDate, ref bool errors)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                throw new NotSupportedException();

            case cslEnum.CallOriginEnum.Server:
                // {{0}} survives the $ interpolation as {0}, which the string.Format below fills.
                // Under Professional '' AS JobTitle keeps the same column set as Commercial.
                var sql =
                    $@"
SELECT t.[ID], t.[Date], t.EntryID, t.ParentEntryID, t.MainCode, ClientCode, {{0}}, t.Employee, t.EmployeeName, t.Source, t.SubCode, t.SubCodeDescription, t.WorkType, t.WorkTypeDescription, t.Memo, t.DocumentID, t.Hours, t.Charge, t.Billing, t.Cost, t.GrossAmount, t.VAT, ApprovalBy=t.UserPostingName, ApprovalDate=t.CreatedOn, StatusID, StatusColour, StatusDesc, StatusChangeDate 
FROM TransLive_V t 
WHERE t.csl_Company = {Number} AND t.Source = '{LiveTransaction.GetSourceText(source)}' ";
                if (employee > 0)
                    sql += "AND t.Employee = " + employee + " ";
                if (!fromDate.Equals(new DateTime()))
                    sql += "AND t.[Date] >= " + Convert.ToString(CslData.MakeDateTime(fromDate)) + " ";
                if (!toDate.Equals(new DateTime()))
                    sql += "AND t.[Date] <= " + Convert.ToString(CslData.MakeDateTime(toDate)) + " ";
                sql += " ORDER BY t.[Date] DESC";
                sql = string.Format(sql,
                    CostingType == CostingTypes.Commercial
                        ? " t.JobTitle, t.JobClientTitle AS ClientTitle "
                        : " '' AS JobTitle, t.ClientTitle ");
                return dc.GetDataSet(sql, ref errors);
        }

        return null;
    }

    /// <summary>
    /// Server only. It returns one employee's week of postings from timesheetStart up to but not
    /// including seven days later, grouped by code, sub-code, work type and memo, with Hours1 to
    /// Hours7 summed. An employee below 1 or a default start date sets errors and returns null.
    /// </summary>
    public DataSet GetPastTimesheets(short employee, DateTime timesheetStart, ref bool errors)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                throw new NotSupportedException();

            case cslEnum.CallOriginEnum.Server:
                if (employee < 1 || timesheetStart.Equals(new DateTime()))
                {
                    errors = true;
                    return null;
                }

                var sql = "SELECT [MainCode], {0}, " +
                          "[SubCode], [SubCodeDescription], " +
                          "[WorkType], [WorkTypeDescription], " +
                          "[Memo], SUM([Hours1]) AS [Hours1], SUM([Hours2]) AS [Hours2], SUM([Hours3]) AS [Hours3], SUM([Hours4]) AS [Hours4], SUM([Hours5]) AS [Hours5], SUM([Hours6]) AS [Hours6], SUM([Hours7]) AS [Hours7] " +
                          "FROM [TransLiveWeekly_V] " +
                          "WHERE [csl_Company] = " + Number + " ";
                sql += "AND [Date] >= " + Convert.ToString(CslData.MakeDateTime(timesheetStart)) +
                       " AND [Date] < " + Convert.ToString(CslData.MakeDateTime(timesheetStart.AddDays(7))) + " ";
                sql += "AND [Employee] = " + employee + " ";
                // {1} receives the same title columns as {0}, without aliases, because every
                // non-aggregated column must appear in GROUP BY.
                sql += " GROUP BY {1}, [MainCode], [SubCode], [SubCodeDescription], [WorkType], [WorkTypeDescription], [Memo] ";

                if (CostingType == CostingTypes.Commercial)
                {
                    sql = string.Format(sql,
                        " [JobTitle], [JobClientTitle] AS [ClientTitle] ",
                        " [JobTitle], [JobClientTitle] ");
                }
                else
                {
                    sql = string.Format(sql,
                        " '' AS [JobTitle], [ClientTitle] ",
                       " [ClientTitle] ");
                }
                
                
                return dc.GetDataSet(sql, ref errors);
        }

        return null;
    }

    /// <summary>
    /// Like GetJobsMainCodeLookup, but apportionment jobs are not excluded.
    /// </summary>
    public DataSet GetJobsMainCodeLookup_B(bool myClients, ref bool errors)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                throw new NotSupportedException();

            case cslEnum.CallOriginEnum.Server:
                var sqlBuilder = new System.Text.StringBuilder(
                    "SELECT DISTINCT j.Code, j.Title, j.ClientTitle, j.WorkType, w.Description AS WorkTypeDescription, j.InScope, j.Text1, j.Text4, j.Text5 " +
                    "FROM Jobs_V j " +
                    "LEFT OUTER JOIN WorkTypes w ON w.csl_Company = j.csl_Company AND w.Code = j.WorkType ");
                if (myClients)
                    sqlBuilder.Append(
                        "INNER JOIN Favourites AS f ON f.csl_Company = j.csl_Company AND f.MainCode = j.Code ");

                sqlBuilder.Append(
                    "WHERE j.csl_Company = " + Number + " " +
                    "AND j.Status = 0 " +
                    "ORDER BY j.Title");
                return dc.GetDataSet(sqlBuilder.ToString(), ref errors);
        }

        return null;
    }

    /// <summary>
    /// Like GetClientsMainCodeLookup, but apportionment clients are not excluded.
    /// </summary>
    public DataSet GetClientsMainCodeLookup_B(bool myClients, ref bool errors)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                throw new NotSupportedException();

            case cslEnum.CallOriginEnum.Server:
                var sqlBuilder = new System.Text.StringBuilder(
                    "SELECT c.Code, c.Title, c.WorkType, w.Description AS WorkTypeDescription, c.Text1, c.[CostCentreDescription], c.[Reference], c.[DepartmentName] " +
                    "FROM Clients_V c " +
                    "LEFT OUTER JOIN WorkTypes w ON w.csl_Company = c.csl_Company AND w.Code = c.WorkType ");
                if (myClients)
                    sqlBuilder.Append(
                        "INNER JOIN Favourites AS f ON f.csl_Company = c.csl_Company AND f.MainCode = c.Code ");

                sqlBuilder.Append(
                    "WHERE c.csl_Company = " + Number + " " +
                    "AND c.Status = 0 " +
                    "ORDER BY c.Title");
                return dc.GetDataSet(sqlBuilder.ToString(), ref errors);
        }

        return null;
    }

    /// <summary>
    /// Inserts a sales-ledger row with only code, title and status; Desktop sends the client as XML
    /// to TpWs.
    /// </summary>
    public bool AddClient(string code, Client newClient)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.AddClient(ToXml(), code, newClient.ToXml());

            case cslEnum.CallOriginEnum.Server:
                var errors = false;

                var sql =
                    "INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (" +
                    Number + ", " +
                    CslData.MakeStr(code, true) + ", " +
                    CslData.MakeStr(newClient.Title) + ", " +
                    Convert.ToByte(newClient.Status) +
                    ")";
                dc.ExecuteSQLStatement(sql, ref errors);
                return !errors;
        }

        return false;
    }

    /// <summary>
    /// This removes only the SalesLedger row; the related rows handled by MergeObjects_Server are
    /// not touched.
    /// </summary>
    public bool DeleteClient(string code)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.DeleteClient(ToXml(), code);

            case cslEnum.CallOriginEnum.Server:
                var errors = false;

                var sql = "DELETE FROM SalesLedger WHERE csl_Company = " + Number +
                          " AND Code = " + CslData.MakeStr(code);
                dc.ExecuteSQLStatement(sql, ref errors);
                return !errors;
        }

        return false;
    }

    /// <summary>
    /// The job's Description is stored as the CostLedger Title, and SalesCode links it to its
    /// client.
    /// </summary>
    public bool AddJob(string code, Job newJob)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.AddJob(ToXml(), code, newJob.ToXml());

            case cslEnum.CallOriginEnum.Server:
                var errors = false;

                var sql =
                    "INSERT INTO CostLedger (csl_Company, Code, Title, Status, SalesCode) VALUES (" +
                    Number + ", " +
                    CslData.MakeStr(code, true) + ", " +
                    CslData.MakeStr(newJob.Description) + ", " +
                    Convert.ToByte(newJob.Status) + ", " +
                    CslData.MakeStr(newJob.SalesCode, true) +
                    ")";
                dc.ExecuteSQLStatement(sql, ref errors);
                return !errors;
        }

        return false;
    }

    /// <summary>
    /// Inserts a CostDefaults row with its description, band and chargeable flag; no status is
    /// written.
    /// </summary>
    public bool AddCostDefault(string code, CostDefault newCostDefault)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.AddCostDefault(ToXml(), code, newCostDefault.ToXml());

            case cslEnum.CallOriginEnum.Server:
                var errors = false;

                var sql =
                    "INSERT INTO CostDefaults (csl_Company, Code, Description, Band, Chargeable) VALUES (" +
                    Number + ", " +
                    CslData.MakeStr(code, true) + ", " +
                    CslData.MakeStr(newCostDefault.Description) + ", " +
                    newCostDefault.Band + ", " +
                    CslData.MakeBool(newCostDefault.Chargeable) +
                    ")";
                dc.ExecuteSQLStatement(sql, ref errors);
                return !errors;
        }

        return false;
    }

    /// <summary>
    /// This deletes the CostDefaults row for the code within this company.
    /// </summary>
    public bool DeleteCostDefault(string code)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.DeleteCostDefault(ToXml(), code);

            case cslEnum.CallOriginEnum.Server:
                var errors = false;

                var sql = "DELETE FROM CostDefaults WHERE csl_Company = " + Number +
                          " AND Code = " + CslData.MakeStr(code);
                dc.ExecuteSQLStatement(sql, ref errors);
                return !errors;
        }

        return false;
    }

    /// <summary>
    /// Type and Status are always inserted as 0, whatever newWorkType holds.
    /// </summary>
    public bool AddWorkType(string code, WorkType newWorkType)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.AddWorkType(ToXml(), code, newWorkType.ToXml());

            case cslEnum.CallOriginEnum.Server:
                var errors = false;

                var sql =
                    "INSERT INTO WorkTypes (csl_Company, Code, Description, Band, Chargeable, Type, Status) VALUES (" +
                    Number + ", " +
                    CslData.MakeStr(code, true) + ", " +
                    CslData.MakeStr(newWorkType.Description) + ", " +
                    newWorkType.Band + ", " +
                    CslData.MakeBool(newWorkType.Chargeable) + ", " +
                    "0, 0)";
                dc.ExecuteSQLStatement(sql, ref errors);
                return !errors;
        }

        return false;
    }

    /// <summary>
    /// This deletes the WorkTypes row for the code within this company.
    /// </summary>
    public bool DeleteWorkType(string code)
    {
        switch (CalledFrom)
        {
            case cslEnum.CallOriginEnum.Desktop:
                return TpWs.DeleteWorkType(ToXml(), code);

            case cslEnum.CallOriginEnum.Server:
                var errors = false;

                var sql = "DELETE FROM WorkTypes WHERE csl_Company = " + Number +
                          " AND Code = " + CslData.MakeStr(code);
                dc.ExecuteSQLStatement(sql, ref errors);
                return !errors;
        }

        return false;
    }

    /// <summary>Determines whether an expense claim or a timesheet needs to be
    /// sent to a posting authority or not.</summary>
    /// <param name="source">A value from the POSTING_TRANS_SOURCE enum</param>
    /// <returns>True if posting authority needs to be referred to, else
    /// false</returns>
    public static bool ReferToPostingAuthority(LiveTransaction.TransSourceEnum source)
    {
        // Uses the running app's company, employee and user, not parameters. An expense claim, old
        // or new style, is referred when approval is required or the employee has an expense
        // authority, unless that authority is the current user. For example, authority 12 and
        // current user 12 gives false. A non-numeric UserNumber makes short.Parse throw.
        if (source == LiveTransaction.TransSourceEnum.ExpenseClaim ||
            source == LiveTransaction.TransSourceEnum.NewExpenseClaim)
        {
            if ((AppVars.ThisTpApp.CurrentTpCompany.ExpensesApprovalRequired ||
                 AppVars.ThisTpApp.CurrentEmployee.HasExpensePostingAuthority) &&
                AppVars.ThisTpApp.CurrentEmployee.ExpenseAuthority !=
                short.Parse(cslAppVars.ThisApp.CurrentUser.UserNumber))
                return true;
        }
        else if (source == LiveTransaction.TransSourceEnum.Timesheet &&
                 AppVars.ThisTpApp.CurrentEmployee.HasPostingAuthority &&
                 AppVars.ThisTpApp.CurrentEmployee.PostingAuthority !=
                 short.Parse(cslAppVars.ThisApp.CurrentUser.UserNumber))
            return true;

        return false;
    }
}
