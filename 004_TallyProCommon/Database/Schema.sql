-- TallyPro database schema (T-SQL): the tables, views, procedures and functions the code names, with the
-- columns its SQL reads or writes. Created by SqlServer.SqlServerFactory.CreateDatabase; batches end at GO.

CREATE TABLE [dbo].[Actions] (
    [csl_Company] smallint NOT NULL,
    [ToDo] bit,
    [UserNumber] int,
    [Number] int,
    [AppObject] nvarchar(255),
    [ActionDateTime] datetime,
    [Description] nvarchar(max),
    [ObjectCode] nvarchar(255),
    [Priority] int,
    [Type] nvarchar(255),
    [CustomQueryData] nvarchar(max),
    [Employee] int
)
GO
CREATE TABLE [dbo].[ActionTypes] (
    [csl_Company] smallint NOT NULL,
    [Id] int,
    [Description] nvarchar(max),
    [Source] nvarchar(255)
)
GO
CREATE TABLE [dbo].[ApportionmentActivity] (
    [csl_Company] smallint NOT NULL,
    [ApportionmentId] int,
    [Apportionment] nvarchar(255),
    [TransactionId] int
)
GO
CREATE TABLE [dbo].[ApportionmentLinks] (
    [csl_Company] smallint NOT NULL,
    [AcceptRoundingHit] bit,
    [MainCode] nvarchar(255),
    [Apportionment] nvarchar(255),
    [ID] int,
    [Value] int
)
GO
CREATE TABLE [dbo].[Apportionments] (
    [csl_Company] smallint NOT NULL,
    [Code] nvarchar(255),
    [Description] nvarchar(max),
    [Status] int
)
GO
CREATE TABLE [dbo].[Assignments] (
    [csl_Company] smallint NOT NULL,
    [_AssignmentKey] nvarchar(255),
    [AssignmentKey] nvarchar(255),
    [_csl_Company] nvarchar(255),
    [Baseline] nvarchar(255),
    [_Baseline] nvarchar(255),
    [Position] int,
    [_PositionKey] nvarchar(255),
    [StartDate] datetime,
    [EndDate] datetime
)
GO
CREATE TABLE [dbo].[CashLedger] (
    [csl_Company] smallint NOT NULL,
    [Code] nvarchar(255),
    [Balance] decimal(18, 2),
    [Title] nvarchar(255),
    [BalanceBF] decimal(18, 2),
    [NominalCode] nvarchar(255),
    [SortCode] nvarchar(255),
    [AccountNumber] nvarchar(255),
    PRIMARY KEY ([csl_Company], [Code])
)
GO
CREATE TABLE [dbo].[Categories] (
    [csl_Company] smallint NOT NULL,
    [Code] nvarchar(255),
    [Description] nvarchar(max),
    [AppObject] nvarchar(255),
    [Category] nvarchar(255)
)
GO
CREATE TABLE [dbo].[ChargeRates] (
    [csl_Company] smallint NOT NULL,
    [CostCode] nvarchar(255),
    [EmployeeNo] int,
    [Rate] decimal(18, 2)
)
GO
CREATE TABLE [dbo].[ClientContacts] (
    [csl_Company] smallint NOT NULL,
    [SalesCode] nvarchar(255),
    [FirstName] nvarchar(255),
    [LastName] nvarchar(255),
    [Number] int,
    [Salutation] nvarchar(255),
    [Position] int,
    [Email] nvarchar(255),
    [Telephone] nvarchar(255),
    [Mobile] nvarchar(255),
    [Initials] nvarchar(255),
    [Bool2] bit,
    [Bool1] bit,
    [Name] nvarchar(255)
)
GO
CREATE TABLE [dbo].[CostCentres] (
    [csl_Company] smallint NOT NULL,
    [Status] int,
    [Code] nvarchar(255)
)
GO
CREATE TABLE [dbo].[CostDefaultMappings] (
    [csl_Company] smallint NOT NULL,
    [Code] nvarchar(255),
    [MappedToAppObject] nvarchar(255),
    [MappedToCode] nvarchar(255),
    [CostingType] nvarchar(255)
)
GO
CREATE TABLE [dbo].[CostDefaults] (
    [csl_Company] smallint NOT NULL,
    [Code] nvarchar(255),
    [Description] nvarchar(max),
    [Band] int,
    [Chargeable] bit,
    [Status] int,
    [Restricted] bit,
    [Department] nvarchar(255),
    [WorkType] nvarchar(255)
)
GO
CREATE TABLE [dbo].[CostLedger] (
    [csl_Company] smallint NOT NULL,
    [Code] nvarchar(255),
    [SalesCode] nvarchar(255),
    [Status] int,
    [Provision] decimal(18, 2),
    [Title] nvarchar(255),
    [Text4] nvarchar(255),
    [Department] nvarchar(255),
    [CodeNum] nvarchar(255),
    [Balance] decimal(18, 2),
    [HoursBudget] decimal(18, 2),
    [CostBudget] decimal(18, 2),
    [BillingBudget] decimal(18, 2),
    [Partner] nvarchar(255),
    [Manager] nvarchar(255),
    [Category] nvarchar(255),
    [BalanceBF] decimal(18, 2),
    [Text1] nvarchar(255),
    [Text5] nvarchar(255),
    [WorkType] nvarchar(255),
    [DateBegan] datetime,
    [DateCompleted] datetime,
    [PreventNonChargeableTime] bit,
    [PreventChargeableTime] bit,
    [Apportionment] nvarchar(255),
    [InScope] bit,
    PRIMARY KEY ([csl_Company], [Code])
)
GO
CREATE TABLE [dbo].[CostSpecifics] (
    [csl_Company] smallint NOT NULL,
    [MainCode] nvarchar(255),
    [Code] nvarchar(255),
    [ID] int,
    [Description] nvarchar(max),
    [WorkType] nvarchar(255),
    [Notes] nvarchar(max),
    [Department] nvarchar(255),
    [Restricted] bit,
    [Status] int,
    [Band] int,
    [Chargeable] bit
)
GO
CREATE TABLE [dbo].[csl_Companies] (
    [csl_Company] smallint NOT NULL,
    [Name] nvarchar(255),
    [Code] nvarchar(255),
    [Email] nvarchar(255),
    [Address1] nvarchar(255),
    [Address2] nvarchar(255),
    [Address3] nvarchar(255),
    [PostTown] nvarchar(255),
    [County] nvarchar(255),
    [PostCode] nvarchar(255),
    [Country] nvarchar(255),
    [Telephone] nvarchar(255),
    [Fax] nvarchar(255),
    [Configured] bit,
    [UseGroups] bit,
    [HashPasswords] bit,
    [PasswordRegExRandomReset] bit,
    [PasswordRegEx] nvarchar(255),
    [SmtpServer] nvarchar(255),
    [VerCheckerErrorMsg] nvarchar(max)
)
GO
CREATE TABLE [dbo].[csl_Config] (
    [csl_Company] smallint NOT NULL,
    [Data] nvarchar(max),
    [Code] nvarchar(255)
)
GO
CREATE TABLE [dbo].[csl_DataFilters] (
    [csl_Company] smallint NOT NULL,
    [Name] nvarchar(255),
    [ID] int,
    [UserNumber] int,
    [DataField] nvarchar(255),
    [Value] nvarchar(255)
)
GO
CREATE TABLE [dbo].[csl_Overrides] (
    [csl_Company] smallint NOT NULL,
    [Code] nvarchar(255),
    [Text] nvarchar(max),
    [Text_P] nvarchar(max),
    [Text_A] nvarchar(max)
)
GO
CREATE TABLE [dbo].[csl_Reports] (
    [csl_Company] smallint NOT NULL,
    [ReportKey] int,
    [ReportXML] nvarchar(max),
    [ReportName] nvarchar(255),
    [ReportType] nvarchar(10),
    [ReportUser] int,
    [ReportAccesslevel] int,
    [ReportDataFilterID] nvarchar(255)
)
GO
CREATE TABLE [dbo].[csl_ReportsGenericAccessOverrides] (
    [csl_Company] smallint NOT NULL,
    [ReportKey] int,
    [ReportAccessLevel] int
)
GO
CREATE TABLE [dbo].[csl_UserAccessLevels] (
    [csl_Company] smallint NOT NULL,
    [AccessLevel] int,
    [Name] nvarchar(255),
    [Roles] nvarchar(255)
)
GO
CREATE TABLE [dbo].[csl_Users] (
    [csl_Company] smallint NOT NULL,
    [Number] int,
    [FirstName] nvarchar(255),
    [LastName] nvarchar(255),
    [LogCode] nvarchar(255),
    [Email] nvarchar(255),
    [LineManager] bit,
    [Password] nvarchar(255),
    [AccessLevel] int,
    [DataFilterID] int,
    [PasswordHashed] bit,
    [PrevLogin1] nvarchar(255),
    [PrevLogin2] nvarchar(255),
    [Mobile] nvarchar(255),
    [Name] nvarchar(255),
    [ExpensesPostingManager] int,
    [LockedOut] bit,
    [FailedLogins] int,
    [LastLogin] nvarchar(255),
    [Roles] nvarchar(255),
    [DesktopAccess] bit,
    PRIMARY KEY ([csl_Company], [Number])
)
GO
CREATE TABLE [dbo].[csl_AppStructure] (
    [csl_Company] smallint NULL,
    [Section] nvarchar(50) NOT NULL,
    [Data] nvarchar(max) NOT NULL
)
GO
CREATE TABLE [dbo].[csl_UIStrings] (
    [Code] nvarchar(255) NOT NULL PRIMARY KEY,
    [Text] nvarchar(max)
)
GO
CREATE TABLE [dbo].[csl_ErrorLog] (
    [CompanyCode] nvarchar(255),
    [UserCode] nvarchar(255),
    [ExceptionMsg] nvarchar(max),
    [AdditionalInfo] nvarchar(max),
    [ErrorDate] datetime,
    [CommandText] nvarchar(max),
    [Number] int
)
GO
CREATE TABLE [dbo].[csl_EventLog] (
    [csl_Company] smallint NOT NULL,
    [ID] int,
    [UserNumber] int,
    [Description] nvarchar(max),
    [Timestamp] datetime,
    [StartingPoint] nvarchar(255)
)
GO
CREATE TABLE [dbo].[csl_ChangeLog] (
    [csl_Company] smallint NOT NULL,
    [ID] int,
    [ChangeTimestamp] datetime,
    [ChangeType] int,
    [UserID] int,
    [AppObject] nvarchar(255),
    [AppObjectCode] nvarchar(255),
    [Description] nvarchar(max),
    [RecordID] int
)
GO
CREATE TABLE [dbo].[csl_ChangeLogDetail] (
    [csl_Company] smallint NOT NULL,
    [ChangeLogID] int,
    [ID] int,
    [Field] nvarchar(255),
    [LabelText] nvarchar(255),
    [OldValue] nvarchar(max),
    [OldDisplay] nvarchar(max),
    [NewValue] nvarchar(max),
    [NewDisplay] nvarchar(max)
)
GO
CREATE TABLE [dbo].[csl_AdvancedSearch] (
    [csl_Company] smallint NOT NULL,
    [GridDefinition] nvarchar(max),
    [UserNumber] int,
    [DataViewID] nvarchar(255)
)
GO
CREATE TABLE [dbo].[csl_Tagged] (
    [csl_Company] smallint NOT NULL,
    [UserNumber] int,
    [DataViewID] nvarchar(255),
    [ItemID] nvarchar(255)
)
GO
CREATE TABLE [dbo].[csl_DataExports] (
    [csl_Company] smallint NOT NULL,
    [Status] int,
    [ID] int,
    [UserNumber] int,
    [Title] nvarchar(255),
    [DateTime] datetime
)
GO
CREATE TABLE [dbo].[csl_DataExportDefinitions] (
    [csl_Company] smallint NOT NULL,
    [ID] int,
    [View] nvarchar(255),
    [Name] nvarchar(255),
    [AccessLevel] int,
    [Roles] nvarchar(255)
)
GO
CREATE TABLE [dbo].[csl_DataExportDefinitionConfigFilters] (
    [ConfigCode] nvarchar(255),
    [ConfigData] nvarchar(255),
    [DataExportDefinition] nvarchar(255)
)
GO
CREATE TABLE [dbo].[csl_ReportViews] (
    [csl_Company] smallint NOT NULL,
    [Name] nvarchar(255),
    [Description] nvarchar(max),
    [Landscape] bit,
    [CommandText] nvarchar(max),
    [ParamDataFormID] nvarchar(255),
    [ID] int
)
GO
CREATE TABLE [dbo].[csl_SavedReports] (
    [ID] int IDENTITY(1, 1),
    [csl_Company] smallint NOT NULL,
    [csl_User] int,
    [ReportID] nvarchar(255),
    [ReportType] int,
    [Name] nvarchar(255),
    [Parameters] nvarchar(max)
)
GO
CREATE TABLE [dbo].[DepartmentFilterMappings] (
    [csl_Company] smallint NOT NULL,
    [AppObject] nvarchar(255),
    [MainCode] nvarchar(255),
    [DepartmentCode] nvarchar(255),
    [DepMapping] nvarchar(255),
    [Code] nvarchar(255)
)
GO
CREATE TABLE [dbo].[Departments] (
    [csl_Company] smallint NOT NULL,
    [Name] nvarchar(255),
    [Code] nvarchar(255),
    [DepStatus] int,
    [Department] nvarchar(255),
    PRIMARY KEY ([csl_Company], [Code])
)
GO
CREATE TABLE [dbo].[Documents] (
    [csl_Company] smallint NOT NULL,
    [ObjectCode] nvarchar(255),
    [ID] int,
    [DocumentType] nvarchar(255),
    [DocumentContent] varbinary(max),
    [Code] nvarchar(255),
    [Author] nvarchar(255),
    [FileName] nvarchar(255),
    [Title] nvarchar(255),
    [Category] int DEFAULT 0,
    [Date] datetime,
    [Notes] nvarchar(max),
    PRIMARY KEY ([csl_Company], [ID])
)
GO
CREATE TABLE [dbo].[Employees] (
    [csl_Company] smallint NOT NULL,
    [Number] int,
    [FirstName] nvarchar(255),
    [LastName] nvarchar(255),
    [Status] int DEFAULT 0,
    [Department] nvarchar(255),
    [UserNumber] int,
    [PostingAuthority] int,
    [PostingDelegate] int,
    [Name] nvarchar(255),
    [ExpenseAuthority] int,
    [Initials] nvarchar(255),
    [EMail] nvarchar(255),
    [MinHours] decimal(18, 2),
    [StopwatchDate] datetime,
    [Text1] nvarchar(255),
    [PayrollNumber] nvarchar(255),
    [LastTimeSheet] nvarchar(255),
    [PostingOverride1] int,
    [Rate1] decimal(18, 2),
    [Rate2] decimal(18, 2),
    [Rate3] decimal(18, 2),
    [Rate4] decimal(18, 2),
    [Rate5] decimal(18, 2),
    [CostRate] decimal(18, 2),
    [Category] nvarchar(255),
    [HireDate] datetime,
    [StdHours] decimal(18, 2),
    [PostingOverride2] int,
    [PostingOverride3] int,
    [PostingOverride4] int,
    [PostingManager] int,
    [Manager] nvarchar(255),
    [Partner] nvarchar(255),
    [MileageRate] decimal(18, 2),
    [DepartmentCode] nvarchar(255),
    [tEmployee] int,
    [Restricted] bit,
    [LeaveDate] datetime,
    [PostingAuthorityFurtherEmails] int,
    [TimesheetSubmissionNotificationEmails] nvarchar(255),
    [JobLevelDepartmentCode] nvarchar(255),
    PRIMARY KEY ([csl_Company], [Number])
)
GO
CREATE TABLE [dbo].[ExpenseTypes] (
    [csl_Company] smallint NOT NULL,
    [CodeNum] nvarchar(255),
    [Expenses] nvarchar(255),
    [Code] nvarchar(255)
)
GO
CREATE TABLE [dbo].[Favourites] (
    [csl_Company] smallint NOT NULL,
    [Employee] int,
    [MainCode] nvarchar(255)
)
GO
CREATE TABLE [dbo].[FavouritesByAppObject] (
    [csl_Company] smallint NOT NULL,
    [Employee] int,
    [Code] nvarchar(255),
    [AppObject] nvarchar(255)
)
GO
CREATE TABLE [dbo].[InvoiceAllocations] (
    [csl_Company] smallint NOT NULL,
    [InvoiceID] int,
    [InvoiceType] int,
    [TransactionID] int,
    [Percentage] decimal(18, 4)
)
GO
CREATE TABLE [dbo].[InvoiceAllocations_Draft] (
    [csl_Company] smallint NOT NULL,
    [InvoiceDraftID] int,
    [TransactionID] int,
    [Percentage] decimal(18, 4)
)
GO
CREATE TABLE [dbo].[InvoiceLines] (
    [csl_Company] smallint NOT NULL,
    [ID] int,
    [InvoiceID] int,
    [LineOrder] int,
    [Memo] nvarchar(max),
    [Hours] decimal(18, 2),
    [NetValue] decimal(18, 2),
    [Tax1] decimal(18, 2),
    [Tax2] decimal(18, 2),
    [WriteOff] decimal(18, 2),
    [Accounts_Nominal] nvarchar(255),
    [Phase] int,
    [TaxCode] nvarchar(255),
    PRIMARY KEY ([csl_Company], [ID])
)
GO
CREATE TABLE [dbo].[InvoiceLines_Draft] (
    [csl_Company] smallint NOT NULL,
    [ID] int,
    [InvoiceDraftID] int,
    [LineOrder] int,
    [Memo] nvarchar(max),
    [Hours] decimal(18, 2),
    [NetValue] decimal(18, 2),
    [Tax1] decimal(18, 2),
    [Tax2] decimal(18, 2),
    [WriteOff] decimal(18, 2),
    [Accounts_Nominal] nvarchar(255),
    [Phase] int,
    [TaxCode] nvarchar(255),
    [AllocationTransactionID] int
)
GO
CREATE TABLE [dbo].[InvoiceParagraphs] (
    [csl_Company] smallint NOT NULL,
    [Name] nvarchar(255),
    [Memo] nvarchar(max),
    [Charge] decimal(18, 2),
    [TaxCode] nvarchar(255),
    [FinancialCode] nvarchar(255),
    [Code] nvarchar(255)
)
GO
CREATE TABLE [dbo].[Invoices] (
    [csl_Company] smallint NOT NULL,
    [ID] int,
    [Type] int,
    [InvoiceNumber] nvarchar(255),
    [InvoiceDate] datetime,
    [SalesCode] nvarchar(255),
    [CostCode] nvarchar(255),
    [OrderReference] nvarchar(255),
    [PaymentTerms] nvarchar(255),
    [InvoiceMemo] nvarchar(max),
    [DocumentID] int,
    [DateProduced] datetime,
    [ProducedBy] int,
    [InvoiceName] nvarchar(255),
    [InvoiceContact] nvarchar(255),
    [Address1] nvarchar(255),
    [Address2] nvarchar(255),
    [Address3] nvarchar(255),
    [PostTown] nvarchar(255),
    [County] nvarchar(255),
    [Postcode] nvarchar(255),
    [Country] nvarchar(255),
    [TaxNumber] nvarchar(255),
    [NetValue] decimal(18, 2),
    [Tax1] decimal(18, 2),
    [Tax2] decimal(18, 2),
    [WriteOff] decimal(18, 2),
    [Accounts_SalesCode] nvarchar(255),
    [Accounts_Nominal] nvarchar(255),
    [Exported] bit,
    [ExportedTimeStamp] datetime,
    [TaxCode] nvarchar(255),
    PRIMARY KEY ([csl_Company], [ID])
)
GO
CREATE TABLE [dbo].[Invoices_Draft] (
    [csl_Company] smallint NOT NULL,
    [ID] int,
    [Type] int,
    [InvoiceNumber] nvarchar(255),
    [InvoiceDate] datetime,
    [SalesCode] nvarchar(255),
    [CostCode] nvarchar(255),
    [OrderReference] nvarchar(255),
    [PaymentTerms] nvarchar(255),
    [InvoiceMemo] nvarchar(max),
    [DocumentID] int,
    [DateProduced] datetime,
    [ProducedBy] int,
    [InvoiceName] nvarchar(255),
    [InvoiceContact] nvarchar(255),
    [Address1] nvarchar(255),
    [Address2] nvarchar(255),
    [Address3] nvarchar(255),
    [PostTown] nvarchar(255),
    [County] nvarchar(255),
    [Postcode] nvarchar(255),
    [Country] nvarchar(255),
    [TaxNumber] nvarchar(255),
    [NetValue] decimal(18, 2),
    [Tax1] decimal(18, 2),
    [Tax2] decimal(18, 2),
    [WriteOff] decimal(18, 2),
    [Accounts_SalesCode] nvarchar(255),
    [Accounts_Nominal] nvarchar(255),
    [Exported] bit,
    [ExportedTimeStamp] datetime,
    [TaxCode] nvarchar(255),
    [AllocationOption] int
)
GO
CREATE TABLE [dbo].[NominalChart] (
    [csl_Company] smallint NOT NULL,
    [Code] nvarchar(255),
    [Description] nvarchar(max),
    [Level] int,
    [SignChange] bit,
    [BlankLines] int
)
GO
CREATE TABLE [dbo].[NominalLedger] (
    [csl_Company] smallint NOT NULL,
    [Code] nvarchar(255),
    [Balance] decimal(18, 2),
    [BalanceBF] decimal(18, 2),
    [Title] nvarchar(255),
    [Type] nvarchar(255),
    [ChartDebit] nvarchar(255),
    [ChartCredit] nvarchar(255),
    PRIMARY KEY ([csl_Company], [Code])
)
GO
CREATE TABLE [dbo].[PaymentTerms] (
    [csl_Company] smallint NOT NULL,
    [Title] nvarchar(255),
    [Code] nvarchar(255)
)
GO
CREATE TABLE [dbo].[Periods] (
    [csl_Company] smallint NOT NULL,
    [PYear] int,
    [Period] int,
    [ID] int,
    [ToDate] datetime,
    [Locked] bit,
    [Description] nvarchar(max),
    [FromDate] datetime,
    [FromPeriod] nvarchar(255),
    [ToPeriod] nvarchar(255),
    PRIMARY KEY ([csl_Company], [ID])
)
GO
CREATE TABLE [dbo].[PeriodValues] (
    [csl_Company] smallint NOT NULL,
    [AppObject] nvarchar(255),
    [Code] nvarchar(255),
    [PYear] int,
    [Period] int,
    [Value1] decimal(18, 2),
    [Value2] decimal(18, 2),
    [Value3] decimal(18, 2),
    [Value4] decimal(18, 2),
    [Value5] decimal(18, 2),
    [Value6] decimal(18, 2),
    [Value7] decimal(18, 2),
    [Value8] decimal(18, 2),
    [Value9] decimal(18, 2),
    [Value10] decimal(18, 2)
)
GO
CREATE TABLE [dbo].[PurchaseLedger] (
    [csl_Company] smallint NOT NULL,
    [Code] nvarchar(255),
    [Balance] decimal(18, 2),
    [Title] nvarchar(255),
    [ChequeNumber] nvarchar(255),
    [Payment] decimal(18, 2),
    [PaymentDate] datetime,
    [BalanceBF] decimal(18, 2),
    PRIMARY KEY ([csl_Company], [Code])
)
GO
CREATE TABLE [dbo].[QUARIZO_Employee_Audit] (
    [csl_Company] smallint,
    [ID] int,
    [Number] int,
    [Rate] decimal(18, 2),
    [RateId] int,
    [EffectiveDate] datetime,
    [JobTitle] nvarchar(255),
    [COP] nvarchar(255),
    [COPName] nvarchar(255),
    [JobFamily] nvarchar(255),
    [JobFamilyId] int,
    [JobRole] nvarchar(255),
    [JobRoleId] int,
    [JobLevel] nvarchar(255),
    [JobLevelId] int,
    [ContractedHours] decimal(18, 2),
    [DSPManager] nvarchar(255),
    [DepartmentCode] nvarchar(255),
    [EmploymentType] nvarchar(255),
    [ResourceType] nvarchar(255),
    [PayrollNumber] nvarchar(255),
    [ChangeCause] nvarchar(255),
    [UserNumber] int
)
GO
CREATE TABLE [dbo].[ResourcePlan] (
    [csl_Company] smallint NOT NULL,
    [Number] int,
    [ScheduleInfo] varbinary(max)
)
GO
CREATE TABLE [dbo].[SalesLedger] (
    [csl_Company] smallint NOT NULL,
    [Code] nvarchar(255),
    [Title] nvarchar(255),
    [Balance] decimal(18, 2),
    [Status] int,
    [Provision] decimal(18, 2),
    [BalanceBF] decimal(18, 2),
    [Address1] nvarchar(255),
    [Address2] nvarchar(255),
    [Address3] nvarchar(255),
    [PostTown] nvarchar(255),
    [County] nvarchar(255),
    [Country] nvarchar(255),
    [Email] nvarchar(255),
    [Postcode] nvarchar(255),
    [SmartAddress] nvarchar(max),
    [PreventNonChargeableTime] bit,
    [PreventChargeableTime] bit,
    [Apportionment] bit,
    [Telephone] nvarchar(255),
    [Fax] nvarchar(255),
    [Reference] nvarchar(255),
    [Accounts_SalesCode] nvarchar(255),
    [Accounts_Nominal] nvarchar(255),
    [ConDef] int,
    [Client] nvarchar(255),
    [Partner] nvarchar(255),
    [Manager] nvarchar(255),
    [Department] nvarchar(255),
    [Category] nvarchar(255),
    [Name] nvarchar(255),
    [Text1] nvarchar(255),
    [Text2] nvarchar(255),
    [Text3] nvarchar(255),
    [Text4] nvarchar(255),
    [Text5] nvarchar(255),
    [CostCentre] nvarchar(255),
    [WorkType] nvarchar(255),
    PRIMARY KEY ([csl_Company], [Code])
)
GO
CREATE TABLE [dbo].[SubCodeWorkTypeFilterMappings] (
    [csl_Company] smallint NOT NULL,
    [SubCode] nvarchar(255),
    [WorkType] nvarchar(255)
)
GO
CREATE TABLE [dbo].[Stages] (
    [csl_Company] smallint NOT NULL,
    [Code] nvarchar(255),
    [Stage] int,
    [Description] nvarchar(max),
    [AppObject] nvarchar(255)
)
GO
CREATE TABLE [dbo].[StandardDocuments] (
    [csl_Company] smallint NOT NULL,
    [Name] nvarchar(255),
    [DocumentContent] varbinary(max),
    [ID] int,
    [Type] nvarchar(255),
    [AppObject] nvarchar(255),
    [FileName] nvarchar(255),
    PRIMARY KEY ([csl_Company], [ID])
)
GO
CREATE TABLE [dbo].[Statuses] (
    [csl_Company] smallint NOT NULL,
    [Code] nvarchar(255),
    [Status] int,
    [Description] nvarchar(max)
)
GO
CREATE TABLE [dbo].[Stopwatch] (
    [csl_Company] smallint NOT NULL,
    [Employee] int,
    [EndTime] datetime,
    [MainCode] nvarchar(255),
    [ID] int,
    [Hours] decimal(18, 2),
    [StartTime] datetime,
    [WorkType] nvarchar(255),
    [filtWorkType] AS ([WorkType]),
    [SubCode] nvarchar(255),
    [Memo] nvarchar(max),
    [UserPosting] nvarchar(255),
    PRIMARY KEY ([csl_Company], [ID])
)
GO
CREATE TABLE [dbo].[TaxLedger] (
    [csl_Company] smallint NOT NULL,
    [Code] nvarchar(255),
    [Title] nvarchar(255),
    [Rate] decimal(18, 2)
)
GO
CREATE TABLE [dbo].[tp_Config] (
    [csl_Company] smallint NOT NULL,
    [Code] nvarchar(255),
    [Data] nvarchar(max)
)
GO
CREATE TABLE [dbo].[TransactionsArchive] (
    [csl_Company] smallint NOT NULL,
    [tMainCode] nvarchar(255)
)
GO
-- The target period the user picked for each negated posting (JournalID): the journal's rows are saved again without it.
CREATE TABLE [dbo].[TransactionsJournalPeriods] (
    [csl_Company] smallint NOT NULL,
    [JournalID] int,
    [Period] int
)
GO
CREATE TABLE [dbo].[TransactionsJournal] (
    [csl_Company] smallint NOT NULL,
    [EmployeeOrUser] int,
    [JournalID] int,
    [UserPosting] nvarchar(255),
    [ID] int,
    [Source] nvarchar(255),
    [tDate] datetime,
    [MainCode] nvarchar(255),
    [WorkType] nvarchar(255),
    [SubCode] nvarchar(255),
    [Memo] nvarchar(max),
    [tValue] decimal(18, 2),
    [tVATAmount] decimal(18, 2),
    [tVATCode] nvarchar(255),
    [tItemPrice] decimal(18, 2),
    [Hours] decimal(18, 2),
    [Category] nvarchar(255),
    [tCostPrice] decimal(18, 2),
    [IsBase] bit,
    [Charge] decimal(18, 2),
    [tBand] int,
    [Period] int
)
GO
CREATE TABLE [dbo].[TransactionsLive] (
    [csl_Company] smallint NOT NULL,
    [tSource] nvarchar(255),
    [tValue1] decimal(18, 2),
    [tPeriod] int,
    [tYear] int,
    [tMainCode] nvarchar(255),
    [tID] int,
    [tLedger] nvarchar(1),
    [tBatch] int,
    [tPost] int,
    [tValue5] decimal(18, 2),
    [tDate] datetime,
    [tValue3] decimal(18, 2),
    [tConsolidation] int,
    [tLevel1] int,
    [tLevel2] int,
    [tReference] nvarchar(255),
    [tBool] bit,
    [tValue2] decimal(18, 2),
    [tNomCode] nvarchar(255),
    [DocumentID] int,
    [aID] int,
    [tEmployee] int,
    [tValue4] decimal(18, 2),
    [tMemo] nvarchar(max),
    [tUser] int,
    [tText3] nvarchar(255),
    [tVAT] decimal(18, 2),
    [EntryID] int,
    [tText2] nvarchar(255),
    [tText4] nvarchar(255),
    [tBand] nvarchar(255),
    [tCostPrice] decimal(18, 2),
    [tCategory] nvarchar(255),
    [JournalID] int,
    [tSubCode] nvarchar(255),
    [Month1_Actual] decimal(18, 2),
    [Month2_Actual] decimal(18, 2),
    [Month3_Actual] decimal(18, 2),
    [Month4_Actual] decimal(18, 2),
    [Month5_Actual] decimal(18, 2),
    [Month6_Actual] decimal(18, 2),
    [Month7_Actual] decimal(18, 2),
    [Month8_Actual] decimal(18, 2),
    [Month9_Actual] decimal(18, 2),
    [Month10_Actual] decimal(18, 2),
    [Month11_Actual] decimal(18, 2),
    [Month12_Actual] decimal(18, 2),
    [tValue6] decimal(18, 2),
    [ParentEntryID] int,
    PRIMARY KEY ([csl_Company], [tID])
)
GO
CREATE TABLE [dbo].[TransactionsPosting] (
    [csl_Company] smallint NOT NULL,
    [tID] int,
    [tUser] int,
    [tSource] nvarchar(255),
    [Date] datetime,
    [CashCode] nvarchar(255),
    [Line] int,
    [Ledger] nvarchar(255),
    [Code] nvarchar(255),
    [Title] nvarchar(255),
    [Reference] nvarchar(255),
    [Memo] nvarchar(max),
    [Gross] decimal(18, 2),
    [VAT] decimal(18, 2),
    [Net] decimal(18, 2),
    [NominalCode] nvarchar(255),
    [CostCode] nvarchar(255)
)
GO
CREATE TABLE [dbo].[TransactionsStatusChangeLog] (
    [ID] int IDENTITY(1, 1),
    [csl_Company] smallint NOT NULL,
    [EntryID] int,
    [StatusID] int,
    [UserNumber] int
)
GO
CREATE TABLE [dbo].[TransactionsStatuses] (
    [csl_Company] smallint NOT NULL,
    [ID] int,
    [Source] nvarchar(255),
    [Name] nvarchar(255)
)
GO
CREATE TABLE [dbo].[TransactionsTemp] (
    [csl_Company] smallint NOT NULL,
    [EmployeeOrUser] int,
    [ID] int,
    [Source] nvarchar(255),
    [MainCode] nvarchar(255),
    [tDate] datetime,
    [tValue] decimal(18, 2),
    [WorkType] nvarchar(255),
    [filtWorkType] AS ([WorkType]),
    [Memo] nvarchar(max),
    [UserPosting] nvarchar(255),
    [SubCode] nvarchar(255),
    [Hours] decimal(18, 2),
    [Employee] int,
    [Category] nvarchar(255),
    [tVATAmount] decimal(18, 2),
    [tVATCode] nvarchar(255),
    [tItemPrice] decimal(18, 2),
    [tCostPrice] decimal(18, 2),
    [DocumentID] int,
    [AddDocument] nvarchar(255),
    [DeleteDocument] nvarchar(255),
    [EntryID] int,
    [ErrorInfo] nvarchar(max)
)
GO
CREATE TABLE [dbo].[TransactionsTempArchive] (
    [csl_Company] smallint NOT NULL,
    [EmployeeOrUser] int,
    [ID] int,
    [UserPosting] nvarchar(255),
    [Source] nvarchar(255),
    [tDate] datetime,
    [MainCode] nvarchar(255),
    [WorkType] nvarchar(255),
    [SubCode] nvarchar(255),
    [Memo] nvarchar(max),
    [tValue] decimal(18, 2),
    [ErrorInfo] nvarchar(max),
    [Hours] decimal(18, 2),
    [tVATAmount] decimal(18, 2),
    [tVATCode] nvarchar(255),
    [tCostPrice] decimal(18, 2),
    [tItemPrice] decimal(18, 2),
    [Category] nvarchar(255),
    [DocumentID] int,
    [AddDocument] nvarchar(255),
    [DeleteDocument] nvarchar(255),
    [EntryID] int,
    [AdditionalInfo] nvarchar(max)
)
GO
CREATE TABLE [dbo].[TransactionsTime] (
    [csl_Company] smallint NOT NULL,
    [Employee] int,
    [ID] int,
    [StartDate] datetime,
    [EndDate] datetime,
    [UserPosting] nvarchar(255),
    [ClientCode] nvarchar(255),
    [MainCode] nvarchar(255),
    [SubCode] nvarchar(255),
    [WorkType] nvarchar(255),
    [Memo] nvarchar(max),
    [Subject] nvarchar(255)
)
GO
CREATE TABLE [dbo].[TransactionsWeekly] (
    [csl_Company] smallint NOT NULL,
    [Employee] int,
    [ID] int,
    [MainCode] nvarchar(255),
    [StartDate] datetime,
    [Hours1] decimal(18, 2),
    [Hours2] decimal(18, 2),
    [Hours3] decimal(18, 2),
    [Hours4] decimal(18, 2),
    [Hours6] decimal(18, 2),
    [Hours7] decimal(18, 2),
    [Hours5] decimal(18, 2),
    [UserPosting] nvarchar(255),
    [SubCode] nvarchar(255),
    [Memo] nvarchar(max),
    [WorkType] nvarchar(255),
    [Hours1Memo] nvarchar(255),
    [Hours2Memo] nvarchar(255),
    [Hours3Memo] nvarchar(255),
    [Hours4Memo] nvarchar(255),
    [Hours5Memo] nvarchar(255),
    [Hours6Memo] nvarchar(255),
    [Hours7Memo] nvarchar(255)
)
GO
CREATE TABLE [dbo].[TransactionsELVIFEN] (
    [Date] datetime,
    [Hours_quantity] decimal(18, 2),
    [Employee_Number] int,
    [Customer_Code] nvarchar(255),
    [Project_Code] nvarchar(255),
    [Memo] nvarchar(max),
    [Activity_Code] nvarchar(255),
    [ImportFileRowIndex] int
)
GO
CREATE TABLE [dbo].[TransactionsPELSAFEN] (
    [Company] nvarchar(255),
    [Calendar_Year] int,
    [Calendar_Month] int,
    [Submitter] nvarchar(255),
    [First_Name] nvarchar(255),
    [Last_Name] nvarchar(255),
    [Email_Address] nvarchar(255),
    [Payroll_ID] nvarchar(255),
    [Count_Total_Incidents] int,
    [Count_Sev_1_3] int,
    [Count_Sev_4_5] int,
    [Total_Time] decimal(18, 2),
    [Time_Sev_1_3] decimal(18, 2),
    [Time_Sev_4_5] decimal(18, 2),
    [Date] datetime
)
GO
CREATE TABLE [dbo].[WBSAllocations] (
    [csl_Company] smallint NOT NULL,
    [_AllocationKey] nvarchar(255),
    [AllocationKey] nvarchar(255),
    [_csl_Company] nvarchar(255),
    [Position] int,
    [_PositionKey] nvarchar(255),
    [WBS] nvarchar(255),
    [_WBSKey] nvarchar(255),
    [Baseline] nvarchar(255),
    [_Baseline] nvarchar(255),
    [StartDate] datetime,
    [EndDate] datetime
)
GO
CREATE TABLE [dbo].[WorkflowActuals] (
    [csl_Company] smallint NOT NULL,
    [ActualsKey] int,
    [AppObject] nvarchar(255),
    [ObjectKey] nvarchar(255),
    [WorkflowCode] nvarchar(255),
    [ActualUser] int,
    [ActualDate] datetime,
    [Comments] nvarchar(max),
    [Phase] int,
    [Description] nvarchar(max),
    [DateDue] datetime,
    [AnticipatedAction] nvarchar(255),
    [Action] nvarchar(255)
)
GO
CREATE TABLE [dbo].[WorkflowPhases] (
    [csl_Company] smallint NOT NULL,
    [Phase] int,
    [AppObject] nvarchar(255),
    [WorkflowCode] nvarchar(255),
    [Description] nvarchar(max),
    [PeriodType] nvarchar(255),
    [PeriodLength] int,
    [DefaultUser] int,
    [ActionType] nvarchar(255),
    [PhaseOnAccept] int,
    [PhaseOnReject] int,
    [EmailOnAccept] nvarchar(255),
    [EmailOnReject] nvarchar(255),
    [ActionOnAccept] nvarchar(255),
    [ActionOnReject] nvarchar(255),
    [PhaseKey] int
)
GO
CREATE TABLE [dbo].[Workflows] (
    [csl_Company] smallint NOT NULL,
    [Name] nvarchar(255),
    [Code] nvarchar(255),
    [AppObject] nvarchar(255),
    [WorkflowType] int
)
GO
CREATE TABLE [dbo].[WorkTypes] (
    [csl_Company] smallint NOT NULL,
    [Code] nvarchar(255),
    [Description] nvarchar(max),
    [Chargeable] bit,
    [Status] int,
    [Band] int,
    [Type] nvarchar(255),
    [Department] nvarchar(255),
    [Restricted] bit,
    [ChargeRate] decimal(18, 2),
    [WorkType] nvarchar(255),
    PRIMARY KEY ([csl_Company], [Code])
)
GO
CREATE TABLE [dbo].[Years] (
    [csl_Company] smallint NOT NULL,
    [PYear] int,
    [MaxPeriods] int,
    [Description] nvarchar(max),
    [ToDate] datetime,
    [FromDate] datetime,
    [Locked] bit
)
GO

