Imports MelbeTia.Core
Imports MelbeTia.Data.Configuration
Imports Microsoft.Win32

''' <summary>
''' Per-user settings kept under HKEY_CURRENT_USER. Workbook options are stored in this
''' installation's slot and mirrored to the shared Last Version key for fallback. Installation,
''' dialog, toolbar and ribbon options stay in the slot only, and trial details are read from Last
''' Version alone.
''' </summary>
Public Class UserOptions

#Region "Registry Key & Field Names"

    ''' <summary>
    ''' These strings are the persisted key and value names. Changing one orphans whatever users
    ''' have already saved under the old name.
    ''' </summary>
    Private Const REGISTRY_KEY_SOFTWARE = "Software"
    ''' <summary>
    ''' Second segment of every path under HKEY_CURRENT_USER\Software. InstallationsRegistryKeys and
    ''' LastProductRegistryKey both build on it, so every slot and the shared Last Version key sit
    ''' below this name followed by the product name.
    ''' </summary>
    Private Const REGISTRY_KEY_VENDOR = "Accounting Addons"
    ''' <summary>
    ''' This name is used twice in each path. The slots themselves are named "Installation N", and
    ''' inside each slot and under Last Version a subkey with this exact name holds the product,
    ''' EULA, prompt and trial values, giving paths such as "...\Installation 2\Installation".
    ''' </summary>
    Private Const REGISTRY_KEY_NAME_INSTALLATION = "Installation"
    ''' <summary>
    ''' ProductName, ProductVersion and ProductPath are values in each slot's Installation subkey.
    ''' ProductPath is what the slot scan matches, and ProductVersion is what CheckNewerVersion
    ''' compares across slots.
    ''' </summary>
    Private Const REGISTRY_FIELD_NAME_PRODUCT_NAME = "ProductName"
    Private Const REGISTRY_FIELD_NAME_PRODUCT_VERSION = "ProductVersion"
    Private Const REGISTRY_FIELD_NAME_PRODUCT_PATH = "ProductPath"
    Private Const REGISTRY_FIELD_NAME_LAST_PROCESS_ID = "LastProcessID"
    ''' <summary>
    ''' Sibling of the numbered slots under the product key. Every workbook write from any slot also
    ''' lands here, so it holds whatever the most recent writer stored, and a newly chosen slot can
    ''' inherit workbook values from it.
    ''' </summary>
    Private Const REGISTRY_KEY_NAME_LAST_VERSION = "Last Version"
    ''' <summary>
    ''' Only the shared side and the two filter helpers use this level. Plain workbook values in a
    ''' slot sit directly under the slot key, while their Last Version copies sit under "Last
    ''' Version\Workbook Settings".
    ''' </summary>
    Private Const REGISTRY_KEY_NAME_WORKBOOK_SETTINGS = "Workbook Settings"
    Private Const REGISTRY_KEY_NAME_REGISTRATION = "Registration"
    ''' <summary>
    ''' These subkey names are passed without a leading backslash. GetWorkbookValue and
    ''' SetWorkbookValue add one before appending them to a base path.
    ''' </summary>
    Private Const REGISTRY_KEY_NAME_GET_DATA = "GetData"
    Private Const REGISTRY_KEY_NAME_SELECTED_YEAR = "SelectedYear"
    Private Const REGISTRY_KEY_NAME_SELECTED_PERIOD = "SelectedPeriod"
    Private Const REGISTRY_KEY_NAME_SELECTED_DETAIL_PERIOD = "SelectedDetailPeriod"
    ''' <summary>
    ''' The key for this group is named "Budget"; existing settings are stored under that name.
    ''' </summary>
    Private Const REGISTRY_KEY_NAME_MISCELLANEOUS = "Budget"
    ''' <summary>
    ''' Parent of every dialog constant below, each a nested path joined with a backslash.
    ''' CreateSubKey creates all missing levels in one call, so no code has to create "Dialogs" on
    ''' its own first.
    ''' </summary>
    Private Const REGISTRY_KEY_NAME_DIALOGS = "Dialogs"
    Private Const REGISTRY_KEY_NAME_DIALOGS_ACCOUNT_HIERARCHY = REGISTRY_KEY_NAME_DIALOGS & "\" & "Account Hierarchy"
    Private Const REGISTRY_KEY_NAME_DIALOGS_ACCOUNT_MAPPING = REGISTRY_KEY_NAME_DIALOGS & "\" & "Account Mapping"
    Private Const REGISTRY_KEY_NAME_DIALOGS_ACCOUNT_SET = REGISTRY_KEY_NAME_DIALOGS & "\" & "Account Set"
    Private Const REGISTRY_KEY_NAME_DIALOGS_ACCOUNT_SET_RULE = REGISTRY_KEY_NAME_DIALOGS & "\" & "Account Set Rule"
    Private Const REGISTRY_KEY_NAME_DIALOGS_ADDINS_WARNING = REGISTRY_KEY_NAME_DIALOGS & "\" & "Addins Warning"
    ''' <summary>
    ''' Budget Import values go through the workbook helpers. Unlike the other dialog keys, they are
    ''' therefore also mirrored to "Last Version\Workbook Settings\Dialogs\Budget Import" and read
    ''' back from there when the slot has none.
    ''' </summary>
    Private Const REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT = REGISTRY_KEY_NAME_DIALOGS & "\" & "Budget Import"
    Private Const REGISTRY_KEY_NAME_DIALOGS_GET_DATA = REGISTRY_KEY_NAME_DIALOGS & "\" & "Get Data"
    ''' <summary>
    ''' This key is nested under "Dialogs\Get Data", not placed directly under Dialogs.
    ''' </summary>
    Private Const REGISTRY_KEY_NAME_DIALOGS_GET_DATA_CONVERSION = REGISTRY_KEY_NAME_DIALOGS_GET_DATA & "\" & "Get Data Conversion"
    Private Const REGISTRY_KEY_NAME_DIALOGS_DISABLE_EXCEL_HARDWARE_GRAPHICS_ACCELERATION_WARNING = REGISTRY_KEY_NAME_DIALOGS & "\" & "Disable Excel Hardware Graphics Acceleration"
    Private Const REGISTRY_KEY_NAME_DIALOGS_MEMORY_USAGE_WARNING = REGISTRY_KEY_NAME_DIALOGS & "\" & "Memory Usage Warning"
    Private Const REGISTRY_KEY_NAME_DIALOGS_SUBTOTALS_PERFORMANCE_WARNING = REGISTRY_KEY_NAME_DIALOGS & "\" & "Subtotals Performance Warning"
    Private Const REGISTRY_KEY_NAME_DIALOGS_SLOW_NETWORK_PERFORMANCE_WARNING = REGISTRY_KEY_NAME_DIALOGS & "\" & "Slow Network Performance Warning"
    ''' <summary>
    ''' Holds only the last user name. It is read and written per slot, so a newly chosen slot
    ''' starts with an empty name.
    ''' </summary>
    Private Const REGISTRY_KEY_NAME_DIALOGS_LOGIN = REGISTRY_KEY_NAME_DIALOGS & "\" & "Login"
    Private Const REGISTRY_KEY_NAME_DIALOGS_NEWER_VERSION_WARNING = REGISTRY_KEY_NAME_DIALOGS & "\" & "Newer Version Warning"
    Private Const REGISTRY_KEY_NAME_DIALOGS_NEWER_GALTAREX_DATA_FILE_VERSION_WARNING = REGISTRY_KEY_NAME_DIALOGS & "\" & "Newer GALTAREX Data File Version Warning"
    Private Const REGISTRY_KEY_NAME_DIALOGS_NEWER_EXCEL_WARNING = REGISTRY_KEY_NAME_DIALOGS & "\" & "Newer Excel Version Warning"
    Private Const REGISTRY_KEY_NAME_DIALOGS_NEWER_GALTAREX_WARNING = REGISTRY_KEY_NAME_DIALOGS & "\" & "Newer GALTAREX Version Warning"
    Private Const REGISTRY_KEY_NAME_DIALOGS_NO_DATA_FILE_WARNING = REGISTRY_KEY_NAME_DIALOGS & "\" & "No Data Files Warning"
    Private Const REGISTRY_KEY_NAME_DIALOGS_DELETED_ACCOUNTS_WARNING = REGISTRY_KEY_NAME_DIALOGS & "\" & "Deleted Accounts Warning"
    Private Const REGISTRY_KEY_NAME_DIALOGS_DELETED_COST_CENTRES_WARNING = REGISTRY_KEY_NAME_DIALOGS & "\" & "Deleted Cost Centres Warning"
    Private Const REGISTRY_KEY_NAME_DIALOGS_DELETED_JOBS_WARNING = REGISTRY_KEY_NAME_DIALOGS & "\" & "Deleted Jobs Warning"
    Private Const REGISTRY_KEY_NAME_DIALOGS_FILTER = REGISTRY_KEY_NAME_DIALOGS & "\" & "Filter"
    Private Const REGISTRY_KEY_NAME_DIALOGS_LAYOUT = REGISTRY_KEY_NAME_DIALOGS & "\" & "Layout"
    Private Const REGISTRY_KEY_NAME_DIALOGS_LICENSING = REGISTRY_KEY_NAME_DIALOGS & "\" & "Licensing"
    Private Const REGISTRY_KEY_NAME_DIALOGS_UPDATE_TLS = REGISTRY_KEY_NAME_DIALOGS & "\" & "Update TLS"
    Private Const REGISTRY_KEY_NAME_DIALOGS_UPDATE_INTERNET_EXPLORER_EMULATION = REGISTRY_KEY_NAME_DIALOGS & "\" & "Internet Explorer Emulation"
    ''' <summary>
    ''' "Workspaces" and "Workspace" differ by one letter but are separate keys, and only
    ''' "Workspaces" also holds LastWorkspace.
    ''' </summary>
    Private Const REGISTRY_KEY_NAME_DIALOGS_WORKSPACES = REGISTRY_KEY_NAME_DIALOGS & "\" & "Workspaces"
    Private Const REGISTRY_KEY_NAME_DIALOGS_WORKSPACE = REGISTRY_KEY_NAME_DIALOGS & "\" & "Workspace"
    ''' <summary>
    ''' The plural "Data Files" key holds only that form's size. The singular key below is the
    ''' parent of the two selection keys.
    ''' </summary>
    Private Const REGISTRY_KEY_NAME_DIALOGS_DATA_FILES = REGISTRY_KEY_NAME_DIALOGS & "\" & "Data Files"
    Private Const REGISTRY_KEY_NAME_DIALOGS_DATA_FILE = REGISTRY_KEY_NAME_DIALOGS & "\" & "Data File"
    ''' <summary>
    ''' Both selection keys sit under "Dialogs\Data File" (singular), beside that dialog's own
    ''' Height and Width values.
    ''' </summary>
    Private Const REGISTRY_KEY_NAME_DIALOGS_DATA_FILES_GALTAREX_SELECTION = REGISTRY_KEY_NAME_DIALOGS_DATA_FILE & "\" & "GALTAREX Selection"
    Private Const REGISTRY_KEY_NAME_DIALOGS_DATA_FILES_XERO_SELECTION = REGISTRY_KEY_NAME_DIALOGS_DATA_FILE & "\" & "Xero Selection"
    ''' <summary>
    ''' These two column widths are stored under the first selection key, beside that key's Height
    ''' and Width, not under a key of their own.
    ''' </summary>
    Private Const REGISTRY_FIELD_NAME_COLUMN_PATH_WIDTH = "PathColumnWidth"
    Private Const REGISTRY_FIELD_NAME_COLUMN_VERSION_WIDTH = "VersionColumnWidth"
    Private Const REGISTRY_KEY_NAME_DIALOGS_DATA_WAREHOUSES = REGISTRY_KEY_NAME_DIALOGS & "\" & "Data Warehouses"
    Private Const REGISTRY_KEY_NAME_DIALOGS_DATA_WAREHOUSE = REGISTRY_KEY_NAME_DIALOGS & "\" & "Data Warehouse"
    ''' <summary>
    ''' Nested under the singular "Data Warehouse" key, while the warehouses form's size lives under
    ''' the plural "Data Warehouses", so the two never share a key.
    ''' </summary>
    Private Const REGISTRY_KEY_NAME_DIALOGS_DATA_WAREHOUSE_SELECT_ALL = REGISTRY_KEY_NAME_DIALOGS_DATA_WAREHOUSE & "\" & "Select All Warning"
    Private Const REGISTRY_KEY_NAME_DIALOGS_CURRENCIES = REGISTRY_KEY_NAME_DIALOGS & "\" & "Currencies"
    Private Const REGISTRY_KEY_NAME_TOOLBARS = "Toolbars"
    Private Const REGISTRY_KEY_NAME_RIBBONS = "Ribbons"
    ''' <summary>
    ''' The same "Year" text also serves BudgetImport_Year, but under the Budget Import key, so the
    ''' two values do not overwrite each other.
    ''' </summary>
    Private Const REGISTRY_FIELD_NAME_SELECTED_YEAR = "Year"
    Private Const REGISTRY_FIELD_NAME_PERIOD_START_NAME = "PeriodStartName"
    Private Const REGISTRY_FIELD_NAME_PERIOD_END_NAME = "PeriodEndName"
    Private Const REGISTRY_FIELD_NAME_PERIOD_NAME = "PeriodName"
    Private Const REGISTRY_FIELD_NAME_GET_DATA_REFRESH_DATA = "RefreshData"
    Private Const REGISTRY_FIELD_NAME_GET_DATA_SHOW_OPTIONS = "ShowOptions"
    ''' <summary>
    ''' Holds an OA date written as invariant-culture text, such as "45000.75", rather than a
    ''' registry date or number type.
    ''' </summary>
    Private Const REGISTRY_FIELD_NAME_GET_DATA_LAST_GET_DATA_TIME_EXCEL = "LastGetDataTimeExcel"
    Private Const REGISTRY_FIELD_NAME_GET_DATA_IS_MODAL = "IsModal"
    Private Const REGISTRY_FIELD_NAME_EXPORT_PATH = "ExportPath"
    Private Const REGISTRY_FIELD_NAME_LAST_BUDGET_EXPORT_PATH = "LastBudgetExportPath"
    ''' <summary>
    ''' Both detected versions are per-slot text, written and read without any conversion or
    ''' comparison in this class.
    ''' </summary>
    Private Const REGISTRY_FIELD_NAME_DETECTED_EXCEL_VERSION = "DetectedExcelVersion"
    Private Const REGISTRY_FIELD_NAME_DETECTED_GALTAREX_VERSION = "DetectedGALTAREXVersion"
    ''' <summary>
    ''' Stored per slot as "True"/"False" text, so acceptance recorded in one slot is not seen by
    ''' another slot.
    ''' </summary>
    Private Const REGISTRY_FIELD_NAME_ACCEPTED_EULA = "AcceptedEULA"
    Private Const REGISTRY_FIELD_NAME_ASKED_TRUSTED_LOCATION = "HasAskedTrustedLocation"
    Private Const REGISTRY_FIELD_NAME_ASKED_EXE_SHORCUT = "HasAskedEXEShortcut"
    ''' <summary>
    ''' Trial values are written both to the slot and to Last Version, but the getters read only the
    ''' Last Version copy.
    ''' </summary>
    Private Const REGISTRY_FIELD_NAME_TRIAL_KEY = "TrialKey"
    Private Const REGISTRY_FIELD_NAME_TRIAL_START_DATE = "TrialStartDate"
    Private Const REGISTRY_FIELD_NAME_LAST_KNOWN_USERNAME = "Username"
    ''' <summary>
    ''' Budget Import value names are short and generic ("Path", "Version", "Company"). They stay
    ''' distinct from other values only because they sit in the Budget Import key.
    ''' </summary>
    Private Const REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_PATH = "Path"
    Private Const REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_UNC_PATH = "UNCPath"
    Private Const REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_ACTION = "Action"
    Private Const REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_DATA_TYPE = "DataType"
    Private Const REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_VERSION = "Version"
    Private Const REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_COMPANY = "Company"
    Private Const REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_ACCOUNT_HIERARCHY = "AccountHierarchy"
    ''' <summary>
    ''' Resolves to "Year", the same text as REGISTRY_FIELD_NAME_SELECTED_YEAR, which
    ''' BudgetImport_Year uses instead.
    ''' </summary>
    Private Const REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_YEAR = "Year"
    ''' <summary>
    ''' The range values hold text exactly as the caller gives it; nothing here checks its form.
    ''' </summary>
    Private Const REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_ACCOUNTS_RANGE = "AccountsRange"
    Private Const REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_JOB = "Job"
    Private Const REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_JOBS_RANGE = "JobsRange"
    Private Const REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_COST_CENTRE = "CostCentre"
    Private Const REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_COST_CENTRES_RANGE = "CostCentresRange"
    Private Const REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_PERIODS_RANGE = "PeriodsRange"
    ''' <summary>
    ''' Top and Left default to -1 in their getters, while every other numeric dialog value defaults
    ''' to 0.
    ''' </summary>
    Private Const REGISTRY_FIELD_NAME_BUDGET_IMPORT_TOP = "Top"
    Private Const REGISTRY_FIELD_NAME_BUDGET_IMPORT_LEFT = "Left"
    Private Const REGISTRY_FIELD_NAME_LAST_WORKSPACE = "LastWorkspace"
    ''' <summary>
    ''' Height and Width are shared value names across all dialog keys. Each dialog's size is kept
    ''' apart only by its key path.
    ''' </summary>
    Private Const REGISTRY_FIELD_NAME_HEIGHT = "Height"
    Private Const REGISTRY_FIELD_NAME_WIDTH = "Width"
    ''' <summary>
    ''' Each warning has its own key holding this same value name, so setting one flag leaves the
    ''' others unchanged.
    ''' </summary>
    Private Const REGISTRY_FIELD_NAME_DO_NOT_DISPLAY_AGAIN = "DoNotDisplayAgain"
    ''' <summary>
    ''' Toolbar and ribbon flags live in their own keys directly under the slot, not under Dialogs,
    ''' and have no Last Version copy.
    ''' </summary>
    Private Const REGISTRY_FIELD_NAME_SHOW_DEVELOPER_TOOLBAR = "ShowDeveloperToolbar"
    Private Const REGISTRY_FIELD_NAME_SHOW_ALL_FILTERS = "ShowAllFilters"
    Private Const REGISTRY_FIELD_NAME_SHOW_EXCEL_RIBBON = "ShowExcelRibbon"
    Private Const REGISTRY_FIELD_NAME_SHOW_SETTINGS_RIBBON = "ShowSettingsRibbon"
    Private Const REGISTRY_FIELD_NAME_SHOW_UTILITIES_RIBBON = "ShowUtilitiesRibbon"
    Private Const REGISTRY_FIELD_NAME_SHOW_DEVELOPER_RIBBON = "ShowDeveloperRibbon"
    ''' <summary>
    ''' The spelling is part of the persisted value name and must match what is already stored.
    ''' </summary>
    Private Const REGISTRY_FIELD_DISPLAY_ON_SEPERATE_ROWS = "DisplayOnSeperateRows"
    Private Const REGISTRY_FIELD_DISPLAY_UNMAPPED_ACCOUNTS_WITH_HEADERS = "DisplayUnmappedAccountsWithHeaders"
    Private Const REGISTRY_FIELD_DISPLAY_ACCOUNTS_NOT_REQUIRED = "DisplayAccountsNotRequired"
    Private Const REGISTRY_FIELD_EXCLUDE_ACCOUNT_WARNING_DO_NOT_DISPLAY = "ExcludeAccountWarning_DoNotDisplay"
    ''' <summary>
    ''' Used by the three deleted-item warnings, each in its own key, as free text.
    ''' </summary>
    Private Const REGISTRY_FIELD_NAME_LAST_VALUE = "LastValue"

