' Copies the values shown in the user-options form back into three option objects (workspace,
' software and user options), plus the version list and the four-weekly period settings, with one
' Save method per options page. Each Save method writes a setting only while its control is
' enabled and runs under On Error Resume Next, so a failing assignment is skipped and the rest of
' that page is still saved. Checkboxes that ask whether a feature is enabled are stored negated
' into Disable properties. The Prompt methods run as the user edits: they tick rows in lstVersions
' or raise m_bolTempMandatoryGetData or m_bolDeleteArchives, and the ticked list is what
' SaveVersionOptions later persists. PromptDeleteArchives compares the combo text with the stored
' historical year count, so it can only detect an increase before SaveYearsOptions overwrites that
' count.
Imports MelbeTia.Core
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Ribbon.Shared
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class FormUserOptions
    Inherits System.Windows.Forms.Form

#Region "Save options"

    ''' <summary>
    ''' Writes the backup page into workspace options (database and data file folders and counts)
    ''' and software options (workbook folder, workbook count and the three auto-backup modes).
    ''' </summary>
    Private Sub SaveBackupOptions()
        ' With Resume Next, an exception on any assignment below is skipped and the following If
        ' blocks still run, so one bad control does not stop the rest of the page from being
        ' saved.
        On Error Resume Next

        ' A folder is stored only when its textbox is enabled and IsValidBackupFolder accepts it;
        ' a folder equal to the active workspace or system folder is dropped silently and the
        ' previously stored value stays.
        If txtBackupDatabaseFolder.Enabled Then
            If IsValidBackupFolder(txtBackupDatabaseFolder.Text) Then
                m_objWorkspaceOptions.BackupDatabaseFolder = txtBackupDatabaseFolder.Text
            End If
        End If

        If txtBackupDataFileFolder.Enabled Then
            If IsValidBackupFolder(txtBackupDataFileFolder.Text) Then
                m_objWorkspaceOptions.BackupDataFileFolder = txtBackupDataFileFolder.Text
            End If
        End If

        If txtBackupWorkbookFolder.Enabled Then
            If IsValidBackupFolder(txtBackupWorkbookFolder.Text) Then
                ' The workbook backup folder belongs to software options, while the database and
                ' data file folders above belong to workspace options.
                m_objSoftwareOptions.BackupWorkbookFolder = txtBackupWorkbookFolder.Text
            End If
        End If

        If cboEnableAutoBackupOnExit.Enabled Then
            ' The combo's items are YesNoPromptMethod objects, so the selected item itself is
            ' stored rather than its text.
            m_objSoftwareOptions.EnableAutoBackupOnExit = CType(cboEnableAutoBackupOnExit.SelectedItem, YesNoPromptMethod)
        End If

        If cboEnableAutoBackupOnSettings.Enabled Then
            m_objSoftwareOptions.EnableAutoBackupOnSettings = CType(cboEnableAutoBackupOnSettings.SelectedItem, YesNoPromptMethod)
        End If

        If cboEnableAutoBackupWorkbooks.Enabled Then
            m_objSoftwareOptions.EnableAutoBackupWorkbooks = CType(cboEnableAutoBackupWorkbooks.SelectedItem, YesNoPromptMethod)
        End If

        If cboBackupDatabaseCount.Enabled Then
            ' Count combos are read through their Text, so a typed value is accepted as well as a
            ' listed one; ValidationWrapper.SafeInt32 is given 0 as its fallback argument.
            m_objWorkspaceOptions.BackupDatabaseCount = ValidationWrapper.SafeInt32(cboBackupDatabaseCount.Text, 0)
        End If

        If cboBackupDataFileCount.Enabled Then
            m_objWorkspaceOptions.BackupDataFileCount = ValidationWrapper.SafeInt32(cboBackupDataFileCount.Text, 0)
        End If

        If cboBackupWorkbookCount.Enabled Then
            m_objSoftwareOptions.BackupWorkbookCount = ValidationWrapper.SafeInt32(cboBackupWorkbookCount.Text, 0)
        End If
    End Sub

    Private Sub SaveBudgetOptions()
        On Error Resume Next

        If chkEnableBudgetByAccountHeaders.Enabled Then
            ' The checkbox asks whether the feature is enabled while the stored option records
            ' whether it is disabled, hence the Not: a ticked box stores
            ' DisableBudgetByAccountHeader = False.
            Me.m_objWorkspaceOptions.DisableBudgetByAccountHeader = Not chkEnableBudgetByAccountHeaders.Checked
        End If

        If chkEnableBudgetByJobHeaders.Enabled Then
            m_objWorkspaceOptions.DisableBudgetByJobHeader = Not chkEnableBudgetByJobHeaders.Checked
        End If

        If Me.cboRoundingDecimalPlaces.Enabled Then
            ' Uses the combo text rather than SelectedIndex, so the stored number is the one
            ' shown; for example, the text "2" gives 2.
            Me.m_objWorkspaceOptions.RoundingDecimalPlaces = ValidationWrapper.SafeInt32(Me.cboRoundingDecimalPlaces.Text, 0)
        End If

        If cboBudgetImportReviewMethod.Enabled Then
            Me.m_objSoftwareOptions.BudgetImportReviewMethod = CType(Me.cboBudgetImportReviewMethod.SelectedItem, YesNoPromptMethod)
        End If
    End Sub

    Private Sub SaveCashFlowOptions()
        On Error Resume Next

        If Me.chkEnableCashFlow.Enabled Then
            Me.m_objWorkspaceOptions.DisableCashFlow = Not Me.chkEnableCashFlow.Checked
        End If
    End Sub

    Private Sub SaveCompanyOptions()
        On Error Resume Next

        If Me.chkEnableConsolidatedCompany.Enabled Then
            Me.m_objWorkspaceOptions.DisableConsolidatedCompany = Not Me.chkEnableConsolidatedCompany.Checked
        End If
    End Sub

    Private Sub SaveCostCentresOptions()
        On Error Resume Next

        If Me.chkEnableCostCentres.Enabled Then
            Me.m_objWorkspaceOptions.DisableCostCentres = Not Me.chkEnableCostCentres.Checked
        End If
    End Sub

    Private Sub SaveCurrencyOptions()
        On Error Resume Next

        If Me.chkEnableCurrencyConversion.Enabled Then
            Me.m_objWorkspaceOptions.DisableCurrencyConversion = Not Me.chkEnableCurrencyConversion.Checked
        End If

        If Me.cboCurrencyConvertedYTDMethod.Enabled Then
            ' The selected item is a CurrencyConversionYTDMethod object and is stored as it is.
            Me.m_objWorkspaceOptions.CurrencyConversionYTDMethod = CType(Me.cboCurrencyConvertedYTDMethod.SelectedItem, CurrencyConversionYTDMethod)
        End If
    End Sub

    Private Sub SaveCustomersOptions()
        On Error Resume Next

        If Me.chkEnableMetaDataCustomers.Enabled Then
            Me.m_objWorkspaceOptions.DisableMetaDataCustomers = Not Me.chkEnableMetaDataCustomers.Checked
        End If
    End Sub

    ''' <summary>
    ''' Excel display settings go to software options; column width and row height are parsed as
    ''' Double, so fractional sizes are kept.
    ''' </summary>
    Private Sub SaveDisplayOptions()
        On Error Resume Next

        If Me.chkShowHeaders.Enabled Then
            Me.m_objSoftwareOptions.ShowExcelHeaders = Me.chkShowHeaders.Checked
        End If

        If Me.chkShowGridLines.Enabled Then
            Me.m_objSoftwareOptions.ShowExcelGridLines = Me.chkShowGridLines.Checked
        End If

        If Me.chkShowOutlines.Enabled Then
            Me.m_objSoftwareOptions.ShowExcelOutlines = Me.chkShowOutlines.Checked
        End If

        If Me.chkShowFullScreen.Enabled Then
            Me.m_objSoftwareOptions.ShowExcelFullScreen = Me.chkShowFullScreen.Checked
        End If

        If Me.txtDefaultColumnWidth.Enabled Then
            Me.m_objSoftwareOptions.DefaultColumnWidth = ValidationWrapper.SafeDouble(Me.txtDefaultColumnWidth.Text, 0)
        End If

        If Me.txtDefaultRowHeight.Enabled Then
            Me.m_objSoftwareOptions.DefaultRowHeight = ValidationWrapper.SafeDouble(Me.txtDefaultRowHeight.Text, 0)
        End If
    End Sub

    ''' <summary>
    ''' Both folder paths are stored as typed; unlike the backup folders, they are not checked by
    ''' IsValidBackupFolder.
    ''' </summary>
    Private Sub SaveFormLinkOptions()
        On Error Resume Next

        If Me.txtFormLinkToRecordFolder.Enabled Then
            Me.m_objWorkspaceOptions.FormLinkToRecordFolder = Me.txtFormLinkToRecordFolder.Text
        End If
        If Me.txtFormLinkRecordedFolder.Enabled Then
            Me.m_objWorkspaceOptions.FormLinkRecordedFolder = Me.txtFormLinkRecordedFolder.Text
        End If
    End Sub

    ''' <summary>
    ''' Spreads the Get Data page across all three option objects: the refresh and Get Data options
    ''' dialog settings are per user, the progress form and process folder settings are
    ''' software-wide, and the rest are workspace settings.
    ''' </summary>
    Private Sub SaveGetDataOptions()
        On Error Resume Next

        If chkCompactDatabasesOnGetData.Enabled Then
            m_objWorkspaceOptions.CompactDatabasesOnGetData = chkCompactDatabasesOnGetData.Checked
        End If

        If Me.chkRefreshData.Enabled Then
            Me.m_objUserOptions.RefreshData = Me.chkRefreshData.Checked
        End If

        If Me.chkGetDataMandatory.Enabled Then
            ' GetDataMandatory is set straight from the checkbox; SaveVersionOptions separately
            ' sets GetDataMandatoryOnce when a system version changes.
            Me.m_objWorkspaceOptions.GetDataMandatory = Me.chkGetDataMandatory.Checked
        End If

        If chkEnableGetDataConversionAlgorithm.Enabled Then
            Me.m_objWorkspaceOptions.EnableGetDataConversionAlgorithm = chkEnableGetDataConversionAlgorithm.Checked
        End If

        If chkShowGetDataOptions.Enabled Then
            Me.m_objUserOptions.ShowBudgetLinkGetDataOptions = chkShowGetDataOptions.Checked
        End If

        If Me.chkHideGetDataProgressOnFinish.Enabled Then
            Me.m_objSoftwareOptions.HideGetDataFormOnFinish = Me.chkHideGetDataProgressOnFinish.Checked
        End If

        If cboDataWarehouseQueryPauseLength.Enabled Then
            m_objWorkspaceOptions.DataWarehouseQueryPauseLength = ValidationWrapper.SafeInt32(cboDataWarehouseQueryPauseLength.Text, 0)
        End If

        If cboGetDataLogsCount.Enabled Then
            m_objWorkspaceOptions.ArchiveGetDataLogCount = ValidationWrapper.SafeInt32(cboGetDataLogsCount.Text, 0)
        End If

        If cboArchiveHistoricalDataLevel.Enabled Then
            Me.m_objWorkspaceOptions.ArchiveHistoricalDataLevel = CType(cboArchiveHistoricalDataLevel.SelectedItem, ArchiveHistoricalDataLevel)
        End If

        If Me.cboGetDataProcessFolderType.Enabled Then
            Me.m_objSoftwareOptions.GetDataProcessFolderType = CType(Me.cboGetDataProcessFolderType.SelectedItem, GetDataProcessFolderType)
        End If
        ' This textbox is enabled only after ToggleGetDataProcessManualFolder has selected the
        ' manual folder type; for the temp types it is disabled, so the temp path it displays is
        ' never written into GetDataProcessManualFolder.
        If Me.txtGetDataProcessManualFolder.Enabled Then
            Me.m_objSoftwareOptions.GetDataProcessManualFolder = Me.txtGetDataProcessManualFolder.Text
        End If
    End Sub

    ''' <summary>
    ''' Job switches come in two kinds: the Enable checkboxes are stored negated into Disable
    ''' properties, while the Use and Include checkboxes are stored as they are.
    ''' </summary>
    Private Sub SaveJobOptions()
        On Error Resume Next

        If Me.chkEnableJobs.Enabled Then
            Me.m_objWorkspaceOptions.DisableJobs = Not Me.chkEnableJobs.Checked
        End If

        If Me.chkEnableJobContactsAsJobs.Enabled Then
            Me.m_objWorkspaceOptions.DisableJobContactsAsJobs = Not Me.chkEnableJobContactsAsJobs.Checked
        End If

        If Me.chkEnableJobGroups.Enabled Then
            Me.m_objWorkspaceOptions.DisableJobGroups = Not Me.chkEnableJobGroups.Checked
        End If

        If Me.chkEnableJobManagersAsJobs.Enabled Then
            Me.m_objWorkspaceOptions.DisableJobManagersAsJobs = Not Me.chkEnableJobManagersAsJobs.Checked
        End If

        If Me.chkEnableJobSets.Enabled Then
            Me.m_objWorkspaceOptions.DisableJobSets = Not Me.chkEnableJobSets.Checked
        End If

        If Me.chkUseCompletedJobGroup.Enabled Then
            Me.m_objWorkspaceOptions.UseCompletedJobGroup = Me.chkUseCompletedJobGroup.Checked
        End If

        If Me.chkUseNotCompletedJobGroup.Enabled Then
            Me.m_objWorkspaceOptions.UseNotCompletedJobGroup = Me.chkUseNotCompletedJobGroup.Checked
        End If

        If Me.chkUseActiveJobGroup.Enabled Then
            Me.m_objWorkspaceOptions.UseActiveJobGroup = Me.chkUseActiveJobGroup.Checked
        End If

        If Me.chkUseInactiveJobGroup.Enabled Then
            Me.m_objWorkspaceOptions.UseInactiveJobGroup = Me.chkUseInactiveJobGroup.Checked
        End If

        If Me.chkIncludeContactNameWithJobDisplay.Enabled Then
            Me.m_objWorkspaceOptions.IncludeContactNameInJobDisplay = Me.chkIncludeContactNameWithJobDisplay.Checked
        End If

        If Me.chkIncludeManagerNameWithJobDisplay.Enabled Then
            Me.m_objWorkspaceOptions.IncludeManagerNameInJobDisplay = Me.chkIncludeManagerNameWithJobDisplay.Checked
        End If

        ' Placeholder names and prefixes are stored verbatim, including an empty string.
        If Me.txtNoJobContactName.Enabled Then
            Me.m_objWorkspaceOptions.NoJobContactName = Me.txtNoJobContactName.Text
        End If

        If Me.txtNoJobManagerName.Enabled Then
            Me.m_objWorkspaceOptions.NoJobManagerName = Me.txtNoJobManagerName.Text
        End If

        If Me.txtJobContactsAsJobsPrefix.Enabled Then
            Me.m_objWorkspaceOptions.JobContactsAsJobsPrefix = Me.txtJobContactsAsJobsPrefix.Text
        End If

        If Me.txtJobGroupsPrefix.Enabled Then
            Me.m_objWorkspaceOptions.JobGroupsPrefix = Me.txtJobGroupsPrefix.Text
        End If

        If Me.txtJobManagersAsJobsPrefix.Enabled Then
            Me.m_objWorkspaceOptions.JobManagersAsJobsPrefix = Me.txtJobManagersAsJobsPrefix.Text
        End If
    End Sub

    Private Sub SaveMenuOptions()
        On Error Resume Next

        If Me.cboAutoHideWorkbooksMethod.Enabled Then
            Me.m_objSoftwareOptions.AutoHideWorkbooksMethod = CType(Me.cboAutoHideWorkbooksMethod.SelectedItem, AutoHideWorkbooksMethod)
        End If
    End Sub

    Private Sub SaveMessagesOptions()
        On Error Resume Next

        If Me.chkAccountMapping_DoNoDisplay.Enabled Then
            ' Stored per user and not negated: a ticked box sets AccountMappingForm_DoNotDisplay
            ' to True.
            Me.m_objUserOptions.AccountMappingForm_DoNotDisplay = Me.chkAccountMapping_DoNoDisplay.Checked
        End If
    End Sub

    ''' <summary>
    ''' Collects settings that have no other page; most go to software options, while compacting on
    ''' exit and drilldown are workspace settings.
    ''' </summary>
    Private Sub SaveMiscellaneousOptions()
        On Error Resume Next

        If Me.chkOpenWorkbooksAsReadOnly.Enabled Then
            Me.m_objSoftwareOptions.OpenWorkbooksAsReadOnly = Me.chkOpenWorkbooksAsReadOnly.Checked
        End If

        If chkEnableAutoCalculation.Enabled Then
            m_objSoftwareOptions.EnableAutoCalculation = chkEnableAutoCalculation.Checked
        End If

        If chkEnableAutoCalculationBeforeSave.Enabled Then
            m_objSoftwareOptions.EnableAutoCalculationBeforeSave = chkEnableAutoCalculationBeforeSave.Checked
        End If

        If chkEnableAutoExpandRowsColumns.Enabled Then
            m_objSoftwareOptions.EnableAutoExpand = chkEnableAutoExpandRowsColumns.Checked
        End If

        If chkEnableAutoRecover.Enabled Then
            m_objSoftwareOptions.EnableAutoRecover = chkEnableAutoRecover.Checked
        End If

        If Me.cboWorksheetCloseMethod.Enabled Then
            Me.m_objSoftwareOptions.WorksheetCloseMethod = CType(Me.cboWorksheetCloseMethod.SelectedItem, WorksheetCloseMethod)
        End If

        If cboAutoSaveWorkbooksOnCloseMethod.Enabled Then
            m_objSoftwareOptions.AutoSaveWorkbooksOnCloseMethod = CType(Me.cboAutoSaveWorkbooksOnCloseMethod.SelectedItem, AutoSaveWorkbooksOnCloseMethod)
        End If

        If Me.cboWorkbookClearOnUpdateMethod.Enabled Then
            Me.m_objSoftwareOptions.WorkbookClearOnUpdateMethod = CType(Me.cboWorkbookClearOnUpdateMethod.SelectedItem, WorkbookClearOnUpdateMethod)
        End If

        If Me.cboCompactDatabaseOnExit.Enabled Then
            ' Compacting on exit uses YesNoPromptMethod like the auto-backup modes, but it is a
            ' workspace option rather than a software option.
            Me.m_objWorkspaceOptions.CompactDatabasesOnExit = CType(Me.cboCompactDatabaseOnExit.SelectedItem, YesNoPromptMethod)
        End If

        If chkEnableDrilldown.Enabled Then
            Me.m_objWorkspaceOptions.DisableDrilldown = Not chkEnableDrilldown.Checked
        End If
    End Sub

    Private Sub SaveMYOBExportOptions()
        On Error Resume Next

        If cboShowMYOBExportLogs.Enabled Then
            ' This setting receives the combo's Text rather than a typed SelectedItem, so the
            ' stored value is the displayed string.
            m_objSoftwareOptions.ShowMYOBExportLogs = cboShowMYOBExportLogs.Text
        End If

        If cboMYOBExportLogsCount.Enabled Then
            m_objWorkspaceOptions.ArchiveMYOBExportLogCount = ValidationWrapper.SafeInt32(cboMYOBExportLogsCount.Text, 0)
        End If
    End Sub

    Private Sub SaveGALTAREXOptions()
        On Error Resume Next

        If txtGALTAREXTimeoutLength.Enabled Then
            m_objSoftwareOptions.GALTAREXTimeoutLength = ValidationWrapper.SafeInt32(txtGALTAREXTimeoutLength.Text, 0)
        End If

        If txtGALTAREXTimeoutRetryCount.Enabled Then
            m_objSoftwareOptions.GALTAREXTimeoutRetryCount = ValidationWrapper.SafeInt32(txtGALTAREXTimeoutRetryCount.Text, 0)
        End If

        If txtGALTAREXRecordsPerPage.Enabled Then
            m_objSoftwareOptions.GALTAREXRecordsPerPage = ValidationWrapper.SafeInt32(txtGALTAREXRecordsPerPage.Text, 0)
        End If

        If txtGALTAREXBufferSize.Enabled Then
            m_objSoftwareOptions.GALTAREXBufferSize = ValidationWrapper.SafeInt32(txtGALTAREXBufferSize.Text, 0)
        End If
    End Sub

    ''' <summary>
    ''' Period settings are split: the enable switches and weekly options go to workspace options,
    ''' while the four-weekly settings are edited on a temporary copy and committed at the end.
    ''' </summary>
    Private Sub SavePeriodOptions()
        On Error Resume Next

        ' Runs first so that its work on the four-weekly settings is complete before
        ' m_objFourWeeklyPeriodsSettingsTemp is copied into m_objFourWeeklyPeriodSettings at the
        ' end of this method.
        CacheFourWeeklyPeriodOptions()

        If chkEnableMonthlyPeriods.Enabled Then
            m_objWorkspaceOptions.DisableMonthlyPeriods = Not chkEnableMonthlyPeriods.Checked
        End If

        If chkEnableWeeklyPeriods.Enabled Then
            m_objWorkspaceOptions.DisableWeeklyPeriods = Not chkEnableWeeklyPeriods.Checked
        End If

        If chkEnableThirteenthPeriod.Enabled Then
            Me.m_objWorkspaceOptions.DisableThirteenthPeriod = Not Me.chkEnableThirteenthPeriod.Checked
        End If

        If chkEnableToDatePeriods.Enabled Then
            m_objWorkspaceOptions.EnableToDatePeriods = chkEnableToDatePeriods.Checked
        End If

        If cboWeeklyPeriodsStartDay.Enabled Then
            ' Stores the day as the selected item's string form; with no selection, SelectedItem
            ' is Nothing, the ToString call fails and Resume Next skips the assignment, leaving
            ' the old start day.
            m_objWorkspaceOptions.WeeklyPeriodStartDay = cboWeeklyPeriodsStartDay.SelectedItem.ToString
        End If

        If Me.cboWeeklyPeriodOverlapMode.Enabled Then
            Me.m_objWorkspaceOptions.WeeklyPeriodOverlapMode = CType(cboWeeklyPeriodOverlapMode.SelectedItem, WeeklyPeriodOverlapMode)
        End If

        If chkWeeklyPeriodConvertIntoMonths.Enabled Then
            m_objWorkspaceOptions.WeeklyPeriodConvertIntoMonths = chkWeeklyPeriodConvertIntoMonths.Checked
        End If

        ' The temporary settings the form edited are copied onto the live object, which is then
        ' persisted; these two lines run whether or not any period control is enabled.
        m_objFourWeeklyPeriodSettings.Copy(m_objFourWeeklyPeriodsSettingsTemp)
        m_objFourWeeklyPeriodSettings.Save()
    End Sub

    Private Sub SavePublishOptions()
        On Error Resume Next

        If Me.chkIncludeMenuInPublish.Enabled Then
            Me.m_objWorkspaceOptions.IncludeMenuInPublish = Me.chkIncludeMenuInPublish.Checked
        End If
    End Sub

    Private Sub SaveRefreshOptions()
        On Error Resume Next

        If Me.chkRefreshWorksheetOnEnter.Enabled Then
            Me.m_objSoftwareOptions.RefreshOnEnter = Me.chkRefreshWorksheetOnEnter.Checked
        End If

        If Me.chkRefreshWorksheetOnSelection.Enabled Then
            Me.m_objSoftwareOptions.RefreshOnSelection = Me.chkRefreshWorksheetOnSelection.Checked
        End If

        If Me.chkSynchronizeFilters.Enabled Then
            Me.m_objSoftwareOptions.SynchronizeFilters = Me.chkSynchronizeFilters.Checked
        End If

        If Me.chkPromptOptimiseReportsOnRefresh.Enabled Then
            Me.m_objSoftwareOptions.PromptOptimizeReportsOnRefresh = Me.chkPromptOptimiseReportsOnRefresh.Checked
        End If
    End Sub

    Private Sub SaveSecurityOptions()
        On Error Resume Next

        If chkEnableSecurity.Enabled Then
            Me.m_objWorkspaceOptions.DisableSecurity = Not Me.chkEnableSecurity.Checked
        End If

        If chkEnableWorkbookSecurity.Enabled Then
            Me.m_objWorkspaceOptions.DisableWorkbookSecurity = Not Me.chkEnableWorkbookSecurity.Checked
        End If
    End Sub

    ''' <summary>
    ''' Startup workbook and worksheet come from the combo Text, so a name typed by the user is
    ''' stored even if it is not in the list.
    ''' </summary>
    Private Sub SaveStartupOptions()
        On Error Resume Next

        If Me.cboStartupWorkbook.Enabled Then
            Me.m_objSoftwareOptions.StartupWorkbook = Me.cboStartupWorkbook.Text
        End If
        If Me.cboStartupWorksheet.Enabled Then
            Me.m_objSoftwareOptions.StartupWorksheet = Me.cboStartupWorksheet.Text
        End If

        If Me.chkGetDataOnOpen.Enabled Then
            Me.m_objSoftwareOptions.GetDataOnOpen = Me.chkGetDataOnOpen.Checked
        End If
    End Sub

    Private Sub SaveTimesheetLinkOptions()
        On Error Resume Next

        If Me.txtTimesheetLinkPublishingFolder.Enabled Then
            Me.m_objWorkspaceOptions.TimesheetLinkPublishFolder = Me.txtTimesheetLinkPublishingFolder.Text
        End If
        If Me.txtTimesheetLinkCaptureFolder.Enabled Then
            Me.m_objWorkspaceOptions.TimesheetLinkCaptureFolder = Me.txtTimesheetLinkCaptureFolder.Text
        End If
        If Me.txtTimesheetLinkCapturedFolder.Enabled Then
            Me.m_objWorkspaceOptions.TimesheetLinkCapturedFolder = Me.txtTimesheetLinkCapturedFolder.Text
        End If
        If Me.cboTimesheetLinkExportMethod.Enabled Then
            ' Only an exact match with TIMESHEETLINK_EXPORT_METHOD_ACTIVITY_SLIPS sets the flag;
            ' any other text, including an empty one, stores False.
            If (Me.cboTimesheetLinkExportMethod.Text = TIMESHEETLINK_EXPORT_METHOD_ACTIVITY_SLIPS) Then
                m_objWorkspaceOptions.TimesheetLinkExportsActivitySlips = True
            Else
                m_objWorkspaceOptions.TimesheetLinkExportsActivitySlips = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' The standard toolbar setting is software-wide, but the developer toolbar setting is stored
    ''' in the per-user options.
    ''' </summary>
    Private Sub SaveToolbarOptions()
        On Error Resume Next

        If Me.chkShowStandardToolbar.Enabled Then
            Me.m_objSoftwareOptions.ShowStandardToolbar = Me.chkShowStandardToolbar.Checked
        End If

        If Me.chkShowDeveloperToolbar.Enabled Then
            Me.m_objUserOptions.ShowDeveloperToolbar = Me.chkShowDeveloperToolbar.Checked
        End If
    End Sub

    ''' <summary>
    ''' Persists the version switches from lstVersions first, then the version-related workspace
    ''' options.
    ''' </summary>
    Private Sub SaveVersionOptions()
        On Error Resume Next

        Dim objVersion As Version
        Dim intVersion As Integer
        Dim bolEnabled As Boolean
        Dim bolSystemVersion As Boolean

        ' Each list item is a VersionDisplay whose check state is the wanted Enabled value; the
        ' Prompt methods change this same check state, so their choices are saved here.
        For intVersion = 0 To (Me.lstVersions.Items.Count - 1)

            'Get the version
            objVersion = CType(Me.lstVersions.Items.Item(intVersion), VersionDisplay).Version

            If objVersion IsNot Nothing Then

                'Get the enabled status of the version
                bolEnabled = Me.lstVersions.GetItemChecked(intVersion)

                'Check if the version is licensed
                If (objVersion.IsLicensed = True) Then
                    'Save the data if it is different
                    If (objVersion.Enabled <> bolEnabled) Then

                        'Save the data
                        objVersion.Enabled = bolEnabled
                        ' A version is saved only when it is licensed and its check state differs
                        ' from its current Enabled value, so unchanged or unlicensed rows cause no
                        ' write; for example, a licensed disabled version that was ticked is saved
                        ' as enabled.
                        m_objVersions.SaveVersion(objVersion)

                        'Check if the version is a system version
                        If (objVersion.IsSystem) Then bolSystemVersion = True
                    End If
                End If
            End If

            ' Cleared on each pass so that if the next cast fails under Resume Next, the item
            ' cannot reuse the previous iteration's version object.
            objVersion = Nothing
        Next

        If Me.chkEnableAdjustmentVersions.Enabled Then
            Me.m_objWorkspaceOptions.DisableAdjustmentVersions = Not Me.chkEnableAdjustmentVersions.Checked
        End If

        If Me.chkShowAdjustedValuesInBudgetEntry.Enabled Then
            Me.m_objWorkspaceOptions.ShowAdjustedValuesInBudgetEntry = Me.chkShowAdjustedValuesInBudgetEntry.Checked
        End If

        If Me.cboDataFileJobBudgetFinancialYear.Enabled Then
            Me.m_objWorkspaceOptions.DataFileJobBudgetFinancialYear = Me.cboDataFileJobBudgetFinancialYear.Text
        End If

        If Me.cboDataFileJobBudgetPeriod.Enabled Then
            Me.m_objWorkspaceOptions.DataFileJobBudgetPeriod = Me.cboDataFileJobBudgetPeriod.Text
        End If

        If Me.chkEnableDataFileJobBudgetForInactiveJobs.Enabled Then
            Me.m_objWorkspaceOptions.DisableDataFileJobBudgetForInactiveJobs = Not Me.chkEnableDataFileJobBudgetForInactiveJobs.Checked
        End If

        ' Passes the checkbox state to the versions collection; the workspace option below records
        ' the same state only when the checkbox is enabled.
        m_objVersions.EnableLastYearVersions(chkEnableVersionsLY.Checked)

        If Me.chkEnableVersionsLY.Enabled Then
            Me.m_objWorkspaceOptions.EnableVersionsLY = Me.chkEnableVersionsLY.Checked
        End If

        If Me.chkUseOrdersVersionPromisedDate.Enabled Then
            Me.m_objWorkspaceOptions.UsePromisedDateForOrdersVersion = Me.chkUseOrdersVersionPromisedDate.Checked
        End If

        ' Set when at least one system version changed its enabled state in the loop above; this
        ' method only ever sets it to True.
        If bolSystemVersion Then Me.m_objWorkspaceOptions.GetDataMandatoryOnce = True
    End Sub

    ''' <summary>
    ''' Stores the refresh length as an integer and the consumer key and secret as typed, all in
    ''' software options.
    ''' </summary>
    Private Sub SaveXeroOptions()
        On Error Resume Next

        If txtXeroRefreshDataLength.Enabled Then
            m_objSoftwareOptions.XeroRefreshDataLength = ValidationWrapper.SafeInt32(txtXeroRefreshDataLength.Text, 0)
        End If

        If txtXeroConsumerKey.Enabled Then
            m_objSoftwareOptions.XeroConsumerKey = txtXeroConsumerKey.Text
        End If

        If txtXeroConsumerSecret.Enabled Then
            m_objSoftwareOptions.XeroConsumerSecret = txtXeroConsumerSecret.Text
        End If
    End Sub

    Private Sub SaveYearsOptions()
        On Error Resume Next

        ' Both counts are parsed before the Enabled checks, with 1 as the SafeInt32 fallback,
        ' unlike the 0 used for the same combo in PromptDeleteArchives.
        Dim intGetDataHistoricalYearsCount As Int32 = ValidationWrapper.SafeInt32(cboGetDataHistoricalYearsCount.Text, 1)
        Dim intGetDataFutureYearsCount As Int32 = ValidationWrapper.SafeInt32(cboGetDataFutureYearsCount.Text, 1)

        ' Negative counts are clamped, so -2 becomes 0; zero and positive values pass unchanged.
        If (intGetDataHistoricalYearsCount < 0) Then intGetDataHistoricalYearsCount = 0
        If (intGetDataFutureYearsCount < 0) Then intGetDataFutureYearsCount = 0

        If Me.cboGetDataHistoricalYearsCount.Enabled Then
            Me.m_objWorkspaceOptions.GetDataHistoricalYearsCount = intGetDataHistoricalYearsCount
        End If

        If Me.cboGetDataFutureYearsCount.Enabled Then
            Me.m_objWorkspaceOptions.GetDataFutureYearsCount = intGetDataFutureYearsCount
        End If

        If Me.chkPopulateWithAlternateFinancialYear.Enabled Then
            Me.m_objWorkspaceOptions.PopulateWithAlternateFinancialYear = chkPopulateWithAlternateFinancialYear.Checked
        End If

        If Me.cboAlternateFinancialYearEndMonth.Enabled Then
            ' The end month is stored 1-based from the list position: index 0 gives 1 and index 11
            ' gives 12, while no selection (SelectedIndex -1) stores 0.
            Me.m_objWorkspaceOptions.AlternateFinancialYearEndMonth = cboAlternateFinancialYearEndMonth.SelectedIndex + 1
        End If
    End Sub

#End Region

#Region "Toggle options"

    ''' <summary>
    ''' Called when the process folder type changes; it shows the folder that type resolves to and
    ''' enables the textbox and its browse and clear buttons only for the manual type.
    ''' </summary>
    Private Sub ToggleGetDataProcessManualFolder()
        On Error Resume Next

        Dim strFolder As String
        Dim bolEnable As Boolean

        ' The selected GetDataProcessFolderType is cast and its value compared with the enum; any
        ' unlisted value falls back to the user's temp folder, the same as UsersTemp.
        Select Case CType(Me.cboGetDataProcessFolderType.SelectedItem, GetDataProcessFolderType).value
            Case GetDataProcessFolderTypeEnum.UsersTemp
                strFolder = AppSpaceFileSystem.GetUsersTempFolder
                bolEnable = False
            Case GetDataProcessFolderTypeEnum.GlobalTemp
                strFolder = AppSpaceFileSystem.GetGlobalTempFolder
                bolEnable = False
            Case GetDataProcessFolderTypeEnum.ManualFolder
                ' The manual type shows the folder saved in software options rather than what was
                ' last typed, so switching away and back restores the stored path.
                strFolder = m_objSoftwareOptions.GetDataProcessManualFolder
                bolEnable = True
            Case Else
                strFolder = AppSpaceFileSystem.GetUsersTempFolder
                bolEnable = False
        End Select

        Me.txtGetDataProcessManualFolder.Text = strFolder
        Me.txtGetDataProcessManualFolder.Enabled = bolEnable
        Me.cmdBrowseGetDataProcessManualFolder.Enabled = bolEnable
        Me.cmdClearGetDataProcessManualFolder.Enabled = bolEnable
    End Sub

#End Region

#Region "Setup application for use"

    ''' <summary>
    ''' Reads the setup URL from a new connection-info object and opens it through
    ''' WebBrowserWrapper; when the URL is Nothing or empty, an error box is shown instead. There is
    ''' no Resume Next here, so exceptions reach the caller.
    ''' </summary>
    Private Sub SetupXero()
        Dim objXeroConnectionInfo As New XeroConnectionIniFile10a
        Dim strSetupURL As String = objXeroConnectionInfo.SetupURL

        If ((strSetupURL IsNot Nothing) AndAlso (strSetupURL.Length > 0)) Then
            WebBrowserWrapper.OpenUrl(strSetupURL)
        Else
            MessageBox.Show("Cannot locate required website.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

#End Region

#Region "Enable versions"

    ''' <summary>
    ''' Runs when weekly periods are ticked: if the weekly accruals version is licensed but not
    ''' enabled, the user is asked, and a Yes ticks its row in lstVersions; the version itself
    ''' changes only later in SaveVersionOptions.
    ''' </summary>
    Private Sub PromptEnableAccrualsWeeklyVersion()
        On Error Resume Next

        Dim bolLoading As Boolean
        Dim bolEnable As Boolean
        Dim intIndex As Integer

        ' The prior loading flag is kept and restored afterwards rather than reset to False, so a
        ' prompt raised during a real load leaves that load still flagged; while the flag is True,
        ' PromptEnableAdvancedAccrualsVersion returns at once.
        bolLoading = Me.m_bolLoading
        Me.m_bolLoading = True

        If Me.chkEnableWeeklyPeriods.Checked Then
            Dim objVersion As Version = m_objVersions.AccrualsWeeklyVersion
            If (objVersion IsNot Nothing) Then
                If objVersion.IsLicensed And (Not objVersion.Enabled) Then
                    bolEnable = (System.Windows.Forms.MessageBox.Show( _
                        "Do you want to enable the " & objVersion.VersionName & " version ?", _
                        "Enable " & objVersion.VersionName & " version", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes)
                    If (bolEnable) Then
                        'Loop each version and find the FY version
                        For intIndex = 0 To Me.lstVersions.Items.Count - 1
                            ' Rows are matched with Version.Equals; the loop stops at the first
                            ' match, and if no row matches, nothing is ticked.
                            If (objVersion.Equals(CType(Me.lstVersions.Items(intIndex), VersionDisplay).Version)) Then
                                'Enable the FY version
                                Me.lstVersions.SetItemChecked(intIndex, True)
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If
        End If

        Me.m_bolLoading = bolLoading
    End Sub

    ''' <summary>
    ''' Follows the same pattern for Balance Sheet by Job and the advanced accruals version, but
    ''' does nothing while m_bolLoading is set, so it stays silent during loading or while
    ''' PromptEnableAccrualsWeeklyVersion is ticking a row.
    ''' </summary>
    Private Sub PromptEnableAdvancedAccrualsVersion()
        On Error Resume Next

        If Me.m_bolLoading Then Exit Sub

        If Me.chkEnableBalanceSheetByJob.Checked Then
            Dim objVersion As Version = m_objVersions.AccrualsAdvancedVersion
            If (objVersion IsNot Nothing) Then
                ' Both conditions must hold, so an unlicensed version, or one that is already
                ' enabled, is never offered.
                If objVersion.IsLicensed And (Not objVersion.Enabled) Then
                    Dim bolEnable As Boolean = (MessageBox.Show( _
                         "For best performance, Balance Sheet by Job should be used with Advanced Accruals." & Environment.NewLine & Environment.NewLine & _
                         "Do you want to enable Advanced Accruals also?", _
                         Me.m_objInitialisationOptions.ProductName & " Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes)
                    If (bolEnable) Then
                        'Loop each version and find the version
                        For intIndex As Integer = 0 To Me.lstVersions.Items.Count - 1
                            If (objVersion.Equals(CType(Me.lstVersions.Items(intIndex), VersionDisplay).Version)) Then
                                'Enable the version
                                Me.lstVersions.SetItemChecked(intIndex, True)
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If
        End If
    End Sub

#End Region

#Region "Change Settings"

    ''' <summary>
    ''' Warns that a full Get Data is needed and raises m_bolTempMandatoryGetData; none of these
    ''' methods clears the flag, so later changes keep it set.
    ''' </summary>
    Private Sub PromptChangeDataFileJobBudgetFinancialYear()
        'Changing the financial year applied to Job Budgets will require a Full Get Data before the change appear on your reports.
        MessageBox.Show("Changing the financial year applied to Job Budgets will require a Full Get Data before the change appear on your reports.", "Full Get Data Required", MessageBoxButtons.OK, MessageBoxIcon.Information)
        m_bolTempMandatoryGetData = True
    End Sub

    Private Sub PromptChangeDataFileJobBudgetPeriod()
        'Changing the period applied to Job Budgets will require a Full Get Data before the change appear on your reports.
        MessageBox.Show("Changing the period applied to Job Budgets will require a Full Get Data before the change appear on your reports.", "Full Get Data Required", MessageBoxButtons.OK, MessageBoxIcon.Information)
        m_bolTempMandatoryGetData = True
    End Sub

    ''' <summary>
    ''' Warns and raises the flag only when the alternate financial year box is ticked; unticking it
    ''' shows nothing and leaves the flag as it was.
    ''' </summary>
    Private Sub PromptAlternateFinancialYear()
        If Me.chkPopulateWithAlternateFinancialYear.Checked Then
            MessageBox.Show("Enabling the Alternate Financial Year functionality or changing the end month will require a Full Get Data before the change appear on your reports.", "Full Get Data Required", MessageBoxButtons.OK, MessageBoxIcon.Information)
            m_bolTempMandatoryGetData = True
        End If
    End Sub

#End Region

#Region "Validation"

    ''' <summary>
    ''' Rejects a backup folder that FileSystemWrapper.IsFolderEqual finds equal to the active
    ''' workspace folder or the system folder and accepts any other, so SaveBackupOptions keeps
    ''' backups out of those two locations.
    ''' </summary>
    Private Function IsValidBackupFolder(ByVal strFolder As String) As Boolean
        Dim bolValid As Boolean = True
        Dim strCheckFolder As String

        Dim strFolders() As String = New String() { _
            Data.Workspace.WorkspaceFileSystem.GetActiveWorkspaceFolder, _
            AppSpaceFileSystem.GetSystemFolder}

        For intCount As Integer = 0 To strFolders.Length - 1
            strCheckFolder = strFolders(intCount)
            If (FileSystemWrapper.IsFolderEqual(strFolder, strCheckFolder)) Then bolValid = False
            ' Stops at the first match, because one clash is enough to reject the folder.
            If (Not bolValid) Then Exit For
        Next

        Return bolValid
    End Function

#End Region

#Region "Validate continue"

    ''' <summary>
    ''' Asks whether archived data should be deleted when the historical years count grows,
    ''' comparing the combo text (with SafeInt32 fallback 0) to the stored count; for example, a
    ''' stored 3 with a combo of 5 prompts, while 3 or 2 does not.
    ''' </summary>
    Private Sub PromptDeleteArchives()
        ' Once the user has agreed, m_bolDeleteArchives stays True and no further prompt appears;
        ' a No leaves it False, so a later increase asks again.
        If (Not m_bolDeleteArchives) Then
            Dim intHistoricYearsCount As Int32 = ValidationWrapper.SafeInt32(cboGetDataHistoricalYearsCount.Text, 0)
            ' This compares against the stored count, so it must run before SaveYearsOptions
            ' writes the new value; afterwards the two numbers match and no prompt appears.
            If (intHistoricYearsCount > m_objWorkspaceOptions.GetDataHistoricalYearsCount) Then
                m_bolDeleteArchives = (MessageBox.Show( _
                              "When increasing the number of historical years, it is recommend you delete all archived data to ensure all historical years are populated." & Environment.NewLine & Environment.NewLine & _
                              "Do you want to delete all archives?", _
                              "Delete Archives?", _
                              MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes)
            End If
        End If
    End Sub

#End Region

End Class
