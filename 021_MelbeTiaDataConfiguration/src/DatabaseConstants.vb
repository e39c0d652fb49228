''' <summary>
''' Declares the enumerations that name program settings, data source kinds, licence options, table
''' filters and registration outcomes, each with an explicit underlying type. Several enums add
''' alias members that reuse an existing member's value. Text taken from workspace files or other
''' screens can then be parsed to the same number as the base member. Because values are shared,
''' turning such a number back into text with ToString may return any of the names that carry it.
''' Where members have no explicit value, each one numbers on from the member before it, so
''' inserting or reordering members shifts every later value.
''' </summary>
Public Enum YesNoPromptMethodEnum As Byte
    Yes = 1
    ''' <summary>
    ''' No is 0, which is also the default for any field of this type that is never assigned.
    ''' </summary>
    No = 0
    ''' <summary>
    ''' Prompt is 2 here but 1 in WorkbookClearOnUpdateMethodEnum and WorksheetCloseMethodEnum, so
    ''' raw numbers cannot be passed from one of these enums to another.
    ''' </summary>
    Prompt = 2
End Enum

''' <summary>
''' Members have no explicit values, so None is 0, AutoHide 1 and AutoClose 2; inserting a member
''' moves the ones after it.
''' </summary>
Public Enum AutoHideWorkbooksMethodEnum As Integer
    None
    AutoHide
    AutoClose
End Enum

''' <summary>
''' AutoClose is 0 here, so an unset value of this type reads as AutoClose rather than as Prompt,
''' which is 2.
''' </summary>
Public Enum AutoSaveWorkbooksOnCloseMethodEnum As Integer
    AutoClose
    AutoSave
    Prompt
End Enum