#End Region

    ''' <summary>
    ''' Cached "Software\Accounting Addons\&lt;ProductName&gt;\Installation N" path under
    ''' HKEY_CURRENT_USER, set by Populate and used by every slot read and write.
    ''' </summary>
    Private m_strInstallationKey As String

#Region "Constructor"

    ''' <summary>
    ''' Resolves the installation key straight away, so
    ''' ActiveAppSpace.Singleton.InitialisationOptions must already be set when this runs.
    ''' </summary>
    Public Sub New()

        ' Every property builds its path from m_strInstallationKey, so the key has to be resolved
        ' before any property can be used.
        Populate()

    End Sub

    ''' <summary>
    ''' Recomputes the cached key from the registry. Call it again after a slot's ProductPath or the
    ''' system folder changes, so this object stops using the old slot.
    ''' </summary>
    Public Sub Populate()

        ' GetInstallationIndex scans the registry and MakeInstallationKey turns the index into a
        ' path, so for index 3 the cache becomes the product key followed by "\Installation 3".
        ' The scan runs only here, so later registry changes are not seen until Populate is called
        ' again.
        m_strInstallationKey = MakeInstallationKey(GetInstallationIndex())

    End Sub

#End Region

#Region "Registry Keys"

    ''' <summary>
    ''' Product key that holds the numbered slots and Last Version. ProductName is read from
    ''' InitialisationOptions on each call, so slot scans use the current name while the cached slot
    ''' key keeps the name it was built with.
    ''' </summary>
    Private Function InstallationsRegistryKeys() As String
        Return REGISTRY_KEY_SOFTWARE & "\" & REGISTRY_KEY_VENDOR & "\" & ActiveAppSpace.Singleton.InitialisationOptions.ProductName
    End Function

    ''' <summary>
    ''' Not cached. Each shared read or write rebuilds this path from the current product name.
    ''' </summary>
    Private Function LastProductRegistryKey() As String
        Return REGISTRY_KEY_SOFTWARE & "\" & REGISTRY_KEY_VENDOR & "\" & ActiveAppSpace.Singleton.InitialisationOptions.ProductName & "\" & REGISTRY_KEY_NAME_LAST_VERSION
    End Function

    ''' <summary>
    ''' Used only by FilterValue and FilterOption. Other workbook values in a slot are stored
    ''' without this extra level.
    ''' </summary>
    Private Function ThisWorkbookRegistryKey() As String
        Return GetInstallationKey() & "\" & REGISTRY_KEY_NAME_WORKBOOK_SETTINGS
    End Function

    ''' <summary>
    ''' Shared workbook key that every workbook write mirrors to and every workbook read falls back
    ''' to.
    ''' </summary>
    Private Function LastWorkbookRegistryKey() As String
        Return LastProductRegistryKey() & "\" & REGISTRY_KEY_NAME_WORKBOOK_SETTINGS
    End Function

#End Region

#Region "Workbook Options"


