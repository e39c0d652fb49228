' Holds the settings for one data file (identity, type, connection details and tokens,
' financial-year values and get-data history) and turns them into file system locations. Most
' properties are plain fields. The UserName, NetworkProtocol and ODBCDriver getters, though,
' normalise or fill their field from the current DataFileType when read, so the type should be set
' before those values are relied on. The path functions branch on DataFileType.DataFileTypeID and
' combine application folders, DataFileID and DatafilePath. The temp location is picked from
' application-wide software options and may fall back from the user's temp folder to a global one.
' The constructor allocates each member that Copy copies into, and Clone is a new instance
' followed by Copy.
#Region " Imports "


Imports MelbeTia.Core
Imports MelbeTia.Data.Configuration

#End Region

Public Class DataFile

#Region " Constants "

	''' <summary>
	''' Exclusive upper bound on a whole path: IsMYOBPathValid rejects any path whose length is this
	''' value or more, so at most 124 characters pass.
	''' </summary>
	Public Const DATAFILE_MYOB_MAX_PATH_LENGTH As Integer = 125

	''' <summary>
	''' GetEffectiveDataFilePath shortens an AccountRight file name whose length is this value or
	''' more, keeping only the first 20 characters of the name before its extension.
	''' </summary>
	Public Const DATAFILE_MYOB_MAX_FILE_LENGTH As Integer = 45

	Public Const DATAFILE_MYOB_MIN_FILE_LENGTH As Integer = 6

	''' <summary>
	''' The local-host and default server names are the same text, so the default server is the
	''' local machine.
	''' </summary>
	Public Const DATAFILE_SERVERNAME_GALTAREX_LOCAL_HOST As String = "localhost"
	Public Const DATAFILE_SERVERNAME_GALTAREX_DEFAULT As String = "localhost"

	Public Const DATAFILE_USERNAME_MYOB_DEFAULT As String = "Administrator"
	Public Const DATAFILE_USERNAME_MYOB_EXO_DEFAULT As String = ""

	Public Const DATAFILE_PASSWORD_MYOB_DEFAULT As String = ""
	Public Const DATAFILE_PASSWORD_EXO_DEFAULT As String = ""

	''' <summary>
	''' The default driver name is the same marker text as the auto-detect value, so a new DataFile
	''' starts with the auto-detect marker in ODBCDriver rather than a real driver name.
	''' </summary>
	Public Const DATAFILE_ODBC_DRIVER_NAME_MYOB_AUTO_DETECT As String = "(Auto Detect)"
	Public Const DATAFILE_ODBC_DRIVER_NAME_MYOB_DEFAULT As String = "(Auto Detect)"

	''' <summary>This is the TCP/IP port in use on the local computer and conventionally chosen by most software
	''' 		developers in preference to other developer's existing software for MYOB and for other database systems such as SQL.</summary>
	Public Const DATAFILE_GALTAREX_DEFAULT_PORT_NUMBER As Integer = 8080

	Public Const DATAFILE_NETWORK_PROTOCOL_MYOB_NONET As String = "NONET"
	Public Const DATAFILE_NETWORK_PROTOCOL_MYOB_TCPIP As String = "TCPIP"
	Public Const DATAFILE_NETWORK_PROTOCOL_MYOB_NETBIOS As String = "NETBIOS"

	''' <summary>
	''' Used by the NetworkProtocol getter to fill an empty value for the two AccountRight types.
	''' </summary>
	Public Const DATAFILE_NETWORK_PROTOCOL_MYOB_DEFAULT As String = DATAFILE_NETWORK_PROTOCOL_MYOB_TCPIP

	Public Const DATAFILE_ODBC_DRIVER_NAME_SQL_SERVER As String = "SQL Server"
	Public Const DATAFILE_ODBC_DRIVER_NAME_SQL_NATIVE_CLIENT As String = "SQL Native Client"

	''' <summary>
	''' The Exo names alias the generic SQL driver names, and the Exo default, used by the
	''' ODBCDriver getter, resolves to the SQL Server driver.
	''' </summary>
	Public Const DATAFILE_ODBC_DRIVER_NAME_EXO_SQL_SERVER As String = DATAFILE_ODBC_DRIVER_NAME_SQL_SERVER
	Public Const DATAFILE_ODBC_DRIVER_NAME_EXO_SQL_NATIVE_CLIENT As String = DATAFILE_ODBC_DRIVER_NAME_SQL_NATIVE_CLIENT
	Public Const DATAFILE_ODBC_DRIVER_NAME_EXO_DEFAULT As String = DATAFILE_ODBC_DRIVER_NAME_EXO_SQL_SERVER

	''' <summary>FYI: Sage DataLoad is the only file type to offer this feature.</summary>
	Public Const DATAFILE_LAST_MONTH_IN_FINANCIAL_YEAR_DEFAULT As Byte = 6

	Public Const COMPANY_NAME_CONSOLIDATED As String = "Consolidated"

#End Region

