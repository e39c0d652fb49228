' Fills the user-options dialog from the option objects it holds: software, workspace, system,
' effective and user options, plus a security login and a temporary store of four-weekly period
' settings. Each Populate method saves m_bolLoading, sets it True while it writes controls, and
' then restores the saved value instead of False. That way a nested call, such as
' PopulateFourWeeklyPeriodOptions running inside PopulatePeriodOptions, leaves the outer load
' still marked. Licence-gated options share one shape: when m_bolIsLicensed is False or the
' matching system option is True, the control shows the stored value and is enabled; otherwise it
' is forced to a fixed value and disabled. The four-weekly period boxes are loaded per financial
' year from m_objFourWeeklyPeriodsSettingsTemp, written back by CacheFourWeeklyPeriodOptions, and
' totalled on screen by PopulateFourWeeklyPeriodUnallocated.
#Region " Imports "

Imports MelbeTia.Core
Imports MelbeTia.Core.Dialogs.ExcelDialog
Imports MelbeTia.Core.Excel
Imports MelbeTia.Data.Configuration

#End Region

Partial Public Class FormUserOptions
    Inherits System.Windows.Forms.Form

#Region " Populate Methods "

#Region " Populate Methods - Jobs "

    ''' <summary>
    ''' Sets the job checkboxes and text boxes. With On Error Resume Next, a failing assignment is
    ''' skipped, the remaining controls are still filled, and the final restore of m_bolLoading
    ''' still runs.
    ''' </summary>
    Private Sub PopulateJobOptions()
        On Error Resume Next
        Dim blnLoading As Boolean = m_bolLoading
        m_bolLoading = True

        ' ===============================================================
        '  CONTROLS: JOB OPTIONS
        ' ===============================================================

        ' "EnableJobs"
        If (m_bolIsLicensed = False) OrElse (m_objSystemOptions.UseMetaDataJobsList = True) Then
            ' The workspace stores the negative flag, so the box is checked when it is False:
            ' DisableJobs = False gives Checked = True.
            chkEnableJobs.Checked = (m_objWorkspaceOptions.DisableJobs = False)
            chkEnableJobs.Enabled = True
        Else
            ' When licensed with UseMetaDataJobsList off, the box is shown unchecked and locked,
            ' whatever the workspace holds.
            chkEnableJobs.Checked = False
            chkEnableJobs.Enabled = False
        End If

        ' "EnableJobContacts"
        If (m_bolIsLicensed = False) OrElse (m_objSystemOptions.IncludeJobContactsAsJobs = True) Then
            ' Contacts-as-jobs is gated on IncludeJobContactsAsJobs rather than
            ' UseMetaDataJobsList, and is stored inverted like DisableJobs.
            chkEnableJobContactsAsJobs.Checked = (m_objWorkspaceOptions.DisableJobContactsAsJobs = False)
            chkEnableJobContactsAsJobs.Enabled = True
        Else
            chkEnableJobContactsAsJobs.Checked = False
            chkEnableJobContactsAsJobs.Enabled = False
        End If

        ' "EnableJobGroups"
        If (m_bolIsLicensed = False) OrElse (m_objSystemOptions.UseJobGroups = True) Then
            chkEnableJobGroups.Checked = (m_objWorkspaceOptions.DisableJobGroups = False)
            chkEnableJobGroups.Enabled = True
        Else
            chkEnableJobGroups.Checked = False
            chkEnableJobGroups.Enabled = False
        End If

        ' "EnableJobManagers"
        If (m_bolIsLicensed = False) OrElse (m_objSystemOptions.IncludeJobManagersAsJobs = True) Then
            chkEnableJobManagersAsJobs.Checked = (m_objWorkspaceOptions.DisableJobManagersAsJobs = False)
            chkEnableJobManagersAsJobs.Enabled = True
        Else
            chkEnableJobManagersAsJobs.Checked = False
            chkEnableJobManagersAsJobs.Enabled = False
        End If

        ' "EnableJobSets"
        If (m_bolIsLicensed = False) OrElse (m_objSystemOptions.UseJobSets = True) Then
            chkEnableJobSets.Checked = (m_objWorkspaceOptions.DisableJobSets = False)
            chkEnableJobSets.Enabled = True
        Else
            chkEnableJobSets.Checked = False
            chkEnableJobSets.Enabled = False
        End If

        '  JOB GROUPS

        ' "UseCompletedJobGroup"
        If (m_bolIsLicensed = False) OrElse (m_objSystemOptions.UseMetaDataJobsList = True) Then
            ' The job-group filters below are all gated on UseMetaDataJobsList, not on
            ' UseJobGroups. They are stored as positive flags, so they are copied across without
            ' negation.
            chkUseCompletedJobGroup.Checked = m_objWorkspaceOptions.UseCompletedJobGroup
            chkUseCompletedJobGroup.Enabled = True
        Else
            chkUseCompletedJobGroup.Checked = False
            chkUseCompletedJobGroup.Enabled = False
        End If

        ' "UseNotCompletedJobGroup"
        If (m_bolIsLicensed = False) OrElse (m_objSystemOptions.UseMetaDataJobsList = True) Then
            chkUseNotCompletedJobGroup.Checked = m_objWorkspaceOptions.UseNotCompletedJobGroup
            chkUseNotCompletedJobGroup.Enabled = True
        Else
            chkUseNotCompletedJobGroup.Checked = False
            chkUseNotCompletedJobGroup.Enabled = False
        End If

        ' "UseActiveJobGroup"
        If (m_bolIsLicensed = False) OrElse (m_objSystemOptions.UseMetaDataJobsList = True) Then
            chkUseActiveJobGroup.Checked = m_objWorkspaceOptions.UseActiveJobGroup
            chkUseActiveJobGroup.Enabled = True
        Else
            chkUseActiveJobGroup.Checked = False
            chkUseActiveJobGroup.Enabled = False
        End If

        ' "UseInactiveJobGroup"
        If (m_bolIsLicensed = False) OrElse (m_objSystemOptions.UseMetaDataJobsList = True) Then
            chkUseInactiveJobGroup.Checked = m_objWorkspaceOptions.UseInactiveJobGroup
            chkUseInactiveJobGroup.Enabled = True
        Else
            chkUseInactiveJobGroup.Checked = False
            chkUseInactiveJobGroup.Enabled = False
        End If

        ' "IncludeContactNameWithJobDisplay"
        If (m_bolIsLicensed = False) OrElse (m_objSystemOptions.UseMetaDataJobsList = True) Then
            chkIncludeContactNameWithJobDisplay.Checked = m_objWorkspaceOptions.IncludeContactNameInJobDisplay
            chkIncludeContactNameWithJobDisplay.Enabled = True
        Else
            chkIncludeContactNameWithJobDisplay.Checked = False
            chkIncludeContactNameWithJobDisplay.Enabled = False
        End If

        ' "IncludeManagerNameWithJobDisplay"
        If (m_bolIsLicensed = False) OrElse (m_objSystemOptions.UseMetaDataJobsList = True) Then
            chkIncludeManagerNameWithJobDisplay.Checked = m_objWorkspaceOptions.IncludeManagerNameInJobDisplay
            chkIncludeManagerNameWithJobDisplay.Enabled = True
        Else
            chkIncludeManagerNameWithJobDisplay.Checked = False
            chkIncludeManagerNameWithJobDisplay.Enabled = False
        End If

        ' "NoJobContactName"
        If (m_bolIsLicensed = False) OrElse (m_objSystemOptions.UseMetaDataJobsList = True) Then
            ' Unlike the checkboxes, the placeholder name is taken from the workspace in both
            ' branches; only the enabled state of the box and its label differs.
            txtNoJobContactName.Text = m_objWorkspaceOptions.NoJobContactName
            txtNoJobContactName.Enabled = True
            lblNoJobContactName.Enabled = True
        Else
            txtNoJobContactName.Text = m_objWorkspaceOptions.NoJobContactName
            txtNoJobContactName.Enabled = False
            lblNoJobContactName.Enabled = False
        End If

        ' "NoJobManagerName"
        If (m_bolIsLicensed = False) OrElse (m_objSystemOptions.UseMetaDataJobsList = True) Then
            txtNoJobManagerName.Text = m_objWorkspaceOptions.NoJobManagerName
            txtNoJobManagerName.Enabled = True
            lblNoJobManagerName.Enabled = True
        Else
            txtNoJobManagerName.Text = m_objWorkspaceOptions.NoJobManagerName
            txtNoJobManagerName.Enabled = False
            lblNoJobManagerName.Enabled = False
        End If

        ' "JobContactsAsJobsPrefix"
        If (m_bolIsLicensed = False) OrElse (m_objSystemOptions.IncludeJobContactsAsJobs = True) Then
            txtJobContactsAsJobsPrefix.Text = m_objWorkspaceOptions.JobContactsAsJobsPrefix
            txtJobContactsAsJobsPrefix.Enabled = True
            lblJobContactsAsJobsPrefix.Enabled = True
        Else
            ' When the feature is locked, the box shows DefaultJobContactsAsJobsPrefix rather than
            ' the saved workspace prefix. The same holds for the group and manager prefixes below.
            txtJobContactsAsJobsPrefix.Text = m_objWorkspaceOptions.DefaultJobContactsAsJobsPrefix
            txtJobContactsAsJobsPrefix.Enabled = False
            lblJobContactsAsJobsPrefix.Enabled = False
        End If

        ' "JobGroupsPrefix"
        If (m_bolIsLicensed = False) OrElse (m_objSystemOptions.UseJobGroups = True) Then
            txtJobGroupsPrefix.Text = m_objWorkspaceOptions.JobGroupsPrefix
            txtJobGroupsPrefix.Enabled = True
            lblJobGroupsPrefix.Enabled = True
        Else
            txtJobGroupsPrefix.Text = m_objWorkspaceOptions.DefaultJobGroupsPrefix
            txtJobGroupsPrefix.Enabled = False
            lblJobGroupsPrefix.Enabled = False
        End If

        ' "JobManagersAsJobsPrefix"
        If (m_bolIsLicensed = False) OrElse (m_objSystemOptions.IncludeJobManagersAsJobs = True) Then
            txtJobManagersAsJobsPrefix.Text = m_objWorkspaceOptions.JobManagersAsJobsPrefix
            txtJobManagersAsJobsPrefix.Enabled = True
            lblJobManagersAsJobsPrefix.Enabled = True
        Else
            txtJobManagersAsJobsPrefix.Text = m_objWorkspaceOptions.DefaultJobManagersAsJobsPrefix
            txtJobManagersAsJobsPrefix.Enabled = False
            lblJobManagersAsJobsPrefix.Enabled = False
        End If

        ' ===============================================================

        m_bolLoading = blnLoading
    End Sub

#End Region

#Region " Populate Methods - Menu "

    ''' <summary>
    ''' Rebuilds the auto-hide method list and selects the stored software option; no licence gate
    ''' applies here.
    ''' </summary>
    Private Sub PopulateMenuOptions()
        On Error Resume Next
        Dim blnLoading As Boolean = m_bolLoading
        m_bolLoading = True

        ' ===============================================================
        '  CONTROLS: MENU OPTIONS
        ' ===============================================================

        ' "AutoHideWorkbooksMethod"
        cboAutoHideWorkbooksMethod.Items.Clear()
        ' Items are cleared before AddRange, so calling this again does not duplicate the list.
        ' SelectedItem is found by equality among the listed items, so the stored option must
        ' compare equal to an entry of AutoHideWorkbooksMethod.All to appear selected.
        cboAutoHideWorkbooksMethod.Items.AddRange(AutoHideWorkbooksMethod.All)
        cboAutoHideWorkbooksMethod.SelectedItem = m_objSoftwareOptions.AutoHideWorkbooksMethod

        ' ===============================================================

        m_bolLoading = blnLoading
    End Sub

#End Region

#Region " Populate Methods - Messages "

    ''' <summary>
    ''' The single message option is gated on m_objEffectiveOptions.UseMultipleCompanies rather than
    ''' on the system options used elsewhere. Its value comes from the per-user options, not the
    ''' workspace.
    ''' </summary>
    Private Sub PopulateMessagesOptions()
        On Error Resume Next
        Dim blnLoading As Boolean = m_bolLoading
        m_bolLoading = True

        ' ===============================================================
        '  CONTROLS: MESSAGES OPTIONS
        ' ===============================================================

        ' "AccountMapping_DoNoDisplay"
        If (m_bolIsLicensed = False) OrElse (m_objEffectiveOptions.UseMultipleCompanies = True) Then
            chkAccountMapping_DoNoDisplay.Checked = m_objUserOptions.AccountMappingForm_DoNotDisplay
            chkAccountMapping_DoNoDisplay.Enabled = True
        Else
            chkAccountMapping_DoNoDisplay.Checked = False
            chkAccountMapping_DoNoDisplay.Enabled = False
        End If

        ' ===============================================================

        m_bolLoading = blnLoading
    End Sub