#Region "Selected"

    ''' <summary>
    ''' Stored as text under "SelectedYear" in the slot and mirrored to Last Version. With nothing
    ''' stored in either place the result is "".
    ''' </summary>
    Public Property SelectedYear() As String
        Get
            Return GetWorkbookValue(REGISTRY_KEY_NAME_SELECTED_YEAR, REGISTRY_FIELD_NAME_SELECTED_YEAR, "")
        End Get
        Set(ByVal value As String)
            SetWorkbookValue(REGISTRY_KEY_NAME_SELECTED_YEAR, REGISTRY_FIELD_NAME_SELECTED_YEAR, value)
        End Set
    End Property

    ''' <summary>
    ''' Start and end names are two values in one "SelectedPeriod" key and are written
    ''' independently, so a caller that changes one must set the other itself.
    ''' </summary>
    Public Property SelectedPeriodStartName() As String
        Get
            Return GetWorkbookValue(REGISTRY_KEY_NAME_SELECTED_PERIOD, REGISTRY_FIELD_NAME_PERIOD_START_NAME, "")
        End Get
        Set(ByVal value As String)
            SetWorkbookValue(REGISTRY_KEY_NAME_SELECTED_PERIOD, REGISTRY_FIELD_NAME_PERIOD_START_NAME, value)
        End Set
    End Property

    Public Property SelectedPeriodEndName() As String
        Get
            Return GetWorkbookValue(REGISTRY_KEY_NAME_SELECTED_PERIOD, REGISTRY_FIELD_NAME_PERIOD_END_NAME, "")
        End Get
        Set(ByVal value As String)
            SetWorkbookValue(REGISTRY_KEY_NAME_SELECTED_PERIOD, REGISTRY_FIELD_NAME_PERIOD_END_NAME, value)
        End Set
    End Property

    ''' <summary>
    ''' Kept in its own key, so it is unaffected when the start or end period is set.
    ''' </summary>
    Public Property SelectedDetailPeriodName() As String
        Get
            Return GetWorkbookValue(REGISTRY_KEY_NAME_SELECTED_DETAIL_PERIOD, REGISTRY_FIELD_NAME_PERIOD_NAME, "")
        End Get
        Set(ByVal value As String)
            SetWorkbookValue(REGISTRY_KEY_NAME_SELECTED_DETAIL_PERIOD, REGISTRY_FIELD_NAME_PERIOD_NAME, value)
        End Set
    End Property

#End Region

#Region "Get Data"

    ''' <summary>
    ''' Travels as "True"/"False" text. With nothing stored in either place, the "False" default
    ''' comes back and it reads False.
    ''' </summary>
    Public Property RefreshData() As Boolean
        Get
            Return GetWorkbookValueBoolean(REGISTRY_KEY_NAME_GET_DATA, REGISTRY_FIELD_NAME_GET_DATA_REFRESH_DATA, False)
        End Get
        Set(ByVal value As Boolean)
            SetWorkbookValueBoolean(REGISTRY_KEY_NAME_GET_DATA, REGISTRY_FIELD_NAME_GET_DATA_REFRESH_DATA, value)
        End Set
    End Property

    ''' <summary>
    ''' Defaults to True. With nothing stored, the fallback returns the default text "True", which
    ''' is not "False", so a new profile reads True.
    ''' </summary>
    Public Property GetDataIsModal() As Boolean
        Get
            Return GetWorkbookValueBoolean(REGISTRY_KEY_NAME_GET_DATA, REGISTRY_FIELD_NAME_GET_DATA_IS_MODAL, True)
        End Get
        Set(ByVal value As Boolean)
            SetWorkbookValueBoolean(REGISTRY_KEY_NAME_GET_DATA, REGISTRY_FIELD_NAME_GET_DATA_IS_MODAL, value)
        End Set
    End Property

    ''' <summary>
    ''' Round-trips through OA-date text with the time of day kept. When it was never saved it reads
    ''' back as 30 December 1899, and stored text that will not parse throws to the caller.
    ''' </summary>
    Public Property LastGetDataTimeExcel() As Date
        Get
            Return GetWorkbookValueDate(REGISTRY_KEY_NAME_GET_DATA, REGISTRY_FIELD_NAME_GET_DATA_LAST_GET_DATA_TIME_EXCEL)
        End Get
        Set(ByVal value As Date)
            SetWorkbookValueDate(REGISTRY_KEY_NAME_GET_DATA, REGISTRY_FIELD_NAME_GET_DATA_LAST_GET_DATA_TIME_EXCEL, value)
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as GetDataIsModal, so the options are shown until False is stored.
    ''' </summary>
    Public Property ShowBudgetLinkGetDataOptions() As Boolean
        Get
            Return GetWorkbookValueBoolean(REGISTRY_KEY_NAME_GET_DATA, REGISTRY_FIELD_NAME_GET_DATA_SHOW_OPTIONS, True)
        End Get
        Set(ByVal value As Boolean)
            SetWorkbookValueBoolean(REGISTRY_KEY_NAME_GET_DATA, REGISTRY_FIELD_NAME_GET_DATA_SHOW_OPTIONS, value)
        End Set
    End Property

#End Region

#Region "Miscellaneous"

    ''' <summary>
    ''' Stored under the key named "Budget" and mirrored to Last Version like every other workbook
    ''' value.
    ''' </summary>
    Public Property LastBudgetExportPath() As String
        Get
            Return GetWorkbookValue(REGISTRY_KEY_NAME_MISCELLANEOUS, REGISTRY_FIELD_NAME_LAST_BUDGET_EXPORT_PATH, "")
        End Get
        Set(ByVal value As String)
            SetWorkbookValue(REGISTRY_KEY_NAME_MISCELLANEOUS, REGISTRY_FIELD_NAME_LAST_BUDGET_EXPORT_PATH, value)
        End Set
    End Property

#End Region

#End Region

#Region "Installation Options"

    ''' <summary>
    ''' This registry copy is separate from InitialisationOptions.ProductName, which builds the key
    ''' paths, so writing here does not move any key.
    ''' </summary>
    Public Property ProductName() As String
        Get
            Return GetRegistryValue(REGISTRY_KEY_NAME_INSTALLATION, REGISTRY_FIELD_NAME_PRODUCT_NAME, "")
        End Get
        Set(ByVal value As String)
            ' Writes only the slot copy; nothing is mirrored to Last Version.
            SetRegistryValue(REGISTRY_KEY_NAME_INSTALLATION, REGISTRY_FIELD_NAME_PRODUCT_NAME, value)
        End Set
    End Property

    ''' <summary>
    ''' CheckNewerVersion reads this same value from each of the 100 slots and compares it as text
    ''' with the running version.
    ''' </summary>
    Public Property ProductVersion() As String
        Get
            Return GetRegistryValue(REGISTRY_KEY_NAME_INSTALLATION, REGISTRY_FIELD_NAME_PRODUCT_VERSION, "")
        End Get
        Set(ByVal value As String)
            SetRegistryValue(REGISTRY_KEY_NAME_INSTALLATION, REGISTRY_FIELD_NAME_PRODUCT_VERSION, value)
        End Set
    End Property

    ''' <summary>
    ''' GetInstallationIndex compares this value with the system folder to find this installation's
    ''' slot. If the two differ, the next Populate picks another slot.
    ''' </summary>
    Public Property ProductPath() As String
        Get
            ' GetInstallationIndex reads this same value straight from each slot while scanning,
            ' not through this property.
            Return GetRegistryValue(REGISTRY_KEY_NAME_INSTALLATION, REGISTRY_FIELD_NAME_PRODUCT_PATH, "")
        End Get
        Set(ByVal value As String)
            ' The cached slot key is not recomputed here, so this object keeps using its current
            ' slot until Populate runs.
            SetRegistryValue(REGISTRY_KEY_NAME_INSTALLATION, REGISTRY_FIELD_NAME_PRODUCT_PATH, value)
        End Set
    End Property

    ''' <summary>
    ''' Kept as text; nothing in this class parses it or compares it.
    ''' </summary>
    Public Property LastProcessID() As String
        Get
            Return GetRegistryValue(REGISTRY_KEY_NAME_INSTALLATION, REGISTRY_FIELD_NAME_LAST_PROCESS_ID, "")
        End Get
        Set(ByVal value As String)
            SetRegistryValue(REGISTRY_KEY_NAME_INSTALLATION, REGISTRY_FIELD_NAME_LAST_PROCESS_ID, value)
        End Set
    End Property

    ''' <summary>
    ''' Per slot only, so a freshly chosen slot reads False until acceptance is stored in it.
    ''' </summary>
    Public Property AcceptedEULA() As Boolean
        Get
            Return GetRegistryValueBoolean(REGISTRY_KEY_NAME_INSTALLATION, REGISTRY_FIELD_NAME_ACCEPTED_EULA, False)
        End Get
        Set(ByVal value As Boolean)
            ' Only this slot records the acceptance.
            SetRegistryValueBoolean(REGISTRY_KEY_NAME_INSTALLATION, REGISTRY_FIELD_NAME_ACCEPTED_EULA, value)
        End Set
    End Property

    ''' <summary>
    ''' Per slot, and empty until something stores a value.
    ''' </summary>
    Public Property DetectedExcelVersion() As String
        Get
            Return GetRegistryValue(REGISTRY_KEY_NAME_INSTALLATION, REGISTRY_FIELD_NAME_DETECTED_EXCEL_VERSION, "")
        End Get
        Set(ByVal value As String)
            SetRegistryValue(REGISTRY_KEY_NAME_INSTALLATION, REGISTRY_FIELD_NAME_DETECTED_EXCEL_VERSION, value)
        End Set
    End Property

    Public Property DetectedGALTAREXVersion() As String
        Get
            Return GetRegistryValue(REGISTRY_KEY_NAME_INSTALLATION, REGISTRY_FIELD_NAME_DETECTED_GALTAREX_VERSION, "")
        End Get
        Set(ByVal value As String)
            SetRegistryValue(REGISTRY_KEY_NAME_INSTALLATION, REGISTRY_FIELD_NAME_DETECTED_GALTAREX_VERSION, value)
        End Set
    End Property

    ''' <summary>
    ''' Read from the Last Version key only, so every installation of the product sees one trial
    ''' key. The per-installation copy written below is not read by this class.
    ''' </summary>
    Public Property TrialKey() As String
        Get
            Try
                ' A missing key makes OpenSubKey return Nothing and the call throw; the catch
                ' turns that into "".
                Return CStr(Registry.CurrentUser.OpenSubKey(LastProductRegistryKey() & "\" & REGISTRY_KEY_NAME_INSTALLATION).GetValue(REGISTRY_FIELD_NAME_TRIAL_KEY, ""))
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            Try
                ' This per-slot copy is written first, but the getter never reads it.
                Registry.CurrentUser.CreateSubKey(GetInstallationKey() & "\" & REGISTRY_KEY_NAME_INSTALLATION).SetValue(REGISTRY_FIELD_NAME_TRIAL_KEY, value)
            Catch ex As Exception

            End Try
            ' This is a separate Try, so the Last Version copy, which is the one the getter reads,
            ' is still written when the slot write fails.
            Try
                Registry.CurrentUser.CreateSubKey(LastProductRegistryKey() & "\" & REGISTRY_KEY_NAME_INSTALLATION).SetValue(REGISTRY_FIELD_NAME_TRIAL_KEY, value)
            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <summary>
    ''' Whole days, shared across slots through Last Version.
    ''' </summary>
    Public Property TrialStartDate() As Date
        Get
            Try
                ' Read from the Last Version key only. A missing value gives 0, which is 30
                ' December 1899. A missing key or an unreadable value returns Nothing, which for
                ' Date is 1 January 0001, so callers can meet two different "no date" values.
                Return Date.FromOADate(CInt(Registry.CurrentUser.OpenSubKey(LastProductRegistryKey() & "\" & REGISTRY_KEY_NAME_INSTALLATION).GetValue(REGISTRY_FIELD_NAME_TRIAL_START_DATE, 0)))
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As Date)
            Try
                ' Saved as whole days (CLng rounds off the day fraction), first to
                ' this installation and then to Last Version. Each write fails silently on its
                ' own.
                Registry.CurrentUser.CreateSubKey(GetInstallationKey() & "\" & REGISTRY_KEY_NAME_INSTALLATION).SetValue(REGISTRY_FIELD_NAME_TRIAL_START_DATE, CLng(value.ToOADate))
            Catch
            End Try
            Try
                ' CLng rounds to the nearest whole day, with ties to even, so a start at 6 pm on
                ' day 45000 (45000.75) is stored as 45001, the next day. Because the value is a
                ' Long rather than an Integer, SetValue stores it as text, which the getter's CInt
                ' converts back.
                Registry.CurrentUser.CreateSubKey(LastProductRegistryKey() & "\" & REGISTRY_KEY_NAME_INSTALLATION).SetValue(REGISTRY_FIELD_NAME_TRIAL_START_DATE, CLng(value.ToOADate))
            Catch
            End Try
        End Set
    End Property

#End Region

#Region "Error Handling"

    ''' <summary>
    ''' The key is nested under "Dialogs\Get Data", so both levels are created on the first write.
    ''' </summary>
    Public Property GetData_EnableGetDataConversion_DoNotDisplay() As Boolean
        Get
            ' Defaults to False, so the conversion prompt shows until True is stored in this slot.
            Return GetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_GET_DATA_CONVERSION, REGISTRY_FIELD_NAME_DO_NOT_DISPLAY_AGAIN, False)
        End Get
        Set(ByVal value As Boolean)
            SetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_GET_DATA_CONVERSION, REGISTRY_FIELD_NAME_DO_NOT_DISPLAY_AGAIN, value)
        End Set
    End Property

