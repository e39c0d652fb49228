' Shared enumerations and module constants for the data workspace: option identifiers, connection
' and login kinds for the data sources and warehouses, version and year kinds, archive methods,
' and the fixed texts, month indexes and day names that option values are built from.
' WorkspaceOption builds default option text from WorkspaceOptionEnum and several of these
' constants. XeroConnectionType and Year switch on the Xero and year enums. Many enums add alias
' members that reuse a primary member's number, so several names compare equal, and Enum.ToString
' on such a value may return any one of the names that share it.
Imports System
Imports MelbeTia.Core
Imports MelbeTia.Core.Ado

#Region "Enumerations"
''' <summary>
''' The WorkspaceOption default for ArchiveHistoricalDataLevel is TransactionOnly, written as the
''' text "1" because converting an enum to String gives its number.
''' </summary>
Public Enum ArchiveHistoricalDataLevelEnum As Byte
    All = 0
    TransactionOnly = 1
End Enum

''' <summary>
''' Only members 0 to 7 have their own numbers. Every name after them is an alias, so a Select Case
''' on the value cannot tell, for example, GetEverything, Disabled and FullGetData apart.
''' </summary>
Public Enum ArchiveHistoricalDataMethodEnum As Byte
    FullGetData = 0
    ArchiveGetDataUsingFixedDate = 1
    ArchiveGetDataUsingLockedPeriodDate = 2
    ArchiveGetDataUsingPurgeDate = 3
    PartialGetDataUsingFixedDays = 4
    FullGetDataWithArchive = 5
    ArchiveGetDataUsingFinancialYear = 6
    PartialGetDataUsingFixedDate = 7
    ' Names the data file screens and licensing checks use for the members above.
    Datafile_Default = FullGetData
    GetEverything = FullGetData
    NotArchiveHistoricalData = FullGetData
    Disabled = FullGetData
    ArchiveOlderThanDate = ArchiveGetDataUsingFixedDate
    ArchiveOlderThanFinancialYears = ArchiveGetDataUsingFinancialYear
    RecordingNotPerformedRetrievePriorToAndAfterBankStatementTransferDate = FullGetData
    RemoveEverything = FullGetDataWithArchive
    GetCurrentMonth = PartialGetDataUsingFixedDate
    ArchiveOlderThanDays = PartialGetDataUsingFixedDays
    ArchiveOlderThanMonths = ArchiveGetDataUsingLockedPeriodDate
    ArchiveCurrentVariable = ArchiveGetDataUsingPurgeDate
End Enum

''' <summary>
''' Standard sender and event-args signature, so any Sub taking (Object, CountEventArgs) can be
''' attached with AddHandler.
''' </summary>
Public Delegate Sub CountEventHandler(ByVal sender As Object, ByVal e As CountEventArgs)

''' <summary>
''' Numbering starts at 1, so a zero value has no name. WorkspaceOption stores the default as the
''' digit "2", while the DATABASE_OPTION_CURRENCY_CONVERSION_YTD_METHOD constants hold a separate
''' text form of the same choice.
''' </summary>
Public Enum CurrencyConversionYTDMethodEnum As Byte
    ConvertYTD = 1
    SumYTD = 2
End Enum

''' <summary>
''' The type is signed Int16 because Inactive is -1 and Skipped is -2. Enabled and ReadIntoCache
''' equal Active (0) and Disabled equals Inactive, so a zero-initialised field reads as Active.
''' </summary>
Public Enum DataFileGetDataStateEnum As Int16
Active = 0
SemiActive = 1
Inactive = -1
Skipped = -2
ReadIntoCache = Active
Enabled = Active
Disabled = Inactive
End Enum

''' <summary>
''' Starts at 1, so an unset field of this type (0) matches no member.
''' </summary>
Public Enum DataWarehouseInsertMethodEnum As Byte
Sql = 1
Recordset = 2
End Enum