''' <summary>
''' Base members get explicit values out of declaration order, running from Unknown at 0 to
''' MYOBEssentials at 11; every alias below resolves to one of these numbers.
''' </summary>
Public Enum DataFileTypeEnum As Byte
    Custom = 10
    MYOB = 1
    MYOBUS = 2
    MYOBMAC = 3
    MYOBEXO = 4
    MYOBEssentials = 11
    GALTAREX = 5
    Quickbooks = 6
    Sample = 8
    XERO = 9
    ''' <summary>
    ''' Unknown is 0, so a DataFileTypeEnum field that is never assigned reads as Unknown.
    ''' </summary>
    Unknown = 0
    ExcelFactory = 7
    ' Names the workspace data files use for the members above.
    Generic = GALTAREX
    ''' <summary>
    ''' Parsing Live or Generic yields 5, the same number as GALTAREX, so code that compares against
    ''' GALTAREX treats all three alike.
    ''' </summary>
    Live = GALTAREX
    MYOB_AccountRight_v13_v16 = MYOB
    MYOB_AccountRight_v17_Plus = MYOB
    Exo_Business_v54_Plus = MYOBEXO
    QuickBooksOnLine = Quickbooks
    DataLoad_Plus_v6_Plus = Sample
    Custom_1 = Custom
    MYOB16 = MYOB
    MYOBPREMIER = MYOB
    MYOB_AccountRight = MYOB
    MYOB_AccountRight_v12_V8 = MYOB
    MYOBAccountRightReportingV13 = MYOB
    MYOBAccountRightReportingV14 = MYOB
    MYOBAccountRightReportingV19 = MYOB
    ''' <summary>
    ''' MYOB17 maps to MYOBUS (2), not to MYOB (1) as MYOB16 does, so grouping these names by their
    ''' prefix gives the wrong base type.
    ''' </summary>
    MYOB17 = MYOBUS
    MYOBAO = MYOBUS
    MYOBAORemote = MYOBUS
    MYOBSE = MYOBUS
    MYOB_AccountEdge = MYOBUS
    MYOB_AccountRight_v13_V9 = MYOBUS
    MAC1 = MYOBMAC
    MYOB_AccountEdge_Mac = MYOBMAC
    MYOB_AccountRight_Mac = MYOBMAC
    EXO3 = MYOBEXO
    EXOSERVER = MYOBEXO
    MYOBEXOReportingV13 = MYOBEXO
    MYOE = MYOBEssentials
    GALTAREX4 = GALTAREX
    GALTAREXFile = GALTAREX
    MYOXDESKTOP = GALTAREX
    ''' <summary>
    ''' Both AccountRight Live names resolve to GALTAREX (5), not to any MYOB member.
    ''' </summary>
    MYOB_AccountRight_Live = GALTAREX
    MYOBAccountRightLiveAPI = GALTAREX
    QBDESKTOP1 = Quickbooks
    XERO1 = XERO
    XeroFile = XERO
    Xero_10 = XERO
    SAMPLEDATAFILE = Sample
    TallySample = Sample
    ''' <summary>
    ''' Salesforce shares Sample's value 8, so any comparison against Sample also matches it.
    ''' </summary>
    Salesforce = Sample
    CUSTOMDATAFILE = Custom
    CustomSample = Custom
End Enum

''' <summary>
''' Values run 1 to 3 and no member is 0, so an unassigned field of this type holds a number that
''' matches no name.
''' </summary>
Public Enum GetDataProcessFolderTypeEnum As Byte
    CopyToUsersTemp = 1
    CopyToGlobalTemp = 2
    Manual = 3
    ' Names the workspace data files use for the members above.
    SessionUsersTempDirectory = CopyToUsersTemp
    GlobalTempDirectory = CopyToGlobalTemp
    ManuallySpecifiedDirectory = Manual
    ''' <summary>
    ''' The shorter names share values with the base members: UsersTemp and
    ''' SessionUsersTempDirectory are both 1, and ManualFolder is 3.
    ''' </summary>
    UsersTemp = CopyToUsersTemp
    GlobalTemp = CopyToGlobalTemp
    ManualFolder = Manual
End Enum

''' <summary>
''' Only the first member is given a value, so members number 0 to 28 in declaration order, with
''' blank lines not counting: ProductCompanyName is 5, RibbonPath is 23 and
''' WizardRequireDataWarehouses is 28.
''' </summary>
Public Enum InitialisationOptionSystemTypeEnum As Short
    BudgetLinkBudgetEntryMonthlyPL = 0
    BudgetLinkBudgetEntryMonthlyBS
    BudgetLinkBudgetEntryWeeklyPL
    BudgetLinkBudgetEntryWeeklyBS
    DeveloperOpenPlatformAsReadOnly

    ''' <summary>
    ''' Inserting a member anywhere above the last one renumbers every member after it.
    ''' </summary>
    ProductCompanyName
    ProductCompanyMoto
    ProductCompanyPhoneNumber
    ProductCopyright
    ProductGettingStartedGuide
    ProductName
    ProductVersion
    ProductWebsite
    ProductContactWebsite
    ProductPurchaseWebsite
    ProductTrialExtensionWebsite
    ProductHelpWebsite
    ProductSupportWebsite
    ProductEULAWebsite
    ProductCheckLatestVersionWebsite
    ProductDownloadLatestVersionWebsite

    MemoryUsageThreshold32
    MemoryUsageThreshold64

    RibbonPath

    TransferDataWarehousesOnUpgrade
    TransferReportsOnUpgrade
    UpdateExcelCaption

    WizardRequireDataFiles
    WizardRequireDataWarehouses
End Enum

''' <summary>
''' Numbering starts at 1, so 0 has no name here.
''' </summary>
Public Enum RegistrationInfoSystemTypeEnum As Integer
    ContactCompany = 1
    ContactPhoneNumber = 2
    ContactName = 3
    CurrentSerialNumber = 4
    HasRequestedLicenseKey = 5
    SubscriptionGracePeriodExpiryDate = 6
End Enum

''' <summary>
''' Valid is 0 and the failures run 1 to 6 in declaration order; because 0 is also the type's
''' default, a result that is never assigned reads as Valid.
''' </summary>
Public Enum RegistrationKeyResultEnum As Integer
    Valid
    Invalid_Serial_Number
    Invalid_Edition
    Invalid_Product
    Invalid_Expired
    Invalid_Renewal
    Invalid_Unknown
    ' Names the registration key screen uses, matched by the message it shows; none is Valid.
    InvalidIdentifier = Invalid_Serial_Number
    ''' <summary>
    ''' The aliases cross over: InvalidSerialNumber is 3, the value of Invalid_Product, while
    ''' InvalidIdentifier above is 1, the value of Invalid_Serial_Number.
    ''' </summary>
    InvalidSerialNumber = Invalid_Product
    ''' <summary>
    ''' InvalidSignature takes 2 from Invalid_Edition, so a check for Invalid_Edition also catches
    ''' it.
    ''' </summary>
    InvalidSignature = Invalid_Edition
    HasExpired = Invalid_Expired
    NotRequired = Invalid_Renewal
    Corrupted = Invalid_Unknown
End Enum