#End Region

#Region "Warnings"

    ''' <summary>
    ''' Lives in the slot's Installation subkey beside the product values, not under Dialogs, so a
    ''' newly chosen slot asks again.
    ''' </summary>
    Public Property HasAskedTrustedLocaton() As Boolean
        Get
            Return GetRegistryValueBoolean(REGISTRY_KEY_NAME_INSTALLATION, REGISTRY_FIELD_NAME_ASKED_TRUSTED_LOCATION, False)
        End Get
        Set(ByVal value As Boolean)
            SetRegistryValueBoolean(REGISTRY_KEY_NAME_INSTALLATION, REGISTRY_FIELD_NAME_ASKED_TRUSTED_LOCATION, value)
        End Set
    End Property

    ''' <summary>
    ''' Same storage as HasAskedTrustedLocaton, under a separate value name.
    ''' </summary>
    Public Property HasAskedEXEShortcut() As Boolean
        Get
            Return GetRegistryValueBoolean(REGISTRY_KEY_NAME_INSTALLATION, REGISTRY_FIELD_NAME_ASKED_EXE_SHORCUT, False)
        End Get
        Set(ByVal value As Boolean)
            SetRegistryValueBoolean(REGISTRY_KEY_NAME_INSTALLATION, REGISTRY_FIELD_NAME_ASKED_EXE_SHORCUT, value)
        End Set
    End Property

    ''' <summary>
    ''' Per slot only, with no Last Version fallback.
    ''' </summary>
    Public Property LastKnownUserName() As String
        Get
            Return GetRegistryValue(REGISTRY_KEY_NAME_DIALOGS_LOGIN, REGISTRY_FIELD_NAME_LAST_KNOWN_USERNAME, "")
        End Get
        Set(ByVal value As String)
            SetRegistryValue(REGISTRY_KEY_NAME_DIALOGS_LOGIN, REGISTRY_FIELD_NAME_LAST_KNOWN_USERNAME, value)
        End Set
    End Property

#End Region

#Region "Toolbars/Ribbons"

    Public Property ShowDeveloperToolbar() As Boolean
        Get
            ' Uses the "Toolbars" key and defaults to False.
            Return GetRegistryValueBoolean(REGISTRY_KEY_NAME_TOOLBARS, REGISTRY_FIELD_NAME_SHOW_DEVELOPER_TOOLBAR, False)
        End Get
        Set(ByVal value As Boolean)
            SetRegistryValueBoolean(REGISTRY_KEY_NAME_TOOLBARS, REGISTRY_FIELD_NAME_SHOW_DEVELOPER_TOOLBAR, value)
        End Set
    End Property

    Public Property ShowExcelRibbon() As Boolean
        Get
            ' The Excel and Settings ribbons default to True and the Utilities and Developer
            ' ribbons to False. All four share the "Ribbons" key and are kept per slot.
            Return GetRegistryValueBoolean(REGISTRY_KEY_NAME_RIBBONS, REGISTRY_FIELD_NAME_SHOW_EXCEL_RIBBON, True)
        End Get
        Set(ByVal value As Boolean)
            SetRegistryValueBoolean(REGISTRY_KEY_NAME_RIBBONS, REGISTRY_FIELD_NAME_SHOW_EXCEL_RIBBON, value)
        End Set
    End Property

    Public Property ShowSettingsRibbon() As Boolean
        Get
            Return GetRegistryValueBoolean(REGISTRY_KEY_NAME_RIBBONS, REGISTRY_FIELD_NAME_SHOW_SETTINGS_RIBBON, True)
        End Get
        Set(ByVal value As Boolean)
            SetRegistryValueBoolean(REGISTRY_KEY_NAME_RIBBONS, REGISTRY_FIELD_NAME_SHOW_SETTINGS_RIBBON, value)
        End Set
    End Property

    Public Property ShowUtilitiesRibbon() As Boolean
        Get
            Return GetRegistryValueBoolean(REGISTRY_KEY_NAME_RIBBONS, REGISTRY_FIELD_NAME_SHOW_UTILITIES_RIBBON, False)
        End Get
        Set(ByVal value As Boolean)
            SetRegistryValueBoolean(REGISTRY_KEY_NAME_RIBBONS, REGISTRY_FIELD_NAME_SHOW_UTILITIES_RIBBON, value)
        End Set
    End Property

    Public Property ShowDeveloperRibbon() As Boolean
        Get
            Return GetRegistryValueBoolean(REGISTRY_KEY_NAME_RIBBONS, REGISTRY_FIELD_NAME_SHOW_DEVELOPER_RIBBON, False)
        End Get
        Set(ByVal value As Boolean)
            SetRegistryValueBoolean(REGISTRY_KEY_NAME_RIBBONS, REGISTRY_FIELD_NAME_SHOW_DEVELOPER_RIBBON, value)
        End Set
    End Property

#End Region

#Region "Dialogs"

#Region "Account Hierarchy"

    ''' <summary>
    ''' Form sizes are Doubles stored as current-culture text. 0 comes back when nothing is stored,
    ''' including in a freshly chosen slot.
    ''' </summary>
    Public Property AccountHierarchyForm_Height() As Double
        Get
            Return GetRegistryValueDouble(REGISTRY_KEY_NAME_DIALOGS_ACCOUNT_HIERARCHY, REGISTRY_FIELD_NAME_HEIGHT, 0)
        End Get
        Set(ByVal value As Double)
            SetRegistryValueDouble(REGISTRY_KEY_NAME_DIALOGS_ACCOUNT_HIERARCHY, REGISTRY_FIELD_NAME_HEIGHT, value)
        End Set
    End Property

    Public Property AccountHierarchyForm_Width() As Double
        Get
            Return GetRegistryValueDouble(REGISTRY_KEY_NAME_DIALOGS_ACCOUNT_HIERARCHY, REGISTRY_FIELD_NAME_WIDTH, 0)
        End Get
        Set(ByVal value As Double)
            SetRegistryValueDouble(REGISTRY_KEY_NAME_DIALOGS_ACCOUNT_HIERARCHY, REGISTRY_FIELD_NAME_WIDTH, value)
        End Set
    End Property

#End Region

#Region "Account Mapping"

    Public Property AccountMappingForm_Height() As Double
        Get
            ' Uses the same Height and Width value names as the hierarchy form; only the key
            ' differs.
            Return GetRegistryValueDouble(REGISTRY_KEY_NAME_DIALOGS_ACCOUNT_MAPPING, REGISTRY_FIELD_NAME_HEIGHT, 0)
        End Get
        Set(ByVal value As Double)
            SetRegistryValueDouble(REGISTRY_KEY_NAME_DIALOGS_ACCOUNT_MAPPING, REGISTRY_FIELD_NAME_HEIGHT, value)
        End Set
    End Property

    Public Property AccountMappingForm_Width() As Double
        Get
            Return GetRegistryValueDouble(REGISTRY_KEY_NAME_DIALOGS_ACCOUNT_MAPPING, REGISTRY_FIELD_NAME_WIDTH, 0)
        End Get
        Set(ByVal value As Double)
            SetRegistryValueDouble(REGISTRY_KEY_NAME_DIALOGS_ACCOUNT_MAPPING, REGISTRY_FIELD_NAME_WIDTH, value)
        End Set
    End Property

    Public Property AccountMappingForm_DoNotDisplay() As Boolean
        Get
            ' Stored in the same key as this form's size and display choices.
            Return GetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_ACCOUNT_MAPPING, REGISTRY_FIELD_NAME_DO_NOT_DISPLAY_AGAIN, False)
        End Get
        Set(ByVal value As Boolean)
            SetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_ACCOUNT_MAPPING, REGISTRY_FIELD_NAME_DO_NOT_DISPLAY_AGAIN, value)
        End Set
    End Property

    Public Property AccountMappingForm_DisplayMultipleMappingsOnSeperateRows() As Boolean
        Get
            ' Defaults to True, like the unmapped-accounts option below; the other two mapping
            ' flags default to False.
            Return GetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_ACCOUNT_MAPPING, REGISTRY_FIELD_DISPLAY_ON_SEPERATE_ROWS, True)
        End Get
        Set(ByVal value As Boolean)
            SetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_ACCOUNT_MAPPING, REGISTRY_FIELD_DISPLAY_ON_SEPERATE_ROWS, value)
        End Set
    End Property

    Public Property AccountMappingForm_DisplayUnmappedAccountsWithHeaders() As Boolean
        Get
            Return GetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_ACCOUNT_MAPPING, REGISTRY_FIELD_DISPLAY_UNMAPPED_ACCOUNTS_WITH_HEADERS, True)
        End Get
        Set(ByVal value As Boolean)
            SetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_ACCOUNT_MAPPING, REGISTRY_FIELD_DISPLAY_UNMAPPED_ACCOUNTS_WITH_HEADERS, value)
        End Set
    End Property

    Public Property AccountMappingForm_DisplayAccountsNotRequired() As Boolean
        Get
            Return GetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_ACCOUNT_MAPPING, REGISTRY_FIELD_DISPLAY_ACCOUNTS_NOT_REQUIRED, False)
        End Get
        Set(ByVal value As Boolean)
            SetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_ACCOUNT_MAPPING, REGISTRY_FIELD_DISPLAY_ACCOUNTS_NOT_REQUIRED, value)
        End Set
    End Property

    Public Property AccountMappingForm_ExcludeAccountWarning_DoNotDisplay() As Boolean
        Get
            ' Has its own value name, independent of the form-level DoNotDisplay flag in the same
            ' key.
            Return GetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_ACCOUNT_MAPPING, REGISTRY_FIELD_EXCLUDE_ACCOUNT_WARNING_DO_NOT_DISPLAY, False)
        End Get
        Set(ByVal value As Boolean)
            SetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_ACCOUNT_MAPPING, REGISTRY_FIELD_EXCLUDE_ACCOUNT_WARNING_DO_NOT_DISPLAY, value)
        End Set
    End Property


#End Region

