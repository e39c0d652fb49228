''' <summary>
''' Holds the program's shared named values: trial day counts, literal texts for configuration
''' choices, initialisation file names, registration key type codes with a display caption for each,
''' edition names and codes, system table and workbook names, and text field lengths. The module has
''' no methods or state, so other code reads these by name. Codes and their captions pair up only
''' through matching name suffixes, such as PURCHASED_EDITION, so adding a key type means adding
''' both constants.
''' </summary>
Public Module _Constants

#Region "Auto Trial Constants"
	''' <summary>
	''' Trial lengths are counts of days; the largest equals one ordinary year.
	''' </summary>
	Public Const AUTO_TRIAL_DAYS_NONE = 0
	Public Const AUTO_TRIAL_DAYS_STANDARD = 14
	Public Const AUTO_TRIAL_DAYS_INDEFINATE = 365

#End Region

#Region "Configuration Option Constants"
	''' <summary>
	''' The choices are kept as literal display text, so code comparing against a stored choice must
	''' match this exact spelling.
	''' </summary>
	Public Const DATABASE_OPTION_CURRENCY_CONVERSION_YTD_METHOD_SUM As String = "Sum YTD"
	Public Const DATABASE_OPTION_CURRENCY_CONVERSION_YTD_METHOD_CONVERT As String = "Convert YTD"

	''' <summary>
	''' Three texts describe what to do once an export log is written; each differs, so one stored
	''' value selects exactly one choice.
	''' </summary>
	Public Const DATABASE_OPTION_SHOW_MYOB_EXPORT_LOG_FILE As String = "Show File"
	Public Const DATABASE_OPTION_SHOW_MYOB_EXPORT_LOG_FOLDER As String = "Show Folder"
	Public Const DATABASE_OPTION_SHOW_MYOB_EXPORT_LOG_NOTHING As String = "Do Nothing"

#End Region

#Region "Field Length Constants"
	''' <summary>
	''' Maximum text length for a workspace name; a second region below with the same name holds the
	''' other field lengths.
	''' </summary>
	Public Const FIELD_LENGTH_WORKSPACE_NAME = 50
#End Region

#Region "Initialization Constants"

	''' <summary>
	''' File names here already include the extension, while the extension constant below keeps its
	''' leading dot so it can be appended to a bare name.
	''' </summary>
	Public Const INITIALISATION_FILE_PLATFORM = "Platform.ini"
	Public Const INITIALISATION_FILE_DEVELOPER = "Developer.ini"
	Public Const INITIALISATION_FILE_PLATFORM_DATABASE = "Platform Data.ini"
	Public Const INITIALISATION_FILE_EXTENSION = ".ini"

#End Region

#Region "Registration Constants"

	''' <summary>
	''' Typed As Byte, so every code must stay within 0 to 255. Codes fall into bands, 10 to 13, 15
	''' to 19 and 25 to 28, leaving gaps between the purchased, subscription and trial groups.
	''' </summary>
	Public Const REGISTRATION_KEY_TYPE_UNKNOWN As Byte = 0
	Public Const REGISTRATION_KEY_TYPE_PURCHASED_EDITION As Byte = 10
	Public Const REGISTRATION_KEY_TYPE_PURCHASED_MODULES As Byte = 11
	Public Const REGISTRATION_KEY_TYPE_PURCHASED_REPORT As Byte = 12
	Public Const REGISTRATION_KEY_TYPE_PURCHASED_PROFILE As Byte = 13
	Public Const REGISTRATION_KEY_TYPE_SUBSCRIPTION_EDITION As Byte = 15
	Public Const REGISTRATION_KEY_TYPE_SUBSCRIPTION_MODULES As Byte = 16
	Public Const REGISTRATION_KEY_TYPE_SUBSCRIPTION_RENEWAL As Byte = 17
	Public Const REGISTRATION_KEY_TYPE_SUBSCRIPTION_REPORT As Byte = 18
	Public Const REGISTRATION_KEY_TYPE_SUBSCRIPTION_PROFILE As Byte = 19
	Public Const REGISTRATION_KEY_TYPE_OPEN_TRIAL_EDITION As Byte = 25
	Public Const REGISTRATION_KEY_TYPE_OPEN_TRIAL_MODULES As Byte = 26
	Public Const REGISTRATION_KEY_TYPE_OPEN_TRIAL_REPORT As Byte = 27
	Public Const REGISTRATION_KEY_TYPE_OPEN_TRIAL_PROFILE As Byte = 28

	''' <summary>
	''' Each caption matches the code above with the same suffix; the unknown caption pairs with
	''' code 0.
	''' </summary>
	Public Const REGISTRATION_KEY_TYPE_CAPTION_UNKNOWN As String = "Unknown"
	Public Const REGISTRATION_KEY_TYPE_CAPTION_PURCHASED_EDITION As String = "Purchased Upfront Edition"
	Public Const REGISTRATION_KEY_TYPE_CAPTION_PURCHASED_MODULES As String = "Purchased Upfront Modules"
	Public Const REGISTRATION_KEY_TYPE_CAPTION_PURCHASED_REPORT As String = "Purchased Upfront Report"
	Public Const REGISTRATION_KEY_TYPE_CAPTION_PURCHASED_PROFILE As String = "Purchased Upfront Profile"
	Public Const REGISTRATION_KEY_TYPE_CAPTION_SUBSCRIPTION_EDITION As String = "Subscription Edition"
	Public Const REGISTRATION_KEY_TYPE_CAPTION_SUBSCRIPTION_MODULES As String = "Subscription Modules"
	Public Const REGISTRATION_KEY_TYPE_CAPTION_SUBSCRIPTION_RENEWAL As String = "Subscription Renewal"
	Public Const REGISTRATION_KEY_TYPE_CAPTION_SUBSCRIPTION_REPORT As String = "Subscription Report"
	Public Const REGISTRATION_KEY_TYPE_CAPTION_SUBSCRIPTION_PROFILE As String = "Subscription Profile"
	Public Const REGISTRATION_KEY_TYPE_CAPTION_OPEN_TRIAL_EDITION As String = "Trial Edition"
	Public Const REGISTRATION_KEY_TYPE_CAPTION_OPEN_TRIAL_MODULES As String = "Trial Modules"
	Public Const REGISTRATION_KEY_TYPE_CAPTION_OPEN_TRIAL_REPORT As String = "Trial Report"
	Public Const REGISTRATION_KEY_TYPE_CAPTION_OPEN_TRIAL_PROFILE As String = "Trial Profile"

#End Region

#Region "System Database Constants"

	''' <summary>
	''' The ANY form is the bare name and the MDB form the full file name, so "BudgetLink Data"
	''' &amp; ".mdb" gives "BudgetLink Data.mdb".
	''' </summary>
	Public Const SYSTEM_DATABASE_BUDGETLINK_ANY = "BudgetLink Data"
	Public Const SYSTEM_DATABASE_BUDGETLINK_MDB = "BudgetLink Data.mdb"

#End Region

#Region "Version | Table Constants"

	Public Const SYSTEM_EDITION_TYPE_CORE_EDITION As String = "Core Edition"
	Public Const SYSTEM_EDITION_TYPE_CUSTOM_EDITION As String = "Custom Edition"
	Public Const SYSTEM_EDITION_TYPE_EFFECTIVE_EDITION As String = "Effective Edition"
	Public Const SYSTEM_EDITION_TYPE_ADDITIONAL_PURCHASED_MODULES As String = "Additional Purchased Modules"
	Public Const SYSTEM_EDITION_TYPE_ADDITIONAL_SUBSCRIPTION_MODULES As String = "Additional Subscription Modules"
	Public Const SYSTEM_EDITION_TYPE_ADDITIONAL_TRIAL_MODULES As String = "Additional Trial Modules"
	''' <summary>
	''' The custom edition code has nine digits, matching the nine-character edition code length
	''' further down.
	''' </summary>
	Public Const SYSTEM_EDITION_CODE_CUSTOM_EDITION = 999999999
	''' <summary>
	''' Four edition types share code 0, so the code alone cannot tell them apart; the type text is
	''' needed too.
	''' </summary>
	Public Const SYSTEM_EDITION_CODE_EFFECTIVE_EDITION = 0
	Public Const SYSTEM_EDITION_CODE_ADDITIONAL_PURCHASED_MODULES = 0
	Public Const SYSTEM_EDITION_CODE_ADDITIONAL_SUBSCRIPTION_MODULES = 0
	Public Const SYSTEM_EDITION_CODE_ADDITIONAL_TRIAL_MODULES = 0

	Public Const SYSTEM_PROFILE_CODE_VERSION_BUDGETS As Integer = 30000005

	''' <summary>
	''' Every system table name starts with "SYSTEM_", except the older registration table below.
	''' </summary>
	Public Const SYSTEM_TABLE_SYSTEM_DATA_FILE_TYPES = "SYSTEM_DataFileTypes"
	Public Const SYSTEM_TABLE_SYSTEM_DATA_FILE_TYPE_PREFIXES = "SYSTEM_DataFileTypePrefixes"
	Public Const SYSTEM_TABLE_SYSTEM_PRODUCTS = "SYSTEM_SystemProducts"
	Public Const SYSTEM_TABLE_SYSTEM_EDITIONS = "SYSTEM_SystemEditions"
	Public Const SYSTEM_TABLE_SYSTEM_OPTIONS = "SYSTEM_SystemOptions"
	Public Const SYSTEM_TABLE_SYSTEM_DATA_WAREHOUSES = "SYSTEM_SystemDataWarehouses"
	Public Const SYSTEM_TABLE_LICENSABLE_REPORTS = "SYSTEM_LicensableReports"
	Public Const SYSTEM_TABLE_LICENSED_DATA_FILE_TYPES = "SYSTEM_LicensedDataFileTypes"
	Public Const SYSTEM_TABLE_LICENSED_SYSTEM_DATA_WAREHOUSES = "SYSTEM_LicensedSystemDataWarehouses"
	Public Const SYSTEM_TABLE_LICENSED_EDITION_REPORTS = "SYSTEM_LicensedEditionReports"
	Public Const SYSTEM_TABLE_LICENSED_EDITION_PROFILES = "SYSTEM_LicensedEditionProfiles"

	Public Const SYSTEM_TABLE_TABLES = "SYSTEM_Tables"
	Public Const SYSTEM_TABLE_PROFILES = "SYSTEM_Profiles"
	Public Const SYSTEM_TABLE_PROFILE_TABLES = "SYSTEM_ProfilesTables"

	Public Const SYSTEM_TABLE_REGISTRATION_INFOS = "SYSTEM_RegistrationInfos"
	Public Const SYSTEM_TABLE_REGISTRATION_KEYS = "SYSTEM_RegistrationKeys"
	''' <summary>
	''' Keeps the older registration table's name, which follows a different naming pattern from the
	''' SYSTEM_ tables.
	''' </summary>
	Public Const SYSTEM_TABLE_REGISTRATION_OLD1 = "AA_tblRegistration"
	Public Const SYSTEM_TABLE_STARTUP_INFOS = "SYSTEM_StartupInfos"

