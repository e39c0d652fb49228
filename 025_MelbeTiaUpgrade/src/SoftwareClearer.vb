Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Core
Imports MelbeTia.Core.Resources
Imports MelbeTia.Core.Information
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Processes.Shared
Imports MelbeTia.Format
Imports MelbeTia.Data.Source
Imports MelbeTia.Core.ExtensionMethods

''' <summary>
''' A progress action for a full reset. ClearInstallation asks for the password and
''' confirmation, and the progress dialog then calls Run.
''' </summary>
Public Class SoftwareClearer
	Implements IScrollingProgressableAction

#Region "Member variables"

	Private m_objEvents As New ScrollingProgressEvents

#End Region

#Region "IScrollingProgressableAction implementation"

	Public ReadOnly Property ActionName() As String Implements IScrollingProgressableAction.ActionName
		Get
			Return "Clear Software"
		End Get
	End Property

	Public ReadOnly Property Events() As ScrollingProgressEvents Implements IScrollingProgressableAction.Events
		Get
			Return m_objEvents
		End Get
	End Property

	Public ReadOnly Property IsModal() As Boolean Implements IScrollingProgressableAction.IsModal
		Get
			Return True
		End Get
	End Property

	Public ReadOnly Property LogFilePath() As String Implements IScrollingProgressableAction.LogFilePath
		Get
			Return GetLogFilePath()
		End Get
	End Property

	Public ReadOnly Property ProductName() As String Implements IScrollingProgressableAction.ProductName
		Get
			Return ActiveAppSpace.Singleton.InitialisationOptions.ProductNameAndVersion
		End Get
	End Property

	Public Sub Run() Implements IScrollingProgressableAction.Run
		InternalClearInstallation()
	End Sub

#End Region

#Region "ClearInstallation()"

	''' <summary>
	''' Clears the mirror database, warehouse databases and the workspace database.
	''' </summary>
	Public Sub ClearInstallation()
		' Any error jumps to L1, resumes at L0 and exits without a message.
		On Error GoTo L1
		' A wrong password leaves before the backup or any change.
		If Not PasswordProcesses.PromptForSystemPassword Then Exit Sub

		' The backup runs before the confirmation, so it also happens when the user answers
		' No.
		VBABridge.VBABridge_ClearInstallation_BackupWorkspace()

		If MessageBox.Show("Are you sure you want to clear data?" & Environment.NewLine & _
		 Environment.NewLine & "Any data you have entered in the BudgetLink database will be lost.", _
		 "Clear Database", System.Windows.Forms.MessageBoxButtons.YesNo, _
		 System.Windows.Forms.MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.Yes Then

			Dim blnCancel As Boolean = False
			Dim objDialog As New ScrollingProgressDialog
			With objDialog
				.ScrollingProgressableAction = Me
				.AllowCancel = False
				.Show()
			End With

		End If

		' Since data warehouse tables may have been cleared, remove those from the workspace memory.
		ActiveWorkspace.Singleton.ClearMemory(True, True, True, True, True)
		VBABridge.VBABridge_Global_ClearMemory()

L0:
		On Error Resume Next
		Exit Sub

L1:
		Resume L0

	End Sub

#End Region

#Region "InternalClearInstallation()"

	''' <summary>
	''' Clears the data, the target setting, dll preferences and all other user
	''' generated data.
	''' </summary>
	Private Sub InternalClearInstallation()

		Try

			m_objEvents.AddProgressTextEvent.FireEvent("Clearing data.")
			m_objEvents.IndentProgressTextEvent.FireEvent()

			Dim objTimer As New PerformanceTimer
			objTimer.CacheStartTime()

			Dim objMirrorDatabase As ConfigDatabase = ConfigDatabase.Singleton
			Dim objRegistrationDatabase As RegistrationDatabase = RegistrationDatabase.Singleton
			Dim objSoftwareDatabase As SoftwareDatabase = SoftwareDatabase.Singleton
			Dim objWorkspaceDatabase As WorkspaceDatabase = WorkspaceDatabase.Singleton
			Dim objDataWarehouses As DataWarehouses
			Dim objDataWarehouse As DataWarehouse

			' Open connections and tables.
			objMirrorDatabase.OpenConnection()
			objRegistrationDatabase.OpenConnection()
			objSoftwareDatabase.OpenConnection()
			objWorkspaceDatabase.OpenConnection()

			objDataWarehouses = ActiveWorkspace.Singleton().DataWarehouses
			' The warehouse list is re-read, so the set cleared matches the current workspace.
			objDataWarehouses.Clear()
			objDataWarehouses.Populate()
			objDataWarehouses.OpenAllConnections()

			Dim objUpgradeAlgorithm As New UpgradeAlgorithm
			objUpgradeAlgorithm.Events = m_objEvents

			' Clear each database individually using Upgrade Algorithm. 
			Dim objPrimaryIDs As New UpgradeSettingPrimaryIDs
			' One primary-ID object is shared by every ClearDatabase call.
			objUpgradeAlgorithm.ClearDatabase("configuration", objMirrorDatabase, objPrimaryIDs)
			objUpgradeAlgorithm.ClearDatabase("registration", objRegistrationDatabase, objPrimaryIDs)
			objUpgradeAlgorithm.ClearDatabase("software", objSoftwareDatabase, objPrimaryIDs)
			objUpgradeAlgorithm.ClearDatabase("workspace", objWorkspaceDatabase, objPrimaryIDs)

			For Each objDataWarehouse In objDataWarehouses

				' And then clear each of the warehouse databases individually using Upgrade Algorithm.
				objUpgradeAlgorithm.ClearDatabase(objDataWarehouse.Name.ToLower, objDataWarehouse.GetConnection, objPrimaryIDs)

			Next

			' WARNING: Special to clear installation only. (In normal ClearAccountingData, the system and setup are intact.
			' whereas with ClearInstallation, they are removed.
			' NB - this also empties the temporary tables (if any).
			m_objEvents.AddProgressTextEvent.FireEvent("Removing accounting data ... ")
			Dim objTables As New Tables
			objTables.Populate()
			Dim objTable As Table
			For Each objTable In objTables
				' System tables are kept. Every other table is emptied in the workspace and in
				' every warehouse.
				If Not objTable.IsSystemTable Then
					ClearTable(objWorkspaceDatabase, objTable)
					For Each objDataWarehouse In objDataWarehouses
						ClearTable(objDataWarehouse.GetConnection, objTable)
					Next
				End If
			Next
			' Success is reported even if ClearTable returned False for some tables.
			m_objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(True)

			' This rebuild happens after the tables are emptied, so the administrator login
			' and the version records survive the clear.
			ActiveWorkspace.Singleton.SecurityLogins.CreateAdministratorSecurityLoginIntoDatabase()
			AssignDatabaseVersion()
			CreateDefaultVersions(objWorkspaceDatabase)

			ActiveWorkspace.Singleton.ClearMemory(True, True, True, True, True)
			VBABridge.VBABridge_Global_ClearMemory()

			' This prevents and accidental closing of VBA ActiveConfigurationDatabase in above.
			ActiveAppSpace.Singleton.Populate(True)

		Catch ex As Exception
			' Errors go to the progress log and are not rethrown, so the dialog still
			' completes.
			m_objEvents.IndentProgressTextEvent.FireEvent()
			m_objEvents.AddProgressTextEvent.FireEvent(ex.ToString)
			m_objEvents.AddProgressTextEvent.FireEvent(ex.StackTrace.ToString)
			m_objEvents.DisindentProgressTextEvent.FireEvent()
		Finally
			' This prevents and accidental closing of VBA ActiveConfigurationDatabase in above.
			Dim objConfigDatabase As ConfigDatabase = ConfigDatabase.Singleton
			' Only the configuration connection is closed here. The other connections opened
			' above are left open.
			If Not objConfigDatabase Is Nothing Then objConfigDatabase.CloseConnection()
		End Try

	End Sub

#End Region

#Region "ClearTable()"

	Private Function ClearTable(ByVal objConnection As Core.ADO.ADOConnection, ByVal objTable As Table) As Boolean

		Try

			' "DELETE *" is Access/Jet syntax. The table name is inserted without brackets.
			Dim strSql As String = " DELETE * FROM " & objTable.TableName & " "
			Return objConnection.RunStatement(strSql, 500)

		Catch ex As Exception
			' Any error returns False instead of stopping the loop.
			Return False
		End Try

	End Function

#End Region

#Region "CreateDefaultVersions()"

	''' <summary>
	''' Creates the default system versions - will be wholly performed in VBA.
	''' </summary>
	Private Sub CreateDefaultVersions(ByVal objDestinationWorkspaceDatabase As WorkspaceDatabase)
		' Warning - must clear system VBA memory beforehand.
		VBABridge.VBABridge_ClearInstallation_CreateDefaultVersions()
	End Sub