#Region " Member Variables "

	''' <summary>
	''' Identifies the data file and also names the per-file subfolders in the archive and temp
	''' locations and forms the fallback DSN, so changing it moves those paths.
	''' </summary>
	Private m_intDataFileID As Integer

	Private m_strDataFileName As String = ""
	Private m_strDescription As String = ""
	Private m_intOrder As Integer
	Private m_objDataFileType As DataFileType

	''' <summary>
	''' Empty means no explicit DSN; GetEffectiveDSN then derives one from the product name and
	''' DataFileID.
	''' </summary>
	Private m_strDSN As String = ""

	''' <summary>
	''' Interpreted per type by the path functions. GetEffectiveDataFilePath takes only its file
	''' name part. DataLoad_Plus_v6_Plus and Custom_1 use it as a base name to which .mdb is added.
	''' The ExcelFactory schema.ini lookup uses it as a folder.
	''' </summary>
	Private m_strDatafilePath As String = ""
	Private m_strDatafileUNCPath As String = ""
	Private m_strServerName As String = ""
	Private m_intPortNumber As Integer
	Private m_strDatabaseName As String = ""
	Private m_strUserName As String = ""
	Private m_strPassword As String = ""
	Private m_bolUseTrustedConnection As Boolean
	''' <summary>
	''' Empty is treated as not set: the getter fills it for AccountRight types when read.
	''' </summary>
	Private m_strNetworkProtocol As String = ""
	''' <summary>
	''' Set to the auto-detect marker by the constructor; an empty value is replaced by a per-type
	''' default on the next ODBCDriver read.
	''' </summary>
	Private m_strODBCDriver As String
	Private m_strAutoDetectedODBCDriver As String = ""
	Private m_objMYOBConnectionType As MYOBConnectionType
	Private m_strMYOBExePath As String = ""
	Private m_objGALTAREXConnectionType As GALTAREXConnectionType
	Private m_objGALTAREXLoginType As GALTAREXLoginType
	Private m_strGALTAREXAccessToken As String = ""
	Private m_strGALTAREXRefreshToken As String = ""
	Private m_objQuickbooksConnectionType As QuickbooksConnectionType
	Private m_objXeroConnectionType As XeroConnectionType
	Private m_strXeroAccessToken As String = ""
	Private m_strXeroAccessTokenSecret As String = ""
	Private m_strXeroRefreshToken As String = ""
	Private m_strXeroRsaSha1PrivateKey As String = ""
	Private m_strXeroTenantID As String = ""
	Private m_objXeroTrackingCategoryJobs As XeroTrackingCategory
	Private m_objXeroTrackingCategoryCostCentres As XeroTrackingCategory

	Private m_bolMaster As Boolean = False
	Private m_bolIsElimination As Boolean = False
	''' <summary>
	''' Zero in either this or the month field means unset, and
	''' CalculateCurrentFinancialYearStartDate then returns Date.MinValue.
	''' </summary>
	Private m_intCurrentFinancialYear As Short = 0
	Private m_intLastMonthInFinancialYear As Byte = 0
	Private m_strDataFileCompanyName As String = ""
	Private m_strDataFileSerialNumber As String = ""
	Private m_strDataFileVersionNumber As String = ""
	Private m_strDataFileServerURL As String = ""
	Private m_strDataFileGUID As String = ""
	Private m_varDataFileLockPeriodDate As Date
	Private m_varDataFileLastPurgeDate As Date

	Private m_objArchiveHistoricalDataMethod As ArchiveHistoricalDataMethod

	''' <summary>As at Thursday 27 June, 2019 11:42 PM (+10), the properties GetDataState, GetDataStartDate, and GetDataEndDate
	''' have only been implemented for Retail Manager.  It may later be considered to extend this to other datafile types</summary>
	Private m_varGetDataStartDate As Date = New Date
	Private m_varGetDataEndDate As Date = New Date

	''' <summary>As at Thursday 27 June, 2019 11:42 PM (+10), the GetDataState property has only been implemented for Retail Manager.</summary>
	Private m_objGetDataState As DataFileGetDataState
	Private m_objDataFileGetDataTables As DataFileGetDataTables

	''' <summary>
	''' Values recorded at the last get data; LastGetDataCurrentFinancialYearStartDate computes from
	''' the two financial-year fields here just as CurrentFinancialYearStartDate does from the
	''' current ones.
	''' </summary>
	Private m_dateLastGetDataDateRetrieved As Date = New Date
	Private m_dateLastGetDataDateModified As Date = New Date
	Private m_intLastGetDataCurrentFinancialYear As Short = 0
	Private m_intLastGetDataLastMonthInFinancialYear As Byte = 0

	''' <summary>
	''' Not created by the constructor, so Currency is Nothing until set; Copy assigns the source's
	''' value directly rather than through a Copy method.
	''' </summary>
	Private m_objCurrency As SystemCurrency