''' <summary>
''' Explicit values run 1 to 12 and 14 to 28; no member takes 13.
''' </summary>
Public Enum SoftwareOptionEnum As Byte
    AutoHideWorkbooksMethod = 1
    AutoSaveWorkbooksOnCloseMethod = 2
    DefaultColumnWidth = 3
    DefaultRowHeight = 4
    EnableAutoBackupOnExit = 5
    EnableAutoBackupOnSettings = 6
    EnableAutoCalculation = 7
    EnableAutoCalculationBeforeSave = 8
    EnableAutoExpand = 9
    EnableAutoRecover = 10
    GetDataOnOpen = 11
    HideGetDataFormOnFinish = 12
    OpenWorkbooksAsReadOnly = 14
    PromptOptimizeReportsOnRefresh = 15
    RefreshOnEnter = 16
    RefreshOnSelection = 17
    ShowExcelFullScreen = 18
    ShowExcelGridLines = 19
    ShowExcelHeaders = 20
    ShowExcelOutlines = 21
    ShowMYOBExportLogs = 22
    ShowStandardToolbar = 23
    SynchronizeFilters = 24
    WorkbookClearOnUpdateMethod = 25
    WorksheetCloseMethod = 26
    XeroConsumerKey = 27
    XeroConsumerSecret = 28
    ''' <summary>
    ''' From here on members have no explicit values and continue from XeroConsumerSecret, so
    ''' StartupWorkbook is 29 and EnableAutoBackupWorkbooks is 36.
    ''' </summary>
    StartupWorkbook
    StartupWorksheet
    BackupWorkbookCount
    BackupWorkbookFolder
    GetDataProcessManualFolder
    GetDataProcessFolderType
    BudgetImportReviewMethod
    EnableAutoBackupWorkbooks

    ' GALTAREX Settings
    GALTAREXBufferSize
    ''' <summary>
    ''' GALTAREXBufferSize is 37, so these three are 38 to 40 and XeroRefreshDataLength is 41;
    ''' inserting a member anywhere in this implicit run shifts them all.
    ''' </summary>
    GALTAREXRecordsPerPage
    GALTAREXTimeoutLength
    GALTAREXTimeoutRetryCount

    XeroRefreshDataLength
End Enum

Public Enum StartupInfoSystemTypeEnum As Byte
    LastStartupDate = 1
End Enum

''' <summary>
''' Explicit values are listed out of numeric order and leave gaps (no member is 3, 5 or 10), so
''' neither a member's position nor a count of members says anything about its number.
''' </summary>
Public Enum SystemOptionSystemTypeEnum As Integer
    UseBudgetLinkFunctions = 1
    UseArchiveDatabase = 2
    UseCompanyGroups = 4
    UseBudgetDataSources = 6
    UseDataWarehousesAccess2003 = 7
    UseAccountHeaders = 8
    UseAccountSets = 9
    UseAdjustmentVersions = 17
    UseAdvancedPeriods = 18
    UseAdvancedJobsFilters = 19
    UseAlternateFinancialYear = 21
    UseAutoUpload = 22
    UseBalanceSheetByJob = 24
    UseBudgetVersionsBasic = 25
    UseBudgetVersionsByJobs = 26
    UseComments = 27
    UseConsolidatedJob = 29
    UseCustomiseReport = 32
    UseDrilldown = 33
    UseEmployeeGroups = 34
    UseForecastModule = 35
    UseFormLink = 36
    UseJobGroups = 37
    UseJobHeaders = 38
    UseJobSets = 39
    UseMetaDataAccountsList = 40
    UseMetaDataActivitiesList = 41
    UseMetaDataCustomersList = 42
    UseMetaDataEmployeesList = 43
    UseMetaDataJobsList = 44
    UseMetaDataPayrollCategoriesList = 45
    UseMetaDataPeriodsList = 46
    UseMetaDataYearsList = 47
    UseMonthlyPeriods = 48
    UseMYOBDeveloperKey = 50
    UseNoJob = 51
    UsePublishAdvanced = 52
    UsePublishBasic = 53
    UsePublishScripts = 54
    UseSecurity = 55
    UseSystemDataValidationLists = 56
    UseStyles = 57
    UseSubtotals = 58
    UseThirteenthPeriod = 59
    UseTimesheetLink = 60
    UseToDatePeriods = 61
    UseWeeklyPeriods = 62
    UseWorksheetSets = 63
    UseYearReportingAdvanced = 64
    UseYearReportingBasic = 65
    GetDataForBalanceSheet = 66
    IncludeJobContactsAsJobs = 76
    IncludeJobManagersAsJobs = 77
    ''' <summary>
    ''' Values in this tail jump about, for example 123 comes before 114; a repeated number is
    ''' accepted without error and silently makes the new name an alias, so check that a number is
    ''' unused before adding a member.
    ''' </summary>
    UseBudgetVersionsByHeaders = 123
    UseConsolidatedCompany = 114
    UseDirectDebitsLink = 117
    UseSendKeys = 115
    UseWriteToMYOB = 97
    UseMetaDataSuppliersList = 100
    UseMetaDataCardsList = 101
    UseMetaDataTaxCodesList = 102
    UseMetaDataCostCentresList = 103
    UseMetaDataItemsList = 104
    UseMultiCurrencyReporting = 99
    UseGetDataQueries = 125
    UseDataWarehousesSQLServer = 126
    DataWarehouseCount = 128
    DataWarehouseTableCount = 129
    DataFilesCount = 130
    UseArchiveHistory = 132
    UsePartialGetData = 133
    UseAdvancedFilters = 131
    UseAdvancedDataFileManagement = 144
    UseAdvancedReports = 145
    UseConsolidatedCostCentre = 142
    UseNoCostCentre = 143
    AllowInstallNetwork = 149
    AllowInstallTerminalServer = 150
    AllowInstallDropbox = 151
    UseGetDataConversionAlgorithm = 147
    UseAdvancedDataWarehouseManagement = 148
    UseDataWarehousesMySQL = 155
    BudgetVersionCount = 153
    AccountHierarchyCount = 154
    UseAdvancedVersions = 152
    UseDataWarehousesAccess2007 = 157
    UseDifferentDataFileTypes = 158
    WorkspaceCount = 156
    UseImportBudgetBasic = 81
    UseImportBudgetAdvanced = 82
    UseImportBudgetFromRatios = 83
    UseExportBudget = 84
    UseBudgetVersionModifyData = 79
    UseCashFlowBasic = 121
    UseCashFlowAdvanced = 122
    ' Names the licensing checks use for the options above.
    AccessDataWarehouseFilesAccess2003 = UseDataWarehousesAccess2003
    ''' <summary>
    ''' Each alias here equals an option above, so AccessDataWarehouseFilesAccess2007 is 157 and
    ''' SQLServerDataWarehouses is 126.
    ''' </summary>
    AccessDataWarehouseFilesAccess2007 = UseDataWarehousesAccess2007
    SQLServerDataWarehouses = UseDataWarehousesSQLServer
    MySQLDataWarehouses = UseDataWarehousesMySQL
    AdvancedDataWarehouseManagement = UseAdvancedDataWarehouseManagement
    GetDataConversionAlgorithm = UseGetDataConversionAlgorithm
    CLVersioning = UseAdvancedVersions
    DataWarehouseTablesCount = DataWarehouseTableCount
    WorkspacesCount = WorkspaceCount
    InstallationLocationOnNetwork = AllowInstallNetwork
    InstallationLocationOnTerminalServer = AllowInstallTerminalServer
    InstallationLocationOnDropboxFolder = AllowInstallDropbox
    WorkspaceCompanyGroups = UseCompanyGroups
    ''' <summary>
    ''' AccountHierarchy equals AccountHierarchyCount (154), and VersionControl below equals
    ''' BudgetVersionCount (153), not any Use member.
    ''' </summary>
    AccountHierarchy = AccountHierarchyCount
    WorksheetAccountSets = UseAccountSets
    WorkspaceCurrencies = UseMultiCurrencyReporting
    WorksheetDrillDowns = UseDrilldown
    JobGroups = UseJobGroups
    WorksheetJobSets = UseJobSets
    VersionControl = BudgetVersionCount
    WorkspaceDataWarehouses = DataWarehouseCount
    WorksheetBudgetDataSources = UseBudgetDataSources
    Security = UseSecurity
    AutoUpload = UseAutoUpload
End Enum

''' <summary>
''' No explicit values: All is 0 and Xero is 8, in declaration order.
''' </summary>
Public Enum TableFilterEnum As Integer
    All
    AllSelected
    MYOB
    GALTAREX
    MYOBExo
    QuickBooks
    Standard
    System
    Xero
End Enum

''' <summary>
''' Never is 0, so an unset value reads as Never.
''' </summary>
Public Enum WorkbookClearOnUpdateMethodEnum As Byte
    Never = 0
    Prompt = 1
    Always = 2
End Enum

''' <summary>
''' All is 0, so an unset value reads as All; Prompt is 1 and Current is 2.
''' </summary>
Public Enum WorksheetCloseMethodEnum As Byte
    All = 0
    Prompt = 1
    Current = 2
End Enum