#End Region

#Region " Populate Methods - Miscellaneous "

    ''' <summary>
    ''' General and workbook options are copied from the software options with no licence check.
    ''' Only the drilldown box at the end is gated.
    ''' </summary>
    Private Sub PopulateMiscellaneousOptions()
        On Error Resume Next
        Dim blnLoading As Boolean = m_bolLoading
        m_bolLoading = True

        ' ===============================================================
        '  CONTROLS: MISCELLANEOUS OPTIONS
        ' ===============================================================

        ' GENERAL

        ' "OpenWorkbooksAsReadOnly"
        chkOpenWorkbooksAsReadOnly.Checked = m_objSoftwareOptions.OpenWorkbooksAsReadOnly

        ' "EnableAutoCalculation"
        chkEnableAutoCalculation.Checked = m_objSoftwareOptions.EnableAutoCalculation

        ' "EnableAutoCalculationBeforeSave"
        chkEnableAutoCalculationBeforeSave.Checked = m_objSoftwareOptions.EnableAutoCalculationBeforeSave

        ' "EnableAutoExpand"
        chkEnableAutoExpandRowsColumns.Checked = m_objSoftwareOptions.EnableAutoExpand

        ' WORKBOOKS

        ' "EnableAutoRecover"
        chkEnableAutoRecover.Checked = m_objSoftwareOptions.EnableAutoRecover

        ' "CloseWorksheetMethod"
        cboWorksheetCloseMethod.Items.Clear()
        ' Each workbook combo below follows the same steps: clear, AddRange of the type's All
        ' list, then SelectedItem. The stored value must compare equal to a listed item to be
        ' shown.
        cboWorksheetCloseMethod.Items.AddRange(WorksheetCloseMethod.All)
        cboWorksheetCloseMethod.SelectedItem = m_objSoftwareOptions.WorksheetCloseMethod

        ' "SaveWorkbooksMethodOnClose"
        cboAutoSaveWorkbooksOnCloseMethod.Items.Clear()
        cboAutoSaveWorkbooksOnCloseMethod.Items.AddRange(AutoSaveWorkbooksOnCloseMethod.All)
        cboAutoSaveWorkbooksOnCloseMethod.SelectedItem = m_objSoftwareOptions.AutoSaveWorkbooksOnCloseMethod

        ' "WorkbookClearOnUpdateMethod"
        cboWorkbookClearOnUpdateMethod.Items.Clear()
        cboWorkbookClearOnUpdateMethod.Items.AddRange(WorkbookClearOnUpdateMethod.All)
        cboWorkbookClearOnUpdateMethod.SelectedItem = m_objSoftwareOptions.WorkbookClearOnUpdateMethod

        ' "CompactDatabasesOnExit"
        cboCompactDatabaseOnExit.Items.Clear()
        ' CompactDatabasesOnExit is a workspace setting listed with the shared YesNoPromptMethod
        ' values, unlike the software-level combos above it.
        cboCompactDatabaseOnExit.Items.AddRange(Data.Configuration.YesNoPromptMethod.All)
        cboCompactDatabaseOnExit.SelectedItem = m_objWorkspaceOptions.CompactDatabasesOnExit

        ' "EnableDrilldown"
        If (m_bolIsLicensed = False) OrElse (m_objSystemOptions.UseDrilldown = True) Then
            ' Drilldown is gated on UseDrilldown and stored inverted as DisableDrilldown.
            chkEnableDrilldown.Checked = (m_objWorkspaceOptions.DisableDrilldown = False)
            chkEnableDrilldown.Enabled = True
        Else
            chkEnableDrilldown.Checked = False
            chkEnableDrilldown.Enabled = False
        End If

        ' ===============================================================

        m_bolLoading = blnLoading
    End Sub