#End Region

	''' <summary>
	''' Starts every instance as the Generic type taken from the application's shared type list, so
	''' type-dependent getters and path functions always have a type to branch on. Each member that
	''' Copy copies into is allocated here, which lets Copy call their own Copy methods without
	''' checks and lets those properties be read-only.
	''' </summary>
	Public Sub New()
		m_objDataFileType = ActiveAppSpace.Singleton.DataFileTypes.ItemByID(DataFileTypeEnum.Generic)
		m_objMYOBConnectionType = New MYOBConnectionType
		m_objGALTAREXConnectionType = New GALTAREXConnectionType
		m_objGALTAREXLoginType = New GALTAREXLoginType
		m_objQuickbooksConnectionType = New QuickbooksConnectionType
		m_objXeroConnectionType = New XeroConnectionType
		m_objXeroTrackingCategoryJobs = New XeroTrackingCategory
		m_objXeroTrackingCategoryCostCentres = New XeroTrackingCategory
		m_objArchiveHistoricalDataMethod = New ArchiveHistoricalDataMethod(ArchiveHistoricalDataMethodEnum.Datafile_Default)
		m_objGetDataState = New DataFileGetDataState
		m_objDataFileGetDataTables = New DataFileGetDataTables
		m_strODBCDriver = DATAFILE_ODBC_DRIVER_NAME_MYOB_DEFAULT
		m_intPortNumber = DATAFILE_GALTAREX_DEFAULT_PORT_NUMBER
	End Sub

	Public Property DataFileID() As Integer
		Get
			Return m_intDataFileID
		End Get
		Set(value As Integer)
			m_intDataFileID = value
		End Set
	End Property

	Public Property DataFileName() As String
		Get
			Return m_strDataFileName
		End Get
		Set(value As String)
			m_strDataFileName = value
		End Set
	End Property
    Public Property Description() As String
		Get
			Return m_strDescription
		End Get
		Set(value As String)
			m_strDescription = value
		End Set
	End Property

	Public Property Order() As Integer
		Get
			Return m_intOrder
		End Get
		Set(value As Integer)
			m_intOrder = value
		End Set
	End Property

	Public Property DataFileType() As DataFileType
		Get
			Return m_objDataFileType
		End Get
		Set(value As DataFileType)
			m_objDataFileType = value
		End Set
	End Property

	''' <summary>
	''' Read-only like the other composite members: the object is created in the constructor and
	''' changed through its own members or Copy, never replaced.
	''' </summary>
	Public ReadOnly Property MYOBConnectionType() As MYOBConnectionType
		Get
			Return m_objMYOBConnectionType
		End Get
	End Property

	Public Property MYOBExePath() As String
		Get
			Return m_strMYOBExePath
		End Get
		Set(value As String)
			m_strMYOBExePath = value
		End Set
	End Property

	Public ReadOnly Property GALTAREXConnectionType() As GALTAREXConnectionType
		Get
			Return m_objGALTAREXConnectionType
		End Get
	End Property

	Public ReadOnly Property GALTAREXLoginType() As GALTAREXLoginType
		Get
			Return m_objGALTAREXLoginType
		End Get
	End Property

	Public Property GALTAREXAccessToken() As String
		Get
			Return m_strGALTAREXAccessToken
		End Get
		Set(value As String)
			m_strGALTAREXAccessToken = value
		End Set
	End Property

	Public Property GALTAREXRefreshToken() As String
		Get
			Return m_strGALTAREXRefreshToken
		End Get
		Set(value As String)
			m_strGALTAREXRefreshToken = value
		End Set
	End Property

	Public ReadOnly Property QuickbooksConnectionType() As QuickbooksConnectionType
		Get
			Return m_objQuickbooksConnectionType
		End Get
	End Property

	Public ReadOnly Property XeroConnectionType() As XeroConnectionType
		Get
			Return m_objXeroConnectionType
		End Get
	End Property

	Public Property XeroAccessToken() As String
		Get
			Return m_strXeroAccessToken
		End Get
		Set(value As String)
			m_strXeroAccessToken = value
		End Set
	End Property

	Public Property XeroAccessTokenSecret() As String
		Get
			Return m_strXeroAccessTokenSecret
		End Get
		Set(value As String)
			m_strXeroAccessTokenSecret = value
		End Set
	End Property

	Public Property XeroRefreshToken() As String
		Get
			Return m_strXeroRefreshToken
		End Get
		Set(value As String)
			m_strXeroRefreshToken = value
		End Set
	End Property

	Public Property XeroRsaSha1PrivateKey() As String
		Get
			Return m_strXeroRsaSha1PrivateKey
		End Get
		Set(value As String)
			m_strXeroRsaSha1PrivateKey = value
		End Set
	End Property

	Public Property XeroTenantID() As String
		Get
			Return m_strXeroTenantID
		End Get
		Set(value As String)
			m_strXeroTenantID = value
		End Set
	End Property

	Public ReadOnly Property XeroTrackingCategoryJobs() As XeroTrackingCategory
		Get
			Return m_objXeroTrackingCategoryJobs
		End Get
	End Property

	Public ReadOnly Property XeroTrackingCategoryCostCentres() As XeroTrackingCategory
		Get
			Return m_objXeroTrackingCategoryCostCentres
		End Get
	End Property

	Public Property DSN() As String
		Get
			Return m_strDSN
		End Get
		Set(value As String)
			m_strDSN = value
		End Set
	End Property

	''' <summary>
	''' Returns the stored DSN when one is set, otherwise a name built from the product name and
	''' DataFileID. For example, with no DSN and DataFileID 42 the result is the product name
	''' followed by _42. The derived name is not stored back into the field.
	''' </summary>
	Public ReadOnly Property GetEffectiveDSN() As String
		Get
			If m_strDSN.Length > 0 Then
				Return m_strDSN
			Else
				Dim strBasis As String = ActiveAppSpace.Singleton.InitialisationOptions.ProductName & "_" & m_intDataFileID.ToString
				Return strBasis
			End If
		End Get
	End Property

	Public Property DatafilePath() As String
		Get
			Return m_strDatafilePath
		End Get
		Set(value As String)
			m_strDatafilePath = value
		End Set
	End Property

	Public Property DatafileUNCPath() As String
		Get
			Return m_strDatafileUNCPath
		End Get
		Set(value As String)
			m_strDatafileUNCPath = value
		End Set
	End Property

	Public Property ServerName() As String
		Get
			Return m_strServerName
		End Get
		Set(value As String)
			m_strServerName = value
		End Set
	End Property

	Public Property PortNumber() As Integer
		Get
			Return m_intPortNumber
		End Get
		Set(value As Integer)
			m_intPortNumber = value
		End Set
	End Property

	Public Property DatabaseName() As String
		Get
			Return m_strDatabaseName
		End Get
		Set(value As String)
			m_strDatabaseName = value
		End Set
	End Property

	Public Property UserName() As String
		Get
			Select Case m_objDataFileType.DataFileTypeID
				Case DataFileTypeEnum.MYOB_AccountRight_v17_Plus, DataFileTypeEnum.MYOB_AccountRight_v13_v16
					' The comparison ignores case, so any casing of "Administrator", or of the
					' misspelt "Administraor", is written back to the field with the constant's
					' exact spelling. Reading UserName can therefore change the stored value.
					' Only the two AccountRight types are normalised.
					If String.Compare(m_strUserName, DATAFILE_USERNAME_MYOB_DEFAULT, True) = 0 OrElse String.Compare(m_strUserName, "Administraor", True) = 0 Then
						' NOTE: This is to deal with a historical issue in ClearData whereby the default user name supplied was incorrectly Administraor.
						m_strUserName = DATAFILE_USERNAME_MYOB_DEFAULT
					End If
			End Select
			Return m_strUserName
		End Get
		Set(value As String)
			m_strUserName = value
		End Set
	End Property

	Public Property Password() As String
		Get
			Return m_strPassword
		End Get
		Set(value As String)
			m_strPassword = value
		End Set
	End Property

	''' <summary>For AccountRight this can only set to True if the server that MYOB is running on
	''' 	is part of the same domain (and your Windows Logon user name is a valid MYOB user) or alternatively
	'''     the local computer is running as the Windows User that owns the MYOB data files.</summary>
	Public Property UseTrustedConnection() As Boolean
		Get
			Return m_bolUseTrustedConnection
		End Get
		Set(value As Boolean)
			m_bolUseTrustedConnection = value
		End Set
	End Property

	Public Property NetworkProtocol() As String
		Get
			' An empty value is resolved from the type on each read. AccountRight types get TCPIP
			' written into the field, so it stays even after a later type change. Other types keep
			' the empty value and are checked again next time.
			If m_strNetworkProtocol.Length = 0 Then
				Select Case m_objDataFileType.DataFileTypeID
					Case DataFileTypeEnum.MYOB_AccountRight_v17_Plus, DataFileTypeEnum.MYOB_AccountRight_v13_v16
						m_strNetworkProtocol = DATAFILE_NETWORK_PROTOCOL_MYOB_DEFAULT
					Case Else
						m_strNetworkProtocol = ""
				End Select
			End If
			Return m_strNetworkProtocol
		End Get
		Set(value As String)
			m_strNetworkProtocol = value
		End Set
	End Property

	Public Property ODBCDriver() As String
		Get
			' Same lazy fill as NetworkProtocol: an empty driver becomes the AccountRight default
			' or, for Exo_Business_v54_Plus, the SQL Server name. Other types, including
			' ExcelFactory, stay empty.
			If m_strODBCDriver.Length = 0 Then
				Select Case m_objDataFileType.DataFileTypeID
					Case DataFileTypeEnum.MYOB_AccountRight_v17_Plus, DataFileTypeEnum.MYOB_AccountRight_v13_v16
						m_strODBCDriver = DATAFILE_ODBC_DRIVER_NAME_MYOB_DEFAULT
					Case DataFileTypeEnum.Exo_Business_v54_Plus
						m_strODBCDriver = DATAFILE_ODBC_DRIVER_NAME_EXO_DEFAULT
					Case Else
						m_strODBCDriver = ""
				End Select
			End If
			Return m_strODBCDriver
		End Get
		Set(value As String)
			m_strODBCDriver = value
		End Set
	End Property

	Public ReadOnly Property GetEffectiveODBCDriverName() As String
		Get
			' Reads the field directly, not the ODBCDriver property, so it never fills in a
			' default; an empty driver comes back empty unless ODBCDriver was read first. Types
			' outside the listed ones return an empty name even when a driver is stored.
			Select Case m_objDataFileType.DataFileTypeID

				Case DataFileTypeEnum.MYOB_AccountRight_v17_Plus, DataFileTypeEnum.MYOB_AccountRight_v13_v16
                    Return m_strODBCDriver

                Case DataFileTypeEnum.Exo_Business_v54_Plus
                    Return m_strODBCDriver

                Case DataFileTypeEnum.ExcelFactory
                    Return m_strODBCDriver

                Case Else
					Return ""

			End Select
		End Get
	End Property

	Public Property AutoDetectedODBCDriver() As String
		Get
			Return m_strAutoDetectedODBCDriver
		End Get
		Set(value As String)
			m_strAutoDetectedODBCDriver = value
		End Set
	End Property

	''' <summary>FYI: Currently only prior years (or perhaps future datafiles) are flagged as being Master EG: ForAct 2016 is the master, ForAct 2017 friendly datafile contains the historical data</summary>
	Public Property Master() As Boolean
		Get
			Return m_bolMaster
		End Get
		Set(value As Boolean)
			m_bolMaster = value
		End Set
	End Property

	Public Property IsElimination() As Boolean
		Get
			Return m_bolIsElimination
		End Get
		Set(value As Boolean)
			m_bolIsElimination = value
		End Set
	End Property

	''' <summary>FYI: Sage DataLoad is the only file type to offer this feature.</summary>
	Public Property CurrentFinancialYear() As Short
		Get
			Return m_intCurrentFinancialYear
		End Get
		Set(value As Short)
			m_intCurrentFinancialYear = value
		End Set
	End Property

	''' <summary>FYI: Sage DataLoad is the only file type to offer this feature.</summary>
	Public Property LastMonthInFinancialYear() As Byte
		Get
			Return m_intLastMonthInFinancialYear
		End Get
		Set(value As Byte)
			m_intLastMonthInFinancialYear = value
		End Set
	End Property

	Public Property LastGetDataCurrentFinancialYear() As Short
		Get
			Return m_intLastGetDataCurrentFinancialYear
		End Get
		Set(value As Short)
			m_intLastGetDataCurrentFinancialYear = value
		End Set
	End Property

	Public Property LastGetDataLastMonthInFinancialYear() As Byte
		Get
			Return m_intLastGetDataLastMonthInFinancialYear
		End Get
		Set(value As Byte)
			m_intLastGetDataLastMonthInFinancialYear = value
		End Set
	End Property

	''' <summary>Added 30 Dec, 2017 8:17 AM Saturday.</summary>
	Private Property objCompany() As DataFile

	''' <summary>
	''' Uses the current financial-year pair; the rule is in CalculateCurrentFinancialYearStartDate.
	''' </summary>
	Public Function CurrentFinancialYearStartDate() As Date
		Return CalculateCurrentFinancialYearStartDate(m_intCurrentFinancialYear, m_intLastMonthInFinancialYear)
	End Function

	Public Function LastGetDataCurrentFinancialYearStartDate() As Date
		Return CalculateCurrentFinancialYearStartDate(m_intLastGetDataCurrentFinancialYear, m_intLastGetDataLastMonthInFinancialYear)
	End Function

	''' <summary>
	''' The year is the one in which the financial year ends and the month is its last month, so the
	''' start is the first day of the following month one year earlier. For example, year 2017 with
	''' last month 6 gives 1 July 2016, and year 2017 with month 12 gives 1 January 2017. A month
	''' above 12 makes the Date constructor throw.
	''' </summary>
	Private Function CalculateCurrentFinancialYearStartDate(intYear As Short, intMonth As Byte) As Date
		' And evaluates both comparisons; both values must be non-zero to compute a date,
		' otherwise Date.MinValue marks the start as unknown.
		If intYear <> 0 And intMonth <> 0 Then
			Dim dateResult As Date
			' December is special-cased because month + 1 would be 13; the financial year then
			' starts in January of intYear itself.
			If intMonth = 12 Then
				dateResult = New Date(intYear, 1, 1)
			Else
				dateResult = New Date(intYear - 1, intMonth + 1, 1)
			End If
			Return dateResult
		Else
            Return Date.MinValue
		End If
	End Function

	Public Property DataFileCompanyName() As String
		Get
			Return m_strDataFileCompanyName
		End Get
		Set(value As String)
			m_strDataFileCompanyName = value
		End Set
	End Property

	Public Property DataFileSerialNumber() As String
		Get
			Return m_strDataFileSerialNumber
		End Get
		Set(value As String)
			m_strDataFileSerialNumber = value
		End Set
	End Property

	Public Property DataFileVersionNumber() As String
		Get
			Return m_strDataFileVersionNumber
		End Get
		Set(value As String)
			m_strDataFileVersionNumber = value
		End Set
	End Property

	''' <summary>MYOB AccountRight Specific Only</summary>
	Public Property DataFileLockPeriodDate() As Date
		Get
			Return m_varDataFileLockPeriodDate
		End Get
		Set(value As Date)
			m_varDataFileLockPeriodDate = value
		End Set
	End Property

	''' <summary>MYOB AccountRight Specific Only</summary>
	Public Property DataFileLastPurgeDate() As Date
		Get
			Return m_varDataFileLastPurgeDate
		End Get
		Set(value As Date)
			m_varDataFileLastPurgeDate = value
		End Set
	End Property

	Public Property DataFileServerURL() As String
		Get
			Return m_strDataFileServerURL
		End Get
		Set(value As String)
			m_strDataFileServerURL = value
		End Set
	End Property

	Public Property DataFileGUID() As String
		Get
			Return m_strDataFileGUID
		End Get
		Set(value As String)
			m_strDataFileGUID = value
		End Set
	End Property

	Public Property Currency() As SystemCurrency
		Get
			Return m_objCurrency
		End Get
		Set(value As SystemCurrency)
			m_objCurrency = value
		End Set
	End Property

	Public ReadOnly Property ArchiveHistoricalDataMethod() As ArchiveHistoricalDataMethod
		Get
			Return m_objArchiveHistoricalDataMethod
		End Get
	End Property

	''' <summary>As at Thursday 27 June, 2019 11:42 PM (+10), the GetDataStartDate, GetDataEndDate, and GetDataState properties have only been implemented for Retail Manager.
	''' 	It may later be considered to extend this to other datafile types</summary>
	Public Property GetDataStartDate() As Date
		Get
			Return m_varGetDataStartDate
		End Get
        Set(value As Date)
			m_varGetDataStartDate = value
		End Set
	End Property

	Public Property GetDataEndDate() As Date
		Get
			Return m_varGetDataEndDate
		End Get
		Set(value As Date)
			m_varGetDataEndDate = value
		End Set
	End Property

	''' <summary>As at Thursday 27 June, 2019 11:42 PM (+10), the GetDataState property has only been implemented for Retail Manager.</summary>
	Public ReadOnly Property GetDataState() As DataFileGetDataState
		Get
			Return m_objGetDataState
		End Get
	End Property

	Public Property LastGetDataDateRetrieved() As Date
		Get
			Return m_dateLastGetDataDateRetrieved
		End Get
		Set(value As Date)
			m_dateLastGetDataDateRetrieved = value
		End Set
	End Property

	Public Property LastGetDataDateModified() As Date
		Get
			Return m_dateLastGetDataDateModified
		End Get
		Set(value As Date)
			m_dateLastGetDataDateModified = value
		End Set
	End Property