-- Views
-- Tables only the procedures below read or write.
CREATE TABLE [dbo].[QUARIZO_ExpenseClaimExports] (
    [ID] int,
    [ReportDate] datetime,
    [ReportVersion] int,
    [UserNumber] int
)
GO
CREATE TABLE [dbo].[QUARIZO_ExpenseClaimExportData] (
    [ExportID] int,
    [csl_Company] smallint NOT NULL,
    [EntryID] int
)
GO
CREATE TABLE [dbo].[ExpenseTypeRates] (
    [csl_Company] smallint NOT NULL,
    [Code] nvarchar(255),
    [EffectiveDate] datetime,
    [Rate] decimal(18, 4)
)
GO
CREATE TABLE [dbo].[csl_ReportViewOutputs] (
    [csl_Company] smallint NOT NULL,
    [UserNumber] int,
    [ReportViewID] int,
    [ReportOutputTypeID] int,
    [Sequence] int
)
GO
CREATE VIEW [dbo].[AdvancedEmployeeRates_V] AS
SELECT NULL AS [Value],
    b.[Number],
    b.[csl_Company]
FROM [dbo].[Employees] b
GO
CREATE VIEW [dbo].[ApportionmentLinks_V] AS
SELECT b.[Value],
    b.[Apportionment],
    b.[csl_Company],
    b.[MainCode],
    b.[AcceptRoundingHit],
    (SELECT j.[Title] FROM [CostLedger] j WHERE j.[csl_Company] = b.[csl_Company] AND j.[Code] = b.[MainCode]) AS [JobTitle],
    NULL AS [JobClientTitle],
    NULL AS [ClientTitle]
