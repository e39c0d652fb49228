''' <summary>
''' Help topic keys shown with setup, error, warning, licence and dialog messages. Most keys are
''' "HelpID:" followed by a series name and a number. These are Public Const values, so each
''' assembly that uses them gets a copy at compile time, and changing a value means rebuilding
''' those callers. Visual Basic names are case-insensitive, so the Help_ID_ names cannot be
''' added again in upper case. HELP_ID_ERROR_HIGH_MEMORY_USAGE has a key in the WARNING series,
''' so search by key value rather than by constant name.
''' </summary>
Public Module HelpIDs
    ''' <summary>
    ''' Message to advise user that write access is required to install MelbeTia.
    ''' </summary>
    Public Const HELP_ID_ERROR_READ_WRITE_ACCESS_REQUIRED As String = "HelpID:SETUP001"
    ''' <summary>
    ''' Message to advise user that the selected installation folder is invalid. 
    ''' </summary>
    Public Const HELP_ID_ERROR_INSTALLATION_FOLDER_INVALID As String = "HelpID:SETUP002"
    ''' <summary>
    ''' Message to advise user that installing MelbeTia to Program Files is not permitted due to User Account Controls. 
    ''' </summary>
    Public Const HELP_ID_ERROR_INSTALLED_IN_PROGRAM_FILES As String = "HelpID:SETUP004"
    ''' <summary>
    ''' Load MelbeTia Installer.
    ''' </summary>
    Public Const HELP_ID_INSTALLER As String = "HelpID:SETUP005"
    ''' <summary>
    ''' Help ID for fixing MelbeTia ribbon.
    ''' </summary>
    Public Const HELP_ID_RIBBON As String = "HelpID:SETUP006"
    ''' <summary>
    ''' Message to advise user that the workbook is experiencing a high level of memory usage due to having a large number of Get Data sheets in a single workbook.
    ''' </summary>
    Public Const HELP_ID_ERROR_HIGH_MEMORY_USAGE As String = "HelpID:WARNING001"
    ''' <summary>
    ''' Message to advise user that calculation speed can be affected when using some functions in EXCEL.
    ''' </summary>
    Public Const HELP_ID_WARNING_SUBTOTALS_SLOW As String = "HelpID:WARNING002"
    ''' <summary>
    ''' Warning that user must Get Data to clear and update Budget Import.
    ''' </summary>
    Public Const HELP_ID_WARNING_IMPORT_BUDGET_CLEAR_AND_UPDATE As String = "HelpID:WARNING003"
    ''' <summary>
    ''' Warning that the current worksheet contains accounts that have since been deleted.
    ''' </summary>
    Public Const HELP_ID_WARNING_DELETED_ACCOUNTS As String = "HelpID:WARNING004"
    ''' <summary>
    ''' Warning that the current worksheet contains cost centres that have since been deleted.
    ''' </summary>
    Public Const HELP_ID_WARNING_DELETED_COST_CENTRES As String = "HelpID:WARNING005"
    ''' <summary>
    ''' Warning that the current worksheet contains jobs that have since been deleted.
    ''' </summary>
    Public Const HELP_ID_WARNING_DELETED_JOBS As String = "HelpID:WARNING006"
    ''' <summary>
    ''' Warning that MelbeTia.Processes.Shared needs to be added to Trusted Locations.
    ''' </summary>
    Public Const HELP_ID_WARNING_TRUSTED_LOCATION As String = "HelpID:WARNING007"
    ''' <summary>
    ''' Warning that User is opening a large file in MelbeTia.Processes.Shared.
    ''' </summary>
    Public Const HELP_ID_WARNING_OPEN_FILE_SLOW As String = "HelpID:WARNING008"
    ''' <summary>
    ''' Warning that Excel is using the graphics card as opposed to the processor and that this can cause issues with graphics rendering.
    ''' </summary>
    Public Const HELP_ID_WARNING_DISABLE_EXCEL_GRAPHICS_HARDWARE_ACCELERATION As String = "HelpID:WARNING009"
    ''' <summary>
    ''' Warning that MelbeTia now uses Internet Explorer as a data source to retrieve information from their online information
    ''' </summary>
    Public Const Help_ID_WARNING_INTERNET_EXPLORER As String = "HelpID:WARNING010"
    ''' <summary>
    ''' Warning that MelbeTia is now set to emulate Internet Explorer 11 which is not the most up to date version of Internet Explorer and may not solve some errors.
    ''' </summary>
    Public Const Help_ID_WARNING_INTERNET_EXPLORER_EMULATION As String = "HelpID:WARNING011"
    ''' <summary>
    ''' Warning that you cannot do 'First Get Data' if you have already made any changes to published documents.
    ''' </summary>
    Public Const HELP_ID_WARNING_FIRST_GET_DATA As String = "HelpID:WARNING012"
    ''' <summary>
    ''' Error message for when a sheet refresh cannnot access a particular cell on a worksheet.
    ''' </summary>
    Public Const HELP_ID_GET_DATA_FAILED As String = "HelpID:ERROR001"
    ''' <summary>
    ''' Error message for when a sheet refresh fails due to some unknown reason.
    ''' </summary>
    Public Const HELP_ID_ERROR_MYOB_UNKNOWN As String = "HelpID:MYOB000"
    ''' <summary>
    ''' Error message for when a sheet refresh fails due to MelbeTia being 32-bit and MYOB requiring a 64-bit driver.
    ''' </summary>
    Public Const HELP_ID_ERROR_MYOB_64_BIT As String = "HelpID:MYOB001"
    ''' <summary>
    ''' Error message for when a sheet refresh fails due to an invalid username or password.
    ''' </summary>
    Public Const HELP_ID_ERROR_MYOB_USERNAME_PASSWORD As String = "HelpID:MYOB002"
    ''' <summary>
    ''' Error message for when a sheet refresh fails due to the MYOB ODBC Driver not being installed on the computer.
    ''' </summary>
    Public Const HELP_ID_ERROR_MYOB_ODBC_DRIVER_MISSING As String = "HelpID:MYOB003"
    ''' <summary>
    ''' Error message for when a sheet refresh fails due to the MYOB ODBC Driver not being valid which means that MYOB version does not match version of MYOB ODBC Driver.
    ''' </summary>
    Public Const HELP_ID_ERROR_MYOB_ODBC_DRIVER_INVALID As String = "HelpID:MYOB004"
    ''' <summary>
    ''' Error message for when a sheet refresh fails due to being unable to make a copy of the data file prior to accessing it directly.
    ''' </summary>
    Public Const HELP_ID_ERROR_MYOB_FILE_NOT_COPIED As String = ""
    ''' <summary>
    ''' Error message for when a sheet refresh fails due to the data file not being specified.
    ''' </summary>
    Public Const HELP_ID_ERROR_MYOB_FILE_NOT_SPECIFIED As String = "HelpID:MYOB005"
    ''' <summary>
    ''' Error message for when a sheet refresh fails due to the data file not being found where it is specified.
    ''' </summary>
    Public Const HELP_ID_ERROR_MYOB_FILE_NOT_FOUND As String = "HelpID:MYOB006"
    ''' <summary>
    ''' Error message for when a sheet refresh fails due to the data file specified in the DSN being incorrect.
    ''' </summary>
    Public Const HELP_ID_ERROR_MYOB_FILE_NOT_FOUND_DSN As String = "HelpID:MYOB007"
    ''' <summary>
    ''' Error message for when a sheet refresh fails due to the MYOB ODBC Driver not being registered on the computer.
    ''' </summary>
    Public Const HELP_ID_ERROR_MYOB_ODBC_DRIVER_NOT_REGISTERED As String = "HelpID:MYOB008"
    ''' <summary>
    ''' Error message for http.send helper class when uncategorised error occurs. 
    ''' </summary>
    Public Const HELP_ID_ERROR_GALTAREX_UNKNOWN As String = "HelpID:GALTAREX000"
    ''' <summary>
    ''' Error message for http.send helper class when an error occurs getting list of GALTAREX files.
    ''' </summary>
    Public Const HELP_ID_ERROR_GALTAREX_GETTING_LIST_OF_DATA_FILES As String = "HelpID:GALTAREX001"
    ''' <summary>
    ''' Error message for http.send helper class when access to GALTAREX file is denied. 
    ''' </summary>
    Public Const HELP_ID_ERROR_GALTAREX_ACCESS_DENIED As String = "HelpID:GALTAREX002"
    ''' <summary>
    ''' Error message for http.send helper class when GALTAREX file is not found. 
    ''' </summary>
    Public Const HELP_ID_ERROR_GALTAREX_FILE_NOT_FOUND As String = "HelpID:GALTAREX003"
    ''' <summary>
    ''' Error message for http.send helper class when GALTAREX file is not specified. 
    ''' </summary>
    Public Const HELP_ID_ERROR_GALTAREX_FILE_NOT_SPECIFIED As String = "HelpID:GALTAREX004"
    ''' <summary>
    ''' Error message for http.send helper class when GALTAREX file version is invalid. 
    ''' </summary>
    Public Const HELP_ID_ERROR_GALTAREX_FILE_VERSION As String = "HelpID:GALTAREX005"
    ''' <summary>
    ''' Error message for http.send helper class when 'My MYOB' account login is required. 
    ''' </summary>
    Public Const HELP_ID_ERROR_GALTAREX_MY_MYOB_LOGIN As String = "HelpID:GALTAREX006"
    ''' <summary>
    ''' Error message for http.send helper class when server is not specified. 
    ''' </summary>
    Public Const HELP_ID_ERROR_GALTAREX_SERVER_NOT_SPECIFIED As String = "HelpID:GALTAREX007"
    ''' <summary>
    ''' Error message for http.send helper class when API is required for local MYOB file. 
    ''' </summary>
    Public Const HELP_ID_ERROR_GALTAREX_API_REQUIRED_LOCAL As String = "HelpID:GALTAREX008"
    ''' <summary>
    ''' Error message for http.send helper class when API is required for cloud MYOB file. 
    ''' </summary>
    Public Const HELP_ID_ERROR_GALTAREX_API_REQUIRED_CLOUD As String = "HelpID:GALTAREX009"
    ''' <summary>
    ''' Error message for http.send helper class when request to data is bad. 
    ''' </summary>
    Public Const HELP_ID_ERROR_GALTAREX_BAD_REQUEST As String = "HelpID:GALTAREX010"
    ''' <summary>
    ''' Error message for http.send helper class when App is unauthorised for local MYOB File. 
    ''' </summary>
    Public Const HELP_ID_ERROR_GALTAREX_APP_UNAUTHORISED As String = "HelpID:GALTAREX011"
    ''' <summary>
    ''' Error message for http.send helper class when App is forbidden for cloud MYOB File. 
    ''' </summary>
    Public Const HELP_ID_ERROR_GALTAREX_APP_FORBIDDEN As String = "HelpID:GALTAREX012"
    ''' <summary>
    ''' Error message for http.send helper class when requested item is not found. 
    ''' </summary>
    Public Const HELP_ID_ERROR_GALTAREX_ITEM_NOT_FOUND As String = "HelpID:GALTAREX013"
    ''' <summary>
    ''' Error message for http.send helper class when request conflicts. 
    ''' </summary>
    Public Const HELP_ID_ERROR_GALTAREX_ITEM_CONFLICT As String = "HelpID:GALTAREX014"
    ''' <summary>
    ''' Error message for http.send helper class when requested item has been removed. 
    ''' </summary>
    Public Const HELP_ID_ERROR_GALTAREX_ITEM_REMOVED As String = "HelpID:GALTAREX015"
    ''' <summary>
    ''' Error message for http.send helper class when unable to process request on server. 
    ''' </summary>
    Public Const HELP_ID_ERROR_GALTAREX_API_SERVER_ERROR As String = "HelpID:GALTAREX016"
    ''' <summary>
    ''' Error message for http.send helper class when request to server times out. 
    ''' </summary>
    Public Const HELP_ID_ERROR_GALTAREX_TIMEOUT As String = "HelpID:GALTAREX018"
    ''' <summary>
    ''' Error message for http.send helper class when API error occurs. 
    ''' </summary>
    Public Const HELP_ID_ERROR_GALTAREX_API_EXCEPTION As String = "HelpID:GALTAREX019"
    ''' <summary>
    ''' Error message for http.send helper class when server error occurs. 
    ''' </summary>
    Public Const HELP_ID_ERROR_GALTAREX_SERVER As String = "HelpID:GALTAREX020"
    ''' <summary>
    ''' Error message for http.send helper class when developer associated with registration is inactive. 
    ''' </summary>
    Public Const HELP_ID_ERROR_GALTAREX_DEVELOPER_INACTIVE As String = "HelpID:GALTAREX021"
    ''' <summary>
    ''' Error message for http.send helper class when error occurs processing invalid XML. 
    ''' </summary>
    Public Const HELP_ID_ERROR_GALTAREX_INVALID_XML As String = "HelpID:GALTAREX022"
    ''' <summary>
    ''' Error message for http.send helper class when TLS error occurs. 
    ''' </summary>
    Public Const HELP_ID_ERROR_GALTAREX_TLS As String = "HelpID:GALTAREX023"
    ''' <summary>
    ''' Error message for HTTP Resquest contructor class when an error occurs connecting to the XERO server but the error cannot be determined. 
    ''' </summary>
    Public Const HELP_ID_ERROR_XERO_UNKNOWN As String = "HelpID:XERO000"
    ''' <summary>
    ''' Error message for HTTP Resquest contructor class when consumer key is missing or invalid. 
    ''' </summary>
    Public Const HELP_ID_ERROR_XERO_CONSUMER_KEY_UNKNOWN As String = "HelpID:XERO001"
    ''' <summary>
    ''' Error message for HTTP Resquest contructor class when permission is denied due to invalid consumer key or existing a token with the same consumer key linked to same organisation.
    ''' </summary>
    Public Const HELP_ID_ERROR_XERO_PERMISSION_DENIED As String = "HelpID:XERO002"
    ''' <summary>
    ''' Error message for HTTP Resquest contructor class when token has been revoked or deauthorisation program has been referenced. 
    ''' </summary>
    Public Const HELP_ID_ERROR_XERO_TOKEN_REJECTED As String = "HelpID:XERO003"
    ''' <summary>
    ''' Error message for HTTP Resquest contructor class when token expiry date is passed. 
    ''' </summary>
    Public Const HELP_ID_ERROR_XERO_TOKEN_EXPIRED As String = "HelpID:XERO004"
    ''' <summary>
    ''' Error message for HTTP Resquest contructor class when nonce is already in use. 
    ''' </summary>
    Public Const HELP_ID_ERROR_XERO_NONCE_USED As String = "HelpID:XERO005"
    ''' <summary>
    ''' Error message for HTTP Resquest contructor class when timestamp is refused.
    ''' </summary>
    Public Const HELP_ID_ERROR_XERO_TIMESTAMP_REFUSED As String = "HelpID:XERO006"
    ''' <summary>
    ''' Error message for HTTP Resquest contructor class when text or HMAC-SHA1 signature method is rejected. 
    ''' </summary>
    Public Const HELP_ID_ERROR_XERO_SIGNATURE_METHOD_REJECTED As String = "HelpID:XERO007"
    ''' <summary>
    ''' Error message for HTTP Resquest contructor class when invalid signature is specified. 
    ''' </summary>
    Public Const HELP_ID_ERROR_XERO_SIGNATURE_INVALID As String = "HelpID:XERO008"
    ''' <summary>
    ''' Error message for HTTP Resquest contructor class when TLS error occurs. 
    ''' </summary>
    Public Const HELP_ID_ERROR_XERO_TLS As String = "HelpID:XERO009"
    ''' <summary>
    ''' Error message for HTTP Resquest contructor class when no tracking categories exist. 
    ''' </summary>
    Public Const HELP_ID_ERROR_XERO_NO_TRACKING_CATEGORIES As String = "HelpID:XERO010"
    ''' <summary>
    ''' Error message for HTTP Resquest contructor class when organisation has reached 60 requests in a single minute. 
    ''' </summary>
    Public Const HELP_ID_ERROR_XERO_LIMIT_EXCEEDED_60_PER_MINUTE As String = "HelpID:XERO011"
    ''' <summary>
    ''' Error message for HTTP Resquest contructor class when organisation has reached 5000 requests in a single day. 
    ''' </summary>
    Public Const HELP_ID_ERROR_XERO_LIMIT_EXCEEDED_5000_PER_DAY As String = "HelpID:XERO012"
    ''' <summary>
    ''' Error message for HTTP Resquest contructor class when errors occur processing invalid XML. 
    ''' </summary>
    Public Const HELP_ID_ERROR_XERO_INVALID_XML As String = "HelpID:XERO013"
    ''' <summary>
    ''' Error message for HTTP Resquest contructor class when connection has terminated abnormally. 
    ''' </summary>
    Public Const HELP_ID_ERROR_XERO_CONNECTION_TERMINATED_ABNORMALY As String = "HelpID:XERO014"
    ''' <summary>
    ''' Error message for HTTP Resquest contructor class when an unknown error occurs. 
    ''' </summary>
    Public Const HELP_ID_ERROR_XERO_RUNTIME_EXCEPTION As String = "HelpID:XERO015"
    ''' <summary>
    ''' Error message for HTTP Resquest contructor class when no response is received from the XERO server within a certain time frame. 
    ''' </summary>
    Public Const HELP_ID_ERROR_XERO_TIMEOUT As String = "HelpID:XERO016"
    ''' <summary>
    ''' Help ID to customise MelbeTia.Processes.Shared. 
    ''' </summary>
    Public Const HELP_ID_DIALOGS_CUSTOMISE As String = "HelpID:Dialog001"
    ''' <summary>
    ''' Help ID to layout MelbeTia.Processes.Shared. 
    ''' </summary>
    Public Const HELP_ID_DIALOGS_LAYOUT As String = "HelpID:Dialog002"
    ''' <summary>
    ''' Help ID to publish to PDF or Word.
    ''' </summary>
    Public Const HELP_ID_DIALOGS_PUBLISH As String = "HelpID:Dialog003"
    ''' <summary>
    ''' Help ID to publish batch list in MelbeTia.Processes.Shared. 
    ''' </summary>
    Public Const HELP_ID_DIALOGS_PUBLISH_SCRIPT As String = "HelpID:Dialog004"
    ''' <summary>
    ''' Help ID to save a custom report in MelbeTia.Processes.Shared. 
    ''' </summary>
    Public Const HELP_ID_DIALOGS_SAVE_CUSTOM_REPORT As String = "HelpID:Dialog005"
    ''' <summary>
    ''' Help ID to import a budget in MelbeTia.Processes.Shared.
    ''' </summary>
    Public Const HELP_ID_DIALOGS_BUDGET_IMPORT As String = "HelpID:BudgetImport001"
    ''' <summary>
    ''' Help ID to import a budget template in MelbeTia.Processes.Shared.
    ''' </summary>
    Public Const HELP_ID_DIALOGS_BUDGET_IMPORT_TEMPLATE As String = "HelpID:BudgetImportTemplate001"
    ''' <summary>
    ''' Help ID to select budget data source in MelbeTia.Processes.Shared.
    ''' </summary>
    Public Const HELP_ID_DIALOGS_BUDGET_DATA_SOURCE As String = "HelpID:BudgetDataSource001"
    ''' <summary>
    ''' Help ID to install MelbeTia.Processes.Shared for Network/Company File Server.
    ''' </summary>
    Public Const HELP_ID_LICENSE_INSTALL_NETWORK As String = "HelpID:License002"
    ''' <summary>
    ''' Help ID to install MelbeTia.Processes.Shared for Terminal Server/Remote Desktop.
    ''' </summary>
    Public Const HELP_ID_LICENSE_INSTALL_TERMINAL_SERVER As String = "HelpID:License003"
    ''' <summary>
    ''' Help ID to install MelbeTia.Processes.Shared for Dropbox.
    ''' </summary>
    Public Const HELP_ID_LICENSE_INSTALL_DROPBOX As String = "HelpID:License004"
    ''' <summary>
    ''' Help ID for version control which requires a Personal License.
    ''' </summary>
    Public Const HELP_ID_LICENSE_VERSION_CONTROL As String = "HelpID:License005"
    ''' <summary>
    ''' Help ID for advanced data warehouse management which requires a Personal License.
    ''' </summary>
    Public Const HELP_ID_LICENSE_ADVANCED_DATA_WAREHOUSE_MANAGEMENT As String = "HelpID:License006"
    ''' <summary>
    ''' Help ID for customising reports which requires a Personal License.
    ''' </summary>
    Public Const HELP_ID_LICENSE_CUSTOMISE_REPORTS As String = "HelpID:License007"
    ''' <summary>
    ''' Help ID for using advanced filters which requires a Personal License.
    ''' </summary>
    Public Const HELP_ID_LICENSE_ADVANCED_FILTERS As String = "HelpID:License008"
    ''' <summary>
    ''' Help ID for getting data for periods that are not existing closed periods which requires a Personal License.
    ''' </summary>
    Public Const HELP_ID_LICENSE_TO_DATE_PERIODS As String = "HelpID:License009"
    ''' <summary>
    ''' Help ID for getting data for different combinations of periods which requires a Personal License.
    ''' </summary>
    Public Const HELP_ID_LICENSE_ADVANCED_PERIODS As String = "HelpID:License010"
    ''' <summary>
    ''' Help ID for archiving data which requires a Personal License.
    ''' </summary>
    Public Const HELP_ID_LICENSE_ARCHIVE_DATA As String = "HelpID:License011"
    ''' <summary>
    ''' Help ID for getting data for a single account which requires a Personal License.
    ''' </summary>
    Public Const HELP_ID_LICENSE_PARTIAL_GET_DATA As String = "HelpID:License012"
    ''' <summary>
    ''' Help ID for getting data for weekly periods which requires a Personal License.
    ''' </summary>
    Public Const HELP_ID_LICENSE_WEEKLY_PERIODS As String = "HelpID:License013"
    ''' <summary>
    ''' Help ID for group cost centres which requires a Personal License.
    ''' </summary>
    Public Const HELP_ID_LICENSE_COST_CENTRES As String = "HelpID:License014"
    ''' <summary>
    ''' Help ID for group jobs which requires a Premium License.
    ''' </summary>
    Public Const HELP_ID_LICENSE_JOBS As String = "HelpID:License015"
    ''' <summary>
    ''' Version License.
    ''' </summary>
    Public Const HELP_ID_LICENSE_VERSION As String = "HelpID:License016"
    ''' <summary>
    ''' Help ID for publishing custom reports auto-detection. For advanced option upgrade user must have a personal license.
    ''' </summary>
    Public Const HELP_ID_LICENSE_USE_CUSTOM_REPORTS As String = "HelpID:License017"
    ''' <summary>
    ''' Help ID for selecting a Get Data conversion algorithm which requires a license.
    ''' </summary>
    Public Const HELP_ID_LICENSE_GET_DATA_CONVERSION_ALGORITHM As String = "HelpID:License018"
    ''' <summary>
    ''' Help ID to install MelbeTia.Processes.Shared for OneDrive.
    ''' </summary>
    Public Const HELP_ID_LICENSE_INSTALL_ONEDRIVE As String = "HelpID:License019"
    ''' <summary>
    ''' Help ID for account hierarchy which requires a license.
    ''' </summary>
    Public Const HELP_ID_LICENSE_ACCOUNT_HIERARCHIES As String = "HelpID:License020"
    ''' <summary>
    ''' Help ID for accessing data warehouses as an account hierarchy level which requires a license.
    ''' </summary>
    Public Const HELP_ID_LICENSE_DATA_WAREHOUSES_ACCESS As String = "HelpID:License021"
    ''' <summary>
    ''' Help ID for Using SQL Server as a data warehouse which requires a license.
    ''' </summary>
    Public Const HELP_ID_LICENSE_DATA_WAREHOUSES_SQL_SERVER As String = "HelpID:License022"
    ''' <summary>
    ''' Help ID for using MySQL as a data warehouse which requires a license.
    ''' </summary>
    Public Const HELP_ID_LICENSE_DATA_WAREHOUSES_MY_SQL As String = "HelpID:License023"
    ''' <summary>
    ''' Help ID for accessing return-specific accounts which requires a license.
    ''' </summary>
    Public Const HELP_ID_LICENSE_ACCOUNT_SET As String = "HelpID:License024"
    ''' <summary>
    ''' Help ID for using an alternative financial year which requires a license.
    ''' </summary>
    Public Const HELP_ID_LICENSE_ALTERNATE_FINANCIAL_YEAR As String = "HelpID:License025"
    ''' <summary>
    ''' Help ID for accessing workspaces which requires a license.
    ''' </summary>
    Public Const HELP_ID_LICENSE_WORKSPACE_COUNT As String = "HelpID:License026"
    ''' <summary>
    ''' Help ID for accessing more than one return-specific file which requires a license.
    ''' </summary>
    Public Const HELP_ID_LICENSE_DIFFERENT_DATA_FILE_TYPES As String = "HelpID:License027"
    ''' <summary>
    ''' Help ID for accessing licensed return-specific file which requires a license.
    ''' </summary>
    Public Const HELP_ID_LICENSE_LICENSED_DATA_FILE_TYPE As String = "HelpID:License028"
    ''' <summary>
    ''' Help ID for accessing a licensed number of data files which requires a license.
    ''' </summary>
    Public Const HELP_ID_LICENSE_DATA_FILES_COUNT As String = ""
    ''' <summary>
    ''' Help ID for Get Data dialog fo settings.
    ''' </summary>
    Public Const HELP_ID_DIALOGS_GET_DATA As String = "HelpID:GetData"
    ''' <summary>
    ''' Help ID for selecting data files to Get Data from in Get Data dialog.
    ''' </summary>
    Public Const HELP_ID_DIALOGS_GET_DATA_SELECT_DATA_FILES As String = "HelpID:GetData002"
    ''' <summary>
    ''' Help ID for selecting a Get Data conversion in the Get Data options dialog.
    ''' </summary>
    Public Const HELP_ID_DIALOGS_GET_DATA_CONVERSION_ALGORITHM As String = "HelpID:GetData003"
    ''' <summary>
    ''' Help ID for managing a particular data file.
    ''' </summary>
    Public Const HELP_ID_DATA_FILE_MANAGE As String = ""
    ''' <summary>
    ''' Help ID for managing a data warehouse.
    ''' </summary>
    Public Const HELP_ID_DATA_WAREHOUSE_MANAGE As String = "HelpID:DataWarehouse001"
    ''' <summary>
    ''' Help ID for editing a data warehouse.
    ''' </summary>
    Public Const HELP_ID_DATA_WAREHOUSE_EDIT As String = "HelpID:DataWarehouse002"
    ''' <summary>
    ''' Help ID for exceeding the data warehouse count for your license.
    ''' </summary>
    Public Const HELP_ID_DATA_WAREHOUSE_COUNT_EXCEEDED As String = "HelpID:DataWarehouse003"
    ''' <summary>
    ''' Help ID for exceeding the data warehouse table count for your license.
    ''' </summary>
    Public Const HELP_ID_DATA_WAREHOUSE_TABLE_COUNT_EXCEEDED As String = "HelpID:DataWarehouse004"
    ''' <summary>
    ''' Help ID for if your current data file does not have a data warehouse setup for it.
    ''' </summary>
    Public Const HELP_ID_DATA_WAREHOUSE_REQUIRED_TO_BE_SETUP As String = "HelpID:DataWarehouse005"
    ''' <summary>
    ''' Help ID for managing a currency.
    ''' </summary>
    Public Const HELP_ID_CURRENCY_MANAGE As String = ""
    ''' <summary>
    ''' Help ID for editing a currency.
    ''' </summary>
    Public Const HELP_ID_CURRENCY_EDIT As String = ""
    ''' <summary>
    ''' Help ID for managing an Account Hierarchy.
    ''' </summary>
    Public Const HELP_ID_ACCOUNT_HIERARCHY_MANAGE As String = "HelpID:AccountHierarchy001"
    ''' <summary>
    ''' Help ID for editing an Account Hierarchy.
    ''' </summary>
    Public Const HELP_ID_ACCOUNT_HIERARCHY_EDIT As String = "HelpID:AccountHierarchy002"
    ''' <summary>
    ''' Help ID for managing an Account in an Account Hierarchy.
    ''' </summary>
    Public Const HELP_ID_ACCOUNT_HIERARCHY_ACCOUNT As String = "HelpID:AccountHierarchy003"
    ''' <summary>
    ''' Help ID for managing the mapping of a Data Source to an Account Hierarchy.
    ''' </summary>
    Public Const HELP_ID_ACCOUNT_HIERARCHY_MAPPING As String = "HelpID:AccountHierarchy004"
    ''' <summary>
    ''' Help ID for the possible results of mapping a Data Source to an Account Hierarchy.
    ''' </summary>
    Public Const HELP_ID_ACCOUNT_HIERARCHY_MAPPING_RESULT As String = "HelpID:AccountHierarchy005"
    ''' <summary>
    ''' Help ID for unmapped accounts when mapping a Data Source to an Account Hierarchy.
    ''' </summary>
    Public Const HELP_ID_ACCOUNT_HIERARCHY_UNMAPPED_ACCOUNTS As String = "HelpID:AccountHierarchy006"
    ''' <summary>
    ''' Help ID for selecting a template Account Hierarchy.
    ''' </summary>
    Public Const HELP_ID_ACCOUNT_HIERARCHY_SELECT_TEMPLATE As String = "HelpID:AccountHierarchy007"
    ''' <summary>
    ''' Help ID for the warning that updating an Account Hierarchy without the mapped Data Source open will exclude accounts.
    ''' </summary>
    Public Const HELP_ID_ACCOUNT_HIERARCHY_MAPPING_EXCLUDE_ACCOUNT_WARNING As String = "HelpID:AccountHierarchy008"
    ''' <summary>
    ''' Help ID for managing a workspace.
    ''' </summary>
    Public Const HELP_ID_WORKSPACE_MANAGE As String = "HelpID:Workspace001"
    ''' <summary>
    ''' Help ID for editing a workspace.
    ''' </summary>
    Public Const HELP_ID_WORKSPACE_EDIT As String = "HelpID:Workspace002"
    ''' <summary>
    ''' Help ID for adding a workspace.
    ''' </summary>
    Public Const HELP_ID_WORKSPACE_ADD_PROMPT As String = "HelpID:Workspace003"
    ''' <summary>
    ''' Help ID for removing a workspace.
    ''' </summary>
    Public Const HELP_ID_WORKSPACE_REMOVE_PROMPT As String = "HelpID:Workspace004"
    ''' <summary>
    ''' Help ID for authorising a Xero Connection.
    ''' </summary>
    Public Const HELP_ID_AUTHORISE_XERO As String = ""
End Module