#End Region

#Region " Populate Methods - MYOB Export "

    ''' <summary>
    ''' Fills both MYOB export combos. The log action is a software option, while the archive count
    ''' is a workspace option.
    ''' </summary>
    Private Sub PopulateMYOBExportOptions()
        On Error Resume Next
        Dim blnLoading As Boolean = m_bolLoading
        m_bolLoading = True

        ' ===============================================================
        '  CONTROLS: MYOB OPTIONS
        ' ===============================================================

        ' "ShowMYOBExportLogs"
        cboShowMYOBExportLogs.Items.Clear()
        ' The list is built from literal strings, and the stored ShowMYOBExportLogs value is
        ' applied through Text rather than SelectedItem, so it is matched as a string against
        ' these three entries.
        cboShowMYOBExportLogs.Items.Add("Show File")
        cboShowMYOBExportLogs.Items.Add("Show Folder")
        cboShowMYOBExportLogs.Items.Add("Do Nothing")
        cboShowMYOBExportLogs.Text = m_objSoftwareOptions.ShowMYOBExportLogs

        ' "ArchiveMYOBExportLogCount"
        cboMYOBExportLogsCount.Items.Clear()
        ' Offers counts 1 to 200 as strings, 200 entries in all. The stored count goes through
        ' ToString so it can match one of them by text.
        For intCount As Int16 = 1 To 200
            cboMYOBExportLogsCount.Items.Add(intCount.ToString)
        Next
        cboMYOBExportLogsCount.Text = m_objWorkspaceOptions.ArchiveMYOBExportLogCount.ToString

        ' ===============================================================

        m_bolLoading = blnLoading
    End Sub