FROM [dbo].[ApportionmentLinks] b
GO
CREATE VIEW [dbo].[Clients_V] AS
SELECT b.[Code],
    b.[Title],
    b.[WorkType],
    NULL AS [CategoryDescription],
    NULL AS [PartnerName],
    NULL AS [ManagerName],
    b.[PostTown],
    b.[Text1],
    NULL AS [CostCentreDescription],
    NULL AS [DepartmentName],
    b.[Reference],
    b.[csl_Company],
    NULL AS [SalesCode],
    b.[Status],
    b.[Email],
    NULL AS [Apportionment],
    CASE WHEN EXISTS (SELECT 1 FROM [CostLedger] j WHERE j.[csl_Company] = b.[csl_Company] AND j.[SalesCode] = b.[Code] AND j.[Status] = 0) THEN 'True' ELSE 'False' END AS [HasLiveJobs]
FROM [dbo].[SalesLedger] b
GO
CREATE VIEW [dbo].[CostSpecifics_V] AS
SELECT b.[Code],
    b.[ID],
    b.[Description],
    b.[WorkType],
    b.[csl_Company],
    b.[MainCode],
    b.[Status],
    NULL AS [EX_AllowPrePopulate],
    NULL AS [EX_RateLocked],
    NULL AS [EX_AllowVAT]