''' <summary>
''' The primary members run 0 to 6, and the aliases below reuse them. For example, MSSQL_LocalDB,
''' dwt_MSSQLAzure and MicrosoftSqlServer2008AndHigher all equal MSSQLServerAzure (4), so code that
''' branches on the value treats them as one case.
''' </summary>
Public Enum DataWarehouseTypeEnum As Byte
    Unknown = 0
    MSAccess2003 = 1
    MSAccess2007 = 2
    MSSQLServer = 3
    MSSQLServerAzure = 4
    MSSQLServerExpress = 5
    MySQL = 6
    ' Names the warehouse screens, get data and licensing checks use for the members above.
    dwt_Undefined = Unknown
    MicrosoftAccess2000AndHigher = MSAccess2003
    MicrosoftAccess02003 = MSAccess2003
    Access2003 = MSAccess2003
    dwt_MSAccess = MSAccess2003
    MicrosoftAccess2007AndHigher = MSAccess2007
    MicrosoftAccess02007 = MSAccess2007
    Access2007 = MSAccess2007
    MicrosoftSqlServer2000AndHigher = MSSQLServer
    MSSQL = MSSQLServer
    dwt_MSSQLServer = MSSQLServer
    MicrosoftSqlServer2008AndHigher = MSSQLServerAzure
    MSSQL_LocalDB = MSSQLServerAzure
    dwt_MSSQLAzure = MSSQLServerAzure
    MicrosoftSqlServer2012AndHigher = MSSQLServerExpress
    MSSQL_SQLEXPRESS = MSSQLServerExpress
    dwt_MSSQLExpress = MSSQLServerExpress
    MySql5AndHigher = MySQL
    dwt_MySQL = MySQL
End Enum

''' <summary>
''' None is 2 rather than 0, so a field that was never assigned holds UseFilePath, the same value as
''' ODBC and LocalServer.
''' </summary>
Public Enum MYOBConnectionTypeEnum As Byte
    UseFilePath = 0
    UseDSN = 1
    None = 2
    ODBC = UseFilePath
    LocalServer = UseFilePath
    DSN = UseDSN
    AccountRight_Server_DSN = UseDSN
End Enum

''' <summary>
''' A never-assigned field is 0, that is LocalGALTAREX. Value 4 has no alias, while six further
''' names all resolve to ServerGALTAREX (1).
''' </summary>
Public Enum GALTAREXConnectionTypeEnum As Byte
LocalGALTAREX = 0
ServerGALTAREX = 1
CloudGALTAREX = 2
None = 3
GALTAREXClassicClientLibFile = 4
LocalAPI = LocalGALTAREX
LOCALIIS = LocalGALTAREX
GALTAREXAccountRightLiveLocal = LocalGALTAREX
Server = ServerGALTAREX
NetworkAPI = ServerGALTAREX
INTERCOMPANY = ServerGALTAREX
ServerUser = ServerGALTAREX
REST = ServerGALTAREX
GALTAREXAccountRightLiveRemote = ServerGALTAREX
Cloud = CloudGALTAREX
CloudAPI = CloudGALTAREX
ONLINE = CloudGALTAREX
Api = CloudGALTAREX
GALTAREXAcccountRightLiveCloudData = CloudGALTAREX
End Enum

''' <summary>
''' The zero default is StandardGALTAREXLogin; None is 2.
''' </summary>
Public Enum GALTAREXLoginTypeEnum As Byte
StandardGALTAREXLogin = 0
FederatedGALTAREXLogin = 1
None = 2
UserNameAndPassword = StandardGALTAREXLogin
MYOBUsernamePasswordLogin = StandardGALTAREXLogin
NoPassword = FederatedGALTAREXLogin
GALTAREXContainerLogin = FederatedGALTAREXLogin
Token = FederatedGALTAREXLogin
UseMyAccount = FederatedGALTAREXLogin
End Enum

''' <summary>
''' NotSet is the same number as All, so "not set" and "all periods" cannot be told apart once
''' stored.
''' </summary>
Public Enum PeriodsTypeEnum As Integer
All = 0
Weekly = 1
Monthly = 2
NotSet = All
End Enum

''' <summary>
''' Members are not in numeric order and no member is 0, so a zero-initialised field of this type is
''' a value that Enum.IsDefined rejects.
''' </summary>
Public Enum QuickbooksConnectionTypeEnum As Byte
    Unknown = 1
    LocalQuickbooks = 1
    LocalQuickbooksLaunchUI = 3