#End Region

#Region " Populate Methods - GALTAREX "

    ''' <summary>
    ''' Each numeric software setting is shown through ToString in a text box; no range or format
    ''' check is done here.
    ''' </summary>
    Private Sub PopulateGALTAREXOptions()
        On Error Resume Next
        Dim blnLoading As Boolean = m_bolLoading
        m_bolLoading = True

        ' ===============================================================
        '  CONTROLS: GALTAREX OPTIONS
        ' ===============================================================

        ' "GALTAREXTimeoutLength"
        txtGALTAREXTimeoutLength.Text = m_objSoftwareOptions.GALTAREXTimeoutLength.ToString

        ' "GALTAREXTimeoutRetryCount"
        txtGALTAREXTimeoutRetryCount.Text = m_objSoftwareOptions.GALTAREXTimeoutRetryCount.ToString

        ' "GALTAREXRecordsPerPage"
        txtGALTAREXRecordsPerPage.Text = m_objSoftwareOptions.GALTAREXRecordsPerPage.ToString

        ' "GALTAREXBufferSize"
        txtGALTAREXBufferSize.Text = m_objSoftwareOptions.GALTAREXBufferSize.ToString

        ' ===============================================================

        m_bolLoading = blnLoading
    End Sub

#End Region

#Region " Populate Methods - Periods "

    ''' <summary>
    ''' Fills the period options: four gated enable boxes, the weekly start day and overlap mode,
    ''' and the four-weekly grid. It then recomputes the unallocated week total from whatever the
    ''' grid shows.
    ''' </summary>
    Private Sub PopulatePeriodOptions()
        On Error Resume Next
        Dim blnLoading As Boolean = m_bolLoading
        m_bolLoading = True

        ' ===============================================================
        '  CONTROLS: PERIOD OPTIONS
        ' ===============================================================

        ' "EnableMonthlyPeriods"
        If (m_bolIsLicensed = False) OrElse (m_objSystemOptions.UseMonthlyPeriods = True) Then
            chkEnableMonthlyPeriods.Checked = (m_objWorkspaceOptions.DisableMonthlyPeriods = False)
            chkEnableMonthlyPeriods.Enabled = True
        Else
            chkEnableMonthlyPeriods.Checked = False
            chkEnableMonthlyPeriods.Enabled = False
        End If

        ' "EnableWeeklyPeriods"
        If (m_bolIsLicensed = False) OrElse (m_objSystemOptions.UseWeeklyPeriods = True) Then
            chkEnableWeeklyPeriods.Checked = (m_objWorkspaceOptions.DisableWeeklyPeriods = False)
            chkEnableWeeklyPeriods.Enabled = True
        Else
            chkEnableWeeklyPeriods.Checked = False
            chkEnableWeeklyPeriods.Enabled = False
        End If

        ' "EnableThirteenthPeriod"
        If (m_bolIsLicensed = False) OrElse (m_objSystemOptions.UseThirteenthPeriod = True) Then
            chkEnableThirteenthPeriod.Checked = (m_objWorkspaceOptions.DisableThirteenthPeriod = False)
            chkEnableThirteenthPeriod.Enabled = True
        Else
            chkEnableThirteenthPeriod.Checked = False
            chkEnableThirteenthPeriod.Enabled = False
        End If

        ' "EnableToDatePeriods"
        If (m_bolIsLicensed = False) OrElse (m_objSystemOptions.UseToDatePeriods = True) Then
            ' EnableToDatePeriods is stored as a positive flag, unlike the Disable flags above, so
            ' it is copied without negation.
            chkEnableToDatePeriods.Checked = m_objWorkspaceOptions.EnableToDatePeriods
            chkEnableToDatePeriods.Enabled = True
        Else
            chkEnableToDatePeriods.Checked = False
            chkEnableToDatePeriods.Enabled = False
        End If

        ' WEEKLY PERIODS

        ' "WeekDay"
        cboWeeklyPeriodsStartDay.Items.Clear()
        ' Days are added with Monday first, so index 0, used in the locked branch below, is
        ' Monday. The stored WeeklyPeriodStartDay has to equal one of these strings to be
        ' selected.
        cboWeeklyPeriodsStartDay.Items.Add("Monday")
        cboWeeklyPeriodsStartDay.Items.Add("Tuesday")
        cboWeeklyPeriodsStartDay.Items.Add("Wednesday")
        cboWeeklyPeriodsStartDay.Items.Add("Thursday")
        cboWeeklyPeriodsStartDay.Items.Add("Friday")
        cboWeeklyPeriodsStartDay.Items.Add("Saturday")
        cboWeeklyPeriodsStartDay.Items.Add("Sunday")

        ' "WeeklyPeriodOverlapMode"
        cboWeeklyPeriodOverlapMode.Items.Clear()
        ' Both lists are filled regardless of licence, so the locked branch can still select a
        ' value in them.
        cboWeeklyPeriodOverlapMode.Items.AddRange(Data.Workspace.WeeklyPeriodOverlapMode.All)

        If (m_bolIsLicensed = False) OrElse (m_objSystemOptions.UseWeeklyPeriods = True) Then
            cboWeeklyPeriodsStartDay.SelectedItem = m_objWorkspaceOptions.WeeklyPeriodStartDay
            cboWeeklyPeriodOverlapMode.SelectedItem = m_objWorkspaceOptions.WeeklyPeriodOverlapMode
            lblWeeklyPeriodsStartDay.Enabled = True
            cboWeeklyPeriodsStartDay.Enabled = True
            lblWeeklyPeriodOverlapMode.Enabled = True
            cboWeeklyPeriodOverlapMode.Enabled = True
        Else
            ' When weekly periods are locked, stored values are ignored: the start day becomes
            ' Monday and the overlap mode a new ExcludeTrailingLeadingOverlaps instance. That
            ' instance is only selected if it compares equal to the matching entry of
            ' WeeklyPeriodOverlapMode.All.
            cboWeeklyPeriodsStartDay.SelectedIndex = 0
            cboWeeklyPeriodOverlapMode.SelectedItem = New Data.Workspace.WeeklyPeriodOverlapMode(Data.Workspace.WeeklyPeriodOverlapModeEnum.ExcludeTrailingLeadingOverlaps)
            lblWeeklyPeriodsStartDay.Enabled = False
            cboWeeklyPeriodsStartDay.Enabled = False
            lblWeeklyPeriodOverlapMode.Enabled = False
            cboWeeklyPeriodOverlapMode.Enabled = False
        End If

        ' "WeeklyPeriodConvertIntoMonths"
        If (m_bolIsLicensed = False) OrElse (m_objSystemOptions.UseWeeklyPeriods = True) Then
            ' Only in this branch is the year list rebuilt over the full range and the grid loaded
            ' from stored settings.
            chkWeeklyPeriodConvertIntoMonths.Checked = m_objWorkspaceOptions.WeeklyPeriodConvertIntoMonths

            ' "4WeekPeriods"
            cboFourWeeklyPeriodFYear.Items.Clear()
            ' Offers financial years 2000 through 2100, 101 entries. The stored year must match
            ' one of these strings, and it must be selected before PopulateFourWeeklyPeriodOptions
            ' runs, because that method reads SelectedItem back into m_intFourWeeklyPeriodFYear.
            For intYear As Int16 = 2000 To 2100
                cboFourWeeklyPeriodFYear.Items.Add(intYear.ToString)
            Next
            cboFourWeeklyPeriodFYear.SelectedItem = m_intFourWeeklyPeriodFYear.ToString
            PopulateFourWeeklyPeriodOptions()

            chkWeeklyPeriodConvertIntoMonths.Enabled = True
            lblFourWeeklyPeriodFYear.Enabled = True
            cboFourWeeklyPeriodFYear.Enabled = True
            lblFourWeeklyPeriod1.Enabled = True
            txtFourWeeklyPeriod1.Enabled = True
            lblFourWeeklyPeriod2.Enabled = True
            txtFourWeeklyPeriod2.Enabled = True
            lblFourWeeklyPeriod3.Enabled = True
            txtFourWeeklyPeriod3.Enabled = True
            lblFourWeeklyPeriod4.Enabled = True
            txtFourWeeklyPeriod4.Enabled = True
            lblFourWeeklyPeriod5.Enabled = True
            txtFourWeeklyPeriod5.Enabled = True
            lblFourWeeklyPeriod6.Enabled = True
            txtFourWeeklyPeriod6.Enabled = True
            lblFourWeeklyPeriod7.Enabled = True
            txtFourWeeklyPeriod7.Enabled = True
            lblFourWeeklyPeriod8.Enabled = True
            txtFourWeeklyPeriod8.Enabled = True
            lblFourWeeklyPeriod9.Enabled = True
            txtFourWeeklyPeriod9.Enabled = True
            lblFourWeeklyPeriod10.Enabled = True
            txtFourWeeklyPeriod10.Enabled = True
            lblFourWeeklyPeriod11.Enabled = True
            txtFourWeeklyPeriod11.Enabled = True
            lblFourWeeklyPeriod12.Enabled = True
            txtFourWeeklyPeriod12.Enabled = True
            lblFourWeeklyPeriod13.Enabled = True
            txtFourWeeklyPeriod13.Enabled = True
        Else
            chkWeeklyPeriodConvertIntoMonths.Checked = True  ' Force selection to True

            ' "4WeekPeriods"
            cboFourWeeklyPeriodFYear.Items.Clear()
            ' Only the current year is listed, so the locked year combo cannot switch which year
            ' is shown.
            cboFourWeeklyPeriodFYear.Items.Add(m_intFourWeeklyPeriodFYear.ToString)
            cboFourWeeklyPeriodFYear.SelectedItem = m_intFourWeeklyPeriodFYear.ToString

            ' 4 WEEKS [DEFAULT OPTIONS]
            txtFourWeeklyPeriod1.Text = (4).ToString
            ' With the first box, all thirteen periods get 4 weeks: 13 × 4 = 52. That is one short
            ' of the 53 that PopulateFourWeeklyPeriodUnallocated expects, so the locked grid shows
            ' 1 unallocated.
            txtFourWeeklyPeriod2.Text = (4).ToString
            txtFourWeeklyPeriod3.Text = (4).ToString
            txtFourWeeklyPeriod4.Text = (4).ToString
            txtFourWeeklyPeriod5.Text = (4).ToString
            txtFourWeeklyPeriod6.Text = (4).ToString
            txtFourWeeklyPeriod7.Text = (4).ToString
            txtFourWeeklyPeriod8.Text = (4).ToString
            txtFourWeeklyPeriod9.Text = (4).ToString
            txtFourWeeklyPeriod10.Text = (4).ToString
            txtFourWeeklyPeriod11.Text = (4).ToString
            txtFourWeeklyPeriod12.Text = (4).ToString
            txtFourWeeklyPeriod13.Text = (4).ToString

            chkWeeklyPeriodConvertIntoMonths.Enabled = False

            ' Leaving these boxes disabled also keeps CacheFourWeeklyPeriodOptions from writing
            ' the forced 4s into the temporary settings, since it only saves enabled boxes.
            lblFourWeeklyPeriodFYear.Enabled = False
            cboFourWeeklyPeriodFYear.Enabled = False
            lblFourWeeklyPeriod1.Enabled = False
            txtFourWeeklyPeriod1.Enabled = False
            lblFourWeeklyPeriod2.Enabled = False
            txtFourWeeklyPeriod2.Enabled = False
            lblFourWeeklyPeriod3.Enabled = False
            txtFourWeeklyPeriod3.Enabled = False
            lblFourWeeklyPeriod4.Enabled = False
            txtFourWeeklyPeriod4.Enabled = False
            lblFourWeeklyPeriod5.Enabled = False
            txtFourWeeklyPeriod5.Enabled = False
            lblFourWeeklyPeriod6.Enabled = False
            txtFourWeeklyPeriod6.Enabled = False
            lblFourWeeklyPeriod7.Enabled = False
            txtFourWeeklyPeriod7.Enabled = False
            lblFourWeeklyPeriod8.Enabled = False
            txtFourWeeklyPeriod8.Enabled = False
            lblFourWeeklyPeriod9.Enabled = False
            txtFourWeeklyPeriod9.Enabled = False
            lblFourWeeklyPeriod10.Enabled = False
            txtFourWeeklyPeriod10.Enabled = False
            lblFourWeeklyPeriod11.Enabled = False
            txtFourWeeklyPeriod11.Enabled = False
            lblFourWeeklyPeriod12.Enabled = False
            txtFourWeeklyPeriod12.Enabled = False
            lblFourWeeklyPeriod13.Enabled = False
            txtFourWeeklyPeriod13.Enabled = False
        End If

        ' This will update the UI to reflect any incorrectly bound options.
        PopulateFourWeeklyPeriodUnallocated()

        ' ===============================================================

        m_bolLoading = blnLoading
    End Sub

    ''' <summary>
    ''' Shows the thirteen week counts for the year selected in cboFourWeeklyPeriodFYear, read from
    ''' GetEffectiveSettings of the temporary store. It has no error handler of its own, so an error
    ''' here passes to the caller.
    ''' </summary>
    Private Sub PopulateFourWeeklyPeriodOptions()
        Dim blnLoading As Boolean = m_bolLoading
        m_bolLoading = True

        ' This replaces the year under which CacheFourWeeklyPeriodOptions stores its writes. Edits
        ' still showing for the previous year therefore have to be cached before this line runs,
        ' or they would be filed under the new year.
        m_intFourWeeklyPeriodFYear = ValidationWrapper.SafeInt16(cboFourWeeklyPeriodFYear.SelectedItem.ToString, 0)

        ' Weeks is read with indexes 1 to 13, one per text box.
        Dim objFourWeekPeriodSettings As Data.Workspace.FourWeeklyPeriodsSetting = m_objFourWeeklyPeriodsSettingsTemp.GetEffectiveSettings(m_intFourWeeklyPeriodFYear)
        txtFourWeeklyPeriod1.Text = objFourWeekPeriodSettings.Weeks(1).ToString
        txtFourWeeklyPeriod2.Text = objFourWeekPeriodSettings.Weeks(2).ToString
        txtFourWeeklyPeriod3.Text = objFourWeekPeriodSettings.Weeks(3).ToString
        txtFourWeeklyPeriod4.Text = objFourWeekPeriodSettings.Weeks(4).ToString
        txtFourWeeklyPeriod5.Text = objFourWeekPeriodSettings.Weeks(5).ToString
        txtFourWeeklyPeriod6.Text = objFourWeekPeriodSettings.Weeks(6).ToString
        txtFourWeeklyPeriod7.Text = objFourWeekPeriodSettings.Weeks(7).ToString
        txtFourWeeklyPeriod8.Text = objFourWeekPeriodSettings.Weeks(8).ToString
        txtFourWeeklyPeriod9.Text = objFourWeekPeriodSettings.Weeks(9).ToString
        txtFourWeeklyPeriod10.Text = objFourWeekPeriodSettings.Weeks(10).ToString
        txtFourWeeklyPeriod11.Text = objFourWeekPeriodSettings.Weeks(11).ToString
        txtFourWeeklyPeriod12.Text = objFourWeekPeriodSettings.Weeks(12).ToString
        txtFourWeeklyPeriod13.Text = objFourWeekPeriodSettings.Weeks(13).ToString

        m_bolLoading = blnLoading
    End Sub

    ''' <summary>
    ''' Writes the thirteen boxes back into m_objFourWeeklyPeriodsSettingsTemp under
    ''' m_intFourWeeklyPeriodFYear, converting each with ValidationWrapper.SafeByte and 0 as the
    ''' second argument. Only enabled boxes are written, so the forced defaults of the locked branch
    ''' never reach the store. It neither sets m_bolLoading nor traps errors.
    ''' </summary>
    Private Sub CacheFourWeeklyPeriodOptions()
        If (txtFourWeeklyPeriod1.Enabled = True) Then m_objFourWeeklyPeriodsSettingsTemp.Weeks(m_intFourWeeklyPeriodFYear, 1) = ValidationWrapper.SafeByte(txtFourWeeklyPeriod1.Text, 0)
        If (txtFourWeeklyPeriod2.Enabled = True) Then m_objFourWeeklyPeriodsSettingsTemp.Weeks(m_intFourWeeklyPeriodFYear, 2) = ValidationWrapper.SafeByte(txtFourWeeklyPeriod2.Text, 0)
        If (txtFourWeeklyPeriod3.Enabled = True) Then m_objFourWeeklyPeriodsSettingsTemp.Weeks(m_intFourWeeklyPeriodFYear, 3) = ValidationWrapper.SafeByte(txtFourWeeklyPeriod3.Text, 0)
        If (txtFourWeeklyPeriod4.Enabled = True) Then m_objFourWeeklyPeriodsSettingsTemp.Weeks(m_intFourWeeklyPeriodFYear, 4) = ValidationWrapper.SafeByte(txtFourWeeklyPeriod4.Text, 0)
        If (txtFourWeeklyPeriod5.Enabled = True) Then m_objFourWeeklyPeriodsSettingsTemp.Weeks(m_intFourWeeklyPeriodFYear, 5) = ValidationWrapper.SafeByte(txtFourWeeklyPeriod5.Text, 0)
        If (txtFourWeeklyPeriod6.Enabled = True) Then m_objFourWeeklyPeriodsSettingsTemp.Weeks(m_intFourWeeklyPeriodFYear, 6) = ValidationWrapper.SafeByte(txtFourWeeklyPeriod6.Text, 0)
        If (txtFourWeeklyPeriod7.Enabled = True) Then m_objFourWeeklyPeriodsSettingsTemp.Weeks(m_intFourWeeklyPeriodFYear, 7) = ValidationWrapper.SafeByte(txtFourWeeklyPeriod7.Text, 0)
        If (txtFourWeeklyPeriod8.Enabled = True) Then m_objFourWeeklyPeriodsSettingsTemp.Weeks(m_intFourWeeklyPeriodFYear, 8) = ValidationWrapper.SafeByte(txtFourWeeklyPeriod8.Text, 0)
        If (txtFourWeeklyPeriod9.Enabled = True) Then m_objFourWeeklyPeriodsSettingsTemp.Weeks(m_intFourWeeklyPeriodFYear, 9) = ValidationWrapper.SafeByte(txtFourWeeklyPeriod9.Text, 0)
        If (txtFourWeeklyPeriod10.Enabled = True) Then m_objFourWeeklyPeriodsSettingsTemp.Weeks(m_intFourWeeklyPeriodFYear, 10) = ValidationWrapper.SafeByte(txtFourWeeklyPeriod10.Text, 0)
        If (txtFourWeeklyPeriod11.Enabled = True) Then m_objFourWeeklyPeriodsSettingsTemp.Weeks(m_intFourWeeklyPeriodFYear, 11) = ValidationWrapper.SafeByte(txtFourWeeklyPeriod11.Text, 0)
        If (txtFourWeeklyPeriod12.Enabled = True) Then m_objFourWeeklyPeriodsSettingsTemp.Weeks(m_intFourWeeklyPeriodFYear, 12) = ValidationWrapper.SafeByte(txtFourWeeklyPeriod12.Text, 0)
        If (txtFourWeeklyPeriod13.Enabled = True) Then m_objFourWeeklyPeriodsSettingsTemp.Weeks(m_intFourWeeklyPeriodFYear, 13) = ValidationWrapper.SafeByte(txtFourWeeklyPeriod13.Text, 0)
    End Sub

    ''' <summary>
    ''' Sums the thirteen boxes as shown on screen, including edits not yet cached, and displays how
    ''' many weeks remain of a 53-week target. Example: twelve periods of 4 and one of 5 give 53, so
    ''' 0 is shown; thirteen periods of 4 give 52, leaving 1. A negative result means more than 53
    ''' weeks are entered.
    ''' </summary>
    Private Sub PopulateFourWeeklyPeriodUnallocated()
        On Error Resume Next

        Dim intFourWeeklyPeriodAllocated As Int32
        intFourWeeklyPeriodAllocated = ValidationWrapper.SafeInt32(txtFourWeeklyPeriod1.Text, 0) _
                                     + ValidationWrapper.SafeInt32(txtFourWeeklyPeriod2.Text, 0) _
                                     + ValidationWrapper.SafeInt32(txtFourWeeklyPeriod3.Text, 0) _
                                     + ValidationWrapper.SafeInt32(txtFourWeeklyPeriod4.Text, 0) _
                                     + ValidationWrapper.SafeInt32(txtFourWeeklyPeriod5.Text, 0) _
                                     + ValidationWrapper.SafeInt32(txtFourWeeklyPeriod6.Text, 0) _
                                     + ValidationWrapper.SafeInt32(txtFourWeeklyPeriod7.Text, 0) _
                                     + ValidationWrapper.SafeInt32(txtFourWeeklyPeriod8.Text, 0) _
                                     + ValidationWrapper.SafeInt32(txtFourWeeklyPeriod9.Text, 0) _
                                     + ValidationWrapper.SafeInt32(txtFourWeeklyPeriod10.Text, 0) _
                                     + ValidationWrapper.SafeInt32(txtFourWeeklyPeriod11.Text, 0) _
                                     + ValidationWrapper.SafeInt32(txtFourWeeklyPeriod12.Text, 0) _
                                     + ValidationWrapper.SafeInt32(txtFourWeeklyPeriod13.Text, 0)

        Dim intFourWeeklyPeriodUnallocated As Int32 = (52 + 1) - intFourWeeklyPeriodAllocated
        Dim lngColour As Int32
        ' Only an exact zero gets &H80000012; any shortfall or excess, positive or negative, gets
        ' &HFF0000.
        If intFourWeeklyPeriodUnallocated = 0 Then
            lngColour = &H80000012
        Else
            lngColour = &HFF0000
        End If

        txtFourWeeklyPeriodUnallocated.Text = intFourWeeklyPeriodUnallocated.ToString
        ' Color.FromArgb with a single Int32 reads the value as a packed ARGB integer, so the top
        ' byte of each constant acts as its alpha.
        txtFourWeeklyPeriodUnallocated.ForeColor = System.Drawing.Color.FromArgb(lngColour)
    End Sub