#Region "Account Set"

    ''' <summary>
    ''' Same Double size pattern, kept in its own key.
    ''' </summary>
    Public Property AccountSetForm_Height() As Double
        Get
            Return GetRegistryValueDouble(REGISTRY_KEY_NAME_DIALOGS_ACCOUNT_SET, REGISTRY_FIELD_NAME_HEIGHT, 0)
        End Get
        Set(ByVal value As Double)
            SetRegistryValueDouble(REGISTRY_KEY_NAME_DIALOGS_ACCOUNT_SET, REGISTRY_FIELD_NAME_HEIGHT, value)
        End Set
    End Property

    Public Property AccountSetForm_Width() As Double
        Get
            Return GetRegistryValueDouble(REGISTRY_KEY_NAME_DIALOGS_ACCOUNT_SET, REGISTRY_FIELD_NAME_WIDTH, 0)
        End Get
        Set(ByVal value As Double)
            SetRegistryValueDouble(REGISTRY_KEY_NAME_DIALOGS_ACCOUNT_SET, REGISTRY_FIELD_NAME_WIDTH, value)
        End Set
    End Property

#End Region

#Region "Account Set Rule"

    ''' <summary>
    ''' Same Double size pattern under the Account Set Rule key, separate from Account Set.
    ''' </summary>
    Public Property AccountSetRuleForm_Height() As Double
        Get
            Return GetRegistryValueDouble(REGISTRY_KEY_NAME_DIALOGS_ACCOUNT_SET_RULE, REGISTRY_FIELD_NAME_HEIGHT, 0)
        End Get
        Set(ByVal value As Double)
            SetRegistryValueDouble(REGISTRY_KEY_NAME_DIALOGS_ACCOUNT_SET_RULE, REGISTRY_FIELD_NAME_HEIGHT, value)
        End Set
    End Property

    Public Property AccountSetRuleForm_Width() As Double
        Get
            Return GetRegistryValueDouble(REGISTRY_KEY_NAME_DIALOGS_ACCOUNT_SET_RULE, REGISTRY_FIELD_NAME_WIDTH, 0)
        End Get
        Set(ByVal value As Double)
            SetRegistryValueDouble(REGISTRY_KEY_NAME_DIALOGS_ACCOUNT_SET_RULE, REGISTRY_FIELD_NAME_WIDTH, value)
        End Set
    End Property

#End Region

#Region "Addins Warning"

    ''' <summary>
    ''' Defaults to True, so this warning stays hidden until something stores False.
    ''' </summary>
    Public Property AddinsWarningForm_DoNotDisplay() As Boolean
        Get
            Return GetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_ADDINS_WARNING, REGISTRY_FIELD_NAME_DO_NOT_DISPLAY_AGAIN, True)
        End Get
        Set(ByVal value As Boolean)
            SetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_ADDINS_WARNING, REGISTRY_FIELD_NAME_DO_NOT_DISPLAY_AGAIN, value)
        End Set
    End Property

#End Region

#Region "Budget Import"

    Public Property BudgetImport_Action() As String
        Get
            ' Budget Import values use the workbook helpers. Each write therefore goes to the slot
            ' and to Last Version, and a read falls back to the Last Version copy when the slot
            ' has none.
            Return GetWorkbookValue(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_ACTION, "")
        End Get
        Set(ByVal value As String)
            SetWorkbookValue(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_ACTION, value)
        End Set
    End Property

    Public Property BudgetImport_DataType() As String
        Get
            Return GetWorkbookValue(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_DATA_TYPE, "")
        End Get
        Set(ByVal value As String)
            SetWorkbookValue(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_DATA_TYPE, value)
        End Set
    End Property

    ''' <summary>
    ''' Path and UNCPath are kept as two separate values, and neither is derived from the other
    ''' here.
    ''' </summary>
    Public Property BudgetImport_Path() As String
        Get
            Return GetWorkbookValue(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_PATH, "")
        End Get
        Set(ByVal value As String)
            SetWorkbookValue(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_PATH, value)
        End Set
    End Property

    Public Property BudgetImport_UNCPath() As String
        Get
            Return GetWorkbookValue(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_UNC_PATH, "")
        End Get
        Set(ByVal value As String)
            SetWorkbookValue(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_UNC_PATH, value)
        End Set
    End Property

    Public Property BudgetImport_Version() As String
        Get
            Return GetWorkbookValue(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_VERSION, "")
        End Get
        Set(ByVal value As String)
            SetWorkbookValue(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_VERSION, value)
        End Set
    End Property

    Public Property BudgetImport_Company() As String
        Get
            Return GetWorkbookValue(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_COMPANY, "")
        End Get
        Set(ByVal value As String)
            SetWorkbookValue(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_COMPANY, value)
        End Set
    End Property

    Public Property BudgetImport_AccountHierarchy() As String
        Get
            Return GetWorkbookValue(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_ACCOUNT_HIERARCHY, "")
        End Get
        Set(ByVal value As String)
            SetWorkbookValue(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_ACCOUNT_HIERARCHY, value)
        End Set
    End Property

    Public Property BudgetImport_Year() As String
        Get
            ' Uses the "Year" constant from the selected-year group. It resolves to the same text
            ' as the Budget Import constant, so the stored value name is the same either way.
            Return GetWorkbookValue(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_SELECTED_YEAR, "")
        End Get
        Set(ByVal value As String)
            SetWorkbookValue(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_SELECTED_YEAR, value)
        End Set
    End Property

    Public Property BudgetImport_AccountsRange() As String
        Get
            Return GetWorkbookValue(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_ACCOUNTS_RANGE, "")
        End Get
        Set(ByVal value As String)
            SetWorkbookValue(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_ACCOUNTS_RANGE, value)
        End Set
    End Property

    Public Property BudgetImport_JobsRange() As String
        Get
            Return GetWorkbookValue(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_JOBS_RANGE, "")
        End Get
        Set(ByVal value As String)
            SetWorkbookValue(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_JOBS_RANGE, value)
        End Set
    End Property

    Public Property BudgetImport_Job() As String
        Get
            Return GetWorkbookValue(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_JOB, "")
        End Get
        Set(ByVal value As String)
            SetWorkbookValue(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_JOB, value)
        End Set
    End Property

    Public Property BudgetImport_CostCentresRange() As String
        Get
            Return GetWorkbookValue(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_COST_CENTRES_RANGE, "")
        End Get
        Set(ByVal value As String)
            SetWorkbookValue(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_COST_CENTRES_RANGE, value)
        End Set
    End Property

    Public Property BudgetImport_CostCentre() As String
        Get
            Return GetWorkbookValue(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_COST_CENTRE, "")
        End Get
        Set(ByVal value As String)
            SetWorkbookValue(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_COST_CENTRE, value)
        End Set
    End Property

    Public Property BudgetImport_PeriodsRange() As String
        Get
            Return GetWorkbookValue(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_PERIODS_RANGE, "")
        End Get
        Set(ByVal value As String)
            SetWorkbookValue(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_BUDGET_IMPORT_LAST_PERIODS_RANGE, value)
        End Set
    End Property

    ''' <summary>
    ''' The default of -1 lets a caller tell a position that was never saved from one saved at 0.
    ''' </summary>
    Public Property BudgetImport_Top() As Double
        Get
            ' -1 travels as "-1" text through both reads, so a stored 0 is returned as 0 and not
            ' confused with the default.
            Return GetWorkbookValueDouble(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_BUDGET_IMPORT_TOP, -1)
        End Get
        Set(ByVal value As Double)
            ' Written as current-culture text to both the slot and Last Version.
            SetWorkbookValueDouble(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_BUDGET_IMPORT_TOP, value)
        End Set
    End Property

    Public Property BudgetImport_Left() As Double
        Get
            ' Same -1 default as Top, read and written independently.
            Return GetWorkbookValueDouble(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_BUDGET_IMPORT_LEFT, -1)
        End Get
        Set(ByVal value As Double)
            SetWorkbookValueDouble(REGISTRY_KEY_NAME_DIALOGS_BUDGET_IMPORT, REGISTRY_FIELD_NAME_BUDGET_IMPORT_LEFT, value)
        End Set
    End Property


#End Region

#Region "Disable Excel Hardware Graphics Acceleration"

    Public Property DisableExcelHardwareGraphicsAcceleration_DoNotDisplay() As Boolean
        Get
            ' This flag and most of the DoNotDisplay flags below default to False, so the warning
            ' shows until True is stored. They are per slot, so a newly chosen slot shows them
            ' again.
            Return GetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_DISABLE_EXCEL_HARDWARE_GRAPHICS_ACCELERATION_WARNING, REGISTRY_FIELD_NAME_DO_NOT_DISPLAY_AGAIN, False)
        End Get
        Set(ByVal value As Boolean)
            SetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_DISABLE_EXCEL_HARDWARE_GRAPHICS_ACCELERATION_WARNING, REGISTRY_FIELD_NAME_DO_NOT_DISPLAY_AGAIN, value)
        End Set
    End Property

#End Region

#Region "Memory Usage Warning"

    Public Property MemoryUsageWarningForm_DoNotDisplay() As Boolean
        Get
            Return GetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_MEMORY_USAGE_WARNING, REGISTRY_FIELD_NAME_DO_NOT_DISPLAY_AGAIN, False)
        End Get
        Set(ByVal value As Boolean)
            SetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_MEMORY_USAGE_WARNING, REGISTRY_FIELD_NAME_DO_NOT_DISPLAY_AGAIN, value)
        End Set
    End Property

#End Region

#Region "Subtotals Performance Warning"

    Public Property SubtotalsPerformanceWarningForm_DoNotDisplay() As Boolean
        Get
            Return GetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_SUBTOTALS_PERFORMANCE_WARNING, REGISTRY_FIELD_NAME_DO_NOT_DISPLAY_AGAIN, False)
        End Get
        Set(ByVal value As Boolean)
            SetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_SUBTOTALS_PERFORMANCE_WARNING, REGISTRY_FIELD_NAME_DO_NOT_DISPLAY_AGAIN, value)
        End Set
    End Property

#End Region

#Region "Slow Network Performance Warning"

    Public Property SlowNetworkPerformanceWarningForm_DoNotDisplay() As Boolean
        Get
            Return GetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_SLOW_NETWORK_PERFORMANCE_WARNING, REGISTRY_FIELD_NAME_DO_NOT_DISPLAY_AGAIN, False)
        End Get
        Set(ByVal value As Boolean)
            SetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_SLOW_NETWORK_PERFORMANCE_WARNING, REGISTRY_FIELD_NAME_DO_NOT_DISPLAY_AGAIN, value)
        End Set
    End Property

#End Region

#Region "Newer GALTAREX Data File Version Warning"

    Public Property NewerGALTAREXDataFileVersionWarningForm_DoNotDisplay() As Boolean
        Get
            Return GetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_NEWER_GALTAREX_DATA_FILE_VERSION_WARNING, REGISTRY_FIELD_NAME_DO_NOT_DISPLAY_AGAIN, False)
        End Get
        Set(ByVal value As Boolean)
            SetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_NEWER_GALTAREX_DATA_FILE_VERSION_WARNING, REGISTRY_FIELD_NAME_DO_NOT_DISPLAY_AGAIN, value)
        End Set
    End Property

#End Region

#Region "Newer Version Warning"

    Public Property NewerVersionWarningForm_DoNotDisplay() As Boolean
        Get
            Return GetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_NEWER_VERSION_WARNING, REGISTRY_FIELD_NAME_DO_NOT_DISPLAY_AGAIN, False)
        End Get
        Set(ByVal value As Boolean)
            SetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_NEWER_VERSION_WARNING, REGISTRY_FIELD_NAME_DO_NOT_DISPLAY_AGAIN, value)
        End Set
    End Property

#End Region

#Region "No Data File Warning"

    Public Property NoDataFileWarningForm_DoNotDisplay() As Boolean
        Get
            Return GetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_NO_DATA_FILE_WARNING, REGISTRY_FIELD_NAME_DO_NOT_DISPLAY_AGAIN, False)
        End Get
        Set(ByVal value As Boolean)
            SetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_NO_DATA_FILE_WARNING, REGISTRY_FIELD_NAME_DO_NOT_DISPLAY_AGAIN, value)
        End Set
    End Property

#End Region

#Region "Deleted Accounts Warning"

    Public Property DeletedAccountsWarningForm_LastValue() As String
        Get
            ' Free text with "" as the default, per slot only.
            Return GetRegistryValue(REGISTRY_KEY_NAME_DIALOGS_DELETED_ACCOUNTS_WARNING, REGISTRY_FIELD_NAME_LAST_VALUE, "")
        End Get
        Set(ByVal value As String)
            SetRegistryValue(REGISTRY_KEY_NAME_DIALOGS_DELETED_ACCOUNTS_WARNING, REGISTRY_FIELD_NAME_LAST_VALUE, value)
        End Set
    End Property

