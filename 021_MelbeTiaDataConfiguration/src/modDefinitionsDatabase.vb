' Provides configuration-side helpers: a single shared read-only connection to the definitions
' Access database, a wrapper that turns folder-choice enum values into display captions and back,
' records of product installations found under the current user's registry, and a lookup of
' licensed report codes. Installation discovery walks numbered registry slots "Installation 1",
' "Installation 2" and so on under the product's key, and stops at the first slot that has no
' product path. Last-used dates are read from the registry as Unix-epoch seconds, or taken from
' configuration file write times and written back. LicensedReportCodes starts empty, so
' CompileLicensedReportCodes must run before any nonzero code counts as licensed. Option Compare
' Text makes every =, <> and Select Case string test in this file ignore case, including the
' folder comparisons in InstallationInfos.
Option Compare Text

Imports ADODB
Imports MelbeTia.Core
Imports MelbeTia.Core.ADO

''' <summary>
''' Has one shared instance per process: the constructor is private, so callers must go through
''' Singleton, which creates the object but does not open it.
''' </summary>
Public Class DefinitionsDatabase

	Inherits ADOConnection

	Private Const MELBETIA_DEFINTIONS_DATABASE_FILE_NAME As String = "MelbeTia.Definitions.mdb"
	Private Const MELBETIA_DEFINITIONS_DATABASE_PASSWORD As String = ""


	''' <summary>
	''' Created on the first Singleton call and returned on every later call.
	''' </summary>
	Private Shared m_objSingleton As DefinitionsDatabase

	Private Sub New()
		MyBase.new()
	End Sub

	Public Shared Function Singleton() As DefinitionsDatabase

		If m_objSingleton Is Nothing Then m_objSingleton = New DefinitionsDatabase

		Singleton = m_objSingleton

	End Function

	Public ReadOnly Property Password As String
		Get
			Return MELBETIA_DEFINITIONS_DATABASE_PASSWORD
		End Get
	End Property

	''' <summary>
	''' Builds the database path from the resources configuration folder, clears the file's
	''' read-only attribute, builds an Access 2003 OLE DB connection string with the password, sets
	''' read mode and then defers to the base open. An exception in any of these local steps returns
	''' False and leaves objErrors untouched; only failures inside MyBase.OpenConnection can be
	''' reported through objErrors.
	''' </summary>
	Public Overrides Function OpenConnection(Optional ByRef objErrors As Errors = Nothing) As Boolean
		Dim strConnectionString As String

		Try

			Dim strDefinitionsDatabasePath As String = AppSpaceFileSystem.GetResourcesConfigurationFolder() & MELBETIA_DEFINTIONS_DATABASE_FILE_NAME

			' The attribute is changed on disk, even though the connection itself is then opened
			' read-only.
			Call Core.FileSystemWrapper.SetReadonlyStatus(strDefinitionsDatabasePath, False)

			strConnectionString = ConnectionStringWrapper.CreateAccess2003OLEDBConnectionString(strDefinitionsDatabasePath, MELBETIA_DEFINITIONS_DATABASE_PASSWORD)

			ConnectionString = strConnectionString

			' ADO applies Mode at open time, so it has to be set before the base OpenConnection
			' call to take effect.
			Mode = ConnectModeEnum.adModeRead

			OpenConnection = MyBase.OpenConnection(objErrors)

		Catch e As Exception

			OpenConnection = False

		End Try

	End Function

End Class

