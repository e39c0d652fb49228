' Keeps the configured data warehouses in three name-keyed lists: one holding every warehouse,
' plus one for system warehouses and one for user-defined warehouses. Each added warehouse goes
' into the full list and into exactly one of the other two. Populate rebuilds all three lists in
' two steps: first from rows of the SYSTEM_DataWarehouses table in the workspace database, then
' from .mdb and .accdb files in the active workspace folder that are not yet known, saving each
' new file as a row. Every warehouse enters the lists through AddDataWarehouse, which first runs
' UpdateDataWarehouse to set its licensing and system flags from the effective edition and to find
' a working password for Access files. The save, remove, rename and move methods keep the table,
' the lists and the files on disk in step.
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Core
Imports MelbeTia.Core.ADO
Imports ADODB

Public Class DataWarehouses
	Implements IEnumerable

#Region " Class Member Declarations "

	''' <summary>
	''' Supplies the system editions that UpdateDataWarehouse consults for system membership,
	''' linking and per-type options.
	''' </summary>
	Private m_objLicensing As Configuration.Licensing
	''' <summary>
	''' Its two warehouse switches decide whether Populate does anything when it is not forced.
	''' </summary>
	Private m_objEffectiveOptions As EffectiveOptions
	''' <summary>
	''' Keys are lower-cased names, so all lookups ignore case; enumerating the class walks this
	''' list's values.
	''' </summary>
	Private m_objAllDataWarehouseByName As SafeSortedList(Of String, DataWarehouse)
	''' <summary>
	''' Holds only warehouses whose IsSystem flag was True when AddDataWarehouse ran.
	''' </summary>
	Private m_objSystemDataWarehouseByName As SafeSortedList(Of String, DataWarehouse)
	''' <summary>
	''' Holds only warehouses whose IsSystem flag was False when AddDataWarehouse ran.
	''' </summary>
	Private m_objUserDefinedDataWarehouseByName As SafeSortedList(Of String, DataWarehouse)

#End Region  ' Class Member Declarations

#Region " Constructors and Destructors "

	Public Sub New(ByVal objLicensing As MelbeTia.Data.Configuration.Licensing, ByVal objEffectiveOptions As EffectiveOptions)
		Me.m_objLicensing = objLicensing
		Me.m_objEffectiveOptions = objEffectiveOptions
		' The lists must exist before Clear runs, because Clear enumerates the full list to close
		' connections before it replaces the lists.
		m_objAllDataWarehouseByName = New SafeSortedList(Of String, DataWarehouse)()
		m_objSystemDataWarehouseByName = New SafeSortedList(Of String, DataWarehouse)()
		m_objUserDefinedDataWarehouseByName = New SafeSortedList(Of String, DataWarehouse)()
		Clear()
	End Sub

#End Region  ' Constructors and Destructors 

#Region " Public Properties "

	Public Sub Clear()

		' Connections are closed while the old lists still reference the warehouses; once the
		' lists are replaced, those objects can no longer be reached from here.
		CloseAllConnections()
		m_objAllDataWarehouseByName = New SafeSortedList(Of String, DataWarehouse)()
		m_objSystemDataWarehouseByName = New SafeSortedList(Of String, DataWarehouse)()
		m_objUserDefinedDataWarehouseByName = New SafeSortedList(Of String, DataWarehouse)()

	End Sub

	''' <summary>
	''' Any index outside 0 to Count - 1, including a negative one, returns Nothing instead of
	''' throwing.
	''' </summary>
	Default Public ReadOnly Property ItemByIndex(ByVal intIndex As Integer) As DataWarehouse
		Get
			If intIndex >= 0 AndAlso intIndex <= m_objAllDataWarehouseByName.Count - 1 Then
				Return m_objAllDataWarehouseByName.Values(intIndex)
			Else
				Return Nothing
			End If
		End Get
	End Property

	Public ReadOnly Property SystemItemByIndex(ByVal intIndex As Integer) As DataWarehouse
		Get
			If intIndex >= 0 AndAlso intIndex <= m_objSystemDataWarehouseByName.Count - 1 Then
				Return m_objSystemDataWarehouseByName.Values(intIndex)
			Else
				Return Nothing
			End If
		End Get
	End Property

	Public ReadOnly Property UserDefinedItemByIndex(ByVal intIndex As Integer) As DataWarehouse
		Get
			If intIndex >= 0 AndAlso intIndex <= m_objUserDefinedDataWarehouseByName.Count - 1 Then
				Return m_objUserDefinedDataWarehouseByName.Values(intIndex)
			Else
				Return Nothing
			End If
		End Get
	End Property

	Public ReadOnly Property ItemByName(ByVal strName As String) As DataWarehouse
		Get
			' Lower-casing matches the keys written by AddDataWarehouse; a Nothing name would
			' throw here.
			strName = strName.ToLower()
			Return m_objAllDataWarehouseByName.SafeItem(strName)
		End Get
	End Property

	Public ReadOnly Property Exists(ByVal strName As String) As Boolean
		Get
			' Exists relies on ItemByName returning Nothing for a missing key, so "Sales" and
			' "SALES" count as the same warehouse.
			Return Not (ItemByName(strName) Is Nothing)
		End Get
	End Property

	Public ReadOnly Property Count() As Integer
		Get
			Return m_objAllDataWarehouseByName.Count
		End Get
	End Property

	Public ReadOnly Property SystemCount() As Integer
		Get
			Return m_objSystemDataWarehouseByName.Count
		End Get
	End Property

	Public ReadOnly Property UserDefinedCount() As Integer
		Get
			Return m_objUserDefinedDataWarehouseByName.Count
		End Get
	End Property

#End Region  ' Public Properties

#Region " Public Methods "

	Public Sub Populate(Optional ByVal objEvents As ScrollingProgressEvents = Nothing, Optional ByVal bolForce As Boolean = False)

		' Both sides of Or are always evaluated; forcing skips the option check entirely.
		If bolForce OrElse (m_objEffectiveOptions.UseDataWarehouses Or m_objEffectiveOptions.UseSystemDataWarehouses) Then

			If objEvents IsNot Nothing Then objEvents.AddProgressTextEvent.FireEvent("Retrieving data warehouses ... ")
			' Clearing first means a second Populate starts from empty lists instead of adding the
			' same table rows again.
			Clear()
			' The table must be read before the folder, because PopulateFromFolder uses Exists to
			' skip files already recorded as rows.
			PopulateFromDatabase(objEvents)
			PopulateFromFolder(objEvents)
			' Success is reported even when the two inner steps logged errors, because each step
			' catches its own exceptions.
			If objEvents IsNot Nothing Then objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(True)

		End If

	End Sub

	Private Sub PopulateFromDatabase(ByVal objEvents As ScrollingProgressEvents)

		Dim objWorkspaceDatabase As WorkspaceDatabase = Nothing
		Dim objRecordset As ADODB.Recordset = Nothing
		Dim intRecordIndex As Integer
		' Rows are sorted into these two lists and handled only after reading ends, because
		' removing a row opens and closes the same singleton workspace connection that the
		' recordset is reading from.
		Dim objGoodWarehouses = New ArrayList
		Dim objBadWarehouses = New ArrayList
		Dim objDataWarehouse As DataWarehouse
		Dim strSQL As String
		Dim bolDatabaseDoesNotExist As Boolean
		Dim errsWorkspace As ADODB.Errors
		Dim enumType As DataWarehouseTypeEnum

		Try

			objWorkspaceDatabase = WorkspaceDatabase.Singleton()
			objWorkspaceDatabase.OpenConnection(errsWorkspace)

			strSQL = " SELECT * " & _
							 " FROM SYSTEM_DataWarehouses " & _
							 " ORDER BY SYSTEM_DataWarehouses.DataWarehouseName"

			objRecordset = objWorkspaceDatabase.OpenReadOnlyRecordset(strSQL)
			intRecordIndex = 0

			Do While Not objRecordset.EOF

				objDataWarehouse = New DataWarehouse()

				' Each column passes through ValidationWrapper with a default, so a NULL column
				' gives 0, "" or False instead of an exception.
				objDataWarehouse.ID = ValidationWrapper.SafeInt32(objRecordset.Fields("DataWarehouseID").Value, 0)
				objDataWarehouse.Name = ValidationWrapper.SafeString(objRecordset.Fields("DataWarehouseName").Value, "")
				objDataWarehouse.Description = ValidationWrapper.SafeString(objRecordset.Fields("DataWarehouseDescription").Value, "")
				objDataWarehouse.DataWarehouseType.value = DataWarehouseType.FromDBString(ValidationWrapper.SafeString(objRecordset.Fields("DataWarehouseType").Value, ""))
				objDataWarehouse.DatabasePath = ValidationWrapper.SafeString(objRecordset.Fields("DatabasePath").Value, "")
				objDataWarehouse.DatabaseUNCPath = ValidationWrapper.SafeString(objRecordset.Fields("DatabaseUNCPath").Value, "")
				objDataWarehouse.ODBCDriverName = ValidationWrapper.SafeString(objRecordset.Fields("ODBCDriver").Value, "")
				objDataWarehouse.ServerName = ValidationWrapper.SafeString(objRecordset.Fields("ServerName").Value, "")
				objDataWarehouse.PortNumber = ValidationWrapper.SafeInt32(objRecordset.Fields("PortNumber").Value, 0)
				objDataWarehouse.DatabaseName = ValidationWrapper.SafeString(objRecordset.Fields("DatabaseName").Value, "")
				objDataWarehouse.UserName = ValidationWrapper.SafeString(objRecordset.Fields("UserName").Value, "")
				objDataWarehouse.Password = ValidationWrapper.SafeString(objRecordset.Fields("Password").Value, "")
				objDataWarehouse.UseTrustedConnection = ValidationWrapper.SafeBoolean(objRecordset.Fields("UseTrustedConnection").Value, False)
				objDataWarehouse.Enabled = ValidationWrapper.SafeBoolean(objRecordset.Fields("Enabled").Value, False)
				objDataWarehouse.InsertMethod.Value = DataWarehouseInsertMethod.FromInt32(ValidationWrapper.SafeInt32(objRecordset.Fields("InsertMethod").Value, 0))
				objDataWarehouse.InsertMethod.InsertRecordCount = ValidationWrapper.SafeInt32(objRecordset.Fields("InsertRecordCount").Value, 0)
				' A row stored with an InsertRecordCount of 0 or less gets the per-type default
				' batch size here.
				ValidateInsertRecordCount(objDataWarehouse)

				enumType = objDataWarehouse.DataWarehouseType.value
				Select Case enumType

					Case DataWarehouseTypeEnum.MSAccess2003, DataWarehouseTypeEnum.MSAccess2007

						' An Access row with no path takes the warehouse name plus the effective
						' file extension, and the UNC path is set to the same relative value.
						If objDataWarehouse.DatabasePath.Length = 0 Then
							objDataWarehouse.DatabasePath = objDataWarehouse.Name & objDataWarehouse.GetEffectiveFileExtension()
							objDataWarehouse.DatabaseUNCPath = objDataWarehouse.DatabasePath
						End If

						' Only relative paths are checked against the disk, so an absolute-path
						' file that has gone missing is still kept as a good warehouse.
						If FileSystemWrapper.IsRelativePath(objDataWarehouse.DatabasePath) Then
							bolDatabaseDoesNotExist = Not FileSystemWrapper.FileExists(objDataWarehouse.GetEffectiveDatabasePath())
						Else
							bolDatabaseDoesNotExist = False
						End If

					Case Else
						' Server-based types are never checked for existence.
						bolDatabaseDoesNotExist = False

				End Select

				If Not bolDatabaseDoesNotExist Then
					objGoodWarehouses.Add(objDataWarehouse)
				Else
					' A missing relative file has only its table row deleted below; nothing is
					' deleted from disk.
					objBadWarehouses.Add(objDataWarehouse)
				End If

				intRecordIndex = intRecordIndex + 1
				objRecordset.MoveNext()

			Loop

		Catch ex As Exception
			If objEvents IsNot Nothing Then
				objEvents.AddProgressTextEvent.FireEvent("Errors occurred populating data warehouses.")
				objEvents.AddProgressTextEvent.FireEvent(ex.ToString())
			End If
		End Try

		If objBadWarehouses IsNot Nothing Then
			For Each objDataWarehouse In objBadWarehouses
				RemoveDataWarehouseFromDatabase(objDataWarehouse)
			Next
		End If

		If objGoodWarehouses IsNot Nothing Then
			For Each objDataWarehouse In objGoodWarehouses
				AddDataWarehouse(objDataWarehouse)
			Next
		End If

		' The two cleanup steps sit in separate Try blocks, so a failing recordset Close does not
		' stop the connection from closing.
		Try
			If objRecordset IsNot Nothing Then objRecordset.Close()
			objRecordset = Nothing
		Catch ex As Exception
		End Try

		Try
			If objWorkspaceDatabase IsNot Nothing Then
				objWorkspaceDatabase.CloseConnection()
			End If
		Catch ex As Exception
		End Try

	End Sub

	Private Sub PopulateFromFolder(ByVal objEvents As ScrollingProgressEvents)

		Dim bolFoundNewDataWarehouses As Boolean

		Try

			' Only files in the active workspace folder with either Access extension are
			' candidates.
			Dim strAllDatabases() As String = FileSystemWrapper.GetFiles(WorkspaceFileSystem.GetActiveWorkspaceFolder(), ".mdb", ".accdb")
			bolFoundNewDataWarehouses = False
			Dim strDatabasePath As String
			Dim strDatabaseName As String
			Dim strWarehouseExtension As String
			Dim objDataWarehouse As DataWarehouse
			Dim enumType As DataWarehouseTypeEnum
			Dim bolDropbox As Boolean

			Dim bolOneDrive As Boolean

			For Each strDatabasePath In strAllDatabases

				bolDropbox = False
				bolOneDrive = False
				' Sync-conflict copies are skipped; the OneDrive test runs only when the file is
				' not a Dropbox conflict.
				If Not bolDropbox Then bolDropbox = FileSystemWrapper.IsDropboxConflict(strDatabasePath)
				If Not bolDropbox Then bolOneDrive = FileSystemWrapper.IsOneDriveConflict(strDatabasePath)

				If Not bolDropbox AndAlso Not bolOneDrive Then

					strDatabaseName = FileSystemWrapper.GetFileNoExtension(strDatabasePath)
					strWarehouseExtension = FileSystemWrapper.GetFileExtension(strDatabasePath)

					Select Case strWarehouseExtension
						Case ".mdb"
							enumType = DataWarehouseTypeEnum.MSAccess2003
						Case ".accdb"
							enumType = DataWarehouseTypeEnum.MSAccess2007
						' Any extension other than the two exact strings falls back to
						' MSAccess2003.
						Case Else
							enumType = DataWarehouseTypeEnum.MSAccess2003
					End Select

					' The check uses the file name without its extension, so Sales.mdb is skipped
					' if a warehouse named "sales" was loaded from the table, and when both
					' Sales.mdb and Sales.accdb exist, only the first one found is added.
					If Not Exists(strDatabaseName) Then
						objDataWarehouse = New DataWarehouse()
						objDataWarehouse.Name = strDatabaseName
						' Only the file name is stored, so the path is relative; that is the form
						' RemoveDataWarehouseFromFileSystem deletes and MoveToSystemFolder leaves
						' alone.
						objDataWarehouse.DatabasePath = FileSystemWrapper.GetFile(strDatabasePath)
						objDataWarehouse.DatabaseUNCPath = FileSystemWrapper.GetFile(strDatabasePath)
						objDataWarehouse.DataWarehouseType.value = enumType
						objDataWarehouse.Enabled = True
						objDataWarehouse.InsertMethod.Value = DataWarehouseInsertMethodEnum.Sql
						' The new object has ID 0, so the save finds no matching row and inserts
						' one. The warehouse is listed only when the save succeeds, which gives it
						' its stored ID first.
						If SaveDataWarehouse(objDataWarehouse) Then
							AddDataWarehouse(objDataWarehouse)
							bolFoundNewDataWarehouses = True
						End If
					End If

				End If

			Next

		Catch ex As Exception
			' A failure here stops the scan; warehouses already loaded stay in the lists.
			If objEvents IsNot Nothing Then
				objEvents.AddProgressTextEvent.FireEvent("Errors occurred populating data warehouses.")
				objEvents.AddProgressTextEvent.FireEvent(ex.ToString())
			End If
		End Try

		' This runs only when at least one new file was both saved and listed.
		If bolFoundNewDataWarehouses Then
			ActiveWorkspace.Singleton().WorkspaceOptions.SetGetDataMandatoryOnce(True)
		End If

	End Sub

	Private Sub UpdateDataWarehouse(ByVal objDataWarehouse As DataWarehouse)

		Dim objSystemEditions = m_objLicensing.SystemEditions
		Dim objSystemDataWarehouses = objSystemEditions.SystemDataWarehouses
		Dim objSystemDataWarehouse As SystemDataWarehouse
		Dim objLinkedSystemDataWarehouses = objSystemEditions.EffectiveEdition.LinkedLicensedSystemDataWarehouses
		Dim objSystemOptions As SystemOptions = objSystemEditions.EffectiveEdition.SystemOptions
		Dim strOldPassword As String = objDataWarehouse.Password
		Dim bolSystemLinked As Boolean
		Dim bolSystemEnabled As Boolean
		Dim bolUserLinked As Boolean
		Dim bolUserEnabled As Boolean
		Dim bolPasswordSet As Boolean

		' The workspace database is matched by its exact name, with case counting; it gets a fixed
		' password and all four flags set, and it skips the password probe below.
		Select Case objDataWarehouse.Name
			Case "MelbeTia Workspace"
				objDataWarehouse.Password = "<workspace-database-password>"
				objDataWarehouse.Licensed = True
				objDataWarehouse.Enabled = True
				objDataWarehouse.IsSystem = True
				objDataWarehouse.IsWorkspace = True
			Case Else

				' A name found in the licensing's system list makes the warehouse a system one,
				' which is both licensed and enabled only when the effective edition links it.
				objSystemDataWarehouse = objSystemDataWarehouses.ItemByName(objDataWarehouse.Name)
				If objSystemDataWarehouse IsNot Nothing Then

					bolSystemLinked = objLinkedSystemDataWarehouses.Exists(objSystemDataWarehouse)
					bolSystemEnabled = bolSystemLinked

					objDataWarehouse.Licensed = bolSystemLinked
					objDataWarehouse.Enabled = bolSystemEnabled
					objDataWarehouse.IsSystem = True
					objDataWarehouse.IsWorkspace = False

				Else

					' Without advanced management, every user-defined warehouse is forced enabled;
					' with it, the stored Enabled value is kept.
					If objSystemOptions.UseAdvancedDataWarehouseManagement() Then
						bolUserEnabled = objDataWarehouse.Enabled
					Else
						bolUserEnabled = True
					End If
					' A type with no case here leaves bolUserLinked False, so that warehouse is
					' unlicensed.
					Select Case objDataWarehouse.DataWarehouseType.value
						Case DataWarehouseTypeEnum.MSAccess2003
							bolUserLinked = objSystemOptions.UseDataWarehousesAccess2003
						Case DataWarehouseTypeEnum.MSAccess2007
							bolUserLinked = objSystemOptions.UseDataWarehousesAccess2007
						Case DataWarehouseTypeEnum.MSSQLServer, DataWarehouseTypeEnum.MSSQLServerAzure, DataWarehouseTypeEnum.MSSQLServerExpress
							bolUserLinked = objSystemOptions.UseDataWarehousesSQLServer
						Case DataWarehouseTypeEnum.MySQL
							bolUserLinked = objSystemOptions.UseDataWarehousesMySQL
					End Select

					objDataWarehouse.Enabled = bolUserEnabled
					objDataWarehouse.Licensed = bolUserLinked
					objDataWarehouse.IsSystem = False
					objDataWarehouse.IsWorkspace = False

				End If

				Select Case objDataWarehouse.DataWarehouseType.value

					Case DataWarehouseTypeEnum.MSAccess2003, DataWarehouseTypeEnum.MSAccess2007

						' Candidate passwords are tried in order, and the first that opens a
						' connection is kept: empty, then the second literal, then the password
						' the warehouse had on entry. If all three fail, each attempt restores the
						' prior value, so the entry password remains.
						bolPasswordSet = False
						If Not bolPasswordSet Then bolPasswordSet = UpdateDataWarehousePassword(objDataWarehouse, "")
						If Not bolPasswordSet Then bolPasswordSet = UpdateDataWarehousePassword(objDataWarehouse, "<legacy-database-password>")
						If Not bolPasswordSet Then bolPasswordSet = UpdateDataWarehousePassword(objDataWarehouse, strOldPassword)

				End Select

		End Select

	End Sub

	''' <summary>
	''' Sets the candidate password, opens a connection, and counts success only if the connection
	''' reports open. Any exception counts as failure, and a failure puts the previous password
	''' back.
	''' </summary>
	Private Function UpdateDataWarehousePassword(ByVal objDataWarehouse As DataWarehouse, ByVal strNewPassword As String) As Boolean

		Dim strOldPassword As String = objDataWarehouse.Password
		Dim bolPasswordSet As Boolean

		Try
			objDataWarehouse.Password = strNewPassword
			objDataWarehouse.OpenConnection()
			bolPasswordSet = objDataWarehouse.GetConnection().IsOpen()
			objDataWarehouse.CloseConnection()
		Catch ex As Exception
			bolPasswordSet = False
		End Try

		If Not bolPasswordSet Then
			objDataWarehouse.Password = strOldPassword
		End If

		Return bolPasswordSet

	End Function

	''' <summary>
	''' Set Name to its final value before calling, since the keys are built from it.
	''' UpdateDataWarehouse must run first because it sets the IsSystem flag that picks the
	''' sub-list. For an Access warehouse, it may also try up to three connections.
	''' </summary>
	Public Sub AddDataWarehouse(ByVal objDataWarehouse As DataWarehouse)

		UpdateDataWarehouse(objDataWarehouse)
		m_objAllDataWarehouseByName.Add(objDataWarehouse.Name.ToLower(), objDataWarehouse)

		If objDataWarehouse.IsSystem Then
			m_objSystemDataWarehouseByName.Add(objDataWarehouse.Name.ToLower(), objDataWarehouse)
		Else
			m_objUserDefinedDataWarehouseByName.Add(objDataWarehouse.Name.ToLower(), objDataWarehouse)
		End If

	End Sub

	Public Sub OpenAllConnections()
		For Each dw As DataWarehouse In Me
			dw.OpenConnection()
		Next
	End Sub

	''' <summary>
	''' Runs the statement on every listed warehouse, with no Enabled or Licensed check. Each
	''' connection is closed even when the statement throws, but that exception still ends the loop,
	''' so the remaining warehouses are not reached.
	''' </summary>
	Public Sub RunStatement(ByVal strSQL As String, Optional ByVal intPauseLength As Integer = 0, Optional ByRef intRecordsAffected As Integer = 0)

		For Each objDataWarehouse As DataWarehouse In Me
			objDataWarehouse.OpenConnection()
			Try
				objDataWarehouse.GetConnection().RunStatement(strSQL, intPauseLength, intRecordsAffected)
			Finally
				objDataWarehouse.CloseConnection()
			End Try
		Next

	End Sub

	Public Sub CloseAllConnections()
		For Each objDataWarehouse As DataWarehouse In Me
			objDataWarehouse.CloseConnection()
		Next
	End Sub

	''' <summary>
	''' Appends numbers starting at 2 until a free name is found: if "Sales" and "Sales 2" exist,
	''' the result is "Sales 3"; if "Sales" is free, it is returned unchanged.
	''' </summary>
	Private Function CreateNewName(ByVal strPrefix As String) As String

		Dim strResult As String
		Dim intCount As Integer = 2

		If Exists(strPrefix) Then
			Do
				strResult = strPrefix & " " & intCount
				intCount = intCount + 1
			Loop While Exists(strResult)
		Else
			strResult = strPrefix
		End If

		Return strResult

	End Function

	Public Function CreateDatabase(ByVal objDataWarehouse As DataWarehouse) As Boolean

		Try

			' Only Access types create a file, and only when none exists at the effective path. An
			' existing file and every server type count as success, and any exception returns
			' False.
			Select Case objDataWarehouse.DataWarehouseType.value
				Case DataWarehouseTypeEnum.MSAccess2003, DataWarehouseTypeEnum.MSAccess2007
					If Not FileSystemWrapper.FileExists(objDataWarehouse.GetEffectiveDatabasePath()) Then
						Return ADOXCatalog.CreateDatabase(objDataWarehouse.GetConnectionString())
					Else
						Return True
					End If
				Case Else
					Return True
			End Select

		Catch ex As Exception
			Return False
		End Try

	End Function

	''' <summary>
	''' Only re-keys the three lists; it does not change the warehouse's Name or its table row. The
	''' caller must keep Name equal to the new key, because removal looks entries up by Name.
	''' </summary>
	Public Sub RenameDataWarehouse(ByVal objDataWarehouse As DataWarehouse, ByVal strOldName As String, ByVal strNewName As String)

		strOldName = strOldName.ToLower()
		strNewName = strNewName.ToLower()
		m_objAllDataWarehouseByName.ReplaceKey(strOldName, strNewName)
		m_objSystemDataWarehouseByName.ReplaceKey(strOldName, strNewName)
		m_objUserDefinedDataWarehouseByName.ReplaceKey(strOldName, strNewName)

	End Sub

	Public Sub RemoveDataWarehouse(ByVal objDataWarehouse As DataWarehouse)

		' The table row goes first, then the list entries, then the file. Only a relative-path
		' Access file is deleted, so a file at an absolute path stays on disk.
		RemoveDataWarehouseFromDatabase(objDataWarehouse)
		RemoveDataWarehouseFromCollections(objDataWarehouse)
		RemoveDataWarehouseFromFileSystem(objDataWarehouse)

	End Sub

	Private Sub RemoveDataWarehouseFromDatabase(ByVal objDataWarehouse As DataWarehouse)

		Dim objWorkspaceDatabase As WorkspaceDatabase = Nothing

		Try

			Dim strSQL As String
			objWorkspaceDatabase = WorkspaceDatabase.Singleton()
			objWorkspaceDatabase.OpenConnection()

			' Matches by ID, so a warehouse that was never saved (ID 0) removes only a row whose
			' ID is 0. Errors are swallowed and the connection is still closed.
			strSQL = " DELETE * " & _
							 " FROM SYSTEM_DataWarehouses " & _
							 " WHERE (DataWarehouseID = " & objDataWarehouse.ID & ") "

			objWorkspaceDatabase.RunStatement(strSQL)

		Catch ex As Exception
		End Try

		If objWorkspaceDatabase IsNot Nothing Then objWorkspaceDatabase.CloseConnection()
		objWorkspaceDatabase = Nothing

	End Sub

	Private Sub RemoveDataWarehouseFromCollections(ByVal objDataWarehouse As DataWarehouse)

		' The key comes from the current Name, so after a rename, Name must already match the new
		' key. An absent key is simply skipped.
		Dim strWarehouseKey As String = objDataWarehouse.Name.ToLower()

		If m_objAllDataWarehouseByName.ContainsKey(strWarehouseKey) Then m_objAllDataWarehouseByName.Remove(strWarehouseKey)
		If m_objSystemDataWarehouseByName.ContainsKey(strWarehouseKey) Then m_objSystemDataWarehouseByName.Remove(strWarehouseKey)
		If m_objUserDefinedDataWarehouseByName.ContainsKey(strWarehouseKey) Then m_objUserDefinedDataWarehouseByName.Remove(strWarehouseKey)

	End Sub

	Private Sub RemoveDataWarehouseFromFileSystem(ByVal objDataWarehouse As DataWarehouse)

		Select Case objDataWarehouse.DataWarehouseType.value

			Case DataWarehouseTypeEnum.MSAccess2003, DataWarehouseTypeEnum.MSAccess2007
				' Relative paths are resolved to the effective path before deleting; absolute
				' paths are never deleted here.
				If FileSystemWrapper.IsRelativePath(objDataWarehouse.DatabasePath) Then
					FileSystemWrapper.DeleteFile(objDataWarehouse.GetEffectiveDatabasePath())
				End If

		End Select

	End Sub

	''' <summary>
	''' Updates the row with the warehouse's ID if one exists, otherwise inserts one. It then reads
	''' DataWarehouseID back so a new row's ID is stored on the object for later saves and deletes.
	''' Any exception returns False.
	''' </summary>
	Public Function SaveDataWarehouse(ByVal objDataWarehouse As DataWarehouse) As Boolean

		Dim objWorkspaceDatabase As WorkspaceDatabase = Nothing
		Dim objRecordset As ADODB.Recordset = Nothing
		Dim strSQL As String
		Dim bolResult As Boolean

		Try

			' Validating first means a listed server type is never written with an
			' InsertRecordCount of 0 or less.
			ValidateInsertRecordCount(objDataWarehouse)

			objWorkspaceDatabase = WorkspaceDatabase.Singleton()
			objWorkspaceDatabase.OpenConnection()

			strSQL = " SELECT * " & _
							 " FROM SYSTEM_DataWarehouses " & _
							 " WHERE DataWarehouseID = " & objDataWarehouse.ID & " "

			objRecordset = objWorkspaceDatabase.OpenWriteRecordset(strSQL)

			If objRecordset.EOF Then objRecordset.AddNew()

			objRecordset.Fields("DataWarehouseName").Value = ValidationWrapper.SafeString(objDataWarehouse.Name, "")
			objRecordset.Fields("DataWarehouseDescription").Value = ValidationWrapper.SafeString(objDataWarehouse.Description, "")
			objRecordset.Fields("DataWarehouseType").Value = ValidationWrapper.SafeString(objDataWarehouse.DataWarehouseType.ToDBString(), "")
			objRecordset.Fields("DatabasePath").Value = ValidationWrapper.SafeString(objDataWarehouse.DatabasePath, "")
			objRecordset.Fields("DatabaseUNCPath").Value = ValidationWrapper.SafeString(objDataWarehouse.DatabaseUNCPath, "")
			objRecordset.Fields("ODBCDriver").Value = ValidationWrapper.SafeString(objDataWarehouse.ODBCDriverName, "")
			objRecordset.Fields("ServerName").Value = ValidationWrapper.SafeString(objDataWarehouse.ServerName, "")
			objRecordset.Fields("PortNumber").Value = objDataWarehouse.PortNumber
			objRecordset.Fields("DatabaseName").Value = ValidationWrapper.SafeString(objDataWarehouse.DatabaseName, "")
			objRecordset.Fields("UserName").Value = ValidationWrapper.SafeString(objDataWarehouse.UserName, "")
			objRecordset.Fields("Password").Value = ValidationWrapper.SafeString(objDataWarehouse.Password, "")
			objRecordset.Fields("UseTrustedConnection").Value = objDataWarehouse.UseTrustedConnection
			objRecordset.Fields("Enabled").Value = objDataWarehouse.Enabled
			objRecordset.Fields("InsertMethod").Value = objDataWarehouse.InsertMethod.Value
			objRecordset.Fields("InsertRecordCount").Value = objDataWarehouse.InsertMethod.InsertRecordCount
			objRecordset.Update()
			objDataWarehouse.ID = ValidationWrapper.SafeInt32(objRecordset.Fields("DataWarehouseID").Value, 0)

			bolResult = True

		Catch ex As Exception
			bolResult = False
		End Try

		If objRecordset IsNot Nothing Then objRecordset.Close()
		objRecordset = Nothing

		If objWorkspaceDatabase IsNot Nothing Then objWorkspaceDatabase.CloseConnection()
		objWorkspaceDatabase = Nothing

		Return bolResult

	End Function

	Public Function MoveToSystemFolder() As Boolean

		Dim objOldDataWarehouses As New List(Of DataWarehouse)
		Dim objOldDataWarehouse As DataWarehouse
		Dim objNewDataWarehouse As DataWarehouse
		Dim strOldDWPath As String
		Dim strNewDWPath As String
		Dim bolSuccess As Boolean = True

		' Candidates are collected before any change, because the loop below removes and adds list
		' entries that this For Each enumerates.
		For Each objOldDataWarehouse In Me
			Select Case objOldDataWarehouse.DataWarehouseType.value
				Case DataWarehouseTypeEnum.MSAccess2003, DataWarehouseTypeEnum.MSAccess2007
					If FileSystemWrapper.IsAbsolutePath(objOldDataWarehouse.DatabasePath) Then
						objOldDataWarehouses.Add(objOldDataWarehouse)
					End If
			End Select
		Next

		For Each objOldDataWarehouse In objOldDataWarehouses

			' The copy takes its name from the file name in the UNC path and keeps only that file
			' name as its path, so its effective path points at the relocated file. Its name can
			' therefore differ from the old warehouse's name.
			objNewDataWarehouse = objOldDataWarehouse.Clone()
			strOldDWPath = objNewDataWarehouse.DatabaseUNCPath
			objNewDataWarehouse.Name = FileSystemWrapper.GetFileNoExtension(strOldDWPath)
			objNewDataWarehouse.DatabasePath = FileSystemWrapper.GetFile(strOldDWPath)
			objNewDataWarehouse.DatabaseUNCPath = FileSystemWrapper.GetFile(strOldDWPath)
			strNewDWPath = objNewDataWarehouse.GetEffectiveDatabasePath()

			bolSuccess = FileSystemWrapper.MoveFile(strOldDWPath, strNewDWPath, False)

			' The old entry leaves the lists before the copy is added, so the new name's key is
			' free when the two names match. The save's result is not checked.
			If bolSuccess Then
				RemoveDataWarehouseFromCollections(objOldDataWarehouse)
				SaveDataWarehouse(objNewDataWarehouse)
				AddDataWarehouse(objNewDataWarehouse)
			End If
			objNewDataWarehouse = Nothing
			' The first failed move stops the loop and returns False; moves already done stay in
			' place. With no candidates, the result is True.
			If Not bolSuccess Then Exit For

		Next

		Return bolSuccess

	End Function

	Private Sub ValidateInsertRecordCount(ByVal objDataWarehouse As DataWarehouse)

		' Defaults apply only to a count of 0 or less: SQL Server and Express get 75, Azure and
		' MySQL get 500. Access types keep their value, so a MySQL row stored with 0 becomes 500,
		' while an Access row keeps 0.
		If objDataWarehouse.InsertMethod.InsertRecordCount <= 0 Then
			Select Case objDataWarehouse.DataWarehouseType.value
				Case DataWarehouseTypeEnum.MSSQLServer, DataWarehouseTypeEnum.MSSQLServerExpress
					objDataWarehouse.InsertMethod.InsertRecordCount = 75
				Case DataWarehouseTypeEnum.MSSQLServerAzure, DataWarehouseTypeEnum.MySQL
					objDataWarehouse.InsertMethod.InsertRecordCount = 500
			End Select
		End If

	End Sub

	Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
		Return m_objAllDataWarehouseByName.Values.GetEnumerator()
	End Function

	Public Function UserDefinedEnumerable() As IEnumerable
		Return m_objUserDefinedDataWarehouseByName.Values
	End Function

	Public Function SystemEnumerable() As IEnumerable
		Return m_objSystemDataWarehouseByName.Values
	End Function

#End Region  ' Public Methods Class

End Class