#Region " File System Paths "

	' Note: In order to use these properties, the Value, UserName and Password need to be filled in
	' Filled In Tests --
	'   IsUNCName -> Value must be set, can be Filename or Path
	'   NOT IsUNCName -> Value must be set, UserName/Password must be set

	''' <summary>This is where we get the datafiles from.</summary>
	Public Function GetSourceDataFileInterfaceFolder() As String
		Dim strFolder As String
		' DataLoad_Plus_v6_Plus and Custom_1 read from fixed application folders shared by all
		' files of that type. Every other type reads from a subfolder of the interfaces folder
		' named by the type's FolderName. Each result is converted to UNC form.
		Select Case m_objDataFileType.DataFileTypeID
			Case DataFileTypeEnum.DataLoad_Plus_v6_Plus
				strFolder = FileSystemWrapper.GetUNCPath(FileSystemWrapper.SafeFolder(AppSpaceFileSystem.GetDataFileSamplesFolder))
			Case DataFileTypeEnum.Custom_1
				strFolder = FileSystemWrapper.GetUNCPath(FileSystemWrapper.SafeFolder(AppSpaceFileSystem.GetCustomDataFilesFolder))
			Case Else
				strFolder = FileSystemWrapper.GetUNCPath(FileSystemWrapper.SafeFolder(FileSystemWrapper.SafeFolder(AppSpaceFileSystem.GetDataFileInterfacesFolder) & m_objDataFileType.FolderName))
		End Select
		Return strFolder
	End Function

	''' <summary>
	''' Full path of the source interface database, built on the same folder choices as
	''' GetSourceDataFileInterfaceFolder.
	''' </summary>
	Public Function GetSourceDataFileInterfacePath() As String
		Dim strFileInterfacePath As String
		Select Case m_objDataFileType.DataFileTypeID
			Case DataFileTypeEnum.DataLoad_Plus_v6_Plus
				' Here DatafilePath is a base name: the .mdb with that name in the samples folder.
				strFileInterfacePath = FileSystemWrapper.GetUNCPath(FileSystemWrapper.SafeFolder(AppSpaceFileSystem.GetDataFileSamplesFolder) & m_strDatafilePath & ".mdb")
			Case DataFileTypeEnum.Custom_1
				' Custom_1 files sit in a subfolder named after DatafilePath that holds an .mdb of
				' the same name, so a value of Sales gives the custom folder, then
				' Sales\Sales.mdb.
				strFileInterfacePath = FileSystemWrapper.GetUNCPath(FileSystemWrapper.SafeFolder(AppSpaceFileSystem.GetCustomDataFilesFolder) & m_strDatafilePath & "\" & m_strDatafilePath & ".mdb")
			Case Else
				' Other types use the type's own database file name in the source folder; an empty
				' name means no interface file and is returned empty rather than as a bare folder.
				strFileInterfacePath = m_objDataFileType.DatabaseFileName
				If strFileInterfacePath.Length > 0 Then
					strFileInterfacePath = GetSourceDataFileInterfaceFolder() & strFileInterfacePath
				End If
		End Select
		Return strFileInterfacePath
	End Function

	''' <summary>This is where we get the datafiles from.</summary>
	Public Function GetSourceDataFileInterfaceSchemaINI() As String
		Dim strSchemaINI As String
		' DataLoad_Plus_v6_Plus never has a schema file. Other types get schema.ini in the source
		' folder only when the type declares one, and an empty string otherwise.
		Select Case m_objDataFileType.DataFileTypeID
			Case DataFileTypeEnum.DataLoad_Plus_v6_Plus
				strSchemaINI = ""
			Case Else
				If m_objDataFileType.HasSchemaIniFile = True Then
					strSchemaINI = GetSourceDataFileInterfaceFolder() & "schema.ini" ' Note: .ini file must be named schema.ini
				Else
					strSchemaINI = ""
				End If
		End Select
		Return strSchemaINI
	End Function

	Public Function GetArchivedDataFileInterfaceFolder() As String
		' Each data file gets its own archive subfolder named by DataFileID under the workspace
		' archive folder.
		Return FileSystemWrapper.SafeFolder(FileSystemWrapper.SafeFolder(WorkspaceFileSystem.GetWorkspaceArchivedDataFolder) & m_intDataFileID)
	End Function

	Public Function GetArchivedDataFileInterfacePath() As String
		Dim strArchiveDatabaseFilePath As String
		' Unlike the source path, Custom_1 archives as a single .mdb named from DatafilePath
		' directly in the archive folder, with no subfolder. The folder is prefixed only when a
		' name exists, so a type with no database file name yields an empty path.
		Select Case m_objDataFileType.DataFileTypeID
			Case DataFileTypeEnum.DataLoad_Plus_v6_Plus
				strArchiveDatabaseFilePath = m_strDatafilePath & ".mdb"
			Case DataFileTypeEnum.Custom_1
				strArchiveDatabaseFilePath = m_strDatafilePath & ".mdb"
			Case Else
				strArchiveDatabaseFilePath = m_objDataFileType.DatabaseFileName
		End Select
		If strArchiveDatabaseFilePath.Length > 0 Then
			strArchiveDatabaseFilePath = GetArchivedDataFileInterfaceFolder() & strArchiveDatabaseFilePath
		End If
		Return strArchiveDatabaseFilePath
	End Function

	Public Function GetTempDataFileInterfaceFolder() As String
		' The folder strategy comes from application-wide software options, so every data file
		' follows the same choice; unrecognised values fall back to the user's temp folder.
		Select Case ActiveAppSpace.Singleton.SoftwareOptions.GetDataProcessFolderType.value
			Case GetDataProcessFolderTypeEnum.SessionUsersTempDirectory
				Return GetTempDataFileInterfaceFolder_UsersTemp()
			Case GetDataProcessFolderTypeEnum.GlobalTempDirectory
				Return GetTempDataFileInterfaceFolder_GlobalTemp()
			Case GetDataProcessFolderTypeEnum.ManuallySpecifiedDirectory
				Return GetTempDataFileInterfaceFolder_Manual()
			Case Else
				' For backward compatibilty, return default
				Return GetTempDataFileInterfaceFolder_UsersTemp()
		End Select
	End Function

	''' <summary>This is where we temporary put datafiles when we do a Get Data, Refresh, or Clear Data</summary>
	Private Function GetTempDataFileInterfaceFolder_UsersTemp() As String
		Dim strSessionID As String = ActiveAppSpace.Singleton.TemporaryOptions.CurrentSessionID
		' Per-file subfolder of the user's temp get-data folder, named by DataFileID and ending
		' with a backslash.
		Dim strFolder As String = FileSystemWrapper.SafeFolder(AppSpaceFileSystem.GetUsersTempGetDataFolder) & m_intDataFileID & "\"
		' Falls back to the global temp location when this folder string is longer than 75
		' characters, or when its UNC form starts with two backslashes, meaning the user temp
		' folder resolves to a network path.
		If strFolder.Length > 75 Then
			strFolder = GetTempDataFileInterfaceFolder_GlobalTemp()
		ElseIf FileSystemWrapper.GetUNCPath(strFolder).Substring(0, 2) = "\\" Then
			strFolder = GetTempDataFileInterfaceFolder_GlobalTemp()
		End If
		Return strFolder
	End Function

	''' <summary>This is where we temporary put datafiles when we do a Get Data, Refresh, or Clear Data</summary>
	Private Function GetTempDataFileInterfaceFolder_GlobalTemp() As String
		' The session ID segment keeps separate sessions apart under the shared global folder, and
		' the DataFileID segment keeps files apart within a session. The result is the global temp
		' folder, then Get Data, the session ID and the DataFileID, ending with a backslash.
		Dim strSessionID As String = ActiveAppSpace.Singleton.TemporaryOptions.CurrentSessionID
		' Note: We used to store the user's initials in the folder below (and possibly other info such as the SessionID), but no need now that we store them in a database
		Return FileSystemWrapper.SafeFolder(AppSpaceFileSystem.GetGlobalTempFolder) & "Get Data\" & strSessionID & "\" & m_intDataFileID & "\"
	End Function

	Private Function GetTempDataFileInterfaceFolder_Manual() As String
		' Manually configured folder plus a DataFileID subfolder.
		Return FileSystemWrapper.SafeFolder(FileSystemWrapper.SafeFolder(ActiveAppSpace.Singleton.SoftwareOptions.GetDataProcessManualFolder) & m_intDataFileID)
	End Function

	Public Function GetTempDataFileInterfacePath() As String
		Dim strTempPath As String
		' DataLoad_Plus_v6_Plus and Custom_1 use the DatafilePath base name with .mdb, and other
		' types use the type's database file name. As with the archive path, an empty name returns
		' an empty path instead of the bare temp folder.
		Select Case m_objDataFileType.DataFileTypeID
			Case DataFileTypeEnum.DataLoad_Plus_v6_Plus
				strTempPath = m_strDatafilePath & ".mdb" ' This will cause the file to be renamed appropriatly when the ODBC connection is established
			Case DataFileTypeEnum.Custom_1
				strTempPath = m_strDatafilePath & ".mdb" ' This will cause the file to be renamed appropriatly when the ODBC connection is established
			Case Else
				strTempPath = m_objDataFileType.DatabaseFileName
		End Select
		If strTempPath.Length > 0 Then
			strTempPath = GetTempDataFileInterfaceFolder() & strTempPath
		End If
		Return strTempPath
	End Function

	Public Function GetTempArchivedDataFileInterfacePath() As String
		' Fixed name Archive.mdb in this file's temp folder, for every type.
		Return GetTempDataFileInterfaceFolder() & "Archive.mdb"
	End Function

	Public Function GetTempDataFileInterfaceSchemaINIPath() As String
		Select Case m_objDataFileType.DataFileTypeID
			' ExcelFactory keeps schema.ini beside its own files, treating DatafilePath as a
			' folder, while other types use the temp folder. Without a declared schema file both
			' return an empty string.
			Case DataFileTypeEnum.ExcelFactory
				If m_objDataFileType.HasSchemaIniFile = True Then
					Return FileSystemWrapper.SafeFolder(m_strDatafilePath) & "schema.ini" ' Note: .ini file must be named schema.ini
				Else
					Return ""
				End If
			Case Else
				If m_objDataFileType.HasSchemaIniFile = True Then
					Return GetTempDataFileInterfaceFolder() & "schema.ini" ' Note: .ini file must be named schema.ini
				Else
					Return ""
				End If
		End Select
	End Function

	Public Function GetEffectiveDataFilePath() As String
		Dim strEffectiveDataFilePath As String
		' Only the file name part of DatafilePath is used. Its folder is replaced by the temp
		' folder for AccountRight and dropped for the other listed types, and unlisted types
		' return an empty string.
		Dim strDataFileName As String = FileSystemWrapper.GetFile(m_strDatafilePath)
		Select Case m_objDataFileType.DataFileTypeID
			Case DataFileTypeEnum.MYOB_AccountRight_v17_Plus, DataFileTypeEnum.MYOB_AccountRight_v13_v16
                ' AccountRight files are addressed in the temp folder, converted to UNC form
                ' before the length and name checks below.
                strEffectiveDataFilePath = FileSystemWrapper.SafeFolder(GetTempDataFileInterfaceFolder()) & strDataFileName
				strEffectiveDataFilePath = FileSystemWrapper.GetUNCPath(strEffectiveDataFilePath)
				' Names of DATAFILE_MYOB_MAX_FILE_LENGTH characters or more are cut to the first
				' 20 characters of the name without its extension, trimmed, then a dot and the
				' extension; a 50-character name therefore keeps at most 20 characters before the
				' dot.
				If strDataFileName.Length >= DATAFILE_MYOB_MAX_FILE_LENGTH Then
					strEffectiveDataFilePath = FileSystemWrapper.SafeFolder(FileSystemWrapper.GetFolder(strEffectiveDataFilePath)) & FileSystemWrapper.GetFileNoExtension(strDataFileName).Substring(0, 20).Trim & "." & FileSystemWrapper.GetFileExtension(strDataFileName)
				End If
				' This exact file name is replaced by clearwater.myo in the same folder.
				If FileSystemWrapper.GetFile(strEffectiveDataFilePath) = "clearwtr.myo" Then
					strEffectiveDataFilePath = FileSystemWrapper.SafeFolder(FileSystemWrapper.GetFolder(strEffectiveDataFilePath)) & "clearwater.myo"
				End If
				' Convert from long path name to short path name to save the custom driver dealing with long path names
				strEffectiveDataFilePath = FileSystemWrapper.GetShortPathFileName(strEffectiveDataFilePath)
			Case DataFileTypeEnum.ExcelFactory
				strEffectiveDataFilePath = strDataFileName
			Case DataFileTypeEnum.Exo_Business_v54_Plus
				strEffectiveDataFilePath = strDataFileName
			Case DataFileTypeEnum.Generic
				strEffectiveDataFilePath = strDataFileName
			Case DataFileTypeEnum.QuickBooksOnLine
				strEffectiveDataFilePath = strDataFileName
			Case DataFileTypeEnum.DataLoad_Plus_v6_Plus
				strEffectiveDataFilePath = strDataFileName
			Case DataFileTypeEnum.Custom_1
				strEffectiveDataFilePath = strDataFileName
			Case Else
				strEffectiveDataFilePath = ""
		End Select
		Return strEffectiveDataFilePath
	End Function

