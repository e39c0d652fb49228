Partial Class FormUserOptions
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.fraButtons = New System.Windows.Forms.Panel
        Me.cmdReset = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.lstTabs = New System.Windows.Forms.ListBox
        Me.fraCurrencyOptions = New System.Windows.Forms.Panel
        Me.chkEnableCurrencyConversion = New System.Windows.Forms.CheckBox
        Me.cboCurrencyConvertedYTDMethod = New System.Windows.Forms.ComboBox
        Me.lblCurrencyConvertedYTDMethod = New System.Windows.Forms.Label
        Me.fraStartupOptions = New System.Windows.Forms.Panel
        Me.chkGetDataOnOpen = New System.Windows.Forms.CheckBox
        Me.cboStartupWorksheet = New System.Windows.Forms.ComboBox
        Me.lblStartupWorksheet = New System.Windows.Forms.Label
        Me.cboStartupWorkbook = New System.Windows.Forms.ComboBox
        Me.lblStartupWorkbook = New System.Windows.Forms.Label
        Me.fraXeroOptions = New System.Windows.Forms.Panel
        Me.lblXeroInstructions = New System.Windows.Forms.Label
        Me.cmdXeroSetup = New System.Windows.Forms.Button
        Me.txtXeroConsumerSecret = New System.Windows.Forms.TextBox
        Me.lblXeroConsumerSecret = New System.Windows.Forms.Label
        Me.txtXeroConsumerKey = New System.Windows.Forms.TextBox
        Me.lblXeroConsumerKey = New System.Windows.Forms.Label
        Me.lblXeroRefreshDataLength2 = New System.Windows.Forms.Label
        Me.txtXeroRefreshDataLength = New System.Windows.Forms.TextBox
        Me.lblXeroRefreshDataLength1 = New System.Windows.Forms.Label
        Me.lblXeroBufferSize2 = New System.Windows.Forms.Label
        Me.lblXeroTimeoutLength2 = New System.Windows.Forms.Label
        Me.txtXeroBufferSize = New System.Windows.Forms.TextBox
        Me.lblXeroBufferSize1 = New System.Windows.Forms.Label
        Me.txtXeroTimeoutRetryCount = New System.Windows.Forms.TextBox
        Me.lblXeroTimeoutRetryCount = New System.Windows.Forms.Label
        Me.txtXeroTimeoutLength = New System.Windows.Forms.TextBox
        Me.lblXeroTimeoutLength1 = New System.Windows.Forms.Label
        Me.fraYearsOptions = New System.Windows.Forms.Panel
        Me.cboAlternateFinancialYearEndMonth = New System.Windows.Forms.ComboBox
        Me.cboGetDataFutureYearsCount = New System.Windows.Forms.ComboBox
        Me.lblGetDataFutureYearsCount = New System.Windows.Forms.Label
        Me.cboGetDataHistoricalYearsCount = New System.Windows.Forms.ComboBox
        Me.lblGetDataHistoricalYearsCount = New System.Windows.Forms.Label
        Me.chkPopulateWithAlternateFinancialYear = New System.Windows.Forms.CheckBox
        Me.fraMessagesOptions = New System.Windows.Forms.Panel
        Me.chkAccountMapping_DoNoDisplay = New System.Windows.Forms.CheckBox
        Me.fraCustomersOptions = New System.Windows.Forms.Panel
        Me.chkEnableMetaDataCustomers = New System.Windows.Forms.CheckBox
        Me.fraCostCentresOptions = New System.Windows.Forms.Panel
        Me.chkEnableCostCentres = New System.Windows.Forms.CheckBox
        Me.fraCompanyOptions = New System.Windows.Forms.Panel
        Me.chkEnableConsolidatedCompany = New System.Windows.Forms.CheckBox
        Me.fraCashFlowOptions = New System.Windows.Forms.Panel
        Me.chkEnableCashFlow = New System.Windows.Forms.CheckBox
        Me.fraRefreshOptions = New System.Windows.Forms.Panel
        Me.chkPromptOptimiseReportsOnRefresh = New System.Windows.Forms.CheckBox
        Me.chkSynchronizeFilters = New System.Windows.Forms.CheckBox
        Me.chkRefreshWorksheetOnSelection = New System.Windows.Forms.CheckBox
        Me.chkRefreshWorksheetOnEnter = New System.Windows.Forms.CheckBox
        Me.fraDisplayOptions = New System.Windows.Forms.Panel
        Me.txtDefaultRowHeight = New System.Windows.Forms.TextBox
        Me.lblDefaultRowHeight = New System.Windows.Forms.Label
        Me.txtDefaultColumnWidth = New System.Windows.Forms.TextBox
        Me.lblDefaultColumnWidth = New System.Windows.Forms.Label
        Me.chkShowFullScreen = New System.Windows.Forms.CheckBox
        Me.chkShowOutlines = New System.Windows.Forms.CheckBox
        Me.chkShowGridLines = New System.Windows.Forms.CheckBox
        Me.chkShowHeaders = New System.Windows.Forms.CheckBox
        Me.fraMYOBExportOptions = New System.Windows.Forms.Panel
        Me.cboMYOBExportLogsCount = New System.Windows.Forms.ComboBox
        Me.lblMYOBExportLogsCount = New System.Windows.Forms.Label
        Me.cboShowMYOBExportLogs = New System.Windows.Forms.ComboBox
        Me.lblShowMYOBExportLogs = New System.Windows.Forms.Label
        Me.fraSecurityOptions = New System.Windows.Forms.Panel
        Me.chkEnableWorkbookSecurity = New System.Windows.Forms.CheckBox
        Me.chkEnableSecurity = New System.Windows.Forms.CheckBox
        Me.fraFormLinkOptions = New System.Windows.Forms.Panel
        Me.cmdBrowseFormLinkRecordedFolder = New System.Windows.Forms.Button
        Me.txtFormLinkRecordedFolder = New System.Windows.Forms.TextBox
        Me.lblFormLinkRecordedFolder = New System.Windows.Forms.Label
        Me.cmdBrowseFormLinkToRecordFolder = New System.Windows.Forms.Button
        Me.txtFormLinkToRecordFolder = New System.Windows.Forms.TextBox
        Me.lblFormLinkToRecordFolder = New System.Windows.Forms.Label
        Me.fraTimesheetLinkOptions = New System.Windows.Forms.Panel
        Me.cboTimesheetLinkExportMethod = New System.Windows.Forms.ComboBox
        Me.lblTimesheetLinkExportMethod = New System.Windows.Forms.Label
        Me.cmdBrowseTimesheetLinkCapturedFolder = New System.Windows.Forms.Button
        Me.txtTimesheetLinkCapturedFolder = New System.Windows.Forms.TextBox
        Me.lblTimesheetLinkCapturedFolder = New System.Windows.Forms.Label
        Me.cmdBrowseTimesheetLinkCaptureFolder = New System.Windows.Forms.Button
        Me.txtTimesheetLinkCaptureFolder = New System.Windows.Forms.TextBox
        Me.lblTimesheetLinkCaptureFolder = New System.Windows.Forms.Label
        Me.cmdBrowseTimesheetLinkPublishingFolder = New System.Windows.Forms.Button
        Me.txtTimesheetLinkPublishingFolder = New System.Windows.Forms.TextBox
        Me.lblTimesheetLinkPublishingFolder = New System.Windows.Forms.Label
        Me.fraMiscellaneousOptions = New System.Windows.Forms.Panel
        Me.chkEnableDrilldown = New System.Windows.Forms.CheckBox
        Me.cboCompactDatabaseOnExit = New System.Windows.Forms.ComboBox
        Me.lblCompactDatabaseOnExit = New System.Windows.Forms.Label
        Me.cboWorkbookClearOnUpdateMethod = New System.Windows.Forms.ComboBox
        Me.lblWorkbookClearOnUpdateMethod = New System.Windows.Forms.Label
        Me.cboAutoSaveWorkbooksOnCloseMethod = New System.Windows.Forms.ComboBox
        Me.lblAutoSaveWorkbooksOnCloseMethod = New System.Windows.Forms.Label
        Me.cboWorksheetCloseMethod = New System.Windows.Forms.ComboBox
        Me.lblWorksheetCloseMethod = New System.Windows.Forms.Label
        Me.chkEnableAutoRecover = New System.Windows.Forms.CheckBox
        Me.chkEnableAutoExpandRowsColumns = New System.Windows.Forms.CheckBox
        Me.chkEnableAutoCalculationBeforeSave = New System.Windows.Forms.CheckBox
        Me.chkEnableAutoCalculation = New System.Windows.Forms.CheckBox
        Me.chkOpenWorkbooksAsReadOnly = New System.Windows.Forms.CheckBox
        Me.fraToolbarOptions = New System.Windows.Forms.Panel
        Me.chkShowDeveloperToolbar = New System.Windows.Forms.CheckBox
        Me.chkShowStandardToolbar = New System.Windows.Forms.CheckBox
        Me.fraBudgetOptions = New System.Windows.Forms.Panel
        Me.cboBudgetImportReviewMethod = New System.Windows.Forms.ComboBox
        Me.lblBudgetImportReviewMethod = New System.Windows.Forms.Label
        Me.lblBudgetImportOptions = New System.Windows.Forms.Label
        Me.lblRoundingDecimalPlaces2 = New System.Windows.Forms.Label
        Me.chkEnableBudgetByJobHeaders = New System.Windows.Forms.CheckBox
        Me.chkEnableBudgetByAccountHeaders = New System.Windows.Forms.CheckBox
        Me.lblBudgetEntryOptions = New System.Windows.Forms.Label
        Me.cboRoundingDecimalPlaces = New System.Windows.Forms.ComboBox
        Me.lblRoundingDecimalPlaces = New System.Windows.Forms.Label
        Me.fraBackupOptions = New System.Windows.Forms.Panel
        Me.cmdUseDefaultBackupWorkbookFolder = New System.Windows.Forms.Button
        Me.cboBackupWorkbookCount = New System.Windows.Forms.ComboBox
        Me.lblBackupWorkbookCount = New System.Windows.Forms.Label
        Me.cmdBrowseBackupWorkbookFolder = New System.Windows.Forms.Button
        Me.txtBackupWorkbookFolder = New System.Windows.Forms.TextBox
        Me.lblBackupWorkbookFolder = New System.Windows.Forms.Label
        Me.cboEnableAutoBackupWorkbooks = New System.Windows.Forms.ComboBox
        Me.lblEnableAutoBackupWorkbooks = New System.Windows.Forms.Label
        Me.cboBackupDataFileCount = New System.Windows.Forms.ComboBox
        Me.lblBackupDataFileCount = New System.Windows.Forms.Label
        Me.cmdUseDefaultBackupDataFileFolder = New System.Windows.Forms.Button
        Me.cmdBrowseBackupDataFileFolder = New System.Windows.Forms.Button
        Me.txtBackupDataFileFolder = New System.Windows.Forms.TextBox
        Me.lblBackupDataFileFolder = New System.Windows.Forms.Label
        Me.cmdUseDefaultBackupDatabaseFolder = New System.Windows.Forms.Button
        Me.cboBackupDatabaseCount = New System.Windows.Forms.ComboBox
        Me.lblBackupDatabsaseCount = New System.Windows.Forms.Label
        Me.cboEnableAutoBackupOnSettings = New System.Windows.Forms.ComboBox
        Me.lblEnableAutoBackupOnSettings = New System.Windows.Forms.Label
        Me.cmdBrowseBackupDatabaseFolder = New System.Windows.Forms.Button
        Me.txtBackupDatabaseFolder = New System.Windows.Forms.TextBox
        Me.lblBackupDatabaseFolder = New System.Windows.Forms.Label
        Me.cboEnableAutoBackupOnExit = New System.Windows.Forms.ComboBox
        Me.lblEnableAutoBackupOnExit = New System.Windows.Forms.Label
        Me.fraMenuOptions = New System.Windows.Forms.Panel
        Me.cboAutoHideWorkbooksMethod = New System.Windows.Forms.ComboBox
        Me.lblAutoHideWorkbooksMethod = New System.Windows.Forms.Label
        Me.fraAutoUploadOptions = New System.Windows.Forms.Panel
        Me.cboAutoUploadLogCount = New System.Windows.Forms.ComboBox
        Me.lblAutoUploadLogCount = New System.Windows.Forms.Label
        Me.fraAccountsOptions = New System.Windows.Forms.Panel
        Me.chkHideUnusedAccountClassifications = New System.Windows.Forms.CheckBox
        Me.chkIncludeSubtotalsForAllHeaderAccounts = New System.Windows.Forms.CheckBox
        Me.chkEnableBalanceSheetByJob = New System.Windows.Forms.CheckBox
        Me.chkEnableBalanceSheet = New System.Windows.Forms.CheckBox
        Me.chkEnableAccountSets = New System.Windows.Forms.CheckBox
        Me.fraVersionsOptions = New System.Windows.Forms.Panel
        Me.lblQuoteVersionOptions = New System.Windows.Forms.Label
        Me.chkUseQuotesVersionPromisedDate = New System.Windows.Forms.CheckBox
        Me.lblOrdersVersionOptions = New System.Windows.Forms.Label
        Me.lblLastYearVersions = New System.Windows.Forms.Label
        Me.lblDataFileJobBudgetPeriod2 = New System.Windows.Forms.Label
        Me.lblDataFileJobBudgetFinancialYear2 = New System.Windows.Forms.Label
        Me.lblDataFileJobBudgetOptions = New System.Windows.Forms.Label
        Me.lstVersions = New System.Windows.Forms.CheckedListBox
        Me.chkShowAdjustedValuesInBudgetEntry = New System.Windows.Forms.CheckBox
        Me.chkUseOrdersVersionPromisedDate = New System.Windows.Forms.CheckBox
        Me.cboDataFileJobBudgetPeriod = New System.Windows.Forms.ComboBox
        Me.lblDataFileJobBudgetPeriod1 = New System.Windows.Forms.Label
        Me.cboDataFileJobBudgetFinancialYear = New System.Windows.Forms.ComboBox
        Me.lblDataFileJobBudgetFinancialYear1 = New System.Windows.Forms.Label
        Me.chkEnableVersionsLY = New System.Windows.Forms.CheckBox
        Me.chkEnableDataFileJobBudgetForInactiveJobs = New System.Windows.Forms.CheckBox
        Me.chkEnableAdjustmentVersions = New System.Windows.Forms.CheckBox
        Me.lblAdjustmentVersionOptions = New System.Windows.Forms.Label
        Me.fraGALTAREXOptions = New System.Windows.Forms.Panel
        Me.lblGALTAREXBufferSizeMB = New System.Windows.Forms.Label
        Me.lblGALTAREXTimeoutLengthSeconds = New System.Windows.Forms.Label
        Me.txtGALTAREXBufferSize = New System.Windows.Forms.TextBox
        Me.lblGALTAREXBufferSize = New System.Windows.Forms.Label
        Me.txtGALTAREXRecordsPerPage = New System.Windows.Forms.TextBox
        Me.lblGALTAREXRecordsPerPage = New System.Windows.Forms.Label
        Me.txtGALTAREXTimeoutRetryCount = New System.Windows.Forms.TextBox
        Me.lblGALTAREXTimeoutRetryCount = New System.Windows.Forms.Label
        Me.txtGALTAREXTimeoutLength = New System.Windows.Forms.TextBox
        Me.lblGALTAREXTimeoutLength = New System.Windows.Forms.Label
        Me.fraJobsOptions = New System.Windows.Forms.Panel
        Me.txtJobManagersAsJobsPrefix = New System.Windows.Forms.TextBox
        Me.lblJobManagersAsJobsPrefix = New System.Windows.Forms.Label
        Me.txtJobGroupsPrefix = New System.Windows.Forms.TextBox
        Me.lblJobGroupsPrefix = New System.Windows.Forms.Label
        Me.txtJobContactsAsJobsPrefix = New System.Windows.Forms.TextBox
        Me.lblJobContactsAsJobsPrefix = New System.Windows.Forms.Label
        Me.chkIncludeManagerNameWithJobDisplay = New System.Windows.Forms.CheckBox
        Me.chkIncludeContactNameWithJobDisplay = New System.Windows.Forms.CheckBox
        Me.chkUseInactiveJobGroup = New System.Windows.Forms.CheckBox
        Me.chkUseActiveJobGroup = New System.Windows.Forms.CheckBox
        Me.chkUseNotCompletedJobGroup = New System.Windows.Forms.CheckBox
        Me.chkUseCompletedJobGroup = New System.Windows.Forms.CheckBox
        Me.chkEnableJobSets = New System.Windows.Forms.CheckBox
        Me.txtNoJobManagerName = New System.Windows.Forms.TextBox
        Me.lblNoJobManagerName = New System.Windows.Forms.Label
        Me.txtNoJobContactName = New System.Windows.Forms.TextBox
        Me.lblNoJobContactName = New System.Windows.Forms.Label
        Me.chkEnableJobManagersAsJobs = New System.Windows.Forms.CheckBox
        Me.chkEnableJobGroups = New System.Windows.Forms.CheckBox
        Me.chkEnableJobContactsAsJobs = New System.Windows.Forms.CheckBox
        Me.chkEnableJobs = New System.Windows.Forms.CheckBox
        Me.fraGetDataOptions = New System.Windows.Forms.Panel
        Me.cmdClearGetDataProcessManualFolder = New System.Windows.Forms.Button
        Me.cmdBrowseGetDataProcessManualFolder = New System.Windows.Forms.Button
        Me.txtGetDataProcessManualFolder = New System.Windows.Forms.TextBox
        Me.cboGetDataProcessFolderType = New System.Windows.Forms.ComboBox
        Me.lblGetDataProcessFolderType = New System.Windows.Forms.Label
        Me.cboArchiveHistoricalDataLevel = New System.Windows.Forms.ComboBox
        Me.lblArchiveHistoricalDataLevel = New System.Windows.Forms.Label
        Me.chkHideGetDataProgressOnFinish = New System.Windows.Forms.CheckBox
        Me.chkShowGetDataOptions = New System.Windows.Forms.CheckBox
        Me.chkEnableGetDataConversionAlgorithm = New System.Windows.Forms.CheckBox
        Me.chkGetDataMandatory = New System.Windows.Forms.CheckBox
        Me.cboDataWarehouseQueryPauseLength = New System.Windows.Forms.ComboBox
        Me.lblDataWarehouseQueryPauseLength = New System.Windows.Forms.Label
        Me.lblDataWarehouseQueryPauseLengthMS = New System.Windows.Forms.Label
        Me.chkRefreshData = New System.Windows.Forms.CheckBox
        Me.chkCompactDatabasesOnGetData = New System.Windows.Forms.CheckBox
        Me.cboGetDataLogsCount = New System.Windows.Forms.ComboBox
        Me.lblGetDataLogsCount = New System.Windows.Forms.Label
        Me.fraPeriodsOptions = New System.Windows.Forms.Panel
        Me.txtFourWeeklyPeriodUnallocated = New System.Windows.Forms.TextBox
        Me.lblFourWeeklyPeriodUnallocated = New System.Windows.Forms.Label
        Me.txtFourWeeklyPeriod13 = New System.Windows.Forms.TextBox
        Me.lblFourWeeklyPeriod13 = New System.Windows.Forms.Label
        Me.txtFourWeeklyPeriod12 = New System.Windows.Forms.TextBox
        Me.lblFourWeeklyPeriod12 = New System.Windows.Forms.Label
        Me.txtFourWeeklyPeriod11 = New System.Windows.Forms.TextBox
        Me.lblFourWeeklyPeriod11 = New System.Windows.Forms.Label
        Me.txtFourWeeklyPeriod10 = New System.Windows.Forms.TextBox
        Me.lblFourWeeklyPeriod10 = New System.Windows.Forms.Label
        Me.txtFourWeeklyPeriod9 = New System.Windows.Forms.TextBox
        Me.lblFourWeeklyPeriod9 = New System.Windows.Forms.Label
        Me.txtFourWeeklyPeriod8 = New System.Windows.Forms.TextBox
        Me.lblFourWeeklyPeriod8 = New System.Windows.Forms.Label
        Me.txtFourWeeklyPeriod7 = New System.Windows.Forms.TextBox
        Me.lblFourWeeklyPeriod7 = New System.Windows.Forms.Label
        Me.txtFourWeeklyPeriod6 = New System.Windows.Forms.TextBox
        Me.lblFourWeeklyPeriod6 = New System.Windows.Forms.Label
        Me.txtFourWeeklyPeriod5 = New System.Windows.Forms.TextBox
        Me.lblFourWeeklyPeriod5 = New System.Windows.Forms.Label
        Me.txtFourWeeklyPeriod4 = New System.Windows.Forms.TextBox
        Me.lblFourWeeklyPeriod4 = New System.Windows.Forms.Label
        Me.txtFourWeeklyPeriod3 = New System.Windows.Forms.TextBox
        Me.lblFourWeeklyPeriod3 = New System.Windows.Forms.Label
        Me.txtFourWeeklyPeriod2 = New System.Windows.Forms.TextBox
        Me.lblFourWeeklyPeriod2 = New System.Windows.Forms.Label
        Me.txtFourWeeklyPeriod1 = New System.Windows.Forms.TextBox
        Me.lblFourWeeklyPeriod1 = New System.Windows.Forms.Label
        Me.cboFourWeeklyPeriodFYear = New System.Windows.Forms.ComboBox
        Me.lblFourWeeklyPeriodFYear = New System.Windows.Forms.Label
        Me.chkEnableThirteenthPeriod = New System.Windows.Forms.CheckBox
        Me.chkEnableToDatePeriods = New System.Windows.Forms.CheckBox
        Me.cboWeeklyPeriodOverlapMode = New System.Windows.Forms.ComboBox
        Me.lblWeeklyPeriodOverlapMode = New System.Windows.Forms.Label
        Me.cboWeeklyPeriodsStartDay = New System.Windows.Forms.ComboBox
        Me.lblWeeklyPeriodsStartDay = New System.Windows.Forms.Label
        Me.chkWeeklyPeriodConvertIntoMonths = New System.Windows.Forms.CheckBox
        Me.chkEnableWeeklyPeriods = New System.Windows.Forms.CheckBox
        Me.chkEnableMonthlyPeriods = New System.Windows.Forms.CheckBox
        Me.fraPublishOptions = New System.Windows.Forms.Panel
        Me.chkIncludeMenuInPublish = New System.Windows.Forms.CheckBox
        Me.fraButtons.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.fraCurrencyOptions.SuspendLayout()
        Me.fraStartupOptions.SuspendLayout()
        Me.fraXeroOptions.SuspendLayout()
        Me.fraYearsOptions.SuspendLayout()
        Me.fraMessagesOptions.SuspendLayout()
        Me.fraCustomersOptions.SuspendLayout()
        Me.fraCostCentresOptions.SuspendLayout()
        Me.fraCompanyOptions.SuspendLayout()
        Me.fraCashFlowOptions.SuspendLayout()
        Me.fraRefreshOptions.SuspendLayout()
        Me.fraDisplayOptions.SuspendLayout()
        Me.fraMYOBExportOptions.SuspendLayout()
        Me.fraSecurityOptions.SuspendLayout()
        Me.fraFormLinkOptions.SuspendLayout()
        Me.fraTimesheetLinkOptions.SuspendLayout()
        Me.fraMiscellaneousOptions.SuspendLayout()
        Me.fraToolbarOptions.SuspendLayout()
        Me.fraBudgetOptions.SuspendLayout()
        Me.fraBackupOptions.SuspendLayout()
        Me.fraMenuOptions.SuspendLayout()
        Me.fraAutoUploadOptions.SuspendLayout()
        Me.fraAccountsOptions.SuspendLayout()
        Me.fraVersionsOptions.SuspendLayout()
        Me.fraGALTAREXOptions.SuspendLayout()
        Me.fraJobsOptions.SuspendLayout()
        Me.fraGetDataOptions.SuspendLayout()
        Me.fraPeriodsOptions.SuspendLayout()
        Me.fraPublishOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraButtons
        '
        Me.fraButtons.BackColor = System.Drawing.SystemColors.ControlLight
        Me.fraButtons.Controls.Add(Me.cmdReset)
        Me.fraButtons.Controls.Add(Me.cmdClose)
        Me.fraButtons.Controls.Add(Me.cmdSave)
        Me.fraButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.fraButtons.Location = New System.Drawing.Point(0, 589)
        Me.fraButtons.Name = "fraButtons"
        Me.fraButtons.Size = New System.Drawing.Size(759, 47)
        Me.fraButtons.TabIndex = 402
        '
        'cmdReset
        '
        Me.cmdReset.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdReset.Location = New System.Drawing.Point(12, 8)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(100, 30)
        Me.cmdReset.TabIndex = 403
        Me.cmdReset.Text = "&Reset"
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdClose.Location = New System.Drawing.Point(650, 8)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(100, 30)
        Me.cmdClose.TabIndex = 402
        Me.cmdClose.Text = "&Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdSave.Location = New System.Drawing.Point(544, 8)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(100, 30)
        Me.cmdSave.TabIndex = 401
        Me.cmdSave.Text = "&Save"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lstTabs)
        Me.SplitContainer1.Panel1.Padding = New System.Windows.Forms.Padding(5)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.fraVersionsOptions)
        Me.SplitContainer1.Panel2.Controls.Add(Me.fraCurrencyOptions)
        Me.SplitContainer1.Panel2.Controls.Add(Me.fraStartupOptions)
        Me.SplitContainer1.Panel2.Controls.Add(Me.fraXeroOptions)
        Me.SplitContainer1.Panel2.Controls.Add(Me.fraYearsOptions)
        Me.SplitContainer1.Panel2.Controls.Add(Me.fraMessagesOptions)
        Me.SplitContainer1.Panel2.Controls.Add(Me.fraCustomersOptions)
        Me.SplitContainer1.Panel2.Controls.Add(Me.fraCostCentresOptions)
        Me.SplitContainer1.Panel2.Controls.Add(Me.fraCompanyOptions)
        Me.SplitContainer1.Panel2.Controls.Add(Me.fraCashFlowOptions)
        Me.SplitContainer1.Panel2.Controls.Add(Me.fraRefreshOptions)
        Me.SplitContainer1.Panel2.Controls.Add(Me.fraDisplayOptions)
        Me.SplitContainer1.Panel2.Controls.Add(Me.fraMYOBExportOptions)
        Me.SplitContainer1.Panel2.Controls.Add(Me.fraSecurityOptions)
        Me.SplitContainer1.Panel2.Controls.Add(Me.fraFormLinkOptions)
        Me.SplitContainer1.Panel2.Controls.Add(Me.fraTimesheetLinkOptions)
        Me.SplitContainer1.Panel2.Controls.Add(Me.fraMiscellaneousOptions)
        Me.SplitContainer1.Panel2.Controls.Add(Me.fraToolbarOptions)
        Me.SplitContainer1.Panel2.Controls.Add(Me.fraBudgetOptions)
        Me.SplitContainer1.Panel2.Controls.Add(Me.fraBackupOptions)
        Me.SplitContainer1.Panel2.Controls.Add(Me.fraMenuOptions)
        Me.SplitContainer1.Panel2.Controls.Add(Me.fraAutoUploadOptions)
        Me.SplitContainer1.Panel2.Controls.Add(Me.fraAccountsOptions)
        Me.SplitContainer1.Panel2.Controls.Add(Me.fraGALTAREXOptions)
        Me.SplitContainer1.Panel2.Controls.Add(Me.fraJobsOptions)
        Me.SplitContainer1.Panel2.Controls.Add(Me.fraGetDataOptions)
        Me.SplitContainer1.Panel2.Controls.Add(Me.fraPeriodsOptions)
        Me.SplitContainer1.Panel2.Controls.Add(Me.fraPublishOptions)
        Me.SplitContainer1.Panel2.Padding = New System.Windows.Forms.Padding(5)
        Me.SplitContainer1.Size = New System.Drawing.Size(759, 589)
        Me.SplitContainer1.SplitterDistance = 182
        Me.SplitContainer1.TabIndex = 404
        '
        'lstTabs
        '
        Me.lstTabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstTabs.FormattingEnabled = True
        Me.lstTabs.ItemHeight = 20
        Me.lstTabs.Location = New System.Drawing.Point(5, 5)
        Me.lstTabs.Name = "lstTabs"
        Me.lstTabs.ScrollAlwaysVisible = True
        Me.lstTabs.Size = New System.Drawing.Size(172, 579)
        Me.lstTabs.TabIndex = 404
        '
        'fraCurrencyOptions
        '
        Me.fraCurrencyOptions.Controls.Add(Me.chkEnableCurrencyConversion)
        Me.fraCurrencyOptions.Controls.Add(Me.cboCurrencyConvertedYTDMethod)
        Me.fraCurrencyOptions.Controls.Add(Me.lblCurrencyConvertedYTDMethod)
        Me.fraCurrencyOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraCurrencyOptions.Location = New System.Drawing.Point(5, 5)
        Me.fraCurrencyOptions.Name = "fraCurrencyOptions"
        Me.fraCurrencyOptions.Size = New System.Drawing.Size(563, 579)
        Me.fraCurrencyOptions.TabIndex = 406
        '
        'chkEnableCurrencyConversion
        '
        Me.chkEnableCurrencyConversion.Location = New System.Drawing.Point(10, 10)
        Me.chkEnableCurrencyConversion.Name = "chkEnableCurrencyConversion"
        Me.chkEnableCurrencyConversion.Size = New System.Drawing.Size(497, 20)
        Me.chkEnableCurrencyConversion.TabIndex = 101
        Me.chkEnableCurrencyConversion.Text = "Enable Currency Conversion"
        Me.chkEnableCurrencyConversion.UseVisualStyleBackColor = True
        '
        'cboCurrencyConvertedYTDMethod
        '
        Me.cboCurrencyConvertedYTDMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCurrencyConvertedYTDMethod.FormattingEnabled = True
        Me.cboCurrencyConvertedYTDMethod.Location = New System.Drawing.Point(10, 75)
        Me.cboCurrencyConvertedYTDMethod.MaxDropDownItems = 20
        Me.cboCurrencyConvertedYTDMethod.Name = "cboCurrencyConvertedYTDMethod"
        Me.cboCurrencyConvertedYTDMethod.Size = New System.Drawing.Size(544, 21)
        Me.cboCurrencyConvertedYTDMethod.TabIndex = 103
        '
        'lblCurrencyConvertedYTDMethod
        '
        Me.lblCurrencyConvertedYTDMethod.Location = New System.Drawing.Point(10, 50)
        Me.lblCurrencyConvertedYTDMethod.Name = "lblCurrencyConvertedYTDMethod"
        Me.lblCurrencyConvertedYTDMethod.Size = New System.Drawing.Size(532, 20)
        Me.lblCurrencyConvertedYTDMethod.TabIndex = 102
        Me.lblCurrencyConvertedYTDMethod.Text = "Currency Converted YTD Values"
        Me.lblCurrencyConvertedYTDMethod.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fraStartupOptions
        '
        Me.fraStartupOptions.Controls.Add(Me.chkGetDataOnOpen)
        Me.fraStartupOptions.Controls.Add(Me.cboStartupWorksheet)
        Me.fraStartupOptions.Controls.Add(Me.lblStartupWorksheet)
        Me.fraStartupOptions.Controls.Add(Me.cboStartupWorkbook)
        Me.fraStartupOptions.Controls.Add(Me.lblStartupWorkbook)
        Me.fraStartupOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraStartupOptions.Location = New System.Drawing.Point(5, 5)
        Me.fraStartupOptions.Name = "fraStartupOptions"
        Me.fraStartupOptions.Size = New System.Drawing.Size(563, 579)
        Me.fraStartupOptions.TabIndex = 408
        '
        'chkGetDataOnOpen
        '
        Me.chkGetDataOnOpen.Location = New System.Drawing.Point(10, 90)
        Me.chkGetDataOnOpen.Name = "chkGetDataOnOpen"
        Me.chkGetDataOnOpen.Size = New System.Drawing.Size(497, 20)
        Me.chkGetDataOnOpen.TabIndex = 161
        Me.chkGetDataOnOpen.Text = "Get Data upon Opening BudgetLink"
        Me.chkGetDataOnOpen.UseVisualStyleBackColor = False
        '
        'cboStartupWorksheet
        '
        Me.cboStartupWorksheet.FormattingEnabled = True
        Me.cboStartupWorksheet.Location = New System.Drawing.Point(120, 45)
        Me.cboStartupWorksheet.MaxDropDownItems = 20
        Me.cboStartupWorksheet.Name = "cboStartupWorksheet"
        Me.cboStartupWorksheet.Size = New System.Drawing.Size(434, 21)
        Me.cboStartupWorksheet.TabIndex = 152
        '
        'lblStartupWorksheet
        '
        Me.lblStartupWorksheet.Location = New System.Drawing.Point(10, 45)
        Me.lblStartupWorksheet.Name = "lblStartupWorksheet"
        Me.lblStartupWorksheet.Size = New System.Drawing.Size(103, 20)
        Me.lblStartupWorksheet.TabIndex = 151
        Me.lblStartupWorksheet.Text = "Startup Worksheet"
        Me.lblStartupWorksheet.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboStartupWorkbook
        '
        Me.cboStartupWorkbook.FormattingEnabled = True
        Me.cboStartupWorkbook.Location = New System.Drawing.Point(120, 10)
        Me.cboStartupWorkbook.MaxDropDownItems = 20
        Me.cboStartupWorkbook.Name = "cboStartupWorkbook"
        Me.cboStartupWorkbook.Size = New System.Drawing.Size(432, 21)
        Me.cboStartupWorkbook.TabIndex = 142
        '
        'lblStartupWorkbook
        '
        Me.lblStartupWorkbook.Location = New System.Drawing.Point(10, 10)
        Me.lblStartupWorkbook.Name = "lblStartupWorkbook"
        Me.lblStartupWorkbook.Size = New System.Drawing.Size(102, 20)
        Me.lblStartupWorkbook.TabIndex = 141
        Me.lblStartupWorkbook.Text = "Startup Workbook"
        Me.lblStartupWorkbook.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fraXeroOptions
        '
        Me.fraXeroOptions.Controls.Add(Me.lblXeroInstructions)
        Me.fraXeroOptions.Controls.Add(Me.cmdXeroSetup)
        Me.fraXeroOptions.Controls.Add(Me.txtXeroConsumerSecret)
        Me.fraXeroOptions.Controls.Add(Me.lblXeroConsumerSecret)
        Me.fraXeroOptions.Controls.Add(Me.txtXeroConsumerKey)
        Me.fraXeroOptions.Controls.Add(Me.lblXeroConsumerKey)
        Me.fraXeroOptions.Controls.Add(Me.lblXeroRefreshDataLength2)
        Me.fraXeroOptions.Controls.Add(Me.txtXeroRefreshDataLength)
        Me.fraXeroOptions.Controls.Add(Me.lblXeroRefreshDataLength1)
        Me.fraXeroOptions.Controls.Add(Me.lblXeroBufferSize2)
        Me.fraXeroOptions.Controls.Add(Me.lblXeroTimeoutLength2)
        Me.fraXeroOptions.Controls.Add(Me.txtXeroBufferSize)
        Me.fraXeroOptions.Controls.Add(Me.lblXeroBufferSize1)
        Me.fraXeroOptions.Controls.Add(Me.txtXeroTimeoutRetryCount)
        Me.fraXeroOptions.Controls.Add(Me.lblXeroTimeoutRetryCount)
        Me.fraXeroOptions.Controls.Add(Me.txtXeroTimeoutLength)
        Me.fraXeroOptions.Controls.Add(Me.lblXeroTimeoutLength1)
        Me.fraXeroOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraXeroOptions.Location = New System.Drawing.Point(5, 5)
        Me.fraXeroOptions.Name = "fraXeroOptions"
        Me.fraXeroOptions.Size = New System.Drawing.Size(563, 579)
        Me.fraXeroOptions.TabIndex = 410
        '
        'lblXeroInstructions
        '
        Me.lblXeroInstructions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblXeroInstructions.Location = New System.Drawing.Point(10, 356)
        Me.lblXeroInstructions.Name = "lblXeroInstructions"
        Me.lblXeroInstructions.Size = New System.Drawing.Size(542, 114)
        Me.lblXeroInstructions.TabIndex = 120
        Me.lblXeroInstructions.Text = "Buffer Size"
        Me.lblXeroInstructions.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cmdXeroSetup
        '
        Me.cmdXeroSetup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdXeroSetup.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdXeroSetup.Location = New System.Drawing.Point(454, 476)
        Me.cmdXeroSetup.Name = "cmdXeroSetup"
        Me.cmdXeroSetup.Size = New System.Drawing.Size(100, 30)
        Me.cmdXeroSetup.TabIndex = 121
        Me.cmdXeroSetup.Text = "Setup"
        Me.cmdXeroSetup.UseVisualStyleBackColor = True
        '
        'txtXeroConsumerSecret
        '
        Me.txtXeroConsumerSecret.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtXeroConsumerSecret.Location = New System.Drawing.Point(135, 544)
        Me.txtXeroConsumerSecret.Name = "txtXeroConsumerSecret"
        Me.txtXeroConsumerSecret.Size = New System.Drawing.Size(417, 20)
        Me.txtXeroConsumerSecret.TabIndex = 125
        '
        'lblXeroConsumerSecret
        '
        Me.lblXeroConsumerSecret.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblXeroConsumerSecret.Location = New System.Drawing.Point(10, 544)
        Me.lblXeroConsumerSecret.Name = "lblXeroConsumerSecret"
        Me.lblXeroConsumerSecret.Size = New System.Drawing.Size(120, 20)
        Me.lblXeroConsumerSecret.TabIndex = 124
        Me.lblXeroConsumerSecret.Text = "Consumer Secret"
        Me.lblXeroConsumerSecret.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtXeroConsumerKey
        '
        Me.txtXeroConsumerKey.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtXeroConsumerKey.Location = New System.Drawing.Point(135, 517)
        Me.txtXeroConsumerKey.Name = "txtXeroConsumerKey"
        Me.txtXeroConsumerKey.Size = New System.Drawing.Size(418, 20)
        Me.txtXeroConsumerKey.TabIndex = 123
        '
        'lblXeroConsumerKey
        '
        Me.lblXeroConsumerKey.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblXeroConsumerKey.Location = New System.Drawing.Point(10, 517)
        Me.lblXeroConsumerKey.Name = "lblXeroConsumerKey"
        Me.lblXeroConsumerKey.Size = New System.Drawing.Size(120, 20)
        Me.lblXeroConsumerKey.TabIndex = 122
        Me.lblXeroConsumerKey.Text = "Consumer Key"
        Me.lblXeroConsumerKey.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblXeroRefreshDataLength2
        '
        Me.lblXeroRefreshDataLength2.Location = New System.Drawing.Point(289, 10)
        Me.lblXeroRefreshDataLength2.Name = "lblXeroRefreshDataLength2"
        Me.lblXeroRefreshDataLength2.Size = New System.Drawing.Size(157, 20)
        Me.lblXeroRefreshDataLength2.TabIndex = 103
        Me.lblXeroRefreshDataLength2.Text = "months ago"
        Me.lblXeroRefreshDataLength2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtXeroRefreshDataLength
        '
        Me.txtXeroRefreshDataLength.Location = New System.Drawing.Point(195, 10)
        Me.txtXeroRefreshDataLength.Name = "txtXeroRefreshDataLength"
        Me.txtXeroRefreshDataLength.Size = New System.Drawing.Size(92, 20)
        Me.txtXeroRefreshDataLength.TabIndex = 102
        Me.txtXeroRefreshDataLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblXeroRefreshDataLength1
        '
        Me.lblXeroRefreshDataLength1.Location = New System.Drawing.Point(10, 10)
        Me.lblXeroRefreshDataLength1.Name = "lblXeroRefreshDataLength1"
        Me.lblXeroRefreshDataLength1.Size = New System.Drawing.Size(182, 20)
        Me.lblXeroRefreshDataLength1.TabIndex = 101
        Me.lblXeroRefreshDataLength1.Text = "Refresh data created or modified"
        Me.lblXeroRefreshDataLength1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblXeroBufferSize2
        '
        Me.lblXeroBufferSize2.Location = New System.Drawing.Point(235, 112)
        Me.lblXeroBufferSize2.Name = "lblXeroBufferSize2"
        Me.lblXeroBufferSize2.Size = New System.Drawing.Size(157, 20)
        Me.lblXeroBufferSize2.TabIndex = 118
        Me.lblXeroBufferSize2.Text = "MB"
        Me.lblXeroBufferSize2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblXeroTimeoutLength2
        '
        Me.lblXeroTimeoutLength2.Location = New System.Drawing.Point(235, 57)
        Me.lblXeroTimeoutLength2.Name = "lblXeroTimeoutLength2"
        Me.lblXeroTimeoutLength2.Size = New System.Drawing.Size(157, 20)
        Me.lblXeroTimeoutLength2.TabIndex = 113
        Me.lblXeroTimeoutLength2.Text = "Seconds"
        Me.lblXeroTimeoutLength2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtXeroBufferSize
        '
        Me.txtXeroBufferSize.Location = New System.Drawing.Point(137, 111)
        Me.txtXeroBufferSize.Name = "txtXeroBufferSize"
        Me.txtXeroBufferSize.Size = New System.Drawing.Size(92, 20)
        Me.txtXeroBufferSize.TabIndex = 117
        Me.txtXeroBufferSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblXeroBufferSize1
        '
        Me.lblXeroBufferSize1.Location = New System.Drawing.Point(10, 111)
        Me.lblXeroBufferSize1.Name = "lblXeroBufferSize1"
        Me.lblXeroBufferSize1.Size = New System.Drawing.Size(120, 20)
        Me.lblXeroBufferSize1.TabIndex = 116
        Me.lblXeroBufferSize1.Text = "Buffer Size"
        Me.lblXeroBufferSize1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtXeroTimeoutRetryCount
        '
        Me.txtXeroTimeoutRetryCount.Location = New System.Drawing.Point(137, 84)
        Me.txtXeroTimeoutRetryCount.Name = "txtXeroTimeoutRetryCount"
        Me.txtXeroTimeoutRetryCount.Size = New System.Drawing.Size(92, 20)
        Me.txtXeroTimeoutRetryCount.TabIndex = 115
        Me.txtXeroTimeoutRetryCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblXeroTimeoutRetryCount
        '
        Me.lblXeroTimeoutRetryCount.Location = New System.Drawing.Point(10, 84)
        Me.lblXeroTimeoutRetryCount.Name = "lblXeroTimeoutRetryCount"
        Me.lblXeroTimeoutRetryCount.Size = New System.Drawing.Size(120, 20)
        Me.lblXeroTimeoutRetryCount.TabIndex = 114
        Me.lblXeroTimeoutRetryCount.Text = "Timeout Retry"
        Me.lblXeroTimeoutRetryCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtXeroTimeoutLength
        '
        Me.txtXeroTimeoutLength.Location = New System.Drawing.Point(137, 58)
        Me.txtXeroTimeoutLength.Name = "txtXeroTimeoutLength"
        Me.txtXeroTimeoutLength.Size = New System.Drawing.Size(92, 20)
        Me.txtXeroTimeoutLength.TabIndex = 112
        Me.txtXeroTimeoutLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblXeroTimeoutLength1
        '
        Me.lblXeroTimeoutLength1.Location = New System.Drawing.Point(10, 58)
        Me.lblXeroTimeoutLength1.Name = "lblXeroTimeoutLength1"
        Me.lblXeroTimeoutLength1.Size = New System.Drawing.Size(120, 20)
        Me.lblXeroTimeoutLength1.TabIndex = 111
        Me.lblXeroTimeoutLength1.Text = "Timeout Length"
        Me.lblXeroTimeoutLength1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fraYearsOptions
        '
        Me.fraYearsOptions.Controls.Add(Me.cboAlternateFinancialYearEndMonth)
        Me.fraYearsOptions.Controls.Add(Me.cboGetDataFutureYearsCount)
        Me.fraYearsOptions.Controls.Add(Me.lblGetDataFutureYearsCount)
        Me.fraYearsOptions.Controls.Add(Me.cboGetDataHistoricalYearsCount)
        Me.fraYearsOptions.Controls.Add(Me.lblGetDataHistoricalYearsCount)
        Me.fraYearsOptions.Controls.Add(Me.chkPopulateWithAlternateFinancialYear)
        Me.fraYearsOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraYearsOptions.Location = New System.Drawing.Point(5, 5)
        Me.fraYearsOptions.Name = "fraYearsOptions"
        Me.fraYearsOptions.Size = New System.Drawing.Size(563, 579)
        Me.fraYearsOptions.TabIndex = 409
        '
        'cboAlternateFinancialYearEndMonth
        '
        Me.cboAlternateFinancialYearEndMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAlternateFinancialYearEndMonth.FormattingEnabled = True
        Me.cboAlternateFinancialYearEndMonth.Location = New System.Drawing.Point(230, 90)
        Me.cboAlternateFinancialYearEndMonth.MaxDropDownItems = 20
        Me.cboAlternateFinancialYearEndMonth.Name = "cboAlternateFinancialYearEndMonth"
        Me.cboAlternateFinancialYearEndMonth.Size = New System.Drawing.Size(81, 21)
        Me.cboAlternateFinancialYearEndMonth.TabIndex = 121
        '
        'cboGetDataFutureYearsCount
        '
        Me.cboGetDataFutureYearsCount.FormattingEnabled = True
        Me.cboGetDataFutureYearsCount.Location = New System.Drawing.Point(230, 40)
        Me.cboGetDataFutureYearsCount.MaxDropDownItems = 20
        Me.cboGetDataFutureYearsCount.Name = "cboGetDataFutureYearsCount"
        Me.cboGetDataFutureYearsCount.Size = New System.Drawing.Size(81, 21)
        Me.cboGetDataFutureYearsCount.TabIndex = 114
        '
        'lblGetDataFutureYearsCount
        '
        Me.lblGetDataFutureYearsCount.Location = New System.Drawing.Point(10, 40)
        Me.lblGetDataFutureYearsCount.Name = "lblGetDataFutureYearsCount"
        Me.lblGetDataFutureYearsCount.Size = New System.Drawing.Size(217, 20)
        Me.lblGetDataFutureYearsCount.TabIndex = 113
        Me.lblGetDataFutureYearsCount.Text = "Number of Future Years to Get Data for"
        Me.lblGetDataFutureYearsCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboGetDataHistoricalYearsCount
        '
        Me.cboGetDataHistoricalYearsCount.FormattingEnabled = True
        Me.cboGetDataHistoricalYearsCount.Location = New System.Drawing.Point(230, 10)
        Me.cboGetDataHistoricalYearsCount.MaxDropDownItems = 20
        Me.cboGetDataHistoricalYearsCount.Name = "cboGetDataHistoricalYearsCount"
        Me.cboGetDataHistoricalYearsCount.Size = New System.Drawing.Size(81, 21)
        Me.cboGetDataHistoricalYearsCount.TabIndex = 112
        '
        'lblGetDataHistoricalYearsCount
        '
        Me.lblGetDataHistoricalYearsCount.Location = New System.Drawing.Point(10, 10)
        Me.lblGetDataHistoricalYearsCount.Name = "lblGetDataHistoricalYearsCount"
        Me.lblGetDataHistoricalYearsCount.Size = New System.Drawing.Size(219, 20)
        Me.lblGetDataHistoricalYearsCount.TabIndex = 111
        Me.lblGetDataHistoricalYearsCount.Text = "Number of Prior Years to Get Data for"
        Me.lblGetDataHistoricalYearsCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkPopulateWithAlternateFinancialYear
        '
        Me.chkPopulateWithAlternateFinancialYear.Location = New System.Drawing.Point(10, 90)
        Me.chkPopulateWithAlternateFinancialYear.Name = "chkPopulateWithAlternateFinancialYear"
        Me.chkPopulateWithAlternateFinancialYear.Size = New System.Drawing.Size(217, 20)
        Me.chkPopulateWithAlternateFinancialYear.TabIndex = 120
        Me.chkPopulateWithAlternateFinancialYear.Text = "Use Alternate Financial Year Ending in "
        Me.chkPopulateWithAlternateFinancialYear.UseVisualStyleBackColor = True
        '
        'fraMessagesOptions
        '
        Me.fraMessagesOptions.Controls.Add(Me.chkAccountMapping_DoNoDisplay)
        Me.fraMessagesOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraMessagesOptions.Location = New System.Drawing.Point(5, 5)
        Me.fraMessagesOptions.Name = "fraMessagesOptions"
        Me.fraMessagesOptions.Size = New System.Drawing.Size(563, 579)
        Me.fraMessagesOptions.TabIndex = 411
        '
        'chkAccountMapping_DoNoDisplay
        '
        Me.chkAccountMapping_DoNoDisplay.Location = New System.Drawing.Point(10, 10)
        Me.chkAccountMapping_DoNoDisplay.Name = "chkAccountMapping_DoNoDisplay"
        Me.chkAccountMapping_DoNoDisplay.Size = New System.Drawing.Size(497, 20)
        Me.chkAccountMapping_DoNoDisplay.TabIndex = 101
        Me.chkAccountMapping_DoNoDisplay.Text = "Do not display Account Mapping prompt on Get Data"
        Me.chkAccountMapping_DoNoDisplay.UseVisualStyleBackColor = True
        '
        'fraCustomersOptions
        '
        Me.fraCustomersOptions.Controls.Add(Me.chkEnableMetaDataCustomers)
        Me.fraCustomersOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraCustomersOptions.Location = New System.Drawing.Point(5, 5)
        Me.fraCustomersOptions.Name = "fraCustomersOptions"
        Me.fraCustomersOptions.Size = New System.Drawing.Size(563, 579)
        Me.fraCustomersOptions.TabIndex = 410
        '
        'chkEnableMetaDataCustomers
        '
        Me.chkEnableMetaDataCustomers.Location = New System.Drawing.Point(10, 10)
        Me.chkEnableMetaDataCustomers.Name = "chkEnableMetaDataCustomers"
        Me.chkEnableMetaDataCustomers.Size = New System.Drawing.Size(497, 20)
        Me.chkEnableMetaDataCustomers.TabIndex = 101
        Me.chkEnableMetaDataCustomers.Text = "Enable Customers"
        Me.chkEnableMetaDataCustomers.UseVisualStyleBackColor = True
        '
        'fraCostCentresOptions
        '
        Me.fraCostCentresOptions.Controls.Add(Me.chkEnableCostCentres)
        Me.fraCostCentresOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraCostCentresOptions.Location = New System.Drawing.Point(5, 5)
        Me.fraCostCentresOptions.Name = "fraCostCentresOptions"
        Me.fraCostCentresOptions.Size = New System.Drawing.Size(563, 579)
        Me.fraCostCentresOptions.TabIndex = 409
        '
        'chkEnableCostCentres
        '
        Me.chkEnableCostCentres.Location = New System.Drawing.Point(10, 10)
        Me.chkEnableCostCentres.Name = "chkEnableCostCentres"
        Me.chkEnableCostCentres.Size = New System.Drawing.Size(497, 20)
        Me.chkEnableCostCentres.TabIndex = 101
        Me.chkEnableCostCentres.Text = "Enable Categories"
        Me.chkEnableCostCentres.UseVisualStyleBackColor = True
        '
        'fraCompanyOptions
        '
        Me.fraCompanyOptions.Controls.Add(Me.chkEnableConsolidatedCompany)
        Me.fraCompanyOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraCompanyOptions.Location = New System.Drawing.Point(5, 5)
        Me.fraCompanyOptions.Name = "fraCompanyOptions"
        Me.fraCompanyOptions.Size = New System.Drawing.Size(563, 579)
        Me.fraCompanyOptions.TabIndex = 408
        '
        'chkEnableConsolidatedCompany
        '
        Me.chkEnableConsolidatedCompany.Location = New System.Drawing.Point(10, 10)
        Me.chkEnableConsolidatedCompany.Name = "chkEnableConsolidatedCompany"
        Me.chkEnableConsolidatedCompany.Size = New System.Drawing.Size(497, 20)
        Me.chkEnableConsolidatedCompany.TabIndex = 101
        Me.chkEnableConsolidatedCompany.Text = "Enable Consolidated Company"
        Me.chkEnableConsolidatedCompany.UseVisualStyleBackColor = True
        '
        'fraCashFlowOptions
        '
        Me.fraCashFlowOptions.Controls.Add(Me.chkEnableCashFlow)
        Me.fraCashFlowOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraCashFlowOptions.Location = New System.Drawing.Point(5, 5)
        Me.fraCashFlowOptions.Name = "fraCashFlowOptions"
        Me.fraCashFlowOptions.Size = New System.Drawing.Size(563, 579)
        Me.fraCashFlowOptions.TabIndex = 407
        '
        'chkEnableCashFlow
        '
        Me.chkEnableCashFlow.Location = New System.Drawing.Point(10, 10)
        Me.chkEnableCashFlow.Name = "chkEnableCashFlow"
        Me.chkEnableCashFlow.Size = New System.Drawing.Size(497, 20)
        Me.chkEnableCashFlow.TabIndex = 101
        Me.chkEnableCashFlow.Text = "Enable Cash Flow"
        Me.chkEnableCashFlow.UseVisualStyleBackColor = True
        '
        'fraRefreshOptions
        '
        Me.fraRefreshOptions.Controls.Add(Me.chkPromptOptimiseReportsOnRefresh)
        Me.fraRefreshOptions.Controls.Add(Me.chkSynchronizeFilters)
        Me.fraRefreshOptions.Controls.Add(Me.chkRefreshWorksheetOnSelection)
        Me.fraRefreshOptions.Controls.Add(Me.chkRefreshWorksheetOnEnter)
        Me.fraRefreshOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraRefreshOptions.Location = New System.Drawing.Point(5, 5)
        Me.fraRefreshOptions.Name = "fraRefreshOptions"
        Me.fraRefreshOptions.Size = New System.Drawing.Size(563, 579)
        Me.fraRefreshOptions.TabIndex = 409
        '
        'chkPromptOptimiseReportsOnRefresh
        '
        Me.chkPromptOptimiseReportsOnRefresh.Location = New System.Drawing.Point(10, 125)
        Me.chkPromptOptimiseReportsOnRefresh.Name = "chkPromptOptimiseReportsOnRefresh"
        Me.chkPromptOptimiseReportsOnRefresh.Size = New System.Drawing.Size(497, 20)
        Me.chkPromptOptimiseReportsOnRefresh.TabIndex = 111
        Me.chkPromptOptimiseReportsOnRefresh.Text = "Prompt Optimise Reports on Refresh"
        Me.chkPromptOptimiseReportsOnRefresh.UseVisualStyleBackColor = True
        '
        'chkSynchronizeFilters
        '
        Me.chkSynchronizeFilters.Location = New System.Drawing.Point(10, 80)
        Me.chkSynchronizeFilters.Name = "chkSynchronizeFilters"
        Me.chkSynchronizeFilters.Size = New System.Drawing.Size(497, 20)
        Me.chkSynchronizeFilters.TabIndex = 105
        Me.chkSynchronizeFilters.Text = "Apply Last Used Filters Across All Reports"
        Me.chkSynchronizeFilters.UseVisualStyleBackColor = True
        '
        'chkRefreshWorksheetOnSelection
        '
        Me.chkRefreshWorksheetOnSelection.Location = New System.Drawing.Point(10, 35)
        Me.chkRefreshWorksheetOnSelection.Name = "chkRefreshWorksheetOnSelection"
        Me.chkRefreshWorksheetOnSelection.Size = New System.Drawing.Size(497, 20)
        Me.chkRefreshWorksheetOnSelection.TabIndex = 102
        Me.chkRefreshWorksheetOnSelection.Text = "Refresh Worksheets on Selection Change"
        Me.chkRefreshWorksheetOnSelection.UseVisualStyleBackColor = True
        '
        'chkRefreshWorksheetOnEnter
        '
        Me.chkRefreshWorksheetOnEnter.Location = New System.Drawing.Point(10, 10)
        Me.chkRefreshWorksheetOnEnter.Name = "chkRefreshWorksheetOnEnter"
        Me.chkRefreshWorksheetOnEnter.Size = New System.Drawing.Size(497, 20)
        Me.chkRefreshWorksheetOnEnter.TabIndex = 101
        Me.chkRefreshWorksheetOnEnter.Text = "Refresh Worksheets on Enter"
        Me.chkRefreshWorksheetOnEnter.UseVisualStyleBackColor = True
        '
        'fraDisplayOptions
        '
        Me.fraDisplayOptions.Controls.Add(Me.txtDefaultRowHeight)
        Me.fraDisplayOptions.Controls.Add(Me.lblDefaultRowHeight)
        Me.fraDisplayOptions.Controls.Add(Me.txtDefaultColumnWidth)
        Me.fraDisplayOptions.Controls.Add(Me.lblDefaultColumnWidth)
        Me.fraDisplayOptions.Controls.Add(Me.chkShowFullScreen)
        Me.fraDisplayOptions.Controls.Add(Me.chkShowOutlines)
        Me.fraDisplayOptions.Controls.Add(Me.chkShowGridLines)
        Me.fraDisplayOptions.Controls.Add(Me.chkShowHeaders)
        Me.fraDisplayOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraDisplayOptions.Location = New System.Drawing.Point(5, 5)
        Me.fraDisplayOptions.Name = "fraDisplayOptions"
        Me.fraDisplayOptions.Size = New System.Drawing.Size(563, 579)
        Me.fraDisplayOptions.TabIndex = 407
        '
        'txtDefaultRowHeight
        '
        Me.txtDefaultRowHeight.Location = New System.Drawing.Point(144, 152)
        Me.txtDefaultRowHeight.Name = "txtDefaultRowHeight"
        Me.txtDefaultRowHeight.Size = New System.Drawing.Size(99, 20)
        Me.txtDefaultRowHeight.TabIndex = 109
        '
        'lblDefaultRowHeight
        '
        Me.lblDefaultRowHeight.Location = New System.Drawing.Point(10, 151)
        Me.lblDefaultRowHeight.Name = "lblDefaultRowHeight"
        Me.lblDefaultRowHeight.Size = New System.Drawing.Size(126, 20)
        Me.lblDefaultRowHeight.TabIndex = 108
        Me.lblDefaultRowHeight.Text = "Default Row Height"
        Me.lblDefaultRowHeight.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDefaultColumnWidth
        '
        Me.txtDefaultColumnWidth.Location = New System.Drawing.Point(144, 126)
        Me.txtDefaultColumnWidth.Name = "txtDefaultColumnWidth"
        Me.txtDefaultColumnWidth.Size = New System.Drawing.Size(99, 20)
        Me.txtDefaultColumnWidth.TabIndex = 107
        '
        'lblDefaultColumnWidth
        '
        Me.lblDefaultColumnWidth.Location = New System.Drawing.Point(10, 125)
        Me.lblDefaultColumnWidth.Name = "lblDefaultColumnWidth"
        Me.lblDefaultColumnWidth.Size = New System.Drawing.Size(126, 20)
        Me.lblDefaultColumnWidth.TabIndex = 106
        Me.lblDefaultColumnWidth.Text = "Default Column Width"
        Me.lblDefaultColumnWidth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkShowFullScreen
        '
        Me.chkShowFullScreen.Location = New System.Drawing.Point(10, 85)
        Me.chkShowFullScreen.Name = "chkShowFullScreen"
        Me.chkShowFullScreen.Size = New System.Drawing.Size(497, 20)
        Me.chkShowFullScreen.TabIndex = 104
        Me.chkShowFullScreen.Text = "Show Full Screen"
        Me.chkShowFullScreen.UseVisualStyleBackColor = True
        '
        'chkShowOutlines
        '
        Me.chkShowOutlines.Location = New System.Drawing.Point(10, 60)
        Me.chkShowOutlines.Name = "chkShowOutlines"
        Me.chkShowOutlines.Size = New System.Drawing.Size(497, 20)
        Me.chkShowOutlines.TabIndex = 103
        Me.chkShowOutlines.Text = "Show Outlines"
        Me.chkShowOutlines.UseVisualStyleBackColor = True
        '
        'chkShowGridLines
        '
        Me.chkShowGridLines.Location = New System.Drawing.Point(10, 35)
        Me.chkShowGridLines.Name = "chkShowGridLines"
        Me.chkShowGridLines.Size = New System.Drawing.Size(497, 20)
        Me.chkShowGridLines.TabIndex = 102
        Me.chkShowGridLines.Text = "Show Grid Lines"
        Me.chkShowGridLines.UseVisualStyleBackColor = True
        '
        'chkShowHeaders
        '
        Me.chkShowHeaders.Location = New System.Drawing.Point(10, 10)
        Me.chkShowHeaders.Name = "chkShowHeaders"
        Me.chkShowHeaders.Size = New System.Drawing.Size(497, 20)
        Me.chkShowHeaders.TabIndex = 101
        Me.chkShowHeaders.Text = "Show Headers"
        Me.chkShowHeaders.UseVisualStyleBackColor = True
        '
        'fraMYOBExportOptions
        '
        Me.fraMYOBExportOptions.Controls.Add(Me.cboMYOBExportLogsCount)
        Me.fraMYOBExportOptions.Controls.Add(Me.lblMYOBExportLogsCount)
        Me.fraMYOBExportOptions.Controls.Add(Me.cboShowMYOBExportLogs)
        Me.fraMYOBExportOptions.Controls.Add(Me.lblShowMYOBExportLogs)
        Me.fraMYOBExportOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraMYOBExportOptions.Location = New System.Drawing.Point(5, 5)
        Me.fraMYOBExportOptions.Name = "fraMYOBExportOptions"
        Me.fraMYOBExportOptions.Size = New System.Drawing.Size(563, 579)
        Me.fraMYOBExportOptions.TabIndex = 408
        '
        'cboMYOBExportLogsCount
        '
        Me.cboMYOBExportLogsCount.FormattingEnabled = True
        Me.cboMYOBExportLogsCount.Location = New System.Drawing.Point(230, 40)
        Me.cboMYOBExportLogsCount.MaxDropDownItems = 20
        Me.cboMYOBExportLogsCount.Name = "cboMYOBExportLogsCount"
        Me.cboMYOBExportLogsCount.Size = New System.Drawing.Size(132, 21)
        Me.cboMYOBExportLogsCount.TabIndex = 132
        '
        'lblMYOBExportLogsCount
        '
        Me.lblMYOBExportLogsCount.Location = New System.Drawing.Point(10, 40)
        Me.lblMYOBExportLogsCount.Name = "lblMYOBExportLogsCount"
        Me.lblMYOBExportLogsCount.Size = New System.Drawing.Size(214, 20)
        Me.lblMYOBExportLogsCount.TabIndex = 131
        Me.lblMYOBExportLogsCount.Text = "Export Logs Count"
        Me.lblMYOBExportLogsCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboShowMYOBExportLogs
        '
        Me.cboShowMYOBExportLogs.FormattingEnabled = True
        Me.cboShowMYOBExportLogs.Location = New System.Drawing.Point(230, 10)
        Me.cboShowMYOBExportLogs.MaxDropDownItems = 20
        Me.cboShowMYOBExportLogs.Name = "cboShowMYOBExportLogs"
        Me.cboShowMYOBExportLogs.Size = New System.Drawing.Size(132, 21)
        Me.cboShowMYOBExportLogs.TabIndex = 121
        '
        'lblShowMYOBExportLogs
        '
        Me.lblShowMYOBExportLogs.Location = New System.Drawing.Point(10, 10)
        Me.lblShowMYOBExportLogs.Name = "lblShowMYOBExportLogs"
        Me.lblShowMYOBExportLogs.Size = New System.Drawing.Size(214, 20)
        Me.lblShowMYOBExportLogs.TabIndex = 120
        Me.lblShowMYOBExportLogs.Text = "Show Export Log After Updating MYOB"
        Me.lblShowMYOBExportLogs.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fraSecurityOptions
        '
        Me.fraSecurityOptions.Controls.Add(Me.chkEnableWorkbookSecurity)
        Me.fraSecurityOptions.Controls.Add(Me.chkEnableSecurity)
        Me.fraSecurityOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraSecurityOptions.Location = New System.Drawing.Point(5, 5)
        Me.fraSecurityOptions.Name = "fraSecurityOptions"
        Me.fraSecurityOptions.Size = New System.Drawing.Size(563, 579)
        Me.fraSecurityOptions.TabIndex = 411
        '
        'chkEnableWorkbookSecurity
        '
        Me.chkEnableWorkbookSecurity.Location = New System.Drawing.Point(10, 50)
        Me.chkEnableWorkbookSecurity.Name = "chkEnableWorkbookSecurity"
        Me.chkEnableWorkbookSecurity.Size = New System.Drawing.Size(497, 20)
        Me.chkEnableWorkbookSecurity.TabIndex = 103
        Me.chkEnableWorkbookSecurity.Text = "Enable Workbook Security"
        Me.chkEnableWorkbookSecurity.UseVisualStyleBackColor = True
        '
        'chkEnableSecurity
        '
        Me.chkEnableSecurity.Location = New System.Drawing.Point(10, 10)
        Me.chkEnableSecurity.Name = "chkEnableSecurity"
        Me.chkEnableSecurity.Size = New System.Drawing.Size(497, 20)
        Me.chkEnableSecurity.TabIndex = 101
        Me.chkEnableSecurity.Text = "Enable Security"
        Me.chkEnableSecurity.UseVisualStyleBackColor = True
        '
        'fraFormLinkOptions
        '
        Me.fraFormLinkOptions.Controls.Add(Me.cmdBrowseFormLinkRecordedFolder)
        Me.fraFormLinkOptions.Controls.Add(Me.txtFormLinkRecordedFolder)
        Me.fraFormLinkOptions.Controls.Add(Me.lblFormLinkRecordedFolder)
        Me.fraFormLinkOptions.Controls.Add(Me.cmdBrowseFormLinkToRecordFolder)
        Me.fraFormLinkOptions.Controls.Add(Me.txtFormLinkToRecordFolder)
        Me.fraFormLinkOptions.Controls.Add(Me.lblFormLinkToRecordFolder)
        Me.fraFormLinkOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraFormLinkOptions.Location = New System.Drawing.Point(5, 5)
        Me.fraFormLinkOptions.Name = "fraFormLinkOptions"
        Me.fraFormLinkOptions.Size = New System.Drawing.Size(563, 579)
        Me.fraFormLinkOptions.TabIndex = 405
        '
        'cmdBrowseFormLinkRecordedFolder
        '
        Me.cmdBrowseFormLinkRecordedFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseFormLinkRecordedFolder.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdBrowseFormLinkRecordedFolder.Location = New System.Drawing.Point(451, 145)
        Me.cmdBrowseFormLinkRecordedFolder.Name = "cmdBrowseFormLinkRecordedFolder"
        Me.cmdBrowseFormLinkRecordedFolder.Size = New System.Drawing.Size(100, 30)
        Me.cmdBrowseFormLinkRecordedFolder.TabIndex = 122
        Me.cmdBrowseFormLinkRecordedFolder.Text = "Browse"
        Me.cmdBrowseFormLinkRecordedFolder.UseVisualStyleBackColor = True
        '
        'txtFormLinkRecordedFolder
        '
        Me.txtFormLinkRecordedFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFormLinkRecordedFolder.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtFormLinkRecordedFolder.Location = New System.Drawing.Point(10, 145)
        Me.txtFormLinkRecordedFolder.Multiline = True
        Me.txtFormLinkRecordedFolder.Name = "txtFormLinkRecordedFolder"
        Me.txtFormLinkRecordedFolder.Size = New System.Drawing.Size(430, 66)
        Me.txtFormLinkRecordedFolder.TabIndex = 121
        '
        'lblFormLinkRecordedFolder
        '
        Me.lblFormLinkRecordedFolder.Location = New System.Drawing.Point(10, 120)
        Me.lblFormLinkRecordedFolder.Name = "lblFormLinkRecordedFolder"
        Me.lblFormLinkRecordedFolder.Size = New System.Drawing.Size(144, 20)
        Me.lblFormLinkRecordedFolder.TabIndex = 120
        Me.lblFormLinkRecordedFolder.Text = "Recorded Folder"
        Me.lblFormLinkRecordedFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdBrowseFormLinkToRecordFolder
        '
        Me.cmdBrowseFormLinkToRecordFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseFormLinkToRecordFolder.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdBrowseFormLinkToRecordFolder.Location = New System.Drawing.Point(451, 35)
        Me.cmdBrowseFormLinkToRecordFolder.Name = "cmdBrowseFormLinkToRecordFolder"
        Me.cmdBrowseFormLinkToRecordFolder.Size = New System.Drawing.Size(100, 30)
        Me.cmdBrowseFormLinkToRecordFolder.TabIndex = 103
        Me.cmdBrowseFormLinkToRecordFolder.Text = "Browse"
        Me.cmdBrowseFormLinkToRecordFolder.UseVisualStyleBackColor = True
        '
        'txtFormLinkToRecordFolder
        '
        Me.txtFormLinkToRecordFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFormLinkToRecordFolder.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtFormLinkToRecordFolder.Location = New System.Drawing.Point(10, 35)
        Me.txtFormLinkToRecordFolder.Multiline = True
        Me.txtFormLinkToRecordFolder.Name = "txtFormLinkToRecordFolder"
        Me.txtFormLinkToRecordFolder.Size = New System.Drawing.Size(430, 66)
        Me.txtFormLinkToRecordFolder.TabIndex = 102
        '
        'lblFormLinkToRecordFolder
        '
        Me.lblFormLinkToRecordFolder.Location = New System.Drawing.Point(10, 10)
        Me.lblFormLinkToRecordFolder.Name = "lblFormLinkToRecordFolder"
        Me.lblFormLinkToRecordFolder.Size = New System.Drawing.Size(144, 20)
        Me.lblFormLinkToRecordFolder.TabIndex = 101
        Me.lblFormLinkToRecordFolder.Text = "To Record Folder"
        Me.lblFormLinkToRecordFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fraTimesheetLinkOptions
        '
        Me.fraTimesheetLinkOptions.Controls.Add(Me.cboTimesheetLinkExportMethod)
        Me.fraTimesheetLinkOptions.Controls.Add(Me.lblTimesheetLinkExportMethod)
        Me.fraTimesheetLinkOptions.Controls.Add(Me.cmdBrowseTimesheetLinkCapturedFolder)
        Me.fraTimesheetLinkOptions.Controls.Add(Me.txtTimesheetLinkCapturedFolder)
        Me.fraTimesheetLinkOptions.Controls.Add(Me.lblTimesheetLinkCapturedFolder)
        Me.fraTimesheetLinkOptions.Controls.Add(Me.cmdBrowseTimesheetLinkCaptureFolder)
        Me.fraTimesheetLinkOptions.Controls.Add(Me.txtTimesheetLinkCaptureFolder)
        Me.fraTimesheetLinkOptions.Controls.Add(Me.lblTimesheetLinkCaptureFolder)
        Me.fraTimesheetLinkOptions.Controls.Add(Me.cmdBrowseTimesheetLinkPublishingFolder)
        Me.fraTimesheetLinkOptions.Controls.Add(Me.txtTimesheetLinkPublishingFolder)
        Me.fraTimesheetLinkOptions.Controls.Add(Me.lblTimesheetLinkPublishingFolder)
        Me.fraTimesheetLinkOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraTimesheetLinkOptions.Location = New System.Drawing.Point(5, 5)
        Me.fraTimesheetLinkOptions.Name = "fraTimesheetLinkOptions"
        Me.fraTimesheetLinkOptions.Size = New System.Drawing.Size(563, 579)
        Me.fraTimesheetLinkOptions.TabIndex = 406
        '
        'cboTimesheetLinkExportMethod
        '
        Me.cboTimesheetLinkExportMethod.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTimesheetLinkExportMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTimesheetLinkExportMethod.FormattingEnabled = True
        Me.cboTimesheetLinkExportMethod.Location = New System.Drawing.Point(100, 350)
        Me.cboTimesheetLinkExportMethod.MaxDropDownItems = 20
        Me.cboTimesheetLinkExportMethod.Name = "cboTimesheetLinkExportMethod"
        Me.cboTimesheetLinkExportMethod.Size = New System.Drawing.Size(340, 21)
        Me.cboTimesheetLinkExportMethod.TabIndex = 142
        '
        'lblTimesheetLinkExportMethod
        '
        Me.lblTimesheetLinkExportMethod.Location = New System.Drawing.Point(10, 350)
        Me.lblTimesheetLinkExportMethod.Name = "lblTimesheetLinkExportMethod"
        Me.lblTimesheetLinkExportMethod.Size = New System.Drawing.Size(87, 20)
        Me.lblTimesheetLinkExportMethod.TabIndex = 141
        Me.lblTimesheetLinkExportMethod.Text = "Export Method"
        Me.lblTimesheetLinkExportMethod.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdBrowseTimesheetLinkCapturedFolder
        '
        Me.cmdBrowseTimesheetLinkCapturedFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseTimesheetLinkCapturedFolder.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdBrowseTimesheetLinkCapturedFolder.Location = New System.Drawing.Point(450, 255)
        Me.cmdBrowseTimesheetLinkCapturedFolder.Name = "cmdBrowseTimesheetLinkCapturedFolder"
        Me.cmdBrowseTimesheetLinkCapturedFolder.Size = New System.Drawing.Size(100, 30)
        Me.cmdBrowseTimesheetLinkCapturedFolder.TabIndex = 132
        Me.cmdBrowseTimesheetLinkCapturedFolder.Text = "Browse"
        Me.cmdBrowseTimesheetLinkCapturedFolder.UseVisualStyleBackColor = True
        '
        'txtTimesheetLinkCapturedFolder
        '
        Me.txtTimesheetLinkCapturedFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTimesheetLinkCapturedFolder.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtTimesheetLinkCapturedFolder.Location = New System.Drawing.Point(10, 255)
        Me.txtTimesheetLinkCapturedFolder.Multiline = True
        Me.txtTimesheetLinkCapturedFolder.Name = "txtTimesheetLinkCapturedFolder"
        Me.txtTimesheetLinkCapturedFolder.Size = New System.Drawing.Size(430, 65)
        Me.txtTimesheetLinkCapturedFolder.TabIndex = 131
        '
        'lblTimesheetLinkCapturedFolder
        '
        Me.lblTimesheetLinkCapturedFolder.Location = New System.Drawing.Point(10, 230)
        Me.lblTimesheetLinkCapturedFolder.Name = "lblTimesheetLinkCapturedFolder"
        Me.lblTimesheetLinkCapturedFolder.Size = New System.Drawing.Size(144, 20)
        Me.lblTimesheetLinkCapturedFolder.TabIndex = 130
        Me.lblTimesheetLinkCapturedFolder.Text = "Captured Folder"
        Me.lblTimesheetLinkCapturedFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdBrowseTimesheetLinkCaptureFolder
        '
        Me.cmdBrowseTimesheetLinkCaptureFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseTimesheetLinkCaptureFolder.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdBrowseTimesheetLinkCaptureFolder.Location = New System.Drawing.Point(450, 145)
        Me.cmdBrowseTimesheetLinkCaptureFolder.Name = "cmdBrowseTimesheetLinkCaptureFolder"
        Me.cmdBrowseTimesheetLinkCaptureFolder.Size = New System.Drawing.Size(100, 30)
        Me.cmdBrowseTimesheetLinkCaptureFolder.TabIndex = 122
        Me.cmdBrowseTimesheetLinkCaptureFolder.Text = "Browse"
        Me.cmdBrowseTimesheetLinkCaptureFolder.UseVisualStyleBackColor = True
        '
        'txtTimesheetLinkCaptureFolder
        '
        Me.txtTimesheetLinkCaptureFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTimesheetLinkCaptureFolder.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtTimesheetLinkCaptureFolder.Location = New System.Drawing.Point(10, 145)
        Me.txtTimesheetLinkCaptureFolder.Multiline = True
        Me.txtTimesheetLinkCaptureFolder.Name = "txtTimesheetLinkCaptureFolder"
        Me.txtTimesheetLinkCaptureFolder.Size = New System.Drawing.Size(430, 65)
        Me.txtTimesheetLinkCaptureFolder.TabIndex = 121
        '
        'lblTimesheetLinkCaptureFolder
        '
        Me.lblTimesheetLinkCaptureFolder.Location = New System.Drawing.Point(10, 120)
        Me.lblTimesheetLinkCaptureFolder.Name = "lblTimesheetLinkCaptureFolder"
        Me.lblTimesheetLinkCaptureFolder.Size = New System.Drawing.Size(144, 20)
        Me.lblTimesheetLinkCaptureFolder.TabIndex = 120
        Me.lblTimesheetLinkCaptureFolder.Text = "Capture Folder"
        Me.lblTimesheetLinkCaptureFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdBrowseTimesheetLinkPublishingFolder
        '
        Me.cmdBrowseTimesheetLinkPublishingFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseTimesheetLinkPublishingFolder.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdBrowseTimesheetLinkPublishingFolder.Location = New System.Drawing.Point(450, 35)
        Me.cmdBrowseTimesheetLinkPublishingFolder.Name = "cmdBrowseTimesheetLinkPublishingFolder"
        Me.cmdBrowseTimesheetLinkPublishingFolder.Size = New System.Drawing.Size(100, 30)
        Me.cmdBrowseTimesheetLinkPublishingFolder.TabIndex = 103
        Me.cmdBrowseTimesheetLinkPublishingFolder.Text = "Browse"
        Me.cmdBrowseTimesheetLinkPublishingFolder.UseVisualStyleBackColor = True
        '
        'txtTimesheetLinkPublishingFolder
        '
        Me.txtTimesheetLinkPublishingFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTimesheetLinkPublishingFolder.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtTimesheetLinkPublishingFolder.Location = New System.Drawing.Point(10, 35)
        Me.txtTimesheetLinkPublishingFolder.Multiline = True
        Me.txtTimesheetLinkPublishingFolder.Name = "txtTimesheetLinkPublishingFolder"
        Me.txtTimesheetLinkPublishingFolder.Size = New System.Drawing.Size(430, 65)
        Me.txtTimesheetLinkPublishingFolder.TabIndex = 102
        '
        'lblTimesheetLinkPublishingFolder
        '
        Me.lblTimesheetLinkPublishingFolder.Location = New System.Drawing.Point(10, 10)
        Me.lblTimesheetLinkPublishingFolder.Name = "lblTimesheetLinkPublishingFolder"
        Me.lblTimesheetLinkPublishingFolder.Size = New System.Drawing.Size(144, 20)
        Me.lblTimesheetLinkPublishingFolder.TabIndex = 101
        Me.lblTimesheetLinkPublishingFolder.Text = "Publishing Folder"
        Me.lblTimesheetLinkPublishingFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fraMiscellaneousOptions
        '
        Me.fraMiscellaneousOptions.Controls.Add(Me.chkEnableDrilldown)
        Me.fraMiscellaneousOptions.Controls.Add(Me.cboCompactDatabaseOnExit)
        Me.fraMiscellaneousOptions.Controls.Add(Me.lblCompactDatabaseOnExit)
        Me.fraMiscellaneousOptions.Controls.Add(Me.cboWorkbookClearOnUpdateMethod)
        Me.fraMiscellaneousOptions.Controls.Add(Me.lblWorkbookClearOnUpdateMethod)
        Me.fraMiscellaneousOptions.Controls.Add(Me.cboAutoSaveWorkbooksOnCloseMethod)
        Me.fraMiscellaneousOptions.Controls.Add(Me.lblAutoSaveWorkbooksOnCloseMethod)
        Me.fraMiscellaneousOptions.Controls.Add(Me.cboWorksheetCloseMethod)
        Me.fraMiscellaneousOptions.Controls.Add(Me.lblWorksheetCloseMethod)
        Me.fraMiscellaneousOptions.Controls.Add(Me.chkEnableAutoRecover)
        Me.fraMiscellaneousOptions.Controls.Add(Me.chkEnableAutoExpandRowsColumns)
        Me.fraMiscellaneousOptions.Controls.Add(Me.chkEnableAutoCalculationBeforeSave)
        Me.fraMiscellaneousOptions.Controls.Add(Me.chkEnableAutoCalculation)
        Me.fraMiscellaneousOptions.Controls.Add(Me.chkOpenWorkbooksAsReadOnly)
        Me.fraMiscellaneousOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraMiscellaneousOptions.Location = New System.Drawing.Point(5, 5)
        Me.fraMiscellaneousOptions.Name = "fraMiscellaneousOptions"
        Me.fraMiscellaneousOptions.Size = New System.Drawing.Size(563, 579)
        Me.fraMiscellaneousOptions.TabIndex = 407
        '
        'chkEnableDrilldown
        '
        Me.chkEnableDrilldown.Location = New System.Drawing.Point(10, 315)
        Me.chkEnableDrilldown.Name = "chkEnableDrilldown"
        Me.chkEnableDrilldown.Size = New System.Drawing.Size(497, 20)
        Me.chkEnableDrilldown.TabIndex = 161
        Me.chkEnableDrilldown.Text = "Enable Drilldown"
        Me.chkEnableDrilldown.UseVisualStyleBackColor = False
        '
        'cboCompactDatabaseOnExit
        '
        Me.cboCompactDatabaseOnExit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCompactDatabaseOnExit.FormattingEnabled = True
        Me.cboCompactDatabaseOnExit.Location = New System.Drawing.Point(235, 265)
        Me.cboCompactDatabaseOnExit.MaxDropDownItems = 20
        Me.cboCompactDatabaseOnExit.Name = "cboCompactDatabaseOnExit"
        Me.cboCompactDatabaseOnExit.Size = New System.Drawing.Size(311, 21)
        Me.cboCompactDatabaseOnExit.TabIndex = 152
        '
        'lblCompactDatabaseOnExit
        '
        Me.lblCompactDatabaseOnExit.Location = New System.Drawing.Point(10, 265)
        Me.lblCompactDatabaseOnExit.Name = "lblCompactDatabaseOnExit"
        Me.lblCompactDatabaseOnExit.Size = New System.Drawing.Size(214, 20)
        Me.lblCompactDatabaseOnExit.TabIndex = 151
        Me.lblCompactDatabaseOnExit.Text = "Compact Databases on Exit"
        Me.lblCompactDatabaseOnExit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboWorkbookClearOnUpdateMethod
        '
        Me.cboWorkbookClearOnUpdateMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWorkbookClearOnUpdateMethod.FormattingEnabled = True
        Me.cboWorkbookClearOnUpdateMethod.Location = New System.Drawing.Point(235, 235)
        Me.cboWorkbookClearOnUpdateMethod.MaxDropDownItems = 20
        Me.cboWorkbookClearOnUpdateMethod.Name = "cboWorkbookClearOnUpdateMethod"
        Me.cboWorkbookClearOnUpdateMethod.Size = New System.Drawing.Size(311, 21)
        Me.cboWorkbookClearOnUpdateMethod.TabIndex = 142
        '
        'lblWorkbookClearOnUpdateMethod
        '
        Me.lblWorkbookClearOnUpdateMethod.Location = New System.Drawing.Point(10, 235)
        Me.lblWorkbookClearOnUpdateMethod.Name = "lblWorkbookClearOnUpdateMethod"
        Me.lblWorkbookClearOnUpdateMethod.Size = New System.Drawing.Size(214, 20)
        Me.lblWorkbookClearOnUpdateMethod.TabIndex = 141
        Me.lblWorkbookClearOnUpdateMethod.Text = "Action to take when updating workbook"
        Me.lblWorkbookClearOnUpdateMethod.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboAutoSaveWorkbooksOnCloseMethod
        '
        Me.cboAutoSaveWorkbooksOnCloseMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAutoSaveWorkbooksOnCloseMethod.FormattingEnabled = True
        Me.cboAutoSaveWorkbooksOnCloseMethod.Location = New System.Drawing.Point(235, 205)
        Me.cboAutoSaveWorkbooksOnCloseMethod.MaxDropDownItems = 20
        Me.cboAutoSaveWorkbooksOnCloseMethod.Name = "cboAutoSaveWorkbooksOnCloseMethod"
        Me.cboAutoSaveWorkbooksOnCloseMethod.Size = New System.Drawing.Size(311, 21)
        Me.cboAutoSaveWorkbooksOnCloseMethod.TabIndex = 132
        '
        'lblAutoSaveWorkbooksOnCloseMethod
        '
        Me.lblAutoSaveWorkbooksOnCloseMethod.Location = New System.Drawing.Point(10, 205)
        Me.lblAutoSaveWorkbooksOnCloseMethod.Name = "lblAutoSaveWorkbooksOnCloseMethod"
        Me.lblAutoSaveWorkbooksOnCloseMethod.Size = New System.Drawing.Size(214, 20)
        Me.lblAutoSaveWorkbooksOnCloseMethod.TabIndex = 131
        Me.lblAutoSaveWorkbooksOnCloseMethod.Text = "Action to take when closing workbooks"
        Me.lblAutoSaveWorkbooksOnCloseMethod.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboWorksheetCloseMethod
        '
        Me.cboWorksheetCloseMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWorksheetCloseMethod.FormattingEnabled = True
        Me.cboWorksheetCloseMethod.Location = New System.Drawing.Point(235, 175)
        Me.cboWorksheetCloseMethod.MaxDropDownItems = 20
        Me.cboWorksheetCloseMethod.Name = "cboWorksheetCloseMethod"
        Me.cboWorksheetCloseMethod.Size = New System.Drawing.Size(311, 21)
        Me.cboWorksheetCloseMethod.TabIndex = 121
        '
        'lblWorksheetCloseMethod
        '
        Me.lblWorksheetCloseMethod.Location = New System.Drawing.Point(10, 175)
        Me.lblWorksheetCloseMethod.Name = "lblWorksheetCloseMethod"
        Me.lblWorksheetCloseMethod.Size = New System.Drawing.Size(214, 20)
        Me.lblWorksheetCloseMethod.TabIndex = 120
        Me.lblWorksheetCloseMethod.Text = "Action to take when closing worksheets"
        Me.lblWorksheetCloseMethod.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkEnableAutoRecover
        '
        Me.chkEnableAutoRecover.Location = New System.Drawing.Point(10, 125)
        Me.chkEnableAutoRecover.Name = "chkEnableAutoRecover"
        Me.chkEnableAutoRecover.Size = New System.Drawing.Size(497, 20)
        Me.chkEnableAutoRecover.TabIndex = 106
        Me.chkEnableAutoRecover.Text = "Enable Auto-Recover"
        Me.chkEnableAutoRecover.UseVisualStyleBackColor = True
        '
        'chkEnableAutoExpandRowsColumns
        '
        Me.chkEnableAutoExpandRowsColumns.Location = New System.Drawing.Point(10, 100)
        Me.chkEnableAutoExpandRowsColumns.Name = "chkEnableAutoExpandRowsColumns"
        Me.chkEnableAutoExpandRowsColumns.Size = New System.Drawing.Size(497, 20)
        Me.chkEnableAutoExpandRowsColumns.TabIndex = 105
        Me.chkEnableAutoExpandRowsColumns.Text = "Enable Auto-Expand Rows and Columns"
        Me.chkEnableAutoExpandRowsColumns.UseVisualStyleBackColor = True
        '
        'chkEnableAutoCalculationBeforeSave
        '
        Me.chkEnableAutoCalculationBeforeSave.Location = New System.Drawing.Point(10, 75)
        Me.chkEnableAutoCalculationBeforeSave.Name = "chkEnableAutoCalculationBeforeSave"
        Me.chkEnableAutoCalculationBeforeSave.Size = New System.Drawing.Size(497, 20)
        Me.chkEnableAutoCalculationBeforeSave.TabIndex = 104
        Me.chkEnableAutoCalculationBeforeSave.Text = "Enable Auto-Calculation Before Save"
        Me.chkEnableAutoCalculationBeforeSave.UseVisualStyleBackColor = True
        '
        'chkEnableAutoCalculation
        '
        Me.chkEnableAutoCalculation.Location = New System.Drawing.Point(10, 50)
        Me.chkEnableAutoCalculation.Name = "chkEnableAutoCalculation"
        Me.chkEnableAutoCalculation.Size = New System.Drawing.Size(497, 20)
        Me.chkEnableAutoCalculation.TabIndex = 103
        Me.chkEnableAutoCalculation.Text = "Enable Auto-Calculation"
        Me.chkEnableAutoCalculation.UseVisualStyleBackColor = True
        '
        'chkOpenWorkbooksAsReadOnly
        '
        Me.chkOpenWorkbooksAsReadOnly.Location = New System.Drawing.Point(10, 10)
        Me.chkOpenWorkbooksAsReadOnly.Name = "chkOpenWorkbooksAsReadOnly"
        Me.chkOpenWorkbooksAsReadOnly.Size = New System.Drawing.Size(497, 20)
        Me.chkOpenWorkbooksAsReadOnly.TabIndex = 101
        Me.chkOpenWorkbooksAsReadOnly.Text = "Open Workbooks as Read-Only"
        Me.chkOpenWorkbooksAsReadOnly.UseVisualStyleBackColor = True
        '
        'fraToolbarOptions
        '
        Me.fraToolbarOptions.Controls.Add(Me.chkShowDeveloperToolbar)
        Me.fraToolbarOptions.Controls.Add(Me.chkShowStandardToolbar)
        Me.fraToolbarOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraToolbarOptions.Location = New System.Drawing.Point(5, 5)
        Me.fraToolbarOptions.Name = "fraToolbarOptions"
        Me.fraToolbarOptions.Size = New System.Drawing.Size(563, 579)
        Me.fraToolbarOptions.TabIndex = 407
        '
        'chkShowDeveloperToolbar
        '
        Me.chkShowDeveloperToolbar.Location = New System.Drawing.Point(10, 35)
        Me.chkShowDeveloperToolbar.Name = "chkShowDeveloperToolbar"
        Me.chkShowDeveloperToolbar.Size = New System.Drawing.Size(497, 20)
        Me.chkShowDeveloperToolbar.TabIndex = 102
        Me.chkShowDeveloperToolbar.Text = "Show DeveloperToolbar"
        Me.chkShowDeveloperToolbar.UseVisualStyleBackColor = True
        '
        'chkShowStandardToolbar
        '
        Me.chkShowStandardToolbar.Location = New System.Drawing.Point(10, 10)
        Me.chkShowStandardToolbar.Name = "chkShowStandardToolbar"
        Me.chkShowStandardToolbar.Size = New System.Drawing.Size(497, 20)
        Me.chkShowStandardToolbar.TabIndex = 101
        Me.chkShowStandardToolbar.Text = "Show Standard Toolbar"
        Me.chkShowStandardToolbar.UseVisualStyleBackColor = True
        '
        'fraBudgetOptions
        '
        Me.fraBudgetOptions.Controls.Add(Me.cboBudgetImportReviewMethod)
        Me.fraBudgetOptions.Controls.Add(Me.lblBudgetImportReviewMethod)
        Me.fraBudgetOptions.Controls.Add(Me.lblBudgetImportOptions)
        Me.fraBudgetOptions.Controls.Add(Me.lblRoundingDecimalPlaces2)
        Me.fraBudgetOptions.Controls.Add(Me.chkEnableBudgetByJobHeaders)
        Me.fraBudgetOptions.Controls.Add(Me.chkEnableBudgetByAccountHeaders)
        Me.fraBudgetOptions.Controls.Add(Me.lblBudgetEntryOptions)
        Me.fraBudgetOptions.Controls.Add(Me.cboRoundingDecimalPlaces)
        Me.fraBudgetOptions.Controls.Add(Me.lblRoundingDecimalPlaces)
        Me.fraBudgetOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraBudgetOptions.Location = New System.Drawing.Point(5, 5)
        Me.fraBudgetOptions.Name = "fraBudgetOptions"
        Me.fraBudgetOptions.Size = New System.Drawing.Size(563, 579)
        Me.fraBudgetOptions.TabIndex = 405
        '
        'cboBudgetImportReviewMethod
        '
        Me.cboBudgetImportReviewMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBudgetImportReviewMethod.FormattingEnabled = True
        Me.cboBudgetImportReviewMethod.Location = New System.Drawing.Point(175, 155)
        Me.cboBudgetImportReviewMethod.MaxDropDownItems = 20
        Me.cboBudgetImportReviewMethod.Name = "cboBudgetImportReviewMethod"
        Me.cboBudgetImportReviewMethod.Size = New System.Drawing.Size(88, 21)
        Me.cboBudgetImportReviewMethod.TabIndex = 112
        '
        'lblBudgetImportReviewMethod
        '
        Me.lblBudgetImportReviewMethod.Location = New System.Drawing.Point(35, 155)
        Me.lblBudgetImportReviewMethod.Name = "lblBudgetImportReviewMethod"
        Me.lblBudgetImportReviewMethod.Size = New System.Drawing.Size(143, 20)
        Me.lblBudgetImportReviewMethod.TabIndex = 111
        Me.lblBudgetImportReviewMethod.Text = "Review budgets on import"
        Me.lblBudgetImportReviewMethod.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblBudgetImportOptions
        '
        Me.lblBudgetImportOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBudgetImportOptions.Location = New System.Drawing.Point(10, 130)
        Me.lblBudgetImportOptions.Name = "lblBudgetImportOptions"
        Me.lblBudgetImportOptions.Size = New System.Drawing.Size(144, 20)
        Me.lblBudgetImportOptions.TabIndex = 110
        Me.lblBudgetImportOptions.Text = "Budget Import Options"
        Me.lblBudgetImportOptions.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRoundingDecimalPlaces2
        '
        Me.lblRoundingDecimalPlaces2.Location = New System.Drawing.Point(270, 85)
        Me.lblRoundingDecimalPlaces2.Name = "lblRoundingDecimalPlaces2"
        Me.lblRoundingDecimalPlaces2.Size = New System.Drawing.Size(86, 20)
        Me.lblRoundingDecimalPlaces2.TabIndex = 106
        Me.lblRoundingDecimalPlaces2.Text = "Decimal Places"
        Me.lblRoundingDecimalPlaces2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkEnableBudgetByJobHeaders
        '
        Me.chkEnableBudgetByJobHeaders.Location = New System.Drawing.Point(35, 60)
        Me.chkEnableBudgetByJobHeaders.Name = "chkEnableBudgetByJobHeaders"
        Me.chkEnableBudgetByJobHeaders.Size = New System.Drawing.Size(497, 20)
        Me.chkEnableBudgetByJobHeaders.TabIndex = 103
        Me.chkEnableBudgetByJobHeaders.Text = "Enable Budget by Job Headers"
        Me.chkEnableBudgetByJobHeaders.UseVisualStyleBackColor = True
        '
        'chkEnableBudgetByAccountHeaders
        '
        Me.chkEnableBudgetByAccountHeaders.Location = New System.Drawing.Point(35, 35)
        Me.chkEnableBudgetByAccountHeaders.Name = "chkEnableBudgetByAccountHeaders"
        Me.chkEnableBudgetByAccountHeaders.Size = New System.Drawing.Size(497, 20)
        Me.chkEnableBudgetByAccountHeaders.TabIndex = 102
        Me.chkEnableBudgetByAccountHeaders.Text = "Enable Budget by Account Headers"
        Me.chkEnableBudgetByAccountHeaders.UseVisualStyleBackColor = True
        '
        'lblBudgetEntryOptions
        '
        Me.lblBudgetEntryOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBudgetEntryOptions.Location = New System.Drawing.Point(10, 10)
        Me.lblBudgetEntryOptions.Name = "lblBudgetEntryOptions"
        Me.lblBudgetEntryOptions.Size = New System.Drawing.Size(144, 20)
        Me.lblBudgetEntryOptions.TabIndex = 101
        Me.lblBudgetEntryOptions.Text = "Budget Entry Options"
        Me.lblBudgetEntryOptions.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboRoundingDecimalPlaces
        '
        Me.cboRoundingDecimalPlaces.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRoundingDecimalPlaces.FormattingEnabled = True
        Me.cboRoundingDecimalPlaces.Location = New System.Drawing.Point(175, 85)
        Me.cboRoundingDecimalPlaces.MaxDropDownItems = 20
        Me.cboRoundingDecimalPlaces.Name = "cboRoundingDecimalPlaces"
        Me.cboRoundingDecimalPlaces.Size = New System.Drawing.Size(88, 21)
        Me.cboRoundingDecimalPlaces.TabIndex = 105
        '
        'lblRoundingDecimalPlaces
        '
        Me.lblRoundingDecimalPlaces.Location = New System.Drawing.Point(35, 85)
        Me.lblRoundingDecimalPlaces.Name = "lblRoundingDecimalPlaces"
        Me.lblRoundingDecimalPlaces.Size = New System.Drawing.Size(143, 20)
        Me.lblRoundingDecimalPlaces.TabIndex = 104
        Me.lblRoundingDecimalPlaces.Text = "Round Budget Values to"
        Me.lblRoundingDecimalPlaces.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fraBackupOptions
        '
        Me.fraBackupOptions.Controls.Add(Me.cmdUseDefaultBackupWorkbookFolder)
        Me.fraBackupOptions.Controls.Add(Me.cboBackupWorkbookCount)
        Me.fraBackupOptions.Controls.Add(Me.lblBackupWorkbookCount)
        Me.fraBackupOptions.Controls.Add(Me.cmdBrowseBackupWorkbookFolder)
        Me.fraBackupOptions.Controls.Add(Me.txtBackupWorkbookFolder)
        Me.fraBackupOptions.Controls.Add(Me.lblBackupWorkbookFolder)
        Me.fraBackupOptions.Controls.Add(Me.cboEnableAutoBackupWorkbooks)
        Me.fraBackupOptions.Controls.Add(Me.lblEnableAutoBackupWorkbooks)
        Me.fraBackupOptions.Controls.Add(Me.cboBackupDataFileCount)
        Me.fraBackupOptions.Controls.Add(Me.lblBackupDataFileCount)
        Me.fraBackupOptions.Controls.Add(Me.cmdUseDefaultBackupDataFileFolder)
        Me.fraBackupOptions.Controls.Add(Me.cmdBrowseBackupDataFileFolder)
        Me.fraBackupOptions.Controls.Add(Me.txtBackupDataFileFolder)
        Me.fraBackupOptions.Controls.Add(Me.lblBackupDataFileFolder)
        Me.fraBackupOptions.Controls.Add(Me.cmdUseDefaultBackupDatabaseFolder)
        Me.fraBackupOptions.Controls.Add(Me.cboBackupDatabaseCount)
        Me.fraBackupOptions.Controls.Add(Me.lblBackupDatabsaseCount)
        Me.fraBackupOptions.Controls.Add(Me.cboEnableAutoBackupOnSettings)
        Me.fraBackupOptions.Controls.Add(Me.lblEnableAutoBackupOnSettings)
        Me.fraBackupOptions.Controls.Add(Me.cmdBrowseBackupDatabaseFolder)
        Me.fraBackupOptions.Controls.Add(Me.txtBackupDatabaseFolder)
        Me.fraBackupOptions.Controls.Add(Me.lblBackupDatabaseFolder)
        Me.fraBackupOptions.Controls.Add(Me.cboEnableAutoBackupOnExit)
        Me.fraBackupOptions.Controls.Add(Me.lblEnableAutoBackupOnExit)
        Me.fraBackupOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraBackupOptions.Location = New System.Drawing.Point(5, 5)
        Me.fraBackupOptions.Name = "fraBackupOptions"
        Me.fraBackupOptions.Size = New System.Drawing.Size(563, 579)
        Me.fraBackupOptions.TabIndex = 2
        '
        'cmdUseDefaultBackupWorkbookFolder
        '
        Me.cmdUseDefaultBackupWorkbookFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdUseDefaultBackupWorkbookFolder.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdUseDefaultBackupWorkbookFolder.Location = New System.Drawing.Point(451, 423)
        Me.cmdUseDefaultBackupWorkbookFolder.Name = "cmdUseDefaultBackupWorkbookFolder"
        Me.cmdUseDefaultBackupWorkbookFolder.Size = New System.Drawing.Size(100, 30)
        Me.cmdUseDefaultBackupWorkbookFolder.TabIndex = 133
        Me.cmdUseDefaultBackupWorkbookFolder.Text = "Use Default"
        Me.cmdUseDefaultBackupWorkbookFolder.UseVisualStyleBackColor = True
        '
        'cboBackupWorkbookCount
        '
        Me.cboBackupWorkbookCount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBackupWorkbookCount.FormattingEnabled = True
        Me.cboBackupWorkbookCount.Location = New System.Drawing.Point(200, 486)
        Me.cboBackupWorkbookCount.MaxDropDownItems = 20
        Me.cboBackupWorkbookCount.Name = "cboBackupWorkbookCount"
        Me.cboBackupWorkbookCount.Size = New System.Drawing.Size(88, 21)
        Me.cboBackupWorkbookCount.TabIndex = 137
        '
        'lblBackupWorkbookCount
        '
        Me.lblBackupWorkbookCount.Location = New System.Drawing.Point(10, 487)
        Me.lblBackupWorkbookCount.Name = "lblBackupWorkbookCount"
        Me.lblBackupWorkbookCount.Size = New System.Drawing.Size(189, 20)
        Me.lblBackupWorkbookCount.TabIndex = 136
        Me.lblBackupWorkbookCount.Text = "Backup Workbook Count"
        Me.lblBackupWorkbookCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdBrowseBackupWorkbookFolder
        '
        Me.cmdBrowseBackupWorkbookFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseBackupWorkbookFolder.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdBrowseBackupWorkbookFolder.Location = New System.Drawing.Point(451, 387)
        Me.cmdBrowseBackupWorkbookFolder.Name = "cmdBrowseBackupWorkbookFolder"
        Me.cmdBrowseBackupWorkbookFolder.Size = New System.Drawing.Size(100, 30)
        Me.cmdBrowseBackupWorkbookFolder.TabIndex = 132
        Me.cmdBrowseBackupWorkbookFolder.Text = "Browse"
        Me.cmdBrowseBackupWorkbookFolder.UseVisualStyleBackColor = True
        '
        'txtBackupWorkbookFolder
        '
        Me.txtBackupWorkbookFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBackupWorkbookFolder.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtBackupWorkbookFolder.Location = New System.Drawing.Point(15, 387)
        Me.txtBackupWorkbookFolder.Multiline = True
        Me.txtBackupWorkbookFolder.Name = "txtBackupWorkbookFolder"
        Me.txtBackupWorkbookFolder.Size = New System.Drawing.Size(430, 66)
        Me.txtBackupWorkbookFolder.TabIndex = 131
        '
        'lblBackupWorkbookFolder
        '
        Me.lblBackupWorkbookFolder.Location = New System.Drawing.Point(10, 361)
        Me.lblBackupWorkbookFolder.Name = "lblBackupWorkbookFolder"
        Me.lblBackupWorkbookFolder.Size = New System.Drawing.Size(144, 20)
        Me.lblBackupWorkbookFolder.TabIndex = 130
        Me.lblBackupWorkbookFolder.Text = "Backup Workbook Folder"
        Me.lblBackupWorkbookFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboEnableAutoBackupWorkbooks
        '
        Me.cboEnableAutoBackupWorkbooks.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEnableAutoBackupWorkbooks.FormattingEnabled = True
        Me.cboEnableAutoBackupWorkbooks.Location = New System.Drawing.Point(200, 459)
        Me.cboEnableAutoBackupWorkbooks.MaxDropDownItems = 20
        Me.cboEnableAutoBackupWorkbooks.Name = "cboEnableAutoBackupWorkbooks"
        Me.cboEnableAutoBackupWorkbooks.Size = New System.Drawing.Size(88, 21)
        Me.cboEnableAutoBackupWorkbooks.TabIndex = 135
        '
        'lblEnableAutoBackupWorkbooks
        '
        Me.lblEnableAutoBackupWorkbooks.Location = New System.Drawing.Point(10, 460)
        Me.lblEnableAutoBackupWorkbooks.Name = "lblEnableAutoBackupWorkbooks"
        Me.lblEnableAutoBackupWorkbooks.Size = New System.Drawing.Size(182, 20)
        Me.lblEnableAutoBackupWorkbooks.TabIndex = 134
        Me.lblEnableAutoBackupWorkbooks.Text = "Backup Workbooks On Save"
        Me.lblEnableAutoBackupWorkbooks.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboBackupDataFileCount
        '
        Me.cboBackupDataFileCount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBackupDataFileCount.FormattingEnabled = True
        Me.cboBackupDataFileCount.Location = New System.Drawing.Point(200, 307)
        Me.cboBackupDataFileCount.MaxDropDownItems = 20
        Me.cboBackupDataFileCount.Name = "cboBackupDataFileCount"
        Me.cboBackupDataFileCount.Size = New System.Drawing.Size(88, 21)
        Me.cboBackupDataFileCount.TabIndex = 125
        '
        'lblBackupDataFileCount
        '
        Me.lblBackupDataFileCount.Location = New System.Drawing.Point(10, 308)
        Me.lblBackupDataFileCount.Name = "lblBackupDataFileCount"
        Me.lblBackupDataFileCount.Size = New System.Drawing.Size(189, 20)
        Me.lblBackupDataFileCount.TabIndex = 124
        Me.lblBackupDataFileCount.Text = "Backup Data Files Count"
        Me.lblBackupDataFileCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdUseDefaultBackupDataFileFolder
        '
        Me.cmdUseDefaultBackupDataFileFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdUseDefaultBackupDataFileFolder.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdUseDefaultBackupDataFileFolder.Location = New System.Drawing.Point(451, 271)
        Me.cmdUseDefaultBackupDataFileFolder.Name = "cmdUseDefaultBackupDataFileFolder"
        Me.cmdUseDefaultBackupDataFileFolder.Size = New System.Drawing.Size(100, 30)
        Me.cmdUseDefaultBackupDataFileFolder.TabIndex = 123
        Me.cmdUseDefaultBackupDataFileFolder.Text = "Use Default"
        Me.cmdUseDefaultBackupDataFileFolder.UseVisualStyleBackColor = True
        '
        'cmdBrowseBackupDataFileFolder
        '
        Me.cmdBrowseBackupDataFileFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseBackupDataFileFolder.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdBrowseBackupDataFileFolder.Location = New System.Drawing.Point(451, 235)
        Me.cmdBrowseBackupDataFileFolder.Name = "cmdBrowseBackupDataFileFolder"
        Me.cmdBrowseBackupDataFileFolder.Size = New System.Drawing.Size(100, 30)
        Me.cmdBrowseBackupDataFileFolder.TabIndex = 122
        Me.cmdBrowseBackupDataFileFolder.Text = "Browse"
        Me.cmdBrowseBackupDataFileFolder.UseVisualStyleBackColor = True
        '
        'txtBackupDataFileFolder
        '
        Me.txtBackupDataFileFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBackupDataFileFolder.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtBackupDataFileFolder.Location = New System.Drawing.Point(15, 235)
        Me.txtBackupDataFileFolder.Multiline = True
        Me.txtBackupDataFileFolder.Name = "txtBackupDataFileFolder"
        Me.txtBackupDataFileFolder.Size = New System.Drawing.Size(430, 66)
        Me.txtBackupDataFileFolder.TabIndex = 121
        '
        'lblBackupDataFileFolder
        '
        Me.lblBackupDataFileFolder.Location = New System.Drawing.Point(10, 212)
        Me.lblBackupDataFileFolder.Name = "lblBackupDataFileFolder"
        Me.lblBackupDataFileFolder.Size = New System.Drawing.Size(144, 20)
        Me.lblBackupDataFileFolder.TabIndex = 120
        Me.lblBackupDataFileFolder.Text = "Backup Data Files Folder"
        Me.lblBackupDataFileFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdUseDefaultBackupDatabaseFolder
        '
        Me.cmdUseDefaultBackupDatabaseFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdUseDefaultBackupDatabaseFolder.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdUseDefaultBackupDatabaseFolder.Location = New System.Drawing.Point(451, 69)
        Me.cmdUseDefaultBackupDatabaseFolder.Name = "cmdUseDefaultBackupDatabaseFolder"
        Me.cmdUseDefaultBackupDatabaseFolder.Size = New System.Drawing.Size(100, 30)
        Me.cmdUseDefaultBackupDatabaseFolder.TabIndex = 104
        Me.cmdUseDefaultBackupDatabaseFolder.Text = "Use Default"
        Me.cmdUseDefaultBackupDatabaseFolder.UseVisualStyleBackColor = True
        '
        'cboBackupDatabaseCount
        '
        Me.cboBackupDatabaseCount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBackupDatabaseCount.FormattingEnabled = True
        Me.cboBackupDatabaseCount.Location = New System.Drawing.Point(200, 159)
        Me.cboBackupDatabaseCount.MaxDropDownItems = 20
        Me.cboBackupDatabaseCount.Name = "cboBackupDatabaseCount"
        Me.cboBackupDatabaseCount.Size = New System.Drawing.Size(88, 21)
        Me.cboBackupDatabaseCount.TabIndex = 110
        '
        'lblBackupDatabsaseCount
        '
        Me.lblBackupDatabsaseCount.Location = New System.Drawing.Point(10, 160)
        Me.lblBackupDatabsaseCount.Name = "lblBackupDatabsaseCount"
        Me.lblBackupDatabsaseCount.Size = New System.Drawing.Size(182, 20)
        Me.lblBackupDatabsaseCount.TabIndex = 109
        Me.lblBackupDatabsaseCount.Text = "Backup Database Count"
        Me.lblBackupDatabsaseCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboEnableAutoBackupOnSettings
        '
        Me.cboEnableAutoBackupOnSettings.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEnableAutoBackupOnSettings.FormattingEnabled = True
        Me.cboEnableAutoBackupOnSettings.Location = New System.Drawing.Point(200, 132)
        Me.cboEnableAutoBackupOnSettings.MaxDropDownItems = 20
        Me.cboEnableAutoBackupOnSettings.Name = "cboEnableAutoBackupOnSettings"
        Me.cboEnableAutoBackupOnSettings.Size = New System.Drawing.Size(88, 21)
        Me.cboEnableAutoBackupOnSettings.TabIndex = 108
        '
        'lblEnableAutoBackupOnSettings
        '
        Me.lblEnableAutoBackupOnSettings.Location = New System.Drawing.Point(10, 133)
        Me.lblEnableAutoBackupOnSettings.Name = "lblEnableAutoBackupOnSettings"
        Me.lblEnableAutoBackupOnSettings.Size = New System.Drawing.Size(189, 20)
        Me.lblEnableAutoBackupOnSettings.TabIndex = 107
        Me.lblEnableAutoBackupOnSettings.Text = "Backup Database on Edit Settings"
        Me.lblEnableAutoBackupOnSettings.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdBrowseBackupDatabaseFolder
        '
        Me.cmdBrowseBackupDatabaseFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseBackupDatabaseFolder.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdBrowseBackupDatabaseFolder.Location = New System.Drawing.Point(451, 33)
        Me.cmdBrowseBackupDatabaseFolder.Name = "cmdBrowseBackupDatabaseFolder"
        Me.cmdBrowseBackupDatabaseFolder.Size = New System.Drawing.Size(100, 30)
        Me.cmdBrowseBackupDatabaseFolder.TabIndex = 103
        Me.cmdBrowseBackupDatabaseFolder.Text = "Browse"
        Me.cmdBrowseBackupDatabaseFolder.UseVisualStyleBackColor = True
        '
        'txtBackupDatabaseFolder
        '
        Me.txtBackupDatabaseFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBackupDatabaseFolder.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtBackupDatabaseFolder.Location = New System.Drawing.Point(15, 33)
        Me.txtBackupDatabaseFolder.Multiline = True
        Me.txtBackupDatabaseFolder.Name = "txtBackupDatabaseFolder"
        Me.txtBackupDatabaseFolder.Size = New System.Drawing.Size(430, 66)
        Me.txtBackupDatabaseFolder.TabIndex = 102
        '
        'lblBackupDatabaseFolder
        '
        Me.lblBackupDatabaseFolder.Location = New System.Drawing.Point(10, 10)
        Me.lblBackupDatabaseFolder.Name = "lblBackupDatabaseFolder"
        Me.lblBackupDatabaseFolder.Size = New System.Drawing.Size(144, 20)
        Me.lblBackupDatabaseFolder.TabIndex = 101
        Me.lblBackupDatabaseFolder.Text = "Backup Database Folder"
        Me.lblBackupDatabaseFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboEnableAutoBackupOnExit
        '
        Me.cboEnableAutoBackupOnExit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEnableAutoBackupOnExit.FormattingEnabled = True
        Me.cboEnableAutoBackupOnExit.Location = New System.Drawing.Point(200, 105)
        Me.cboEnableAutoBackupOnExit.MaxDropDownItems = 20
        Me.cboEnableAutoBackupOnExit.Name = "cboEnableAutoBackupOnExit"
        Me.cboEnableAutoBackupOnExit.Size = New System.Drawing.Size(88, 21)
        Me.cboEnableAutoBackupOnExit.TabIndex = 106
        '
        'lblEnableAutoBackupOnExit
        '
        Me.lblEnableAutoBackupOnExit.Location = New System.Drawing.Point(10, 106)
        Me.lblEnableAutoBackupOnExit.Name = "lblEnableAutoBackupOnExit"
        Me.lblEnableAutoBackupOnExit.Size = New System.Drawing.Size(182, 20)
        Me.lblEnableAutoBackupOnExit.TabIndex = 105
        Me.lblEnableAutoBackupOnExit.Text = "Backup Database on Exit"
        Me.lblEnableAutoBackupOnExit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fraMenuOptions
        '
        Me.fraMenuOptions.Controls.Add(Me.cboAutoHideWorkbooksMethod)
        Me.fraMenuOptions.Controls.Add(Me.lblAutoHideWorkbooksMethod)
        Me.fraMenuOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraMenuOptions.Location = New System.Drawing.Point(5, 5)
        Me.fraMenuOptions.Name = "fraMenuOptions"
        Me.fraMenuOptions.Size = New System.Drawing.Size(563, 579)
        Me.fraMenuOptions.TabIndex = 405
        '
        'cboAutoHideWorkbooksMethod
        '
        Me.cboAutoHideWorkbooksMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAutoHideWorkbooksMethod.FormattingEnabled = True
        Me.cboAutoHideWorkbooksMethod.Location = New System.Drawing.Point(180, 10)
        Me.cboAutoHideWorkbooksMethod.MaxDropDownItems = 20
        Me.cboAutoHideWorkbooksMethod.Name = "cboAutoHideWorkbooksMethod"
        Me.cboAutoHideWorkbooksMethod.Size = New System.Drawing.Size(365, 21)
        Me.cboAutoHideWorkbooksMethod.TabIndex = 102
        '
        'lblAutoHideWorkbooksMethod
        '
        Me.lblAutoHideWorkbooksMethod.Location = New System.Drawing.Point(10, 10)
        Me.lblAutoHideWorkbooksMethod.Name = "lblAutoHideWorkbooksMethod"
        Me.lblAutoHideWorkbooksMethod.Size = New System.Drawing.Size(163, 20)
        Me.lblAutoHideWorkbooksMethod.TabIndex = 101
        Me.lblAutoHideWorkbooksMethod.Text = "Action to take when navigating"
        Me.lblAutoHideWorkbooksMethod.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fraAutoUploadOptions
        '
        Me.fraAutoUploadOptions.Controls.Add(Me.cboAutoUploadLogCount)
        Me.fraAutoUploadOptions.Controls.Add(Me.lblAutoUploadLogCount)
        Me.fraAutoUploadOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraAutoUploadOptions.Location = New System.Drawing.Point(5, 5)
        Me.fraAutoUploadOptions.Name = "fraAutoUploadOptions"
        Me.fraAutoUploadOptions.Size = New System.Drawing.Size(563, 579)
        Me.fraAutoUploadOptions.TabIndex = 1
        '
        'cboAutoUploadLogCount
        '
        Me.cboAutoUploadLogCount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAutoUploadLogCount.FormattingEnabled = True
        Me.cboAutoUploadLogCount.Location = New System.Drawing.Point(150, 10)
        Me.cboAutoUploadLogCount.MaxDropDownItems = 20
        Me.cboAutoUploadLogCount.Name = "cboAutoUploadLogCount"
        Me.cboAutoUploadLogCount.Size = New System.Drawing.Size(160, 21)
        Me.cboAutoUploadLogCount.TabIndex = 102
        '
        'lblAutoUploadLogCount
        '
        Me.lblAutoUploadLogCount.Location = New System.Drawing.Point(10, 10)
        Me.lblAutoUploadLogCount.Name = "lblAutoUploadLogCount"
        Me.lblAutoUploadLogCount.Size = New System.Drawing.Size(144, 20)
        Me.lblAutoUploadLogCount.TabIndex = 101
        Me.lblAutoUploadLogCount.Text = "Auto Upload Logs Count"
        Me.lblAutoUploadLogCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fraAccountsOptions
        '
        Me.fraAccountsOptions.Controls.Add(Me.chkHideUnusedAccountClassifications)
        Me.fraAccountsOptions.Controls.Add(Me.chkIncludeSubtotalsForAllHeaderAccounts)
        Me.fraAccountsOptions.Controls.Add(Me.chkEnableBalanceSheetByJob)
        Me.fraAccountsOptions.Controls.Add(Me.chkEnableBalanceSheet)
        Me.fraAccountsOptions.Controls.Add(Me.chkEnableAccountSets)
        Me.fraAccountsOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraAccountsOptions.Location = New System.Drawing.Point(5, 5)
        Me.fraAccountsOptions.Name = "fraAccountsOptions"
        Me.fraAccountsOptions.Size = New System.Drawing.Size(563, 579)
        Me.fraAccountsOptions.TabIndex = 406
        '
        'chkHideUnusedAccountClassifications
        '
        Me.chkHideUnusedAccountClassifications.Location = New System.Drawing.Point(10, 150)
        Me.chkHideUnusedAccountClassifications.Name = "chkHideUnusedAccountClassifications"
        Me.chkHideUnusedAccountClassifications.Size = New System.Drawing.Size(497, 20)
        Me.chkHideUnusedAccountClassifications.TabIndex = 105
        Me.chkHideUnusedAccountClassifications.Text = "Hide Accounts Classifications with zero Values"
        Me.chkHideUnusedAccountClassifications.UseVisualStyleBackColor = True
        '
        'chkIncludeSubtotalsForAllHeaderAccounts
        '
        Me.chkIncludeSubtotalsForAllHeaderAccounts.Location = New System.Drawing.Point(10, 105)
        Me.chkIncludeSubtotalsForAllHeaderAccounts.Name = "chkIncludeSubtotalsForAllHeaderAccounts"
        Me.chkIncludeSubtotalsForAllHeaderAccounts.Size = New System.Drawing.Size(497, 20)
        Me.chkIncludeSubtotalsForAllHeaderAccounts.TabIndex = 104
        Me.chkIncludeSubtotalsForAllHeaderAccounts.Text = "Include Subtotals for All Header Accounts"
        Me.chkIncludeSubtotalsForAllHeaderAccounts.UseVisualStyleBackColor = True
        '
        'chkEnableBalanceSheetByJob
        '
        Me.chkEnableBalanceSheetByJob.Location = New System.Drawing.Point(10, 60)
        Me.chkEnableBalanceSheetByJob.Name = "chkEnableBalanceSheetByJob"
        Me.chkEnableBalanceSheetByJob.Size = New System.Drawing.Size(497, 20)
        Me.chkEnableBalanceSheetByJob.TabIndex = 103
        Me.chkEnableBalanceSheetByJob.Text = "Enable Balance Sheet by Jobs"
        Me.chkEnableBalanceSheetByJob.UseVisualStyleBackColor = True
        '
        'chkEnableBalanceSheet
        '
        Me.chkEnableBalanceSheet.Location = New System.Drawing.Point(10, 35)
        Me.chkEnableBalanceSheet.Name = "chkEnableBalanceSheet"
        Me.chkEnableBalanceSheet.Size = New System.Drawing.Size(497, 20)
        Me.chkEnableBalanceSheet.TabIndex = 102
        Me.chkEnableBalanceSheet.Text = "Enable Balance Sheet"
        Me.chkEnableBalanceSheet.UseVisualStyleBackColor = True
        '
        'chkEnableAccountSets
        '
        Me.chkEnableAccountSets.Location = New System.Drawing.Point(10, 10)
        Me.chkEnableAccountSets.Name = "chkEnableAccountSets"
        Me.chkEnableAccountSets.Size = New System.Drawing.Size(497, 20)
        Me.chkEnableAccountSets.TabIndex = 101
        Me.chkEnableAccountSets.Text = "Enable Account Sets"
        Me.chkEnableAccountSets.UseVisualStyleBackColor = True
        '
        'fraVersionsOptions
        '
        Me.fraVersionsOptions.Controls.Add(Me.lblQuoteVersionOptions)
        Me.fraVersionsOptions.Controls.Add(Me.chkUseQuotesVersionPromisedDate)
        Me.fraVersionsOptions.Controls.Add(Me.lblOrdersVersionOptions)
        Me.fraVersionsOptions.Controls.Add(Me.lblLastYearVersions)
        Me.fraVersionsOptions.Controls.Add(Me.lblDataFileJobBudgetPeriod2)
        Me.fraVersionsOptions.Controls.Add(Me.lblDataFileJobBudgetFinancialYear2)
        Me.fraVersionsOptions.Controls.Add(Me.lblDataFileJobBudgetOptions)
        Me.fraVersionsOptions.Controls.Add(Me.lstVersions)
        Me.fraVersionsOptions.Controls.Add(Me.chkShowAdjustedValuesInBudgetEntry)
        Me.fraVersionsOptions.Controls.Add(Me.chkUseOrdersVersionPromisedDate)
        Me.fraVersionsOptions.Controls.Add(Me.cboDataFileJobBudgetPeriod)
        Me.fraVersionsOptions.Controls.Add(Me.lblDataFileJobBudgetPeriod1)
        Me.fraVersionsOptions.Controls.Add(Me.cboDataFileJobBudgetFinancialYear)
        Me.fraVersionsOptions.Controls.Add(Me.lblDataFileJobBudgetFinancialYear1)
        Me.fraVersionsOptions.Controls.Add(Me.chkEnableVersionsLY)
        Me.fraVersionsOptions.Controls.Add(Me.chkEnableDataFileJobBudgetForInactiveJobs)
        Me.fraVersionsOptions.Controls.Add(Me.chkEnableAdjustmentVersions)
        Me.fraVersionsOptions.Controls.Add(Me.lblAdjustmentVersionOptions)
        Me.fraVersionsOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraVersionsOptions.Location = New System.Drawing.Point(5, 5)
        Me.fraVersionsOptions.Name = "fraVersionsOptions"
        Me.fraVersionsOptions.Size = New System.Drawing.Size(563, 579)
        Me.fraVersionsOptions.TabIndex = 409
        '
        'lblQuoteVersionOptions
        '
        Me.lblQuoteVersionOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuoteVersionOptions.Location = New System.Drawing.Point(10, 487)
        Me.lblQuoteVersionOptions.Name = "lblQuoteVersionOptions"
        Me.lblQuoteVersionOptions.Size = New System.Drawing.Size(537, 20)
        Me.lblQuoteVersionOptions.TabIndex = 150
        Me.lblQuoteVersionOptions.Text = "Quotes Version Options"
        Me.lblQuoteVersionOptions.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkUseQuotesVersionPromisedDate
        '
        Me.chkUseQuotesVersionPromisedDate.Location = New System.Drawing.Point(35, 510)
        Me.chkUseQuotesVersionPromisedDate.Name = "chkUseQuotesVersionPromisedDate"
        Me.chkUseQuotesVersionPromisedDate.Size = New System.Drawing.Size(497, 20)
        Me.chkUseQuotesVersionPromisedDate.TabIndex = 151
        Me.chkUseQuotesVersionPromisedDate.Text = "Use Promised Date rather than Quote Date"
        Me.chkUseQuotesVersionPromisedDate.UseVisualStyleBackColor = False
        '
        'lblOrdersVersionOptions
        '
        Me.lblOrdersVersionOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrdersVersionOptions.Location = New System.Drawing.Point(10, 440)
        Me.lblOrdersVersionOptions.Name = "lblOrdersVersionOptions"
        Me.lblOrdersVersionOptions.Size = New System.Drawing.Size(537, 20)
        Me.lblOrdersVersionOptions.TabIndex = 141
        Me.lblOrdersVersionOptions.Text = "Orders Version Options"
        Me.lblOrdersVersionOptions.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLastYearVersions
        '
        Me.lblLastYearVersions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastYearVersions.Location = New System.Drawing.Point(7, 391)
        Me.lblLastYearVersions.Name = "lblLastYearVersions"
        Me.lblLastYearVersions.Size = New System.Drawing.Size(537, 20)
        Me.lblLastYearVersions.TabIndex = 130
        Me.lblLastYearVersions.Text = "Last Year Versions"
        Me.lblLastYearVersions.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDataFileJobBudgetPeriod2
        '
        Me.lblDataFileJobBudgetPeriod2.Location = New System.Drawing.Point(163, 361)
        Me.lblDataFileJobBudgetPeriod2.Name = "lblDataFileJobBudgetPeriod2"
        Me.lblDataFileJobBudgetPeriod2.Size = New System.Drawing.Size(379, 20)
        Me.lblDataFileJobBudgetPeriod2.TabIndex = 128
        Me.lblDataFileJobBudgetPeriod2.Text = "period for MYOB data files."
        Me.lblDataFileJobBudgetPeriod2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDataFileJobBudgetFinancialYear2
        '
        Me.lblDataFileJobBudgetFinancialYear2.Location = New System.Drawing.Point(163, 332)
        Me.lblDataFileJobBudgetFinancialYear2.Name = "lblDataFileJobBudgetFinancialYear2"
        Me.lblDataFileJobBudgetFinancialYear2.Size = New System.Drawing.Size(379, 20)
        Me.lblDataFileJobBudgetFinancialYear2.TabIndex = 125
        Me.lblDataFileJobBudgetFinancialYear2.Text = "financial year for MYOB data files."
        Me.lblDataFileJobBudgetFinancialYear2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDataFileJobBudgetOptions
        '
        Me.lblDataFileJobBudgetOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataFileJobBudgetOptions.Location = New System.Drawing.Point(9, 286)
        Me.lblDataFileJobBudgetOptions.Name = "lblDataFileJobBudgetOptions"
        Me.lblDataFileJobBudgetOptions.Size = New System.Drawing.Size(537, 20)
        Me.lblDataFileJobBudgetOptions.TabIndex = 121
        Me.lblDataFileJobBudgetOptions.Text = "Data File Job Budget Version Options"
        Me.lblDataFileJobBudgetOptions.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lstVersions
        '
        Me.lstVersions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstVersions.FormattingEnabled = True
        Me.lstVersions.Location = New System.Drawing.Point(10, 10)
        Me.lstVersions.Name = "lstVersions"
        Me.lstVersions.Size = New System.Drawing.Size(540, 184)
        Me.lstVersions.TabIndex = 101
        '
        'chkShowAdjustedValuesInBudgetEntry
        '
        Me.chkShowAdjustedValuesInBudgetEntry.Location = New System.Drawing.Point(35, 250)
        Me.chkShowAdjustedValuesInBudgetEntry.Name = "chkShowAdjustedValuesInBudgetEntry"
        Me.chkShowAdjustedValuesInBudgetEntry.Size = New System.Drawing.Size(497, 20)
        Me.chkShowAdjustedValuesInBudgetEntry.TabIndex = 113
        Me.chkShowAdjustedValuesInBudgetEntry.Text = "Show Adjusted Values in Budget Entry"
        Me.chkShowAdjustedValuesInBudgetEntry.UseVisualStyleBackColor = True
        '
        'chkUseOrdersVersionPromisedDate
        '
        Me.chkUseOrdersVersionPromisedDate.Location = New System.Drawing.Point(35, 460)
        Me.chkUseOrdersVersionPromisedDate.Name = "chkUseOrdersVersionPromisedDate"
        Me.chkUseOrdersVersionPromisedDate.Size = New System.Drawing.Size(497, 20)
        Me.chkUseOrdersVersionPromisedDate.TabIndex = 142
        Me.chkUseOrdersVersionPromisedDate.Text = "Use Promised Date rather than Order Date"
        Me.chkUseOrdersVersionPromisedDate.UseVisualStyleBackColor = False
        '
        'cboDataFileJobBudgetPeriod
        '
        Me.cboDataFileJobBudgetPeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDataFileJobBudgetPeriod.FormattingEnabled = True
        Me.cboDataFileJobBudgetPeriod.Location = New System.Drawing.Point(75, 360)
        Me.cboDataFileJobBudgetPeriod.MaxDropDownItems = 20
        Me.cboDataFileJobBudgetPeriod.Name = "cboDataFileJobBudgetPeriod"
        Me.cboDataFileJobBudgetPeriod.Size = New System.Drawing.Size(82, 21)
        Me.cboDataFileJobBudgetPeriod.TabIndex = 127
        '
        'lblDataFileJobBudgetPeriod1
        '
        Me.lblDataFileJobBudgetPeriod1.Location = New System.Drawing.Point(35, 361)
        Me.lblDataFileJobBudgetPeriod1.Name = "lblDataFileJobBudgetPeriod1"
        Me.lblDataFileJobBudgetPeriod1.Size = New System.Drawing.Size(41, 20)
        Me.lblDataFileJobBudgetPeriod1.TabIndex = 126
        Me.lblDataFileJobBudgetPeriod1.Text = "Use"
        Me.lblDataFileJobBudgetPeriod1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboDataFileJobBudgetFinancialYear
        '
        Me.cboDataFileJobBudgetFinancialYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDataFileJobBudgetFinancialYear.FormattingEnabled = True
        Me.cboDataFileJobBudgetFinancialYear.Location = New System.Drawing.Point(75, 331)
        Me.cboDataFileJobBudgetFinancialYear.MaxDropDownItems = 20
        Me.cboDataFileJobBudgetFinancialYear.Name = "cboDataFileJobBudgetFinancialYear"
        Me.cboDataFileJobBudgetFinancialYear.Size = New System.Drawing.Size(82, 21)
        Me.cboDataFileJobBudgetFinancialYear.TabIndex = 124
        '
        'lblDataFileJobBudgetFinancialYear1
        '
        Me.lblDataFileJobBudgetFinancialYear1.Location = New System.Drawing.Point(35, 333)
        Me.lblDataFileJobBudgetFinancialYear1.Name = "lblDataFileJobBudgetFinancialYear1"
        Me.lblDataFileJobBudgetFinancialYear1.Size = New System.Drawing.Size(41, 20)
        Me.lblDataFileJobBudgetFinancialYear1.TabIndex = 123
        Me.lblDataFileJobBudgetFinancialYear1.Text = "Use"
        Me.lblDataFileJobBudgetFinancialYear1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkEnableVersionsLY
        '
        Me.chkEnableVersionsLY.Location = New System.Drawing.Point(35, 415)
        Me.chkEnableVersionsLY.Name = "chkEnableVersionsLY"
        Me.chkEnableVersionsLY.Size = New System.Drawing.Size(497, 20)
        Me.chkEnableVersionsLY.TabIndex = 131
        Me.chkEnableVersionsLY.Text = "Enable Last Year Versions"
        Me.chkEnableVersionsLY.UseVisualStyleBackColor = True
        '
        'chkEnableDataFileJobBudgetForInactiveJobs
        '
        Me.chkEnableDataFileJobBudgetForInactiveJobs.Location = New System.Drawing.Point(35, 309)
        Me.chkEnableDataFileJobBudgetForInactiveJobs.Name = "chkEnableDataFileJobBudgetForInactiveJobs"
        Me.chkEnableDataFileJobBudgetForInactiveJobs.Size = New System.Drawing.Size(497, 17)
        Me.chkEnableDataFileJobBudgetForInactiveJobs.TabIndex = 122
        Me.chkEnableDataFileJobBudgetForInactiveJobs.Text = "Enable Data File Job Budget for Inactive Jobs"
        Me.chkEnableDataFileJobBudgetForInactiveJobs.UseVisualStyleBackColor = True
        '
        'chkEnableAdjustmentVersions
        '
        Me.chkEnableAdjustmentVersions.Location = New System.Drawing.Point(35, 225)
        Me.chkEnableAdjustmentVersions.Name = "chkEnableAdjustmentVersions"
        Me.chkEnableAdjustmentVersions.Size = New System.Drawing.Size(497, 20)
        Me.chkEnableAdjustmentVersions.TabIndex = 112
        Me.chkEnableAdjustmentVersions.Text = "Enable Adjustment Versions"
        Me.chkEnableAdjustmentVersions.UseVisualStyleBackColor = True
        '
        'lblAdjustmentVersionOptions
        '
        Me.lblAdjustmentVersionOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdjustmentVersionOptions.Location = New System.Drawing.Point(10, 200)
        Me.lblAdjustmentVersionOptions.Name = "lblAdjustmentVersionOptions"
        Me.lblAdjustmentVersionOptions.Size = New System.Drawing.Size(537, 20)
        Me.lblAdjustmentVersionOptions.TabIndex = 111
        Me.lblAdjustmentVersionOptions.Text = "Adjustment Version Options"
        Me.lblAdjustmentVersionOptions.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fraGALTAREXOptions
        '
        Me.fraGALTAREXOptions.Controls.Add(Me.lblGALTAREXBufferSizeMB)
        Me.fraGALTAREXOptions.Controls.Add(Me.lblGALTAREXTimeoutLengthSeconds)
        Me.fraGALTAREXOptions.Controls.Add(Me.txtGALTAREXBufferSize)
        Me.fraGALTAREXOptions.Controls.Add(Me.lblGALTAREXBufferSize)
        Me.fraGALTAREXOptions.Controls.Add(Me.txtGALTAREXRecordsPerPage)
        Me.fraGALTAREXOptions.Controls.Add(Me.lblGALTAREXRecordsPerPage)
        Me.fraGALTAREXOptions.Controls.Add(Me.txtGALTAREXTimeoutRetryCount)
        Me.fraGALTAREXOptions.Controls.Add(Me.lblGALTAREXTimeoutRetryCount)
        Me.fraGALTAREXOptions.Controls.Add(Me.txtGALTAREXTimeoutLength)
        Me.fraGALTAREXOptions.Controls.Add(Me.lblGALTAREXTimeoutLength)
        Me.fraGALTAREXOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraGALTAREXOptions.Location = New System.Drawing.Point(5, 5)
        Me.fraGALTAREXOptions.Name = "fraGALTAREXOptions"
        Me.fraGALTAREXOptions.Size = New System.Drawing.Size(563, 579)
        Me.fraGALTAREXOptions.TabIndex = 409
        '
        'lblGALTAREXBufferSizeMB
        '
        Me.lblGALTAREXBufferSizeMB.Location = New System.Drawing.Point(235, 100)
        Me.lblGALTAREXBufferSizeMB.Name = "lblGALTAREXBufferSizeMB"
        Me.lblGALTAREXBufferSizeMB.Size = New System.Drawing.Size(157, 20)
        Me.lblGALTAREXBufferSizeMB.TabIndex = 157
        Me.lblGALTAREXBufferSizeMB.Text = "MB"
        Me.lblGALTAREXBufferSizeMB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblGALTAREXTimeoutLengthSeconds
        '
        Me.lblGALTAREXTimeoutLengthSeconds.Location = New System.Drawing.Point(235, 10)
        Me.lblGALTAREXTimeoutLengthSeconds.Name = "lblGALTAREXTimeoutLengthSeconds"
        Me.lblGALTAREXTimeoutLengthSeconds.Size = New System.Drawing.Size(157, 20)
        Me.lblGALTAREXTimeoutLengthSeconds.TabIndex = 156
        Me.lblGALTAREXTimeoutLengthSeconds.Text = "Seconds"
        Me.lblGALTAREXTimeoutLengthSeconds.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtGALTAREXBufferSize
        '
        Me.txtGALTAREXBufferSize.Location = New System.Drawing.Point(135, 100)
        Me.txtGALTAREXBufferSize.Name = "txtGALTAREXBufferSize"
        Me.txtGALTAREXBufferSize.Size = New System.Drawing.Size(92, 20)
        Me.txtGALTAREXBufferSize.TabIndex = 155
        Me.txtGALTAREXBufferSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblGALTAREXBufferSize
        '
        Me.lblGALTAREXBufferSize.Location = New System.Drawing.Point(10, 100)
        Me.lblGALTAREXBufferSize.Name = "lblGALTAREXBufferSize"
        Me.lblGALTAREXBufferSize.Size = New System.Drawing.Size(120, 20)
        Me.lblGALTAREXBufferSize.TabIndex = 154
        Me.lblGALTAREXBufferSize.Text = "Buffer Size"
        Me.lblGALTAREXBufferSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtGALTAREXRecordsPerPage
        '
        Me.txtGALTAREXRecordsPerPage.Location = New System.Drawing.Point(135, 75)
        Me.txtGALTAREXRecordsPerPage.Name = "txtGALTAREXRecordsPerPage"
        Me.txtGALTAREXRecordsPerPage.Size = New System.Drawing.Size(92, 20)
        Me.txtGALTAREXRecordsPerPage.TabIndex = 153
        Me.txtGALTAREXRecordsPerPage.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblGALTAREXRecordsPerPage
        '
        Me.lblGALTAREXRecordsPerPage.Location = New System.Drawing.Point(10, 75)
        Me.lblGALTAREXRecordsPerPage.Name = "lblGALTAREXRecordsPerPage"
        Me.lblGALTAREXRecordsPerPage.Size = New System.Drawing.Size(120, 20)
        Me.lblGALTAREXRecordsPerPage.TabIndex = 152
        Me.lblGALTAREXRecordsPerPage.Text = "Records per Page"
        Me.lblGALTAREXRecordsPerPage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtGALTAREXTimeoutRetryCount
        '
        Me.txtGALTAREXTimeoutRetryCount.Location = New System.Drawing.Point(135, 35)
        Me.txtGALTAREXTimeoutRetryCount.Name = "txtGALTAREXTimeoutRetryCount"
        Me.txtGALTAREXTimeoutRetryCount.Size = New System.Drawing.Size(92, 20)
        Me.txtGALTAREXTimeoutRetryCount.TabIndex = 143
        Me.txtGALTAREXTimeoutRetryCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblGALTAREXTimeoutRetryCount
        '
        Me.lblGALTAREXTimeoutRetryCount.Location = New System.Drawing.Point(10, 35)
        Me.lblGALTAREXTimeoutRetryCount.Name = "lblGALTAREXTimeoutRetryCount"
        Me.lblGALTAREXTimeoutRetryCount.Size = New System.Drawing.Size(120, 20)
        Me.lblGALTAREXTimeoutRetryCount.TabIndex = 142
        Me.lblGALTAREXTimeoutRetryCount.Text = "Timeout Retry"
        Me.lblGALTAREXTimeoutRetryCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtGALTAREXTimeoutLength
        '
        Me.txtGALTAREXTimeoutLength.Location = New System.Drawing.Point(135, 10)
        Me.txtGALTAREXTimeoutLength.Name = "txtGALTAREXTimeoutLength"
        Me.txtGALTAREXTimeoutLength.Size = New System.Drawing.Size(92, 20)
        Me.txtGALTAREXTimeoutLength.TabIndex = 141
        Me.txtGALTAREXTimeoutLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblGALTAREXTimeoutLength
        '
        Me.lblGALTAREXTimeoutLength.Location = New System.Drawing.Point(10, 10)
        Me.lblGALTAREXTimeoutLength.Name = "lblGALTAREXTimeoutLength"
        Me.lblGALTAREXTimeoutLength.Size = New System.Drawing.Size(120, 20)
        Me.lblGALTAREXTimeoutLength.TabIndex = 140
        Me.lblGALTAREXTimeoutLength.Text = "Timeout Length"
        Me.lblGALTAREXTimeoutLength.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fraJobsOptions
        '
        Me.fraJobsOptions.Controls.Add(Me.txtJobManagersAsJobsPrefix)
        Me.fraJobsOptions.Controls.Add(Me.lblJobManagersAsJobsPrefix)
        Me.fraJobsOptions.Controls.Add(Me.txtJobGroupsPrefix)
        Me.fraJobsOptions.Controls.Add(Me.lblJobGroupsPrefix)
        Me.fraJobsOptions.Controls.Add(Me.txtJobContactsAsJobsPrefix)
        Me.fraJobsOptions.Controls.Add(Me.lblJobContactsAsJobsPrefix)
        Me.fraJobsOptions.Controls.Add(Me.chkIncludeManagerNameWithJobDisplay)
        Me.fraJobsOptions.Controls.Add(Me.chkIncludeContactNameWithJobDisplay)
        Me.fraJobsOptions.Controls.Add(Me.chkUseInactiveJobGroup)
        Me.fraJobsOptions.Controls.Add(Me.chkUseActiveJobGroup)
        Me.fraJobsOptions.Controls.Add(Me.chkUseNotCompletedJobGroup)
        Me.fraJobsOptions.Controls.Add(Me.chkUseCompletedJobGroup)
        Me.fraJobsOptions.Controls.Add(Me.chkEnableJobSets)
        Me.fraJobsOptions.Controls.Add(Me.txtNoJobManagerName)
        Me.fraJobsOptions.Controls.Add(Me.lblNoJobManagerName)
        Me.fraJobsOptions.Controls.Add(Me.txtNoJobContactName)
        Me.fraJobsOptions.Controls.Add(Me.lblNoJobContactName)
        Me.fraJobsOptions.Controls.Add(Me.chkEnableJobManagersAsJobs)
        Me.fraJobsOptions.Controls.Add(Me.chkEnableJobGroups)
        Me.fraJobsOptions.Controls.Add(Me.chkEnableJobContactsAsJobs)
        Me.fraJobsOptions.Controls.Add(Me.chkEnableJobs)
        Me.fraJobsOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraJobsOptions.Location = New System.Drawing.Point(5, 5)
        Me.fraJobsOptions.Name = "fraJobsOptions"
        Me.fraJobsOptions.Size = New System.Drawing.Size(563, 579)
        Me.fraJobsOptions.TabIndex = 408
        '
        'txtJobManagersAsJobsPrefix
        '
        Me.txtJobManagersAsJobsPrefix.Location = New System.Drawing.Point(175, 501)
        Me.txtJobManagersAsJobsPrefix.Name = "txtJobManagersAsJobsPrefix"
        Me.txtJobManagersAsJobsPrefix.Size = New System.Drawing.Size(146, 20)
        Me.txtJobManagersAsJobsPrefix.TabIndex = 155
        '
        'lblJobManagersAsJobsPrefix
        '
        Me.lblJobManagersAsJobsPrefix.Location = New System.Drawing.Point(10, 500)
        Me.lblJobManagersAsJobsPrefix.Name = "lblJobManagersAsJobsPrefix"
        Me.lblJobManagersAsJobsPrefix.Size = New System.Drawing.Size(157, 20)
        Me.lblJobManagersAsJobsPrefix.TabIndex = 154
        Me.lblJobManagersAsJobsPrefix.Text = "Job Managers As Jobs Prefix"
        Me.lblJobManagersAsJobsPrefix.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtJobGroupsPrefix
        '
        Me.txtJobGroupsPrefix.Location = New System.Drawing.Point(175, 475)
        Me.txtJobGroupsPrefix.Name = "txtJobGroupsPrefix"
        Me.txtJobGroupsPrefix.Size = New System.Drawing.Size(146, 20)
        Me.txtJobGroupsPrefix.TabIndex = 153
        '
        'lblJobGroupsPrefix
        '
        Me.lblJobGroupsPrefix.Location = New System.Drawing.Point(10, 474)
        Me.lblJobGroupsPrefix.Name = "lblJobGroupsPrefix"
        Me.lblJobGroupsPrefix.Size = New System.Drawing.Size(157, 20)
        Me.lblJobGroupsPrefix.TabIndex = 152
        Me.lblJobGroupsPrefix.Text = "Job Groups Prefix"
        Me.lblJobGroupsPrefix.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtJobContactsAsJobsPrefix
        '
        Me.txtJobContactsAsJobsPrefix.Location = New System.Drawing.Point(175, 449)
        Me.txtJobContactsAsJobsPrefix.Name = "txtJobContactsAsJobsPrefix"
        Me.txtJobContactsAsJobsPrefix.Size = New System.Drawing.Size(146, 20)
        Me.txtJobContactsAsJobsPrefix.TabIndex = 151
        '
        'lblJobContactsAsJobsPrefix
        '
        Me.lblJobContactsAsJobsPrefix.Location = New System.Drawing.Point(10, 448)
        Me.lblJobContactsAsJobsPrefix.Name = "lblJobContactsAsJobsPrefix"
        Me.lblJobContactsAsJobsPrefix.Size = New System.Drawing.Size(157, 20)
        Me.lblJobContactsAsJobsPrefix.TabIndex = 150
        Me.lblJobContactsAsJobsPrefix.Text = "Job Contacts As Jobs Prefix"
        Me.lblJobContactsAsJobsPrefix.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkIncludeManagerNameWithJobDisplay
        '
        Me.chkIncludeManagerNameWithJobDisplay.Location = New System.Drawing.Point(10, 320)
        Me.chkIncludeManagerNameWithJobDisplay.Name = "chkIncludeManagerNameWithJobDisplay"
        Me.chkIncludeManagerNameWithJobDisplay.Size = New System.Drawing.Size(497, 20)
        Me.chkIncludeManagerNameWithJobDisplay.TabIndex = 131
        Me.chkIncludeManagerNameWithJobDisplay.Text = "Include Manager Name with Job Display"
        Me.chkIncludeManagerNameWithJobDisplay.UseVisualStyleBackColor = True
        '
        'chkIncludeContactNameWithJobDisplay
        '
        Me.chkIncludeContactNameWithJobDisplay.Location = New System.Drawing.Point(10, 295)
        Me.chkIncludeContactNameWithJobDisplay.Name = "chkIncludeContactNameWithJobDisplay"
        Me.chkIncludeContactNameWithJobDisplay.Size = New System.Drawing.Size(497, 20)
        Me.chkIncludeContactNameWithJobDisplay.TabIndex = 130
        Me.chkIncludeContactNameWithJobDisplay.Text = "Include Contact Name with Job Display"
        Me.chkIncludeContactNameWithJobDisplay.UseVisualStyleBackColor = True
        '
        'chkUseInactiveJobGroup
        '
        Me.chkUseInactiveJobGroup.Location = New System.Drawing.Point(10, 250)
        Me.chkUseInactiveJobGroup.Name = "chkUseInactiveJobGroup"
        Me.chkUseInactiveJobGroup.Size = New System.Drawing.Size(497, 20)
        Me.chkUseInactiveJobGroup.TabIndex = 121
        Me.chkUseInactiveJobGroup.Text = "Use Inactive Job Group"
        Me.chkUseInactiveJobGroup.UseVisualStyleBackColor = True
        '
        'chkUseActiveJobGroup
        '
        Me.chkUseActiveJobGroup.Location = New System.Drawing.Point(10, 225)
        Me.chkUseActiveJobGroup.Name = "chkUseActiveJobGroup"
        Me.chkUseActiveJobGroup.Size = New System.Drawing.Size(497, 20)
        Me.chkUseActiveJobGroup.TabIndex = 120
        Me.chkUseActiveJobGroup.Text = "Use Active Job Group"
        Me.chkUseActiveJobGroup.UseVisualStyleBackColor = True
        '
        'chkUseNotCompletedJobGroup
        '
        Me.chkUseNotCompletedJobGroup.Location = New System.Drawing.Point(10, 180)
        Me.chkUseNotCompletedJobGroup.Name = "chkUseNotCompletedJobGroup"
        Me.chkUseNotCompletedJobGroup.Size = New System.Drawing.Size(497, 20)
        Me.chkUseNotCompletedJobGroup.TabIndex = 111
        Me.chkUseNotCompletedJobGroup.Text = "Use Not 100% Completed Job Group"
        Me.chkUseNotCompletedJobGroup.UseVisualStyleBackColor = True
        '
        'chkUseCompletedJobGroup
        '
        Me.chkUseCompletedJobGroup.Location = New System.Drawing.Point(10, 155)
        Me.chkUseCompletedJobGroup.Name = "chkUseCompletedJobGroup"
        Me.chkUseCompletedJobGroup.Size = New System.Drawing.Size(497, 20)
        Me.chkUseCompletedJobGroup.TabIndex = 110
        Me.chkUseCompletedJobGroup.Text = "Use 100% Completed Job Group"
        Me.chkUseCompletedJobGroup.UseVisualStyleBackColor = True
        '
        'chkEnableJobSets
        '
        Me.chkEnableJobSets.Location = New System.Drawing.Point(10, 110)
        Me.chkEnableJobSets.Name = "chkEnableJobSets"
        Me.chkEnableJobSets.Size = New System.Drawing.Size(497, 20)
        Me.chkEnableJobSets.TabIndex = 105
        Me.chkEnableJobSets.Text = "Enable Job Sets"
        Me.chkEnableJobSets.UseVisualStyleBackColor = True
        '
        'txtNoJobManagerName
        '
        Me.txtNoJobManagerName.Location = New System.Drawing.Point(175, 397)
        Me.txtNoJobManagerName.Name = "txtNoJobManagerName"
        Me.txtNoJobManagerName.Size = New System.Drawing.Size(369, 20)
        Me.txtNoJobManagerName.TabIndex = 143
        '
        'lblNoJobManagerName
        '
        Me.lblNoJobManagerName.Location = New System.Drawing.Point(10, 396)
        Me.lblNoJobManagerName.Name = "lblNoJobManagerName"
        Me.lblNoJobManagerName.Size = New System.Drawing.Size(157, 20)
        Me.lblNoJobManagerName.TabIndex = 142
        Me.lblNoJobManagerName.Text = "No Job Manager Name"
        Me.lblNoJobManagerName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtNoJobContactName
        '
        Me.txtNoJobContactName.Location = New System.Drawing.Point(175, 371)
        Me.txtNoJobContactName.Name = "txtNoJobContactName"
        Me.txtNoJobContactName.Size = New System.Drawing.Size(369, 20)
        Me.txtNoJobContactName.TabIndex = 141
        '
        'lblNoJobContactName
        '
        Me.lblNoJobContactName.Location = New System.Drawing.Point(10, 370)
        Me.lblNoJobContactName.Name = "lblNoJobContactName"
        Me.lblNoJobContactName.Size = New System.Drawing.Size(157, 20)
        Me.lblNoJobContactName.TabIndex = 140
        Me.lblNoJobContactName.Text = "No Job Contact Name"
        Me.lblNoJobContactName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkEnableJobManagersAsJobs
        '
        Me.chkEnableJobManagersAsJobs.Location = New System.Drawing.Point(10, 85)
        Me.chkEnableJobManagersAsJobs.Name = "chkEnableJobManagersAsJobs"
        Me.chkEnableJobManagersAsJobs.Size = New System.Drawing.Size(497, 20)
        Me.chkEnableJobManagersAsJobs.TabIndex = 104
        Me.chkEnableJobManagersAsJobs.Text = "Enable Job Managers As Jobs"
        Me.chkEnableJobManagersAsJobs.UseVisualStyleBackColor = True
        '
        'chkEnableJobGroups
        '
        Me.chkEnableJobGroups.Location = New System.Drawing.Point(10, 60)
        Me.chkEnableJobGroups.Name = "chkEnableJobGroups"
        Me.chkEnableJobGroups.Size = New System.Drawing.Size(497, 20)
        Me.chkEnableJobGroups.TabIndex = 103
        Me.chkEnableJobGroups.Text = "Enable Job Groups"
        Me.chkEnableJobGroups.UseVisualStyleBackColor = True
        '
        'chkEnableJobContactsAsJobs
        '
        Me.chkEnableJobContactsAsJobs.Location = New System.Drawing.Point(10, 35)
        Me.chkEnableJobContactsAsJobs.Name = "chkEnableJobContactsAsJobs"
        Me.chkEnableJobContactsAsJobs.Size = New System.Drawing.Size(497, 20)
        Me.chkEnableJobContactsAsJobs.TabIndex = 102
        Me.chkEnableJobContactsAsJobs.Text = "Enable Job Contacts As Jobs"
        Me.chkEnableJobContactsAsJobs.UseVisualStyleBackColor = True
        '
        'chkEnableJobs
        '
        Me.chkEnableJobs.Location = New System.Drawing.Point(10, 10)
        Me.chkEnableJobs.Name = "chkEnableJobs"
        Me.chkEnableJobs.Size = New System.Drawing.Size(497, 20)
        Me.chkEnableJobs.TabIndex = 101
        Me.chkEnableJobs.Text = "Enable Jobs"
        Me.chkEnableJobs.UseVisualStyleBackColor = True
        '
        'fraGetDataOptions
        '
        Me.fraGetDataOptions.Controls.Add(Me.cmdClearGetDataProcessManualFolder)
        Me.fraGetDataOptions.Controls.Add(Me.cmdBrowseGetDataProcessManualFolder)
        Me.fraGetDataOptions.Controls.Add(Me.txtGetDataProcessManualFolder)
        Me.fraGetDataOptions.Controls.Add(Me.cboGetDataProcessFolderType)
        Me.fraGetDataOptions.Controls.Add(Me.lblGetDataProcessFolderType)
        Me.fraGetDataOptions.Controls.Add(Me.cboArchiveHistoricalDataLevel)
        Me.fraGetDataOptions.Controls.Add(Me.lblArchiveHistoricalDataLevel)
        Me.fraGetDataOptions.Controls.Add(Me.chkHideGetDataProgressOnFinish)
        Me.fraGetDataOptions.Controls.Add(Me.chkShowGetDataOptions)
        Me.fraGetDataOptions.Controls.Add(Me.chkEnableGetDataConversionAlgorithm)
        Me.fraGetDataOptions.Controls.Add(Me.chkGetDataMandatory)
        Me.fraGetDataOptions.Controls.Add(Me.cboDataWarehouseQueryPauseLength)
        Me.fraGetDataOptions.Controls.Add(Me.lblDataWarehouseQueryPauseLength)
        Me.fraGetDataOptions.Controls.Add(Me.lblDataWarehouseQueryPauseLengthMS)
        Me.fraGetDataOptions.Controls.Add(Me.chkRefreshData)
        Me.fraGetDataOptions.Controls.Add(Me.chkCompactDatabasesOnGetData)
        Me.fraGetDataOptions.Controls.Add(Me.cboGetDataLogsCount)
        Me.fraGetDataOptions.Controls.Add(Me.lblGetDataLogsCount)
        Me.fraGetDataOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraGetDataOptions.Location = New System.Drawing.Point(5, 5)
        Me.fraGetDataOptions.Name = "fraGetDataOptions"
        Me.fraGetDataOptions.Size = New System.Drawing.Size(563, 579)
        Me.fraGetDataOptions.TabIndex = 406
        '
        'cmdClearGetDataProcessManualFolder
        '
        Me.cmdClearGetDataProcessManualFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClearGetDataProcessManualFolder.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdClearGetDataProcessManualFolder.Location = New System.Drawing.Point(452, 351)
        Me.cmdClearGetDataProcessManualFolder.Name = "cmdClearGetDataProcessManualFolder"
        Me.cmdClearGetDataProcessManualFolder.Size = New System.Drawing.Size(100, 30)
        Me.cmdClearGetDataProcessManualFolder.TabIndex = 135
        Me.cmdClearGetDataProcessManualFolder.Text = "Clear"
        Me.cmdClearGetDataProcessManualFolder.UseVisualStyleBackColor = True
        '
        'cmdBrowseGetDataProcessManualFolder
        '
        Me.cmdBrowseGetDataProcessManualFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseGetDataProcessManualFolder.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdBrowseGetDataProcessManualFolder.Location = New System.Drawing.Point(452, 315)
        Me.cmdBrowseGetDataProcessManualFolder.Name = "cmdBrowseGetDataProcessManualFolder"
        Me.cmdBrowseGetDataProcessManualFolder.Size = New System.Drawing.Size(100, 30)
        Me.cmdBrowseGetDataProcessManualFolder.TabIndex = 134
        Me.cmdBrowseGetDataProcessManualFolder.Text = "Browse"
        Me.cmdBrowseGetDataProcessManualFolder.UseVisualStyleBackColor = True
        '
        'txtGetDataProcessManualFolder
        '
        Me.txtGetDataProcessManualFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGetDataProcessManualFolder.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtGetDataProcessManualFolder.Location = New System.Drawing.Point(10, 315)
        Me.txtGetDataProcessManualFolder.Multiline = True
        Me.txtGetDataProcessManualFolder.Name = "txtGetDataProcessManualFolder"
        Me.txtGetDataProcessManualFolder.Size = New System.Drawing.Size(430, 66)
        Me.txtGetDataProcessManualFolder.TabIndex = 133
        '
        'cboGetDataProcessFolderType
        '
        Me.cboGetDataProcessFolderType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboGetDataProcessFolderType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGetDataProcessFolderType.FormattingEnabled = True
        Me.cboGetDataProcessFolderType.Location = New System.Drawing.Point(118, 288)
        Me.cboGetDataProcessFolderType.MaxDropDownItems = 20
        Me.cboGetDataProcessFolderType.Name = "cboGetDataProcessFolderType"
        Me.cboGetDataProcessFolderType.Size = New System.Drawing.Size(434, 21)
        Me.cboGetDataProcessFolderType.TabIndex = 132
        '
        'lblGetDataProcessFolderType
        '
        Me.lblGetDataProcessFolderType.Location = New System.Drawing.Point(10, 288)
        Me.lblGetDataProcessFolderType.Name = "lblGetDataProcessFolderType"
        Me.lblGetDataProcessFolderType.Size = New System.Drawing.Size(99, 20)
        Me.lblGetDataProcessFolderType.TabIndex = 131
        Me.lblGetDataProcessFolderType.Text = "Get Data Folder"
        Me.lblGetDataProcessFolderType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboArchiveHistoricalDataLevel
        '
        Me.cboArchiveHistoricalDataLevel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboArchiveHistoricalDataLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboArchiveHistoricalDataLevel.FormattingEnabled = True
        Me.cboArchiveHistoricalDataLevel.Location = New System.Drawing.Point(118, 259)
        Me.cboArchiveHistoricalDataLevel.MaxDropDownItems = 20
        Me.cboArchiveHistoricalDataLevel.Name = "cboArchiveHistoricalDataLevel"
        Me.cboArchiveHistoricalDataLevel.Size = New System.Drawing.Size(436, 21)
        Me.cboArchiveHistoricalDataLevel.TabIndex = 121
        '
        'lblArchiveHistoricalDataLevel
        '
        Me.lblArchiveHistoricalDataLevel.Location = New System.Drawing.Point(10, 259)
        Me.lblArchiveHistoricalDataLevel.Name = "lblArchiveHistoricalDataLevel"
        Me.lblArchiveHistoricalDataLevel.Size = New System.Drawing.Size(99, 20)
        Me.lblArchiveHistoricalDataLevel.TabIndex = 120
        Me.lblArchiveHistoricalDataLevel.Text = "Archive Data"
        Me.lblArchiveHistoricalDataLevel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkHideGetDataProgressOnFinish
        '
        Me.chkHideGetDataProgressOnFinish.Location = New System.Drawing.Point(10, 135)
        Me.chkHideGetDataProgressOnFinish.Name = "chkHideGetDataProgressOnFinish"
        Me.chkHideGetDataProgressOnFinish.Size = New System.Drawing.Size(497, 20)
        Me.chkHideGetDataProgressOnFinish.TabIndex = 106
        Me.chkHideGetDataProgressOnFinish.Text = "Hide Get Data Progress Form on Finish"
        Me.chkHideGetDataProgressOnFinish.UseVisualStyleBackColor = True
        '
        'chkShowGetDataOptions
        '
        Me.chkShowGetDataOptions.Location = New System.Drawing.Point(10, 110)
        Me.chkShowGetDataOptions.Name = "chkShowGetDataOptions"
        Me.chkShowGetDataOptions.Size = New System.Drawing.Size(497, 20)
        Me.chkShowGetDataOptions.TabIndex = 105
        Me.chkShowGetDataOptions.Text = "Show Get Data Options"
        Me.chkShowGetDataOptions.UseVisualStyleBackColor = True
        '
        'chkEnableGetDataConversionAlgorithm
        '
        Me.chkEnableGetDataConversionAlgorithm.Location = New System.Drawing.Point(10, 85)
        Me.chkEnableGetDataConversionAlgorithm.Name = "chkEnableGetDataConversionAlgorithm"
        Me.chkEnableGetDataConversionAlgorithm.Size = New System.Drawing.Size(497, 20)
        Me.chkEnableGetDataConversionAlgorithm.TabIndex = 104
        Me.chkEnableGetDataConversionAlgorithm.Text = "Enable Get Data Conversion Algorithm"
        Me.chkEnableGetDataConversionAlgorithm.UseVisualStyleBackColor = True
        '
        'chkGetDataMandatory
        '
        Me.chkGetDataMandatory.Location = New System.Drawing.Point(10, 60)
        Me.chkGetDataMandatory.Name = "chkGetDataMandatory"
        Me.chkGetDataMandatory.Size = New System.Drawing.Size(497, 20)
        Me.chkGetDataMandatory.TabIndex = 103
        Me.chkGetDataMandatory.Text = "Always Update Data from Data Files and Data Sources on Get Data"
        Me.chkGetDataMandatory.UseVisualStyleBackColor = True
        '
        'cboDataWarehouseQueryPauseLength
        '
        Me.cboDataWarehouseQueryPauseLength.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDataWarehouseQueryPauseLength.FormattingEnabled = True
        Me.cboDataWarehouseQueryPauseLength.Location = New System.Drawing.Point(181, 175)
        Me.cboDataWarehouseQueryPauseLength.MaxDropDownItems = 20
        Me.cboDataWarehouseQueryPauseLength.Name = "cboDataWarehouseQueryPauseLength"
        Me.cboDataWarehouseQueryPauseLength.Size = New System.Drawing.Size(88, 21)
        Me.cboDataWarehouseQueryPauseLength.TabIndex = 111
        '
        'lblDataWarehouseQueryPauseLength
        '
        Me.lblDataWarehouseQueryPauseLength.Location = New System.Drawing.Point(10, 175)
        Me.lblDataWarehouseQueryPauseLength.Name = "lblDataWarehouseQueryPauseLength"
        Me.lblDataWarehouseQueryPauseLength.Size = New System.Drawing.Size(163, 20)
        Me.lblDataWarehouseQueryPauseLength.TabIndex = 110
        Me.lblDataWarehouseQueryPauseLength.Text = "Data Warehouse Query Pause"
        Me.lblDataWarehouseQueryPauseLength.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDataWarehouseQueryPauseLengthMS
        '
        Me.lblDataWarehouseQueryPauseLengthMS.Location = New System.Drawing.Point(275, 176)
        Me.lblDataWarehouseQueryPauseLengthMS.Name = "lblDataWarehouseQueryPauseLengthMS"
        Me.lblDataWarehouseQueryPauseLengthMS.Size = New System.Drawing.Size(86, 20)
        Me.lblDataWarehouseQueryPauseLengthMS.TabIndex = 112
        Me.lblDataWarehouseQueryPauseLengthMS.Text = "Microseconds"
        Me.lblDataWarehouseQueryPauseLengthMS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkRefreshData
        '
        Me.chkRefreshData.Location = New System.Drawing.Point(10, 35)
        Me.chkRefreshData.Name = "chkRefreshData"
        Me.chkRefreshData.Size = New System.Drawing.Size(497, 20)
        Me.chkRefreshData.TabIndex = 102
        Me.chkRefreshData.Text = "Update Data from Data Files and Data Sources on Get Data"
        Me.chkRefreshData.UseVisualStyleBackColor = True
        '
        'chkCompactDatabasesOnGetData
        '
        Me.chkCompactDatabasesOnGetData.Location = New System.Drawing.Point(10, 10)
        Me.chkCompactDatabasesOnGetData.Name = "chkCompactDatabasesOnGetData"
        Me.chkCompactDatabasesOnGetData.Size = New System.Drawing.Size(497, 20)
        Me.chkCompactDatabasesOnGetData.TabIndex = 101
        Me.chkCompactDatabasesOnGetData.Text = "Compact Databases on Get Data"
        Me.chkCompactDatabasesOnGetData.UseVisualStyleBackColor = True
        '
        'cboGetDataLogsCount
        '
        Me.cboGetDataLogsCount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGetDataLogsCount.FormattingEnabled = True
        Me.cboGetDataLogsCount.Location = New System.Drawing.Point(181, 202)
        Me.cboGetDataLogsCount.MaxDropDownItems = 20
        Me.cboGetDataLogsCount.Name = "cboGetDataLogsCount"
        Me.cboGetDataLogsCount.Size = New System.Drawing.Size(88, 21)
        Me.cboGetDataLogsCount.TabIndex = 114
        '
        'lblGetDataLogsCount
        '
        Me.lblGetDataLogsCount.Location = New System.Drawing.Point(10, 202)
        Me.lblGetDataLogsCount.Name = "lblGetDataLogsCount"
        Me.lblGetDataLogsCount.Size = New System.Drawing.Size(143, 20)
        Me.lblGetDataLogsCount.TabIndex = 113
        Me.lblGetDataLogsCount.Text = "Get Data Logs Count"
        Me.lblGetDataLogsCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fraPeriodsOptions
        '
        Me.fraPeriodsOptions.Controls.Add(Me.txtFourWeeklyPeriodUnallocated)
        Me.fraPeriodsOptions.Controls.Add(Me.lblFourWeeklyPeriodUnallocated)
        Me.fraPeriodsOptions.Controls.Add(Me.txtFourWeeklyPeriod13)
        Me.fraPeriodsOptions.Controls.Add(Me.lblFourWeeklyPeriod13)
        Me.fraPeriodsOptions.Controls.Add(Me.txtFourWeeklyPeriod12)
        Me.fraPeriodsOptions.Controls.Add(Me.lblFourWeeklyPeriod12)
        Me.fraPeriodsOptions.Controls.Add(Me.txtFourWeeklyPeriod11)
        Me.fraPeriodsOptions.Controls.Add(Me.lblFourWeeklyPeriod11)
        Me.fraPeriodsOptions.Controls.Add(Me.txtFourWeeklyPeriod10)
        Me.fraPeriodsOptions.Controls.Add(Me.lblFourWeeklyPeriod10)
        Me.fraPeriodsOptions.Controls.Add(Me.txtFourWeeklyPeriod9)
        Me.fraPeriodsOptions.Controls.Add(Me.lblFourWeeklyPeriod9)
        Me.fraPeriodsOptions.Controls.Add(Me.txtFourWeeklyPeriod8)
        Me.fraPeriodsOptions.Controls.Add(Me.lblFourWeeklyPeriod8)
        Me.fraPeriodsOptions.Controls.Add(Me.txtFourWeeklyPeriod7)
        Me.fraPeriodsOptions.Controls.Add(Me.lblFourWeeklyPeriod7)
        Me.fraPeriodsOptions.Controls.Add(Me.txtFourWeeklyPeriod6)
        Me.fraPeriodsOptions.Controls.Add(Me.lblFourWeeklyPeriod6)
        Me.fraPeriodsOptions.Controls.Add(Me.txtFourWeeklyPeriod5)
        Me.fraPeriodsOptions.Controls.Add(Me.lblFourWeeklyPeriod5)
        Me.fraPeriodsOptions.Controls.Add(Me.txtFourWeeklyPeriod4)
        Me.fraPeriodsOptions.Controls.Add(Me.lblFourWeeklyPeriod4)
        Me.fraPeriodsOptions.Controls.Add(Me.txtFourWeeklyPeriod3)
        Me.fraPeriodsOptions.Controls.Add(Me.lblFourWeeklyPeriod3)
        Me.fraPeriodsOptions.Controls.Add(Me.txtFourWeeklyPeriod2)
        Me.fraPeriodsOptions.Controls.Add(Me.lblFourWeeklyPeriod2)
        Me.fraPeriodsOptions.Controls.Add(Me.txtFourWeeklyPeriod1)
        Me.fraPeriodsOptions.Controls.Add(Me.lblFourWeeklyPeriod1)
        Me.fraPeriodsOptions.Controls.Add(Me.cboFourWeeklyPeriodFYear)
        Me.fraPeriodsOptions.Controls.Add(Me.lblFourWeeklyPeriodFYear)
        Me.fraPeriodsOptions.Controls.Add(Me.chkEnableThirteenthPeriod)
        Me.fraPeriodsOptions.Controls.Add(Me.chkEnableToDatePeriods)
        Me.fraPeriodsOptions.Controls.Add(Me.cboWeeklyPeriodOverlapMode)
        Me.fraPeriodsOptions.Controls.Add(Me.lblWeeklyPeriodOverlapMode)
        Me.fraPeriodsOptions.Controls.Add(Me.cboWeeklyPeriodsStartDay)
        Me.fraPeriodsOptions.Controls.Add(Me.lblWeeklyPeriodsStartDay)
        Me.fraPeriodsOptions.Controls.Add(Me.chkWeeklyPeriodConvertIntoMonths)
        Me.fraPeriodsOptions.Controls.Add(Me.chkEnableWeeklyPeriods)
        Me.fraPeriodsOptions.Controls.Add(Me.chkEnableMonthlyPeriods)
        Me.fraPeriodsOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraPeriodsOptions.Location = New System.Drawing.Point(5, 5)
        Me.fraPeriodsOptions.Name = "fraPeriodsOptions"
        Me.fraPeriodsOptions.Size = New System.Drawing.Size(563, 579)
        Me.fraPeriodsOptions.TabIndex = 410
        '
        'txtFourWeeklyPeriodUnallocated
        '
        Me.txtFourWeeklyPeriodUnallocated.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtFourWeeklyPeriodUnallocated.Location = New System.Drawing.Point(280, 392)
        Me.txtFourWeeklyPeriodUnallocated.Name = "txtFourWeeklyPeriodUnallocated"
        Me.txtFourWeeklyPeriodUnallocated.ReadOnly = True
        Me.txtFourWeeklyPeriodUnallocated.Size = New System.Drawing.Size(65, 20)
        Me.txtFourWeeklyPeriodUnallocated.TabIndex = 150
        '
        'lblFourWeeklyPeriodUnallocated
        '
        Me.lblFourWeeklyPeriodUnallocated.Location = New System.Drawing.Point(200, 393)
        Me.lblFourWeeklyPeriodUnallocated.Name = "lblFourWeeklyPeriodUnallocated"
        Me.lblFourWeeklyPeriodUnallocated.Size = New System.Drawing.Size(65, 20)
        Me.lblFourWeeklyPeriodUnallocated.TabIndex = 149
        Me.lblFourWeeklyPeriodUnallocated.Text = "Unallocated"
        Me.lblFourWeeklyPeriodUnallocated.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFourWeeklyPeriod13
        '
        Me.txtFourWeeklyPeriod13.Location = New System.Drawing.Point(280, 366)
        Me.txtFourWeeklyPeriod13.Name = "txtFourWeeklyPeriod13"
        Me.txtFourWeeklyPeriod13.Size = New System.Drawing.Size(65, 20)
        Me.txtFourWeeklyPeriod13.TabIndex = 148
        '
        'lblFourWeeklyPeriod13
        '
        Me.lblFourWeeklyPeriod13.Location = New System.Drawing.Point(200, 367)
        Me.lblFourWeeklyPeriod13.Name = "lblFourWeeklyPeriod13"
        Me.lblFourWeeklyPeriod13.Size = New System.Drawing.Size(65, 20)
        Me.lblFourWeeklyPeriod13.TabIndex = 147
        Me.lblFourWeeklyPeriod13.Text = "Period 13"
        Me.lblFourWeeklyPeriod13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFourWeeklyPeriod12
        '
        Me.txtFourWeeklyPeriod12.Location = New System.Drawing.Point(280, 340)
        Me.txtFourWeeklyPeriod12.Name = "txtFourWeeklyPeriod12"
        Me.txtFourWeeklyPeriod12.Size = New System.Drawing.Size(65, 20)
        Me.txtFourWeeklyPeriod12.TabIndex = 146
        '
        'lblFourWeeklyPeriod12
        '
        Me.lblFourWeeklyPeriod12.Location = New System.Drawing.Point(200, 341)
        Me.lblFourWeeklyPeriod12.Name = "lblFourWeeklyPeriod12"
        Me.lblFourWeeklyPeriod12.Size = New System.Drawing.Size(65, 20)
        Me.lblFourWeeklyPeriod12.TabIndex = 145
        Me.lblFourWeeklyPeriod12.Text = "Period 12"
        Me.lblFourWeeklyPeriod12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFourWeeklyPeriod11
        '
        Me.txtFourWeeklyPeriod11.Location = New System.Drawing.Point(280, 312)
        Me.txtFourWeeklyPeriod11.Name = "txtFourWeeklyPeriod11"
        Me.txtFourWeeklyPeriod11.Size = New System.Drawing.Size(65, 20)
        Me.txtFourWeeklyPeriod11.TabIndex = 144
        '
        'lblFourWeeklyPeriod11
        '
        Me.lblFourWeeklyPeriod11.Location = New System.Drawing.Point(200, 313)
        Me.lblFourWeeklyPeriod11.Name = "lblFourWeeklyPeriod11"
        Me.lblFourWeeklyPeriod11.Size = New System.Drawing.Size(65, 20)
        Me.lblFourWeeklyPeriod11.TabIndex = 143
        Me.lblFourWeeklyPeriod11.Text = "Period 11"
        Me.lblFourWeeklyPeriod11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFourWeeklyPeriod10
        '
        Me.txtFourWeeklyPeriod10.Location = New System.Drawing.Point(280, 286)
        Me.txtFourWeeklyPeriod10.Name = "txtFourWeeklyPeriod10"
        Me.txtFourWeeklyPeriod10.Size = New System.Drawing.Size(65, 20)
        Me.txtFourWeeklyPeriod10.TabIndex = 142
        '
        'lblFourWeeklyPeriod10
        '
        Me.lblFourWeeklyPeriod10.Location = New System.Drawing.Point(200, 287)
        Me.lblFourWeeklyPeriod10.Name = "lblFourWeeklyPeriod10"
        Me.lblFourWeeklyPeriod10.Size = New System.Drawing.Size(65, 20)
        Me.lblFourWeeklyPeriod10.TabIndex = 141
        Me.lblFourWeeklyPeriod10.Text = "Period 10"
        Me.lblFourWeeklyPeriod10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFourWeeklyPeriod9
        '
        Me.txtFourWeeklyPeriod9.Location = New System.Drawing.Point(280, 260)
        Me.txtFourWeeklyPeriod9.Name = "txtFourWeeklyPeriod9"
        Me.txtFourWeeklyPeriod9.Size = New System.Drawing.Size(65, 20)
        Me.txtFourWeeklyPeriod9.TabIndex = 140
        '
        'lblFourWeeklyPeriod9
        '
        Me.lblFourWeeklyPeriod9.Location = New System.Drawing.Point(200, 261)
        Me.lblFourWeeklyPeriod9.Name = "lblFourWeeklyPeriod9"
        Me.lblFourWeeklyPeriod9.Size = New System.Drawing.Size(65, 20)
        Me.lblFourWeeklyPeriod9.TabIndex = 139
        Me.lblFourWeeklyPeriod9.Text = "Period 9"
        Me.lblFourWeeklyPeriod9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFourWeeklyPeriod8
        '
        Me.txtFourWeeklyPeriod8.Location = New System.Drawing.Point(280, 234)
        Me.txtFourWeeklyPeriod8.Name = "txtFourWeeklyPeriod8"
        Me.txtFourWeeklyPeriod8.Size = New System.Drawing.Size(65, 20)
        Me.txtFourWeeklyPeriod8.TabIndex = 138
        '
        'lblFourWeeklyPeriod8
        '
        Me.lblFourWeeklyPeriod8.Location = New System.Drawing.Point(200, 235)
        Me.lblFourWeeklyPeriod8.Name = "lblFourWeeklyPeriod8"
        Me.lblFourWeeklyPeriod8.Size = New System.Drawing.Size(65, 20)
        Me.lblFourWeeklyPeriod8.TabIndex = 137
        Me.lblFourWeeklyPeriod8.Text = "Period 8"
        Me.lblFourWeeklyPeriod8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFourWeeklyPeriod7
        '
        Me.txtFourWeeklyPeriod7.Location = New System.Drawing.Point(100, 392)
        Me.txtFourWeeklyPeriod7.Name = "txtFourWeeklyPeriod7"
        Me.txtFourWeeklyPeriod7.Size = New System.Drawing.Size(65, 20)
        Me.txtFourWeeklyPeriod7.TabIndex = 136
        '
        'lblFourWeeklyPeriod7
        '
        Me.lblFourWeeklyPeriod7.Location = New System.Drawing.Point(30, 393)
        Me.lblFourWeeklyPeriod7.Name = "lblFourWeeklyPeriod7"
        Me.lblFourWeeklyPeriod7.Size = New System.Drawing.Size(65, 20)
        Me.lblFourWeeklyPeriod7.TabIndex = 135
        Me.lblFourWeeklyPeriod7.Text = "Period 7"
        Me.lblFourWeeklyPeriod7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFourWeeklyPeriod6
        '
        Me.txtFourWeeklyPeriod6.Location = New System.Drawing.Point(100, 366)
        Me.txtFourWeeklyPeriod6.Name = "txtFourWeeklyPeriod6"
        Me.txtFourWeeklyPeriod6.Size = New System.Drawing.Size(65, 20)
        Me.txtFourWeeklyPeriod6.TabIndex = 134
        '
        'lblFourWeeklyPeriod6
        '
        Me.lblFourWeeklyPeriod6.Location = New System.Drawing.Point(30, 367)
        Me.lblFourWeeklyPeriod6.Name = "lblFourWeeklyPeriod6"
        Me.lblFourWeeklyPeriod6.Size = New System.Drawing.Size(65, 20)
        Me.lblFourWeeklyPeriod6.TabIndex = 133
        Me.lblFourWeeklyPeriod6.Text = "Period 6"
        Me.lblFourWeeklyPeriod6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFourWeeklyPeriod5
        '
        Me.txtFourWeeklyPeriod5.Location = New System.Drawing.Point(100, 340)
        Me.txtFourWeeklyPeriod5.Name = "txtFourWeeklyPeriod5"
        Me.txtFourWeeklyPeriod5.Size = New System.Drawing.Size(65, 20)
        Me.txtFourWeeklyPeriod5.TabIndex = 132
        '
        'lblFourWeeklyPeriod5
        '
        Me.lblFourWeeklyPeriod5.Location = New System.Drawing.Point(30, 341)
        Me.lblFourWeeklyPeriod5.Name = "lblFourWeeklyPeriod5"
        Me.lblFourWeeklyPeriod5.Size = New System.Drawing.Size(65, 20)
        Me.lblFourWeeklyPeriod5.TabIndex = 131
        Me.lblFourWeeklyPeriod5.Text = "Period 5"
        Me.lblFourWeeklyPeriod5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFourWeeklyPeriod4
        '
        Me.txtFourWeeklyPeriod4.Location = New System.Drawing.Point(100, 312)
        Me.txtFourWeeklyPeriod4.Name = "txtFourWeeklyPeriod4"
        Me.txtFourWeeklyPeriod4.Size = New System.Drawing.Size(65, 20)
        Me.txtFourWeeklyPeriod4.TabIndex = 130
        '
        'lblFourWeeklyPeriod4
        '
        Me.lblFourWeeklyPeriod4.Location = New System.Drawing.Point(30, 313)
        Me.lblFourWeeklyPeriod4.Name = "lblFourWeeklyPeriod4"
        Me.lblFourWeeklyPeriod4.Size = New System.Drawing.Size(65, 20)
        Me.lblFourWeeklyPeriod4.TabIndex = 129
        Me.lblFourWeeklyPeriod4.Text = "Period 4"
        Me.lblFourWeeklyPeriod4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFourWeeklyPeriod3
        '
        Me.txtFourWeeklyPeriod3.Location = New System.Drawing.Point(100, 286)
        Me.txtFourWeeklyPeriod3.Name = "txtFourWeeklyPeriod3"
        Me.txtFourWeeklyPeriod3.Size = New System.Drawing.Size(65, 20)
        Me.txtFourWeeklyPeriod3.TabIndex = 128
        '
        'lblFourWeeklyPeriod3
        '
        Me.lblFourWeeklyPeriod3.Location = New System.Drawing.Point(30, 287)
        Me.lblFourWeeklyPeriod3.Name = "lblFourWeeklyPeriod3"
        Me.lblFourWeeklyPeriod3.Size = New System.Drawing.Size(65, 20)
        Me.lblFourWeeklyPeriod3.TabIndex = 127
        Me.lblFourWeeklyPeriod3.Text = "Period 3"
        Me.lblFourWeeklyPeriod3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFourWeeklyPeriod2
        '
        Me.txtFourWeeklyPeriod2.Location = New System.Drawing.Point(100, 260)
        Me.txtFourWeeklyPeriod2.Name = "txtFourWeeklyPeriod2"
        Me.txtFourWeeklyPeriod2.Size = New System.Drawing.Size(65, 20)
        Me.txtFourWeeklyPeriod2.TabIndex = 126
        '
        'lblFourWeeklyPeriod2
        '
        Me.lblFourWeeklyPeriod2.Location = New System.Drawing.Point(30, 261)
        Me.lblFourWeeklyPeriod2.Name = "lblFourWeeklyPeriod2"
        Me.lblFourWeeklyPeriod2.Size = New System.Drawing.Size(65, 20)
        Me.lblFourWeeklyPeriod2.TabIndex = 125
        Me.lblFourWeeklyPeriod2.Text = "Period 2"
        Me.lblFourWeeklyPeriod2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFourWeeklyPeriod1
        '
        Me.txtFourWeeklyPeriod1.Location = New System.Drawing.Point(100, 234)
        Me.txtFourWeeklyPeriod1.Name = "txtFourWeeklyPeriod1"
        Me.txtFourWeeklyPeriod1.Size = New System.Drawing.Size(65, 20)
        Me.txtFourWeeklyPeriod1.TabIndex = 124
        '
        'lblFourWeeklyPeriod1
        '
        Me.lblFourWeeklyPeriod1.Location = New System.Drawing.Point(30, 235)
        Me.lblFourWeeklyPeriod1.Name = "lblFourWeeklyPeriod1"
        Me.lblFourWeeklyPeriod1.Size = New System.Drawing.Size(65, 20)
        Me.lblFourWeeklyPeriod1.TabIndex = 123
        Me.lblFourWeeklyPeriod1.Text = "Period 1"
        Me.lblFourWeeklyPeriod1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboFourWeeklyPeriodFYear
        '
        Me.cboFourWeeklyPeriodFYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFourWeeklyPeriodFYear.FormattingEnabled = True
        Me.cboFourWeeklyPeriodFYear.Location = New System.Drawing.Point(100, 207)
        Me.cboFourWeeklyPeriodFYear.MaxDropDownItems = 20
        Me.cboFourWeeklyPeriodFYear.Name = "cboFourWeeklyPeriodFYear"
        Me.cboFourWeeklyPeriodFYear.Size = New System.Drawing.Size(245, 21)
        Me.cboFourWeeklyPeriodFYear.TabIndex = 122
        '
        'lblFourWeeklyPeriodFYear
        '
        Me.lblFourWeeklyPeriodFYear.Location = New System.Drawing.Point(30, 208)
        Me.lblFourWeeklyPeriodFYear.Name = "lblFourWeeklyPeriodFYear"
        Me.lblFourWeeklyPeriodFYear.Size = New System.Drawing.Size(61, 20)
        Me.lblFourWeeklyPeriodFYear.TabIndex = 121
        Me.lblFourWeeklyPeriodFYear.Text = "FYear"
        Me.lblFourWeeklyPeriodFYear.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkEnableThirteenthPeriod
        '
        Me.chkEnableThirteenthPeriod.Location = New System.Drawing.Point(30, 35)
        Me.chkEnableThirteenthPeriod.Name = "chkEnableThirteenthPeriod"
        Me.chkEnableThirteenthPeriod.Size = New System.Drawing.Size(514, 20)
        Me.chkEnableThirteenthPeriod.TabIndex = 102
        Me.chkEnableThirteenthPeriod.Text = "Enable 13th Period"
        Me.chkEnableThirteenthPeriod.UseVisualStyleBackColor = True
        '
        'chkEnableToDatePeriods
        '
        Me.chkEnableToDatePeriods.Location = New System.Drawing.Point(10, 440)
        Me.chkEnableToDatePeriods.Name = "chkEnableToDatePeriods"
        Me.chkEnableToDatePeriods.Size = New System.Drawing.Size(534, 20)
        Me.chkEnableToDatePeriods.TabIndex = 160
        Me.chkEnableToDatePeriods.Text = "Enable To Date Periods"
        Me.chkEnableToDatePeriods.UseVisualStyleBackColor = False
        '
        'cboWeeklyPeriodOverlapMode
        '
        Me.cboWeeklyPeriodOverlapMode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboWeeklyPeriodOverlapMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWeeklyPeriodOverlapMode.FormattingEnabled = True
        Me.cboWeeklyPeriodOverlapMode.Location = New System.Drawing.Point(144, 128)
        Me.cboWeeklyPeriodOverlapMode.MaxDropDownItems = 20
        Me.cboWeeklyPeriodOverlapMode.Name = "cboWeeklyPeriodOverlapMode"
        Me.cboWeeklyPeriodOverlapMode.Size = New System.Drawing.Size(405, 21)
        Me.cboWeeklyPeriodOverlapMode.TabIndex = 114
        '
        'lblWeeklyPeriodOverlapMode
        '
        Me.lblWeeklyPeriodOverlapMode.Location = New System.Drawing.Point(30, 128)
        Me.lblWeeklyPeriodOverlapMode.Name = "lblWeeklyPeriodOverlapMode"
        Me.lblWeeklyPeriodOverlapMode.Size = New System.Drawing.Size(103, 20)
        Me.lblWeeklyPeriodOverlapMode.TabIndex = 113
        Me.lblWeeklyPeriodOverlapMode.Text = "Weeks Overlap"
        Me.lblWeeklyPeriodOverlapMode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboWeeklyPeriodsStartDay
        '
        Me.cboWeeklyPeriodsStartDay.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboWeeklyPeriodsStartDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWeeklyPeriodsStartDay.FormattingEnabled = True
        Me.cboWeeklyPeriodsStartDay.Location = New System.Drawing.Point(144, 99)
        Me.cboWeeklyPeriodsStartDay.MaxDropDownItems = 20
        Me.cboWeeklyPeriodsStartDay.Name = "cboWeeklyPeriodsStartDay"
        Me.cboWeeklyPeriodsStartDay.Size = New System.Drawing.Size(405, 21)
        Me.cboWeeklyPeriodsStartDay.TabIndex = 112
        '
        'lblWeeklyPeriodsStartDay
        '
        Me.lblWeeklyPeriodsStartDay.Location = New System.Drawing.Point(30, 99)
        Me.lblWeeklyPeriodsStartDay.Name = "lblWeeklyPeriodsStartDay"
        Me.lblWeeklyPeriodsStartDay.Size = New System.Drawing.Size(103, 20)
        Me.lblWeeklyPeriodsStartDay.TabIndex = 111
        Me.lblWeeklyPeriodsStartDay.Text = "Weeks Start On"
        Me.lblWeeklyPeriodsStartDay.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkWeeklyPeriodConvertIntoMonths
        '
        Me.chkWeeklyPeriodConvertIntoMonths.Location = New System.Drawing.Point(10, 180)
        Me.chkWeeklyPeriodConvertIntoMonths.Name = "chkWeeklyPeriodConvertIntoMonths"
        Me.chkWeeklyPeriodConvertIntoMonths.Size = New System.Drawing.Size(534, 20)
        Me.chkWeeklyPeriodConvertIntoMonths.TabIndex = 120
        Me.chkWeeklyPeriodConvertIntoMonths.Text = "Enable Auto-Expand Rows and Columns"
        Me.chkWeeklyPeriodConvertIntoMonths.UseVisualStyleBackColor = True
        '
        'chkEnableWeeklyPeriods
        '
        Me.chkEnableWeeklyPeriods.Location = New System.Drawing.Point(10, 75)
        Me.chkEnableWeeklyPeriods.Name = "chkEnableWeeklyPeriods"
        Me.chkEnableWeeklyPeriods.Size = New System.Drawing.Size(534, 20)
        Me.chkEnableWeeklyPeriods.TabIndex = 110
        Me.chkEnableWeeklyPeriods.Text = "Enable Weekly Periods"
        Me.chkEnableWeeklyPeriods.UseVisualStyleBackColor = True
        '
        'chkEnableMonthlyPeriods
        '
        Me.chkEnableMonthlyPeriods.Location = New System.Drawing.Point(10, 10)
        Me.chkEnableMonthlyPeriods.Name = "chkEnableMonthlyPeriods"
        Me.chkEnableMonthlyPeriods.Size = New System.Drawing.Size(534, 20)
        Me.chkEnableMonthlyPeriods.TabIndex = 101
        Me.chkEnableMonthlyPeriods.Text = "Enable Monthly Periods"
        Me.chkEnableMonthlyPeriods.UseVisualStyleBackColor = True
        '
        'fraPublishOptions
        '
        Me.fraPublishOptions.Controls.Add(Me.chkIncludeMenuInPublish)
        Me.fraPublishOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraPublishOptions.Location = New System.Drawing.Point(5, 5)
        Me.fraPublishOptions.Name = "fraPublishOptions"
        Me.fraPublishOptions.Size = New System.Drawing.Size(563, 579)
        Me.fraPublishOptions.TabIndex = 412
        '
        'chkIncludeMenuInPublish
        '
        Me.chkIncludeMenuInPublish.Location = New System.Drawing.Point(10, 10)
        Me.chkIncludeMenuInPublish.Name = "chkIncludeMenuInPublish"
        Me.chkIncludeMenuInPublish.Size = New System.Drawing.Size(497, 20)
        Me.chkIncludeMenuInPublish.TabIndex = 101
        Me.chkIncludeMenuInPublish.Text = "Include Menu in Publish"
        Me.chkIncludeMenuInPublish.UseVisualStyleBackColor = True
        '
        'FormUserOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(759, 636)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.fraButtons)
        Me.DoubleBuffered = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(775, 675)
        Me.Name = "FormUserOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.fraButtons.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.fraCurrencyOptions.ResumeLayout(False)
        Me.fraStartupOptions.ResumeLayout(False)
        Me.fraXeroOptions.ResumeLayout(False)
        Me.fraXeroOptions.PerformLayout()
        Me.fraYearsOptions.ResumeLayout(False)
        Me.fraMessagesOptions.ResumeLayout(False)
        Me.fraCustomersOptions.ResumeLayout(False)
        Me.fraCostCentresOptions.ResumeLayout(False)
        Me.fraCompanyOptions.ResumeLayout(False)
        Me.fraCashFlowOptions.ResumeLayout(False)
        Me.fraRefreshOptions.ResumeLayout(False)
        Me.fraDisplayOptions.ResumeLayout(False)
        Me.fraDisplayOptions.PerformLayout()
        Me.fraMYOBExportOptions.ResumeLayout(False)
        Me.fraSecurityOptions.ResumeLayout(False)
        Me.fraFormLinkOptions.ResumeLayout(False)
        Me.fraFormLinkOptions.PerformLayout()
        Me.fraTimesheetLinkOptions.ResumeLayout(False)
        Me.fraTimesheetLinkOptions.PerformLayout()
        Me.fraMiscellaneousOptions.ResumeLayout(False)
        Me.fraToolbarOptions.ResumeLayout(False)
        Me.fraBudgetOptions.ResumeLayout(False)
        Me.fraBackupOptions.ResumeLayout(False)
        Me.fraBackupOptions.PerformLayout()
        Me.fraMenuOptions.ResumeLayout(False)
        Me.fraAutoUploadOptions.ResumeLayout(False)
        Me.fraAccountsOptions.ResumeLayout(False)
        Me.fraVersionsOptions.ResumeLayout(False)
        Me.fraGALTAREXOptions.ResumeLayout(False)
        Me.fraGALTAREXOptions.PerformLayout()
        Me.fraJobsOptions.ResumeLayout(False)
        Me.fraJobsOptions.PerformLayout()
        Me.fraGetDataOptions.ResumeLayout(False)
        Me.fraGetDataOptions.PerformLayout()
        Me.fraPeriodsOptions.ResumeLayout(False)
        Me.fraPeriodsOptions.PerformLayout()
        Me.fraPublishOptions.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