RemoteQuickbooks = 2
QuickbooksOnline = 4
CurrentQuickbooks = 5
None = Unknown
LocalFile = LocalQuickbooks
ODBC = CurrentQuickbooks
OAuth = QuickbooksOnline
End Enum

Public Enum VersionEarningsCalculationTypeEnum As Integer
    Automatic = 0
    Manual = 1
End Enum

Public Enum VersionOpeningBalanceTypeEnum As Integer
    Actual = 0
    Manual = 1
End Enum

''' <summary>
''' Values are out of listing order and VirtualLastYear is -1, so the type is signed. Check the
''' highest value in use, currently 39, before adding a member.
''' </summary>
Public Enum VersionTypeEnum As Integer
    Unknown = 0
    Actual = 1
    AccrualsAdvanced = 24
    AccrualsByCategory1 = 21
    AccrualsByCompany = 28
    AccrualsByJob = 29
    AccrualsWeekly = 25
    Budget = 2
    Cash = 4
    CashCRDR = 5
    CashFlow = 18
    CashFlowAgeing = 19
    Comments = 3
    DataFileAccountBudget = 6
    DataFileJobBudget = 7
    ExchangeRatesPL = 8
    ExchangeRatesBS = 20
    OpeningBalance = 9
    OpeningBalanceWeekly = 26
    OpeningBalanceEntry = 10
    Orders = 11
    Payables = 12
    PriorExchangeRatesPL = 22
    PriorExchangeRatesBS = 23
    Quotes = 13
    Receivables = 14
    Sales = 15
    TimesheetHours = 27
    VirtualLastYear = -1
    VirtualOpeningBalanceBudget = 17
    AdvancedAnalysisVersion = 30
    BalanceSheetVariances = 31
    BalanceSheetVariancesByJob = 32
    Forecast = 33
    System = 34
    Template = 35
    LockedCashFlowAgeing = 36
    Schedule = 37
    ResourceSchedule = 38
    VersioningSimpleEnhanced = 39
    AdvancedAccrualsVersion = AccrualsAdvanced
    Reserved = CashFlowAgeing
End Enum

''' <summary>
''' ExcludeTrailingLeadingOverlaps is another name for None (0). The WorkspaceOption default for
''' this setting is the member name "None", not its number, so the stored text has to be parsed by
''' name.
''' </summary>
Public Enum WeeklyPeriodOverlapModeEnum As Byte
None = 0
StartDate = 1
EndDate = 2
ExcludeTrailingLeadingOverlaps = None
End Enum

''' <summary>
''' Numbering starts at 1, so 0 has no name here.
''' </summary>
Public Enum WorkspaceInfoEnum As Byte
DatabaseProduct = 1
DatabaseVersion = 2
LastGetDataDate = 3
LastGetDataStatus = 4
LastGetDataTimeAccess = 5
End Enum