#End Region

#Region "Deleted Cost Centres Warning"

    Public Property DeletedCostCentresWarningForm_LastValue() As String
        Get
            Return GetRegistryValue(REGISTRY_KEY_NAME_DIALOGS_DELETED_COST_CENTRES_WARNING, REGISTRY_FIELD_NAME_LAST_VALUE, "")
        End Get
        Set(ByVal value As String)
            SetRegistryValue(REGISTRY_KEY_NAME_DIALOGS_DELETED_COST_CENTRES_WARNING, REGISTRY_FIELD_NAME_LAST_VALUE, value)
        End Set
    End Property

#End Region

#Region "Deleted Jobs Warning"

    Public Property DeletedJobsWarningForm_LastValue() As String
        Get
            Return GetRegistryValue(REGISTRY_KEY_NAME_DIALOGS_DELETED_JOBS_WARNING, REGISTRY_FIELD_NAME_LAST_VALUE, "")
        End Get
        Set(ByVal value As String)
            SetRegistryValue(REGISTRY_KEY_NAME_DIALOGS_DELETED_JOBS_WARNING, REGISTRY_FIELD_NAME_LAST_VALUE, value)
        End Set
    End Property

#End Region

#Region "Filter"

    Public Property FilterForm_Height() As Double
        Get
            ' Double size pattern for the Filter dialog key.
            Return GetRegistryValueDouble(REGISTRY_KEY_NAME_DIALOGS_FILTER, REGISTRY_FIELD_NAME_HEIGHT, 0)
        End Get
        Set(ByVal value As Double)
            SetRegistryValueDouble(REGISTRY_KEY_NAME_DIALOGS_FILTER, REGISTRY_FIELD_NAME_HEIGHT, value)
        End Set
    End Property

    Public Property FilterForm_Width() As Double
        Get
            Return GetRegistryValueDouble(REGISTRY_KEY_NAME_DIALOGS_FILTER, REGISTRY_FIELD_NAME_WIDTH, 0)
        End Get
        Set(ByVal value As Double)
            SetRegistryValueDouble(REGISTRY_KEY_NAME_DIALOGS_FILTER, REGISTRY_FIELD_NAME_WIDTH, value)
        End Set
    End Property

    Public Property FilterForm_ShowAllFilters() As Boolean
        Get
            ' Defaults to False and is stored in the Filter dialog key beside its size.
            Return GetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_FILTER, REGISTRY_FIELD_NAME_SHOW_ALL_FILTERS, False)
        End Get
        Set(ByVal value As Boolean)
            SetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_FILTER, REGISTRY_FIELD_NAME_SHOW_ALL_FILTERS, value)
        End Set
    End Property

#End Region

#Region "Layout"

    Public Property LayoutForm_Height() As Double
        Get
            ' Double size pattern for the Layout key.
            Return GetRegistryValueDouble(REGISTRY_KEY_NAME_DIALOGS_LAYOUT, REGISTRY_FIELD_NAME_HEIGHT, 0)
        End Get
        Set(ByVal value As Double)
            SetRegistryValueDouble(REGISTRY_KEY_NAME_DIALOGS_LAYOUT, REGISTRY_FIELD_NAME_HEIGHT, value)
        End Set
    End Property

    Public Property LayoutForm_Width() As Double
        Get
            Return GetRegistryValueDouble(REGISTRY_KEY_NAME_DIALOGS_LAYOUT, REGISTRY_FIELD_NAME_WIDTH, 0)
        End Get
        Set(ByVal value As Double)
            SetRegistryValueDouble(REGISTRY_KEY_NAME_DIALOGS_LAYOUT, REGISTRY_FIELD_NAME_WIDTH, value)
        End Set
    End Property

#End Region

#Region "Workspaces"

    ''' <summary>
    ''' "Workspace" and "Workspaces" are separate keys, so the forms stored under each keep their
    ''' own sizes.
    ''' </summary>
    Public Property WorkspaceForm_Height() As Integer
        Get
            ' Integer sizes go through GetRegistryValueInt32, so the default 0 travels as "0" text
            ' and the result passes through SafeInt32.
            Return GetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_WORKSPACE, REGISTRY_FIELD_NAME_HEIGHT, 0)
        End Get
        Set(ByVal value As Integer)
            SetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_WORKSPACE, REGISTRY_FIELD_NAME_HEIGHT, value)
        End Set
    End Property

    Public Property WorkspaceForm_Width() As Integer
        Get
            Return GetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_WORKSPACE, REGISTRY_FIELD_NAME_WIDTH, 0)
        End Get
        Set(ByVal value As Integer)
            SetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_WORKSPACE, REGISTRY_FIELD_NAME_WIDTH, value)
        End Set
    End Property

    Public Property WorkspacesForm_Height() As Integer
        Get
            Return GetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_WORKSPACES, REGISTRY_FIELD_NAME_HEIGHT, 0)
        End Get
        Set(ByVal value As Integer)
            SetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_WORKSPACES, REGISTRY_FIELD_NAME_HEIGHT, value)
        End Set
    End Property

    Public Property WorkspacesForm_Width() As Integer
        Get
            Return GetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_WORKSPACES, REGISTRY_FIELD_NAME_WIDTH, 0)
        End Get
        Set(ByVal value As Integer)
            SetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_WORKSPACES, REGISTRY_FIELD_NAME_WIDTH, value)
        End Set
    End Property

    Public Property WorkspacesForm_LastWorkspace() As String
        Get
            ' Stored in the "Workspaces" key with that form's size, and "" when never set.
            Return GetRegistryValue(REGISTRY_KEY_NAME_DIALOGS_WORKSPACES, REGISTRY_FIELD_NAME_LAST_WORKSPACE, "")
        End Get
        Set(ByVal value As String)
            SetRegistryValue(REGISTRY_KEY_NAME_DIALOGS_WORKSPACES, REGISTRY_FIELD_NAME_LAST_WORKSPACE, value)
        End Set
    End Property

#End Region

#Region "Data Files"

    Public Property DataFilesForm_Height() As Integer
        Get
            ' Int32 size pattern for the plural Data Files key.
            Return GetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_DATA_FILES, REGISTRY_FIELD_NAME_HEIGHT, 0)
        End Get
        Set(ByVal value As Integer)
            SetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_DATA_FILES, REGISTRY_FIELD_NAME_HEIGHT, value)
        End Set
    End Property

    Public Property DataFilesForm_Width() As Integer
        Get
            Return GetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_DATA_FILES, REGISTRY_FIELD_NAME_WIDTH, 0)
        End Get
        Set(ByVal value As Integer)
            SetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_DATA_FILES, REGISTRY_FIELD_NAME_WIDTH, value)
        End Set
    End Property

#End Region