FROM [dbo].[CostSpecifics] b
GO
CREATE VIEW [dbo].[csl_Users_V] AS
SELECT b.[Number],
    b.[FirstName] + N' ' + b.[LastName] AS [FullName],
    b.[csl_Company],
    b.[LineManager],
    b.[ExpensesPostingManager]
FROM [dbo].[csl_Users] b
GO
CREATE VIEW [dbo].[Departments_V] AS
SELECT b.[csl_Company], b.[Code], b.[Name], NULL AS [Partner], NULL AS [Manager], b.[DepStatus]
FROM [dbo].[Departments] b
GO
CREATE VIEW [dbo].[DepartmentFilterMappings_S_V] AS
SELECT m.[csl_Company], m.[Code] AS [ClientCode], d.[Code] AS [DepartmentCode], d.[Name] AS [DepartmentName],
    CASE WHEN EXISTS (SELECT 1 FROM [dbo].[DepartmentFilterMappings] f WHERE f.[csl_Company] = m.[csl_Company] AND f.[AppObject] = N'S' AND f.[MainCode] = m.[Code] AND f.[DepartmentCode] = d.[Code]) THEN 1 ELSE 0 END AS [Enabled]
FROM [dbo].[SalesLedger] m INNER JOIN [dbo].[Departments] d ON d.[csl_Company] = m.[csl_Company]
GO
CREATE VIEW [dbo].[DepartmentFilterMappings_C_V] AS
SELECT m.[csl_Company], m.[Code] AS [JobCode], d.[Code] AS [DepartmentCode], d.[Name] AS [DepartmentName],
    CASE WHEN EXISTS (SELECT 1 FROM [dbo].[DepartmentFilterMappings] f WHERE f.[csl_Company] = m.[csl_Company] AND f.[AppObject] = N'C' AND f.[MainCode] = m.[Code] AND f.[DepartmentCode] = d.[Code]) THEN 1 ELSE 0 END AS [Enabled]
FROM [dbo].[CostLedger] m INNER JOIN [dbo].[Departments] d ON d.[csl_Company] = m.[csl_Company]
GO
CREATE VIEW [dbo].[Employees_V] AS
SELECT b.[StdHours],
    b.[LastTimeSheet],
    b.[Number],
    b.[UserNumber],
    b.[FirstName] + N' ' + b.[LastName] AS [FullName],
    b.[PostingDelegate],
    NULL AS [UserCanEditTimesheet],
    b.[PostingAuthority],
    b.[ExpenseAuthority],
    b.[csl_Company],
    b.[Status],
    b.[Initials],
    b.[JobLevelDepartmentCode],
    b.[Department],
    b.[MinHours],
    b.[HireDate],
    b.[LeaveDate],
    b.[Rate1],
    b.[Rate2],
    b.[Rate3],
    b.[Rate4],
    b.[Rate5],
    CASE WHEN EXISTS (SELECT 1 FROM [Stopwatch] w WHERE w.[csl_Company] = b.[csl_Company] AND w.[Employee] = b.[Number]) THEN 1 ELSE 0 END AS [HasStopwatchPostings],
    b.[StopwatchDate],
    b.[EMail] AS [Email],
    b.[CostRate],
    b.[PostingAuthorityFurtherEmails],
    b.[TimesheetSubmissionNotificationEmails],
    b.[MileageRate],
    b.[FirstName] + N' ' + b.[LastName] + N' (' + CAST(b.[Number] AS nvarchar(10)) + N')' AS [FullNameWithUID]
FROM [dbo].[Employees] b
GO
CREATE VIEW [dbo].[ExpenseTypes_V] AS
SELECT b.[Code],
    b.[Expenses],
    b.[Expenses] AS [Description],
    b.[csl_Company]
FROM [dbo].[ExpenseTypes] b
GO
CREATE VIEW [dbo].[Invoices_V] AS
SELECT b.*, NULL AS [Department]
FROM [dbo].[Invoices] b
GO
CREATE VIEW [dbo].[InvoicesAndDrafts_V] AS
SELECT b.[csl_Company], b.[ID], b.[InvoiceNumber], b.[Exported], b.[DocumentID], b.[SalesCode], b.[InvoiceDate], CAST(0 AS bit) AS [Draft]
FROM [dbo].[Invoices] b
UNION ALL
SELECT d.[csl_Company], d.[ID], d.[InvoiceNumber], d.[Exported], d.[DocumentID], d.[SalesCode], d.[InvoiceDate], CAST(1 AS bit) AS [Draft]
FROM [dbo].[Invoices_Draft] d
GO
-- The to-do list: each action with RefersTo, the title (or name) of the client, job, contact, employee, bank account or supplier it is for.
CREATE VIEW [dbo].[ToDo_V] AS
SELECT a.*, CASE a.[AppObject]
    WHEN N'S' THEN (SELECT s.[Title] FROM [dbo].[SalesLedger] s WHERE s.[csl_Company] = a.[csl_Company] AND s.[Code] = a.[ObjectCode])
    WHEN N'C' THEN (SELECT c.[Title] FROM [dbo].[CostLedger] c WHERE c.[csl_Company] = a.[csl_Company] AND c.[Code] = a.[ObjectCode])
    WHEN N'O' THEN (SELECT o.[FirstName] + N' ' + o.[LastName] FROM [dbo].[ClientContacts] o WHERE o.[csl_Company] = a.[csl_Company] AND o.[Number] = a.[ObjectCode])
    WHEN N'T' THEN (SELECT e.[FirstName] + N' ' + e.[LastName] FROM [dbo].[Employees] e WHERE e.[csl_Company] = a.[csl_Company] AND e.[Number] = a.[ObjectCode])
    WHEN N'B' THEN (SELECT k.[Title] FROM [dbo].[CashLedger] k WHERE k.[csl_Company] = a.[csl_Company] AND k.[Code] = a.[ObjectCode])
    WHEN N'P' THEN (SELECT p.[Title] FROM [dbo].[PurchaseLedger] p WHERE p.[csl_Company] = a.[csl_Company] AND p.[Code] = a.[ObjectCode])
    END AS [RefersTo]
FROM [dbo].[Actions] a
GO
CREATE VIEW [dbo].[Invoices_V2] AS
SELECT b.*, CASE WHEN b.[Type] = 2 THEN 'Credit Note' ELSE 'Invoice' END AS [InvoiceType]
FROM [dbo].[Invoices] b
GO
CREATE VIEW [dbo].[Invoices_StandardDocument_V] AS
SELECT b.[csl_Company], b.[ID], b.[Type], b.[InvoiceNumber], b.[InvoiceDate], b.[OrderReference], b.[CostCode], b.[SalesCode],
    c.[Title] AS [CostTitle], b.[InvoiceContact], b.[InvoiceName], b.[Address1], b.[Address2], b.[Address3], b.[PostTown], b.[County],
    b.[Postcode], b.[Country], b.[TaxNumber] AS [VATNumber], b.[InvoiceMemo] AS [InvoiceMessage], b.[NetValue], b.[TaxCode], b.[Tax1], b.[Tax2],
    CAST(ISNULL(b.[NetValue], 0) + ISNULL(b.[Tax1], 0) + ISNULL(b.[Tax2], 0) AS decimal(18, 2)) AS [GrossValue], s.[Reference]
FROM [dbo].[Invoices] b
LEFT JOIN [dbo].[CostLedger] c ON c.[csl_Company] = b.[csl_Company] AND c.[Code] = b.[CostCode]
LEFT JOIN [dbo].[SalesLedger] s ON s.[csl_Company] = b.[csl_Company] AND s.[Code] = b.[SalesCode]
GO
CREATE VIEW [dbo].[InvoiceLines_StandardDocument_V] AS
SELECT b.[csl_Company], b.[InvoiceID], b.[ID], b.[Memo], b.[Hours], b.[NetValue], b.[TaxCode], b.[Tax1], b.[Tax2],
    CAST(ISNULL(b.[NetValue], 0) + ISNULL(b.[Tax1], 0) + ISNULL(b.[Tax2], 0) AS decimal(18, 2)) AS [GrossValue]
FROM [dbo].[InvoiceLines] b
GO
CREATE VIEW [dbo].[Invoices_Export_KashFlow_SL_V] AS
SELECT b.[csl_Company], b.[InvoiceNumber], CASE WHEN b.[Type] = 2 THEN 'Credit Note' ELSE 'Invoice' END AS [InvoiceType], b.[InvoiceDate], b.[SalesCode],
    (SELECT s.[Title] FROM [SalesLedger] s WHERE s.[csl_Company] = b.[csl_Company] AND s.[Code] = b.[SalesCode]) AS [SalesTitle], b.[InvoiceMemo], b.[NetValue],
    b.[NetValue] AS [LineRate], 1 AS [LineQuantity], b.[Tax1] AS [LineVatAmount], b.[NetValue] + b.[Tax1] AS [GrossValue], b.[Accounts_Nominal], b.[TaxCode],
    b.[OrderReference], b.[Exported], b.[ExportedTimeStamp]