#End Region

#Region " Populate Methods - Publish "

    ''' <summary>
    ''' Copies the one publish flag from the workspace options, with no licence gate.
    ''' </summary>
    Private Sub PopulatePublishOptions()
        On Error Resume Next
        Dim blnLoading As Boolean = m_bolLoading
        m_bolLoading = True

        ' ===============================================================
        '  CONTROLS: PUBLISH OPTIONS
        ' ===============================================================

        ' "IncludeMenuInPublish"
        chkIncludeMenuInPublish.Checked = m_objWorkspaceOptions.IncludeMenuInPublish

        ' ===============================================================

        m_bolLoading = blnLoading
    End Sub

#End Region

#Region " Populate Methods - Refresh "

    ''' <summary>
    ''' Refresh flags come from the software options and are copied directly, with no licence gate.
    ''' </summary>
    Private Sub PopulateRefreshOptions()
        On Error Resume Next
        Dim blnLoading As Boolean = m_bolLoading
        m_bolLoading = True

        ' ===============================================================
        '  CONTROLS: REFRESH OPTIONS
        ' ===============================================================

        ' "RefreshOnEnter"
        chkRefreshWorksheetOnEnter.Checked = m_objSoftwareOptions.RefreshOnEnter

        ' "RefreshOnSelection"
        chkRefreshWorksheetOnSelection.Checked = m_objSoftwareOptions.RefreshOnSelection

        ' "SynchronizeFilters"
        chkSynchronizeFilters.Checked = m_objSoftwareOptions.SynchronizeFilters

        ' "PromptOptimizeReportsOnRefresh"
        chkPromptOptimiseReportsOnRefresh.Checked = m_objSoftwareOptions.PromptOptimizeReportsOnRefresh

        ' ===============================================================

        m_bolLoading = blnLoading
    End Sub