#End Region

	''' <summary>
	''' Copies every setting from objSource into this instance. Plain values and references such as
	''' DataFileType and Currency are assigned, while the composite members are filled through their
	''' own Copy methods, so this instance keeps its own objects for them.
	''' </summary>
	Public Sub Copy(objSource As DataFile)
		Me.DataFileID = objSource.DataFileID
		Me.DataFileName = objSource.DataFileName
		Me.Description = objSource.Description
		Me.Order = objSource.Order
		Me.DataFileType = objSource.DataFileType
		Me.DSN = objSource.DSN
        Me.DatafilePath = objSource.DatafilePath
		Me.DatafileUNCPath = objSource.DatafileUNCPath
		Me.DatabaseName = objSource.DatabaseName
        Me.ServerName = objSource.ServerName
		Me.PortNumber = objSource.PortNumber
		' Reading objSource.UserName goes through its getter, which for AccountRight types may
		' rewrite the source's stored name before it is copied. NetworkProtocol and ODBCDriver
		' below likewise fill empty source values from the source's type, so the copy receives
		' resolved values.
		Me.UserName = objSource.UserName
		Me.Password = objSource.Password
		Me.UseTrustedConnection = objSource.UseTrustedConnection
		Me.NetworkProtocol = objSource.NetworkProtocol
		Me.ODBCDriver = objSource.ODBCDriver
        Me.AutoDetectedODBCDriver = objSource.AutoDetectedODBCDriver
		Me.MYOBConnectionType.Copy(objSource.MYOBConnectionType)
		Me.MYOBExePath = objSource.MYOBExePath
		Me.GALTAREXConnectionType.Copy(objSource.GALTAREXConnectionType)
		Me.GALTAREXLoginType.Copy(objSource.GALTAREXLoginType)
		Me.GALTAREXAccessToken = objSource.GALTAREXAccessToken
		Me.GALTAREXRefreshToken = objSource.GALTAREXRefreshToken
		Me.QuickbooksConnectionType.Copy(objSource.QuickbooksConnectionType)
		Me.XeroConnectionType.Copy(objSource.XeroConnectionType)
		Me.XeroAccessToken = objSource.XeroAccessToken
		Me.XeroAccessTokenSecret = objSource.XeroAccessTokenSecret
		Me.XeroRefreshToken = objSource.XeroRefreshToken
		Me.XeroRsaSha1PrivateKey = objSource.XeroRsaSha1PrivateKey
		Me.XeroTenantID = objSource.XeroTenantID
		Me.XeroTrackingCategoryJobs.Copy(objSource.XeroTrackingCategoryJobs)
		Me.XeroTrackingCategoryCostCentres.Copy(objSource.XeroTrackingCategoryCostCentres)
		Me.Master = objSource.Master
		Me.IsElimination = objSource.IsElimination
		Me.CurrentFinancialYear = objSource.CurrentFinancialYear
		Me.LastMonthInFinancialYear = objSource.LastMonthInFinancialYear
		Me.DataFileCompanyName = objSource.DataFileCompanyName
		Me.DataFileSerialNumber = objSource.DataFileSerialNumber
		Me.DataFileVersionNumber = objSource.DataFileVersionNumber
		Me.DataFileServerURL = objSource.DataFileServerURL
		Me.DataFileGUID = objSource.DataFileGUID
		Me.DataFileLockPeriodDate = objSource.DataFileLockPeriodDate
		Me.DataFileLastPurgeDate = objSource.DataFileLastPurgeDate
		Me.ArchiveHistoricalDataMethod.Copy(objSource.ArchiveHistoricalDataMethod)
		Me.GetDataStartDate = objSource.GetDataStartDate
		Me.GetDataEndDate = objSource.GetDataEndDate
		Me.GetDataState.Copy(objSource.GetDataState)
		Me.DataFileGetDataTables.Copy(objSource.DataFileGetDataTables)
		Me.LastGetDataDateRetrieved = objSource.LastGetDataDateRetrieved
		Me.LastGetDataDateModified = objSource.LastGetDataDateModified
		Me.LastGetDataCurrentFinancialYear = objSource.LastGetDataCurrentFinancialYear
		Me.LastGetDataLastMonthInFinancialYear = objSource.LastGetDataLastMonthInFinancialYear
		Me.Currency = objSource.Currency
	End Sub

	''' <summary>
	''' The new instance first runs the constructor, which reads the application's type list and
	''' allocates the composite members, and then takes every value from this one through Copy.
	''' </summary>
	Public Function Clone() As DataFile
		Dim objDestination As New DataFile
		objDestination.Copy(Me)
		Return objDestination
	End Function

	''' <summary>
	''' Rejects paths of DATAFILE_MYOB_MAX_PATH_LENGTH characters or more; otherwise it makes sure
	''' the parent folder exists, creating it when missing, and reports whether it exists
	''' afterwards. A check can therefore create folders.
	''' </summary>
	Private Function IsMYOBPathValid(ByVal strPath As String) As Boolean
		Dim strFolder As String
		Dim bolPathIsValid As Boolean = True

		If bolPathIsValid = True AndAlso strPath.Length >= DATAFILE_MYOB_MAX_PATH_LENGTH Then bolPathIsValid = False

		If bolPathIsValid = True Then
			strFolder = FileSystemWrapper.GetFolder(strPath)
			' Success is judged by checking FolderExists again after CreateFolder, not by the
			' creation call itself.
			If FileSystemWrapper.FolderExists(strFolder) = False Then
				FileSystemWrapper.CreateFolder(strFolder)
				bolPathIsValid = FileSystemWrapper.FolderExists(strFolder)
			End If
		End If

		Return bolPathIsValid

	End Function

	''' <summary>
	''' Allocated in the constructor and filled by Copy through its own Copy method; the property
	''' has no setter, so the object is never replaced.
	''' </summary>
	Public ReadOnly Property DataFileGetDataTables() As DataFileGetDataTables
		Get
			Return m_objDataFileGetDataTables
		End Get
	End Property

End Class