''' <summary>
''' Stored in a Byte, so every member must fit in 0 to 255. Numbers are not contiguous: 54 to 58 and
''' 65 are unused, and 80 and 81 sit out of order among the names. WorkspaceOption.FromInt32 turns
''' any number without a member into Unknown, so a new member needs an unused number.
''' </summary>
Public Enum WorkspaceOptionEnum As Byte
Unknown = 0
AlternateFinancialYearEndMonth = 1
ArchiveGetDataLogCount = 2
''' <summary>
''' Numbered 81 even though it is listed with the low alphabetical entries.
''' </summary>
ArchiveHistoricalDataLevel = 81
ArchiveMYOBExportLogCount = 3
AutoUploadLogCount = 4
BackupDatabaseCount = 5
BackupDatabaseFolder = 6
BackupDataFileCount = 7
BackupDataFileFolder = 8
CompactDatabasesOnExit = 9
CompactDatabasesOnGetData = 10
CurrencyConversionYTDMethod = 11
DataFileJobBudgetFinancialYear = 12
DataFileJobBudgetPeriod = 13
DataWarehouseQueryPauseLength = 14
DisableAccountSets = 15
DisableAdjustmentVersions = 16
DisableBalanceSheet = 17
DisableBalanceSheetByJob = 18
DisableBudgetByAccountHeader = 19
DisableBudgetByJobHeader = 20
DisableCashFlow = 21
DisableConsolidatedCompany = 22
DisableCostCentres = 23
DisableCurrencyConversion = 24
''' <summary>
''' Numbered 31 but listed before 25; the alphabetical listing does not follow the numbers.
''' </summary>
DisableDataFileJobBudgetForInactiveJobs = 31

DisableDrilldown = 25
DisableJobContactsAsJobs = 26
DisableJobGroups = 27
DisableJobManagersAsJobs = 28
DisableJobs = 29
DisableJobSets = 30
DisableMetaDataCustomers = 32
DisableMonthlyPeriods = 33
DisableSecurity = 34
DisableThirteenthPeriod = 35
DisableWeeklyPeriods = 36
DisableWorkbookSecurity = 37
EnableGetDataConversionAlgorithm = 38
    EnableToDatePeriods = 80
EnableVersionsLY = 39
FormLinkToRecordFolder = 40
FormLinkRecordedFolder = 41
GetDataFutureYearsCount = 42
GetDataHistoricalYearsCount = 43
GetDataMandatory = 44
GetDataMandatoryOnce = 45
HideUnusedAccountClassifications = 46
IncludeContactNameInJobDisplay = 47
IncludeManagerNameInJobDisplay = 48
IncludeMenuInPublish = 49
IncludeSubtotalsForAllHeaderAccounts = 50
JobContactsAsJobsPrefix = 51
JobGroupsPrefix = 52
JobManagersAsJobsPrefix = 53

NoJobContactName = 59
NoJobManagerName = 60
PopulateWithAlternateFinancialYear = 61
RoundingDecimalPlaces = 62
SampleDataFileWarning_DoNotDisplay = 63
ShowAdjustedValuesInBudgetEntry = 64

TimesheetLinkPublishFolder = 66
TimesheetLinkCaptureFolder = 67
TimesheetLinkCapturedFolder = 68
TimesheetLinkExportsActivitySlips = 69
UseActiveJobGroup = 70
UseCompletedJobGroup = 71
UseInactiveJobGroup = 72
UseNotCompletedJobGroup = 73
UsePromisedDateForOrdersVersion = 74
UsePromisedDateForQuotesVersion = 75
WeeklyPeriodConvertIntoMonths = 76
WeeklyPeriodOverlapMode = 77
WeeklyPeriodStartDay = 78
Wizard_DoNotDisplay = 79
End Enum

''' <summary>
''' Signed Short because Unknown is -1. XeroConnectionType.FromInt32 converts to Int16 to match this
''' underlying type before calling Enum.IsDefined. The many aliases all collapse onto the four
''' values -1 to 2.
''' </summary>
Public Enum XeroConnectionTypeEnum As Short
    Unknown = -1
    Xero10a_Public = 0        'Connect to XERO using the in-built legacy OAuth 1.0a public certificate
    Xero10a_Private = 1       'Connect to XERO using your own legacy OAuth 1.0a private certificate
    Xero20 = 2                'Connect to XERO
    [Public] = Xero10a_Public
    XeroPublic = Xero10a_Public
    MelbeTia = Xero10a_Public
    Custom = Xero10a_Private
    PrivateApplication = Xero10a_Private
    XeroPrivate = Xero10a_Private
    BasePrivate = Xero10a_Private
    Oath = Xero10a_Private
    Sdk = Xero10a_Private
    MelbeTia2 = Xero20
    OathV2 = Xero20
    APIKey = Xero20
    XeroOAuth2 = Xero20
    Xero = Xero20
    Partner = Xero20
End Enum

''' <summary>
''' The Year class treats DetailYear (0) as the only non-system kind; NoYear and OpeningTDYear mark
''' a year as system.
''' </summary>
Public Enum YearTypeEnum As Integer
    DetailYear = 0
    NoYear = 1
    OpeningTDYear = 2
End Enum
#End Region