''' <summary>
''' Wraps a GetDataProcessFolderTypeEnum value with a fixed caption for each member. toString and
''' FromString convert between the two, and any unrecognised value or caption falls back to
''' CopyToUsersTemp.
''' </summary>
Public Class GetDataProcessFolderType
	Implements ICloneable

	Private Const CAPTION_USERS_TEMP As String = "Perform Get Data using USER's temp folder"
	Private Const CAPTION_GLOBAL_TEMP As String = "Perform Get Data using C:\Temp folder"
	Private Const CAPTION_MANUAL As String = "Perform Get Data using nominated folder"

	Private m_intValue As GetDataProcessFolderTypeEnum

	Public Sub New()
		m_intValue = GetDataProcessFolderTypeEnum.CopyToUsersTemp
	End Sub

	''' <summary>
	''' CType does not check the byte, so an out-of-range value is stored unchanged. toString shows
	''' the users-temp caption for it, but value and Equals still see the raw number.
	''' </summary>
	Public Sub New(ByVal intValue As Byte)
		m_intValue = CType(intValue, GetDataProcessFolderTypeEnum)
	End Sub

	''' <summary>
	''' An unrecognised caption gives CopyToUsersTemp, the same as the parameterless constructor.
	''' </summary>
	Public Sub New(ByVal strValue As String)
		m_intValue = FromString(strValue)
	End Sub

	Public Property value() As GetDataProcessFolderTypeEnum
		Get
			value = m_intValue
		End Get
		Set(ByVal Value As GetDataProcessFolderTypeEnum)
			m_intValue = Value
		End Set
	End Property

	Public Overrides Function toString() As String

		Select Case m_intValue

			Case GetDataProcessFolderTypeEnum.CopyToUsersTemp
				toString = CAPTION_USERS_TEMP

			Case GetDataProcessFolderTypeEnum.CopyToGlobalTemp
				toString = CAPTION_GLOBAL_TEMP

			Case GetDataProcessFolderTypeEnum.Manual
				toString = CAPTION_MANUAL

			Case Else
				toString = CAPTION_USERS_TEMP

		End Select

	End Function

	''' <summary>
	''' Both sides are lower-cased, so matching ignores case: "PERFORM GET DATA USING NOMINATED
	''' FOLDER" gives Manual, while "" or any other text gives CopyToUsersTemp. A Nothing argument
	''' throws on ToLower.
	''' </summary>
	Public Shared Function FromString(ByVal value As String) As GetDataProcessFolderTypeEnum

		Select Case value.ToLower

			Case CAPTION_USERS_TEMP.ToLower
				FromString = GetDataProcessFolderTypeEnum.CopyToUsersTemp

			Case CAPTION_GLOBAL_TEMP.ToLower
				FromString = GetDataProcessFolderTypeEnum.CopyToGlobalTemp

			Case CAPTION_MANUAL.ToLower
				FromString = GetDataProcessFolderTypeEnum.Manual

			Case Else
				FromString = GetDataProcessFolderTypeEnum.CopyToUsersTemp

		End Select

	End Function

	''' <summary>
	''' Accepts another instance, a bare enum value or a caption string, and compares strings
	''' case-insensitively against toString. For example, an instance holding CopyToGlobalTemp
	''' equals GetDataProcessFolderTypeEnum.CopyToGlobalTemp and also "perform get data using
	''' c:\temp folder".
	''' </summary>
	Public Overrides Function Equals(o As Object) As Boolean

		If o Is Nothing Then
			Return False

		ElseIf o Is Me Then
			Return True

		ElseIf TypeOf o Is GetDataProcessFolderType Then
			If CType(o, GetDataProcessFolderType).value = value Then
				Return True
			Else
				Return False
			End If

		ElseIf TypeOf o Is GetDataProcessFolderTypeEnum Then
			If CType(o, GetDataProcessFolderTypeEnum) = value Then
				Return True
			Else
				Return False
			End If

		ElseIf TypeOf o Is String Then
			If String.Compare(CType(o, String), ToString, True) = 0 Then
				Return True
			Else
				Return False
			End If

		Else
			Return False
		End If

	End Function

	''' <summary>
	''' Kept private so the public Clone can return the typed class, while ICloneable callers still
	''' get a copy.
	''' </summary>
	Private Function Clone1() As Object Implements ICloneable.Clone
		Return Clone()
	End Function

	''' <summary>
	''' Starts from a default instance, then Copy overwrites its value with this one's.
	''' </summary>
	Public Function Clone() As GetDataProcessFolderType

		Clone = New GetDataProcessFolderType
		Clone.Copy(Me)

	End Function

	Public Sub Copy(ByVal o As GetDataProcessFolderType)

		value = o.value

	End Sub

	''' <summary>
	''' Builds a new array of new instances on every read, so callers can change the items without
	''' affecting each other. The order is users temp, global temp, manual.
	''' </summary>
	Public Shared ReadOnly Property All As GetDataProcessFolderType()
		Get
			Dim arrResult As GetDataProcessFolderType() = { _
				New GetDataProcessFolderType(CByte(GetDataProcessFolderTypeEnum.CopyToUsersTemp)), _
				New GetDataProcessFolderType(CByte(GetDataProcessFolderTypeEnum.CopyToGlobalTemp)), _
				New GetDataProcessFolderType(CByte(GetDataProcessFolderTypeEnum.Manual))}
			Return arrResult
		End Get
	End Property