#End Region

#Region " Populate Methods - Security "

    Private Sub PopulateSecurityOptions()
        On Error Resume Next
        Dim blnLoading As Boolean = m_bolLoading
        m_bolLoading = True

        ' ===============================================================
        '  CONTROLS: SECURITY OPTIONS
        ' ===============================================================

        ' "DisableSecurity"
        ' "DisableWorkbookSecurity"
        If (m_bolIsLicensed = False) OrElse (m_objSystemOptions.UseSecurity = True) Then
            ' Both boxes show the inverse of the stored Disable flags. They stay editable only
            ' when there is no login or the login is an administrator; a non-administrator sees
            ' the stored values locked.
            chkEnableSecurity.Checked = (m_objWorkspaceOptions.DisableSecurity = False)
            chkEnableWorkbookSecurity.Checked = (m_objWorkspaceOptions.DisableWorkbookSecurity = False)
            ' A missing login is treated the same as an administrator here.
            If (m_objSecurityLogin Is Nothing) Then
                chkEnableSecurity.Enabled = True
                chkEnableWorkbookSecurity.Enabled = True
            ElseIf (m_objSecurityLogin.IsAdministrator = True) Then
                chkEnableSecurity.Enabled = True
                chkEnableWorkbookSecurity.Enabled = True
            Else
                chkEnableSecurity.Enabled = False
                chkEnableWorkbookSecurity.Enabled = False
            End If
        Else
            chkEnableSecurity.Checked = False
            ' When security is not licensed, overall security is shown off, while workbook
            ' security shows the inverse of DefaultDisableWorkbookSecurity. So that box can appear
            ' checked even though it is locked.
            chkEnableWorkbookSecurity.Checked = (m_objWorkspaceOptions.DefaultDisableWorkbookSecurity = False)
            chkEnableSecurity.Enabled = False
            chkEnableWorkbookSecurity.Enabled = False
        End If

        ' ===============================================================

        m_bolLoading = blnLoading
    End Sub

