Imports MelbeTia.Processes
Imports MelbeTia.Upgrade
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Core
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Core.Resources

''' <summary>
''' Wizard form that walks the steps of InstallationStepEnum, gathers paths, workspace name, reports
''' and data warehouses into m_objSetupProcess, and runs it through fraProgress. After it closes,
''' callers read DialogResult and InstallationPath.
''' </summary>
Public Class FormNewInstallation

#Region " Member Variables "
    Private m_objInitialisationOptions As InitialisationOptions
    Private m_objInstallationInfos As InstallationInfos
    Private WithEvents m_objSetupProcess As SetupProcess

    Private m_bolPerformCleanup As Boolean
    ''' <summary>
    ''' Starts as Cancelled, so closing from the title bar also reports Cancelled.
    ''' </summary>
    Private m_intDialogResult As MelbeTia.Core.Dialogs._Constants.DialogResultEnum = MelbeTia.Core.Dialogs._Constants.DialogResultEnum.Cancelled

    Private m_strInstallationPath As String = ""
    Private m_intStep As InstallationStepEnum
    Private m_bolLoading As Boolean = False

   #End Region

#Region " Constructors and Destructors "
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Bound to fraProgress here so that fraProgress.Run at Step8 drives this process.
        ' WithEvents lets its Finished event reach the handler below.
        m_objSetupProcess = New SetupProcess()
        Me.fraProgress.ScrollingProgressableAction = m_objSetupProcess
    End Sub
#End Region

