' Holds the start-up and Get Data checks, each of which reads application, workspace, user-option,
' registry or network state and decides whether to continue. Most checks take bolSilent: when it
' is True they show nothing and fall back to a fixed answer, and when it is False they show a
' CustomDialog or MessageBox. Every CustomDialog loop shows the dialog again after a Help choice
' opens the product help website with a HelpID suffix, and leaves the loop on any other listed
' button. Several checks save the user's choice in UserOptions "asked" or "do not display" flags,
' so a later call with the same options skips the prompt.
Imports MelbeTia.Core.ADO
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Core.Excel
Imports MelbeTia.Core.GALTAREX
Imports MelbeTia.Core
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports Microsoft.Office.Interop

''' <summary>
''' Every member is Shared, so the class holds no state of its own. All shared state is reached
''' through the ActiveAppSpace and ActiveWorkspace singletons, which callers must have initialised
''' before calling any check.
''' </summary>
Public Class Checks

    ''' <summary>
    ''' The private constructor stops callers from creating instances; the checks are called as
    ''' Checks.CheckXxx.
    ''' </summary>
    Private Sub New()

    End Sub

#Region "Check: EXE Shortcut"
    ''' <summary>
    ''' Offers a desktop shortcut to the launcher exe and records in UserOptions that the offer was
    ''' made. bolMandatory forces the question even when the user was asked before or the .lnk
    ''' already exists. Example: with bolMandatory False, HasAskedEXEShortcut False and the .lnk
    ''' already on the desktop, no prompt appears, but the flag is still set to True, so the user is
    ''' never asked on later runs.
    ''' </summary>
    Public Shared Sub CheckEXEShortcut(ByVal bolMandatory As Boolean, ByVal bolSilent As Boolean)

        On Error Resume Next

        Dim strEXEFullPath As String
        Dim strEXEShortcutFullPath As String
        Dim strEXEShortcutDescription As String
        Dim bolCreateShortcut As Boolean
        Dim bolShortcutCreated As Boolean

        Dim objInitialisationOptions As InitialisationOptions
        Dim objUserOptions As UserOptions

        ' In silent mode nothing runs at all, not even the flag update, so a later non-silent call
        ' can still ask.
        If bolSilent = False Then

            'Get references
            objInitialisationOptions = ActiveAppSpace.Singleton.InitialisationOptions
            objUserOptions = ActiveWorkspace.Singleton.UserOptions

            'Get exe full path
            strEXEFullPath = AppSpaceFileSystem.GetLauncherExePath

            If System.IO.File.Exists(strEXEFullPath) = True Then

                ' Without an exe on disk there is nothing to point the shortcut at, so the user is
                ' not asked and the flag is left unchanged.
                If bolMandatory = True Or objUserOptions.HasAskedEXEShortcut = False Then

                    'Calculate exe description and shortcut path
                    strEXEShortcutFullPath = _
                            FileSystemWrapper.SafeFolder(System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)) _
                            & objInitialisationOptions.ProductName & ".lnk"
                    strEXEShortcutDescription = "Start " & objInitialisationOptions.ProductName

                    'Create shortcut
                    If bolMandatory = True Or System.IO.File.Exists(strEXEShortcutFullPath) = False Then
                        ' The desktop path of the shortcut is the SafeFolder result followed by
                        ' ProductName and ".lnk". The Yes/No question is skipped only when the
                        ' call is not mandatory and that file already exists.
                        bolCreateShortcut = MessageBox.Show(
                            "Do you want to create a shortcut to " & objInitialisationOptions.ProductName & " and place it on your desktop?", _
                            "Create " & objInitialisationOptions.ProductName & " Shortcut", _
                            MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes
                        If bolCreateShortcut = True Then
                            ' CreateShortcut reports failure through its Boolean result rather
                            ' than by throwing. An error dialog is shown only in that case, and
                            ' the asked flag below is set whether or not creation succeeded.
                            bolShortcutCreated = FileSystemWrapper.CreateShortcut(strEXEShortcutFullPath, strEXEFullPath, strEXEShortcutDescription)
                            If bolShortcutCreated = False Then
                                MessageBox.Show( _
                                    "Failed to create shortcut for " & objInitialisationOptions.ProductName & " v" & objInitialisationOptions.ProductVersion, _
                                    "Failed to Create Shortcut", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    End If

                    'Check boolean
                    objUserOptions.HasAskedEXEShortcut = True

                End If

            End If

        End If

    End Sub
#End Region

#Region "Check: Trusted Location"
    ''' <summary>
    ''' Asks once whether to add the main folder as an Excel trusted location.
    ''' HasAskedTrustedLocaton is written after the dialog closes, so later runs skip the prompt
    ''' unless the user answered No without ticking the checkbox. Silent calls do nothing.
    ''' </summary>
    Public Shared Sub CheckTrustedLocation(ByVal bolSilent As Boolean)

        On Error Resume Next

        Dim objOptions As InitialisationOptions
        Dim objUserOptions As UserOptions
        Dim objCustomDialog As CustomDialog
        Dim strInstallationFolder As String
        Dim strProductName As String
        Dim strProductHelpWebsite As String
        Dim bolHasAskedTrustedLocaton As Boolean
        Dim bolShowForm As Boolean

        'Get references
        objOptions = ActiveAppSpace.Singleton.InitialisationOptions
        objUserOptions = ActiveWorkspace.Singleton.UserOptions

        'Get properties
        strProductName = objOptions.ProductName
        strProductHelpWebsite = objOptions.ProductHelpWebsite
        strInstallationFolder = AppSpaceFileSystem.GetMainFolder

        'Check whether we have asked about the trusted location already
        If objUserOptions.HasAskedTrustedLocaton = False And bolSilent = False Then

            'Warn if we have to ask to add with form
            objCustomDialog = New CustomDialog
            objCustomDialog.Title = "Add trusted location for " & strProductName
            objCustomDialog.DialogText = "A trusted location can be added to Excel to start " & strProductName _
                & " automatically." _
                & System.Environment.NewLine & System.Environment.NewLine _
                & "Do you want to add a trusted location now?"
            objCustomDialog.Button1 = "Yes"
            objCustomDialog.Button2 = "No"
            If strProductHelpWebsite.Length > 0 Then
                objCustomDialog.Button3 = "Help"
            End If
            objCustomDialog.Checkbox = "Do not display this message again"
            objCustomDialog.CheckboxSelected = False

            ' Button1 (Yes) is the default, so pressing Enter adds the trusted location.
            objCustomDialog.DefaultDialogResult = CustomDialogResultEnum.Button1
            objCustomDialog.DialogWidth = 500
            objCustomDialog.DialogHeight = 175
            objCustomDialog.ShowInTaskbar = True

            'Show dialog
            Do
                ' Show blocks until a button is pressed. The loop then runs again only if the Help
                ' branch set bolShowForm to True.
                objCustomDialog.Show()

                ' Yes always marks the question as asked. No marks it only when the "do not
                ' display" checkbox is ticked. Example: No with the box clear leaves
                ' bolHasAskedTrustedLocaton False, so the dialog returns on the next non-silent
                ' call. A result that matches no Case leaves the variable False as declared.
                Select Case objCustomDialog.DialogResult
                    Case CustomDialogResultEnum.Button1
                        bolHasAskedTrustedLocaton = True
                        ExcelWrapper.AddTrustedLocation(strInstallationFolder)
                        bolShowForm = False
                    Case CustomDialogResultEnum.Button2
                        bolHasAskedTrustedLocaton = objCustomDialog.CheckboxSelected
                        bolShowForm = False
                    Case CustomDialogResultEnum.Button3
                        ' Button3 exists only when ProductHelpWebsite is non-empty, so this branch
                        ' is reached only with a usable help address.
                        WebBrowserWrapper.OpenUrl(strProductHelpWebsite & "HelpID:WARNING007")
                        bolShowForm = True
                End Select
            Loop While bolShowForm = True

            'Save
            objUserOptions.HasAskedTrustedLocaton = bolHasAskedTrustedLocaton
        End If

    End Sub
#End Region

#Region "Check: Installation Location Invalid"
    ''' <summary>
    ''' Convenience overload: checks the long-path form of the system folder. A True result means
    ''' the location is usable.
    ''' </summary>
    Public Shared Function CheckApplicationFolderLocationInvalid(ByVal bolSilent As Boolean) _
            As Boolean
        Return _
                CheckApplicationFolderLocationInvalid( _
                FileSystemWrapper.GetLongPathName(AppSpaceFileSystem.GetSystemFolder), bolSilent)
    End Function

    ''' <summary>
    ''' Returns True when the expanded installation path is under 260 characters and False when it
    ''' is 260 or longer. The error dialog appears only in the False case and only when not silent.
    ''' Example: a 259-character path returns True, and a 260-character one returns False.
    ''' </summary>
    Public Shared Function CheckApplicationFolderLocationInvalid( _
            ByVal strInstallationLocation As String, ByVal bolSilent As Boolean) As Boolean

        Dim objInitialisationOptions As InitialisationOptions
        Dim objCustomDialog As CustomDialog
        Dim strProductName As String
        Dim strProductHelpWebsite As String
        Dim strMessage As String
        Dim strHelpButton As String
        Dim bolShowForm As Boolean

        ' The path is expanded again here, so callers may pass a short 8.3-style path and the
        ' length test still applies to the full long form.
        Try

            'Get long path name
            strInstallationLocation = FileSystemWrapper.GetLongPathName(strInstallationLocation)

            'Check folder path
            If strInstallationLocation.Length >= 260 Then

                'Show error message if this is too long
                If bolSilent = False Then

                    'Get references
                    objInitialisationOptions = ActiveAppSpace.Singleton.InitialisationOptions

                    'Get messagebox form information
                    strProductName = objInitialisationOptions.ProductName
                    strProductHelpWebsite = objInitialisationOptions.ProductHelpWebsite
                    strMessage = "The installation location of " & strProductName & " is not valid as the installation path is too long. " & System.Environment.NewLine & System.Environment.NewLine
                    ' The help wording and the Help button are used only when a help website is
                    ' configured. Otherwise Button2 is set to an empty caption and the text points
                    ' only to the IT provider.
                    If strProductHelpWebsite.Length > 0 Then
                        strMessage = strMessage & "Click help for more information or contact your IT provider."
                        strHelpButton = "Help"
                    Else
                        strMessage = strMessage & "Contact your IT provider for more information."
                        strHelpButton = ""
                    End If

                    'Show form
                    objCustomDialog = New CustomDialog
                    objCustomDialog.Title = "Installation Location Invalid"
                    objCustomDialog.DialogText = strMessage
                    objCustomDialog.Button1 = "OK"
                    objCustomDialog.Button2 = strHelpButton
                    objCustomDialog.DialogWidth = 500
                    objCustomDialog.DialogHeight = 175
                    objCustomDialog.DefaultDialogResult = CustomDialogResultEnum.Button1
                    objCustomDialog.ShowErrorImage = True
                    objCustomDialog.ShowInTaskbar = True
                    objCustomDialog.AllowF1 = True

                    'Display dialog
                    Do
                        objCustomDialog.Show()

                        ' F1 is allowed, so CustomDialogResultEnum.Help can arrive even though the
                        ' button caption is Button2. Both open the SETUP002 help page and show the
                        ' dialog again. Every other result, including OK, ends the loop.
                        Select Case objCustomDialog.DialogResult
                            Case CustomDialogResultEnum.Button2, CustomDialogResultEnum.Help
                                WebBrowserWrapper.OpenUrl(strProductHelpWebsite & "HelpID:SETUP002")
                                bolShowForm = True
                            Case Else
                                bolShowForm = False
                        End Select
                    Loop While bolShowForm = True
                End If

                'Return false
                Return False
            Else
                'Return true
                Return True
            End If

            'Just return true
        Catch ex As Exception
            ' Any exception, for example from resolving the long path name, is treated as a valid
            ' location, so this check never blocks start-up on its own failure.
            Return True
        End Try

    End Function
#End Region

#Region "Check: Not Installed in Program Files Folders"
    ''' <summary>
    ''' Start-up overload: checks the running system folder and labels the dialog's main button
    ''' "Quit &lt;ProductShortName&gt;". Pressing it only returns False, and closing the application
    ''' is left to the caller.
    ''' </summary>
    Public Shared Function CheckInstalledInProgramFiles(ByVal bolSilent As Boolean) As Boolean
        Return CheckInstalledInProgramFiles(AppSpaceFileSystem.GetSystemFolder, bolSilent, True)
    End Function

    ''' <summary>
    ''' Overload for checking an arbitrary folder. The main button reads "Cancel" instead of a quit
    ''' caption.
    ''' </summary>
    Public Shared Function CheckInstalledInProgramFiles( _
            ByVal strSystemFolder As String, ByVal bolSilent As Boolean) As Boolean
        Return CheckInstalledInProgramFiles(strSystemFolder, bolSilent, False)
    End Function

    ''' <summary>
    ''' Returns False when strSystemFolder lies under either Program Files folder, because the
    ''' message says files could not be updated during Get Data there. When not silent, it shows a
    ''' dialog naming the matched folder before returning.
    ''' </summary>
    Private Shared Function CheckInstalledInProgramFiles( _
            ByVal strSystemFolder As String, ByVal bolSilent As Boolean, ByVal bolQuit As Boolean) _
            As Boolean

        Dim stProgramFilesFolders() As String

        Dim strProgramFilesFolder As String
        Dim strProgramFilesFolderUsed As String = ""
        Dim bolOK As Boolean = True

        'Get program files folder path
        On Error Resume Next
        ' Two slots are filled: the x86 folder first and the native Program Files folder second.
        ' Either may come back empty, for example when there is no separate x86 folder.
        ReDim stProgramFilesFolders(1)
        stProgramFilesFolders(0) = FileSystemWrapper.GetProgramFilesX86Folder
        stProgramFilesFolders(1) = FileSystemWrapper.GetProgramFilesFolder

        'Loop through checking if file paths result in a program files
        For Each strProgramFilesFolder In stProgramFilesFolders
            ' Empty entries are skipped, so a missing x86 folder never matches every path.
            If strProgramFilesFolder.Length > 0 Then
                ' A True result from IsSubFolderExact is treated as the folder lying inside that
                ' Program Files folder, and the folder is kept for the message.
                If FileSystemWrapper.IsSubFolderExact(strProgramFilesFolder, strSystemFolder) = True Then
                    strProgramFilesFolderUsed = strProgramFilesFolder
                    bolOK = False
                End If
            End If
            ' The loop stops at the first match, so when both entries hold the same path the x86
            ' entry is the one reported.
            If bolOK = False Then
                Exit For
            End If
        Next strProgramFilesFolder

        'Write
        If bolOK = False And bolSilent = False Then

            'init
            Dim objSystemOptions As InitialisationOptions = ActiveAppSpace.Singleton.InitialisationOptions
            Dim objCustomDialog As CustomDialog
            Dim strProductName As String = objSystemOptions.ProductName
            Dim strProductHelpWebsite As String = objSystemOptions.ProductHelpWebsite
            Dim strMessage As String
            Dim bolShowForm As Boolean

            'Write
            strMessage = _
                    strProductName & " cannot be installed in '" & strProgramFilesFolderUsed & _
                    "' as it will not be able to update files during Get Data if installed in that " & _
                    "location." & System.Environment.NewLine & System.Environment.NewLine
            If strProductHelpWebsite.Length > 0 Then
                strMessage = strMessage & "Please contact your IT Administrator or click Help for more information."
            Else
                strMessage = strMessage & "Please contact your IT Administrator for more information."
            End If

            'Display custom message dialog
            objCustomDialog = New CustomDialog
            objCustomDialog.Title = "Installation Folder Invalid"
            objCustomDialog.DialogText = strMessage
            ' bolQuit only changes the caption of Button1. Both captions lead to the same branch
            ' and the same False result.
            If bolQuit = True Then
                'Allow the user to cancel installation
                objCustomDialog.Button1 = "Quit " & objSystemOptions.ProductShortName
            Else
                objCustomDialog.Button1 = "Cancel"
            End If
            ' The Help button and F1 are enabled only when a help website exists. The check is
            ' repeated inside the loop because CustomDialogResultEnum.Help may still be raised.
            If strProductHelpWebsite.Length > 0 Then
                objCustomDialog.AllowF1 = True
                objCustomDialog.Button2 = "Help"
            End If

            objCustomDialog.ButtonWidth = 100
            objCustomDialog.DialogWidth = 600
            objCustomDialog.DialogHeight = 200
            objCustomDialog.DefaultDialogResult = CustomDialogResultEnum.Button1
            objCustomDialog.ShowInTaskbar = True

            'Show the form
            Do
                objCustomDialog.Show()

                ' Button1 ends the loop. Help results open SETUP004 when a website is set and show
                ' the dialog again.
                Select Case objCustomDialog.DialogResult
                    Case CustomDialogResultEnum.Button1
                        bolShowForm = False
                    Case CustomDialogResultEnum.Button2, CustomDialogResultEnum.Help
                        If strProductHelpWebsite.Length > 0 Then
                            WebBrowserWrapper.OpenUrl(strProductHelpWebsite & "HelpID:SETUP004")
                        End If
                        bolShowForm = True
                End Select
            Loop While bolShowForm = True
        End If

        'Return
        Return bolOK

    End Function
#End Region

#Region "Check: Workspace Database Valid"
    ''' <summary>
    ''' Makes sure an active workspace exists, offers to create or link its files when they are
    ''' missing, and then opens and closes the workspace database as a final test. It returns True
    ''' only when every stage that ran succeeded. In silent mode a missing workspace folder makes it
    ''' return False, with no prompt.
    ''' </summary>
    Public Shared Function CheckWorkspaceDatabaseValid(ByVal bolSilent As Boolean) As Boolean

        On Error Resume Next

        Dim objCustomDialog As CustomDialog

        Dim objWorkspaces As Workspaces
        Dim objWorkspace As Workspace
        Dim strWorkspacesProductHelp As String
        Dim objFolderBrowser As System.Windows.Forms.FolderBrowserDialog
        Dim strWorkspaceFolder As String
        Dim strWorkspaceUNCFolder As String
        Dim bolCreateNewWorkspace As Boolean
        Dim bolLinkToCopyOfWorkspace As Boolean
        Dim bolOK As Boolean = True

        'Check whether an active workspace is defined
        objWorkspaces = ActiveAppSpace.Singleton.Workspaces
        ' The collection is loaded on demand, so an empty collection is filled before
        ' ActiveWorkspace is read.
        If objWorkspaces.Count = 0 Then
            objWorkspaces.Populate(Nothing)
        End If
        objWorkspace = objWorkspaces.ActiveWorkspace
        ' With no active workspace the user is asked to choose one. Both references are read again
        ' afterwards so that later steps use whichever workspace the prompt left active.
        If objWorkspace Is Nothing Then
            bolOK = WorkspaceProcessor.PromptSelectActiveWorkspace(PromptSelectActiveWorkspaceModeEnum.Check, bolSilent, False)
            objWorkspaces = ActiveAppSpace.Singleton.Workspaces
            objWorkspace = objWorkspaces.ActiveWorkspace
        End If

        'Check whether the workspace exists
        If bolOK = True Then
            ' bolCreateNewWorkspace starts as "files are missing". From here on it drives whether
            ' the replacement dialog is shown.
            strWorkspaceFolder = WorkspaceFileSystem.GetActiveWorkspaceFolder
            If WorkspaceProcessor.WorkspaceFilesExists(strWorkspaceFolder) = False Then
                bolCreateNewWorkspace = True
            Else
                bolCreateNewWorkspace = False
            End If
        End If

        'Show the form for replacing the workspace
        If bolCreateNewWorkspace = True Then
            ' The replacement dialog needs the user, so in silent mode a missing workspace simply
            ' fails the check.
            If bolSilent = False Then

                'Init
                strWorkspacesProductHelp = ActiveAppSpace.Singleton.InitialisationOptions.ProductHelpWebsite

                'Display customized dialog which lets the user ignore this message
                objCustomDialog = New CustomDialog
                objCustomDialog.Title = "Workspace not found"
                objCustomDialog.DialogText = "The workspace could not be found." & _
                        System.Environment.NewLine & System.Environment.NewLine & _
                        "Do you want to create the workspace now or link to an existing one?"
                objCustomDialog.Button1 = "Create"
                objCustomDialog.Button2 = "Link to Existing"
                objCustomDialog.Button3 = "Cancel"
                If strWorkspacesProductHelp.Length > 0 Then
                    objCustomDialog.AllowF1 = True
                    objCustomDialog.Button4 = "Help"
                End If
                objCustomDialog.DialogWidth = 550
                objCustomDialog.DialogHeight = 200
                objCustomDialog.ButtonWidth = 100
                objCustomDialog.ButtonWidth3 = 75
                objCustomDialog.ButtonWidth4 = 75

                Dim bolShowForm As Boolean
                Do
                    ' The flag is reset on every pass, so only the Help branch keeps the dialog
                    ' open.
                    bolShowForm = False
                    objCustomDialog.Show()

                    Select Case objCustomDialog.DialogResult
                        Case CustomDialogResultEnum.Button1
                            bolCreateNewWorkspace = True
                            bolLinkToCopyOfWorkspace = False
                            bolOK = True
                        Case CustomDialogResultEnum.Button2
                            'Determine folder of existing workspace
                            objFolderBrowser = New System.Windows.Forms.FolderBrowserDialog
                            objFolderBrowser.Description = "Select Folder to store Workspace"
                            objFolderBrowser.ShowNewFolderButton = True
                            objFolderBrowser.SelectedPath = WorkspaceFileSystem.GetWorkspacesFolder
                            ' The browser starts in the workspaces folder. Cancelling it produces
                            ' an empty folder, which fails the check further down.
                            If objFolderBrowser.ShowDialog = Windows.Forms.DialogResult.OK Then
                                strWorkspaceFolder = objFolderBrowser.SelectedPath
                            Else
                                strWorkspaceFolder = ""
                            End If

                            'Save as
                            bolCreateNewWorkspace = False
                            bolLinkToCopyOfWorkspace = True
                            bolOK = True
                            bolShowForm = False
                            ' Outcomes of "Link to Existing": a folder holding workspace files
                            ' links to it; a folder without them asks whether to create a new
                            ' workspace there; an empty selection returns False. Example: choosing
                            ' an empty folder and answering Yes leaves both
                            ' bolLinkToCopyOfWorkspace and bolCreateNewWorkspace True. The
                            ' workspace is then pointed at that folder and its data warehouses are
                            ' installed there.
                            If strWorkspaceFolder.Length > 0 Then
                                If WorkspaceProcessor.WorkspaceFilesExists(strWorkspaceFolder) = False Then
                                    bolCreateNewWorkspace = MessageBox.Show( _
                                            "The folder selected does not contain a workspace." & System.Environment.NewLine & System.Environment.NewLine & "Do you want to create a new workspace instead?", _
                                            "Workspace Does Not Exist", _
                                            MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes
                                    If bolCreateNewWorkspace = False Then
                                        bolOK = False
                                        strWorkspaceFolder = ""
                                    End If
                                End If
                            Else
                                bolOK = False
                            End If
                        ' Cancel clears both actions and fails the check without changing the
                        ' workspace.
                        Case CustomDialogResultEnum.Button3
                            bolCreateNewWorkspace = False
                            bolLinkToCopyOfWorkspace = False
                            bolShowForm = False
                            bolOK = False
                        ' Help, as a button or through F1, opens Workspace003 when a website is
                        ' set and shows the dialog again.
                        Case CustomDialogResultEnum.Button4, CustomDialogResultEnum.Help
                            If strWorkspacesProductHelp.Length > 0 Then
                                WebBrowserWrapper.OpenUrl(strWorkspacesProductHelp & "HelpID:Workspace003")
                            End If
                            bolShowForm = True
                    End Select
                Loop While bolShowForm = True

                'Update workspace to point to the user selected workspace
                If bolOK = True And bolLinkToCopyOfWorkspace = True Then
                    ' The UNC form of the chosen folder is resolved, both paths are passed to
                    ' ParseWorkspaceFolder, and then both are stored on the workspace and saved.
                    ' This happens before creation, so creation uses the new path.
                    strWorkspaceUNCFolder = FileSystemWrapper.GetUNCPath(strWorkspaceFolder)
                    WorkspaceProcessor.ParseWorkspaceFolder(strWorkspaceFolder, strWorkspaceUNCFolder)
                    objWorkspace.WorkspacePath = strWorkspaceFolder
                    objWorkspace.WorkspaceUNCPath = strWorkspaceUNCFolder
                    objWorkspaces.Save(objWorkspace)
                End If

                'Create the workspace
                If bolOK = True Then
                    ' Creation uninstalls any data warehouses first and then installs them for the
                    ' workspace. With Create (Button1) this targets the workspace's current path.
                    If bolCreateNewWorkspace = True Then
                        WorkspaceProcessor.UninstallDataWarehouses(objWorkspace)
                        WorkspaceProcessor.InstallDataWarehouses(objWorkspace, True, Nothing, bolSilent)
                    End If
                End If
            Else
                bolOK = False
            End If
        End If

        'Check whether the workspace database is valid
        If bolOK = True Then
            ' The folder is read again because linking may have changed it. The database test runs
            ' only when workspace files are now present. If they are still absent, bolOK stays
            ' True.
            strWorkspaceFolder = WorkspaceFileSystem.GetActiveWorkspaceFolder
            If WorkspaceProcessor.WorkspaceFilesExists(strWorkspaceFolder) = True Then

                'Check database available
                Dim objWorkspaceDatabase As WorkspaceDatabase = WorkspaceDatabase.Singleton
                Dim objErrors As ADODB.Errors = Nothing
                ' OpenConnection's Boolean becomes the result of the whole check. The connection
                ' is closed straight away because only the ability to open it matters here.
                bolOK = objWorkspaceDatabase.OpenConnection(objErrors)
                objWorkspaceDatabase.CloseConnection()
                objWorkspaceDatabase = Nothing
                If bolOK = False And bolSilent = False Then
                    MessageBox.Show( _
                            "The workspace database may be corrupt." & System.Environment.NewLine & System.Environment.NewLine & "Please contact " & ActiveAppSpace.Singleton.InitialisationOptions.ProductCompanyName & " for further information.", _
                            "Corrupt Workspace Database", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

            End If
        End If

        'Return
        Return bolOK
    End Function
#End Region

#Region "Check: Get Data Conversion Algorithm (for GetData)"
    ''' <summary>
    ''' Decides, during Get Data, whether the conversion algorithm should run. The prompt is offered
    ''' only when the licence allows the algorithm, the workspace has not enabled it, the user has
    ''' not suppressed the prompt, and at least one GALTAREXFile data file and one MYOB required
    ''' table exist. Progress text and elapsed time are reported through objEvents when it is
    ''' supplied.
    ''' </summary>
    Public Shared Function CheckGetDataConversionAlgorithmEnabled_GetData( _
            ByVal objEvents As ScrollingProgressEvents, _
            ByVal bolSilent As Boolean) As Boolean

        Dim objAppSpace As ActiveAppSpace
        Dim objDataFiles As DataFiles
        Dim objRequiredTables As RequiredTables

        Dim objSystemOptions As SystemOptions
        Dim objWorkspaceOptions As WorkspaceOptions
        Dim bolUseGetDataConversionAlgorithm As Boolean
        Dim bolEnableGetDataConversionAlgorithm As Boolean
        Dim bolGetData_EnableGetDataConversion_DoNotDisplay As Boolean
        Dim bolHasGALTAREXAccountRightLiveFiles As Boolean
        Dim bolHasGALTAREXAccountRightLiveTables As Boolean
        Dim objPerformanceTimer As PerformanceTimer
        Dim bolReturn As Boolean

        Try

            'Get references
            objAppSpace = ActiveAppSpace.Singleton
            ' Licensing options come from the app space, while data files, required tables,
            ' workspace options and the suppression flag come from the active workspace.
            With ActiveWorkspace.Singleton
                objDataFiles = .DataFiles
                objSystemOptions = objAppSpace.Licensing.EffectiveLicensingOptions
                objRequiredTables = .RequiredTables
                objWorkspaceOptions = .WorkspaceOptions
                With .UserOptions
                    bolGetData_EnableGetDataConversion_DoNotDisplay = .GetData_EnableGetDataConversion_DoNotDisplay
                End With
            End With

            'Get the relevant options
            bolUseGetDataConversionAlgorithm = objSystemOptions.UseGetDataConversionAlgorithm
            bolEnableGetDataConversionAlgorithm = objWorkspaceOptions.EnableGetDataConversionAlgorithm

            'Initialise boolean variables
            bolHasGALTAREXAccountRightLiveFiles = False
            bolHasGALTAREXAccountRightLiveTables = False

            'Write message
            If bolUseGetDataConversionAlgorithm = True Then
                ' The timer and progress messages exist only when the licence allows the
                ' algorithm. The same condition guards the closing block, so objPerformanceTimer
                ' is always set before it is read.
                objPerformanceTimer = New PerformanceTimer
                objPerformanceTimer.CacheStartTime()

                If objEvents Is Nothing = False Then
                    objEvents.AddProgressTextEvent.FireEvent("Checking MYOB Account Right Live conversion algorithm ... ")
                End If

                'If not enabled and is not disabled, check whether there are any MYOB Account
                'Right Live files
                If bolUseGetDataConversionAlgorithm = True And bolEnableGetDataConversionAlgorithm = False And bolGetData_EnableGetDataConversion_DoNotDisplay = False Then

                    'Return if has at least one MYOB Account Right Live file to be read
                    For Each objDataFile As DataFile In objDataFiles
                        ' The scan stops at the first GALTAREXFile, because one file is enough.
                        If objDataFile.DataFileType.DataFileTypeID = DataFileTypeEnum.GALTAREXFile Then
                            bolHasGALTAREXAccountRightLiveFiles = True
                        End If
                        If bolHasGALTAREXAccountRightLiveFiles = True Then
                            Exit For
                        End If
                    Next objDataFile

                    'If have MYOB Account Right Live files (which improves performance
                    'comparing loop speed), determine whether there also active MYOB Account Right
                    'Live tables. If all MYOB Account Right Live files are disabled there is no need
                    'to enable as CalculatedFields will be duplicated

                    If bolHasGALTAREXAccountRightLiveFiles = True Then

                        'Populate tables
                        If objRequiredTables.AllCount = 0 Then
                            ' Required tables are populated only when empty, so an already loaded
                            ' list is reused.
                            objRequiredTables.Populate()
                        End If

                        'Check whether there are MYOB tables
                        For Each objRequiredTable As Table In objRequiredTables.DirectEnumerable
                            ' Tables are looked for only when such a file exists, since table
                            ' population is the costlier step.
                            If objRequiredTable.IsMYOBTable = True Then
                                bolHasGALTAREXAccountRightLiveTables = True
                            End If
                            If bolHasGALTAREXAccountRightLiveTables = True Then
                                Exit For
                            End If
                        Next objRequiredTable

                    End If

                End If
            End If

            'Check whether the Get Data Conversion Algorithm is not enabled and should be enabled
            If bolUseGetDataConversionAlgorithm = True And bolEnableGetDataConversionAlgorithm = False And bolHasGALTAREXAccountRightLiveFiles = True And bolHasGALTAREXAccountRightLiveTables = True Then
                ' Example: licence True, workspace False, file and table found: the user is asked,
                ' and the answer decides. Licence True, workspace False, prompt suppressed: no
                ' scan runs, both found flags stay False, and the else branch returns False.
                bolReturn = CheckGetDataConversionAlgorithmEnabled(bolSilent)
            Else
                ' Outside the prompt case, the result is simply "licensed and enabled".
                bolReturn = bolUseGetDataConversionAlgorithm And bolEnableGetDataConversionAlgorithm
            End If

            'Write message
            If bolUseGetDataConversionAlgorithm = True Then
                ' The closing progress line always reports success and then the tab-separated
                ' running time.
                objPerformanceTimer.CacheCurrentTime()
                If objEvents Is Nothing = False Then
                    objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(True)
                    objEvents.AppendProgressTextEvent.FireEvent(vbTab & objPerformanceTimer.GetRunningTimeString)
                End If
            End If

        Catch ex As Exception
            ' Any exception lets Get Data use the algorithm rather than abort.
            bolReturn = True
        End Try

        'Return
        Return bolReturn

    End Function
#End Region

#Region "Check: Get Data Conversion Algorithm"
    ''' <summary>
    ''' Returns whether the conversion algorithm is on after the check. If it is already enabled it
    ''' returns True without a dialog, and if the licence lacks it the Boolean keeps its default of
    ''' False. Yes writes the option to the workspace database. No with the checkbox ticked stores
    ''' the user's suppression flag.
    ''' </summary>
    Public Shared Function CheckGetDataConversionAlgorithmEnabled(ByVal bolSilent As Boolean) _
            As Boolean

        Dim objAppSpace As ActiveAppSpace
        Dim objInitialisationOptions As InitialisationOptions

        Dim objCustomDialog As CustomDialog
        Dim objWorkspaceOptions As WorkspaceOptions
        Dim objUserOptions As UserOptions

        Dim strProductHelpWebsite As String

        Dim bolShowForm As Boolean
        Dim bolEnableGetDataConversionAlgorithm As Boolean

        Try

            'Get references
            objAppSpace = ActiveAppSpace.Singleton
            With ActiveWorkspace.Singleton
                objInitialisationOptions = objAppSpace.InitialisationOptions
                objWorkspaceOptions = .WorkspaceOptions
                objUserOptions = .UserOptions
            End With

            ' Nothing is asked or enabled unless the effective licence includes the algorithm.
            If objAppSpace.Licensing.EffectiveLicensingOptions.UseGetDataConversionAlgorithm = True Then

                bolEnableGetDataConversionAlgorithm = objWorkspaceOptions.EnableGetDataConversionAlgorithm
                ' The dialog appears only when the option is off, the call is not silent, and the
                ' user has not chosen "do not display".
                If bolEnableGetDataConversionAlgorithm = False And _
                        bolSilent = False AndAlso _
                        objUserOptions.GetData_EnableGetDataConversion_DoNotDisplay = False Then

                    'Get options
                    strProductHelpWebsite = objInitialisationOptions.ProductHelpWebsite

                    'Show dialog
                    objCustomDialog = New CustomDialog
                    objCustomDialog.Title = "Enable Get Data Conversion Algorithm"
                    objCustomDialog.DialogText = "The Get Data Conversion Algorithm which converts MYOB AccountRight Live data to the MYOB Classic table format is not currently enabled. " _
                            & System.Environment.NewLine & System.Environment.NewLine _
                            & "Do you want to enable it now ?"
                    objCustomDialog.Button1 = "Yes"
                    objCustomDialog.Button2 = "No"
                    objCustomDialog.Checkbox = "Do not display this message again"
                    If strProductHelpWebsite.Length > 0 Then
                        objCustomDialog.Button3 = "Help"
                    End If
                    objCustomDialog.DialogWidth = 550
                    objCustomDialog.DialogHeight = 200
                    objCustomDialog.ButtonWidth = 85
                    objCustomDialog.ShowInTaskbar = True

                    'Display form
                    Do
                        objCustomDialog.Show()

                        Select Case objCustomDialog.DialogResult
                            Case CustomDialogResultEnum.Button1
                                ' Enabling writes to the workspace database through
                                ' WriteToDatabaseSingleBoolean and sets the local result to True.
                                objWorkspaceOptions.WriteToDatabaseSingleBoolean(WorkspaceOptionEnum.EnableGetDataConversionAlgorithm, True)
                                bolEnableGetDataConversionAlgorithm = True
                                bolShowForm = False
                            Case CustomDialogResultEnum.Button2
                                ' The checkbox value is written every time No is pressed, so an
                                ' unticked box also clears an earlier True.
                                objUserOptions.GetData_EnableGetDataConversion_DoNotDisplay = objCustomDialog.CheckboxSelected
                                bolEnableGetDataConversionAlgorithm = False
                                bolShowForm = False
                            Case CustomDialogResultEnum.Button3
                                WebBrowserWrapper.OpenUrl(strProductHelpWebsite & "HelpID:GetData003")
                                bolShowForm = True
                        End Select
                    Loop While bolShowForm = True
                End If

            End If

        Catch ex As Exception
            ' An exception reports the algorithm as enabled.
            bolEnableGetDataConversionAlgorithm = True
        End Try

        'Return
        Return bolEnableGetDataConversionAlgorithm

    End Function
#End Region

#Region "Check: Data Files Raised with Later Version of GALTAREX"
    ''' <summary>
    ''' Warns when a data file's version is lower than the latest version that GALTAREXProcessor
    ''' reports. It returns False only when the user presses Cancel, or leaves the dialog by another
    ''' route, after an older file is found. Classic client-lib connections are never compared.
    ''' </summary>
    Public Shared Function CheckDataFileGALTAREXVersion_WarnNewerFiles( _
            ByVal objGALTAREXProcessor As GALTAREXProcessor, _
            ByVal objDataFile As DataFile, _
            ByVal bolSilent As Boolean, _
            Optional ByVal objEvents As ScrollingProgressEvents = Nothing) _
            As Boolean

        'Init
        Dim strMYOB As String = ""
        Dim strGALTAREXLatest As String = ""
        Dim objCustomDialog As CustomDialog
        Dim objUserOptions As UserOptions = Nothing
        Dim bolOK As Boolean
        Dim bolDisplayWarning As Boolean

        'If not MYOB Account Right Classic file check the MYOB Account Right Classic version numbers
        If objDataFile.GALTAREXConnectionType.Value <> GALTAREXConnectionTypeEnum.GALTAREXClassicClientLibFile Then

            'Get references
            objUserOptions = ActiveWorkspace.Singleton.UserOptions

            'Get version strings of the latest and the data file
            objGALTAREXProcessor.RetrieveLatestVersionNumber(strGALTAREXLatest)
            ' The file counts as older when both version strings are non-empty and
            ' CompareVersionString(file, latest) is negative. The same ordering is read in
            ' CheckForUpgrade, where a result of 0 or less means "not newer". An empty string on
            ' either side skips the warning.
            strMYOB = objDataFile.DataFileVersionNumber

            'Comparison
            If strGALTAREXLatest.Length > 0 AndAlso strMYOB.Length > 0 AndAlso ValidationWrapper.CompareVersionString(strMYOB, strGALTAREXLatest) < 0 Then
                bolOK = False
            Else
                bolOK = True
            End If

            ' This flag is set only in the non-classic branch; in the classic branch bolOK is
            ' True, so the flag is never read there.
            bolDisplayWarning = Not objUserOptions.NewerGALTAREXDataFileVersionWarningForm_DoNotDisplay

        Else
            bolOK = True
        End If

        'Display if turned on
        If bolOK = False Then
            ' Silent calls and suppressed warnings let Get Data continue with True, but the
            ' progress message below is still added.
            If bolSilent = False And bolDisplayWarning = True Then
                objCustomDialog = New CustomDialog
                objCustomDialog.Title = "Newer MYOB Data Files Detected"
                objCustomDialog.DialogText = _
                        "The " & objDataFile.DataFileName & " data file may be old (" & strMYOB & ") as there are files that use a more recent version of MYOB (" & strGALTAREXLatest & ")." _
                        & System.Environment.NewLine & System.Environment.NewLine & "Do you want to continue getting data?"
                objCustomDialog.Button1 = "Continue"
                objCustomDialog.Button2 = "Cancel"
                objCustomDialog.CheckboxSelected = False
                objCustomDialog.Checkbox = "Do not display again"
                objCustomDialog.ShowErrorImage = False
                objCustomDialog.ShowInTaskbar = True
                objCustomDialog.DialogWidth = 550
                objCustomDialog.DialogHeight = 225
                objCustomDialog.ButtonWidth = 90
                objCustomDialog.Show()
                ' Continue stores the checkbox state either way, so ticking it suppresses the
                ' warning and leaving it clear turns the warning back on.
                Select Case objCustomDialog.DialogResult
                    Case CustomDialogResultEnum.Button1
                        bolOK = True
                        If objCustomDialog.CheckboxSelected = True Then
                            objUserOptions.NewerGALTAREXDataFileVersionWarningForm_DoNotDisplay = True
                        Else
                            objUserOptions.NewerGALTAREXDataFileVersionWarningForm_DoNotDisplay = False
                        End If
                    Case CustomDialogResultEnum.Button2
                        bolOK = False
                End Select
            Else
                bolOK = True
            End If
            ' The progress line is added whenever an older file is found, whatever the user chose.
            If objEvents Is Nothing = False Then
                objEvents.AddProgressTextEvent.FireEvent("The data file may be old (" & strMYOB & ") as there are files that use a more recent version of MYOB (" & strGALTAREXLatest & ").")
            End If
        Else
            bolOK = True
        End If

        'Return
        Return bolOK
    End Function

#End Region

#Region "Upgrade"
    ''' <summary>
    ''' Fetches the latest version string from the configured check URL and compares it with the
    ''' installed ProductVersion. Both the check URL and the download website must be set, or no
    ''' request is made. When not silent and a newer version is available, it offers to open the
    ''' download website and close the product. When silent, it returns True for "upgrade available"
    ''' without acting.
    ''' </summary>
    Public Shared Function CheckForUpgrade(ByVal bolSilent As Boolean) As Boolean

        Dim objWebResponse As System.Net.WebResponse = Nothing
        Dim objWebStream As IO.Stream = Nothing
        Dim objWebStreamReader As IO.StreamReader = Nothing
        Dim strInstalledVersion As String = ""
        Dim strLatestVersion As String = ""
        Dim strProductName As String = ""
        Dim strUpgradeWebsite As String = ""
        Dim strURL As String = ""
        Dim intComparisonValue As Integer = 0
        Dim bolUpgrade As Boolean = False
        Dim bolCheckAttempted As Boolean = False
        Dim bolErrors As Boolean = False
        Dim objSystemOptions As ActiveAppSpace = Nothing

        Try

            'Get references
            objSystemOptions = ActiveAppSpace.Singleton
            With objSystemOptions.InitialisationOptions
                strInstalledVersion = .ProductVersion
                strProductName = .ProductName
                strURL = .ProductCheckLatestVersionWebsite
                strUpgradeWebsite = .ProductDownloadLatestVersionWebsite
            End With

            'Create an HTTP request for the latest version in the latest version variable
            If strURL.Length > 0 AndAlso strUpgradeWebsite.Length > 0 Then

                'Create a web request
                Dim objWebRequest As System.Net.WebRequest = System.Net.WebRequest.Create(strURL)
                objWebRequest.Method = "GET"
                ' A 10000 ms timeout caps the wait at ten seconds, so an unreachable server leads
                ' to the error branch instead of hanging the UI.
                objWebRequest.Timeout = 10000
                objWebRequest.AuthenticationLevel = Net.Security.AuthenticationLevel.None
                objWebResponse = objWebRequest.GetResponse
                objWebStream = objWebResponse.GetResponseStream
                objWebStreamReader = New IO.StreamReader(objWebStream)
                ' The whole response body, trimmed of surrounding whitespace, is taken as the
                ' version string. A positive comparison result means the published version is
                ' newer.
                strLatestVersion = objWebStreamReader.ReadToEnd.Trim

                'Get the comparison value (actually works out whether the text file contains
                'the latest version of the software
                intComparisonValue = ValidationWrapper.CompareVersionString(strLatestVersion, strInstalledVersion)

                'Done a productive check
                bolCheckAttempted = True

            Else

                'Not done a productive check
                bolCheckAttempted = False
                bolUpgrade = False

            End If

            'Return if there has been an error during those definitions
        Catch ex As Exception
            ' Any failure while building the request, reading the response or comparing versions
            ' lands here and is reported by the Select below.
            bolErrors = True
        Finally

            'Tidy up and web requests
            If objWebStreamReader Is Nothing = False Then
                ' The reader, the stream and the response are closed in that order. Each is
                ' checked for Nothing because an exception may come before they are assigned.
                objWebStreamReader.Close()
            End If
            If objWebStream Is Nothing = False Then
                objWebStream.Close()
            End If
            If objWebResponse Is Nothing = False Then
                objWebResponse.Close()
            End If

        End Try

        ' Select Case True takes the first case that holds, so the order decides the result:
        ' errors, then "no check possible", then "not newer", then the interactive prompt, then
        ' the silent True.
        Select Case True

            'Check
            Case bolErrors = True
                If bolSilent = False Then
                    MessageBox.Show( _
                            "Errors occurred checking for upgrades.", "Errors occurred checking for upgrades", _
                            MessageBoxButtons.OK)
                End If
                bolUpgrade = False

            Case bolCheckAttempted = False
                If bolSilent = False Then
                    MessageBox.Show( _
                            strProductName & " does not have the ability to check for upgrades.", "Cannot check for upgrades of " & strProductName, _
                            MessageBoxButtons.OK)
                End If
                bolUpgrade = False

            ' A comparison of 0 means the same version and a negative value means an older
            ' published version. Both return False.
            Case intComparisonValue <= 0
                If bolSilent = False Then
                    MessageBox.Show( _
                            "You are currently using the latest version of " & strProductName & "(" & strLatestVersion & ").", "Latest version of " & strProductName, _
                            MessageBoxButtons.OK)
                End If
                bolUpgrade = False

            Case bolSilent = False
                bolUpgrade = MessageBox.Show( _
                        "A new version of " & strProductName & " is available to download (" & strLatestVersion & ")." _
                        & System.Environment.NewLine & System.Environment.NewLine & "Do you want to close " & strProductName & " and download the upgrade now?", _
                        "Download " & strProductName & "?", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes
                If bolUpgrade = True Then
                    ' The current system folder is stored as the registry UpgradePath before the
                    ' browser opens and the process closes.
                    objSystemOptions.RegistryOptions.UpgradePath = AppSpaceFileSystem.GetSystemFolder
                    WebBrowserWrapper.OpenUrl(strUpgradeWebsite)
                    CloseProcess.Close(True)
                End If

            Case Else
                bolUpgrade = True

        End Select

        'Return result
        Return bolUpgrade
    End Function
#End Region

#Region "Check Turn on Cash Flow (Generic Control)"
    ''' <summary>
    ''' Makes sure cash flow can be used. With no cash-flow licence it always shows an error and
    ''' returns False. With a licence and cash flow enabled it returns True. With cash flow disabled
    ''' it asks, and Yes clears DisableCashFlow both in memory and in the workspace database. This
    ''' check has no silent mode.
    ''' </summary>
    Public Shared Function CheckTurnOnCashFlow() As Boolean

        Dim objSystemOptions As SystemOptions
        Dim objInitialisationOptions As InitialisationOptions = ActiveAppSpace.Singleton.InitialisationOptions
        Dim bolOK As Boolean

        objSystemOptions = ActiveAppSpace.Singleton.Licensing.EffectiveLicensingOptions
        Dim objWorkspaceOptions As WorkspaceOptions = ActiveWorkspace.Singleton.WorkspaceOptions

        'Check license
        bolOK = objSystemOptions.UseCashFlowBasic = True Or objSystemOptions.UseCashFlowAdvanced = True
        If bolOK = True Then

            'Check whether cash flow is turned on
            bolOK = objWorkspaceOptions.DisableCashFlow = True
            ' At this point bolOK means "cash flow is disabled", so the question is asked only in
            ' that case. Otherwise the else branch resets the result to True.
            If bolOK = True Then

                'We have a license to use cash flow but it is turned off
                bolOK = MessageBox.Show( _
                        "The Cash Flow functionality is currently disabled. It must be enabled before continuing. " _
                        & System.Environment.NewLine & System.Environment.NewLine & "Do you want to enable it now?", _
                        "Turn on Cash Flows", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes
                If bolOK = True Then
                    objWorkspaceOptions.DisableCashFlow = False
                    ' The in-memory option and the stored option are both updated, so this session
                    ' and later ones agree.
                    objWorkspaceOptions.WriteToDatabaseSingleBoolean(WorkspaceOptionEnum.DisableCashFlow, False)
                End If
            Else
                bolOK = True
            End If

        Else

            'Show notice that has operation has not been completed
            MessageBox.Show( _
                    "You are not licensed to use this functionality. Please contact " & objInitialisationOptions.ProductCompanyName & " for more information.", 
                    "Note", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        'Return result
        Return bolOK
    End Function
#End Region

#Region "Check: API Application"
    ''' <summary>
    ''' Checks whether the application URL check will take place kby browser.
    ''' </summary>
    ''' <param name="objDataFile">The data file this occurs for, required if strURL is blank.</param>
    ''' <param name="strURL">Given URL to check or blank for a generated URL.</param>
    ''' <param name="bolSilent">Whether an error message will be displayed if an application URL cannot be 
    ''' created.</param>
    ''' <returns>Whether the test is to continue.</returns>
    Public Shared Function CheckMYOXAPI( _
            ByVal objDataFile As DataFile, _
            ByVal strURL As String, _
            ByVal bolSilent As Boolean) _
            As Boolean

        'Check whether a URL has been provided
        Select Case objDataFile.GALTAREXConnectionType.Value
            Case GALTAREXConnectionTypeEnum.GALTAREXAccountRightLiveLocal
                If strURL.Length = 0 Then
                    If objDataFile.PortNumber = 0 Then
                        If bolSilent = False Then
                            MessageBox.Show( _
                                    "The port number for the server hosting your MYOB AccountRight " & _
                                    "Live API is required.", _
                                    "Testing MYOB AccountRight Live API", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    Else
                        strURL = "http://localhost:" & CStr(objDataFile.PortNumber) & "/AccountRight"
                    End If
                End If
            ' A remote connection needs both a server name and a non-zero port. The server is
            ' tested first, so a missing server is reported even when the port is also 0.
            Case GALTAREXConnectionTypeEnum.GALTAREXAccountRightLiveRemote
                If strURL.Length = 0 Then
                    If objDataFile.ServerName.Length = 0 Then
                        If bolSilent = False Then
                            MessageBox.Show(
                                    "The server hosting your MYOB AccountRight Live API is required.", _
                                    "Testing MYOB AccountRight Live API", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    ElseIf objDataFile.PortNumber = 0 Then
                        If bolSilent = False Then
                            MessageBox.Show(
                                    "The port number for the server hosting your MYOB AccountRight " & _
                                    "Live API is required.", _
                                    "Testing MYOB AccountRight Live API", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    Else
                        ' The remote URL already carries api-version, so the version check below
                        ' adds nothing to it.
                        strURL = _
                                "http://" & objDataFile.ServerName & ":" & CStr(objDataFile.PortNumber) & "/AccountRight?api-version=v2"
                    End If
                End If
            ' Classic client-lib files build no URL. Only a URL passed in by the caller can
            ' continue.
            Case GALTAREXConnectionTypeEnum.GALTAREXClassicClientLibFile

            ' Cloud files always clear the URL, including one passed in, so this path always
            ' returns False.
            Case GALTAREXConnectionTypeEnum.GALTAREXAcccountRightLiveCloudData
                If bolSilent = False Then
                    MessageBox.Show(
                            "Cannnot test the MYOB AccountRight Live API via your web browser if your data file is in the cloud.", _
                            "Testing MYOB AccountRight Live API", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                strURL = ""
        End Select

        'Finished if no URL
        If strUrl.Length > 0 Then

            'Check version
            If strUrl.ToLower.Contains("api-version=") = False Then
                ' strUrl and strURL are the same variable, because VB names are not
                ' case-sensitive. An existing query string gets "&api-version=v2" and a URL
                ' without one gets "?api-version=v2". A URL that already names any api-version is
                ' left unchanged.
                If strURL.Contains("?") = True Then
                    strUrl &= "&api-version=v2"
                Else
                    strUrl &= "?api-version=v2"
                End If
            End If

            'Load if requiring
            If bolSilent = False Then
                ' The URL opens in the browser only for interactive calls, which is the only route
                ' that returns True. A silent call with a valid URL falls through to the final
                ' False.
                WebBrowserWrapper.OpenUrl(strUrl)
                Return True
            End If

        Else
            Return False
        End If

        Return False

    End Function
#End Region

#Region "CheckInternetExplorer"
    ''' <summary>
    ''' Tests whether an Internet Explorer automation instance can be created, either always when
    ''' bolMandatory is True or only when some data file already read into the data warehouses is a
    ''' GALTAREXFile with a cloud connection. Failure with the user present offers Continue or
    ''' Cancel. Failure in silent mode returns True.
    ''' </summary>
    Public Shared Function CheckInternetExplorerAvailable( _
            ByVal bolMandatory As Boolean, _
            ByVal bolSilent As Boolean) As Boolean

        On Error Resume Next
        Dim objDataFiles As DataFiles = ActiveWorkspace.Singleton.DataFiles
        Dim objDataFile As DataFile
        Dim objInitialisationOptions As InitialisationOptions = ActiveAppSpace.Singleton.InitialisationOptions
        Dim objCustomDialog As CustomDialog
        Dim objInternetExplorer As InternetExplorerWrapper
        Dim strProductHelpWebsite As String = objInitialisationOptions.ProductHelpWebsite
        Dim bolUseMYX As Boolean
        Dim bolShowForm As Boolean
        Dim bolOK As Boolean

        'Check whether there is a MYOB linked database (else no need for any check)
        If bolMandatory = True Then
            bolUseMYX = True
        Else
            bolUseMYX = False
            ' Every file is checked without an early exit, and bolUseMYX becomes True if any file
            ' matches.
            For Each objDataFile In objDataFiles
                If objDataFile.GetDataState.IsReadIntoDataWarehouses Then
                    If objDataFile.DataFileType.DataFileTypeID = DataFileTypeEnum.GALTAREXFile AndAlso objDataFile.GALTAREXConnectionType.Value = GALTAREXConnectionTypeEnum.GALTAREXAcccountRightLiveCloudData Then
                        bolUseMYX = True
                    End If
                End If
            Next objDataFile
        End If

        'Check whether Internet Explorer is available
        If bolUseMYX = True Then
            ' A test instance is created, Created is read as the result, and the instance is quit
            ' and released so that no browser process is left behind.
            objInternetExplorer = New InternetExplorerWrapper(False)
            bolOK = objInternetExplorer.Created
            objInternetExplorer.Quit()
            objInternetExplorer.Release()
        Else
            bolOK = True
        End If

        'If no Internet Explorer available show warning and ask if the user 
        'wants to continue
        If bolOK = False Then

            If bolSilent = False Then
                objCustomDialog = New CustomDialog
                objCustomDialog.Title = "Internet Explorer Not Available"
                objCustomDialog.DialogText = _
                    "Errors occurred creating Internet Explorer." _
                    & System.Environment.NewLine & System.Environment.NewLine _
                    & objInitialisationOptions.ProductName & " requires Internet Explorer in order to download data from MYOB AccountRight Live."
                objCustomDialog.Button1 = "Continue"
                objCustomDialog.Button2 = "Cancel"
                If strProductHelpWebsite.Length > 0 Then
                    ' Help sits on Button5 here. F1 raises CustomDialogResultEnum.Help, and that
                    ' result is handled in the same branch.
                    objCustomDialog.Button5 = "Help"
                End If
                objCustomDialog.ShowErrorImage = True
                objCustomDialog.ShowInTaskbar = True
                objCustomDialog.AllowF1 = True
                objCustomDialog.DialogWidth = 500
                objCustomDialog.DialogHeight = 200
                objCustomDialog.ButtonWidth = 90
                Do
                    objCustomDialog.Show()
                    Select Case objCustomDialog.DialogResult
                        Case CustomDialogResultEnum.Button1
                            bolOK = True
                            bolShowForm = False
                        Case CustomDialogResultEnum.Button2
                            bolOK = False
                            bolShowForm = False
                        Case CustomDialogResultEnum.Button5, CustomDialogResultEnum.Help
                            WebBrowserWrapper.OpenUrl(strProductHelpWebsite & "HelpID:WARNING010")
                            bolShowForm = True
                    End Select
                Loop While bolShowForm = True
            Else
                ' Silent mode does not block on a missing browser. The caller continues as if the
                ' check passed.
                bolOK = True
            End If
        End If

        'Return
        Return bolOK

    End Function
#End Region

#Region "Check TLS"
    ''' <summary>
    ''' On Windows 7, offers to write registry values that turn on TLS 1.1 and 1.2 for WinHTTP and
    ''' SChannel clients. Each bolOK step below is a gate that must pass before the next one runs:
    ''' not silent, not suppressed by the user, a qualifying data file or bolMandatory, Windows 7,
    ''' and the WinHttp DefaultSecureProtocols value not already 2560. The "do not display" choice
    ''' is saved whichever button closes the dialog.
    ''' </summary>
    Public Shared Sub CheckUpdateTLS( _
            ByVal objDataFile As DataFile, _
            ByVal bolSilent As Boolean, _
            ByVal bolMandatory As Boolean)

        On Error Resume Next

        Dim objActiveAppSpace As ActiveAppSpace = ActiveAppSpace.Singleton
        Dim objSystemOptions As InitialisationOptions = objActiveAppSpace.InitialisationOptions
        Dim objActiveWorkspace As ActiveWorkspace = ActiveWorkspace.Singleton
        Dim objDataFiles As DataFiles = objActiveWorkspace.DataFiles
        Dim objUserOptions As UserOptions = objActiveWorkspace.UserOptions
        Dim objCustomDialog As CustomDialog
        Dim bolOK As Boolean = True
        Dim intSecureProtocolSetting As Integer
        Dim bolIsGALTAREX As Boolean
        Dim bolIsXero As Boolean
        Dim bolShowForm As Boolean
        Dim strProductName As String
        Dim strProductHelpWebsite As String
        Dim bolUpdateTLS As Boolean

        ' The first gate turns silent mode into a stop, since the question needs the user.
        If bolOK = True Then
            If bolSilent = False Then
                bolOK = True
            Else
                bolOK = False
            End If
        End If
        If bolOK = True Then
            ' Ticking "Do not display again" earlier closes this gate for every later call.
            bolOK = objUserOptions.UpdateTLS_DoNotDisplay = False
        End If
        If bolOK = True Then
            bolOK = False
            If bolMandatory = True Then
                bolOK = True
            Else
                If objDataFile Is Nothing = False Then
                    bolOK = CheckUpdateTLS_DataFile(objDataFile, bolIsGALTAREX, bolIsXero)
                Else
                    ' With no file given, the workspace files are scanned and the scan stops at
                    ' the first file CheckUpdateTLS_DataFile accepts. The ByRef flags therefore
                    ' describe that file, which decides the help page shown below.
                    For Each objDataFile In objDataFiles
                        bolOK = CheckUpdateTLS_DataFile(objDataFile, bolIsGALTAREX, bolIsXero)
                        If bolOK = True Then
                            Exit For
                        End If
                    Next
                End If
            End If
        End If

        'Show warning if on Windows 7 and TLS 1.1 / 1.2 are not the default protocols
        If bolOK = True Then
            If OperatingSystemWrapper.IsWindows7() = True Then
                intSecureProtocolSetting = RegistryWrapper.GetInt32(Microsoft.Win32.Registry.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\Internet Settings\WinHttp", "DefaultSecureProtocols", 0)
                ' A missing value reads as 0 and so passes this gate. A machine already set to
                ' 2560, the value written below, is not prompted again.
                bolOK = intSecureProtocolSetting <> 2560
            Else
                bolOK = False
            End If
        End If
        If bolOK = True Then

            'Set message
            strProductName = objSystemOptions.ProductName
            strProductHelpWebsite = objSystemOptions.ProductHelpWebsite

            'Display
            objCustomDialog = New CustomDialog
            objCustomDialog.Title = "Update Windows to TLS 1.1 or 1.2?"
            objCustomDialog.DialogText = strProductName & " has detected that you may need to update Windows to use TLS 1.1 or 1.2 to successfully connect to your cloud data files. " _
                    & System.Environment.NewLine & System.Environment.NewLine _
                    & "Do you want to update windows to use TLS 1.1 or 1.2?"
            objCustomDialog.Button1 = "Yes"
            objCustomDialog.Button2 = "No"
            objCustomDialog.Button3 = "Help"
            objCustomDialog.Checkbox = "Do not display again"
            objCustomDialog.CheckboxSelected = False
            objCustomDialog.DialogWidth = 550
            objCustomDialog.DialogHeight = 200
            objCustomDialog.ShowInTaskbar = True

            'Display form
            Do
                objCustomDialog.Show()

                ' Yes and No both close the dialog. Help picks its page from the file-type flags,
                ' with the GALTAREX page as the fallback when neither flag is set, and then shows
                ' the dialog again.
                Select Case objCustomDialog.DialogResult
                    Case CustomDialogResultEnum.Button1

                        'Update TLS settings
                        bolUpdateTLS = True
                        bolShowForm = False

                    Case CustomDialogResultEnum.Button2

                        'Finished
                        bolUpdateTLS = False
                        bolShowForm = False

                    Case CustomDialogResultEnum.Button3
                        If bolIsGALTAREX = True Then
                            WebBrowserWrapper.OpenUrl(strProductHelpWebsite & "HelpID:GALTAREX023")
                        ElseIf bolIsXero = True Then
                            WebBrowserWrapper.OpenUrl(strProductHelpWebsite & "HelpID:XERO009")
                        Else
                            WebBrowserWrapper.OpenUrl(strProductHelpWebsite & "HelpID:GALTAREX023")
                        End If
                        bolUpdateTLS = False
                        bolShowForm = True

                End Select
            Loop While bolShowForm = True

            'Save do not ask again
            If objCustomDialog.CheckboxSelected = True Then
                objUserOptions.UpdateTLS_DoNotDisplay = True
            End If

            'Set registry key if requiring
            If bolUpdateTLS = True Then

                'Setup TLS 1.2 and above as a protocol

                'https://technet.microsoft.com/en-us/library/dn786418(v=ws.11).aspx
                'https://support.microsoft.com/en-us/kb/2704084
                RegistryWrapper.SetInt32(Microsoft.Win32.Registry.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\Internet Settings\WinHttp", "DefaultSecureProtocols", 2560)
                ' These writes go to HKEY_LOCAL_MACHINE. Under On Error Resume Next a write that
                ' fails moves on to the next one without any message. The Wow6432Node copies are
                ' written only on 64-bit or WOW64 systems.
                RegistryWrapper.SetInt32(Microsoft.Win32.Registry.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\Internet Settings\WinHttp\Passport Test", "ConfigVersion", 0)
                If OperatingSystemWrapper.Is64Bit() = True Or OperatingSystemWrapper.IsWow64Bit() = True Then
                    RegistryWrapper.SetInt32(Microsoft.Win32.Registry.LocalMachine, "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Internet Settings\WinHttp", "DefaultSecureProtocols", 2560)
                    RegistryWrapper.SetInt32(Microsoft.Win32.Registry.LocalMachine, "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Internet Settings\WinHttp\Passport Test", "ConfigVersion", 0)
                End If

                'Enable TLS 1.1 & 1.2
                'http://stackoverflow.com/questions/38862435/how-to-enable-tls-1-2-in-windows-7
                RegistryWrapper.SetInt32(Microsoft.Win32.Registry.LocalMachine, "SYSTEM\CurrentControlSet\Control\SecurityProviders\SCHANNEL\Protocols\TLS 1.1\Client", "Enabled", &HFFFFFFFF)
                ' For both the TLS 1.1 and TLS 1.2 client keys, Enabled and DisabledByDefault are
                ' written as a pair.
                RegistryWrapper.SetInt32(Microsoft.Win32.Registry.LocalMachine, "SYSTEM\CurrentControlSet\Control\SecurityProviders\SCHANNEL\Protocols\TLS 1.1\Client", "DisabledByDefault", 0)
                RegistryWrapper.SetInt32(Microsoft.Win32.Registry.LocalMachine, "SYSTEM\CurrentControlSet\Control\SecurityProviders\SCHANNEL\Protocols\TLS 1.2\Client", "Enabled", &HFFFFFFFF)
                RegistryWrapper.SetInt32(Microsoft.Win32.Registry.LocalMachine, "SYSTEM\CurrentControlSet\Control\SecurityProviders\SCHANNEL\Protocols\TLS 1.2\Client", "DisabledByDefault", 0)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns True for cloud GALTAREXFile connections and for XeroFile data files, and sets the
    ''' matching ByRef flag. The flags are only ever set to True, never cleared, so the caller's
    ''' values build up across calls.
    ''' </summary>
    Private Shared Function CheckUpdateTLS_DataFile( _
            ByVal objDataFile As DataFile, _
            ByRef bolIsGALTAREX As Boolean, _
            ByRef bolIsXero As Boolean) As Boolean

        'Init
        Dim bolOK As Boolean = False

        Select Case objDataFile.DataFileType.DataFileTypeID
            Case DataFileTypeEnum.GALTAREXFile
                Select Case objDataFile.GALTAREXConnectionType.Value
                    Case GALTAREXConnectionTypeEnum.GALTAREXAcccountRightLiveCloudData
                        bolOK = True
                        bolIsGALTAREX = True
                    Case Else
                        bolOK = False
                End Select
            Case DataFileTypeEnum.XeroFile
                bolOK = True
                bolIsXero = True
            Case Else
                bolOK = False

        End Select

        'Return
        Return bolOK
    End Function
#End Region

#Region "Check Internet Explorer Emulation Version (For Xero)"
    ''' <summary>
    ''' Offers to set Internet Explorer feature-control values for Excel.exe, including the browser
    ''' emulation mode, when a Xero data file is involved. It returns True when no prompt was needed
    ''' because some gate failed, including silent mode, suppression, no Xero file, or an emulation
    ''' value already set. When the prompt is shown, it returns True only if the user chose Yes.
    ''' </summary>
    Public Shared Function CheckInternetExplorerEmulation(ByVal objDataFile As DataFile, ByVal bolSilent As Boolean, ByVal bolMandatory As Boolean) As Boolean

        Dim objActiveWorkspace As ActiveWorkspace
        Dim objDataFiles As DataFiles
        Dim objInitialisationOptions As InitialisationOptions
        Dim objUserOptions As UserOptions

        Dim objCustomDialog As CustomDialog

        Dim strProductName As String
        Dim strProductHelpWebsite As String

        Dim bolOK As Boolean = True

        Dim bolUpdateInternetExplorerEmulation As Boolean

        Dim bolShowForm As Boolean

        'Get references
        objInitialisationOptions = ActiveAppSpace.Singleton.InitialisationOptions
        objActiveWorkspace = ActiveWorkspace.Singleton
        objDataFiles = objActiveWorkspace.DataFiles
        objUserOptions = objActiveWorkspace.UserOptions

        'Check whether we need to check the emulation
        If bolOK = True Then
            If bolSilent = False Then
                bolOK = True
            Else
                bolOK = False
            End If
        End If
        If bolOK = True Then
            bolOK = objUserOptions.UpdateInternetExplorerEmulation_DoNotDisplay = False
        End If
        ' As in CheckUpdateTLS, bolMandatory skips the file test. Otherwise one file, or the first
        ' matching file in the workspace, must be a XeroFile.
        If bolOK = True Then
            bolOK = False
            If bolMandatory = True Then
                bolOK = True
            Else
                If objDataFile Is Nothing = False Then
                    bolOK = CheckInternetExplorerEmulation_DataFile(objDataFile)
                Else
                    For Each objDataFile In objDataFiles
                        bolOK = CheckInternetExplorerEmulation_DataFile(objDataFile)
                        If bolOK = True Then
                            Exit For
                        End If
                    Next
                End If
            End If
        End If
        ' A stored FEATURE_BROWSER_EMULATION value other than 0 for Excel.exe means emulation is
        ' already set, so the prompt is skipped.
        If bolOK = True Then

            'Check whether we have a value in the registry
            bolOK = GetBrowserFeatureControlKey("FEATURE_BROWSER_EMULATION", "Excel.exe") = 0
        End If

        'Ask if required
        If bolOK = True Then

            'If get here then no Internet Explorer Emulation set within Excel
            strProductName = objInitialisationOptions.ProductName
            strProductHelpWebsite = objInitialisationOptions.ProductHelpWebsite

            'Display
            objCustomDialog = New CustomDialog
            objCustomDialog.Title = "Set Internet Explorer to use MS Edge Emulation"
            objCustomDialog.DialogText = "In order for " & strProductName & " to connect to Xero data files, " & strProductName & " requires the Internet Explorer Emulation be set to Microsot Edge." _
                    & System.Environment.NewLine & System.Environment.NewLine _
                    & "Do you want to set the browser emulation to Microsoft Edge now?"
            objCustomDialog.Button1 = "Yes"
            objCustomDialog.Button2 = "No"
            objCustomDialog.Button3 = "Help"
            objCustomDialog.Checkbox = "Do not display again"
            objCustomDialog.CheckboxSelected = False
            objCustomDialog.DialogWidth = 550
            objCustomDialog.DialogHeight = 200
            objCustomDialog.ShowInTaskbar = True

            'Display form
            Do
                objCustomDialog.Show()

                ' Help opens WARNING011, keeps the update flag False and shows the dialog again.
                ' The checkbox is read only after the loop ends, so ticking it and then pressing
                ' No still suppresses future prompts.
                Select Case objCustomDialog.DialogResult
                    Case CustomDialogResultEnum.Button1

                        'Update emulation
                        bolUpdateInternetExplorerEmulation = True
                        bolShowForm = False

                    Case CustomDialogResultEnum.Button2

                        'Finished
                        bolUpdateInternetExplorerEmulation = False
                        bolShowForm = False

                    Case CustomDialogResultEnum.Button3
                        WebBrowserWrapper.OpenUrl(strProductHelpWebsite & "HelpID:WARNING011")
                        bolUpdateInternetExplorerEmulation = False
                        bolShowForm = True

                End Select
            Loop While bolShowForm = True

            'Save do not ask again
            If objCustomDialog.CheckboxSelected = True Then
                objUserOptions.UpdateInternetExplorerEmulation_DoNotDisplay = True
            End If

            'Set registry key if requiring
            If bolUpdateInternetExplorerEmulation = True Then

                'Update Internet Explorer keys to the Excel.exe profile
                'This is based on this thread here: https://github.com/SeleniumHQ/selenium/wiki/InternetExplorerDriver#required-configuration
                '
                'These features are set under:
                'Software\Microsoft\Internet Explorer\Main\FeatureControl
                'Software\Microsoft\Internet Explorer\Main\FeatureControl for WOW6432 keys
                '
                'This function was based on 
                'https://msdn.microsoft.com/en-us/library/ee330730(v=vs.85).aspx
                SetBrowserFeatureControlKey("FEATURE_BROWSER_EMULATION", "Excel.exe", GetBrowserEmulationMode())
                ' Each feature value is written through SetBrowserFeatureControlKey, so the
                ' WOW6432Node copy is written too when running under WOW64. The emulation value
                ' comes from the installed IE version, and the other values are fixed.
                SetBrowserFeatureControlKey("FEATURE_AJAX_CONNECTIONEVENTS", "Excel.exe", 1)
                SetBrowserFeatureControlKey("FEATURE_ENABLE_CLIPCHILDREN_OPTIMIZATION", "Excel.exe", 1)
                SetBrowserFeatureControlKey("FEATURE_MANAGE_SCRIPT_CIRCULAR_REFS", "Excel.exe", 1)
                SetBrowserFeatureControlKey("FEATURE_DOMSTORAGE", "Excel.exe", 1)
                SetBrowserFeatureControlKey("FEATURE_GPU_RENDERING", "Excel.exe", 1)
                SetBrowserFeatureControlKey("FEATURE_IVIEWOBJECTDRAW_DMLT9_WITH_GDI", "Excel.exe", 0)
                SetBrowserFeatureControlKey("FEATURE_DISABLE_LEGACY_COMPRESSION", "Excel.exe", 1)
                SetBrowserFeatureControlKey("FEATURE_LOCALMACHINE_LOCKDOWN", "Excel.exe", 0)
                SetBrowserFeatureControlKey("FEATURE_BLOCK_LMZ_OBJECT", "Excel.exe", 0)
                SetBrowserFeatureControlKey("FEATURE_BLOCK_LMZ_SCRIPT", "Excel.exe", 0)
                SetBrowserFeatureControlKey("FEATURE_DISABLE_NAVIGATION_SOUNDS", "Excel.exe", 1)
                SetBrowserFeatureControlKey("FEATURE_SCRIPTURL_MITIGATION", "Excel.exe", 1)
                SetBrowserFeatureControlKey("FEATURE_SPELLCHECKING", "Excel.exe", 0)
                SetBrowserFeatureControlKey("FEATURE_STATUS_BAR_THROTTLING", "Excel.exe", 1)
                SetBrowserFeatureControlKey("FEATURE_TABBED_BROWSING", "Excel.exe", 1)
                SetBrowserFeatureControlKey("FEATURE_VALIDATE_NAVIGATE_URL", "Excel.exe", 1)
                SetBrowserFeatureControlKey("FEATURE_WEBOC_DOCUMENT_ZOOM", "Excel.exe", 1)
                SetBrowserFeatureControlKey("FEATURE_WEBOC_POPUPMANAGEMENT", "Excel.exe", 0)
                SetBrowserFeatureControlKey("FEATURE_WEBOC_MOVESIZECHILD", "Excel.exe", 1)
                SetBrowserFeatureControlKey("FEATURE_ADDON_MANAGEMENT", "Excel.exe", 0)
                SetBrowserFeatureControlKey("FEATURE_WEBSOCKET", "Excel.exe", 1)
                SetBrowserFeatureControlKey("FEATURE_WINDOW_RESTRICTIONS", "Excel.exe", 0)
                SetBrowserFeatureControlKey("FEATURE_XMLHTTP", "Excel.exe", 1)
            End If
        Else
            ' The emulation flag doubles as the result, so a skipped check reports success.
            bolUpdateInternetExplorerEmulation = True
        End If

        'Return result
        Return bolUpdateInternetExplorerEmulation

    End Function

    ''' <summary>
    ''' Only XeroFile data files call for the emulation prompt. Every other type returns False.
    ''' </summary>
    Private Shared Function CheckInternetExplorerEmulation_DataFile(ByVal objDataFile As DataFile) As Boolean

        'Init
        Dim bolOK As Boolean

        Select Case objDataFile.DataFileType.DataFileTypeID
            Case DataFileTypeEnum.XeroFile
                bolOK = True
            Case Else
                bolOK = False
        End Select

        'Return
        Return bolOK
    End Function

    Private Shared Function GetBrowserEmulationMode() As Integer

        'Init
        Dim intMajor As Integer = 11
        Dim intMode As Integer = 10000
        Dim objResult As Object = Nothing

        'Read registry
        Using objKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Internet Explorer", Microsoft.Win32.RegistryKeyPermissionCheck.ReadSubTree, System.Security.AccessControl.RegistryRights.QueryValues)
            ' An unreadable key leaves objKey as Nothing. Using accepts Nothing, and the resulting
            ' exception from GetValue is swallowed here, so the default major version of 11
            ' remains.
            Try

                'Get version
                objResult = objKey.GetValue("svcVersion")
                If objResult Is Nothing Then
                    objResult = objKey.GetValue("Version")
                End If
                If objResult Is Nothing = False Then
                    ' The major version is the text before the first dot. Example: "11.0.9600"
                    ' gives 11, which maps to 11001. Integer.TryParse sets intMajor to 0 when it
                    ' fails, and 0 falls to Case Else, which also gives 11001.
                    Integer.TryParse(objResult.ToString.Split("."c)(0), intMajor)
                End If

            Catch ex As Exception

            End Try
        End Using

        'Set emulation version based on IE version
        Select Case intMajor
            ' Versions 7 to 10 map to the major version times 1000. Version 11 and every unknown
            ' major version map to 11001.
            Case 7
                intMode = 7000
            Case 8
                intMode = 8000
            Case 9
                intMode = 9000
            Case 10
                intMode = 10000
            Case 11
                intMode = 11001
            Case Else
                intMode = 11001
        End Select

        'Return
        Return intMode
    End Function

    ''' <summary>
    ''' Writes one feature-control DWORD for the named executable under HKEY_LOCAL_MACHINE. Under
    ''' WOW64 the Wow6432Node path is written first. The native path is always written.
    ''' </summary>
    Private Shared Sub SetBrowserFeatureControlKey(ByVal strFeature As String, ByVal strAppName As String, ByVal intValue As Integer)

        'Update effected 32 bit and 64 bit keys
        If OperatingSystemWrapper.IsWow64Bit = True Then

            'Used 64 bit Windows OS but with a 32 bit application
            'has a 64 bit entry "wow6432Node", whose values must be updated
            RegistryWrapper.SetInt32(Microsoft.Win32.Registry.LocalMachine, "Software\Wow6432Node\Microsoft\Internet Explorer\Main\FeatureControl\" & strFeature, strAppName, intValue)

        End If

        RegistryWrapper.SetInt32(Microsoft.Win32.Registry.LocalMachine, "Software\Microsoft\Internet Explorer\Main\FeatureControl\" & strFeature, strAppName, intValue)

    End Sub

    ''' <summary>
    ''' Returns the first non-zero value found, checking the Wow6432Node path first under WOW64 and
    ''' then the native path. 0 means the value is unset or explicitly 0 at both locations.
    ''' </summary>
    Private Shared Function GetBrowserFeatureControlKey(ByVal strFeature As String, ByVal strAppName As String) As Integer

        'Init
        Dim intValue As Integer = 0

        'Read 32 bit and 64 bit keys
        If intValue = 0 Then
            ' The first test always holds because intValue starts at 0. It keeps the two lookups
            ' in the same order as the writes in SetBrowserFeatureControlKey.
            If OperatingSystemWrapper.IsWow64Bit = True Then

                'Used 64 bit Windows OS but with a 32 bit application
                'has a 64 bit entry "wow6432Node"
                intValue = RegistryWrapper.GetInt32(Microsoft.Win32.Registry.LocalMachine, "Software\Wow6432Node\Microsoft\Internet Explorer\Main\FeatureControl\" & strFeature, strAppName, 0)

            End If

        End If
        ' The native path is read only when the WOW64 lookup found nothing, so a non-zero
        ' Wow6432Node value takes precedence.
        If intValue = 0 Then
            intValue = RegistryWrapper.GetInt32(Microsoft.Win32.Registry.LocalMachine, "Software\Microsoft\Internet Explorer\Main\FeatureControl\" & strFeature, strAppName, 0)
        End If

        'Return
        Return intValue

    End Function
#End Region

End Class