#End Region

#Region "System Workbook Name Constants"

	''' <summary>
	''' Each ANY name is the workbook name without an extension, so "Auto Upload" &amp; ".xlsx"
	''' gives the XLSX form.
	''' </summary>
	Public Const SYSTEM_WORKBOOK_AUTO_UPLOAD_ANY = "Auto Upload"
	Public Const SYSTEM_WORKBOOK_AUTO_UPLOAD_XLS = "Auto Upload.xls"
	Public Const SYSTEM_WORKBOOK_AUTO_UPLOAD_XLSX = "Auto Upload.xlsx"
	Public Const SYSTEM_WORKBOOK_AUTO_UPLOAD_XLSM = "Auto Upload.xlsm"

	Public Const SYSTEM_WORKBOOK_BUDGETLINK_ANY = "BudgetLink"
	Public Const SYSTEM_WORKBOOK_BUDGETLINK_XLS = "BudgetLink.xls"
	Public Const SYSTEM_WORKBOOK_BUDGETLINK_XLSM = "BudgetLink.xlsm"
	Public Const SYSTEM_WORKBOOK_BUDGETLINK_XLSB = "BudgetLink.xlsb"

	''' <summary>
	''' Only one file name is given for the ribbon add-in, and it has no bare-name form.
	''' </summary>
	Public Const SYSTEM_WORKBOOK_MELBETIA_RIBBON_XLAM = "MelbeTia.Ribbon.xlam"

	Public Const SYSTEM_WORKBOOK_MENU_ANY = "Menu"
	Public Const SYSTEM_WORKBOOK_MENU_XLS = "Menu.xls"
	Public Const SYSTEM_WORKBOOK_MENU_XLSM = "Menu.xlsm"
	Public Const SYSTEM_WORKBOOK_MENU_XLSX = "Menu.xlsx"

#End Region

#Region "File Extension Constants"

	''' <summary>
	''' Carries a leading dot, like the initialisation extension, so it can be appended directly to
	''' a base name.
	''' </summary>
	Public Const FILE_EXTENSION_TEXT As String = ".txt"

#End Region

#Region "Field Length Constants"

	''' <summary>
	''' Lengths of text fields; the edition code length of 9 fits the nine-digit custom edition
	''' code.
	''' </summary>
	Public Const FIELD_LENGTH_SYSTEM_EDITION_NAME = 100
	Public Const FIELD_LENGTH_SYSTEM_EDITION_EDITION_CODE = 9
	Public Const FIELD_LENGTH_SYSTEM_PRODUCT_NAME = 100
	''' <summary>
	''' Product codes are at most three characters long.
	''' </summary>
	Public Const FIELD_LENGTH_SYSTEM_PRODUCT_PRODUCT_CODE = 3

#End Region

End Module