End Class

''' <summary>
''' Plain data record for one detected installation. Copy and Clone copy every field one by one.
''' </summary>
Public Class InstallationInfo
	Implements ICloneable

	Private m_strProductName As String = ""
	Private m_strProductVersion As String = ""
	Private m_strProductPath As String = ""
	''' <summary>
	''' Nothing for a Date is the minimum date, and InstallationInfos treats that value as "last use
	''' not known yet".
	''' </summary>
	Private m_varLastUsed As Date = Nothing
	Private m_strRegistryKey As String = ""

	Public Property ProductName() As String
		Get
			Return m_strProductName
		End Get
		Set(ByVal Value As String)
			m_strProductName = Value
		End Set
	End Property

	Public Property ProductVersion() As String
		Get
			Return m_strProductVersion
		End Get
		Set(ByVal Value As String)
			m_strProductVersion = Value
		End Set
	End Property

	Public Property ProductPath() As String
		Get
			Return m_strProductPath
		End Get
		Set(ByVal Value As String)
			m_strProductPath = Value
		End Set
	End Property

	Public Property LastUsed() As Date
		Get
			Return m_varLastUsed
		End Get
		Set(ByVal Value As Date)
			m_varLastUsed = Value
		End Set
	End Property

	Public Property RegistryKey() As String
		Get
			Return m_strRegistryKey
		End Get
		Set(ByVal Value As String)
			m_strRegistryKey = Value
		End Set
	End Property

	Public Function Clone() As InstallationInfo

		Clone = CType(InternalClone(), InstallationInfo)

	End Function

	Private Function InternalClone() As Object Implements ICloneable.Clone

		Dim objInstallationInfo As New InstallationInfo

		objInstallationInfo.Copy(Me)

		InternalClone = objInstallationInfo

	End Function

	''' <summary>
	''' Reads the private fields of the source directly. Strings are immutable and Date is a value
	''' type, so the copy shares no mutable state with the source.
	''' </summary>
	Public Sub Copy(ByVal o As InstallationInfo)

		m_strProductName = o.m_strProductName
		m_strProductVersion = o.m_strProductVersion
		m_strProductPath = o.m_strProductPath
		m_strRegistryKey = o.m_strRegistryKey
		m_varLastUsed = o.m_varLastUsed

	End Sub

End Class

''' <summary>
''' List of InstallationInfo records. The constructor is private, so instances come only from
''' DetectAllInstallations.
''' </summary>
Public Class InstallationInfos

	Implements System.Collections.IEnumerable

	Private Const REGISTRY_KEY_SOFTWARE As String = "Software"

	Private Const REGISTRY_KEY_ACCOUNTING_ADDONS As String = "Accounting Addons"

	Private Const REGISTRY_KEY_NAME_INSTALLATION As String = "Installation"

	Private Const REGISTRY_FIELD_NAME_PRODUCT_NAME As String = "ProductName"
	Private Const REGISTRY_FIELD_NAME_PRODUCT_VERSION As String = "ProductVersion"
	Private Const REGISTRY_FIELD_NAME_PRODUCT_PATH As String = "ProductPath"
	Private Const REGISTRY_FIELD_NAME_LAST_PROCESS_ID As String = "LastProcessID"
	Private Const REGISTRY_FIELD_NAME_LAST_USED As String = "LastUsed"

	Private m_objInstallationInfos As ArrayList

	Private Sub New()
		MyBase.new()
		Call Clear()
	End Sub

	Public Sub Clear()

		m_objInstallationInfos = New ArrayList()

	End Sub

	Public ReadOnly Property Count() As Integer
		Get
			Count = m_objInstallationInfos.Count
		End Get
	End Property

	''' <summary>
	''' On Error Resume Next makes an out-of-range index return Nothing instead of throwing.
	''' </summary>
	Default Public ReadOnly Property ItemByPosition(ByVal Index As Integer) As InstallationInfo
		Get
			On Error Resume Next
			ItemByPosition = CType(m_objInstallationInfos.Item(Index), InstallationInfo)
		End Get
	End Property

	Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator

		GetEnumerator = m_objInstallationInfos.GetEnumerator

	End Function

	''' <summary>
	''' Probes HKEY_CURRENT_USER slot by slot, opening "&lt;product key&gt;\Installation
	''' N\Installation" read-only from N = 1. A missing key or an empty ProductPath ends the scan. A
	''' slot whose path is set but whose folder no longer exists is skipped, and the scan goes on,
	''' because the loop tests only the path length.
	''' </summary>
	Public Shared Function DetectAllInstallations(ByVal objInitialisationOptions As InitialisationOptions) As InstallationInfos

		Dim objInstallationRegistryKey As Microsoft.Win32.RegistryKey = Nothing

		DetectAllInstallations = New InstallationInfos

		Dim objInstallationInfo As InstallationInfo

		Dim intIndex As Integer = 1

		Dim strInstallationsRegistryKey As String
		Dim strProductPath As String

		Do

			strInstallationsRegistryKey = MakeInstallationKey(objInitialisationOptions, intIndex)

			Try

				' OpenSubKey returns Nothing for a missing slot, which the next branch turns into
				' an empty path, and that ends the loop.
				objInstallationRegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strInstallationsRegistryKey + "\" + REGISTRY_KEY_NAME_INSTALLATION, False)

				If objInstallationRegistryKey IsNot Nothing Then

					strProductPath = DirectCast(objInstallationRegistryKey.GetValue(REGISTRY_FIELD_NAME_PRODUCT_PATH, ""), String)

				Else
					strProductPath = ""
				End If

			Catch e As Exception

				strProductPath = ""

			End Try

			If strProductPath.Length > 0 AndAlso System.IO.Directory.Exists(strProductPath) Then

				objInstallationInfo = New InstallationInfo

				objInstallationInfo.ProductName = DirectCast(objInstallationRegistryKey.GetValue(REGISTRY_FIELD_NAME_PRODUCT_NAME, ""), String)
				objInstallationInfo.ProductVersion = DirectCast(objInstallationRegistryKey.GetValue(REGISTRY_FIELD_NAME_PRODUCT_VERSION, ""), String)
				' The stored value is read as seconds since the Unix epoch; an absent value reads
				' as 0.
				objInstallationInfo.LastUsed = DateWrapper.FromUnixEpochSeconds(CType(objInstallationRegistryKey.GetValue(REGISTRY_FIELD_NAME_LAST_USED, 0), Long))
				objInstallationInfo.ProductPath = FileSystemWrapper.SafeFolder(strProductPath)
				objInstallationInfo.RegistryKey = strInstallationsRegistryKey

				' When no date is known, one is derived from the configuration file times and
				' written back. If none of those files exist, the date stays Nothing and the
				' installation is left out of the list.
				If objInstallationInfo.LastUsed = Nothing Then Call UpdateInstallationInfoLastUsed(objInstallationInfo)

				If objInstallationInfo.LastUsed <> Nothing Then Call DetectAllInstallations.m_objInstallationInfos.Add(objInstallationInfo)

			End If

			If objInstallationRegistryKey IsNot Nothing Then
				Call objInstallationRegistryKey.Close()
				objInstallationRegistryKey = Nothing
			End If

			intIndex = intIndex + 1

		Loop While strProductPath.Length <> 0

	End Function

	''' <summary>
	''' Returns the first slot whose ProductPath matches the system folder, ignoring case. If it
	''' reaches an empty slot first, it returns a new record built from the initialisation options,
	''' with LastUsed set to Now and RegistryKey pointing at that free slot. Example: slot 1 points
	''' elsewhere and slot 2 is missing, so the result is a new record for "Installation 2".
	''' </summary>
	Public Shared Function DetectCurrentInstallation(ByVal objInitialisationOptions As InitialisationOptions) As InstallationInfo

		Dim objInstallationRegistryKey As Microsoft.Win32.RegistryKey = Nothing

		DetectCurrentInstallation = Nothing

		Dim strSystemFolder As String = AppSpaceFileSystem.GetSystemFolder()

		Dim intIndex As Integer = 1

		Dim strInstallationsRegistryKey As String
		Dim strProductPath As String

		Do

			strInstallationsRegistryKey = MakeInstallationKey(objInitialisationOptions, intIndex)

			Try

				objInstallationRegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strInstallationsRegistryKey + "\" + REGISTRY_KEY_NAME_INSTALLATION, False)

				' For a missing slot the key is Nothing, so GetValue throws and the Catch turns
				' the path into an empty string, which is the stop signal.
				strProductPath = DirectCast(objInstallationRegistryKey.GetValue(REGISTRY_FIELD_NAME_PRODUCT_PATH, ""), String)

			Catch e As Exception

				strProductPath = ""

			End Try

			If strProductPath.Length > 0 Then

				' Only the case of the text is ignored. Unlike DetectAllInstallations, the stored
				' path is not passed through SafeFolder first.
				If strProductPath = strSystemFolder Then

					DetectCurrentInstallation = New InstallationInfo

					DetectCurrentInstallation.ProductName = DirectCast(objInstallationRegistryKey.GetValue(REGISTRY_FIELD_NAME_PRODUCT_NAME, ""), String)
					DetectCurrentInstallation.ProductVersion = DirectCast(objInstallationRegistryKey.GetValue(REGISTRY_FIELD_NAME_PRODUCT_VERSION, ""), String)
					DetectCurrentInstallation.LastUsed = DateWrapper.FromUnixEpochSeconds(CType(objInstallationRegistryKey.GetValue(REGISTRY_FIELD_NAME_LAST_USED, 0), Long))
					DetectCurrentInstallation.ProductPath = strProductPath
					DetectCurrentInstallation.RegistryKey = strInstallationsRegistryKey
				End If

			Else

				DetectCurrentInstallation = New InstallationInfo

				DetectCurrentInstallation.ProductName = objInitialisationOptions.ProductName()
				DetectCurrentInstallation.ProductVersion = objInitialisationOptions.ProductVersion()
				DetectCurrentInstallation.LastUsed = Now
				DetectCurrentInstallation.ProductPath = strSystemFolder
				DetectCurrentInstallation.RegistryKey = strInstallationsRegistryKey

			End If

			If objInstallationRegistryKey IsNot Nothing Then
				Call objInstallationRegistryKey.Close()
				objInstallationRegistryKey = Nothing
			End If

			' Only a found slot can have a Nothing date here, because a newly built record has
			' Now.
			If DetectCurrentInstallation IsNot Nothing Then If DetectCurrentInstallation.LastUsed = Nothing Then Call UpdateInstallationInfoLastUsed(DetectCurrentInstallation)

			intIndex = intIndex + 1

		Loop While DetectCurrentInstallation Is Nothing

	End Function

	''' <summary>
	''' Stops and returns True at the first populated slot whose path differs from the system
	''' folder. It returns False when it reaches an empty slot having seen only this folder, or no
	''' slots at all. Example: slot 1 is this folder and slot 2 is elsewhere, so the result is True
	''' at index 2.
	''' </summary>
	Public Shared Function HasOtherInstallations(ByVal objInitialisationOptions As InitialisationOptions) As Boolean

		Dim objInstallationRegistryKey As Microsoft.Win32.RegistryKey = Nothing

		Dim blnResult As Boolean = False

		Dim strSystemFolder As String = AppSpaceFileSystem.GetSystemFolder()

		Dim intIndex As Integer = 1

		Dim strInstallationsRegistryKey As String
		Dim strProductPath As String
		Dim blnContinue As Boolean

		Do

			strInstallationsRegistryKey = MakeInstallationKey(objInitialisationOptions, intIndex)

			Try

				objInstallationRegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strInstallationsRegistryKey + "\" + REGISTRY_KEY_NAME_INSTALLATION, False)

				strProductPath = DirectCast(objInstallationRegistryKey.GetValue(REGISTRY_FIELD_NAME_PRODUCT_PATH, ""), String)

			Catch e As Exception

				strProductPath = ""

			End Try

			blnContinue = True

			If strProductPath.Length > 0 Then
				If strProductPath <> strSystemFolder Then
					blnResult = True
					blnContinue = False
				End If
			Else
				blnContinue = False
			End If

			If objInstallationRegistryKey IsNot Nothing Then
				Call objInstallationRegistryKey.Close()
				objInstallationRegistryKey = Nothing
			End If

			intIndex = intIndex + 1

		Loop While blnContinue

		HasOtherInstallations = blnResult

	End Function

	''' <summary>
	''' Keeps the entry with the greatest LastUsed. Because the test is a strict "&lt;", ties keep
	''' the earlier entry in the list. An empty list returns Nothing.
	''' </summary>
	Public Function GetLatestInstallationInfo() As InstallationInfo

		Dim objInstallationInfo As InstallationInfo = Nothing

		GetLatestInstallationInfo = Nothing

		For Each objInstallationInfo In Me
			If GetLatestInstallationInfo Is Nothing Then
				GetLatestInstallationInfo = objInstallationInfo
			Else
				If GetLatestInstallationInfo.LastUsed < objInstallationInfo.LastUsed Then
					GetLatestInstallationInfo = objInstallationInfo
				End If
			End If
		Next

	End Function

	''' <summary>
	''' Takes each entry's date from its file times again, replacing the current value whether it is
	''' newer or older.
	''' </summary>
	Public Sub UpdateInstallationInfosLastUsed()
		Dim o As InstallationInfo
		For Each o In m_objInstallationInfos
			UpdateInstallationInfoLastUsed(o)
		Next
	End Sub

	''' <summary>
	''' Does nothing when no configuration file exists. Otherwise the in-memory date is always
	''' updated, while the registry write (as a QWord of epoch seconds through a writable key) is
	''' best-effort: a missing key or denied access is swallowed.
	''' </summary>
	Private Shared Sub UpdateInstallationInfoLastUsed(ByVal objInstallationInfo As InstallationInfo)

		Dim objInstallationRegistryKey As Microsoft.Win32.RegistryKey = Nothing

		Dim dtmInstallationLastUsed As Date = InstallationInfos.GetLastUsedDate(objInstallationInfo.ProductPath)

		If dtmInstallationLastUsed <> Nothing Then

			objInstallationInfo.LastUsed = dtmInstallationLastUsed

			Try

				objInstallationRegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(objInstallationInfo.RegistryKey + "\" + REGISTRY_KEY_NAME_INSTALLATION, True)

				Call objInstallationRegistryKey.SetValue(REGISTRY_FIELD_NAME_LAST_USED, DateWrapper.ToUnixEpochSeconds(objInstallationInfo.LastUsed), Microsoft.Win32.RegistryValueKind.QWord)

			Catch e As Exception

			End Try

			If objInstallationRegistryKey IsNot Nothing Then
				Call objInstallationRegistryKey.Close()
				objInstallationRegistryKey = Nothing
			End If

		End If

	End Sub

	''' <summary>
	''' Returns the newest local last-write time among the three configuration databases under the
	''' folder, or Nothing if none of them exist. Example: two files written at 10:00 and 12:00 give
	''' 12:00. The relative names are appended straight to the result of SafeFolder.
	''' </summary>
	Public Shared Function GetLastUsedDate(ByVal strPath As String) As Date

		strPath = FileSystemWrapper.SafeFolder(strPath)

		Dim arrstrFileName() As String = { _
				"Resources\Configuration\MelbeTia.Registration.mdb", _
				"Resources\Configuration\MelbeTia.Software.mdb", _
				"Resources\Configuration\MelbeTia.Configuration.mdb"}

		GetLastUsedDate = Nothing

		Dim dtmFileDate As Date = Nothing

		Dim strFileName As String

		For Each strFileName In arrstrFileName

			If System.IO.File.Exists(strPath & strFileName) Then

				dtmFileDate = System.IO.File.GetLastWriteTime(strPath & strFileName)

				If dtmFileDate > GetLastUsedDate Then GetLastUsedDate = dtmFileDate

			End If

		Next

	End Function

	''' <summary>
	''' Example: index 3 gives "&lt;installations key&gt;\Installation 3". Callers then append
	''' "\Installation" to reach the key that holds the values.
	''' </summary>
	Private Shared Function MakeInstallationKey(ByVal objInitialisationOptions As InitialisationOptions, ByVal index As Integer) As String
		MakeInstallationKey = InstallationsRegistryKeys(objInitialisationOptions) + "\" + REGISTRY_KEY_NAME_INSTALLATION + " " + CType(index, String)
	End Function

	Private Shared Function InstallationsRegistryKeys(ByVal objInitialisationOptions As InitialisationOptions) As String
		InstallationsRegistryKeys = REGISTRY_KEY_SOFTWARE + "\" + REGISTRY_KEY_ACCOUNTING_ADDONS + "\" + objInitialisationOptions.ProductName
	End Function