#End Region

#Region "AssignDatabaseVersion()"

	''' <summary>
	''' We want to assign the database version after the restore for obvious reasons.
	''' </summary>
	Private Sub AssignDatabaseVersion()

		' Get the active workspace infos.
		Dim objWorkspaceInfos As WorkspaceInfos = ActiveWorkspace.Singleton.WorkspaceInfos

		' Get initialisation options.
		Dim objInitialisationOptions As InitialisationOptions = ActiveAppSpace.Singleton.InitialisationOptions

		' Assign the database product.
		objWorkspaceInfos.DatabaseProduct = ""
		objWorkspaceInfos.DatabaseProduct = objInitialisationOptions.ProductName

		' Assign the database version.
		objWorkspaceInfos.DatabaseVersion = ""
		objWorkspaceInfos.DatabaseVersion = objInitialisationOptions.ProductVersion

		' Tidy up.
		objInitialisationOptions = Nothing

	End Sub

#End Region

#Region "GetLogFilePath()"

	Private Function GetLogFilePath() As String
		Dim strYYMMDD As String
		Dim strHHMMSS As String
		Dim dtmNow As Date = Date.Now

		' The logs folder is joined directly to the file name. The path is rebuilt on every
		' read of LogFilePath, so reads a second apart differ.
		Dim strPath As String = AppSpaceFileSystem.GetSoftwareLogsFolder

		' Two-digit year, 24-hour clock, each part zero-padded, giving "YYMMDD - HHMMSS -
		' Clear Installation.txt".
		strYYMMDD = (dtmNow.Year Mod 100).ToString("00") & dtmNow.Month.ToString("00") & dtmNow.Day.ToString("00")
		strHHMMSS = dtmNow.Hour.ToString("00") & dtmNow.Minute.ToString("00") & dtmNow.Second.ToString("00")

		strPath &= strYYMMDD & " - " & strHHMMSS & " - Clear Installation.txt"

		Return strPath
	End Function

#End Region

End Class