#Region "Data File"

    Public Property DataFileForm_Height() As Integer
        Get
            ' These two values sit in the same singular key that is the parent of the two
            ' selection keys.
            Return GetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_DATA_FILE, REGISTRY_FIELD_NAME_HEIGHT, 0)
        End Get
        Set(ByVal value As Integer)
            SetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_DATA_FILE, REGISTRY_FIELD_NAME_HEIGHT, value)
        End Set
    End Property

    Public Property DataFileForm_Width() As Integer
        Get
            Return GetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_DATA_FILE, REGISTRY_FIELD_NAME_WIDTH, 0)
        End Get
        Set(ByVal value As Integer)
            SetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_DATA_FILE, REGISTRY_FIELD_NAME_WIDTH, value)
        End Set
    End Property

    Public Property DataFileGALTAREXSelectionForm_Height() As Integer
        Get
            ' Stored in a selection key under "Dialogs\Data File", which is created with its
            ' parents on the first write.
            Return GetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_DATA_FILES_GALTAREX_SELECTION, REGISTRY_FIELD_NAME_HEIGHT, 0)
        End Get
        Set(ByVal value As Integer)
            SetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_DATA_FILES_GALTAREX_SELECTION, REGISTRY_FIELD_NAME_HEIGHT, value)
        End Set
    End Property

    Public Property DataFileGALTAREXSelectionForm_Width() As Integer
        Get
            Return GetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_DATA_FILES_GALTAREX_SELECTION, REGISTRY_FIELD_NAME_WIDTH, 0)
        End Get
        Set(ByVal value As Integer)
            SetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_DATA_FILES_GALTAREX_SELECTION, REGISTRY_FIELD_NAME_WIDTH, value)
        End Set
    End Property

    ''' <summary>
    ''' The caller supplies the default width here. Reading and writing use two properties with the
    ''' same name, told apart by whether they take this parameter.
    ''' </summary>
    Public ReadOnly Property DataFileGALTAREXSelectionForm_ColumnPathWidth(ByVal intDefault As Integer) As Integer
        Get
            ' With nothing stored, the caller's default travels as text, so a caller passing 250
            ' gets "250" from GetRegistryValue, which SafeInt32 then converts.
            Return GetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_DATA_FILES_GALTAREX_SELECTION, REGISTRY_FIELD_NAME_COLUMN_PATH_WIDTH, intDefault)
        End Get
    End Property

    ''' <summary>
    ''' Writes the same value name that the read-only overload reads.
    ''' </summary>
    Public WriteOnly Property DataFileGALTAREXSelectionForm_ColumnPathWidth() As Integer
        Set(ByVal value As Integer)
            SetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_DATA_FILES_GALTAREX_SELECTION, REGISTRY_FIELD_NAME_COLUMN_PATH_WIDTH, value)
        End Set
    End Property

    Public ReadOnly Property DataFileGALTAREXSelectionForm_ColumnVersionWidth(ByVal intDefault As Integer) As Integer
        Get
            ' Same pattern as the path column, for the version column width.
            Return GetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_DATA_FILES_GALTAREX_SELECTION, REGISTRY_FIELD_NAME_COLUMN_VERSION_WIDTH, intDefault)
        End Get
    End Property

    Public WriteOnly Property DataFileGALTAREXSelectionForm_ColumnVersionWidth() As Integer
        Set(ByVal value As Integer)
            SetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_DATA_FILES_GALTAREX_SELECTION, REGISTRY_FIELD_NAME_COLUMN_VERSION_WIDTH, value)
        End Set
    End Property

    Public Property DataFileXeroSelectionForm_Height() As Integer
        Get
            ' The second selection key, also under the singular Data File key, with its own Height
            ' and Width.
            Return GetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_DATA_FILES_XERO_SELECTION, REGISTRY_FIELD_NAME_HEIGHT, 0)
        End Get
        Set(ByVal value As Integer)
            SetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_DATA_FILES_XERO_SELECTION, REGISTRY_FIELD_NAME_HEIGHT, value)
        End Set
    End Property

    Public Property DataFileXeroSelectionForm_Width() As Integer
        Get
            Return GetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_DATA_FILES_XERO_SELECTION, REGISTRY_FIELD_NAME_WIDTH, 0)
        End Get
        Set(ByVal value As Integer)
            SetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_DATA_FILES_XERO_SELECTION, REGISTRY_FIELD_NAME_WIDTH, value)
        End Set
    End Property

#End Region

#Region "Data Warehouses"

    Public Property DataWarehousesForm_Height() As Integer
        Get
            ' Int32 size pattern for the plural Data Warehouses key.
            Return GetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_DATA_WAREHOUSES, REGISTRY_FIELD_NAME_HEIGHT, 0)
        End Get
        Set(ByVal value As Integer)
            SetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_DATA_WAREHOUSES, REGISTRY_FIELD_NAME_HEIGHT, value)
        End Set
    End Property

    Public Property DataWarehousesForm_Width() As Integer
        Get
            Return GetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_DATA_WAREHOUSES, REGISTRY_FIELD_NAME_WIDTH, 0)
        End Get
        Set(ByVal value As Integer)
            SetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_DATA_WAREHOUSES, REGISTRY_FIELD_NAME_WIDTH, value)
        End Set
    End Property

#End Region

#Region "Data Warehouses Select All Warning"

    Public Property DataWarehouses_SelectAllWarning_DoNotDisplay() As Boolean
        Get
            ' Stored under the nested Select All Warning key, apart from the warehouses form's
            ' size.
            Return GetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_DATA_WAREHOUSE_SELECT_ALL, REGISTRY_FIELD_NAME_DO_NOT_DISPLAY_AGAIN, False)
        End Get
        Set(ByVal value As Boolean)
            SetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_DATA_WAREHOUSE_SELECT_ALL, REGISTRY_FIELD_NAME_DO_NOT_DISPLAY_AGAIN, value)
        End Set
    End Property

#End Region

#Region "Currencies"

    Public Property CurrenciesForm_Height() As Integer
        Get
            ' Int32 size pattern for the Currencies key.
            Return GetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_CURRENCIES, REGISTRY_FIELD_NAME_HEIGHT, 0)
        End Get
        Set(ByVal value As Integer)
            SetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_CURRENCIES, REGISTRY_FIELD_NAME_HEIGHT, value)
        End Set
    End Property

    Public Property CurrenciesForm_Width() As Integer
        Get
            Return GetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_CURRENCIES, REGISTRY_FIELD_NAME_WIDTH, 0)
        End Get
        Set(ByVal value As Integer)
            SetRegistryValueInt32(REGISTRY_KEY_NAME_DIALOGS_CURRENCIES, REGISTRY_FIELD_NAME_WIDTH, value)
        End Set
    End Property

#End Region

#Region "Update TLS"

    Public Property UpdateTLS_DoNotDisplay() As Boolean
        Get
            ' Defaults to False, so the prompt shows until True is stored in this slot.
            Return GetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_UPDATE_TLS, REGISTRY_FIELD_NAME_DO_NOT_DISPLAY_AGAIN, False)
        End Get
        Set(ByVal value As Boolean)
            SetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_UPDATE_TLS, REGISTRY_FIELD_NAME_DO_NOT_DISPLAY_AGAIN, value)
        End Set
    End Property

#End Region

#Region "Internet Explorer Emulation"

    Public Property UpdateInternetExplorerEmulation_DoNotDisplay() As Boolean
        Get
            ' Same pattern as UpdateTLS_DoNotDisplay, in its own key.
            Return GetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_UPDATE_INTERNET_EXPLORER_EMULATION, REGISTRY_FIELD_NAME_DO_NOT_DISPLAY_AGAIN, False)
        End Get
        Set(ByVal value As Boolean)
            SetRegistryValueBoolean(REGISTRY_KEY_NAME_DIALOGS_UPDATE_INTERNET_EXPLORER_EMULATION, REGISTRY_FIELD_NAME_DO_NOT_DISPLAY_AGAIN, value)
        End Set
    End Property

#End Region


#End Region

#Region "Get/Set Functions"

    ''' <summary>
    ''' Reads a per-workbook setting from this installation first. It falls back to the shared Last
    ''' Version copy only when the first read yields nothing or an empty string. The
    ''' per-installation copy sits directly under the installation key, while the shared copy sits
    ''' under Last Version\Workbook Settings.
    ''' </summary>
    Private Function GetWorkbookValue(ByVal strSubKeyName As String, ByVal strValueName As String, Optional ByVal strDefault As String = "") As String

        ' strSubKeyName must not be empty, because Substring(0, 1) runs outside any Try and throws
        ' on an empty name. The leading backslash lets the name be appended straight to the base
        ' key path.
        If strSubKeyName.Substring(0, 1) <> "\" Then strSubKeyName = "\" & strSubKeyName

        ' The first read asks for an empty default, so a value missing from this installation
        ' falls back to the Last Version copy. strDefault applies only when that second read also
        ' finds nothing or fails.
        Try
            ' Try and get the value from the User Defined directory
            GetWorkbookValue = CStr(Registry.CurrentUser.OpenSubKey(GetInstallationKey() & strSubKeyName, False).GetValue(strValueName, ""))

        Catch
            ' A failed first read becomes "" rather than strDefault, so the check below sends it
            ' on to the fallback.
            GetWorkbookValue = ""

        End Try

        ' SetWorkbookValue writes both copies, so an empty string saved on purpose is also empty
        ' in Last Version. The fallback then returns that stored "" rather than strDefault,
        ' because GetValue uses the default only for a missing value.
        If GetWorkbookValue Is Nothing OrElse GetWorkbookValue.Length = 0 Then

            Try
                ' For SelectedYear this reads "Year" from the product key's "Last Version\Workbook
                ' Settings\SelectedYear". strDefault comes back when the value is missing there,
                ' and the catch covers a missing key.
                GetWorkbookValue = CStr(Registry.CurrentUser.OpenSubKey(LastWorkbookRegistryKey() & strSubKeyName, False).GetValue(strValueName, strDefault))
            Catch ex As Exception
                ' Only the fallback read turns a failure into strDefault. A failed first read
                ' becomes "" so that the fallback is attempted.
                GetWorkbookValue = strDefault
            End Try

        End If

    End Function

    ''' <summary>
    ''' For a default of True with nothing stored, GetWorkbookValue returns "True", which is not
    ''' "False", so the result is True.
    ''' </summary>
    Private Function GetWorkbookValueBoolean(ByVal strSubKeyName As String, ByVal strValueName As String, Optional ByVal bolDefault As Boolean = False) As Boolean

        ' Any text other than exactly "False" reads as True, including "false", "0", "" and
        ' corrupt values. Values are written with Boolean.ToString, which gives "True" or "False".
        Return GetWorkbookValue(strSubKeyName, strValueName, bolDefault.ToString) <> False.ToString

    End Function

    Private Function GetWorkbookValueDate(ByVal strSubKeyName As String, ByVal strValueName As String) As Date

        ' A missing value yields "0", which FromOADate turns into 30 December 1899. A stored value
        ' that is empty or not a number makes Double.Parse throw, and nothing here catches it.
        Return Date.FromOADate(Double.Parse(GetWorkbookValue(strSubKeyName, strValueName, CStr(0)), System.Globalization.CultureInfo.InvariantCulture))

    End Function

    Private Function GetWorkbookValueDouble(ByVal strSubKeyName As String, ByVal strValueName As String, Optional ByVal dblDefault As Double = 0) As Double

        ' dblDefault travels as text through GetWorkbookValue and applies only when nothing is
        ' stored. The 0 given to SafeDouble is a separate argument and can differ from dblDefault.
        Return ValidationWrapper.SafeDouble(GetWorkbookValue(strSubKeyName, strValueName, dblDefault.ToString), 0)

    End Function

    ''' <summary>
    ''' Writes this installation's copy and the Last Version copy, which is the one GetWorkbookValue
    ''' falls back to. Each write has its own Try, so one failing does not skip the other, and
    ''' errors are dropped silently. An empty subkey name throws from Substring before either Try.
    ''' </summary>
    Private Sub SetWorkbookValue(ByVal strSubKeyName As String, ByVal strValueName As String, ByVal value As String)

        ' Same leading-backslash rule as GetWorkbookValue, so reads and writes build identical
        ' paths.
        If strSubKeyName.Substring(0, 1) <> "\" Then strSubKeyName = "\" & strSubKeyName

        Try
            ' CreateSubKey opens the key or creates it with any missing parents, so the first
            ' write for a fresh slot also creates the slot key.
            Registry.CurrentUser.CreateSubKey(GetInstallationKey() & strSubKeyName).SetValue(strValueName, value)
        Catch e As Exception

        End Try
        Try
            ' Mirrors to Last Version so that any slot without the value finds this one.
            Registry.CurrentUser.CreateSubKey(LastWorkbookRegistryKey() & strSubKeyName).SetValue(strValueName, value)
        Catch e As Exception

        End Try

    End Sub

    Private Sub SetWorkbookValueBoolean(ByVal strSubKeyName As String, ByVal strValueName As String, ByVal value As Boolean)

        ' Boolean.ToString gives "True" or "False", the exact text the Boolean readers compare
        ' with.
        SetWorkbookValue(strSubKeyName, strValueName, value.ToString)

    End Sub

    Private Sub SetWorkbookValueDate(ByVal strSubKeyName As String, ByVal strValueName As String, ByVal value As Date)

        ' Stores the OA date with its day fraction, so 6 pm on day 45000 is saved as 45000.75. The
        ' invariant culture keeps the decimal point that GetWorkbookValueDate parses.
        SetWorkbookValue(strSubKeyName, strValueName, value.ToOADate.ToString(System.Globalization.CultureInfo.InvariantCulture))

    End Sub

    Private Sub SetWorkbookValueDouble(ByVal strSubKeyName As String, ByVal strValueName As String, ByVal value As Double)

        ' Double.ToString uses the current culture, so the stored text can contain a comma as the
        ' decimal separator. Reading it back depends on how SafeDouble parses that text.
        SetWorkbookValue(strSubKeyName, strValueName, value.ToString)

    End Sub

    ''' <summary>
    ''' Filter values live under "Filters" in Workbook Settings, one value per category and filter.
    ''' The value name drops spaces and turns backslashes into underscores, so category "Account
    ''' Set" with filter "Cost Centre" gives "AccountSet_CostCentre". Different pairs can therefore
    ''' share one value: "A B" with "C" and "AB" with "C" both give "AB_C".
    ''' </summary>
    Public Property FilterValue(ByVal strFilterCategory As String, ByVal strFilterName As String) As String
        Get
            ' The trailing backslash only ends the key path; the value name is kept separate.
            Dim strSubKeyName As String = "\Filters\"
            ' Category and filter are joined with a backslash, which becomes an underscore below.
            Dim strValueName As String = strFilterCategory & "\" & strFilterName

            ' Backslashes inside either name also become underscores, so category "A\B" with
            ' filter "C" and category "A" with filter "B\C" both give "A_B_C".
            strValueName = strValueName.Replace("\", "_")
            strValueName = strValueName.Replace(" ", "")

            ' Reads "Workbook Settings\Filters" in the slot, one level deeper than where
            ' GetWorkbookValue reads plain values in the slot.
            Try
                ' try to get from the Installation
                FilterValue = CStr(Registry.CurrentUser.OpenSubKey(ThisWorkbookRegistryKey() & strSubKeyName, False).GetValue(strValueName, ""))
            Catch e As Exception
                FilterValue = ""
            End Try

            ' The default here is empty, so a missing value also falls back to the Last Version
            ' copy. GetWorkbookValue falls back in the same way.
            If FilterValue.Length = 0 Then
                ' Try and get it from LastVersion
                Try
                    FilterValue = CStr(Registry.CurrentUser.OpenSubKey(LastWorkbookRegistryKey() & strSubKeyName, False).GetValue(strValueName, ""))
                Catch ex As Exception
                    ' When both reads fail the result is "", because this property takes no caller
                    ' default.
                    FilterValue = ""
                End Try
            End If

        End Get
        Set(ByVal value As String)

            Dim strSubKeyName As String = "\Filters\"
            ' The naming must match the getter exactly, or values written here would not be found.
            Dim strValueName As String = strFilterCategory & "\" & strFilterName

            strValueName = strValueName.Replace("\", "_")
            strValueName = strValueName.Replace(" ", "")

            ' The two copies are written independently. A failure on this installation's copy does
            ' not stop the Last Version write, and no failure reaches the caller.
            Try
                ' CreateSubKey builds Workbook Settings and Filters under the slot on the first
                ' write.
                Registry.CurrentUser.CreateSubKey(ThisWorkbookRegistryKey() & strSubKeyName).SetValue(strValueName, value)
            Catch e As Exception
            End Try
            Try
                Registry.CurrentUser.CreateSubKey(LastWorkbookRegistryKey() & strSubKeyName).SetValue(strValueName, value)
            Catch e As Exception

            End Try

        End Set
    End Property

    ''' <summary>
    ''' Uses the same naming as FilterValue with the option name appended. "Jobs", "Job Code" and
    ''' "Show Inactive" give "Jobs_JobCode_ShowInactive".
    ''' </summary>
    Public Property FilterOption(ByVal strFilterCategory As String, ByVal strFilterName As String, ByVal strOptionName As String) As String
        Get

            Dim strSubKeyName As String = "\Filters\"
            ' Option names share the Filters key with FilterValue names, so
            ' FilterOption("A","B","C") and FilterValue("A","B\C") both use "A_B_C".
            Dim strValueName As String = strFilterCategory & "\" & strFilterName & "\" & strOptionName

            strValueName = strValueName.Replace("\", "_")
            strValueName = strValueName.Replace(" ", "")

            Try
                FilterOption = CStr(Registry.CurrentUser.OpenSubKey(ThisWorkbookRegistryKey() & strSubKeyName, False).GetValue(strValueName, ""))
            Catch e As Exception
                FilterOption = ""
            End Try

            ' Same fallback as FilterValue: an empty or missing slot value is looked up in Last
            ' Version.
            If FilterOption.Length = 0 Then
                ' Try and get it from LastVersion
                Try
                    FilterOption = CStr(Registry.CurrentUser.OpenSubKey(LastWorkbookRegistryKey() & strSubKeyName, False).GetValue(strValueName, ""))
                Catch ex As Exception
                    FilterOption = ""
                End Try
            End If

        End Get
        Set(ByVal value As String)

            Dim strSubKeyName As String = "\Filters\"
            Dim strValueName As String = strFilterCategory & "\" & strFilterName & "\" & strOptionName

            strValueName = strValueName.Replace("\", "_")
            strValueName = strValueName.Replace(" ", "")

            Try
                ' Two independent writes, as in FilterValue, and any failure is silent.
                Registry.CurrentUser.CreateSubKey(ThisWorkbookRegistryKey() & strSubKeyName).SetValue(strValueName, value)
            Catch e As Exception
            End Try

            Try
                Registry.CurrentUser.CreateSubKey(LastWorkbookRegistryKey() & strSubKeyName).SetValue(strValueName, value)
            Catch e As Exception
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Reads from this installation only, with no Last Version fallback, so these settings start at
    ''' their defaults in a new slot. Substring sits inside the Try, so an empty subkey name returns
    ''' strDefault instead of throwing, and a missing value also returns strDefault.
    ''' </summary>
    Private Function GetRegistryValue(ByVal strSubKeyName As String, ByVal strValueName As String, Optional ByVal strDefault As String = "") As String

        Try

            ' This check sits inside the Try, unlike in the workbook helpers, so an empty name is
            ' caught.
            If strSubKeyName.Substring(0, 1) <> "\" Then strSubKeyName = "\" & strSubKeyName

            ' Try and get the value from the User Defined directory
            Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(GetInstallationKey() & strSubKeyName, False)
                ' When the key is missing, OpenSubKey returns Nothing and GetValue throws, and the
                ' catch returns strDefault. Using disposes the key only when one was opened.
                Return CStr(key.GetValue(strValueName, strDefault))
            End Using

        Catch ex As Exception
            ' Any failure, including a missing key or denied access, returns strDefault unchanged.
            Return strDefault

        End Try

    End Function

    ''' <summary>
    ''' AddinsWarningForm_DoNotDisplay passes True, so with nothing stored the text "True" comes
    ''' back and reads as True.
    ''' </summary>
    Private Function GetRegistryValueBoolean(ByVal strSubKeyName As String, ByVal strValueName As String, Optional ByVal bolDefault As Boolean = False) As Boolean

        ' Same rule as GetWorkbookValueBoolean: only the exact text "False" reads as False.
        Return GetRegistryValue(strSubKeyName, strValueName, bolDefault.ToString) <> False.ToString

    End Function

    Private Function GetRegistryValueDouble(ByVal strSubKeyName As String, ByVal strValueName As String, Optional ByVal dblDefault As Double = 0) As Double

        ' dblDefault becomes current-culture text and returns through SafeDouble. The 0 passed to
        ' SafeDouble is separate from dblDefault.
        Return ValidationWrapper.SafeDouble(GetRegistryValue(strSubKeyName, strValueName, dblDefault.ToString), 0)

    End Function

    Private Function GetRegistryValueInt32(ByVal strSubKeyName As String, ByVal strValueName As String, Optional ByVal intDefault As Int32 = 0) As Integer

        ' Same path for integers, so a caller's intDefault comes back through SafeInt32.
        Return ValidationWrapper.SafeInt32(GetRegistryValue(strSubKeyName, strValueName, intDefault.ToString), 0)

    End Function

    ''' <summary>
    ''' Writes only this installation's copy. Errors are dropped, including the one from an empty
    ''' subkey name.
    ''' </summary>
    Private Sub SetRegistryValue(ByVal strSubKeyName As String, ByVal strValueName As String, ByVal value As String)

        Try
            ' CreateSubKey builds any missing levels, such as Dialogs and its child, on the first
            ' write.
            If strSubKeyName.Substring(0, 1) <> "\" Then strSubKeyName = "\" & strSubKeyName
            Registry.CurrentUser.CreateSubKey(GetInstallationKey() & strSubKeyName).SetValue(strValueName, value)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub SetRegistryValueBoolean(ByVal strSubKeyName As String, ByVal strValueName As String, ByVal value As Boolean)

        SetRegistryValue(strSubKeyName, strValueName, value.ToString)

    End Sub

    Private Sub SetRegistryValueDouble(ByVal strSubKeyName As String, ByVal strValueName As String, ByVal value As Double)

        ' Current-culture text, read back through SafeDouble.
        SetRegistryValue(strSubKeyName, strValueName, value.ToString)

    End Sub

    Private Sub SetRegistryValueInt32(ByVal strSubKeyName As String, ByVal strValueName As String, ByVal value As Integer)

        SetRegistryValue(strSubKeyName, strValueName, value.ToString)

    End Sub

#End Region

#Region "Excel Registry Functions"

    ''' <summary>
    ''' Reads and writes only the fixed Office 12.0 Excel Security key; keys for other version
    ''' numbers are not touched.
    ''' </summary>
    Public Property TrustVBAObjectModel() As Boolean
        Get
            Try
                ' A missing AccessVBOM value reads as 1, which is True. A missing Security key
                ' makes the call throw, which reads as False.
                Return CInt(Registry.CurrentUser.OpenSubKey("Software" & "\" & "Microsoft\Office\12.0" & "\" & "Excel\Security", False).GetValue("AccessVBOM", 1)) = 1
            Catch ex As Exception
                ' A denied read also lands here and reads as False.
                Return False
            End Try
        End Get
        Set(ByVal value As Boolean)
            Dim intValue As Integer
            ' Maps True to 1 and False to 0, the DWORD values the getter compares with 1.
            If value = True Then
                intValue = 1
            Else
                intValue = 0
            End If
            Try
                ' SetValue stores the Integer as a DWORD, and a failed write is silent.
                Registry.CurrentUser.CreateSubKey("Software" & "\" & "Microsoft\Office\12.0" & "\" & "Excel\Security").SetValue("AccessVBOM", intValue)
            Catch ex As Exception
            End Try
        End Set
    End Property

#End Region


#Region "Registry Installations Key"

    Public Function GetInstallationKey() As String

        ' Returns the string cached by Populate. It is public so other code can build paths under
        ' the same slot without repeating the scan.
        Return m_strInstallationKey

    End Function

    Private Function MakeInstallationKey(ByVal Index As Integer) As String

        ' The index is not padded, so index 7 gives "Installation 7" and index 10 gives
        ' "Installation 10".
        Return InstallationsRegistryKeys() & "\" & "Installation " & Index

    End Function

    ''' <summary>
    ''' Picks the "Installation N" slot for this copy. It is the first slot whose stored ProductPath
    ''' equals the system folder (ignoring case), or else the first slot with no path. Slots are
    ''' scanned from 1 to 100 in order, so a gap left by a removed slot is taken before any later
    ''' slot that would have matched.
    ''' </summary>
    Private Function GetInstallationIndex() As Integer

        ' Read once before the loop, and each slot's ProductPath is compared with it.
        Dim strSystemPath As String = AppSpaceFileSystem.GetSystemFolder()
        Dim intIndex As Integer

        ' If all 100 slots hold other paths, the loop runs out and intIndex ends at 101. The key
        ' then becomes "Installation 101", a slot this scan never checked.
        For intIndex = 1 To 100

            ' The slot path is built the same way as the cached key, so the slot found here is the
            ' one Populate caches.
            Dim strInstallationKey As String = MakeInstallationKey(intIndex)
            ' Declared inside the loop with "", so each slot starts empty and a failed read never
            ' reuses the previous slot's path.
            Dim strPath As String = ""

            ' When a slot key is missing, OpenSubKey returns Nothing and the GetValue call throws.
            ' The catch leaves strPath empty, so that slot counts as free.
            Try

                ' Reads the slot's "Installation" subkey, where the ProductPath property writes.
                strPath = CStr(Registry.CurrentUser.OpenSubKey(strInstallationKey & "\" & REGISTRY_KEY_NAME_INSTALLATION, False).GetValue(REGISTRY_FIELD_NAME_PRODUCT_PATH, ""))

            Catch ex As Exception

            End Try

            ' With slot 1 holding another path, slot 2 empty and slot 3 holding the system folder,
            ' the loop stops at 2. The match ignores case, so a stored path that differs only in
            ' letter case still matches.
            If String.Compare(strPath, strSystemPath, True) = 0 OrElse strPath.Length = 0 Then
                ' Stops at the first match or free slot, and later slots are not examined.
                Exit For
            End If

        Next

        ' After Exit For, intIndex is the matching or free slot.
        Return intIndex

    End Function

    ''' <summary>
    ''' Returns True as soon as any slot holds a version that sorts after this one; otherwise all
    ''' 100 slots are checked.
    ''' </summary>
    Private Function CheckNewerVersion() As Boolean

        Dim intIndex As Integer
        Dim strInstallationKey As String
        Dim strVersion As String
        Dim strThisVersion As String
        Dim bolNewerVersion As Boolean

        ' The running version comes from InitialisationOptions, not from this slot's registry
        ' value.
        strThisVersion = ActiveAppSpace.Singleton.InitialisationOptions.ProductVersion

        For intIndex = 1 To 100

            ' Scans the same 100 slot numbers as GetInstallationIndex.
            strInstallationKey = MakeInstallationKey(intIndex)
            ' Reset on each pass, so a slot whose read fails is compared as "" and not with the
            ' previous slot's version.
            strVersion = ""

            Try
                ' Reads each slot's Installation\ProductVersion. A missing slot makes the call
                ' throw, which leaves "".
                strVersion = CStr(Registry.CurrentUser.OpenSubKey(strInstallationKey & "\" & REGISTRY_KEY_NAME_INSTALLATION, False).GetValue(REGISTRY_FIELD_NAME_PRODUCT_VERSION, ""))
            Catch ex As Exception
            End Try

            ' The comparison is textual and ignores case; it is not numeric. "10.0" sorts before
            ' "9.0" because '1' is less than '9', so a 10.0 install is not seen as newer than 9.0.
            ' Empty slots give "", which sorts before any version, and this installation's own
            ' slot compares equal, so neither sets the flag.
            If String.Compare(strVersion, strThisVersion, True) > 0 Then
                ' With "2.1" running and a slot holding "2.3", Compare gives a positive result and
                ' the flag is set.
                bolNewerVersion = True
                Exit For
            End If

        Next

        ' False when no slot sorts after the running version, including when no slot holds a
        ' version.
        Return bolNewerVersion

    End Function

#End Region

End Class