End Class

''' <summary>
''' Set of report codes that may be used. Each code is stored as both key and value in a sorted
''' list, so a membership test is a ContainsKey lookup.
''' </summary>
Public Class LicensedReportCodes

	Private m_objSystemEditions As SystemEditions
	Private m_objRegistrationKeys As RegistrationKeys
	Private m_objLicensedReportCodes As SafeSortedList(Of Integer, Integer)

	Public Sub New(ByVal objSystemEditions As SystemEditions, ByVal objRegistrationKeys As RegistrationKeys)
		m_objSystemEditions = objSystemEditions
		m_objRegistrationKeys = objRegistrationKeys
		m_objLicensedReportCodes = New SafeSortedList(Of Integer, Integer)
	End Sub

	Public ReadOnly Property SystemEditions As SystemEditions
		Get
			Return m_objSystemEditions
		End Get
	End Property

	Public ReadOnly Property RegistrationKeys As RegistrationKeys
		Get
			Return m_objRegistrationKeys
		End Get
	End Property

	''' <summary>
	''' Rebuilds the set from scratch on each call, so a licence that has lapsed since the last
	''' compile is no longer included. Codes come from every edition that is licensed or trialling,
	''' plus every valid, unexpired registration key that yields an IRegKey.
	''' </summary>
	Public Sub CompileLicensedReportCodes()

		m_objLicensedReportCodes = New SafeSortedList(Of Integer, Integer)

		Dim objSystemEdition As SystemEdition
		Dim objRegistrationKey As RegistrationKey
		Dim objRegKey As IRegKey
		Dim objLinkedReports As LinkedReports
		Dim objLicensableReport As LicensableReport
		Dim intReportCode As Integer

		For Each objSystemEdition In m_objSystemEditions
			If objSystemEdition.IsLicensed Or objSystemEdition.IsTrialling Then
				objLinkedReports = objSystemEdition.LinkedLicensedReports()
				For Each objLicensableReport In objLinkedReports
					intReportCode = objLicensableReport.ReportCode
					m_objLicensedReportCodes.SafeAdd(intReportCode, intReportCode)
				Next
				objLinkedReports = Nothing

			End If
		Next

		For Each objRegistrationKey In m_objRegistrationKeys

			If objRegistrationKey.IsValid And (objRegistrationKey.IsExpired = False) Then

				objRegKey = objRegistrationKey.RegKeyObject()

				If objRegKey IsNot Nothing Then

					intReportCode = objRegKey.ReportCode()

					m_objLicensedReportCodes.SafeAdd(intReportCode, intReportCode)

				End If

				objRegKey = Nothing

			End If

		Next

	End Sub

	''' <summary>
	''' Returns True as soon as one code is licensed. For example, {7, 0} is True because of the 0.
	''' An empty array returns False, and the array is not modified despite ByRef.
	''' </summary>
	Public Function IsLicensedReportCodes(ByRef intReportCodes As Integer()) As Boolean
		Dim intReportCode As Integer
		For Each intReportCode In intReportCodes
			IsLicensedReportCodes = IsLicensedReportCode(intReportCode)
			If IsLicensedReportCodes Then Exit Function
		Next
	End Function

	''' <summary>
	''' Nothing for an Integer is 0, so report code 0 always counts as licensed, even before
	''' CompileLicensedReportCodes has run.
	''' </summary>
	Public Function IsLicensedReportCode(ByVal intReportCode As Integer) As Boolean
		If intReportCode = Nothing Then
			IsLicensedReportCode = True
		ElseIf m_objLicensedReportCodes.ContainsKey(intReportCode) Then
			IsLicensedReportCode = True
		Else
			IsLicensedReportCode = False
		End If
	End Function

End Class
