' Wires the user options dialog's controls to their behaviour. The constructor gathers the shared
' application and workspace option objects into fields, and Load then fills the tab list and the
' controls before activating a tab. Every change handler first checks m_bolLoading, so filling the
' controls during load raises no prompts, flags or recalculation. The one handler that changes a
' checkbox itself sets that flag around its own change. User edits either set recalculation flags
' read elsewhere in the form, call prompt routines, or refresh dependent controls, while the
' folder buttons share a browse-then-assign pattern.
Imports MelbeTia.Core
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Core.Ado
Imports MelbeTia.Core.Excel
Imports MelbeTia.Core.Resources
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace

Partial Public Class FormUserOptions
    Inherits System.Windows.Forms.Form

'Option vars

Private m_strCurrentDatabaseProviderName As String
Private m_intCurrentDatabaseProviderType As DataWarehouseTypeEnum

''' <summary>
''' Fills the option fields before Load runs, so PopulateOptions in the Load handler has every
''' option object in place when it fills the controls.
''' </summary>
Public Sub New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    'Config, licensing, versions and workspace options
    Dim objActiveAppSpace As ActiveAppSpace
    Dim objActiveWorkspace As ActiveWorkspace
    
    ' Both objects come from Singleton properties, so every instance of this form reads and
    ' changes the same option objects as the rest of the program.
    objActiveAppSpace = ActiveAppSpace.Singleton
    objActiveWorkspace = ActiveWorkspace.Singleton
    m_objInitialisationOptions = objActiveAppSpace.InitialisationOptions
    m_objSystemOptions = objActiveAppSpace.Licensing.EffectiveLicensingOptions
    m_objSoftwareOptions = objActiveAppSpace.SoftwareOptions
    m_objVersions = objActiveWorkspace.Versions
    m_objWorkspaceOptions = objActiveWorkspace.WorkspaceOptions
    m_objUserOptions = objActiveWorkspace.UserOptions
    m_objFourWeeklyPeriodSettings = objActiveWorkspace.FourWeeklyPeriodsSettings
    ' Clone gives the form a second settings instance beside the workspace's own object, and the
    ' four weekly period edits work through this second one.
    m_objFourWeeklyPeriodsSettingsTemp = m_objFourWeeklyPeriodSettings.Clone
    m_objEffectiveOptions = objActiveWorkspace.EffectiveOptions
    
    'set four weekly period financial year default
    m_intFourWeeklyPeriodFYear = m_objEffectiveOptions.DataCurrentYear
    
    'Licensed
    m_bolIsLicensed = (objActiveAppSpace.Licensing.RegistrationKeys.Count > 0)
    
    'Populate versions if not already
    If m_objVersions.Count = 0 Then
        ' Versions are loaded only when the collection is empty, so opening the form again does
        ' not reload a list that is already populated.
        m_objVersions.Populate(Nothing)
    End If
   
    'Set icon
    SetIcon()
    
    'set defalt tab
    m_intDefaultTab = UserOptionsDefaultTabEnum.AccountsTab
    
End Sub

''' <summary>
''' The constructor sets this to the accounts tab first, so a value assigned after construction but
''' before the form is shown replaces that default.
''' </summary>
Public Property DefaultTab() As UserOptionsDefaultTabEnum
   Get
      DefaultTab = m_intDefaultTab
   End Get
   Set(ByVal intDefaultTab As UserOptionsDefaultTabEnum)
      m_intDefaultTab = intDefaultTab
   End Set
End Property

''' <summary>
''' Callers can read this flag but cannot set it; only code inside the form assigns
''' m_bolMandatoryGetData.
''' </summary>
Public ReadOnly Property MandatoryGetData() As Boolean
Get
    MandatoryGetData = m_bolMandatoryGetData
End Get
End Property

''' <summary>
''' The flag is raised only for user changes, so loading the saved method into the box does not by
''' itself mark currency conversion for recalculation.
''' </summary>
Private Sub cboCurrencyConvertedYTDMethod_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCurrencyConvertedYTDMethod.SelectedValueChanged
    If (Not m_bolLoading) Then
        'set flag
        m_bolRecalculateCurrencyConversion = True
    End If

End Sub

Private Sub cboDataFileJobBudgetFinancialYear_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDataFileJobBudgetFinancialYear.SelectedValueChanged
    If (Not m_bolLoading) Then
        'prompt to change job budget financial year on budget tab
        'if canceled we can reload budget years to old selection
        PromptChangeDataFileJobBudgetFinancialYear()
    End If

End Sub