FROM [dbo].[Invoices] b
GO
-- Invoice exports, multi line: one row per invoice line, with its invoice's header.
CREATE VIEW [dbo].[Invoices_L_V] AS
SELECT b.[csl_Company], b.[Type], CASE WHEN b.[Type] = 2 THEN 'Credit Note' ELSE 'Invoice' END AS [InvoiceType], b.[InvoiceNumber], b.[InvoiceDate], b.[SalesCode], b.[CostCode],
    b.[OrderReference], b.[PaymentTerms], b.[DateProduced], b.[ProducedBy], b.[InvoiceName], b.[InvoiceContact], b.[Address1], b.[Address2], b.[Address3], b.[PostTown],
    b.[County], b.[Postcode], b.[Country], b.[TaxNumber], ISNULL(l.[TaxCode], b.[TaxCode]) AS [TaxCode], l.[Tax1], l.[Tax2], l.[NetValue], b.[Accounts_SalesCode],
    ISNULL(l.[Accounts_Nominal], b.[Accounts_Nominal]) AS [Accounts_Nominal], NULL AS [Department], l.[Memo] AS [InvoiceMemo], l.[LineOrder]
FROM [dbo].[Invoices] b JOIN [dbo].[InvoiceLines] l ON l.[csl_Company] = b.[csl_Company] AND l.[InvoiceID] = b.[ID]
GO
CREATE VIEW [dbo].[Invoices_Export_KashFlow_ML_V] AS
SELECT b.[csl_Company], b.[InvoiceNumber], CASE WHEN b.[Type] = 2 THEN 'Credit Note' ELSE 'Invoice' END AS [InvoiceType], b.[InvoiceDate], b.[SalesCode],
    (SELECT s.[Title] FROM [SalesLedger] s WHERE s.[csl_Company] = b.[csl_Company] AND s.[Code] = b.[SalesCode]) AS [SalesTitle], l.[Memo] AS [InvoiceMemo], l.[NetValue],
    l.[NetValue] AS [LineRate], 1 AS [LineQuantity], l.[Tax1] AS [LineVatAmount], l.[NetValue] + l.[Tax1] AS [GrossValue], ISNULL(l.[Accounts_Nominal], b.[Accounts_Nominal]) AS [Accounts_Nominal],
    ISNULL(l.[TaxCode], b.[TaxCode]) AS [TaxCode], b.[OrderReference], b.[Exported], b.[ExportedTimeStamp]
FROM [dbo].[Invoices] b JOIN [dbo].[InvoiceLines] l ON l.[csl_Company] = b.[csl_Company] AND l.[InvoiceID] = b.[ID]
GO
CREATE VIEW [dbo].[Jobs_V] AS
SELECT b.[Title],
    b.[Text4],
    b.[DateBegan],
    b.[DateCompleted],
    b.[Status],
    b.[SalesCode],
    (SELECT s.[Title] FROM [SalesLedger] s WHERE s.[csl_Company] = b.[csl_Company] AND s.[Code] = b.[SalesCode]) AS [ClientTitle],
    b.[PreventNonChargeableTime],
    b.[PreventChargeableTime],
    b.[csl_Company],
    b.[Code],
    b.[WorkType],
    NULL AS [CategoryDescription],
    NULL AS [PartnerName],
    NULL AS [ManagerName],
    b.[InScope],
    b.[Text1],
    b.[Text5],
    b.[Apportionment]
