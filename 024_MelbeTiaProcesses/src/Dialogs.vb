' Shared entry points that show the application's modal forms for registration, workspaces, user
' options, currencies, data files, data warehouses, versions and version adjustments, and return
' whether the action went ahead. Most follow a gate-then-show pattern. A database validity check,
' license limits and an administrator login prompt run first, chained through one Boolean so that
' a failed gate skips every later step. Some methods take a workspace backup before the form
' opens. After the form closes, follow-up work such as toolbar rebuilds, system-lists
' recalculation, worksheet refresh and Get Data runs through VBABridge calls. ShowAddWorkspace
' chains the choice dialog, ShowEditWorkspace and the install or upgrade routines. Most methods
' catch errors and show a message box, while some use On Error Resume Next.
Option Strict Off
Option Explicit On

Imports MelbeTia.Core
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Core.FileSystemWrapper
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports CoreDialogResultEnum = MelbeTia.Core.Dialogs._Constants.DialogResultEnum

Public Class Dialogs
    ' Add registration key
    ' --------------------

    Public Shared Function ShowAddRegistrationKeyForm() As Boolean
        ' Show the add registration keyform and if a registration key is added
        ' successfully, then open the system lists workbook

        Dim frmRegistrationKey As AddRegistrationKeyForm
        Dim bolResult As Boolean

        Try

            ' Show the dialogue
            frmRegistrationKey = New AddRegistrationKeyForm
            frmRegistrationKey.ShowDialog()
            ' The form counts as successful only when it closed with the OK result; cancelling or
            ' closing it any other way gives False.
            bolResult = (frmRegistrationKey.DialogResult = CoreDialogResultEnum.lngDialogResultOK)

        Catch ex As Exception
            ' A failure creating or showing the form is reported and treated as no key added, so
            ' the system lists workbook is not opened.
            MessageBox.Show("Errors occurred showing registration form.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            bolResult = False
        End Try

        ' This call sits outside the Try, so an exception from opening the workbook propagates to
        ' the caller.
        If bolResult Then
            ' Open system lists workbook
            AppSpaceFileSystem.OpenSystemListsWorkbook()
        End If

        ' Return the result
        Return bolResult

    End Function

    ' Manage Workspaces
    ' -----------------

    Public Shared Function ShowManageWorkspaces(ByVal objWorkspaces As Workspaces, ByVal intMode As ManageWorkspaceModeEnum) As Boolean
        ' Edit a workspace

        Dim frmWorkspaces As FormWorkspaces
        Dim bolResult As Boolean

        Try
            frmWorkspaces = New FormWorkspaces
            frmWorkspaces.Workspaces = objWorkspaces
            ' The collection and mode are assigned before ShowDialog, which blocks until the form
            ' is closed.
            frmWorkspaces.Mode = intMode
            frmWorkspaces.ShowDialog()
            bolResult = (frmWorkspaces.DialogResult = CoreDialogResultEnum.lngDialogResultOK)
        Catch ex As Exception
            ' The full exception text is included in the message, and the method returns False
            ' rather than rethrowing.
            MessageBox.Show("Errors occurred managing workspaces." & System.Environment.NewLine & System.Environment.NewLine & ex.ToString, "Errors occurred managing workspaces.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            bolResult = False
        End Try

        ' Return the result
        Return bolResult

    End Function

    Public Shared Function ShowAddWorkspace(ByVal objWorkspaces As Workspaces, ByRef objWorkspace As Workspace) As Boolean
        ' Create a new workspace

        Dim strHelpUrl As String
        Dim strProduct As String
        ' strNewFile and strOldFolder start empty so the later Length checks work even when the
        ' chosen path never assigns them, for example Create New leaves strNewFile as "".
        Dim strNewFile As String = ""
        Dim strOldFolder As String = ""
        ' These two flags decide the work done after the workspace is defined. Install is checked
        ' first, and only the Upgrade choice sets bolUpgradeRequired.
        Dim bolInstallRequired As Boolean
        Dim bolUpgradeRequired As Boolean
        Dim bolContinue As Boolean
        Dim objDialog As CustomDialog
        Dim bolResult As Boolean

        Try

            ' Check license file for maximum workspace limit
            bolResult = LicensingChecks.CheckWorkspacesCount(GenericActionEnum.Manage, False)

            ' Create new or existing
            If bolResult Then

                ' Get ActiveInitialisationOptions
                With ActiveAppSpace.Singleton.InitialisationOptions

                    ' Get product name and URL
                    strProduct = .ProductName
                    strHelpUrl = .ProductHelpWebsite
                    ' Show the dialogue
                    objDialog = New CustomDialog()
                    objDialog.Title = "Add Workspace"
                    objDialog.DialogText = "Do you want to create a new workspace, do you want to link to an existing workspace, or do you want to upgrade a workspace from an old version of " & strProduct & "?"
                    objDialog.Button1 = "Create New"
                    objDialog.Button2 = "Link to Existing"
                    objDialog.Button3 = "Upgrade Old Version"
                    objDialog.Button4 = "Cancel"
                    ' The Help button and F1 are offered only when a help website is configured.
                    If strHelpUrl.Length > 0 Then
                        objDialog.AllowF1 = True
                        objDialog.Button5 = "Help"
                    End If
                    objDialog.DialogWidth = 650
                    objDialog.DialogHeight = 200
                    objDialog.ButtonWidth = 120
                    objDialog.ButtonWidth4 = 100
                    objDialog.ButtonWidth5 = 100

                    ' bolContinue is reset on each pass, so the choice dialog is shown again only
                    ' when a help result sets it back to True. Every other choice leaves the loop.
                    Do
                        bolContinue = False
                        objDialog.Show()

                        ' Create new workspace
                        Select Case objDialog.DialogResult
                            ' Create New picks no folder, so strNewFile stays empty and the new
                            ' workspace is not preset with a name or path below. An install
                            ' follows once the edit form is accepted.
                            Case CustomDialogResultEnum.dlgResult1

                                bolInstallRequired = True
                                bolResult = True
                                bolContinue = False

                            Case CustomDialogResultEnum.dlgResult2

                                ' Get workspace file
                                Dim objFolderDialog As New FolderBrowserDialog
                                objFolderDialog.Description = "Select Folder to store Workspace"
                                objFolderDialog.ShowNewFolderButton = True
                                ' The browser starts in the workspaces folder. Cancelling it
                                ' leaves strNewFile empty, which makes bolResult False.
                                objFolderDialog.SelectedPath = WorkspaceFileSystem.GetWorkspacesFolder()
                                If objFolderDialog.ShowDialog = DialogResult.OK Then
                                    strNewFile = objFolderDialog.SelectedPath
                                Else
                                    strNewFile = ""
                                End If

                                ' Check the file was selected
                                If strNewFile IsNot Nothing Then
                                    bolResult = (strNewFile.Length > 0)
                                Else
                                    bolResult = False
                                End If

                                ' New or upgrade
                                bolInstallRequired = False
                                bolContinue = False
                                If bolResult Then
                                    ' Check if file contains existing workspace
                                    If Not WorkspaceProcessor.WorkspaceFilesExists(strNewFile) Then
                                        bolInstallRequired = (MessageBox.Show("The folder selected does not contain a workspace." & System.Environment.NewLine & System.Environment.NewLine & "Do you want to create a new workspace instead?", "Workspace Does Not Exist", MessageBoxButtons.YesNo) = DialogResult.Yes)
                                        If Not bolInstallRequired Then
                                            bolResult = False
                                            strNewFile = ""
                                        End If
                                    End If
                                Else
                                    bolResult = False
                                End If

                            Case CustomDialogResultEnum.dlgResult3

                                ' The old installation folder comes from a separate dialog, and an
                                ' empty result is treated as cancelled.
                                strOldFolder = Upgrade.UpgradeDialogs.ShowSelectOldInstallationForm()
                                bolInstallRequired = False
                                bolUpgradeRequired = True
                                bolContinue = False
                                If strOldFolder.Length > 0 Then
                                    bolResult = True
                                Else
                                    bolResult = False
                                End If

                            Case CustomDialogResultEnum.dlgResult4

                                ' Cancel ends the loop with False, so no workspace is created.
                                bolResult = False

                            Case CustomDialogResultEnum.dlgResult5,
                                    CustomDialogResultEnum.dlgResult6

                                ' Both dlgResult5 and dlgResult6 open the help site with the fixed
                                ' topic suffix. With no help URL, the choice dialog simply
                                ' reappears.
                                If strHelpUrl.Length > 0 Then
                                    WebBrowserWrapper.OpenUrl(strHelpUrl & "HelpID:Workspace003")
                                End If
                                bolContinue = True

                        End Select

                    Loop While bolContinue

                End With

            End If


            ' Add new workspace
            If bolResult Then

                ' Get new objWorkspace object
                objWorkspace = objWorkspaces.CreateNewWorkspace

                'strNewFile
                If strNewFile.Length > 0 Then
                    ' Only a chosen folder presets the workspace. The name is taken from the
                    ' folder name, and the path and UNC path come from the SafeFolder form of the
                    ' path. The edit form still lets the user change them.
                    objWorkspace.WorkspaceName = GetFolderName(strNewFile)
                    objWorkspace.WorkspacePath = SafeFolder(strNewFile)
                    objWorkspace.WorkspaceUNCPath = GetUNCPath(SafeFolder(strNewFile))
                End If

                ' Define the objWorkspace
                bolResult = ShowEditWorkspace(objWorkspaces, objWorkspace)

            End If


            ' Install or upgrade runs only after the edit form was accepted. An install first
            ' uninstalls any existing data warehouses for the workspace and then installs them.
            If bolResult Then

                ' Install workspace
                If bolInstallRequired Then

                    ' Uninstall existing plan
                    Processes.WorkspaceProcessor.UninstallDataWarehouses(objWorkspace)

                    ' Install MIS data warehouse
                    Processes.WorkspaceProcessor.InstallDataWarehouses(objWorkspace, True, Nothing, False)

                ElseIf bolUpgradeRequired Then

                    ' Upgrade workspace
                    WorkspaceProcessor.UpgradeWorkspace(objWorkspace, strOldFolder)

                End If

            End If

        Catch ex As Exception
            ' objWorkspace may already have been assigned by CreateNewWorkspace when an exception
            ' arrives, yet the method still returns False.
            MessageBox.Show("Errors occurred adding workspace." & System.Environment.NewLine & System.Environment.NewLine & ex.ToString, "Errors occurred adding workspace.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            bolResult = False
        End Try

        ' Return the result
        Return bolResult

    End Function

    Public Shared Function ShowEditWorkspace(ByVal objWorkspaces As Workspaces, ByVal objWorkspace As Workspace) As Boolean
        ' Edit a workspace

        Dim frmWorkspace As FormWorkspace
        Dim bolResult As Boolean

        Try
            frmWorkspace = New FormWorkspace
            frmWorkspace.Workspaces = objWorkspaces
            ' The form receives both the collection and the workspace object itself, so edits are
            ' made on the caller's instance. ShowAddWorkspace relies on the OK result to decide
            ' whether to install.
            frmWorkspace.Workspace = objWorkspace
            frmWorkspace.ShowDialog()
            bolResult = (frmWorkspace.DialogResult = CoreDialogResultEnum.lngDialogResultOK)
        Catch ex As Exception
            MessageBox.Show("Errors occurred editing workspace." & System.Environment.NewLine & System.Environment.NewLine & ex.ToString, "Errors occurred editing workspace.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            bolResult = False
        End Try

        ' Return the result
        Return bolResult

    End Function

    ' User Options
    Public Shared Function ShowManageUserOptions(ByVal intMode As UserOptionsModeEnum, ByVal intDefaultTab As UserOptionsDefaultTabEnum) As Boolean
        ' Show User Settings dialog

        Dim frmUserOptions As FormUserOptions
        Dim objActiveWorkspace As ActiveWorkspace
        ' The setting is captured before the form opens so a change can be detected afterwards and
        ' trigger the workbook security update.
        Dim bolDisableWorkbookSecurity As Boolean
        Dim bolResult As Boolean
        Dim bolSuccess As Boolean

        ' With On Error Resume Next, any failing statement is skipped and execution moves on. Once
        ' the login succeeds, the method returns True even if later steps failed.
        On Error Resume Next

        bolResult = True
        If bolResult Then
            ' Promt for administrator login
            bolResult = False
            ' If the administrator login is refused, the method returns False before anything is
            ' loaded or shown.
            bolResult = Processes.[Shared].VBABridge.VBABridge_Global_PromptForAdministratorLogin()
        End If
        If Not bolResult Then
            Return False
        End If

        ' Get ActiveWorkspace object
        objActiveWorkspace = ActiveWorkspace.Singleton()

        ' Save the previous setting
        bolDisableWorkbookSecurity = objActiveWorkspace.WorkspaceOptions.DisableWorkbookSecurity

        ' Populate data
        With ActiveAppSpace.Singleton()
            ' Application data is repopulated before the form opens, so the form works on current
            ' data.
            .Populate(False, Nothing)
        End With

        ' Populate versions collection
        If objActiveWorkspace.Versions.Count = 0 Then
            ' Versions are loaded only when the collection is empty, so an already-loaded list is
            ' not reloaded.
            objActiveWorkspace.Versions.Populate(Nothing)
        End If

        ' Show the form
        frmUserOptions = New FormUserOptions
        frmUserOptions.DefaultTab = intDefaultTab
        ' The form's DefaultTab is set before ShowDialog. The form's result is not checked;
        ' instead its MandatoryGetData flag drives the Get Data prompt below.
        frmUserOptions.ShowDialog()

        ' Check whether to prompt to run a get data
        bolSuccess = frmUserOptions.MandatoryGetData

        ' Unload and release
        frmUserOptions = Nothing

        ' Recreate the menu based on the settings created
        Processes.[Shared].VBABridge.VBABridge_Global_CreateToolbars()

        'Run Cache Comments Events
        Processes.[Shared].VBABridge.VBABridge_Global_CacheCommentsEvents()

        ' Perform mandatory get data
        If bolSuccess Then

            ' When the form was opened in GetData mode, no Get Data prompt is shown. The user's
            ' Yes or No answer affects only whether Get Data runs, because the method still
            ' returns True.
            If intMode <> UserOptionsModeEnum.GetData Then

                bolResult = (System.Windows.Forms.MessageBox.Show("A get data is required for the changes to appear." & System.Environment.NewLine & System.Environment.NewLine & "Do you want to run the get data now?", "Run Get Data?", System.Windows.Forms.MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes)
                If bolResult Then
                    Processes.[Shared].VBABridge.VBABridge_Workspace_GetData()
                End If

            End If

        End If

        ' Update the workbook security
        ' if the setting changed
        If bolDisableWorkbookSecurity <> objActiveWorkspace.WorkspaceOptions.DisableWorkbookSecurity Then

            ' Show a message
            MessageBox.Show("BudgetLink will now open all workbooks and apply the updated workbook security settings.   Please wait!", "Note", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            ' Apply the workbook settings
            Processes.[Shared].VBABridge.VBABridge_Global_UpdateWorkbookSecurity()

            ' Show a message
            MessageBox.Show("BudgetLink has finished updating the workbooks security settings.", "Note", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End If

        ' Return the result
        Return True

    End Function

    ' Manage Currencies
    ' -----------------

    Public Shared Function ShowManageCurrencies() As Boolean

        Dim bolResult As Boolean

        bolResult = True
        If bolResult Then
            ' The gates run in order, database validity and then administrator login, and each
            ' runs only if the previous one passed.
            bolResult = Checks.CheckWorkspaceDatabaseValid(False)
        End If
        If bolResult Then
            ' Prompt for administrator log
            bolResult = Processes.[Shared].VBABridge.VBABridge_Global_PromptForAdministratorLogin()
        End If

        ' Show dialogue
        If bolResult Then

            Try
                Dim objForm As New FormCurrencies
                objForm.ShowDialog()
                ' The result is True however the form was closed, so the recalculation and refresh
                ' below always follow a successful show.
                bolResult = True
            Catch ex As Exception
                MessageBox.Show("Errors occurred showing dialogue", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                bolResult = False
            End Try

        End If

        If bolResult Then
            ' Recalculate the system lists workbook
            Processes.[Shared].VBABridge.VBABridge_Global_RecalculateSystemListsWorkbook(True)
            Processes.[Shared].VBABridge.VBABridge_Global_RefreshWorksheetOnEnter()
        End If

        ' Return the result
        Return bolResult

    End Function

    Public Shared Function ShowAddCurrency(ByVal objCurrencies As SystemCurrencies, ByRef objCurrency As SystemCurrency) As Boolean
        ' Add currency

        Try
            Dim objForm As New FormCurrency
            objForm.Currencies = objCurrencies
            ' The caller's currency reference is given to the form. objCurrency is only
            ' reassigned, to Nothing, when an exception occurs.
            objForm.Currency = objCurrency
            objForm.Mode = CurrencyEditModeEnum.AddCurrency
            objForm.ShowDialog()
            Return (objForm.DialogResult = CoreDialogResultEnum.lngDialogResultOK)
        Catch ex As Exception
            MessageBox.Show("Errors occurred showing dialogue", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            objCurrency = Nothing
            Return False
        End Try

    End Function

    Public Shared Function ShowEditCurrency(ByVal objCurrencies As SystemCurrencies, ByVal objCurrency As SystemCurrency) As Boolean
        ' Edit currency

        Try
            Dim objForm As New FormCurrency
            objForm.Currencies = objCurrencies
            objForm.Currency = objCurrency
            ' The same form handles editing when given the EditCurrency mode. The result is True
            ' only on OK.
            objForm.Mode = CurrencyEditModeEnum.EditCurrency
            objForm.ShowDialog()
            Return (objForm.DialogResult = CoreDialogResultEnum.lngDialogResultOK)
        Catch ex As Exception
            MessageBox.Show("Errors occurred showing dialogue", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function

    ' Manage Data Files
    ' -----------------

    Public Shared Function ShowManageDataFiles(ByVal bolWithRefresh As Boolean) As Boolean

        Dim bolResult As Boolean

        bolResult = True
        If bolResult Then
            bolResult = Checks.CheckWorkspaceDatabaseValid(False)
        End If
        If bolResult Then
            ' Prompt for administrator log
            bolResult = Processes.[Shared].VBABridge.VBABridge_Global_PromptForAdministratorLogin()
        End If

        ' Take backup
        If bolResult AndAlso
                ActiveWorkspace.Singleton.DataFiles.Count <> 0 Then
            Dim objBackup As New BackupProcessor
            objBackup.BackupWorkspace(BackupWorkspaceModeEnum.ManageDataFiles)
        End If

        ' Show dialogue
        If bolResult Then

            Try
                Dim objForm As New FormDataFiles
                objForm.ShowDialog()
                bolResult = True
            Catch ex As Exception
                MessageBox.Show("Errors occurred showing dialogue", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                bolResult = False
            End Try

        End If

        ' The refresh runs only when the caller asks for it via bolWithRefresh. Because both
        ' operands are plain Booleans, And gives the same result as AndAlso here.
        If bolResult And bolWithRefresh Then
            ' Recalculate the system lists workbook
            Processes.[Shared].VBABridge.VBABridge_Global_RecalculateSystemListsWorkbook(True)
            Processes.[Shared].VBABridge.VBABridge_Global_RefreshWorksheetOnEnter()
        End If

        ' Return the result
        Return bolResult

    End Function

    Public Shared Function ShowAddDataFile(ByRef objDataFile As DataFile) As Boolean
        ' Add data file

        Dim objForm As FormDataFile
        Dim bolResult As Boolean

        Try

            bolResult = True
            If bolResult Then
                ' Prompt for administrator log
                bolResult = Processes.[Shared].VBABridge.VBABridge_Global_PromptForAdministratorLogin()
            End If

            ' Check license file for maximum data files / warehouses
            If bolResult Then
                ' The data-file license limit is checked only after a successful administrator
                ' login.
                bolResult = LicensingChecks.CheckDataFilesCount(GenericActionEnum.Manage, False)
            End If

            If bolResult Then

                ' The caller's data file is cleared so the form starts empty in add mode. On OK,
                ' the object the form built is passed back through the ByRef parameter; otherwise
                ' the caller receives Nothing.
                objDataFile = Nothing
                objForm = New FormDataFile
                objForm.DataFile = objDataFile
                objForm.Mode = DatafileEditModeEnum.AddDatafile
                objForm.ShowDialog()
                bolResult = (objForm.DialogResult = CoreDialogResultEnum.lngDialogResultOK)
                If bolResult Then
                    objDataFile = objForm.DataFile
                Else
                    objDataFile = Nothing
                End If

            End If

        Catch ex As Exception
            MessageBox.Show("Errors occurred showing dialogue", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            objDataFile = Nothing
            bolResult = False
        End Try

        ' Return the result
        Return bolResult

    End Function

    Public Shared Function ShowEditDataFile(ByRef objDataFile As DataFile) As Boolean
        ' Edit data file

        Dim objForm As FormDataFile
        Dim bolResult As Boolean

        Try

            bolResult = True
            If bolResult Then
                ' Prompt for administrator log
                bolResult = Processes.[Shared].VBABridge.VBABridge_Global_PromptForAdministratorLogin()
            End If

            If bolResult Then

                objForm = New FormDataFile
                ' The caller's data file goes to the form, and ByRef objDataFile is not reassigned
                ' afterwards.
                objForm.DataFile = objDataFile
                objForm.Mode = DatafileEditModeEnum.EditDatafile
                objForm.ShowDialog()
                bolResult = (objForm.DialogResult = CoreDialogResultEnum.lngDialogResultOK)

            End If

        Catch ex As Exception
            MessageBox.Show("Errors occurred showing dialogue", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            bolResult = False
        End Try

        ' Return the result
        Return bolResult

    End Function

    ' Manage Data Warehouses
    ' ----------------------

    Public Shared Function ShowManageDataWarehouses() As Boolean

        ' Show the dialogue
        Return ShowManageDataWarehouses(ManageDataWarehousesModeEnum.ManageUserDefinedDataWarehouses)

    End Function

    ''' <summary>
    ''' Same shared routine as the user-defined variant, but in system mode it prompts for the
    ''' system password instead of checking the data-warehouse option.
    ''' </summary>
    Public Shared Function ShowManageSystemDataWarehouses() As Boolean

        ' Show the dialogue
        Return ShowManageDataWarehouses(ManageDataWarehousesModeEnum.ManageSystemDataWarehouses)

    End Function

    ''' <summary>
    ''' The gates differ by mode. The user-defined mode requires the UseDataWarehouses option, and
    ''' the system mode requires the system password. Both modes then need a valid database and an
    ''' administrator login.
    ''' </summary>
    Private Shared Function ShowManageDataWarehouses(ByVal intMode As ManageDataWarehousesModeEnum) As Boolean
        ' Show manage data warehouses form

        Dim objForm As FormDataWarehouses
        Dim bolResult As Boolean

        bolResult = True

        ' Check the data warehouse option is on
        If bolResult AndAlso
            intMode = ManageDataWarehousesModeEnum.ManageUserDefinedDataWarehouses Then

            If Not ActiveWorkspace.Singleton.EffectiveOptions.UseDataWarehouses Then
                MessageBox.Show("This feature is not switched on. Please contact " & ActiveAppSpace.Singleton.InitialisationOptions.ProductCompanyName & " for more information.", "Note", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                bolResult = False
            End If
        End If

        If bolResult Then
            If intMode = ManageDataWarehousesModeEnum.ManageSystemDataWarehouses Then
                bolResult = PasswordProcesses.PromptForSystemPassword("")
            End If
        End If

        If bolResult Then
            bolResult = Checks.CheckWorkspaceDatabaseValid(False)
        End If
        If bolResult Then
            ' Prompt for administrator log
            bolResult = Processes.[Shared].VBABridge.VBABridge_Global_PromptForAdministratorLogin()
        End If

        ' Take backup
        If bolResult AndAlso
                ActiveWorkspace.Singleton.DataWarehouses.UserDefinedCount <> 0 Then
            Dim objBackup As New BackupProcessor
            objBackup.BackupWorkspace(BackupWorkspaceModeEnum.ManageDataWarehouses)
        End If

        If bolResult Then

            Try

                objForm = New FormDataWarehouses
                objForm.Mode = intMode
                objForm.ShowDialog()
                ' Success depends only on the form being shown without error, not on how it was
                ' closed.
                bolResult = True

            Catch ex As Exception
                MessageBox.Show("Errors occurred showing dialogue", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                bolResult = False
            End Try

        End If

        If bolResult Then
            ' The worksheet is refreshed after any successful show. Unlike the currency and
            ' data-file paths, there is no system-lists recalculation here.
            Processes.[Shared].VBABridge.VBABridge_Global_RefreshWorksheetOnEnter()
        End If

        ' Return the result
        Return bolResult

    End Function

    Public Shared Function ShowAddDataWarehouse(ByVal objDataWarehouses As DataWarehouses, ByRef objDataWarehouse As DataWarehouse) As Boolean
        ' Add data warehouse

        Try
            Dim objForm As New FormDataWarehouse
            objForm.DataWarehouses = objDataWarehouses
            ' The caller's data warehouse and its collection are handed to the form in add mode,
            ' and objDataWarehouse is cleared only when an exception occurs.
            objForm.DataWarehouse = objDataWarehouse
            objForm.Mode = DataWarehouseEditModeEnum.AddDataWarehouse
            objForm.ShowDialog()
            Return (objForm.DialogResult = CoreDialogResultEnum.lngDialogResultOK)
        Catch ex As Exception
            MessageBox.Show("Errors occurred showing dialogue", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            objDataWarehouse = Nothing
            Return False
        End Try

    End Function

    Public Shared Function ShowEditDataWarehouse(ByVal objDataWarehouses As DataWarehouses, ByVal objDataWarehouse As DataWarehouse) As Boolean
        ' Edit data warehouse

        Try
            Dim objForm As New FormDataWarehouse
            objForm.DataWarehouses = objDataWarehouses
            objForm.DataWarehouse = objDataWarehouse
            ' Edit mode reuses the same form on the caller's object. The result is True only on
            ' OK.
            objForm.Mode = DataWarehouseEditModeEnum.EditDataWarehouse
            objForm.ShowDialog()
            Return (objForm.DialogResult = CoreDialogResultEnum.lngDialogResultOK)
        Catch ex As Exception
            MessageBox.Show("Errors occurred showing dialogue", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function

    ' Manage FinancialVersions
    ' ------------------------

    Public Shared Function ShowManageVersions() As Boolean
        ' Show manage versions form

        Dim frmVersions As FormVersions
        Dim objBackup As BackupProcessor
        Dim bolResult As Boolean

        ' On Error Resume Next means a failure skips that statement and continues, so the filter
        ' refresh and recalculation at the end still run.
        On Error Resume Next

        bolResult = True
        If bolResult Then
            ' Prompt for administrator log
            bolResult = False
            bolResult = Processes.[Shared].VBABridge.VBABridge_Global_PromptForAdministratorLogin()
        End If

        If bolResult Then
            objBackup = New BackupProcessor
            ' The workspace is backed up after the login succeeds and before the versions form
            ' opens.
            objBackup.BackupWorkspace(BackupWorkspaceModeEnum.ManageVersions)
            objBackup = Nothing
        End If

        If bolResult Then

            ' Show the form
            frmVersions = New FormVersions
            frmVersions.ShowDialog()

            ' Reload versions
            Processes.[Shared].VBABridge.VBABridge_Versions_ReloadVersions()

            ' Show modify budget data added
            If frmVersions.ShowModifyBudgetData Then
                Processes.[Shared].VBABridge.VBABridge_Versions_ShowModifyBudgetData()
            End If

            ' Determine get data
            bolResult = frmVersions.RequireGetData

        End If

        ' Perform mandatory get data
        If bolResult Then

            ' bolResult becomes the user's answer, so a No leads to a False return even though the
            ' form was used.
            bolResult = (System.Windows.Forms.MessageBox.Show("It is recommended to perform a Get Data to refresh the data." & System.Environment.NewLine & System.Environment.NewLine & "Do you want to do a Get Data now?", "Question", System.Windows.Forms.MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes)
            If bolResult Then
                Processes.[Shared].VBABridge.VBABridge_Workspace_GetData()
            End If

            ' Refresh worksheet on enter
            Processes.[Shared].VBABridge.VBABridge_Global_RefreshWorksheetOnEnter()

        End If

        ' Refresh filters versions
        Processes.[Shared].VBABridge.VBABridge_Global_RefreshFiltersVersions()

        ' Recalculate the system lists workbook
        Processes.[Shared].VBABridge.VBABridge_Global_RecalculateSystemListsWorkbook(True)

        ' The filter refresh and system-lists recalculation above run on every path, including a
        ' refused login. The method returns True only when the form required a Get Data and the
        ' user chose Yes to run it.
        Return bolResult

    End Function

    ' Manage Version Adjustment Settings
    ' ----------------------------------

    Public Shared Function ShowVersionAdjustmentSettings(ByVal objVersionLink As VersionLink) As Boolean
        ' Add version adjustment

        Dim objActiveAppSpace As ActiveAppSpace
        Dim objLicensing As Licensing
        Dim objInitialisationOptions As InitialisationOptions
        Dim bolResult As Boolean
        Dim frmVersionAdjustmentSettings As FormVersionAdjustmentSettings

        ' With On Error Resume Next, a failing statement is skipped rather than raised. An error
        ' in the license lookup or the form therefore does not stop the method.
        On Error Resume Next

        ' Get ActiveAppSpace
        objActiveAppSpace = ActiveAppSpace.Singleton()

        ' Get objLicensing
        objLicensing = objActiveAppSpace.Licensing

        ' Get ActiveInitialisationOptions
        With objActiveAppSpace
            objInitialisationOptions = .InitialisationOptions
        End With

        ' Check feature is switched on
        If Not objLicensing.EffectiveLicensingOptions.UseAdjustmentVersions Then
            MessageBox.Show("This feature is not switched on. Please contact " & objInitialisationOptions.ProductCompanyName & " for more information.", "Note", MessageBoxButtons.OK, MessageBoxIcon.None)
            bolResult = False
        Else
            bolResult = True
        End If

        If bolResult Then

            bolResult = False

            ' Show form
            frmVersionAdjustmentSettings = New FormVersionAdjustmentSettings
            frmVersionAdjustmentSettings.VersionLink = objVersionLink
            frmVersionAdjustmentSettings.ShowDialog()
            ' bolResult is reset just before the form is shown and is True only if the form closed
            ' with OK.
            bolResult = (frmVersionAdjustmentSettings.DialogResult = CoreDialogResultEnum.lngDialogResultOK)

        End If

        ' Return the result
        Return bolResult

    End Function

End Class