#End Region

#Region " Populate Methods - Startup "

    ''' <summary>
    ''' Fills the startup workbook list, the startup worksheet and the get-data-on-open flag from
    ''' the software options.
    ''' </summary>
    Private Sub PopulateStartupOptions()
        On Error Resume Next
        Dim blnLoading As Boolean = m_bolLoading
        m_bolLoading = True

        ' ===============================================================
        '  CONTROLS: STARTUP OPTIONS
        ' ===============================================================

        Dim astrWorkbookNames() As String = AppSpaceProcessor.GetWorkbookPaths(True, True)

        ' "StartupWorkbook"
        cboStartupWorkbook.Items.Clear()
        ' A blank first entry gives the list an empty choice. Each path from GetWorkbookPaths is
        ' passed through FileSystemWrapper.GetFile before it is listed.
        cboStartupWorkbook.Items.Add("")
        For Each strWorkbook As String In astrWorkbookNames
            cboStartupWorkbook.Items.Add(FileSystemWrapper.GetFile(strWorkbook))
        Next
        ' The stored workbook is applied through Text, so it is matched with the listed entries as
        ' a string.
        cboStartupWorkbook.Text = m_objSoftwareOptions.StartupWorkbook

        ' "StartupWorksheet"
        PopulateStartupWorksheet()
        ' The workbook text is set before PopulateStartupWorksheet is called, and the saved
        ' worksheet name is applied only after it returns, so that name is the last value written
        ' to cboStartupWorksheet.
        cboStartupWorksheet.Text = m_objSoftwareOptions.StartupWorksheet

        ' "GetDataOnOpen"
        chkGetDataOnOpen.Checked = m_objSoftwareOptions.GetDataOnOpen

        ' ===============================================================

        m_bolLoading = blnLoading
    End Sub

#End Region

#End Region

End Class