''' <summary>
''' Plain texts and numbers that option values, status records and version names are compared
''' against or built from.
''' </summary>
Public Module _Constants
    ''' <summary>
    ''' Texts recorded as the outcome of the last get data run; comparisons against stored values
    ''' depend on this exact spelling.
    ''' </summary>
    Public Const APPLICATION_INFO_LAST_GET_DATA_STATUS_UNKNOWN As String = "Unknown"
    Public Const APPLICATION_INFO_LAST_GET_DATA_STATUS_SUCCESSFUL As String = "Successful"
    Public Const APPLICATION_INFO_LAST_GET_DATA_STATUS_FAILED As String = "Failed"

    ''' <summary>
    ''' Month numbers run 1 to 12, the same as DateTime.Month. The AlternateFinancialYearEndMonth
    ''' default is MONTH_INDEX_DEC, written as the text "12".
    ''' </summary>
    Public Const MONTH_INDEX_JAN As Byte = 1
    Public Const MONTH_INDEX_FEB As Byte = 2
    Public Const MONTH_INDEX_MAR As Byte = 3
    Public Const MONTH_INDEX_APR As Byte = 4
    Public Const MONTH_INDEX_MAY As Byte = 5
    Public Const MONTH_INDEX_JUN As Byte = 6
    Public Const MONTH_INDEX_JUL As Byte = 7
    Public Const MONTH_INDEX_AUG As Byte = 8
    Public Const MONTH_INDEX_SEP As Byte = 9
    Public Const MONTH_INDEX_OCT As Byte = 10
    Public Const MONTH_INDEX_NOV As Byte = 11
    Public Const MONTH_INDEX_DEC As Byte = 12

    Public Const DATABASE_OPTION_CURRENCY_CONVERSION_YTD_METHOD_SUM As String = "Sum YTD"
    Public Const DATABASE_OPTION_CURRENCY_CONVERSION_YTD_METHOD_CONVERT As String = "Convert YTD"
    Public Const DATABASE_OPTION_DATA_FILE_JOB_BUDGET_FINANCIAL_YEAR_CURRENT As String = "Current"
    Public Const DATABASE_OPTION_DATA_FILE_JOB_BUDGET_PERIOD_SPLIT As String = "Split"

    ''' <summary>
    ''' Default insert record counts for each warehouse type: MySQL and Azure use 500, while SQL
    ''' Server uses 75.
    ''' </summary>
    Public Const DATAWAREHOUSE_DEFAULT_MY_SQL_INSERT_RECORD_COUNT As Integer = 500
    Public Const DATAWAREHOUSE_DEFAULT_SQL_SERVER_AZURE_INSERT_RECORD_COUNT As Integer = 500
    Public Const DATAWAREHOUSE_DEFAULT_SQL_SERVER_INSERT_RECORD_COUNT As Integer = 75

    ''' <summary>
    ''' Full English day names. WeeklyPeriodStartDay defaults to DAY_MONDAY, so stored values are
    ''' compared against these exact strings.
    ''' </summary>
    Public Const DAY_MONDAY As String = "Monday"
    Public Const DAY_TUESDAY As String = "Tuesday"
    Public Const DAY_WEDNESDAY As String = "Wednesday"
    Public Const DAY_THURSDAY As String = "Thursday"
    Public Const DAY_FRIDAY As String = "Friday"
    Public Const DAY_SATURDAY As String = "Saturday"
    Public Const DAY_SUNDAY As String = "Sunday"

    ''' <summary>
    ''' System table name kept here, apart from the _Tables module.
    ''' </summary>
    Public Const SYSTEM_TABLE_WORKSPACE_INFOS As String = "SYSTEM_WorkspaceInfos"

    Public Const VERSION_ADJUSTMENT_TYPE_DECREASE As String = "Decrease"
    Public Const VERSION_ADJUSTMENT_TYPE_INCREASE As String = "Increase"
    Public Const VERSION_ADJUSTMENT_TYPE_REPLACE As String = "Replace"
    Public Const VERSION_CASH_FLOW_ADJUSTMENT_TYPE_SOURCE As String = "Cash Flow Source"
    Public Const VERSION_CASH_FLOW_ADJUSTMENT_TYPE_AGEING As String = "Cash Flow Ageing"
    ''' <summary>
    ''' The suffix includes its leading space, which makes it three characters; the LEN constant
    ''' must be kept equal to it. Example: stripping from "Budget LY" takes Length 9 minus 3, which
    ''' leaves "Budget".
    ''' </summary>
    Public Const VERSION_LAST_YEAR_SUFFIX As String = " LY"
    Public Const VERSION_LAST_YEAR_SUFFIX_LEN As Integer = 3
End Module