Private Sub cboDataFileJobBudgetPeriod_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDataFileJobBudgetPeriod.SelectedValueChanged
    If (Not m_bolLoading) Then
        'prompt to change job budget period at start of budget period capture
        'if canceled we can reload period to old selection
        PromptChangeDataFileJobBudgetPeriod()
    End If

End Sub

''' <summary>
''' The order matters: CacheFourWeeklyPeriodOptions runs while the period boxes still show the
''' entries from before the year change, and only then are the boxes refilled for the newly selected
''' year.
''' </summary>
Private Sub cboFourWeeklyPeriodFYear_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFourWeeklyPeriodFYear.SelectedValueChanged
    If (Not m_bolLoading) Then
        CacheFourWeeklyPeriodOptions()
        PopulateFourWeeklyPeriodOptions()
    End If

End Sub

''' <summary>
''' Bound to both SelectedValueChanged and TextChanged, so picking a count from the list and typing
''' a count both lead to the archive prompt.
''' </summary>
Private Sub cboGetDataHistoricalYearsCount_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGetDataHistoricalYearsCount.SelectedValueChanged, cboGetDataHistoricalYearsCount.TextChanged
     If (Not m_bolLoading) Then
        'prompt to delete archives if necessary
        PromptDeleteArchives()

    End If

End Sub

Private Sub cboAlternateFinancialYearEndMonth_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAlternateFinancialYearEndMonth.SelectedValueChanged
     If (Not m_bolLoading) Then
        'prompt to delete alternate financial year data if necessary
        PromptAlternateFinancialYear()

    End If
End Sub

Private Sub cboGetDataProcessFolderType_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGetDataProcessFolderType.SelectedValueChanged
    If (Not m_bolLoading) Then
        ToggleGetDataProcessManualFolder()
    End If
End Sub

''' <summary>
''' The handler takes no parameters, which Visual Basic accepts for a Handles clause. Selecting or
''' typing a workbook name both refresh the startup worksheet list.
''' </summary>
Private Sub cboStartupWorkbook_Change() Handles cboStartupWorkbook.SelectedValueChanged, cboStartupWorkbook.TextChanged
    If (Not m_bolLoading) Then
        PopulateStartupWorksheet()
    End If
End Sub

''' <summary>
''' Shares PromptAlternateFinancialYear with the end month box, so changing either alternate
''' financial year control goes through the same check.
''' </summary>
Private Sub chkPopulateWithAlternateFinancialYear_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPopulateWithAlternateFinancialYear.CheckedChanged
    If (Not m_bolLoading) Then
        PromptAlternateFinancialYear()
    End If
End Sub

Private Sub chkEnableWeeklyPeriods_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEnableWeeklyPeriods.CheckedChanged
    If (Not m_bolLoading) Then
        PromptEnableAccrualsWeeklyVersion()
    End If

End Sub

Private Sub chkEnableBalanceSheetByJob_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEnableBalanceSheetByJob.CheckedChanged
    If (Not m_bolLoading) Then
        PromptEnableAdvancedAccrualsVersion()
    End If

End Sub

''' <summary>
''' Unticking asks for confirmation, and answering anything but Yes ticks the box again. Ticking it
''' on never prompts, because AndAlso skips the message when Checked is True.
''' </summary>
Private Sub chkEnableAutoExpandRowsColumns_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEnableAutoExpandRowsColumns.CheckedChanged
    If (Not m_bolLoading) Then
        'disable event triggers
        m_bolLoading = True

        'prevent the auto expand option from being turned off
        If (Not chkEnableAutoExpandRowsColumns.Checked) AndAlso (MessageBox.Show("This option, when turned on, ensures that all reports will expand dynamically when new accounts, classes, jobs, etc. are detected.  " & _
        "It should remain on unless the dynamic expanding is not required or causes problems." & Environment.NewLine & Environment.NewLine & _
        "Are you sure you want to turn it off?", m_objInitialisationOptions.ProductName & " Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> System.Windows.Forms.DialogResult.Yes) Then
             ' m_bolLoading is True at this point, so the CheckedChanged raised by this assignment
             ' is ignored and the handler is not re-entered.
             chkEnableAutoExpandRowsColumns.Checked = True
        End If
       
        'reenable event triggers
        m_bolLoading = False

    End If

End Sub

''' <summary>
''' Unlike the auto expand option, this handler only warns the user; the box stays unticked whatever
''' the user does with the message.
''' </summary>
Private Sub chkRefreshWorksheetOnEnter_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRefreshWorksheetOnEnter.CheckedChanged
    If Not m_bolLoading Then
        'warn if turning off auto refresh
        If Not chkRefreshWorksheetOnEnter.Checked Then
            MessageBox.Show("Turning off this option will require you to 'Refresh' or 'Customise' your reports manually.", "Note", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End If

End Sub

''' <summary>
''' A single handler serves all thirteen period boxes, so a change in any one of them marks the
''' whole period allocation for recalculation.
''' </summary>
Private Sub txtFourWeeklyPeriods_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFourWeeklyPeriod1.TextChanged, txtFourWeeklyPeriod2.TextChanged, txtFourWeeklyPeriod3.TextChanged, txtFourWeeklyPeriod4.TextChanged, txtFourWeeklyPeriod5.TextChanged, txtFourWeeklyPeriod6.TextChanged, txtFourWeeklyPeriod7.TextChanged, txtFourWeeklyPeriod8.TextChanged, txtFourWeeklyPeriod9.TextChanged, txtFourWeeklyPeriod10.TextChanged, txtFourWeeklyPeriod11.TextChanged, txtFourWeeklyPeriod12.TextChanged, txtFourWeeklyPeriod13.TextChanged
    If Not m_bolLoading Then
        'period allocations changed
        'set flag to indicate that period allocation should be recalculated
        m_bolRecalculateFourWeeklyPeriods = True
        
        ' Runs on every text change, so the unallocated display updates with each keystroke rather
        ' than when focus leaves the box.
        PopulateFourWeeklyPeriodUnallocated()
        
    End If
End Sub

''' <summary>
''' The GALTAREX and Xero buffer size, timeout length and retry count boxes are kept as pairs; each
''' handler passes its own box first and its partner second.
''' </summary>
Private Sub txtGALTAREXBufferSize_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGALTAREXBufferSize.TextChanged
    If Not m_bolLoading Then
        ' The loading guard keeps SynchField from running while the form fills these boxes from
        ' the saved options.
        SynchField(txtGALTAREXBufferSize, txtXeroBufferSize)
    End If
End Sub

Private Sub txtGALTAREXTimeoutLength_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGALTAREXTimeoutLength.TextChanged
    If Not m_bolLoading Then
        SynchField(txtGALTAREXTimeoutLength, txtXeroTimeoutLength)
    End If
End Sub

Private Sub txtGALTAREXTimeoutRetryCount_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGALTAREXTimeoutRetryCount.TextChanged
    If Not m_bolLoading Then
        SynchField(txtGALTAREXTimeoutRetryCount, txtXeroTimeoutRetryCount)
    End If
End Sub

Private Sub txtXeroBufferSize_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtXeroBufferSize.TextChanged
    If Not m_bolLoading Then
        SynchField(txtXeroBufferSize, txtGALTAREXBufferSize)
    End If
End Sub

Private Sub txtXeroTimeoutLength_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtXeroTimeoutLength.TextChanged
    If Not m_bolLoading Then
        SynchField(txtXeroTimeoutLength, txtGALTAREXTimeoutLength)
    End If
End Sub

Private Sub txtXeroTimeoutRetryCount_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtXeroTimeoutRetryCount.TextChanged
    If Not m_bolLoading Then
        SynchField(txtXeroTimeoutRetryCount, txtGALTAREXTimeoutRetryCount)
    End If
End Sub

''' <summary>
''' Button clicks never come from population, so this handler and the other command buttons below
''' have no loading guard.
''' </summary>
Private Sub cmdXeroSetup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdXeroSetup.Click
    SetupXero()

End Sub

Private Sub cmdUseDefaultBackupDatabaseFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUseDefaultBackupDatabaseFolder.Click
    txtBackupDatabaseFolder.Text = ""

End Sub

Private Sub cmdUseDefaultBackupDataFileFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUseDefaultBackupDataFileFolder.Click
    txtBackupDataFileFolder.Text = ""

End Sub

Private Sub cmdUseDefaultBackupWorkbookFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUseDefaultBackupWorkbookFolder.Click
    txtBackupWorkbookFolder.Text = ""

End Sub

Private Sub cmdBrowseBackupDatabaseFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowseBackupDatabaseFolder.Click
    Dim strOldFolder As String
    Dim strNewFolder As String

    'get old folder
    strOldFolder = txtBackupDatabaseFolder.Text

    'get new folder
    strNewFolder = StandardDialogs.BrowseForFolder("Browse for Folder", strOldFolder)

    ' The validity check runs before the length check, so a result that IsValidBackupFolder
    ' rejects shows the error and leaves the box holding its previous folder.
    If Not IsValidBackupFolder(strNewFolder) Then
        MessageBox.Show("The backup folder cannot be the application folder.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

    Else
        'display new folder
        If (strNewFolder.Length > 0) Then
            txtBackupDatabaseFolder.Text = strNewFolder
        End If
    End If

End Sub

''' <summary>
''' Unlike the three backup folder buttons, this browse does not call IsValidBackupFolder, so any
''' folder the dialog returns is accepted.
''' </summary>
Private Sub cmdBrowseGetDataProcessManualFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowseGetDataProcessManualFolder.Click
    Dim strOldFolder As String
    Dim strNewFolder As String

    'get old folder
    strOldFolder = txtGetDataProcessManualFolder.Text

    'get new folder
    strNewFolder = StandardDialogs.BrowseForFolder("Browse for Folder", strOldFolder)
    
    'display new folder
    If (strNewFolder.Length > 0) Then
        txtGetDataProcessManualFolder.Text = strNewFolder
    End If

End Sub

''' <summary>
''' Clears the box directly; the clear goes through the text box's own events like any other text
''' change.
''' </summary>
Private Sub cmdClearGetDataProcessManualFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClearGetDataProcessManualFolder.Click
    txtGetDataProcessManualFolder.Text = ""
End Sub

Private Sub cmdBrowseBackupDataFileFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowseBackupDataFileFolder.Click
    Dim strOldFolder As String
    Dim strNewFolder As String

    'get old folder
    strOldFolder = txtBackupDataFileFolder.Text

    'get new folder
    strNewFolder = StandardDialogs.BrowseForFolder("Browse for Folder", strOldFolder)

    ' Uses the same check-then-assign order as the database backup folder above.
    If Not IsValidBackupFolder(strNewFolder) Then
        MessageBox.Show("The backup folder cannot be the application folder.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

    Else
        'display new folder
        If (strNewFolder.Length > 0) Then
            txtBackupDataFileFolder.Text = strNewFolder
        End If
    End If
End Sub

Private Sub cmdBrowseBackupWorkbookFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowseBackupWorkbookFolder.Click
    Dim strOldFolder As String
    Dim strNewFolder As String

    'get old folder
    strOldFolder = txtBackupWorkbookFolder.Text

    'get new folder
    strNewFolder = StandardDialogs.BrowseForFolder("Browse for Folder", strOldFolder)

    ' Uses the same check-then-assign order as the other two backup folder buttons.
    If Not IsValidBackupFolder(strNewFolder) Then
        MessageBox.Show("The backup folder cannot be the application folder.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

    Else
        'display new folder
        If (strNewFolder.Length > 0) Then
            txtBackupWorkbookFolder.Text = strNewFolder
        End If
    End If
End Sub

''' <summary>
''' The form link and timesheet link folder buttons below all follow the plain browse pattern: the
''' current text is the dialog's starting folder, and only a non-empty result is written back.
''' </summary>
Private Sub cmdBrowseFormLinkRecordedFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowseFormLinkRecordedFolder.Click
    Dim strOldFolder As String
    Dim strNewFolder As String

    'get old folder
    strOldFolder = txtFormLinkRecordedFolder.Text

    'get new folder
    strNewFolder = StandardDialogs.BrowseForFolder("Browse for Folder", strOldFolder)

    'display new folder
    If (strNewFolder.Length > 0) Then
        txtFormLinkRecordedFolder.Text = strNewFolder
    End If

End Sub

Private Sub cmdBrowseFormLinkToRecordFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowseFormLinkToRecordFolder.Click
    Dim strOldFolder As String
    Dim strNewFolder As String

    'get old folder
    strOldFolder = txtFormLinkToRecordFolder.Text

    'get new folder
    strNewFolder = StandardDialogs.BrowseForFolder("Browse for Folder", strOldFolder)

    'display new folder
    If (strNewFolder.Length > 0) Then
        txtFormLinkToRecordFolder.Text = strNewFolder
    End If

End Sub

Private Sub cmdBrowseTimesheetLinkCapturedFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowseTimesheetLinkCapturedFolder.Click
    Dim strOldFolder As String
    Dim strNewFolder As String

    'get old folder
    strOldFolder = txtTimesheetLinkCapturedFolder.Text

    'get new folder
    strNewFolder = StandardDialogs.BrowseForFolder("Browse for Folder", strOldFolder)

    'display new folder
    If (strNewFolder.Length > 0) Then
        txtTimesheetLinkCapturedFolder.Text = strNewFolder
    End If

End Sub

Private Sub cmdBrowseTimesheetLinkCaptureFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowseTimesheetLinkCaptureFolder.Click
    Dim strOldFolder As String
    Dim strNewFolder As String

    'get old folder
    strOldFolder = txtTimesheetLinkCaptureFolder.Text

    'get new folder
    strNewFolder = StandardDialogs.BrowseForFolder("Browse for Folder", strOldFolder)

    'display new folder
    If (strNewFolder.Length > 0) Then
        txtTimesheetLinkCaptureFolder.Text = strNewFolder
    End If
End Sub

Private Sub cmdBrowseTimesheetLinkPublishingFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowseTimesheetLinkPublishingFolder.Click
    Dim strOldFolder As String
    Dim strNewFolder As String

    'get old folder
    strOldFolder = txtTimesheetLinkPublishingFolder.Text

    'get new folder
    strNewFolder = StandardDialogs.BrowseForFolder("Browse for Folder", strOldFolder)

    'display new folder
    If (strNewFolder.Length > 0) Then
        txtTimesheetLinkPublishingFolder.Text = strNewFolder
    End If
End Sub

''' <summary>
''' Reset, Save and Close each hand off to a single routine, so any change to what those buttons do
''' belongs in ClearOptions, SaveOptions or the form's closing behaviour.
''' </summary>
Private Sub cmdReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReset.Click
    ClearOptions()

End Sub

Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click
    SaveOptions()

End Sub

Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
    Me.Close()

End Sub

''' <summary>
''' Changing the selection in the tab list is what switches the visible options panel through
''' ActivateTab.
''' </summary>
Private Sub lstTabs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstTabs.SelectedIndexChanged
    ActivateTab()

End Sub

''' <summary>
''' PopulateTabs runs before ActivateTab so the tab list has entries to activate, and
''' PopulateOptions runs between them so the controls already hold their values when a tab is shown.
''' </summary>
Private Sub FormUserOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    PopulateTabs()
    PopulateOptions()
    ActivateTab()

End Sub

'Four Weekly Periods
Private WithEvents txtFourWeeklyPeriod8 As System.Windows.Forms.TextBox
Private WithEvents lblFourWeeklyPeriod8 As System.Windows.Forms.Label
Private WithEvents txtFourWeeklyPeriod7 As System.Windows.Forms.TextBox
Private WithEvents lblFourWeeklyPeriod7 As System.Windows.Forms.Label
Private WithEvents txtFourWeeklyPeriod6 As System.Windows.Forms.TextBox
Private WithEvents lblFourWeeklyPeriod6 As System.Windows.Forms.Label
Private WithEvents txtFourWeeklyPeriod5 As System.Windows.Forms.TextBox
Private WithEvents lblFourWeeklyPeriod5 As System.Windows.Forms.Label
Private WithEvents txtFourWeeklyPeriod4 As System.Windows.Forms.TextBox
Private WithEvents lblFourWeeklyPeriod4 As System.Windows.Forms.Label
Private WithEvents txtFourWeeklyPeriod3 As System.Windows.Forms.TextBox
Private WithEvents lblFourWeeklyPeriod3 As System.Windows.Forms.Label
Private WithEvents txtFourWeeklyPeriod2 As System.Windows.Forms.TextBox
Private WithEvents lblFourWeeklyPeriod2 As System.Windows.Forms.Label
Private WithEvents txtFourWeeklyPeriod1 As System.Windows.Forms.TextBox
Private WithEvents lblFourWeeklyPeriod1 As System.Windows.Forms.Label
Private WithEvents cboFourWeeklyPeriodFYear As System.Windows.Forms.ComboBox
Private WithEvents lblFourWeeklyPeriodFYear As System.Windows.Forms.Label
Private WithEvents chkEnableThirteenthPeriod As System.Windows.Forms.CheckBox
Private WithEvents chkEnableToDatePeriods As System.Windows.Forms.CheckBox
Private WithEvents cboWeeklyPeriodOverlapMode As System.Windows.Forms.ComboBox
Private WithEvents lblWeeklyPeriodOverlapMode As System.Windows.Forms.Label
Private WithEvents cboWeeklyPeriodsStartDay As System.Windows.Forms.ComboBox
Private WithEvents lblWeeklyPeriodsStartDay As System.Windows.Forms.Label
Private WithEvents chkWeeklyPeriodConvertIntoMonths As System.Windows.Forms.CheckBox
Private WithEvents chkEnableWeeklyPeriods As System.Windows.Forms.CheckBox
Private WithEvents chkEnableMonthlyPeriods As System.Windows.Forms.CheckBox

'Security options
Private WithEvents fraSecurityOptions As System.Windows.Forms.Panel
Private WithEvents chkEnableWorkbookSecurity As System.Windows.Forms.CheckBox
Private WithEvents chkEnableSecurity As System.Windows.Forms.CheckBox

End Class