#Region "Public Properties"
    Public ReadOnly Property InstallationPath() As String
        Get
            Return m_strInstallationPath
        End Get
    End Property

    ''' <summary>
    ''' Hides Form.DialogResult; only a reference typed as FormNewInstallation sees this enum value.
    ''' </summary>
    Public ReadOnly Property DialogResult() As MelbeTia.Core.Dialogs._Constants.DialogResultEnum
        Get
            Return m_intDialogResult
        End Get
    End Property
#End Region

#Region " Form Events "
    ''' <summary>
    ''' Order matters here. PopulateOptions sets the radios that PopulatePath branches on.
    ''' EnableButtons runs after ShowStep because ShowStep enables Next on Step1 regardless of
    ''' chkEULA.
    ''' </summary>
    Private Sub FormInstallation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Initialisation
        m_objInitialisationOptions = ActiveAppSpace.Singleton().InitialisationOptions()
        ' if this is a BudgetLink installation then we should try to detect the MelbeTia installation(s) too.
        '  This is how we can tell if we are doing a fresh installation of both (and hence remove the "standalone" reports)
        '  as opposed to another BudgetLink install only.
        m_objInstallationInfos = InstallationInfos.DetectAllInstallations(m_objInitialisationOptions)
        ' let's remember the time they last installed or upgraded, need to do this now that we have detected all installations (for MelbeTia and Budgetlink)
        m_objInstallationInfos.UpdateInstallationInfosLastUsed()

        ' Set the installation path, 
        '  this is so that non standard setups can choose a different location, other than the default one.
        Dim objSetupIniFile As SetupIniFile = New SetupIniFile()
        ' Example: a self-extracted folder D:\Apps becomes D:\Apps\<product>\<version>\.
        m_strInstallationPath = ParseDefaultCleanSystemFolderName(objSetupIniFile.SelfExtractedFolder)

        ' apply default resources
        Me.Icon = ResourcesHandler.GetApplicationIcon()
        Me.chkEULA.Checked = False

        ' Store data
        m_intStep = MelbeTia.Setup.FormNewInstallation.InstallationStepEnum.Step1_Welcome

        ' Set controls
        ShowStep()

        ' populate any hard coded instructions and text
        PopulateInstructions()
        PopulateOptions()
        PopulatePath()
        EnableButtons()
    End Sub

    Private Sub cmdGettingStartedGuide_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGettingStartedGuide.Click
        ' Show getting started guide in the default browser
        StartupProcesses.ShowGettingStartedGuide()
    End Sub

    Private Sub cmdEULA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEULA.Click
        ' Show EULA in the default browser
        StartupProcesses.ShowEULA()
    End Sub

    ''' <summary>
    ''' Ignored while m_bolLoading is set, matching the save-and-restore blocks used elsewhere in
    ''' the form.
    ''' </summary>
    Private Sub chkEULA_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEULA.CheckedChanged
        If Not m_bolLoading Then
            EnableButtons()
        End If
    End Sub

    Private Sub cmdSelectOldInstallation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectOldInstallation.Click
        SelectOldInstallation()
    End Sub

    Private Sub cmdBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        BrowseInstallationPath()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        ' The confirmation is shown only before installation starts; from Step8 on the form closes
        ' at once.
        If m_intStep < InstallationStepEnum.Step8_Installing Then
            If System.Windows.Forms.MessageBox.Show("Are you sure you wish to Cancel the installation of " & m_objInitialisationOptions.ProductName() & "?", "Cancel Installation of " & m_objInitialisationOptions.ProductName() & "?", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = System.Windows.Forms.DialogResult.Yes Then
                m_intDialogResult = MelbeTia.Core.Dialogs._Constants.DialogResultEnum.Cancelled
                Me.Close()
            End If
        Else
            m_intDialogResult = MelbeTia.Core.Dialogs._Constants.DialogResultEnum.Cancelled
            Me.Close()
        End If
    End Sub

    Private Sub cmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBack.Click
        PreviousStep()
    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        NextStep()
    End Sub

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        ' The help ID is appended directly to ProductHelpWebsite. When that value is empty,
        ' PopulateInstructions hides this button.
        MelbeTia.Core.WebBrowserWrapper.OpenUrl(m_objInitialisationOptions.ProductHelpWebsite & "HelpID:SETUP005")
    End Sub

    ''' <summary>
    ''' Re-enables what ShowStep disabled at Step8. Next, labelled Start, then goes to Step9, which
    ''' closes with Ok. Close closes with Cancelled and asks nothing.
    ''' </summary>
    Private Sub m_objSetupProcess_Finished(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_objSetupProcess.Finished
        cmdOpenLog.Enabled = True
        cmdSendLog.Enabled = True
        cmdNext.Enabled = True
        cmdClose.Enabled = True
    End Sub

    Private Sub cmdOpenLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenLog.Click
        fraProgress.OpenLog()
    End Sub

    Private Sub cmdSendLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSendLog.Click
        fraProgress.SendLog()
    End Sub
#End Region

#Region "Step Functions"
    ' these functions manage going to the next or previous step in the process
    Private Sub PreviousStep()

        ' New
        m_intStep = CalculateNextOrPreviousStep(m_intStep, -1)

        ' Set Controls
        ShowStep()

    End Sub

    Private Sub NextStep()

        'Validation
        Dim strWorkspaceName As String = ""
        Dim strPath As String = ""
        Dim strUpgradeSource As String = ""

        ' Each failed check shows its own message and returns, leaving m_intStep unchanged so the
        ' user stays on the same page.
        Select Case m_intStep
            Case InstallationStepEnum.Step2_InstallationType
                ' If this is a "NewInstallation"
                If chkNewInstallation.Checked Then
                    ' after selecting "New Installation"
                    '   then we need to make we select a network or local installoption
                    If (Not chkLocal.Checked And Not chkNetwork.Checked) Then
                        ' Reached when an earlier upgrade choice cleared both radios and the user
                        ' then switched to New Installation. The default follows whether the
                        ' default installation path is a network path.
                        If FileSystemWrapper.IsNetworkPath(m_strInstallationPath) Then
                            chkNetwork.Checked = True
                        Else
                            chkLocal.Checked = True
                        End If
                    End If
                    ' otherwise if this is an upgrade metric then
                ElseIf chkUpgrade.Checked Then
                    ' after selecting "Upgrade"
                    '   then *we do not* need to make a local or Netwrok option (since the paths should already exist!)
                    chkLocal.Checked = False
                    ' Both radios must be off for an upgrade. PopulatePath and
                    ' BrowseInstallationPath test chkNetwork before chkUpgrade, so a checked
                    ' network radio would send an upgrade down the network branch.
                    chkNetwork.Checked = False
                End If
            Case InstallationStepEnum.Step4_Location
                strPath = GetSelectedPath()
                strUpgradeSource = GetUpgradeSource()

                ' Step 5
                If Not ValidatePathBlank(strPath) Then Return
                If Not ValidateSamePath(strPath, strUpgradeSource) Then Return
                ' Step 6
                If Not ValidatePathExists(strPath) Then Return
                '  Only perform the application folder validations *if we are making a new installation* since we won't be accessing the "application folder" for upgrades!
                If Not chkUpgrade.Checked Then
                    ' Step 7
                    If Not Checks.CheckApplicationFolderLocationInvalid(strPath, False) Then Return
                    ' Step 8
                    If Not Checks.CheckInstalledInProgramFiles(strPath, False) Then Return
                End If

            Case InstallationStepEnum.Step5_WorkspaceName
                strWorkspaceName = txtWorkspaceName.Text
                If Not ValidateWorkspaceNameBlank(strWorkspaceName) Then Return
                If Not ValidateWorkspaceNameTaken(strWorkspaceName) Then Return
        End Select

        ' Values are stored only after the checks above have passed, and before the step changes.
        ' This lets the Step5 skip check, which asks m_objSetupProcess, and PopulateReports and
        ' PopulateDataWarehouses, which read UpgradeSource, see what was chosen on Step4.
        Select Case m_intStep
            Case InstallationStepEnum.Step4_Location
                m_objSetupProcess.InstallationPath = strPath
                ' save upgrade source
                If chkUpgrade.Checked Then
                    m_objSetupProcess.UpgradeSource = txtUpgradeSource.Text
                Else
                    m_objSetupProcess.UpgradeSource = ""
                End If
            Case InstallationStepEnum.Step5_WorkspaceName
                m_objSetupProcess.UpgradeWorkspaceName = strWorkspaceName
            ' A disabled list holds only the placeholder message, so an empty array is stored
            ' instead and the message never reaches the setup process.
            Case InstallationStepEnum.Step6_Reports
                If fraStep6.Enabled Then
                    m_objSetupProcess.Reports = fraStep6.SelectedItems
                Else
                    m_objSetupProcess.Reports = New String() {}
                End If
            ' Same rule as Step6: a disabled list stores an empty array.
            Case InstallationStepEnum.Step7_DataWarehouses
                If fraStep7.Enabled Then
                    m_objSetupProcess.DataWarehouses = fraStep7.SelectedItems
                Else
                    m_objSetupProcess.DataWarehouses = New String() {}
                End If
        End Select

        ' New
        m_intStep = CalculateNextOrPreviousStep(m_intStep, 1)

        ' Set Controls
        ShowStep()

        ' Populate Controls
        Select Case m_intStep
            ' Pages are refilled each time they are entered going forward, but PreviousStep does
            ' not repopulate. Any path typed on Step4 is therefore replaced by the defaults when
            ' Step4 is entered again from an earlier page.
            Case InstallationStepEnum.Step4_Location
                PopulatePath()
            Case InstallationStepEnum.Step5_WorkspaceName
                PopulateWorkspaceName()
            Case InstallationStepEnum.Step6_Reports
                PopulateReports()
            Case InstallationStepEnum.Step7_DataWarehouses
                PopulateDataWarehouses()
            ' InstallSoftware starts the run. Next and Close stay disabled until m_objSetupProcess
            ' raises Finished.
            Case InstallationStepEnum.Step8_Installing
                InstallSoftware()
            ' Only this path sets Ok; every other way of closing leaves the result as Cancelled.
            Case InstallationStepEnum.Step9_Close
                m_intDialogResult = MelbeTia.Core.Dialogs._Constants.DialogResultEnum.Ok
                Me.Close()
        End Select

    End Sub
#End Region

#Region " Step Control Functions "
    ''' <summary>
    ''' Only this method ties Back and Next to chkEULA. It runs at load and on each change of
    ''' chkEULA.
    ''' </summary>
    Public Sub EnableButtons()
        ' Control the navigation buttons
        Me.cmdBack.Enabled = Me.chkEULA.Checked
        Me.cmdNext.Enabled = Me.chkEULA.Checked
    End Sub

    Private Sub ShowStep()
        ' Description
        '  this function updates the UI to display the correct field options
        ' Parameters
        '  no parameters

        ' Displays or hides controls give the users selected option in the wizard
        Dim intNext As InstallationStepEnum = CalculateNextOrPreviousStep(m_intStep, 1)

        ' Make all groups invisible
        Me.fraStep1.Visible = False
        Me.fraStep2.Visible = False
        Me.fraStep3.Visible = False
        Me.fraStep4.Visible = False
        Me.fraStep6.Visible = False
        Me.fraStep7.Visible = False
        Me.fraStep5.Visible = False
        Me.fraStepFinal.Visible = False

        ' Change Group Visibility
        Select Case m_intStep
            Case InstallationStepEnum.Step1_Welcome
                ' Welcome
                Me.fraStep1.Visible = True
            Case InstallationStepEnum.Step2_InstallationType
                ' Installation Type
                Me.fraStep2.Visible = True
            Case InstallationStepEnum.Step3_NewInstallationType
                ' Location: Local, Network
                Me.fraStep3.Visible = True
            Case InstallationStepEnum.Step4_Location
                ' Location: Path
                Me.fraStep4.Visible = True
                ' update path labels
                If chkUpgrade.Checked Then
                    Me.lblInstructionsStep2.Text = "Select the old installation you wish to upgrade. The new version will be installed next to it."
                    Me.lblPath.Text = "New Installation Path"
                    ' With the designer sizes, 62 + 45 + 8 puts the path row at 115, just under
                    ' the upgrade source box.
                    Me.txtPath.Top = Me.txtUpgradeSource.Top + Me.txtUpgradeSource.Height + 8
                    Me.lblPath.Top = Me.txtPath.Top
                    Me.cmdBrowse.Top = Me.txtPath.Top
                Else
                    Me.lblInstructionsStep2.Text = "Select the location where you wish to install the software."
                    Me.lblPath.Text = "Installation Path"
                    ' With the upgrade source hidden, the path row moves up into its place at 62.
                    Me.txtPath.Top = Me.txtUpgradeSource.Top
                    Me.lblPath.Top = Me.txtPath.Top
                    Me.cmdBrowse.Top = Me.txtPath.Top
                End If

                Me.lblUpgradeSource.Visible = chkUpgrade.Checked
                Me.txtUpgradeSource.Visible = chkUpgrade.Checked
                cmdSelectOldInstallation.Visible = chkUpgrade.Checked

            Case InstallationStepEnum.Step5_WorkspaceName
                Me.fraStep5.Visible = True
            Case InstallationStepEnum.Step6_Reports
                ' Reports
                Me.fraStep6.Visible = True
            Case InstallationStepEnum.Step7_DataWarehouses
                ' Workspaces (databases)
                Me.fraStep7.Visible = True
            Case InstallationStepEnum.Step8_Installing
                ' Final Progress
                Me.fraStepFinal.Visible = True
            Case InstallationStepEnum.Step9_Close
                ' Closing
                Me.fraStepFinal.Visible = True
        End Select

        ' Enable/disable buttons
        Select Case True
            Case m_intStep = InstallationStepEnum.Step1_Welcome
                ' Welcome
                Me.cmdBack.Visible = False
                Me.cmdNext.Visible = True
                Me.cmdBack.Enabled = False
                Me.cmdNext.Enabled = True
                Me.cmdClose.Enabled = True
                Me.cmdNext.Text = "&Next"
                Me.cmdClose.Text = "&Cancel"
            Case m_intStep = InstallationStepEnum.Step8_Installing
                ' Final Progress
                Me.cmdBack.Visible = False
                Me.cmdNext.Visible = True
                Me.cmdBack.Enabled = False
                Me.cmdNext.Enabled = False
                Me.cmdClose.Enabled = False
                Me.cmdNext.Text = "&Start"
                Me.cmdClose.Text = "&Close"

                Me.cmdOpenLog.Enabled = False
                Me.cmdSendLog.Enabled = False
            Case m_intStep = InstallationStepEnum.Step9_Close
                ' Finished
                Me.cmdBack.Visible = False
                Me.cmdNext.Visible = False
                Me.cmdBack.Enabled = False
                Me.cmdNext.Enabled = False
                Me.cmdClose.Enabled = False
                Me.cmdNext.Text = "&Next"
                Me.cmdClose.Text = "&Cancel"

                Me.cmdOpenLog.Enabled = False
                Me.cmdSendLog.Enabled = False
            ' Select Case True takes the first match, so Step1, Step8 and Step9 win over this
            ' test. Whichever page comes last before Step8 after skipping shows Install; for a new
            ' installation that is Step4.
            Case intNext = InstallationStepEnum.Step8_Installing
                ' Last Step
                Me.cmdBack.Visible = True
                Me.cmdNext.Visible = True
                Me.cmdBack.Enabled = True
                Me.cmdNext.Enabled = True
                Me.cmdClose.Enabled = True
                Me.cmdNext.Text = "&Install"
                Me.cmdClose.Text = "&Cancel"
            Case Else
                ' Regular Step
                Me.cmdBack.Visible = True
                Me.cmdNext.Visible = True
                Me.cmdBack.Enabled = True
                Me.cmdNext.Enabled = True
                Me.cmdClose.Enabled = True
                Me.cmdNext.Text = "&Next"
                Me.cmdClose.Text = "&Cancel"
        End Select
    End Sub
#End Region

#Region " Populate "
    Private Sub PopulateInstructions()
        ' Description
        '  this method sets the screen text
        ' Parameters
        '  no parameters

        Me.Text = m_objInitialisationOptions.ProductName() & " Installation Wizard"

        Me.lblWelcomeText.Text = "Welcome to " & m_objInitialisationOptions.ProductName() & "."
        Me.lblGettingStartedGuideText.Text = "If you are new to " & m_objInitialisationOptions.ProductShortName() & ", we recommend you take the time to read the Getting Started Guide."
        Me.chkEULA.Text = "I accept the terms and conditions found in the End User License Agreement."

        Me.lblStep2Instructions.Text = "Is this a 'New Installation' or 'Upgrade'?"

        Me.lblNewInstallationInstructions.Text = "Choose this option if you want a new and clean installation."
        Me.chkUpgrade.Text = "Upgrade an existing installation"
        Me.lblUpgradeInstructions.Text = "Choose this option if you wish to upgrade an existing installation"

        Me.lblStep3Instructions.Text = "Choose where to install the software"
        Me.chkLocal.Text = "Install on your Local Machine"
        Me.lblLocalInstructions.Text = "Use this option if you are the only user intending to use the software."
        Me.chkNetwork.Text = "Install on a Shared Network Drive"
        Me.lblNetworkInstructions.Text = "Use this option if you will have multiple users using the software."

        Me.lblStep5Instructions.Text = "Workspace is a new feature of the software which allows you to have multiple configurations of the software." & Environment.NewLine & Environment.NewLine & "Please enter a name for your existing workspace."

        Me.lblStep8Instructions.Text = "Please wait while installing ..."

        If m_objInitialisationOptions.ProductHelpWebsite.Length = 0 Then
            Me.cmdHelp.Visible = False
            Me.cmdHelp.Enabled = False
            ' Each button moves one slot right into the place of the one after it, and each place
            ' is read before that button moves. Back goes from 232 to 338, Next from 338 to 444,
            ' and Close from 444 to 550.
            Me.cmdBack.Left = Me.cmdNext.Left
            Me.cmdNext.Left = Me.cmdClose.Left
            Me.cmdClose.Left = Me.cmdHelp.Left
        End If
    End Sub

    Private Sub PopulateOptions()
        ' Description
        '  this method populates the step 2, step 2 contains a choice between new installation and upgrade installation
        ' Parameters
        '  no parameters

        ' disable event handlers
        Dim bolOldLoading As Boolean = m_bolLoading
        ' The previous value is restored at the end rather than False. Nested calls, such as
        ' BrowseInstallationPath calling its overload, therefore leave the outer block's flag set
        ' until that block finishes.
        m_bolLoading = True

        'Step 2 - Installation Options
        If m_objInstallationInfos.Count = 0 Then
            chkNewInstallation.Checked = True
        Else
            chkUpgrade.Checked = True
        End If

        'Step 3 - Install on Local Machine or Network
        If FileSystemWrapper.IsNetworkPath(m_strInstallationPath) Then
            chkNetwork.Checked = True
        Else
            chkLocal.Checked = True
        End If

        ' enable event handlers
        m_bolLoading = bolOldLoading
    End Sub

    Private Sub PopulatePath()
        ' Description
        '  this method fills in the installation path and upgrade source
        ' Parameters
        '  no parameters

        ' disable event handlers
        Dim bolOldLoading As Boolean = m_bolLoading
        m_bolLoading = True

        ' Step 4 - Choose Installation Location
        Try
            ' Cases are tried in order and chkNetwork comes first. An upgrade reaches its branch
            ' only because NextStep clears chkNetwork when Upgrade is chosen.
            Select Case True
                Case chkNetwork.Checked

                    ' A network install keeps the default path only when that path is itself on
                    ' the network. Otherwise the box is left blank for the user to browse.
                    If FileSystemWrapper.IsNetworkPath(m_strInstallationPath) Then
                        txtPath.Text = m_strInstallationPath
                    Else
                        txtPath.Text = ""
                    End If
                    txtUpgradeSource.Text = ""
                Case chkUpgrade.Checked
                    ' The registry upgrade path takes precedence over the most recently detected
                    ' installation.
                    Dim strExistingInstallationPath As String = ActiveAppSpace.Singleton().RegistryOptions.UpgradePath
                    Dim objInstallationInfo As InstallationInfo = m_objInstallationInfos.GetLatestInstallationInfo

                    If Not strExistingInstallationPath Is Nothing AndAlso strExistingInstallationPath.Length > 0 Then
                        ' The new path is built beside the old one. ParseCleanSystemFolderName
                        ' puts in the current version folder, while ParseExistingSystemFolderName
                        ' keeps the old system folder as the source.
                        txtPath.Text = ParseCleanSystemFolderName(strExistingInstallationPath)
                        txtUpgradeSource.Text = ParseExistingSystemFolderName(strExistingInstallationPath)
                    ElseIf Not objInstallationInfo Is Nothing Then
                        txtPath.Text = ParseCleanSystemFolderName(objInstallationInfo.ProductPath)
                        txtUpgradeSource.Text = ParseExistingSystemFolderName(objInstallationInfo.ProductPath)
                    Else
                        txtPath.Text = ""
                        txtUpgradeSource.Text = ""
                    End If
                Case Else
                    If Not FileSystemWrapper.IsNetworkPath(m_strInstallationPath) Then
                        txtPath.Text = m_strInstallationPath
                    Else
                        ' A local install whose default path is on the network falls back to
                        ' C:\<product>\<version>\.
                        txtPath.Text = "C:\" & m_objInitialisationOptions.ProductName & "\" & m_objInitialisationOptions.ProductVersion & "\"
                    End If
                    txtUpgradeSource.Text = ""
            End Select
        Catch ex As Exception
            ' Any failure leaves both boxes blank, which ValidatePathBlank then rejects on Step4.
            txtPath.Text = ""
            txtUpgradeSource.Text = ""
        End Try

        ' enable event handlers
        m_bolLoading = bolOldLoading
    End Sub

    ''' <summary>
    ''' Lists the Excel files in the upgrade source that could be carried over, all preselected. A
    ''' file is dropped if its name starts with ~, if the new system folder already has a report of
    ''' that base name under any of the four extensions (including the "Report Pack" and "Reports
    ''' Pack" to "Reports" renames), or if its base name is in the upgrade ini exclusions.
    ''' </summary>
    Public Sub PopulateReports()
        ' Populate field options
        Dim strAllReports() As String
        Dim strFile As String
        Dim intFile As Integer
        Dim strSystemFolder As String
        Dim strPath As String
        Dim strExcludedFiles() As String
        Dim strOldReports() As String
        Dim bolEnabled As Boolean

        ' Ensure if the setting is enabled
        Dim objActiveAppSpace As ActiveAppSpace
        objActiveAppSpace = ActiveAppSpace.Singleton()
        ' With this setting off the list is left untouched; Step6 is skipped in that case anyway.
        If objActiveAppSpace.InitialisationOptions.TransferReportsOnUpgrade Then

            ' Load exclude files
            Dim objUpgradeIniFile As UpgradeIniFile = New UpgradeIniFile()
            strExcludedFiles = objUpgradeIniFile.ExcludedFiles

            ' Load a list of all files in the old workspace folder
            Dim objOldReports As ArrayList = New ArrayList()

            ' populate list of all system files
            strSystemFolder = FileSystemWrapper.SafeFolder(MelbeTia.Data.Configuration.AppSpaceFileSystem.GetSystemFolder())

            ' Get extensions
            Dim X_EXT As String() = New String() {".xls", ".xlsx", ".xlsm", ".xlsb"}

            ' populate list of all old reports
            If m_objSetupProcess.UpgradeSource.Length > 0 Then
                strAllReports = FileSystemWrapper.GetFiles(m_objSetupProcess.UpgradeSource, X_EXT)
                For intFile = 0 To strAllReports.Length - 1
                    strFile = FileSystemWrapper.GetFile(strAllReports(intFile))

                    ' exclude if the file name begins with a tilde
                    Dim ignoreNotMatchingSupportedFileTypesExcelFilesInUpgradeReports As Boolean
                    ' Excel's ~$ owner files are among the names left out here.
                    If Not strFile.Substring(0, 1) = "~" Then
                        ignoreNotMatchingSupportedFileTypesExcelFilesInUpgradeReports = True
                    Else
                        ignoreNotMatchingSupportedFileTypesExcelFilesInUpgradeReports = False
                    End If

                    ' Check if a file with the same name exists in system folder
                    If ignoreNotMatchingSupportedFileTypesExcelFilesInUpgradeReports Then
                        strPath = strSystemFolder & strFile
                        If FileSystemWrapper.FileExists(strPath) Then
                            ignoreNotMatchingSupportedFileTypesExcelFilesInUpgradeReports = False
                        End If
                    End If

                    'Chcek if a report already exists with the new name
                    If ignoreNotMatchingSupportedFileTypesExcelFilesInUpgradeReports Then

                        ' Example: an old Budget.xls is dropped when the system folder has
                        ' Budget.xlsx.
                        strPath = strSystemFolder & FileSystemWrapper.GetFileNoExtension(strFile)
                        For Each EXTENSION As String In X_EXT
                            If FileSystemWrapper.FileExists(strPath & EXTENSION) Then
                                ignoreNotMatchingSupportedFileTypesExcelFilesInUpgradeReports = False
                                Exit For
                            End If
                        Next

                    End If

                    '' Check against new report pack
                    If ignoreNotMatchingSupportedFileTypesExcelFilesInUpgradeReports Then

                        ' Example: Sales Report Pack.xlsm is checked as Sales Reports with each of
                        ' the four extensions.
                        strPath = strSystemFolder & FileSystemWrapper.GetFileNoExtension(strFile).Replace("Report Pack", "Reports")
                        For Each EXTENSION As String In X_EXT
                            If FileSystemWrapper.FileExists(strPath & EXTENSION) Then
                                ignoreNotMatchingSupportedFileTypesExcelFilesInUpgradeReports = False
                                Exit For
                            End If
                        Next

                    End If

                    '' Check against new report pack
                    If ignoreNotMatchingSupportedFileTypesExcelFilesInUpgradeReports Then

                        ' Example: Sales Reports Pack.xls is checked as Sales Reports. "Report
                        ' Pack" does not occur inside "Reports Pack", so the two replacements
                        ' cover different names.
                        strPath = strSystemFolder & FileSystemWrapper.GetFileNoExtension(strFile).Replace("Reports Pack", "Reports")
                        For Each EXTENSION As String In X_EXT
                            If FileSystemWrapper.FileExists(strPath & EXTENSION) Then
                                ignoreNotMatchingSupportedFileTypesExcelFilesInUpgradeReports = False
                                Exit For
                            End If
                        Next

                    End If

                    ' Check if file is excluded
                    If ignoreNotMatchingSupportedFileTypesExcelFilesInUpgradeReports Then
                        For Each strFullName As String In strExcludedFiles
                            ' Compared by base name and ignoring case, so an exclusion of
                            ' Summary.xlsx also drops Summary.xls.
                            If String.Compare(FileSystemWrapper.GetFileNoExtension(strFullName), FileSystemWrapper.GetFileNoExtension(strFile), True) = 0 Then
                                ignoreNotMatchingSupportedFileTypesExcelFilesInUpgradeReports = False
                                Exit For
                            End If
                        Next
                    End If

                    ' Add to report pack if it can be imported 
                    If ignoreNotMatchingSupportedFileTypesExcelFilesInUpgradeReports Then
                        objOldReports.Add(strFile)
                    End If
                Next intFile
            End If

            ' Check if there are any reports
            If objOldReports.Count > 0 Then
                strAllReports = objOldReports.ToArray(GetType(String))
                strOldReports = strAllReports
                ' Store the fact that there are reports to list
                bolEnabled = True
            Else
                ' Store the fact that there are NO reports to list
                strAllReports = New String() {"There are no reports needing to be upgraded."}
                ' With no reports, the single placeholder line is shown in a disabled control, and
                ' NextStep then stores an empty array.
                strOldReports = New String() {""}
                bolEnabled = False
            End If

            ' Populate the MultiSelectionControl
            Me.fraStep6.Title = "Select the reports to transfer to the new installation."
            Me.fraStep6.Items = strAllReports
            Me.fraStep6.SelectedItems = strOldReports
            Me.fraStep6.Enabled = bolEnabled
        End If
    End Sub

    ''' <summary>
    ''' Lists the .mdb and .accdb files in the upgrade source, all preselected. It leaves out names
    ''' starting with ~, files present in either workspace resource folder, and the two named
    ''' workspace files.
    ''' </summary>
    Private Sub PopulateDataWarehouses()
        Dim strWorkspaces() As String
        Dim strAllDataWarehouses() As String
        Dim strFile As String
        Dim intFile As Integer
        Dim strWorkspaceFolders() As String
        Dim strOldDataWarehouses() As String
        Dim bolEnabled As Boolean

        ' Ensure if the setting is enabled
        Dim objActiveAppSpace As ActiveAppSpace
        objActiveAppSpace = ActiveAppSpace.Singleton()
        If objActiveAppSpace.InitialisationOptions.TransferDataWarehousesOnUpgrade Then

            ' Load a list of all files in the old workspace folder
            Dim objOldDataWarehouses As ArrayList = New ArrayList()

            ' populate list of all new files
            ReDim strWorkspaceFolders(1)
            ' add base workspace resources
            strWorkspaceFolders(0) = FileSystemWrapper.SafeFolder(MelbeTia.Data.Configuration.AppSpaceFileSystem.GetWorkspaceSystemFilesResourceFolder)
            ' add additional files resources
            strWorkspaceFolders(1) = FileSystemWrapper.SafeFolder(MelbeTia.Data.Configuration.AppSpaceFileSystem.GetWorkspaceAdditionalFilesResourceFolder)

            ' populate list of all old workspaces
            If m_objSetupProcess.UpgradeSource.Length > 0 Then
                strWorkspaces = FileSystemWrapper.GetFiles(m_objSetupProcess.UpgradeSource, New String() {".mdb", ".accdb"})
                For intFile = 0 To strWorkspaces.Length - 1
                    strFile = FileSystemWrapper.GetFile(strWorkspaces(intFile))

                    ' exclude if the file name begins with a tilde
                    Dim shouldTransferFile As Boolean
                    If Not strFile.Substring(0, 1) = "~" Then
                        shouldTransferFile = True
                    Else
                        shouldTransferFile = False
                    End If

                    ' Check if a file with the same name exists in system folder
                    If shouldTransferFile Then
                        For Each strWorkspaceFolder As String In strWorkspaceFolders
                            If FileSystemWrapper.FileExists(strWorkspaceFolder & strFile) Then
                                shouldTransferFile = False
                            End If
                            If Not shouldTransferFile Then Exit For
                        Next
                    End If

                    ' Only include if not one of the excluded files
                    If shouldTransferFile Then
                        ' These two names are never offered, whatever the folders hold.
                        If strFile = "MelbeTia Workspace.mdb" Then
                            shouldTransferFile = False
                            'Exclude the BudgetLink Data warehouse file
                        ElseIf strFile = "BudgetLink Data.mdb" Then
                            shouldTransferFile = False
                        End If
                    End If

                    ' Add to datawarehouse pack if it can be imported 
                    If shouldTransferFile Then
                        objOldDataWarehouses.Add(strFile)
                    End If
                Next intFile
            End If

            ' Check if there are any datawarehouses
            If objOldDataWarehouses.Count > 0 Then
                strAllDataWarehouses = objOldDataWarehouses.ToArray(GetType(String))
                strOldDataWarehouses = strAllDataWarehouses
                ' Store the fact that there are datawarehouses to list
                bolEnabled = True
            Else
                ' Store the fact that there are NO datawarehouses to list
                strAllDataWarehouses = New String() {"No data warehouses needing to be transferred."}
                strOldDataWarehouses = New String() {""}
                bolEnabled = False
            End If

            If strAllDataWarehouses.Length > 0 Then
                ' Populate the MultiSelectionControl
                Me.fraStep7.Title = "Select the data warehouses to transfer to the new installation."
                Me.fraStep7.Items = strAllDataWarehouses
                Me.fraStep7.SelectedItems = strOldDataWarehouses
                Me.fraStep7.Enabled = bolEnabled
            End If
        End If
    End Sub

    Private Sub PopulateWorkspaceName()
        Me.txtWorkspaceName.Text = m_objSetupProcess.UpgradeWorkspaceName
    End Sub
#End Region

#Region " Location: Browse and Validate"
    ''' <summary>
    ''' The warning is raised for picks that go against the chosen mode. A network install asks
    ''' before taking a local folder, and a local install asks before taking a network folder. An
    ''' upgrade takes either without asking.
    ''' </summary>
    Private Sub BrowseInstallationPath()
        Dim bolOldLoading As Boolean = m_bolLoading
        m_bolLoading = True

        ' Step 4 - Choose Installation Location

        Select Case True
            Case chkNetwork.Checked

                BrowseInstallationPath(True, False)
            Case chkUpgrade.Checked

                BrowseInstallationPath(False, False)
            Case Else

                BrowseInstallationPath(False, True)
        End Select

        m_bolLoading = bolOldLoading
    End Sub

    Private Sub BrowseInstallationPath(ByVal bolWarnLocalPath As Boolean, ByVal bolWarnNetworkPath As Boolean)
        Dim strPath As String
        Dim objFolderSelector As FolderBrowserDialog
        Dim bolUseFolder As Boolean
        Dim bolOldLoading As Boolean = m_bolLoading
        m_bolLoading = True

        ' Any exception leaves txtPath unchanged, as does answering No to a warning.
        Try
            strPath = FileSystemWrapper.GetFirstFolderThatExists(GetSelectedPath())

            ' Browse Folder
            objFolderSelector = New FolderBrowserDialog()
            objFolderSelector.RootFolder = Environment.SpecialFolder.Desktop
            objFolderSelector.Description = "Select the installation folder"
            objFolderSelector.SelectedPath = strPath
            objFolderSelector.ShowNewFolderButton = True
            ' The pick goes through ParseCleanSystemFolderName. Choosing D:\Apps, with no system
            ' folder in or under it, sets the path to D:\Apps\<product>\<version>\.
            If objFolderSelector.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                strPath = FileSystemWrapper.SafeFolder(objFolderSelector.SelectedPath())
                strPath = ParseCleanSystemFolderName(strPath)

                If FileSystemWrapper.IsNetworkPath(strPath) Then
                    If bolWarnNetworkPath Then
                        If System.Windows.Forms.MessageBox.Show("The folder selected is on a network drive." & ControlChars.CrLf & ControlChars.CrLf & "Are you sure you want to use the selected folder?", "Install on network folder", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = System.Windows.Forms.DialogResult.Yes Then
                            bolUseFolder = True
                        Else
                            bolUseFolder = False
                        End If
                    Else
                        bolUseFolder = True
                    End If
                    If bolUseFolder Then
                        Me.txtPath.Text = strPath
                    End If
                Else
                    If bolWarnLocalPath Then
                        If System.Windows.Forms.MessageBox.Show("The folder selected is on your local machine." & ControlChars.CrLf & ControlChars.CrLf & "Are you sure you want to use the selected folder?", "Install on local machine", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = System.Windows.Forms.DialogResult.Yes Then
                            bolUseFolder = True
                        Else
                            bolUseFolder = False
                        End If
                    Else
                        bolUseFolder = True
                    End If
                    If bolUseFolder Then
                        Me.txtPath.Text = strPath
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

        m_bolLoading = bolOldLoading
    End Sub

    Private Sub SelectOldInstallation()
        Dim strNewPath As String
        Dim bolOldLoading As Boolean = m_bolLoading
        m_bolLoading = True

        strNewPath = UpgradeDialogs.ShowSelectOldInstallationForm(txtUpgradeSource.Text)

        ' An empty result leaves both boxes as they were. Otherwise the new path is derived from
        ' the chosen old installation, so the new version goes beside it.
        If strNewPath.Length > 0 Then
            txtUpgradeSource.Text = strNewPath
            txtPath.Text = ParseCleanSystemFolderName(strNewPath)
        End If

        m_bolLoading = bolOldLoading
    End Sub

    Private Function ValidatePathBlank(ByVal strPath As String) As Boolean
        ' Validation
        '  Path Cannot be Blank

        strPath = GetSelectedPath()

        ' GetSelectedPath trims the text, so a path made only of spaces also fails here.
        ValidatePathBlank = strPath.Length > 0

        If Not ValidatePathBlank Then
            MessageBox.Show("The installation path has not been selected.", "Path Not Selected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Return ValidatePathBlank
    End Function

    Private Function ValidatePathExists(ByVal strPath As String) As Boolean
        ' Validation
        '  Path Must Not Already Exist

        Dim strSystemFolder As String = MelbeTia.Data.Configuration.AppSpaceFileSystem.GetSystemFolder()

        strPath = GetSelectedPath()

        ' There is no overwrite prompt when the target is the current system folder. Otherwise an
        ' existing folder needs a Yes before the wizard moves on.
        If Not FileSystemWrapper.IsFolderEqual(strSystemFolder, strPath) Then
            If FileSystemWrapper.FolderExists(strPath) Then
                ValidatePathExists = System.Windows.Forms.MessageBox.Show("Another installation of " & m_objInitialisationOptions.ProductNameAndVersion() & " already exists in the following folder '" & strPath & "'." & ControlChars.CrLf & ControlChars.CrLf & "Do you want to override and replace that installation?", "Installation Already Exists", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = System.Windows.Forms.DialogResult.Yes
            Else
                ValidatePathExists = True
            End If
        Else
            ValidatePathExists = True
        End If

        Return ValidatePathExists
    End Function

    Private Function ValidateSamePath(ByVal strPath As String, ByVal strUpgradeSource As String) As Boolean
        ' Validation
        '  Upgrade source must not be the same folder as the new installation

        Try
            ' Only upgrades are compared. An exception during the comparison lets navigation
            ' continue.
            If chkUpgrade.Checked Then
                If FileSystemWrapper.IsFolderEqual(strPath, strUpgradeSource) Then
                    System.Windows.Forms.MessageBox.Show("The source from which to upgrade is not valid as it is the same version as the new installation ' " & strPath & "'.", "Cannot upgrade to the same version", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ValidateSamePath = False
                Else
                    ValidateSamePath = True
                End If
            Else
                ValidateSamePath = True
            End If
        Catch ex As Exception
            ValidateSamePath = True
        End Try

        Return ValidateSamePath
    End Function
#End Region

#Region " Workspace Name: Validate "

    Private Function ValidateWorkspaceNameBlank(ByVal strWorkspaceName As String) As Boolean
        ' Validation
        '  Workspace Name Cannot be Blank

        ValidateWorkspaceNameBlank = strWorkspaceName.Length > 0

        ' Only zero length is rejected; a name made of spaces passes here.
        If Not ValidateWorkspaceNameBlank Then
            MessageBox.Show("A workspace name is required.", "Workspace name required", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Function

    Private Function ValidateWorkspaceNameTaken(ByVal strWorkspaceName As String) As Boolean
        ' Validation
        '  Workspace must not already exist

        Dim objWorkspaces As Workspaces
        Dim strWorkspacesFolder As String

        ' Initialisation
        Dim objActiveAppSpace As ActiveAppSpace
        objActiveAppSpace = ActiveAppSpace.Singleton()
        objWorkspaces = objActiveAppSpace.Workspaces()
        strWorkspacesFolder = FileSystemWrapper.SafeFolder(MelbeTia.Data.Workspace.WorkspaceFileSystem.GetWorkspacesFolder())

        If strWorkspaceName.Length = 0 Then
            strWorkspaceName = "Workspace 1"
        End If

        ' A name counts as taken if the Workspaces collection knows it or a folder of that name
        ' already exists under the workspaces folder.
        If objWorkspaces.Exists(strWorkspaceName) Then
            ValidateWorkspaceNameTaken = False
        Else
            If FileSystemWrapper.FolderExists(FileSystemWrapper.SafeFolder(strWorkspacesFolder & strWorkspaceName)) Then
                ValidateWorkspaceNameTaken = False
            Else
                ValidateWorkspaceNameTaken = True
            End If
        End If

        If Not ValidateWorkspaceNameTaken Then
            MessageBox.Show("The workspace name '" & strWorkspaceName & "' is already taken." & ControlChars.CrLf & ControlChars.CrLf & "Please enter a different name.", "Workspace name already exists", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Function

    Private Function GetSelectedPath() As String
        Dim strPath As String

        ' ignore blank lines
        strPath = txtPath.Text.Trim

        ' Blank text stays "" without passing through SafeFolder, so callers can test its Length.
        If strPath.Length > 0 Then
            strPath = FileSystemWrapper.SafeFolder(strPath)
        End If

        GetSelectedPath = strPath
    End Function

    Private Function GetUpgradeSource() As String
        Dim strPath As String

        ' get Upgrade Source

        ' ignore blank lines
        strPath = txtUpgradeSource.Text.Trim

        If strPath.Length > 0 Then
            strPath = FileSystemWrapper.SafeFolder(strPath)
        End If

        GetUpgradeSource = strPath
    End Function

#End Region

#Region " Folder Name Parsing "

    Private Function ParseCleanSystemFolderName(ByVal strPath As String) As String
        ' Description
        '  make sure the selected path is in the correct format
        '  principally this entails making sure that
        '   the path ends with the product folder
        '   then if that exists already, then make sure the path ends with the version folder
        ' Parameters
        ' strPath - the selected path

        Dim strVersionFolder As String

        ' On an exception the function returns whatever strPath held at that point. That may
        ' already be the SafeFolder or ParseExistingSystemFolderName result.
        Try
            strPath = FileSystemWrapper.SafeFolder(strPath)
            strPath = ParseExistingSystemFolderName(strPath)

            ' if path ends with '<product>\<version>'
            If AppSpaceFileSystem.IsSystemFolder(strPath) Then
                If FileSystemWrapper.GetFolderName(FileSystemWrapper.GetParentFolder(strPath)).StartsWith(m_objInitialisationOptions.ProductName(), StringComparison.InvariantCultureIgnoreCase) AndAlso FileSystemWrapper.FolderExists(FileSystemWrapper.GetParentFolder(strPath) & "Workspaces\") Then
                    ' strip off the last <version> folder (since it is an older version, and sits inside the workspaces folder)
                    ' strip off 1 level
                    strVersionFolder = FileSystemWrapper.GetParentFolder(strPath)
                    ' running this check again tends to indicate that the last folder ended with '<version>\Workspaces\<version>'
                    If (FileSystemWrapper.GetFolderName(strVersionFolder).StartsWith(m_objInitialisationOptions.ProductName(), StringComparison.InvariantCultureIgnoreCase)) Then
                        ' strip off 2 levels (by moving the path up to the product folder)
                        strPath = FileSystemWrapper.SafeFolder(strVersionFolder) & m_objInitialisationOptions.ProductVersion & "\"
                    Else
                        ' strip off 3 level (by moving the path up to the product folder)
                        strPath = FileSystemWrapper.SafeFolder(FileSystemWrapper.GetParentFolder(FileSystemWrapper.GetParentFolder(strPath))) & m_objInitialisationOptions.ProductName() & "\" & m_objInitialisationOptions.ProductVersion & "\"
                    End If
                ElseIf FileSystemWrapper.GetFolderName(FileSystemWrapper.GetParentFolder(strPath)).StartsWith(m_objInitialisationOptions.ProductName(), StringComparison.InvariantCultureIgnoreCase) Then
                    ' strip off the last <version> folder (since its an older version
                    ' strip off 2 levels
                    strVersionFolder = FileSystemWrapper.GetParentFolder(FileSystemWrapper.GetParentFolder(strPath))
                    ' running this check again tends to indicate that the last folder ended with '<version>\<version>' (so do not strip off 2 levels)
                    If (FileSystemWrapper.GetFolderName(strVersionFolder).StartsWith(m_objInitialisationOptions.ProductName(), StringComparison.InvariantCultureIgnoreCase)) Then
                        ' strip off 2 levels (by moving the path up to the product folder)
                        strPath = FileSystemWrapper.SafeFolder(strVersionFolder) & m_objInitialisationOptions.ProductVersion & "\"
                    Else
                        ' strip off 3 level (by moving the path up to the product folder)
                        strPath = FileSystemWrapper.SafeFolder(FileSystemWrapper.GetParentFolder(FileSystemWrapper.GetParentFolder(strPath))) & m_objInitialisationOptions.ProductName() & "\" & m_objInitialisationOptions.ProductVersion & "\"
                    End If

                Else
                    ' Folder Exists, but path is <product folder>
                    strPath = FileSystemWrapper.SafeFolder(FileSystemWrapper.GetParentFolder(strPath)) & m_objInitialisationOptions.ProductVersion & "\"
                End If
            Else
                ' This is not a system folder even after looking one level down, so the product
                ' and version folders are appended, e.g. D:\Apps gains <product>\<version>\.
                strPath = ParseDefaultCleanSystemFolderName(strPath)
            End If
        Catch ex As Exception
            ' do nothing (strPath unchanged)
        End Try

        Return strPath
    End Function

    ''' <summary>
    ''' The comparisons ignore case, and the ending either separator. A path already ending in
    ''' &lt;product&gt;\&lt;version&gt;\ is returned as it is. D:\&lt;product&gt; gains &lt;version&gt;\, and so does D:\&lt;product&gt;
    ''' Test, since only the start of the last folder name has to match. D:\Apps gains
    ''' &lt;product&gt;\&lt;version&gt;\.
    ''' </summary>
    Private Function ParseDefaultCleanSystemFolderName(ByVal strPath As String) As String
        ' Description
        '  make sure any selected path ends with the <product>\<version>

        If Not strPath.Replace("/", "\").EndsWith(m_objInitialisationOptions.ProductName() & "\" & m_objInitialisationOptions.ProductVersion & "\", StringComparison.InvariantCultureIgnoreCase) Then
            If String.Compare(FileSystemWrapper.GetFolderName(strPath), m_objInitialisationOptions.ProductName(), True) = 0 Then
                ' no version (but default product name)
                strPath = FileSystemWrapper.SafeFolder(strPath) & m_objInitialisationOptions.ProductVersion & "\"
            ElseIf FileSystemWrapper.GetFolderName(strPath).StartsWith(m_objInitialisationOptions.ProductName(), StringComparison.InvariantCultureIgnoreCase) Then
                ' some padding (but default product name included in the path)
                strPath = FileSystemWrapper.SafeFolder(strPath) & m_objInitialisationOptions.ProductVersion & "\"
            Else
                ' no product name (and hence no version)
                strPath = FileSystemWrapper.SafeFolder(strPath) & m_objInitialisationOptions.ProductName() & "\" & m_objInitialisationOptions.ProductVersion & "\"
            End If
        End If

        Return strPath
    End Function

    ''' <summary>
    ''' Returns strPath when it is a system folder. Otherwise it returns the first subfolder, in
    ''' GetFolders order, that is one, or strPath unchanged if none is. Only one level down is
    ''' searched.
    ''' </summary>
    Private Function ParseExistingSystemFolderName(ByVal strPath As String) As String
        Dim strSubPath As String

        ' if selected folder lies inside a product folder then step up into the product folder
        If Not MelbeTia.Data.Configuration.AppSpaceFileSystem.IsSystemFolder(strPath) Then
            ' step into the most likely sub folder
            For Each strSubPath In FileSystemWrapper.GetFolders(strPath)
                If MelbeTia.Data.Configuration.AppSpaceFileSystem.IsSystemFolder(strSubPath) Then
                    strPath = strSubPath
                    Exit For
                End If
            Next
        End If

        Return strPath
    End Function
#End Region

#Region " Installation "
    ''' <summary>
    ''' m_strInstallationPath is replaced with the path being installed, so InstallationPath reports
    ''' that path after the form closes.
    ''' </summary>
    Private Sub InstallSoftware()
        ' Use path from m_objSetupProcess
        ' And run the scrollingprogresscontrol
        m_strInstallationPath = m_objSetupProcess.InstallationPath

        Me.fraProgress.Run()
    End Sub
#End Region

#Region " Calculate Next or Previous Step "

    ''' <summary>
    ''' Moves one step in the direction of intIncrement, passing over any run of steps whose CanSkip
    ''' function returns True. Step1, Step2, Step4, Step8 and Step9 are never skipped, so the loop
    ''' always ends. Example: an upgrade with both transfer settings off and no workspace to create
    ''' goes from Step4 past Step5, Step6 and Step7 to Step8. Going back from Step4 on an upgrade
    ''' skips Step3 and lands on Step2.
    ''' </summary>
    Private Function CalculateNextOrPreviousStep(ByVal intCurrentStep As InstallationStepEnum, ByVal intIncrement As Short) As InstallationStepEnum
        ' Parameters
        '  intIncrement can be -1 or 1
        ' Returns
        '  the next step

        Dim bolSkipStep As Boolean = False
        Dim intStep As InstallationStepEnum
        Dim intNext As InstallationStepEnum

        ' Initialisation
        intStep = intCurrentStep

        ' Calculate the next step
        Do
            intNext = intStep + intIncrement
            Select Case intNext
                Case InstallationStepEnum.Step1_Welcome
                    bolSkipStep = False
                Case InstallationStepEnum.Step3_NewInstallationType
                    bolSkipStep = CanSkipStep3_NewInstallationType()
                Case InstallationStepEnum.Step5_WorkspaceName
                    bolSkipStep = CanSkipStep5_WorkspaceName()
                Case InstallationStepEnum.Step6_Reports
                    bolSkipStep = CanSkipStep6_Reports()
                Case InstallationStepEnum.Step7_DataWarehouses
                    bolSkipStep = CanSkipStep7_DataWarehouses()
                Case InstallationStepEnum.Step8_Installing
                    bolSkipStep = False
                Case InstallationStepEnum.Step9_Close
                    bolSkipStep = False
                Case Else
                    bolSkipStep = False
            End Select
            If bolSkipStep Then
                intStep = intNext
            End If
        Loop While bolSkipStep

        ' set the next step value
        If intNext < InstallationStepEnum.Step1_Welcome Then
            ' Stepping back from Step1 gives 0 and forward from Step9 gives 10. Both fall into
            ' Case Else, end the loop and are clamped here.
            intNext = InstallationStepEnum.Step1_Welcome
        ElseIf intNext > InstallationStepEnum.Step9_Close Then
            intNext = InstallationStepEnum.Step9_Close
        End If
        Return intNext
    End Function

    Private Function CanSkipStep3_NewInstallationType() As Boolean
        If chkUpgrade.Checked Then
            ' Skip Step 3 if this is an upgrade
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Step5 appears only for upgrades where CheckCreateWorkspaceFromSystemFolder returns True.
    ''' </summary>
    Private Function CanSkipStep5_WorkspaceName() As Boolean
        If Not chkUpgrade.Checked() Then
            Return True
        ElseIf Not m_objSetupProcess.CheckCreateWorkspaceFromSystemFolder() Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Step6 appears only for upgrades with TransferReportsOnUpgrade on, the same setting
    ''' PopulateReports tests.
    ''' </summary>
    Private Function CanSkipStep6_Reports() As Boolean
        If Not chkUpgrade.Checked() Then
            Return True
        ElseIf chkUpgrade.Checked AndAlso Not MelbeTia.Data.Configuration.ActiveAppSpace.Singleton().InitialisationOptions.TransferReportsOnUpgrade Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Step7 appears only for upgrades with TransferDataWarehousesOnUpgrade on, the same setting
    ''' PopulateDataWarehouses tests.
    ''' </summary>
    Private Function CanSkipStep7_DataWarehouses() As Boolean
        If Not chkUpgrade.Checked() Then
            Return True
        ElseIf chkUpgrade.Checked AndAlso Not MelbeTia.Data.Configuration.ActiveAppSpace.Singleton().InitialisationOptions.TransferDataWarehousesOnUpgrade Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region

    ''' <summary>
    ''' Values run from 1 to 9 in display order. CalculateNextOrPreviousStep adds to them and
    ''' cmdCancel_Click compares against Step8_Installing, so any new step must keep this order with
    ''' no gaps.
    ''' </summary>
    Private Enum InstallationStepEnum As Short
        Step1_Welcome = 1
        Step2_InstallationType
        Step3_NewInstallationType
        Step4_Location
        Step5_WorkspaceName
        Step6_Reports
        Step7_DataWarehouses
        Step8_Installing
        Step9_Close
    End Enum
End Class