FROM [dbo].[CostLedger] b
GO
CREATE VIEW [dbo].[QUARIZO_Employee_Audit_Feed_V] AS
SELECT e.[csl_Company], e.[Number], ISNULL(e.[StdHours], 0) AS [ContractedHours], e.[PostingManager] AS [DSPManager], e.[Category] AS [ResourceType], e.[Category] AS [EmploymentType], e.[PayrollNumber], e.[JobLevelDepartmentCode] AS [COP], d.[Name] AS [COPName], NULL AS [JobFamily], NULL AS [JobRole], NULL AS [JobLevelId], NULL AS [JobLevel], NULL AS [JobTitle]
FROM [dbo].[Employees] e LEFT JOIN [dbo].[Departments] d ON d.[csl_Company] = e.[csl_Company] AND d.[Code] = e.[JobLevelDepartmentCode]
GO
CREATE VIEW [dbo].[QUARIZO_Employee_Audit_RateFinder_V] AS
SELECT r.[csl_Company], r.[Number], r.[Value], NULL AS [JobTitle], e.[JobLevelDepartmentCode] AS [DepartmentCode], NULL AS [DepartmentName], NULL AS [JobFamilyName], NULL AS [JobRoleName], NULL AS [JobLevelName], NULL AS [JobLevelId], NULL AS [EffectiveDate]
FROM [dbo].[AdvancedEmployeeRates_V] r JOIN [dbo].[Employees] e ON e.[csl_Company] = r.[csl_Company] AND e.[Number] = r.[Number]
GO
-- The Welnetix HR import cache (TpApp.ImportWelnetixData replaces it with the sheet's columns) and its grid, DTV_WelnetixImport.
CREATE TABLE [dbo].[zzImp_QUARIZO_Welnetix] ([PayrollNumber] int, [FirstName] nvarchar(200), [LastName] nvarchar(200), [ContractedHours] float, [Manager] int, [EmploymentType] nvarchar(200), [Job] nvarchar(200))
GO
CREATE VIEW [dbo].[QUARIZO_WelnetixImport_V] AS
SELECT c.[csl_Company], w.[PayrollNumber], w.[FirstName], w.[LastName], w.[ContractedHours], w.[Manager], w.[EmploymentType], w.[Job],
    CASE WHEN e.[Number] IS NULL OR ISNULL(e.[StdHours], 0) <> ISNULL(w.[ContractedHours], 0) OR ISNULL(e.[PostingManager], 0) <> ISNULL(w.[Manager], 0)
        OR ISNULL(e.[Category], N'') <> ISNULL(w.[EmploymentType], N'') OR ISNULL(e.[JobLevelDepartmentCode], N'') <> ISNULL(w.[Job], N'') THEN 1 ELSE 0 END AS [ActionRequired]
FROM [dbo].[zzImp_QUARIZO_Welnetix] w CROSS JOIN [dbo].[csl_Companies] c
LEFT JOIN [dbo].[Employees] e ON e.[csl_Company] = c.[csl_Company] AND e.[PayrollNumber] = CAST(CAST(w.[PayrollNumber] AS int) AS nvarchar(255))
GO
CREATE VIEW [dbo].[QUARIZO_ExpenseClaimExportData_EmployeeSummary_V] AS
SELECT d.[ExportID], d.[csl_Company], d.[EntryID], e.[PayrollNumber], e.[FirstName], e.[EMail] AS [Email],
    l.[tMainCode] AS [ExpenseType], l.[tSubCode] AS [ExpenseSubType], l.[tValue1] AS [ClaimAmount],
    (SELECT SUM(l2.[tValue1]) FROM [dbo].[QUARIZO_ExpenseClaimExportData] d2 JOIN [dbo].[TransactionsLive] l2 ON l2.[csl_Company] = d2.[csl_Company] AND l2.[EntryID] = d2.[EntryID]
        WHERE d2.[ExportID] = d.[ExportID] AND l2.[csl_Company] = l.[csl_Company] AND l2.[tEmployee] = l.[tEmployee]) AS [ExportTotal],
    DATEADD(day, -DAY(x.[ReportDate]), x.[ReportDate]) AS [PreviousMonthEnd]
FROM [dbo].[QUARIZO_ExpenseClaimExportData] d
JOIN [dbo].[QUARIZO_ExpenseClaimExports] x ON x.[ID] = d.[ExportID]
JOIN [dbo].[TransactionsLive] l ON l.[csl_Company] = d.[csl_Company] AND l.[EntryID] = d.[EntryID]
LEFT JOIN [dbo].[Employees] e ON e.[csl_Company] = l.[csl_Company] AND e.[Number] = l.[tEmployee]
GO
CREATE VIEW [dbo].[QUARIZO_ExpenseClaimExports_V] AS
SELECT [ID], [ReportDate], [ReportVersion], [UserNumber],
    (SELECT MIN(d.[csl_Company]) FROM [dbo].[QUARIZO_ExpenseClaimExportData] d WHERE d.[ExportID] = [ID]) AS [csl_Company]
FROM [dbo].[QUARIZO_ExpenseClaimExports]
GO
CREATE VIEW [dbo].[QUARIZO_ValidateExpenseClaimExport_V] AS
SELECT s.[csl_Company], s.[EntryID],
    CASE WHEN ISNULL(e.[PayrollNumber], N'') = N'' THEN N'The employee has no payroll number.' ELSE N'OK' END AS [ValidationResult]
FROM [dbo].[TransStatuses_V] s
JOIN [dbo].[TransactionsLive] l ON l.[csl_Company] = s.[csl_Company] AND l.[EntryID] = s.[EntryID]
LEFT JOIN [dbo].[Employees] e ON e.[csl_Company] = l.[csl_Company] AND e.[Number] = l.[tEmployee]
WHERE s.[StatusID] = 4
GO
CREATE VIEW [dbo].[SubCodeWorkTypeFilterMappings_LiveMapped_V] AS
SELECT b.[csl_Company], b.[SubCode], b.[WorkType]
FROM [dbo].[SubCodeWorkTypeFilterMappings] b
    INNER JOIN [dbo].[SalesLedger] s ON s.[csl_Company] = b.[csl_Company] AND s.[Code] = b.[SubCode] AND ISNULL(s.[Status], 0) = 0
    INNER JOIN [dbo].[WorkTypes] w ON w.[csl_Company] = b.[csl_Company] AND w.[Code] = b.[WorkType] AND ISNULL(w.[Status], 0) = 0
GO
CREATE VIEW [dbo].[SubCodeWorkTypeFilterMappings_V] AS
SELECT s.[csl_Company], s.[Code] AS [SubCode], w.[Code] AS [WorkType], w.[Description] AS [WorkTypeDescription],
    CASE WHEN EXISTS (SELECT 1 FROM [dbo].[SubCodeWorkTypeFilterMappings] f WHERE f.[csl_Company] = s.[csl_Company] AND f.[SubCode] = s.[Code] AND f.[WorkType] = w.[Code]) THEN 1 ELSE 0 END AS [Enabled]
FROM [dbo].[SalesLedger] s INNER JOIN [dbo].[WorkTypes] w ON w.[csl_Company] = s.[csl_Company]
GO
CREATE VIEW [dbo].[PurchaseLedger_V] AS
SELECT p.[csl_Company], p.[Code], p.[Title], p.[Balance],
    CAST((SELECT ISNULL(SUM(t.[tValue5]), 0) FROM [dbo].[TransactionsLive] t WHERE t.[csl_Company] = p.[csl_Company] AND t.[tLedger] = 'P' AND t.[tSource] = 'PI' AND t.[tMainCode] = p.[Code]) AS decimal(18, 2)) AS [ToPay]
FROM [dbo].[PurchaseLedger] p
GO
CREATE VIEW [dbo].[TransLive_V] AS
SELECT b.[tSource] AS [Source],
    b.[tMainCode] AS [MainCode],
    b.[tText3] AS [WorkType],
    b.[tText3] AS [filtWorkType],
    (SELECT w.[Description] FROM [WorkTypes] w WHERE w.[csl_Company] = b.[csl_Company] AND w.[Code] = b.[tText3]) AS [WorkTypeDescription],
    b.[tSubCode] AS [SubCode],
    b.[tMemo] AS [Memo],
    b.[tValue5] AS [Hours],
    b.[tValue1] AS [Charge],
    CASE WHEN b.[tSource] IN ('SI', 'BL', 'CB') THEN b.[tValue1] ELSE 0 END AS [Billing],
    b.[tUser] AS [UserPosting],
    b.[tConsolidation] AS [Consolidated],
    b.[csl_Company],
    b.[tID] AS [ID],
    b.[tID], b.[tSource], b.[tDate], b.[tYear], b.[tPeriod], b.[tBatch], b.[tBatch] AS [Batch], b.[tBool], b.[aID], b.[tReference], b.[tLedger], b.[tMainCode], b.[tSubCode], b.[tNomCode], b.[tMemo], b.[tUser], b.[tLevel1], b.[tLevel2], b.[tValue1], b.[tValue2], b.[tValue3], b.[tValue5], CAST((ISNULL(b.[tValue1], 0) - ISNULL(b.[tValue3], 0)) * CASE WHEN b.[tLedger] = 'P' THEN -1 ELSE 1 END AS decimal(18, 2)) AS [ValueBalance], CAST(b.[tValue1] * -1 AS decimal(18, 2)) AS [tValue1_Rev], CAST(b.[tValue2] * -1 AS decimal(18, 2)) AS [tValue2_Rev], CAST(CASE WHEN b.[tValue1] > 0 THEN b.[tValue1] ELSE 0 END AS decimal(18, 2)) AS [Nom_Debit], CAST(CASE WHEN b.[tValue1] < 0 THEN b.[tValue1] * -1 ELSE 0 END AS decimal(18, 2)) AS [Nom_Credit],
    b.[tLedger] AS [Ledger],
    CASE WHEN b.[tLedger] = 'C' THEN b.[tValue2] ELSE 0 END AS [Cost],
    CASE WHEN b.[tSource] IN ('BR', 'BP') THEN 2 ELSE 1 END AS [tType],
    b.[tValue3] AS [WriteOff],
    NULL AS [SalesLedger],
    NULL AS [JobClientTitle],
    (SELECT j.[Title] FROM [CostLedger] j WHERE j.[csl_Company] = b.[csl_Company] AND j.[Code] = b.[tMainCode]) AS [JobTitle],
    b.[tEmployee] AS [Employee],
    NULL AS [Description],
    b.[tCategory] AS [EmployeeCategory],
    b.[tMainCode] AS [Code],
    b.[tDate] AS [Date],
    (SELECT e.[FirstName] + N' ' + e.[LastName] FROM [Employees] e WHERE e.[csl_Company] = b.[csl_Company] AND e.[Number] = b.[tEmployee]) AS [EmployeeName],
    b.[JournalID], b.[tYear] AS [PostYear], b.[tPeriod] AS [PostPeriod],
    b.[EntryID], b.[ParentEntryID], b.[tValue1] AS [GrossAmount], b.[tVAT] AS [VAT],
    (SELECT t.[StatusID] FROM [TransStatuses_V] t WHERE t.[csl_Company] = b.[csl_Company] AND t.[EntryID] = b.[EntryID]) AS [StatusID],
    (SELECT t.[Status] FROM [TransStatuses_V] t WHERE t.[csl_Company] = b.[csl_Company] AND t.[EntryID] = b.[EntryID]) AS [StatusDesc], b.[tEmployee], b.[tText3],
    (SELECT MAX(j.[JournalID]) FROM [TransactionsJournal] j WHERE j.[csl_Company] = b.[csl_Company] AND j.[JournalID] = b.[tID]) AS [IsSourceForJournal],
    (SELECT MAX(j.[UserPosting]) FROM [TransactionsJournal] j WHERE j.[csl_Company] = b.[csl_Company] AND j.[JournalID] = b.[tID]) AS [JournalInPlaceByUser],
    (SELECT j.[SalesCode] FROM [CostLedger] j WHERE j.[csl_Company] = b.[csl_Company] AND j.[Code] = b.[tMainCode]) AS [JobClientCode],
    NULL AS [ClientTitle]
FROM [dbo].[TransactionsLive] b
GO
-- Live timesheet postings laid out by weekday (weeks from Monday), for past time (TsPast) and timesheets filled from past postings.
CREATE VIEW [dbo].[TransLiveWeekly_V] AS
SELECT b.[csl_Company], b.[EntryID], b.[tEmployee] AS [Employee], b.[tDate] AS [Date], DATEADD(day, -(DATEDIFF(day, '1900-01-01', b.[tDate]) % 7), b.[tDate]) AS [WeekStart],
    b.[tMainCode] AS [MainCode], (SELECT j.[Title] FROM [CostLedger] j WHERE j.[csl_Company] = b.[csl_Company] AND j.[Code] = b.[tMainCode]) AS [JobTitle], NULL AS [JobClientTitle],
    b.[tSubCode] AS [SubCode], NULL AS [SubCodeDescription], b.[tText3] AS [WorkType], b.[tText3] AS [filtWorkType], (SELECT w.[Description] FROM [WorkTypes] w WHERE w.[csl_Company] = b.[csl_Company] AND w.[Code] = b.[tText3]) AS [WorkTypeDescription],
    b.[tMemo] AS [Memo], b.[tValue5] AS [Hours], b.[JournalID],
    (SELECT MAX(j.[JournalID]) FROM [TransactionsJournal] j WHERE j.[csl_Company] = b.[csl_Company] AND j.[JournalID] = b.[tID]) AS [IsSourceForJournal],
    CASE WHEN DATEDIFF(day, '1900-01-01', b.[tDate]) % 7 = 0 THEN b.[tValue5] END AS [Hours1], CASE WHEN DATEDIFF(day, '1900-01-01', b.[tDate]) % 7 = 0 THEN b.[tValue5] END AS [Hours1_AsHoursAndMinutes_SubTotals],
    CASE WHEN DATEDIFF(day, '1900-01-01', b.[tDate]) % 7 = 1 THEN b.[tValue5] END AS [Hours2], CASE WHEN DATEDIFF(day, '1900-01-01', b.[tDate]) % 7 = 1 THEN b.[tValue5] END AS [Hours2_AsHoursAndMinutes_SubTotals],
    CASE WHEN DATEDIFF(day, '1900-01-01', b.[tDate]) % 7 = 2 THEN b.[tValue5] END AS [Hours3], CASE WHEN DATEDIFF(day, '1900-01-01', b.[tDate]) % 7 = 2 THEN b.[tValue5] END AS [Hours3_AsHoursAndMinutes_SubTotals],
    CASE WHEN DATEDIFF(day, '1900-01-01', b.[tDate]) % 7 = 3 THEN b.[tValue5] END AS [Hours4], CASE WHEN DATEDIFF(day, '1900-01-01', b.[tDate]) % 7 = 3 THEN b.[tValue5] END AS [Hours4_AsHoursAndMinutes_SubTotals],
    CASE WHEN DATEDIFF(day, '1900-01-01', b.[tDate]) % 7 = 4 THEN b.[tValue5] END AS [Hours5], CASE WHEN DATEDIFF(day, '1900-01-01', b.[tDate]) % 7 = 4 THEN b.[tValue5] END AS [Hours5_AsHoursAndMinutes_SubTotals],
    CASE WHEN DATEDIFF(day, '1900-01-01', b.[tDate]) % 7 = 5 THEN b.[tValue5] END AS [Hours6], CASE WHEN DATEDIFF(day, '1900-01-01', b.[tDate]) % 7 = 5 THEN b.[tValue5] END AS [Hours6_AsHoursAndMinutes_SubTotals],
    CASE WHEN DATEDIFF(day, '1900-01-01', b.[tDate]) % 7 = 6 THEN b.[tValue5] END AS [Hours7], CASE WHEN DATEDIFF(day, '1900-01-01', b.[tDate]) % 7 = 6 THEN b.[tValue5] END AS [Hours7_AsHoursAndMinutes_SubTotals]
FROM [dbo].[TransactionsLive] b
WHERE b.[tSource] = N'TS'
GO
CREATE VIEW [dbo].[TransSales_StandardDocument_V] AS
SELECT b.[csl_Company], b.[tLedger], b.[tMainCode], b.[tDate], b.[tSource], b.[tReference], b.[tMemo],
    CONVERT(nvarchar, CAST(ISNULL(b.[tValue1], 0) - ISNULL(b.[tValue2], 0) AS decimal(18, 2))) AS [ValueNet], CONVERT(nvarchar, CAST(ISNULL(b.[tValue2], 0) AS decimal(18, 2))) AS [ValueTax],
    CONVERT(nvarchar, CAST(ISNULL(b.[tValue1], 0) AS decimal(18, 2))) AS [ValueGross], CONVERT(nvarchar, CAST(ISNULL(b.[tValue3], 0) AS decimal(18, 2))) AS [ValueReceipts],
    CONVERT(nvarchar, CAST(ISNULL(b.[tValue3], 0) AS decimal(18, 2))) AS [ValueAllocated], CONVERT(nvarchar, CAST(ISNULL(b.[tValue1], 0) - ISNULL(b.[tValue3], 0) AS decimal(18, 2))) AS [ValueBalance]
FROM [dbo].[TransactionsLive] b
GO
CREATE VIEW [dbo].[TransStatuses_V] AS
SELECT l.[csl_Company], l.[EntryID], l.[StatusID], s.[Name] AS [Status]
FROM [dbo].[TransactionsStatusChangeLog] l
LEFT JOIN [dbo].[TransactionsStatuses] s ON s.[csl_Company] = l.[csl_Company] AND s.[ID] = l.[StatusID]
WHERE l.[ID] = (SELECT MAX(x.[ID]) FROM [dbo].[TransactionsStatusChangeLog] x WHERE x.[csl_Company] = l.[csl_Company] AND x.[EntryID] = l.[EntryID])
GO
CREATE VIEW [dbo].[TransJournal_V] AS
SELECT b.[ID], b.[tDate], b.[MainCode], b.[WorkType], b.[WorkType] AS [filtWorkType], b.[SubCode], b.[Memo], b.[tValue], b.[tVATAmount], b.[tVATCode], b.[tItemPrice], b.[Hours], b.[Category], b.[tCostPrice],
    b.[JournalID], b.[IsBase], b.[Charge], b.[tBand], p.[ID] AS [Period], p.[Period] AS [PeriodNumber], p.[PYear], ISNULL(p.[Locked], 0) AS [PeriodIsLocked],
    0 AS [ApportionmentC], 0 AS [ApportionmentS], b.[csl_Company], b.[EmployeeOrUser], b.[UserPosting], b.[Source],
    (SELECT e.[FirstName] + N' ' + e.[LastName] FROM [Employees] e WHERE e.[csl_Company] = b.[csl_Company] AND e.[Number] = b.[EmployeeOrUser]) AS [EmployeeName],
    CASE WHEN b.[tDate] IS NULL THEN 0 ELSE 1 END AS [HasDate],
    CASE WHEN ISNULL(b.[MainCode], '') = '' THEN 0 ELSE 1 END AS [HasJob],
    CASE WHEN ISNULL(b.[tValue], 0) = 0 AND ISNULL(b.[Hours], 0) = 0 THEN 0 ELSE 1 END AS [HasValue]
FROM [dbo].[TransactionsJournal] b LEFT JOIN [dbo].[Periods] p ON p.[csl_Company] = b.[csl_Company]
    AND p.[ID] = ISNULL(b.[Period], (SELECT MAX(x.[Period]) FROM [dbo].[TransactionsJournalPeriods] x WHERE x.[csl_Company] = b.[csl_Company] AND x.[JournalID] = b.[JournalID]))
GO
CREATE VIEW [dbo].[TransTemp_V] AS
SELECT b.[ID],
    b.[tDate],
    b.[MainCode],
    b.[WorkType],
    b.[WorkType] AS [filtWorkType],
    b.[SubCode],
    b.[Memo],
    b.[tValue],
    CASE WHEN EXISTS (SELECT 1 FROM [Apportionments] a WHERE a.[csl_Company] = b.[csl_Company] AND a.[Code] = b.[MainCode]) THEN 1 ELSE 0 END AS [ApportionmentC],
    CASE WHEN EXISTS (SELECT 1 FROM [Apportionments] a WHERE a.[csl_Company] = b.[csl_Company] AND a.[Code] = b.[MainCode]) THEN 1 ELSE 0 END AS [ApportionmentS],
    b.[Hours],
    b.[tVATAmount], b.[tVATCode], b.[tItemPrice], b.[Category], b.[DocumentID], b.[AddDocument], b.[DeleteDocument], b.[Employee], b.[EntryID],
    -- EX claims are saved with their VAT taken off the claim amount (DataView_SaveGridData_Shared); the claim amount is given back.
    CASE WHEN b.[Source] = N'EX' AND b.[tVATAmount] > 0 THEN b.[tCostPrice] + b.[tVATAmount] ELSE b.[tCostPrice] END AS [tCostPrice],
    b.[csl_Company],
    b.[EmployeeOrUser],
    b.[Source],
    CASE WHEN b.[tDate] IS NULL THEN 0 ELSE 1 END AS [HasDate],
    CASE WHEN ISNULL(b.[MainCode], '') = '' THEN 0 ELSE 1 END AS [HasJob],
    CASE WHEN ISNULL(b.[tValue], 0) = 0 AND ISNULL(b.[Hours], 0) = 0 THEN 0 ELSE 1 END AS [HasValue],
    (SELECT c.[Title] FROM [CostLedger] j JOIN [SalesLedger] c ON c.[csl_Company] = j.[csl_Company] AND c.[Code] = j.[SalesCode] WHERE j.[csl_Company] = b.[csl_Company] AND j.[Code] = b.[MainCode]) AS [ClientTitle],
    NULL AS [Client],
    (SELECT j.[Title] FROM [CostLedger] j WHERE j.[csl_Company] = b.[csl_Company] AND j.[Code] = b.[MainCode]) AS [JobTitle],
    NULL AS [Job],
    NULL AS [Sub],
    NULL AS [Type],
    NULL AS [Amount]
FROM [dbo].[TransactionsTemp] b
GO
CREATE VIEW [dbo].[TransWeekly_V] AS
SELECT b.[ID],
    b.[MainCode],
    (SELECT j.[Title] FROM [CostLedger] j WHERE j.[csl_Company] = b.[csl_Company] AND j.[Code] = b.[MainCode]) AS [JobTitle],
    NULL AS [SalesCode],
    NULL AS [ClientTitle],
    NULL AS [ClientMainTitle],
    b.[SubCode],
    NULL AS [SubCodeDescription],
    b.[WorkType],
    b.[WorkType] AS [filtWorkType],
    NULL AS [WorkTypeDescription],
    b.[Memo],
    b.[Hours1],
    b.[Hours1Memo],
    b.[Hours2],
    b.[Hours2Memo],
    b.[Hours3],
    b.[Hours3Memo],
    b.[Hours4],
    b.[Hours4Memo],
    b.[Hours5],
    b.[Hours5Memo],
    b.[Hours6],
    b.[Hours6Memo],
    b.[Hours7],
    b.[Hours7Memo],
    b.[csl_Company],
    b.[Employee],
    b.[StartDate],
    ISNULL(b.[Hours1], 0) + ISNULL(b.[Hours2], 0) + ISNULL(b.[Hours3], 0) + ISNULL(b.[Hours4], 0) + ISNULL(b.[Hours5], 0) + ISNULL(b.[Hours6], 0) + ISNULL(b.[Hours7], 0) AS [TTL],
    NULL AS [HasApportionment],
    CASE WHEN ISNULL(b.[MainCode], '') <> '' THEN 1 ELSE 0 END AS [HasJob],
    CASE WHEN ABS(ISNULL(b.[Hours1], 0) + ISNULL(b.[Hours2], 0) + ISNULL(b.[Hours3], 0) + ISNULL(b.[Hours4], 0) + ISNULL(b.[Hours5], 0) + ISNULL(b.[Hours6], 0) + ISNULL(b.[Hours7], 0)) > 0 THEN 1 ELSE 0 END AS [HasHours]
FROM [dbo].[TransactionsWeekly] b
GO
CREATE VIEW [dbo].[WorkTypes_V] AS
SELECT b.[Code],
    b.[Description],
    b.[Band],
    b.[Chargeable],
    b.[Department],
    NULL AS [DepartmentCode],
    b.[Restricted],
    NULL AS [TreatAsChargeable],
    b.[Status],
    b.[csl_Company],
    NULL AS [CategoryDescription],
    NULL AS [Notes]
FROM [dbo].[WorkTypes] b
GO
CREATE VIEW [dbo].[InvoiceAllocations_Draft_V] AS
SELECT a.[csl_Company], a.[InvoiceDraftID], a.[TransactionID], a.[Percentage]
FROM [dbo].[InvoiceAllocations_Draft] a
GO
CREATE VIEW [dbo].[WorkflowPhasesOverdue_V] AS
SELECT b.[csl_Company],
    b.[ActualUser],
    b.[ActualsKey],
    b.[AppObject],
    b.[ObjectKey],
    b.[WorkflowCode],
    b.[Phase],
    b.[Description],
    b.[DateDue],
    CASE b.[AnticipatedAction] WHEN '1' THEN 'Confirm' WHEN '2' THEN 'Accept/Reject' WHEN '3' THEN 'Auto Accept' ELSE 'None' END AS [Type],
    CAST(0 AS bit) AS [Accept],
    CAST(0 AS bit) AS [Reject]
FROM [dbo].[WorkflowActuals] b
WHERE b.[ActualDate] IS NULL AND b.[DateDue] < GETDATE()
GO
-- Report wizard views (TpApp.GetReportViews): "zzz" + costing type letter + source (R report, G graph) + "_0_" + name + data selection letter.
CREATE VIEW [dbo].[zzzPR_0_TimeL] AS
SELECT t.[csl_Company] AS [_csl_Company], e.[FirstName] + N' ' + e.[LastName] AS [Employee], t.[tMainCode] AS [Code], t.[tDate] AS [Date], t.[tValue5] AS [Hours]
FROM [dbo].[TransactionsLive] t LEFT JOIN [dbo].[Employees] e ON e.[csl_Company] = t.[csl_Company] AND e.[Number] = t.[tEmployee]
WHERE t.[tSource] = N'TS'
GO
CREATE VIEW [dbo].[zzzPG_0_TimeL] AS
SELECT * FROM [dbo].[zzzPR_0_TimeL]
GO
-- Report parameter lookups (Parameters.SetDropDown): company, value, shown text.
CREATE VIEW [dbo].[prvClients] AS
SELECT [csl_Company], [Code], [Title] AS [Name] FROM [dbo].[SalesLedger]
GO

-- Procedures and functions: plainest working form of what the code calls.
CREATE FUNCTION [dbo].[NextTransactionEntryID] () RETURNS int AS
BEGIN
    RETURN (SELECT ISNULL(MAX([EntryID]), 0) + 1 FROM [dbo].[TransactionsLive])
END
GO
CREATE FUNCTION [dbo].[ValidateRolesOrAccessLevel] (@UserRoles nvarchar(max), @Roles nvarchar(max), @UserAccessLevel int, @AccessLevel int) RETURNS bit AS
BEGIN
    RETURN (CASE WHEN ISNULL(@Roles, N'') = N'' THEN CASE WHEN @UserAccessLevel >= @AccessLevel THEN 1 ELSE 0 END
        WHEN CHARINDEX(N',' + @Roles + N',', N',' + ISNULL(@UserRoles, N'') + N',') > 0 THEN 1 ELSE 0 END)
END
GO
CREATE PROCEDURE [dbo].[IsLinkedUserValid] @Company int, @Employee int, @User int AS
BEGIN
    IF ISNULL(@User, 0) = 0
        SELECT N''
    ELSE IF NOT EXISTS (SELECT * FROM [dbo].[csl_Users] WHERE [csl_Company] = @Company AND [Number] = @User)
        SELECT N'The user does not exist.'
    ELSE IF EXISTS (SELECT * FROM [dbo].[Employees] WHERE [csl_Company] = @Company AND [UserNumber] = @User AND [Number] <> @Employee)
        SELECT N'The user is already linked to another employee.'
    ELSE
        SELECT N''
END
GO
CREATE PROCEDURE [dbo].[GetClientsWithSamePostCode] @Company int, @PostCode nvarchar(50), @ClientCode nvarchar(50) AS
BEGIN
    SELECT [Code] + N' - ' + ISNULL([Title], N'') FROM [dbo].[SalesLedger]
    WHERE [csl_Company] = @Company AND REPLACE([Postcode], N' ', N'') = NULLIF(REPLACE(@PostCode, N' ', N''), N'') AND [Code] <> ISNULL(@ClientCode, N'')
    ORDER BY [Code]
END
GO
CREATE PROCEDURE [dbo].[GetHoursForWeek_TransactionsWeekly] @Company int, @Employee int, @WeekStarting datetime AS
BEGIN
    SELECT ISNULL(SUM(ISNULL([Hours1], 0) + ISNULL([Hours2], 0) + ISNULL([Hours3], 0) + ISNULL([Hours4], 0) + ISNULL([Hours5], 0) + ISNULL([Hours6], 0) + ISNULL([Hours7], 0)), 0) AS [Hours]
    FROM [dbo].[TransactionsWeekly] WHERE [csl_Company] = @Company AND [Employee] = @Employee AND [StartDate] = @WeekStarting
END
GO
CREATE PROCEDURE [dbo].[ValidatePostingBlockouts_WeeklyTimesheet] @Company int, @Employee int, @TimesheetStart datetime AS
BEGIN
    SELECT [ID], [PYear], [Period] FROM [dbo].[Periods]
    WHERE [csl_Company] = @Company AND [Locked] = 1 AND [FromDate] <= DATEADD(day, 6, @TimesheetStart) AND [ToDate] >= @TimesheetStart
END
GO
CREATE PROCEDURE [dbo].[ValidatePostingBlockouts_AdhocTimesheet] @Company int, @Employee int, @TimesheetStart datetime AS
BEGIN
    SELECT [ID], [PYear], [Period] FROM [dbo].[Periods]
    WHERE [csl_Company] = @Company AND [Locked] = 1 AND [FromDate] <= @TimesheetStart AND [ToDate] >= @TimesheetStart
END
GO
CREATE PROCEDURE [dbo].[GetTimesheetPrePopulated_PreviousPostings] @Company int, @Employee int, @FromDate datetime, @ToDate datetime AS
BEGIN
    SELECT DISTINCT [tMainCode] AS [MainCode], [tSubCode] AS [SubCode], [tText3] AS [WorkType] FROM [dbo].[TransactionsLive]
    WHERE [csl_Company] = @Company AND [tEmployee] = @Employee AND [tDate] >= @FromDate AND [tDate] <= @ToDate
END
GO
CREATE PROCEDURE [dbo].[ChangeExpenseClaimStatus] @Company int, @User int, @CurrentStatus int, @NewStatus int, @EntryID int AS
BEGIN
    IF ISNULL((SELECT [StatusID] FROM [dbo].[TransStatuses_V] WHERE [csl_Company] = @Company AND [EntryID] = @EntryID), 0) = @CurrentStatus
        INSERT INTO [dbo].[TransactionsStatusChangeLog] ([csl_Company], [EntryID], [StatusID], [UserNumber]) VALUES (@Company, @EntryID, @NewStatus, @User)
END
GO
-- Negates posted transactions: the posting user's unsubmitted journal is replaced by one negated base row per
-- transaction (JournalID = its tID) for the employee and the chosen period. @TransactionIDs is "tID,tID,...".
CREATE PROCEDURE [dbo].[NegateTransaction] @Company int, @Employee int, @TransactionIDs nvarchar(max), @User int, @Period int AS
BEGIN
    DELETE FROM [dbo].[TransactionsJournal] WHERE [csl_Company] = @Company AND [UserPosting] = @User
    DECLARE @Id int
    SET @Id = ISNULL((SELECT MAX([ID]) FROM [dbo].[TransactionsJournal] WHERE [csl_Company] = @Company AND [EmployeeOrUser] = @Employee), 0)
    INSERT INTO [dbo].[TransactionsJournal] ([csl_Company], [EmployeeOrUser], [ID], [UserPosting], [Source], [tDate], [MainCode], [WorkType], [SubCode], [Memo], [tValue], [Hours], [Charge], [Category], [JournalID], [IsBase], [Period])
    SELECT l.[csl_Company], @Employee, @Id + (SELECT COUNT(*) FROM [dbo].[TransactionsLive] x WHERE x.[csl_Company] = @Company AND x.[tID] <= l.[tID] AND CHARINDEX(N',' + CAST(x.[tID] AS nvarchar(20)) + N',', N',' + @TransactionIDs + N',') > 0),
        @User, l.[tSource], l.[tDate], l.[tMainCode], l.[tText3], l.[tSubCode], l.[tMemo], -ISNULL(l.[tValue5], 0), -ISNULL(l.[tValue5], 0), -ISNULL(l.[tValue1], 0), l.[tCategory], l.[tID], 1, @Period
    FROM [dbo].[TransactionsLive] l
    WHERE l.[csl_Company] = @Company AND CHARINDEX(N',' + CAST(l.[tID] AS nvarchar(20)) + N',', N',' + @TransactionIDs + N',') > 0
    DELETE FROM [dbo].[TransactionsJournalPeriods] WHERE [csl_Company] = @Company AND CHARINDEX(N',' + CAST([JournalID] AS nvarchar(20)) + N',', N',' + @TransactionIDs + N',') > 0
    INSERT INTO [dbo].[TransactionsJournalPeriods] ([csl_Company], [JournalID], [Period])
    SELECT l.[csl_Company], l.[tID], @Period FROM [dbo].[TransactionsLive] l
    WHERE l.[csl_Company] = @Company AND CHARINDEX(N',' + CAST(l.[tID] AS nvarchar(20)) + N',', N',' + @TransactionIDs + N',') > 0
END
GO
-- Sends every approved expense claim entry (status 4) to a new export, marks them processed (status 5) and returns the export's ID.
CREATE PROCEDURE [dbo].[ProcessExpenseClaims] @User int AS
BEGIN
    DECLARE @ExportID int
    DECLARE @Today datetime
    SET @ExportID = ISNULL((SELECT MAX([ID]) FROM [dbo].[QUARIZO_ExpenseClaimExports]), 0) + 1
    SET @Today = CONVERT(date, GETDATE())
    INSERT INTO [dbo].[QUARIZO_ExpenseClaimExports] ([ID], [ReportDate], [ReportVersion], [UserNumber])
    VALUES (@ExportID, @Today, (SELECT COUNT(*) FROM [dbo].[QUARIZO_ExpenseClaimExports] WHERE [ReportDate] = @Today) + 1, @User)
    INSERT INTO [dbo].[QUARIZO_ExpenseClaimExportData] ([ExportID], [csl_Company], [EntryID])
    SELECT @ExportID, s.[csl_Company], s.[EntryID] FROM [dbo].[TransStatuses_V] s
    WHERE s.[StatusID] = 4 AND EXISTS (SELECT * FROM [dbo].[TransactionsLive] l WHERE l.[csl_Company] = s.[csl_Company] AND l.[EntryID] = s.[EntryID])
    INSERT INTO [dbo].[TransactionsStatusChangeLog] ([csl_Company], [EntryID], [StatusID], [UserNumber])
    SELECT [csl_Company], [EntryID], 5, @User FROM [dbo].[QUARIZO_ExpenseClaimExportData] WHERE [ExportID] = @ExportID
    SELECT @ExportID
END
GO
CREATE PROCEDURE [dbo].[QUARIZO_ExpenseClaim_PayrollReport] @ExportID int AS
BEGIN
    SELECT e.[PayrollNumber], e.[FirstName], e.[LastName], SUM(l.[tValue1]) AS [Amount]
    FROM [dbo].[QUARIZO_ExpenseClaimExportData] d
    JOIN [dbo].[TransactionsLive] l ON l.[csl_Company] = d.[csl_Company] AND l.[EntryID] = d.[EntryID]
    LEFT JOIN [dbo].[Employees] e ON e.[csl_Company] = l.[csl_Company] AND e.[Number] = l.[tEmployee]
    WHERE d.[ExportID] = @ExportID
    GROUP BY e.[PayrollNumber], e.[FirstName], e.[LastName]
    ORDER BY e.[PayrollNumber]
END
GO
CREATE PROCEDURE [dbo].[QUARIZO_ExpenseClaim_FinanceHeaderFile] @ExportID int AS
BEGIN
    SELECT x.[ID] AS [ExportID], x.[ReportDate], x.[ReportVersion],
        (SELECT COUNT(*) FROM [dbo].[QUARIZO_ExpenseClaimExportData] d WHERE d.[ExportID] = x.[ID]) AS [Entries],
        (SELECT ISNULL(SUM(l.[tValue1]), 0) FROM [dbo].[QUARIZO_ExpenseClaimExportData] d JOIN [dbo].[TransactionsLive] l ON l.[csl_Company] = d.[csl_Company] AND l.[EntryID] = d.[EntryID] WHERE d.[ExportID] = x.[ID]) AS [Total]
    FROM [dbo].[QUARIZO_ExpenseClaimExports] x WHERE x.[ID] = @ExportID
END
GO
CREATE PROCEDURE [dbo].[QUARIZO_ExpenseClaim_FinanceDetailFile] @ExportID int AS
BEGIN
    SELECT d.[EntryID], e.[PayrollNumber], l.[tMainCode] AS [ExpenseType], l.[tSubCode] AS [ExpenseSubType], l.[tNomCode] AS [NominalCode],
        l.[tValue1] - ISNULL(l.[tVAT], 0) AS [NetAmount], ISNULL(l.[tVAT], 0) AS [ND_VATVAL1], l.[tDate] AS [ND_TAXDATE1], l.[tValue1] AS [GrossAmount]
    FROM [dbo].[QUARIZO_ExpenseClaimExportData] d
    JOIN [dbo].[TransactionsLive] l ON l.[csl_Company] = d.[csl_Company] AND l.[EntryID] = d.[EntryID]
    LEFT JOIN [dbo].[Employees] e ON e.[csl_Company] = l.[csl_Company] AND e.[Number] = l.[tEmployee]
    WHERE d.[ExportID] = @ExportID
    ORDER BY e.[PayrollNumber], d.[EntryID]
END
GO
-- The rate of an expense sub code in force on a date (NULL when none).
CREATE PROCEDURE [dbo].[GetExpenseTypeRate] @Company int, @Code nvarchar(255), @Date datetime AS
BEGIN
    SELECT TOP 1 [Rate] FROM [dbo].[ExpenseTypeRates]
    WHERE [csl_Company] = @Company AND [Code] = @Code AND [EffectiveDate] <= ISNULL(@Date, GETDATE())
    ORDER BY [EffectiveDate] DESC
END
GO
-- Splits an approved entry: it keeps @Gross1/@VAT1 and a new entry (ParentEntryID = @EntryID, status 4) takes @Gross2/@VAT2.
-- Returns the new entry's EntryID.
CREATE PROCEDURE [dbo].[SplitExpenseEntry] @Company int, @EntryID int, @Gross1 decimal(18, 2), @Gross2 decimal(18, 2), @VAT1 decimal(18, 2), @VAT2 decimal(18, 2), @User int AS
BEGIN
    IF NOT EXISTS (SELECT * FROM [dbo].[TransactionsLive] WHERE [csl_Company] = @Company AND [EntryID] = @EntryID)
        RETURN
    DECLARE @NewEntryID int
    SET @NewEntryID = dbo.NextTransactionEntryID()
    INSERT INTO [dbo].[TransactionsLive] ([csl_Company], [tID], [tYear], [tPeriod], [tBatch], [tLevel1], [tLevel2], [tPost], [tUser], [tEmployee], [tDate], [tLedger], [tMainCode], [tSubCode], [tSource], [tReference], [tMemo], [tValue1], [tValue5], [tText2], [tText3], [tVAT], [tCostPrice], [tCategory], [EntryID], [ParentEntryID], [tConsolidation])
    SELECT TOP 1 [csl_Company], (SELECT MAX([tID]) + 1 FROM [dbo].[TransactionsLive] WHERE [csl_Company] = @Company), [tYear], [tPeriod], [tBatch], 0, 0, [tPost], @User, [tEmployee], [tDate], [tLedger], [tMainCode], [tSubCode], [tSource], [tReference], [tMemo], @Gross2, [tValue5], [tText2], [tText3], @VAT2, [tCostPrice], [tCategory], @NewEntryID, @EntryID, [tConsolidation]
    FROM [dbo].[TransactionsLive] WHERE [csl_Company] = @Company AND [EntryID] = @EntryID ORDER BY [tID]
    UPDATE [dbo].[TransactionsLive] SET [tValue1] = @Gross1, [tVAT] = @VAT1 WHERE [csl_Company] = @Company AND [EntryID] = @EntryID
    INSERT INTO [dbo].[TransactionsStatusChangeLog] ([csl_Company], [EntryID], [StatusID], [UserNumber]) VALUES (@Company, @NewEntryID, 4, @User)
    SELECT @NewEntryID
END
GO
-- Reverses a processed entry with a negated entry (ParentEntryID = @EntryID, status 4). Unless @ReverseOnly, a duplicate
-- entry (ParentEntryID = @EntryID, status 4) is added too. Returns the duplicate's tID (the key of the Past expense detail it opens in), or the reversal's with @ReverseOnly.
-- ReverseExpenseEntry's step: a copy of the entry with its amounts times @Sign as a new entry (ParentEntryID = @EntryID, status 4).
CREATE PROCEDURE [dbo].[CopyExpenseEntry] @Company int, @User int, @EntryID int, @Sign int, @NewEntryID int OUTPUT AS
BEGIN
    SET @NewEntryID = dbo.NextTransactionEntryID()
    INSERT INTO [dbo].[TransactionsLive] ([csl_Company], [tID], [tYear], [tPeriod], [tBatch], [tLevel1], [tLevel2], [tPost], [tUser], [tEmployee], [tDate], [tLedger], [tMainCode], [tSubCode], [tSource], [tReference], [tMemo], [tValue1], [tValue2], [tValue5], [tText2], [tText3], [tVAT], [tCostPrice], [tCategory], [EntryID], [ParentEntryID], [tConsolidation])
    SELECT TOP 1 [csl_Company], (SELECT MAX([tID]) + 1 FROM [dbo].[TransactionsLive] WHERE [csl_Company] = @Company), [tYear], [tPeriod], [tBatch], 0, 0, [tPost], @User, [tEmployee], [tDate], [tLedger], [tMainCode], [tSubCode], [tSource], [tReference], [tMemo], @Sign * [tValue1], @Sign * [tValue2], @Sign * [tValue5], [tText2], [tText3], @Sign * [tVAT], @Sign * [tCostPrice], [tCategory], @NewEntryID, @EntryID, [tConsolidation]
    FROM [dbo].[TransactionsLive] WHERE [csl_Company] = @Company AND [EntryID] = @EntryID ORDER BY [tID]
    INSERT INTO [dbo].[TransactionsStatusChangeLog] ([csl_Company], [EntryID], [StatusID], [UserNumber]) VALUES (@Company, @NewEntryID, 4, @User)
END
GO
CREATE PROCEDURE [dbo].[ReverseExpenseEntry] @Company int, @User int, @EntryID int, @ReverseOnly bit AS
BEGIN
    IF NOT EXISTS (SELECT * FROM [dbo].[TransactionsLive] WHERE [csl_Company] = @Company AND [EntryID] = @EntryID)
        RETURN
    DECLARE @NewEntryID int
    DECLARE @Sign int
    SET @Sign = -1
    EXEC [dbo].[CopyExpenseEntry] @Company, @User, @EntryID, @Sign, @NewEntryID OUTPUT
    IF @ReverseOnly = 0
    BEGIN
        SET @Sign = 1
        EXEC [dbo].[CopyExpenseEntry] @Company, @User, @EntryID, @Sign, @NewEntryID OUTPUT
    END
    SELECT [tID] FROM [dbo].[TransactionsLive] WHERE [csl_Company] = @Company AND [EntryID] = @NewEntryID
END
GO
-- The job's cost centre code when that cost centre is inactive (status other than 0), else nothing.
CREATE PROCEDURE [dbo].[CostLedger_GetCostCentreIfInactive] @Company int, @CostCentre nvarchar(255) AS
BEGIN
    SELECT TOP 1 [Code] FROM [dbo].[CostCentres] WHERE [csl_Company] = @Company AND [Code] = @CostCentre AND ISNULL([Status], 0) <> 0
END
GO
-- The audit header's record ID and description for an app object's record.
CREATE PROCEDURE [dbo].[sp_GetAuditData] @Company int, @AppObject nvarchar(255), @Code nvarchar(255), @RecordID nvarchar(20) OUTPUT, @RecordDesc nvarchar(200) OUTPUT AS
BEGIN
    SET @RecordID = @Code
    SET @RecordDesc = @AppObject + N' ' + ISNULL(@Code, N'')
END
GO
-- The report view outputs (dashboard charts) set up for a user, or for every user where UserNumber is NULL.
CREATE PROCEDURE [dbo].[GetReportViewOutputs] @Company int, @User int AS
BEGIN
    SELECT [ReportViewID], [ReportOutputTypeID] FROM [dbo].[csl_ReportViewOutputs]
    WHERE [csl_Company] = @Company AND ISNULL([UserNumber], @User) = @User
    ORDER BY [Sequence]
END
GO
CREATE PROCEDURE [dbo].[GetDocumentContent] @Company int, @ID int AS
BEGIN
    SELECT [DocumentContent] FROM [dbo].[Documents] WHERE [csl_Company] = @Company AND [ID] = @ID
END
GO
-- Service desk imports: the staged rows become the importing user's unsubmitted timesheet postings (TransactionsTemp).
CREATE PROCEDURE [dbo].[ELVIFEN_ImportServiceDeskData] @currUserID int, @currCompanyID int AS
BEGIN
    INSERT INTO [dbo].[TransactionsTemp] ([csl_Company], [EmployeeOrUser], [ID], [UserPosting], [Source], [MainCode], [SubCode], [WorkType], [tDate], [tValue], [Hours], [Memo], [Employee])
    SELECT @currCompanyID, t.[Employee_Number],
        ISNULL((SELECT MAX(x.[ID]) FROM [dbo].[TransactionsTemp] x WHERE x.[csl_Company] = @currCompanyID AND x.[EmployeeOrUser] = t.[Employee_Number]), 0)
            + (SELECT COUNT(*) FROM [dbo].[TransactionsELVIFEN] y WHERE y.[Employee_Number] = t.[Employee_Number] AND y.[ImportFileRowIndex] <= t.[ImportFileRowIndex]),
        @currUserID, N'TS', (SELECT TOP 1 p.[MainCode] FROM [dbo].[CostSpecifics] p WHERE p.[csl_Company] = @currCompanyID AND p.[Code] = t.[Project_Code]), t.[Project_Code], t.[Activity_Code], t.[Date], t.[Hours_quantity], t.[Hours_quantity], t.[Memo], t.[Employee_Number]
    FROM [dbo].[TransactionsELVIFEN] t
END
GO
CREATE PROCEDURE [dbo].[PELSAFEN_ImportServiceDeskData] AS
BEGIN
    INSERT INTO [dbo].[TransactionsTemp] ([csl_Company], [EmployeeOrUser], [ID], [UserPosting], [Source], [tDate], [tValue], [Hours], [Memo], [Employee])
    SELECT e.[csl_Company], e.[Number],
        ISNULL((SELECT MAX(x.[ID]) FROM [dbo].[TransactionsTemp] x WHERE x.[csl_Company] = e.[csl_Company] AND x.[EmployeeOrUser] = e.[Number]), 0)
            + (SELECT COUNT(*) FROM [dbo].[TransactionsPELSAFEN] y WHERE y.[Payroll_ID] = t.[Payroll_ID] AND y.[Date] <= t.[Date]),
        e.[UserNumber], N'TS', t.[Date], t.[Total_Time], t.[Total_Time], N'Service desk: ' + CAST(t.[Count_Total_Incidents] AS nvarchar(20)) + N' incidents', e.[Number]
    FROM [dbo].[TransactionsPELSAFEN] t
    JOIN [dbo].[csl_Companies] c ON c.[Code] = t.[Company] OR c.[Name] = t.[Company]
    JOIN [dbo].[Employees] e ON e.[csl_Company] = c.[csl_Company] AND e.[PayrollNumber] = t.[Payroll_ID]
END
GO
