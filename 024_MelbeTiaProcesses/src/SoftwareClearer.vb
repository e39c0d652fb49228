Imports MelbeTia.Core
Imports MelbeTia.Core.ADO
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Processes.[Shared]
Imports MelbeTia.Upgrade

''' <summary>
''' Resets the installation by wiping the configuration, registration, software and workspace
''' databases and every data warehouse, then recreating the defaults.
''' </summary>
Public Class SoftwareClearer
    Implements IScrollingProgressableAction

    Private m_objEvents As ScrollingProgressEvents

    Public Sub New()
        m_objEvents = New ScrollingProgressEvents
    End Sub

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
            Return Data.Configuration.ActiveAppSpace.Singleton.InitialisationOptions.ProductNameAndVersion
        End Get
    End Property
    Public Sub Run() Implements IScrollingProgressableAction.Run
        InternalClearInstallation()
    End Sub

    ''' <summary>
    ''' Runs the password check, then the workspace backup, then the confirmation. The backup runs
    ''' even when the user answers No.
    ''' </summary>
    Public Sub ClearInstallation()
        ' Any error jumps to L1, which resumes at L0 and exits without showing anything.
        On Error GoTo L1

        If Not PasswordProcesses.PromptForSystemPassword("") Then
            ' Password Not Confirmed ... do not allow clear installation
            Exit Sub
        End If

        VBABridge.VBABridge_ClearInstallation_BackupWorkspace()

        Dim dlgProgress As ScrollingProgressDialog
        Dim bolProceed As Boolean

        bolProceed = (MessageBox.Show("Are you sure you want to clear data?" & Environment.NewLine & Environment.NewLine & "Any data you have entered in the BudgetLink database will be lost.", "Clear Database", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.Yes)
        If bolProceed Then
            bolProceed = False


            dlgProgress = New MelbeTiaScrollingProgressDialog
            ' The dialog calls Run, which does the wipe. Cancel is disabled, so a started wipe is
            ' not interrupted.
            dlgProgress.ScrollingProgressableAction = Me
            dlgProgress.AllowCancel = False
            dlgProgress.Show()
            dlgProgress = Nothing

            ' Trigger re-Populate of AppSpace fields
            ' Closing the user menu should not do this.
            ' Clearing the installation should trigger this.

            ActiveWorkspace.Singleton().ClearMemory(True, True, True, True, True)

            ' Both the .NET and VBA in-memory state are cleared, so the next access reloads from
            ' the emptied databases.
            VBABridge.VBABridge_Global_ClearMemory()

        End If

L0:
        On Error Resume Next
        Exit Sub

L1:
        Resume L0
    End Sub

    Private Sub InternalClearInstallation()
        Dim objUpgrade As UpgradeAlgorithm
        Dim objUpgradeSettingPrimaryIDs As UpgradeSettingPrimaryIDs

        Dim objConfigDatabase As ConfigDatabase = Nothing
        Dim objRegistrationDatabase As RegistrationDatabase = Nothing
        Dim objSoftwareDatabase As SoftwareDatabase = Nothing
        Dim objWorkspaceDatabase As WorkspaceDatabase = Nothing
        Dim objDataWarehouses As DataWarehouses = Nothing
        Dim objDataWarehouse As DataWarehouse = Nothing

        Dim objTables As Data.Configuration.Tables
        Dim objTable As Data.Configuration.Table
        Dim objPerformanceTimer As PerformanceTimer = Nothing

        Try

            m_objEvents.AddProgressTextEvent.FireEvent("Clearing data.")
            m_objEvents.IndentProgressTextEvent.FireEvent()

            objPerformanceTimer = New PerformanceTimer()
            objPerformanceTimer.CacheStartTime()

            ' Get the databases to be cleared

            objConfigDatabase = ConfigDatabase.Singleton()
            objRegistrationDatabase = RegistrationDatabase.Singleton()
            objSoftwareDatabase = SoftwareDatabase.Singleton()
            objWorkspaceDatabase = WorkspaceDatabase.Singleton()

            ' All connections are opened before any clearing, and Finally closes each one that was
            ' obtained.
            objConfigDatabase.OpenConnection(Nothing)
            objRegistrationDatabase.OpenConnection(Nothing)
            objSoftwareDatabase.OpenConnection(Nothing)
            objWorkspaceDatabase.OpenConnection(Nothing)

            objDataWarehouses = ActiveWorkspace.Singleton().DataWarehouses

            ' The warehouse list is rebuilt from the database before anything is cleared, so every
            ' existing warehouse is included.
            objDataWarehouses.Clear()

            objDataWarehouses.Populate(Nothing, True)
            objDataWarehouses.OpenAllConnections()

            ' Clear the databases
            objUpgrade = New UpgradeAlgorithm
            objUpgrade.Events = m_objEvents
            ' One UpgradeSettingPrimaryIDs instance is shared by every ClearDatabase call.
            objUpgradeSettingPrimaryIDs = New UpgradeSettingPrimaryIDs
            objUpgrade.ClearDatabase("configuration", objConfigDatabase, objUpgradeSettingPrimaryIDs)
            objUpgrade.ClearDatabase("registration", objRegistrationDatabase, objUpgradeSettingPrimaryIDs)
            objUpgrade.ClearDatabase("software", objSoftwareDatabase, objUpgradeSettingPrimaryIDs)
            objUpgrade.ClearDatabase("workspace", objWorkspaceDatabase, objUpgradeSettingPrimaryIDs)

            For Each objDataWarehouse In objDataWarehouses
                objUpgrade.ClearDatabase(objDataWarehouse.Name.ToLower(), objDataWarehouse.GetConnection, objUpgradeSettingPrimaryIDs)
            Next objDataWarehouse

            ' Purge Items from the Financial System ...
            m_objEvents.AddProgressTextEvent.FireEvent("Removing accounting data ... ")

            ' The table list is read after ClearDatabase has run on the configuration database.
            objTables = New Data.Configuration.Tables()
            objTables.Populate(Nothing)
            Dim bolAllTablesCleared As Boolean = True
            For Each objTable In objTables
                ' Each non-system table is emptied in the workspace database and in every
                ' warehouse.
                If Not objTable.IsSystemTable Then
                    ' A standard accounting system transaction table, not a system table nor accounting system table
                    ' Tables are used in place of Dataset Queries, since clearing of data involves clearing all information relating to the 1..N entities (NOT related entities for the M side)

                    If Not ClearTable(objWorkspaceDatabase, objTable) Then bolAllTablesCleared = False
                    For Each objDataWarehouse In objDataWarehouses
                        If Not ClearTable(objDataWarehouse.GetConnection(), objTable) Then bolAllTablesCleared = False
                    Next objDataWarehouse
                End If
            Next objTable

            ' A failed delete in any table reports failure here.
            m_objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(bolAllTablesCleared)

            ' Create Default Settings ...
            ActiveWorkspace.Singleton().SecurityLogins.CreateAdministratorSecurityLoginIntoDatabase()

            ' Assign the current program version to the newly initialised software
            AssignDatabaseVersion()

            ' Note that the initialisation settings are not set in this function.  These are set by the user interface.

            ' Create Default Versions ...
            CreateDefaultVersions(objWorkspaceDatabase)

            ' Until Workspace Versions are implement correctly ... Ensure that updating the clearing of data triggers the population of data in the ActiveWorkspace, Version objects.
            ActiveWorkspace.Singleton().ClearMemory(True, True, True, True, True)
            VBABridge.VBABridge_Global_ClearMemory()


            ' Appspace values are populated here
            ' Note that this appspace and ActiveWorkspace are also populated when the cleared installation occurs...
            ' Hence we populate the fields for the active appspace at this point since they will be reloaded from database if data is re-entered.
            ActiveAppSpace.Singleton().Populate(True, Nothing)

        Catch exError As Exception
            ' Errors are written to the progress log and not rethrown. Finally still closes the
            ' connections.
            m_objEvents.IndentProgressTextEvent.FireEvent()
            m_objEvents.AddProgressTextEvent.FireEvent(exError.ToString())
            m_objEvents.AddProgressTextEvent.FireEvent(exError.StackTrace.ToString())
            m_objEvents.DisindentProgressTextEvent.FireEvent()
        Finally

            If Not objConfigDatabase Is Nothing Then
                objConfigDatabase.CloseConnection()
            End If

            If Not objRegistrationDatabase Is Nothing Then
                objRegistrationDatabase.CloseConnection()
            End If

            If Not objSoftwareDatabase Is Nothing Then
                objSoftwareDatabase.CloseConnection()
            End If

            If Not objWorkspaceDatabase Is Nothing Then
                objWorkspaceDatabase.CloseConnection()
            End If
            If Not objDataWarehouses Is Nothing Then
                objDataWarehouses.CloseAllConnections()
            End If

            objPerformanceTimer.CacheCurrentTime()

            m_objEvents.DisindentProgressTextEvent.FireEvent()
            m_objEvents.AddProgressTextEvent.FireEvent("Finished clearing data (" & objPerformanceTimer.GetRunningTimeString() & ").")

        End Try
    End Sub

    Private Function ClearTable(objConnection As ADOConnection, objTable As Data.Configuration.Table) As Boolean
        Dim strStatement As String

        Try
            strStatement = " DELETE * FROM " & objTable.TableName & " "
            ' Any exception gives False, so one table's failure does not stop the remaining
            ' tables. A database that does not hold the table has nothing to clear.
            Return objConnection.RunStatement(strStatement, 500, 0, True) OrElse Not objConnection.HasTable(objTable.TableName)
        Catch exError As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The default company, budget and template versions are created only on the VBA side.
    ''' </summary>
    Private Sub CreateDefaultVersions(objDestinationWorkspaceDatabase As WorkspaceDatabase)
        ' Company, budget and template budget are created ONLY in VBA
        ' and are not present within the desktop software

        VBABridge.VBABridge_ClearInstallation_CreateDefaultVersions()
    End Sub

    Private Sub AssignDatabaseVersion()
        Dim objWorkspaceInfos As WorkspaceInfos
        Dim objInitialisationOptions As InitialisationOptions

        objWorkspaceInfos = ActiveWorkspace.Singleton().WorkspaceInfos
        objInitialisationOptions = ActiveAppSpace.Singleton().InitialisationOptions

        objWorkspaceInfos.DatabaseProduct = ""
        objWorkspaceInfos.DatabaseProduct = objInitialisationOptions.ProductName

        objWorkspaceInfos.DatabaseVersion = ""
        objWorkspaceInfos.DatabaseVersion = objInitialisationOptions.ProductVersion

        objInitialisationOptions = Nothing
    End Sub

    Private Function GetLogFilePath() As String

        Dim strFolder As String
        Dim strFile As String

        Dim objDateTime As DateTime = DateTime.Now

        strFolder = AppSpaceFileSystem.GetSoftwareLogsFolder()

        ' The name has the form yyMMdd - HHmmss on a 24-hour clock. Two clears in the same second
        ' produce the same name.
        strFile = (objDateTime.Year Mod 100).ToString("00") & objDateTime.Month.ToString("00") & objDateTime.Day.ToString("00") & " - " & objDateTime.Hour.ToString("00") & objDateTime.Minute.ToString("00") & objDateTime.Second.ToString("00") & " - Clear Installation.txt"

        Return strFolder & strFile

    End Function

End Class
