<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSystemOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lstTabs = New System.Windows.Forms.ListBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdReset = New System.Windows.Forms.Button
        Me.cmdAddFromEdition = New System.Windows.Forms.Button
        Me.fraProductOptions = New System.Windows.Forms.GroupBox
        Me.chkUseTimesheetLink = New System.Windows.Forms.CheckBox
        Me.chkUseFormLink = New System.Windows.Forms.CheckBox
        Me.chkUseDirectDebitsLink = New System.Windows.Forms.CheckBox
        Me.chkUseAutoUpload = New System.Windows.Forms.CheckBox
        Me.chkUseBudgetLinkFunctions = New System.Windows.Forms.CheckBox
        Me.chkUseBudgetLinkArchive = New System.Windows.Forms.CheckBox
        Me.chkUsePartialGetData = New System.Windows.Forms.CheckBox
        Me.chkUseArchiveHistory = New System.Windows.Forms.CheckBox
        Me.chkUseGetDataConversionAlgorithm = New System.Windows.Forms.CheckBox
        Me.chkUseBudgetDataSources = New System.Windows.Forms.CheckBox
        Me.chkUseGetDataQueries = New System.Windows.Forms.CheckBox
        Me.chkUseMYOBDeveloperKey = New System.Windows.Forms.CheckBox
        Me.chkUseAdvancedDataWarehouseManagement = New System.Windows.Forms.CheckBox
        Me.chkUseDataWarehousesAccess2007 = New System.Windows.Forms.CheckBox
        Me.chkUseDataWarehousesSQLServer = New System.Windows.Forms.CheckBox
        Me.fraGetDataOptions = New System.Windows.Forms.GroupBox
        Me.chkUseDataWarehousesAccess2003 = New System.Windows.Forms.CheckBox
        Me.chkUseDataWarehousesMySQL = New System.Windows.Forms.CheckBox
        Me.txtDataWarehouseTableCount = New System.Windows.Forms.TextBox
        Me.lblDataWarehouseTableCount = New System.Windows.Forms.Label
        Me.txtDataWarehouseCount = New System.Windows.Forms.TextBox
        Me.lblDataWarehouseCount = New System.Windows.Forms.Label
        Me.fraMiscellaneousOptions = New System.Windows.Forms.GroupBox
        Me.chkUseWriteToMYOB = New System.Windows.Forms.CheckBox
        Me.chkUseWorksheetSets = New System.Windows.Forms.CheckBox
        Me.chkUseSystemDataValidationLists = New System.Windows.Forms.CheckBox
        Me.chkUseSubtotals = New System.Windows.Forms.CheckBox
        Me.chkUseStyles = New System.Windows.Forms.CheckBox
        Me.chkUseSendKeys = New System.Windows.Forms.CheckBox
        Me.chkUseSecurity = New System.Windows.Forms.CheckBox
        Me.chkUseMultiCurrencyReporting = New System.Windows.Forms.CheckBox
        Me.chkUseForecastModule = New System.Windows.Forms.CheckBox
        Me.chkUseEmployeeGroups = New System.Windows.Forms.CheckBox
        Me.chkUseDrilldown = New System.Windows.Forms.CheckBox
        Me.chkUseCustomiseReports = New System.Windows.Forms.CheckBox
        Me.chkUseComments = New System.Windows.Forms.CheckBox
        Me.chkUseAdvancedVersions = New System.Windows.Forms.CheckBox
        Me.chkUseAdvancedReports = New System.Windows.Forms.CheckBox
        Me.chkUseAdvancedFilters = New System.Windows.Forms.CheckBox
        Me.fraJobOptions = New System.Windows.Forms.GroupBox
        Me.chkIncludeJobManagersAsJobs = New System.Windows.Forms.CheckBox
        Me.chkIncludeJobContactsAsJobs = New System.Windows.Forms.CheckBox
        Me.chkUseAdvancedJobFilters = New System.Windows.Forms.CheckBox
        Me.chkUseNoJob = New System.Windows.Forms.CheckBox
        Me.chkUseConsolidatedJob = New System.Windows.Forms.CheckBox
        Me.chkUseJobSets = New System.Windows.Forms.CheckBox
        Me.chkUseJobHeaders = New System.Windows.Forms.CheckBox
        Me.chkUseJobGroups = New System.Windows.Forms.CheckBox
        Me.chkUseMetaDataJobsList2 = New System.Windows.Forms.CheckBox
        Me.fraMetaDataOptions = New System.Windows.Forms.GroupBox
        Me.chkUseMetaDataYearsList = New System.Windows.Forms.CheckBox
        Me.chkUseMetaDataTaxCodesList = New System.Windows.Forms.CheckBox
        Me.chkUseMetaDataSuppliersList = New System.Windows.Forms.CheckBox
        Me.chkUseMetaDataPeriodsList = New System.Windows.Forms.CheckBox
        Me.chkUseMetaDataPayrollCategoriesList = New System.Windows.Forms.CheckBox
        Me.chkUseMetaDataJobsList = New System.Windows.Forms.CheckBox
        Me.chkUseMetaDataItemsList = New System.Windows.Forms.CheckBox
        Me.chkUseMetaDataEmployeesList = New System.Windows.Forms.CheckBox
        Me.chkUseMetaDataCustomersList = New System.Windows.Forms.CheckBox
        Me.chkUseMetaDataCostCentresList = New System.Windows.Forms.CheckBox
        Me.chkUseMetaDataCardsList = New System.Windows.Forms.CheckBox
        Me.chkUseMetaDataActivitiesList = New System.Windows.Forms.CheckBox
        Me.chkUseMetaDataAccountsList = New System.Windows.Forms.CheckBox
        Me.fraCostCentreOptions = New System.Windows.Forms.GroupBox
        Me.chkUseNoCostCentre = New System.Windows.Forms.CheckBox
        Me.chkUseConsolidatedCostCentre = New System.Windows.Forms.CheckBox
        Me.chkUseMetaDataCostCentresList2 = New System.Windows.Forms.CheckBox
        Me.fraCashFlowOptions = New System.Windows.Forms.GroupBox
        Me.chkUseCashFlowAdvanced = New System.Windows.Forms.CheckBox
        Me.chkUseCashFlowBasic = New System.Windows.Forms.CheckBox
        Me.fraPublishOptions = New System.Windows.Forms.GroupBox
        Me.chkUsePublishScripts = New System.Windows.Forms.CheckBox
        Me.chkUsePublishAdvanced = New System.Windows.Forms.CheckBox
        Me.chkUsePublishBasic = New System.Windows.Forms.CheckBox
        Me.fraAccountsOptions = New System.Windows.Forms.GroupBox
        Me.txtAccountHierarchyCount = New System.Windows.Forms.TextBox
        Me.lblAccountHierarchyCount = New System.Windows.Forms.Label
        Me.chkUseBalanceSheetByJob = New System.Windows.Forms.CheckBox
        Me.chkUseBalanceSheet = New System.Windows.Forms.CheckBox
        Me.chkUseAccountSets = New System.Windows.Forms.CheckBox
        Me.chkUseAccountHeaders = New System.Windows.Forms.CheckBox
        Me.fraBudgetsOptions = New System.Windows.Forms.GroupBox
        Me.chkUseExportBudgets = New System.Windows.Forms.CheckBox
        Me.chkUseImportBudgetFromRatios = New System.Windows.Forms.CheckBox
        Me.chkUseImportBudgetAdvanced = New System.Windows.Forms.CheckBox
        Me.chkUseImportBudgetBasic = New System.Windows.Forms.CheckBox
        Me.chkUseBudgetVersionsByHeaders = New System.Windows.Forms.CheckBox
        Me.txtBudgetVersionCount = New System.Windows.Forms.TextBox
        Me.lblBudgetVersionCount = New System.Windows.Forms.Label
        Me.chkUseBudgetVersionModifyData = New System.Windows.Forms.CheckBox
        Me.chkUseAdjustmentVersions = New System.Windows.Forms.CheckBox
        Me.chkUseBudgetVersionsByJobs = New System.Windows.Forms.CheckBox
        Me.chkUseBudgetVersionsBasic = New System.Windows.Forms.CheckBox
        Me.fraPeriodsYearsOptions = New System.Windows.Forms.GroupBox
        Me.chkUseAlternateFinancialYear = New System.Windows.Forms.CheckBox
        Me.chkUseYearReportingAdvanced = New System.Windows.Forms.CheckBox
        Me.chkUseYearReportingBasic = New System.Windows.Forms.CheckBox
        Me.chkUseThirteenthPeriod = New System.Windows.Forms.CheckBox
        Me.chkUseAdvancedPeriodFilters = New System.Windows.Forms.CheckBox
        Me.chkUseToDatePeriods = New System.Windows.Forms.CheckBox
        Me.chkUseWeeklyPeriods = New System.Windows.Forms.CheckBox
        Me.chkUseMonthlyPeriods = New System.Windows.Forms.CheckBox
        Me.fraCompaniesOptions = New System.Windows.Forms.GroupBox
        Me.chkUseDifferentDataFileTypes = New System.Windows.Forms.CheckBox
        Me.chkUseAdvancedDataFileManagement = New System.Windows.Forms.CheckBox
        Me.txtDataFilesCount = New System.Windows.Forms.TextBox
        Me.lblDataFilesCount = New System.Windows.Forms.Label
        Me.chkUseCompanyGroups = New System.Windows.Forms.CheckBox
        Me.chkUseConsolidatedCompany = New System.Windows.Forms.CheckBox
        Me.fraInstallationOptions = New System.Windows.Forms.GroupBox
        Me.txtWorkspaceCount = New System.Windows.Forms.TextBox
        Me.lblWorkspaceCount = New System.Windows.Forms.Label
        Me.chkAllowInstallDropbox = New System.Windows.Forms.CheckBox
        Me.chkAllowInstallLocal = New System.Windows.Forms.CheckBox
        Me.chkAllowInstallTerminalServer = New System.Windows.Forms.CheckBox
        Me.chkAllowInstallNetwork = New System.Windows.Forms.CheckBox
        Me.fraProductOptions.SuspendLayout()
        Me.fraGetDataOptions.SuspendLayout()
        Me.fraMiscellaneousOptions.SuspendLayout()
        Me.fraJobOptions.SuspendLayout()
        Me.fraMetaDataOptions.SuspendLayout()
        Me.fraCostCentreOptions.SuspendLayout()
        Me.fraCashFlowOptions.SuspendLayout()
        Me.fraPublishOptions.SuspendLayout()
        Me.fraAccountsOptions.SuspendLayout()
        Me.fraBudgetsOptions.SuspendLayout()
        Me.fraPeriodsYearsOptions.SuspendLayout()
        Me.fraCompaniesOptions.SuspendLayout()
        Me.fraInstallationOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstTabs
        '
        Me.lstTabs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstTabs.FormattingEnabled = True
        Me.lstTabs.IntegralHeight = False
        Me.lstTabs.Location = New System.Drawing.Point(8, 8)
        Me.lstTabs.Name = "lstTabs"
        Me.lstTabs.Size = New System.Drawing.Size(206, 454)
        Me.lstTabs.TabIndex = 1
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(496, 468)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(100, 30)
        Me.cmdOK.TabIndex = 9001
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(602, 468)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(100, 30)
        Me.cmdCancel.TabIndex = 9002
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdReset
        '
        Me.cmdReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdReset.Location = New System.Drawing.Point(8, 468)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(100, 30)
        Me.cmdReset.TabIndex = 8001
        Me.cmdReset.Text = "Clear"
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'cmdAddFromEdition
        '
        Me.cmdAddFromEdition.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdAddFromEdition.Location = New System.Drawing.Point(114, 468)
        Me.cmdAddFromEdition.Name = "cmdAddFromEdition"
        Me.cmdAddFromEdition.Size = New System.Drawing.Size(100, 30)
        Me.cmdAddFromEdition.TabIndex = 8002
        Me.cmdAddFromEdition.Text = "Add From Edition"
        Me.cmdAddFromEdition.UseVisualStyleBackColor = True
        '
        'fraProductOptions
        '
        Me.fraProductOptions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraProductOptions.Controls.Add(Me.chkUseTimesheetLink)
        Me.fraProductOptions.Controls.Add(Me.chkUseFormLink)
        Me.fraProductOptions.Controls.Add(Me.chkUseDirectDebitsLink)
        Me.fraProductOptions.Location = New System.Drawing.Point(224, 1)
        Me.fraProductOptions.Name = "fraProductOptions"
        Me.fraProductOptions.Size = New System.Drawing.Size(478, 461)
        Me.fraProductOptions.TabIndex = 1300
        Me.fraProductOptions.TabStop = False
        Me.fraProductOptions.Text = "Product"
        Me.fraProductOptions.Visible = False
        '
        'chkUseTimesheetLink
        '
        Me.chkUseTimesheetLink.Location = New System.Drawing.Point(6, 65)
        Me.chkUseTimesheetLink.Name = "chkUseTimesheetLink"
        Me.chkUseTimesheetLink.Size = New System.Drawing.Size(282, 17)
        Me.chkUseTimesheetLink.TabIndex = 1303
        Me.chkUseTimesheetLink.Text = "I Use TimesheetLink"
        Me.chkUseTimesheetLink.UseVisualStyleBackColor = True
        '
        'chkUseFormLink
        '
        Me.chkUseFormLink.Location = New System.Drawing.Point(6, 42)
        Me.chkUseFormLink.Name = "chkUseFormLink"
        Me.chkUseFormLink.Size = New System.Drawing.Size(282, 17)
        Me.chkUseFormLink.TabIndex = 1302
        Me.chkUseFormLink.Text = "I Use FormLink"
        Me.chkUseFormLink.UseVisualStyleBackColor = True
        '
        'chkUseDirectDebitsLink
        '
        Me.chkUseDirectDebitsLink.Location = New System.Drawing.Point(6, 19)
        Me.chkUseDirectDebitsLink.Name = "chkUseDirectDebitsLink"
        Me.chkUseDirectDebitsLink.Size = New System.Drawing.Size(282, 17)
        Me.chkUseDirectDebitsLink.TabIndex = 1301
        Me.chkUseDirectDebitsLink.Text = "I Use DirectDebitsLink"
        Me.chkUseDirectDebitsLink.UseVisualStyleBackColor = True
        '
        'chkUseAutoUpload
        '
        Me.chkUseAutoUpload.AutoSize = True
        Me.chkUseAutoUpload.Location = New System.Drawing.Point(6, 19)
        Me.chkUseAutoUpload.Name = "chkUseAutoUpload"
        Me.chkUseAutoUpload.Size = New System.Drawing.Size(113, 17)
        Me.chkUseAutoUpload.TabIndex = 1201
        Me.chkUseAutoUpload.Text = "I Use Auto Upload"
        Me.chkUseAutoUpload.UseVisualStyleBackColor = True
        '
        'chkUseBudgetLinkFunctions
        '
        Me.chkUseBudgetLinkFunctions.AutoSize = True
        Me.chkUseBudgetLinkFunctions.Location = New System.Drawing.Point(6, 50)
        Me.chkUseBudgetLinkFunctions.Name = "chkUseBudgetLinkFunctions"
        Me.chkUseBudgetLinkFunctions.Size = New System.Drawing.Size(157, 17)
        Me.chkUseBudgetLinkFunctions.TabIndex = 1202
        Me.chkUseBudgetLinkFunctions.Text = "I Use BudgetLink Functions"
        Me.chkUseBudgetLinkFunctions.UseVisualStyleBackColor = True
        '
        'chkUseBudgetLinkArchive
        '
        Me.chkUseBudgetLinkArchive.AutoSize = True
        Me.chkUseBudgetLinkArchive.Location = New System.Drawing.Point(6, 73)
        Me.chkUseBudgetLinkArchive.Name = "chkUseBudgetLinkArchive"
        Me.chkUseBudgetLinkArchive.Size = New System.Drawing.Size(219, 17)
        Me.chkUseBudgetLinkArchive.TabIndex = 1203
        Me.chkUseBudgetLinkArchive.Text = "I Use BudgetLink Database for Archiving"
        Me.chkUseBudgetLinkArchive.UseVisualStyleBackColor = True
        '
        'chkUsePartialGetData
        '
        Me.chkUsePartialGetData.AutoSize = True
        Me.chkUsePartialGetData.Location = New System.Drawing.Point(6, 96)
        Me.chkUsePartialGetData.Name = "chkUsePartialGetData"
        Me.chkUsePartialGetData.Size = New System.Drawing.Size(129, 17)
        Me.chkUsePartialGetData.TabIndex = 1204
        Me.chkUsePartialGetData.Text = "I Use Partial Get Data"
        Me.chkUsePartialGetData.UseVisualStyleBackColor = True
        '
        'chkUseArchiveHistory
        '
        Me.chkUseArchiveHistory.AutoSize = True
        Me.chkUseArchiveHistory.Location = New System.Drawing.Point(6, 119)
        Me.chkUseArchiveHistory.Name = "chkUseArchiveHistory"
        Me.chkUseArchiveHistory.Size = New System.Drawing.Size(183, 17)
        Me.chkUseArchiveHistory.TabIndex = 1205
        Me.chkUseArchiveHistory.Text = "I Archive History During Get Data"
        Me.chkUseArchiveHistory.UseVisualStyleBackColor = True
        '
        'chkUseGetDataConversionAlgorithm
        '
        Me.chkUseGetDataConversionAlgorithm.AutoSize = True
        Me.chkUseGetDataConversionAlgorithm.Location = New System.Drawing.Point(6, 142)
        Me.chkUseGetDataConversionAlgorithm.Name = "chkUseGetDataConversionAlgorithm"
        Me.chkUseGetDataConversionAlgorithm.Size = New System.Drawing.Size(196, 17)
        Me.chkUseGetDataConversionAlgorithm.TabIndex = 1206
        Me.chkUseGetDataConversionAlgorithm.Text = "I Use Get Data ConversionAlgorithm"
        Me.chkUseGetDataConversionAlgorithm.UseVisualStyleBackColor = True
        '
        'chkUseBudgetDataSources
        '
        Me.chkUseBudgetDataSources.AutoSize = True
        Me.chkUseBudgetDataSources.Location = New System.Drawing.Point(6, 176)
        Me.chkUseBudgetDataSources.Name = "chkUseBudgetDataSources"
        Me.chkUseBudgetDataSources.Size = New System.Drawing.Size(156, 17)
        Me.chkUseBudgetDataSources.TabIndex = 1207
        Me.chkUseBudgetDataSources.Text = "I Use Budget Data Sources"
        Me.chkUseBudgetDataSources.UseVisualStyleBackColor = True
        '
        'chkUseGetDataQueries
        '
        Me.chkUseGetDataQueries.AutoSize = True
        Me.chkUseGetDataQueries.Location = New System.Drawing.Point(6, 211)
        Me.chkUseGetDataQueries.Name = "chkUseGetDataQueries"
        Me.chkUseGetDataQueries.Size = New System.Drawing.Size(260, 17)
        Me.chkUseGetDataQueries.TabIndex = 1208
        Me.chkUseGetDataQueries.Text = "I Use GETDATA_ and REFRESHDATA_ Queries"
        Me.chkUseGetDataQueries.UseVisualStyleBackColor = True
        '
        'chkUseMYOBDeveloperKey
        '
        Me.chkUseMYOBDeveloperKey.AutoSize = True
        Me.chkUseMYOBDeveloperKey.Location = New System.Drawing.Point(6, 243)
        Me.chkUseMYOBDeveloperKey.Name = "chkUseMYOBDeveloperKey"
        Me.chkUseMYOBDeveloperKey.Size = New System.Drawing.Size(158, 17)
        Me.chkUseMYOBDeveloperKey.TabIndex = 1209
        Me.chkUseMYOBDeveloperKey.Text = "I Use MYOB Developer Key"
        Me.chkUseMYOBDeveloperKey.UseVisualStyleBackColor = True
        '
        'chkUseAdvancedDataWarehouseManagement
        '
        Me.chkUseAdvancedDataWarehouseManagement.AutoSize = True
        Me.chkUseAdvancedDataWarehouseManagement.Location = New System.Drawing.Point(6, 280)
        Me.chkUseAdvancedDataWarehouseManagement.Name = "chkUseAdvancedDataWarehouseManagement"
        Me.chkUseAdvancedDataWarehouseManagement.Size = New System.Drawing.Size(257, 17)
        Me.chkUseAdvancedDataWarehouseManagement.TabIndex = 1210
        Me.chkUseAdvancedDataWarehouseManagement.Text = "I Use Advanced Data Warehouses Management"
        Me.chkUseAdvancedDataWarehouseManagement.UseVisualStyleBackColor = True
        '
        'chkUseDataWarehousesAccess2007
        '
        Me.chkUseDataWarehousesAccess2007.AutoSize = True
        Me.chkUseDataWarehousesAccess2007.Location = New System.Drawing.Point(6, 303)
        Me.chkUseDataWarehousesAccess2007.Name = "chkUseDataWarehousesAccess2007"
        Me.chkUseDataWarehousesAccess2007.Size = New System.Drawing.Size(211, 17)
        Me.chkUseDataWarehousesAccess2007.TabIndex = 1211
        Me.chkUseDataWarehousesAccess2007.Text = "I Use Data Warehouses - Access 2007"
        Me.chkUseDataWarehousesAccess2007.UseVisualStyleBackColor = True
        '
        'chkUseDataWarehousesSQLServer
        '
        Me.chkUseDataWarehousesSQLServer.AutoSize = True
        Me.chkUseDataWarehousesSQLServer.Location = New System.Drawing.Point(6, 372)
        Me.chkUseDataWarehousesSQLServer.Name = "chkUseDataWarehousesSQLServer"
        Me.chkUseDataWarehousesSQLServer.Size = New System.Drawing.Size(204, 17)
        Me.chkUseDataWarehousesSQLServer.TabIndex = 1214
        Me.chkUseDataWarehousesSQLServer.Text = "I Use Data Warehouses - SQL Server"
        Me.chkUseDataWarehousesSQLServer.UseVisualStyleBackColor = True
        '
        'fraGetDataOptions
        '
        Me.fraGetDataOptions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraGetDataOptions.Controls.Add(Me.chkUseDataWarehousesAccess2003)
        Me.fraGetDataOptions.Controls.Add(Me.chkUseDataWarehousesMySQL)
        Me.fraGetDataOptions.Controls.Add(Me.txtDataWarehouseTableCount)
        Me.fraGetDataOptions.Controls.Add(Me.lblDataWarehouseTableCount)
        Me.fraGetDataOptions.Controls.Add(Me.txtDataWarehouseCount)
        Me.fraGetDataOptions.Controls.Add(Me.lblDataWarehouseCount)
        Me.fraGetDataOptions.Controls.Add(Me.chkUseDataWarehousesSQLServer)
        Me.fraGetDataOptions.Controls.Add(Me.chkUseDataWarehousesAccess2007)
        Me.fraGetDataOptions.Controls.Add(Me.chkUseAdvancedDataWarehouseManagement)
        Me.fraGetDataOptions.Controls.Add(Me.chkUseMYOBDeveloperKey)
        Me.fraGetDataOptions.Controls.Add(Me.chkUseGetDataQueries)
        Me.fraGetDataOptions.Controls.Add(Me.chkUseBudgetDataSources)
        Me.fraGetDataOptions.Controls.Add(Me.chkUseGetDataConversionAlgorithm)
        Me.fraGetDataOptions.Controls.Add(Me.chkUseArchiveHistory)
        Me.fraGetDataOptions.Controls.Add(Me.chkUsePartialGetData)
        Me.fraGetDataOptions.Controls.Add(Me.chkUseBudgetLinkArchive)
        Me.fraGetDataOptions.Controls.Add(Me.chkUseBudgetLinkFunctions)
        Me.fraGetDataOptions.Controls.Add(Me.chkUseAutoUpload)
        Me.fraGetDataOptions.Location = New System.Drawing.Point(224, 1)
        Me.fraGetDataOptions.Name = "fraGetDataOptions"
        Me.fraGetDataOptions.Size = New System.Drawing.Size(478, 461)
        Me.fraGetDataOptions.TabIndex = 1200
        Me.fraGetDataOptions.TabStop = False
        Me.fraGetDataOptions.Text = "Get Data"
        Me.fraGetDataOptions.Visible = False
        '
        'chkUseDataWarehousesAccess2003
        '
        Me.chkUseDataWarehousesAccess2003.AutoSize = True
        Me.chkUseDataWarehousesAccess2003.Location = New System.Drawing.Point(6, 326)
        Me.chkUseDataWarehousesAccess2003.Name = "chkUseDataWarehousesAccess2003"
        Me.chkUseDataWarehousesAccess2003.Size = New System.Drawing.Size(211, 17)
        Me.chkUseDataWarehousesAccess2003.TabIndex = 1212
        Me.chkUseDataWarehousesAccess2003.Text = "I Use Data Warehouses - Access 2003"
        Me.chkUseDataWarehousesAccess2003.UseVisualStyleBackColor = True
        '
        'chkUseDataWarehousesMySQL
        '
        Me.chkUseDataWarehousesMySQL.AutoSize = True
        Me.chkUseDataWarehousesMySQL.Location = New System.Drawing.Point(6, 349)
        Me.chkUseDataWarehousesMySQL.Name = "chkUseDataWarehousesMySQL"
        Me.chkUseDataWarehousesMySQL.Size = New System.Drawing.Size(184, 17)
        Me.chkUseDataWarehousesMySQL.TabIndex = 1213
        Me.chkUseDataWarehousesMySQL.Text = "I Use Data Warehouses - MySQL"
        Me.chkUseDataWarehousesMySQL.UseVisualStyleBackColor = True
        '
        'txtDataWarehouseTableCount
        '
        Me.txtDataWarehouseTableCount.Location = New System.Drawing.Point(159, 418)
        Me.txtDataWarehouseTableCount.MinimumSize = New System.Drawing.Size(75, 20)
        Me.txtDataWarehouseTableCount.Name = "txtDataWarehouseTableCount"
        Me.txtDataWarehouseTableCount.Size = New System.Drawing.Size(75, 20)
        Me.txtDataWarehouseTableCount.TabIndex = 1218
        '
        'lblDataWarehouseTableCount
        '
        Me.lblDataWarehouseTableCount.Location = New System.Drawing.Point(6, 418)
        Me.lblDataWarehouseTableCount.Name = "lblDataWarehouseTableCount"
        Me.lblDataWarehouseTableCount.Size = New System.Drawing.Size(146, 20)
        Me.lblDataWarehouseTableCount.TabIndex = 1217
        Me.lblDataWarehouseTableCount.Text = "Data warehouse Table Count"
        Me.lblDataWarehouseTableCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDataWarehouseCount
        '
        Me.txtDataWarehouseCount.Location = New System.Drawing.Point(159, 392)
        Me.txtDataWarehouseCount.MinimumSize = New System.Drawing.Size(75, 20)
        Me.txtDataWarehouseCount.Name = "txtDataWarehouseCount"
        Me.txtDataWarehouseCount.Size = New System.Drawing.Size(75, 20)
        Me.txtDataWarehouseCount.TabIndex = 1216
        '
        'lblDataWarehouseCount
        '
        Me.lblDataWarehouseCount.Location = New System.Drawing.Point(6, 392)
        Me.lblDataWarehouseCount.Name = "lblDataWarehouseCount"
        Me.lblDataWarehouseCount.Size = New System.Drawing.Size(146, 20)
        Me.lblDataWarehouseCount.TabIndex = 1215
        Me.lblDataWarehouseCount.Text = "Data Warehouse Count"
        Me.lblDataWarehouseCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fraMiscellaneousOptions
        '
        Me.fraMiscellaneousOptions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraMiscellaneousOptions.Controls.Add(Me.chkUseWriteToMYOB)
        Me.fraMiscellaneousOptions.Controls.Add(Me.chkUseWorksheetSets)
        Me.fraMiscellaneousOptions.Controls.Add(Me.chkUseSystemDataValidationLists)
        Me.fraMiscellaneousOptions.Controls.Add(Me.chkUseSubtotals)
        Me.fraMiscellaneousOptions.Controls.Add(Me.chkUseStyles)
        Me.fraMiscellaneousOptions.Controls.Add(Me.chkUseSendKeys)
        Me.fraMiscellaneousOptions.Controls.Add(Me.chkUseSecurity)
        Me.fraMiscellaneousOptions.Controls.Add(Me.chkUseMultiCurrencyReporting)
        Me.fraMiscellaneousOptions.Controls.Add(Me.chkUseForecastModule)
        Me.fraMiscellaneousOptions.Controls.Add(Me.chkUseEmployeeGroups)
        Me.fraMiscellaneousOptions.Controls.Add(Me.chkUseDrilldown)
        Me.fraMiscellaneousOptions.Controls.Add(Me.chkUseCustomiseReports)
        Me.fraMiscellaneousOptions.Controls.Add(Me.chkUseComments)
        Me.fraMiscellaneousOptions.Controls.Add(Me.chkUseAdvancedVersions)
        Me.fraMiscellaneousOptions.Controls.Add(Me.chkUseAdvancedReports)
        Me.fraMiscellaneousOptions.Controls.Add(Me.chkUseAdvancedFilters)
        Me.fraMiscellaneousOptions.Location = New System.Drawing.Point(224, 1)
        Me.fraMiscellaneousOptions.Name = "fraMiscellaneousOptions"
        Me.fraMiscellaneousOptions.Size = New System.Drawing.Size(478, 461)
        Me.fraMiscellaneousOptions.TabIndex = 200
        Me.fraMiscellaneousOptions.TabStop = False
        Me.fraMiscellaneousOptions.Text = "Miscellaneous"
        Me.fraMiscellaneousOptions.Visible = False
        '
        'chkUseWriteToMYOB
        '
        Me.chkUseWriteToMYOB.AutoSize = True
        Me.chkUseWriteToMYOB.Location = New System.Drawing.Point(6, 364)
        Me.chkUseWriteToMYOB.Name = "chkUseWriteToMYOB"
        Me.chkUseWriteToMYOB.Size = New System.Drawing.Size(125, 17)
        Me.chkUseWriteToMYOB.TabIndex = 218
        Me.chkUseWriteToMYOB.Text = "I Use Write to MYOB"
        Me.chkUseWriteToMYOB.UseVisualStyleBackColor = True
        '
        'chkUseWorksheetSets
        '
        Me.chkUseWorksheetSets.AutoSize = True
        Me.chkUseWorksheetSets.Location = New System.Drawing.Point(6, 341)
        Me.chkUseWorksheetSets.Name = "chkUseWorksheetSets"
        Me.chkUseWorksheetSets.Size = New System.Drawing.Size(130, 17)
        Me.chkUseWorksheetSets.TabIndex = 217
        Me.chkUseWorksheetSets.Text = "I Use Worksheet Sets"
        Me.chkUseWorksheetSets.UseVisualStyleBackColor = True
        '
        'chkUseSystemDataValidationLists
        '
        Me.chkUseSystemDataValidationLists.AutoSize = True
        Me.chkUseSystemDataValidationLists.Location = New System.Drawing.Point(6, 318)
        Me.chkUseSystemDataValidationLists.Name = "chkUseSystemDataValidationLists"
        Me.chkUseSystemDataValidationLists.Size = New System.Drawing.Size(187, 17)
        Me.chkUseSystemDataValidationLists.TabIndex = 216
        Me.chkUseSystemDataValidationLists.Text = "I Use System Data Validation Lists"
        Me.chkUseSystemDataValidationLists.UseVisualStyleBackColor = True
        '
        'chkUseSubtotals
        '
        Me.chkUseSubtotals.AutoSize = True
        Me.chkUseSubtotals.Location = New System.Drawing.Point(6, 295)
        Me.chkUseSubtotals.Name = "chkUseSubtotals"
        Me.chkUseSubtotals.Size = New System.Drawing.Size(98, 17)
        Me.chkUseSubtotals.TabIndex = 215
        Me.chkUseSubtotals.Text = "I Use Subtotals"
        Me.chkUseSubtotals.UseVisualStyleBackColor = True
        '
        'chkUseStyles
        '
        Me.chkUseStyles.AutoSize = True
        Me.chkUseStyles.Location = New System.Drawing.Point(6, 272)
        Me.chkUseStyles.Name = "chkUseStyles"
        Me.chkUseStyles.Size = New System.Drawing.Size(82, 17)
        Me.chkUseStyles.TabIndex = 214
        Me.chkUseStyles.Text = "I Use Styles"
        Me.chkUseStyles.UseVisualStyleBackColor = True
        '
        'chkUseSendKeys
        '
        Me.chkUseSendKeys.AutoSize = True
        Me.chkUseSendKeys.Location = New System.Drawing.Point(6, 249)
        Me.chkUseSendKeys.Name = "chkUseSendKeys"
        Me.chkUseSendKeys.Size = New System.Drawing.Size(105, 17)
        Me.chkUseSendKeys.TabIndex = 213
        Me.chkUseSendKeys.Text = "I Use Send Keys"
        Me.chkUseSendKeys.UseVisualStyleBackColor = True
        '
        'chkUseSecurity
        '
        Me.chkUseSecurity.AutoSize = True
        Me.chkUseSecurity.Location = New System.Drawing.Point(6, 226)
        Me.chkUseSecurity.Name = "chkUseSecurity"
        Me.chkUseSecurity.Size = New System.Drawing.Size(92, 17)
        Me.chkUseSecurity.TabIndex = 212
        Me.chkUseSecurity.Text = "I Use Security"
        Me.chkUseSecurity.UseVisualStyleBackColor = True
        '
        'chkUseMultiCurrencyReporting
        '
        Me.chkUseMultiCurrencyReporting.AutoSize = True
        Me.chkUseMultiCurrencyReporting.Location = New System.Drawing.Point(6, 203)
        Me.chkUseMultiCurrencyReporting.Name = "chkUseMultiCurrencyReporting"
        Me.chkUseMultiCurrencyReporting.Size = New System.Drawing.Size(121, 17)
        Me.chkUseMultiCurrencyReporting.TabIndex = 210
        Me.chkUseMultiCurrencyReporting.Text = "I Use Multi Currency"
        Me.chkUseMultiCurrencyReporting.UseVisualStyleBackColor = True
        '
        'chkUseForecastModule
        '
        Me.chkUseForecastModule.AutoSize = True
        Me.chkUseForecastModule.Location = New System.Drawing.Point(6, 180)
        Me.chkUseForecastModule.Name = "chkUseForecastModule"
        Me.chkUseForecastModule.Size = New System.Drawing.Size(133, 17)
        Me.chkUseForecastModule.TabIndex = 209
        Me.chkUseForecastModule.Text = "I Use Forecast Module"
        Me.chkUseForecastModule.UseVisualStyleBackColor = True
        '
        'chkUseEmployeeGroups
        '
        Me.chkUseEmployeeGroups.AutoSize = True
        Me.chkUseEmployeeGroups.Location = New System.Drawing.Point(6, 157)
        Me.chkUseEmployeeGroups.Name = "chkUseEmployeeGroups"
        Me.chkUseEmployeeGroups.Size = New System.Drawing.Size(137, 17)
        Me.chkUseEmployeeGroups.TabIndex = 208
        Me.chkUseEmployeeGroups.Text = "I Use Employee Groups"
        Me.chkUseEmployeeGroups.UseVisualStyleBackColor = True
        '
        'chkUseDrilldown
        '
        Me.chkUseDrilldown.AutoSize = True
        Me.chkUseDrilldown.Location = New System.Drawing.Point(6, 134)
        Me.chkUseDrilldown.Name = "chkUseDrilldown"
        Me.chkUseDrilldown.Size = New System.Drawing.Size(97, 17)
        Me.chkUseDrilldown.TabIndex = 206
        Me.chkUseDrilldown.Text = "I Use Drilldown"
        Me.chkUseDrilldown.UseVisualStyleBackColor = True
        '
        'chkUseCustomiseReports
        '
        Me.chkUseCustomiseReports.AutoSize = True
        Me.chkUseCustomiseReports.Location = New System.Drawing.Point(6, 111)
        Me.chkUseCustomiseReports.Name = "chkUseCustomiseReports"
        Me.chkUseCustomiseReports.Size = New System.Drawing.Size(142, 17)
        Me.chkUseCustomiseReports.TabIndex = 205
        Me.chkUseCustomiseReports.Text = "I Use Customise Reports"
        Me.chkUseCustomiseReports.UseVisualStyleBackColor = True
        '
        'chkUseComments
        '
        Me.chkUseComments.AutoSize = True
        Me.chkUseComments.Location = New System.Drawing.Point(6, 88)
        Me.chkUseComments.Name = "chkUseComments"
        Me.chkUseComments.Size = New System.Drawing.Size(103, 17)
        Me.chkUseComments.TabIndex = 204
        Me.chkUseComments.Text = "I Use Comments"
        Me.chkUseComments.UseVisualStyleBackColor = True
        '
        'chkUseAdvancedVersions
        '
        Me.chkUseAdvancedVersions.AutoSize = True
        Me.chkUseAdvancedVersions.Location = New System.Drawing.Point(6, 65)
        Me.chkUseAdvancedVersions.Name = "chkUseAdvancedVersions"
        Me.chkUseAdvancedVersions.Size = New System.Drawing.Size(146, 17)
        Me.chkUseAdvancedVersions.TabIndex = 203
        Me.chkUseAdvancedVersions.Text = "I Use Advanced Versions"
        Me.chkUseAdvancedVersions.UseVisualStyleBackColor = True
        '
        'chkUseAdvancedReports
        '
        Me.chkUseAdvancedReports.AutoSize = True
        Me.chkUseAdvancedReports.Location = New System.Drawing.Point(6, 42)
        Me.chkUseAdvancedReports.Name = "chkUseAdvancedReports"
        Me.chkUseAdvancedReports.Size = New System.Drawing.Size(143, 17)
        Me.chkUseAdvancedReports.TabIndex = 202
        Me.chkUseAdvancedReports.Text = "I Use Advanced Reports"
        Me.chkUseAdvancedReports.UseVisualStyleBackColor = True
        '
        'chkUseAdvancedFilters
        '
        Me.chkUseAdvancedFilters.AutoSize = True
        Me.chkUseAdvancedFilters.Location = New System.Drawing.Point(6, 19)
        Me.chkUseAdvancedFilters.Name = "chkUseAdvancedFilters"
        Me.chkUseAdvancedFilters.Size = New System.Drawing.Size(133, 17)
        Me.chkUseAdvancedFilters.TabIndex = 201
        Me.chkUseAdvancedFilters.Text = "I Use Advanced Filters"
        Me.chkUseAdvancedFilters.UseVisualStyleBackColor = True
        '
        'fraJobOptions
        '
        Me.fraJobOptions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraJobOptions.Controls.Add(Me.chkIncludeJobManagersAsJobs)
        Me.fraJobOptions.Controls.Add(Me.chkIncludeJobContactsAsJobs)
        Me.fraJobOptions.Controls.Add(Me.chkUseAdvancedJobFilters)
        Me.fraJobOptions.Controls.Add(Me.chkUseNoJob)
        Me.fraJobOptions.Controls.Add(Me.chkUseConsolidatedJob)
        Me.fraJobOptions.Controls.Add(Me.chkUseJobSets)
        Me.fraJobOptions.Controls.Add(Me.chkUseJobHeaders)
        Me.fraJobOptions.Controls.Add(Me.chkUseJobGroups)
        Me.fraJobOptions.Controls.Add(Me.chkUseMetaDataJobsList2)
        Me.fraJobOptions.Location = New System.Drawing.Point(224, 1)
        Me.fraJobOptions.Name = "fraJobOptions"
        Me.fraJobOptions.Size = New System.Drawing.Size(478, 461)
        Me.fraJobOptions.TabIndex = 600
        Me.fraJobOptions.TabStop = False
        Me.fraJobOptions.Text = "Jobs"
        Me.fraJobOptions.Visible = False
        '
        'chkIncludeJobManagersAsJobs
        '
        Me.chkIncludeJobManagersAsJobs.AutoSize = True
        Me.chkIncludeJobManagersAsJobs.Location = New System.Drawing.Point(6, 234)
        Me.chkIncludeJobManagersAsJobs.Name = "chkIncludeJobManagersAsJobs"
        Me.chkIncludeJobManagersAsJobs.Size = New System.Drawing.Size(170, 17)
        Me.chkIncludeJobManagersAsJobs.TabIndex = 609
        Me.chkIncludeJobManagersAsJobs.Text = "Include Job Managers as Jobs"
        Me.chkIncludeJobManagersAsJobs.UseVisualStyleBackColor = True
        '
        'chkIncludeJobContactsAsJobs
        '
        Me.chkIncludeJobContactsAsJobs.AutoSize = True
        Me.chkIncludeJobContactsAsJobs.Location = New System.Drawing.Point(6, 211)
        Me.chkIncludeJobContactsAsJobs.Name = "chkIncludeJobContactsAsJobs"
        Me.chkIncludeJobContactsAsJobs.Size = New System.Drawing.Size(165, 17)
        Me.chkIncludeJobContactsAsJobs.TabIndex = 608
        Me.chkIncludeJobContactsAsJobs.Text = "Include Job Contacts as Jobs"
        Me.chkIncludeJobContactsAsJobs.UseVisualStyleBackColor = True
        '
        'chkUseAdvancedJobFilters
        '
        Me.chkUseAdvancedJobFilters.AutoSize = True
        Me.chkUseAdvancedJobFilters.Location = New System.Drawing.Point(6, 176)
        Me.chkUseAdvancedJobFilters.Name = "chkUseAdvancedJobFilters"
        Me.chkUseAdvancedJobFilters.Size = New System.Drawing.Size(153, 17)
        Me.chkUseAdvancedJobFilters.TabIndex = 607
        Me.chkUseAdvancedJobFilters.Text = "I Use Advanced Job Filters"
        Me.chkUseAdvancedJobFilters.UseVisualStyleBackColor = True
        '
        'chkUseNoJob
        '
        Me.chkUseNoJob.AutoSize = True
        Me.chkUseNoJob.Location = New System.Drawing.Point(6, 142)
        Me.chkUseNoJob.Name = "chkUseNoJob"
        Me.chkUseNoJob.Size = New System.Drawing.Size(88, 17)
        Me.chkUseNoJob.TabIndex = 606
        Me.chkUseNoJob.Text = "I Use No Job"
        Me.chkUseNoJob.UseVisualStyleBackColor = True
        '
        'chkUseConsolidatedJob
        '
        Me.chkUseConsolidatedJob.AutoSize = True
        Me.chkUseConsolidatedJob.Location = New System.Drawing.Point(6, 119)
        Me.chkUseConsolidatedJob.Name = "chkUseConsolidatedJob"
        Me.chkUseConsolidatedJob.Size = New System.Drawing.Size(135, 17)
        Me.chkUseConsolidatedJob.TabIndex = 605
        Me.chkUseConsolidatedJob.Text = "I Use Consolidated Job"
        Me.chkUseConsolidatedJob.UseVisualStyleBackColor = True
        '
        'chkUseJobSets
        '
        Me.chkUseJobSets.AutoSize = True
        Me.chkUseJobSets.Location = New System.Drawing.Point(6, 88)
        Me.chkUseJobSets.Name = "chkUseJobSets"
        Me.chkUseJobSets.Size = New System.Drawing.Size(95, 17)
        Me.chkUseJobSets.TabIndex = 604
        Me.chkUseJobSets.Text = "I Use Job Sets"
        Me.chkUseJobSets.UseVisualStyleBackColor = True
        '
        'chkUseJobHeaders
        '
        Me.chkUseJobHeaders.AutoSize = True
        Me.chkUseJobHeaders.Location = New System.Drawing.Point(6, 65)
        Me.chkUseJobHeaders.Name = "chkUseJobHeaders"
        Me.chkUseJobHeaders.Size = New System.Drawing.Size(114, 17)
        Me.chkUseJobHeaders.TabIndex = 603
        Me.chkUseJobHeaders.Text = "I Use Job Headers"
        Me.chkUseJobHeaders.UseVisualStyleBackColor = True
        '
        'chkUseJobGroups
        '
        Me.chkUseJobGroups.AutoSize = True
        Me.chkUseJobGroups.Location = New System.Drawing.Point(6, 42)
        Me.chkUseJobGroups.Name = "chkUseJobGroups"
        Me.chkUseJobGroups.Size = New System.Drawing.Size(108, 17)
        Me.chkUseJobGroups.TabIndex = 602
        Me.chkUseJobGroups.Text = "I Use Job Groups"
        Me.chkUseJobGroups.UseVisualStyleBackColor = True
        '
        'chkUseMetaDataJobsList2
        '
        Me.chkUseMetaDataJobsList2.AutoSize = True
        Me.chkUseMetaDataJobsList2.Location = New System.Drawing.Point(6, 19)
        Me.chkUseMetaDataJobsList2.Name = "chkUseMetaDataJobsList2"
        Me.chkUseMetaDataJobsList2.Size = New System.Drawing.Size(76, 17)
        Me.chkUseMetaDataJobsList2.TabIndex = 601
        Me.chkUseMetaDataJobsList2.Text = "I Use Jobs"
        Me.chkUseMetaDataJobsList2.UseVisualStyleBackColor = True
        '
        'fraMetaDataOptions
        '
        Me.fraMetaDataOptions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraMetaDataOptions.Controls.Add(Me.chkUseMetaDataYearsList)
        Me.fraMetaDataOptions.Controls.Add(Me.chkUseMetaDataTaxCodesList)
        Me.fraMetaDataOptions.Controls.Add(Me.chkUseMetaDataSuppliersList)
        Me.fraMetaDataOptions.Controls.Add(Me.chkUseMetaDataPeriodsList)
        Me.fraMetaDataOptions.Controls.Add(Me.chkUseMetaDataPayrollCategoriesList)
        Me.fraMetaDataOptions.Controls.Add(Me.chkUseMetaDataJobsList)
        Me.fraMetaDataOptions.Controls.Add(Me.chkUseMetaDataItemsList)
        Me.fraMetaDataOptions.Controls.Add(Me.chkUseMetaDataEmployeesList)
        Me.fraMetaDataOptions.Controls.Add(Me.chkUseMetaDataCustomersList)
        Me.fraMetaDataOptions.Controls.Add(Me.chkUseMetaDataCostCentresList)
        Me.fraMetaDataOptions.Controls.Add(Me.chkUseMetaDataCardsList)
        Me.fraMetaDataOptions.Controls.Add(Me.chkUseMetaDataActivitiesList)
        Me.fraMetaDataOptions.Controls.Add(Me.chkUseMetaDataAccountsList)
        Me.fraMetaDataOptions.Location = New System.Drawing.Point(224, 1)
        Me.fraMetaDataOptions.Name = "fraMetaDataOptions"
        Me.fraMetaDataOptions.Size = New System.Drawing.Size(478, 461)
        Me.fraMetaDataOptions.TabIndex = 500
        Me.fraMetaDataOptions.TabStop = False
        Me.fraMetaDataOptions.Text = "Meta Data"
        Me.fraMetaDataOptions.Visible = False
        '
        'chkUseMetaDataYearsList
        '
        Me.chkUseMetaDataYearsList.AutoSize = True
        Me.chkUseMetaDataYearsList.Location = New System.Drawing.Point(6, 295)
        Me.chkUseMetaDataYearsList.Name = "chkUseMetaDataYearsList"
        Me.chkUseMetaDataYearsList.Size = New System.Drawing.Size(100, 17)
        Me.chkUseMetaDataYearsList.TabIndex = 513
        Me.chkUseMetaDataYearsList.Text = "I Use Years List"
        Me.chkUseMetaDataYearsList.UseVisualStyleBackColor = True
        '
        'chkUseMetaDataTaxCodesList
        '
        Me.chkUseMetaDataTaxCodesList.AutoSize = True
        Me.chkUseMetaDataTaxCodesList.Location = New System.Drawing.Point(6, 272)
        Me.chkUseMetaDataTaxCodesList.Name = "chkUseMetaDataTaxCodesList"
        Me.chkUseMetaDataTaxCodesList.Size = New System.Drawing.Size(124, 17)
        Me.chkUseMetaDataTaxCodesList.TabIndex = 512
        Me.chkUseMetaDataTaxCodesList.Text = "I Use Tax Codes List"
        Me.chkUseMetaDataTaxCodesList.UseVisualStyleBackColor = True
        '
        'chkUseMetaDataSuppliersList
        '
        Me.chkUseMetaDataSuppliersList.AutoSize = True
        Me.chkUseMetaDataSuppliersList.Location = New System.Drawing.Point(6, 249)
        Me.chkUseMetaDataSuppliersList.Name = "chkUseMetaDataSuppliersList"
        Me.chkUseMetaDataSuppliersList.Size = New System.Drawing.Size(116, 17)
        Me.chkUseMetaDataSuppliersList.TabIndex = 511
        Me.chkUseMetaDataSuppliersList.Text = "I Use Suppliers List"
        Me.chkUseMetaDataSuppliersList.UseVisualStyleBackColor = True
        '
        'chkUseMetaDataPeriodsList
        '
        Me.chkUseMetaDataPeriodsList.AutoSize = True
        Me.chkUseMetaDataPeriodsList.Location = New System.Drawing.Point(6, 226)
        Me.chkUseMetaDataPeriodsList.Name = "chkUseMetaDataPeriodsList"
        Me.chkUseMetaDataPeriodsList.Size = New System.Drawing.Size(108, 17)
        Me.chkUseMetaDataPeriodsList.TabIndex = 510
        Me.chkUseMetaDataPeriodsList.Text = "I Use Periods List"
        Me.chkUseMetaDataPeriodsList.UseVisualStyleBackColor = True
        '
        'chkUseMetaDataPayrollCategoriesList
        '
        Me.chkUseMetaDataPayrollCategoriesList.AutoSize = True
        Me.chkUseMetaDataPayrollCategoriesList.Location = New System.Drawing.Point(6, 203)
        Me.chkUseMetaDataPayrollCategoriesList.Name = "chkUseMetaDataPayrollCategoriesList"
        Me.chkUseMetaDataPayrollCategoriesList.Size = New System.Drawing.Size(157, 17)
        Me.chkUseMetaDataPayrollCategoriesList.TabIndex = 509
        Me.chkUseMetaDataPayrollCategoriesList.Text = "I Use Payroll Categories List"
        Me.chkUseMetaDataPayrollCategoriesList.UseVisualStyleBackColor = True
        '
        'chkUseMetaDataJobsList
        '
        Me.chkUseMetaDataJobsList.AutoSize = True
        Me.chkUseMetaDataJobsList.Location = New System.Drawing.Point(6, 180)
        Me.chkUseMetaDataJobsList.Name = "chkUseMetaDataJobsList"
        Me.chkUseMetaDataJobsList.Size = New System.Drawing.Size(95, 17)
        Me.chkUseMetaDataJobsList.TabIndex = 508
        Me.chkUseMetaDataJobsList.Text = "I Use Jobs List"
        Me.chkUseMetaDataJobsList.UseVisualStyleBackColor = True
        '
        'chkUseMetaDataItemsList
        '
        Me.chkUseMetaDataItemsList.AutoSize = True
        Me.chkUseMetaDataItemsList.Location = New System.Drawing.Point(6, 157)
        Me.chkUseMetaDataItemsList.Name = "chkUseMetaDataItemsList"
        Me.chkUseMetaDataItemsList.Size = New System.Drawing.Size(98, 17)
        Me.chkUseMetaDataItemsList.TabIndex = 507
        Me.chkUseMetaDataItemsList.Text = "I Use Items List"
        Me.chkUseMetaDataItemsList.UseVisualStyleBackColor = True
        '
        'chkUseMetaDataEmployeesList
        '
        Me.chkUseMetaDataEmployeesList.AutoSize = True
        Me.chkUseMetaDataEmployeesList.Location = New System.Drawing.Point(6, 134)
        Me.chkUseMetaDataEmployeesList.Name = "chkUseMetaDataEmployeesList"
        Me.chkUseMetaDataEmployeesList.Size = New System.Drawing.Size(124, 17)
        Me.chkUseMetaDataEmployeesList.TabIndex = 506
        Me.chkUseMetaDataEmployeesList.Text = "I Use Employees List"
        Me.chkUseMetaDataEmployeesList.UseVisualStyleBackColor = True
        '
        'chkUseMetaDataCustomersList
        '
        Me.chkUseMetaDataCustomersList.AutoSize = True
        Me.chkUseMetaDataCustomersList.Location = New System.Drawing.Point(6, 111)
        Me.chkUseMetaDataCustomersList.Name = "chkUseMetaDataCustomersList"
        Me.chkUseMetaDataCustomersList.Size = New System.Drawing.Size(122, 17)
        Me.chkUseMetaDataCustomersList.TabIndex = 505
        Me.chkUseMetaDataCustomersList.Text = "I Use Customers List"
        Me.chkUseMetaDataCustomersList.UseVisualStyleBackColor = True
        '
        'chkUseMetaDataCostCentresList
        '
        Me.chkUseMetaDataCostCentresList.AutoSize = True
        Me.chkUseMetaDataCostCentresList.Location = New System.Drawing.Point(6, 88)
        Me.chkUseMetaDataCostCentresList.Name = "chkUseMetaDataCostCentresList"
        Me.chkUseMetaDataCostCentresList.Size = New System.Drawing.Size(133, 17)
        Me.chkUseMetaDataCostCentresList.TabIndex = 504
        Me.chkUseMetaDataCostCentresList.Text = "I Use Cost Centres List"
        Me.chkUseMetaDataCostCentresList.UseVisualStyleBackColor = True
        '
        'chkUseMetaDataCardsList
        '
        Me.chkUseMetaDataCardsList.AutoSize = True
        Me.chkUseMetaDataCardsList.Location = New System.Drawing.Point(6, 65)
        Me.chkUseMetaDataCardsList.Name = "chkUseMetaDataCardsList"
        Me.chkUseMetaDataCardsList.Size = New System.Drawing.Size(100, 17)
        Me.chkUseMetaDataCardsList.TabIndex = 503
        Me.chkUseMetaDataCardsList.Text = "I Use Cards List"
        Me.chkUseMetaDataCardsList.UseVisualStyleBackColor = True
        '
        'chkUseMetaDataActivitiesList
        '
        Me.chkUseMetaDataActivitiesList.AutoSize = True
        Me.chkUseMetaDataActivitiesList.Location = New System.Drawing.Point(6, 42)
        Me.chkUseMetaDataActivitiesList.Name = "chkUseMetaDataActivitiesList"
        Me.chkUseMetaDataActivitiesList.Size = New System.Drawing.Size(115, 17)
        Me.chkUseMetaDataActivitiesList.TabIndex = 502
        Me.chkUseMetaDataActivitiesList.Text = "I Use Activities List"
        Me.chkUseMetaDataActivitiesList.UseVisualStyleBackColor = True
        '
        'chkUseMetaDataAccountsList
        '
        Me.chkUseMetaDataAccountsList.AutoSize = True
        Me.chkUseMetaDataAccountsList.Location = New System.Drawing.Point(6, 19)
        Me.chkUseMetaDataAccountsList.Name = "chkUseMetaDataAccountsList"
        Me.chkUseMetaDataAccountsList.Size = New System.Drawing.Size(118, 17)
        Me.chkUseMetaDataAccountsList.TabIndex = 501
        Me.chkUseMetaDataAccountsList.Text = "I Use Accounts List"
        Me.chkUseMetaDataAccountsList.UseVisualStyleBackColor = True
        '
        'fraCostCentreOptions
        '
        Me.fraCostCentreOptions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraCostCentreOptions.Controls.Add(Me.chkUseNoCostCentre)
        Me.fraCostCentreOptions.Controls.Add(Me.chkUseConsolidatedCostCentre)
        Me.fraCostCentreOptions.Controls.Add(Me.chkUseMetaDataCostCentresList2)
        Me.fraCostCentreOptions.Location = New System.Drawing.Point(224, 1)
        Me.fraCostCentreOptions.Name = "fraCostCentreOptions"
        Me.fraCostCentreOptions.Size = New System.Drawing.Size(478, 461)
        Me.fraCostCentreOptions.TabIndex = 400
        Me.fraCostCentreOptions.TabStop = False
        Me.fraCostCentreOptions.Text = "Cost Centres"
        Me.fraCostCentreOptions.Visible = False
        '
        'chkUseNoCostCentre
        '
        Me.chkUseNoCostCentre.AutoSize = True
        Me.chkUseNoCostCentre.Location = New System.Drawing.Point(6, 73)
        Me.chkUseNoCostCentre.Name = "chkUseNoCostCentre"
        Me.chkUseNoCostCentre.Size = New System.Drawing.Size(126, 17)
        Me.chkUseNoCostCentre.TabIndex = 403
        Me.chkUseNoCostCentre.Text = "I Use No Cost Centre"
        Me.chkUseNoCostCentre.UseVisualStyleBackColor = True
        '
        'chkUseConsolidatedCostCentre
        '
        Me.chkUseConsolidatedCostCentre.AutoSize = True
        Me.chkUseConsolidatedCostCentre.Location = New System.Drawing.Point(6, 50)
        Me.chkUseConsolidatedCostCentre.Name = "chkUseConsolidatedCostCentre"
        Me.chkUseConsolidatedCostCentre.Size = New System.Drawing.Size(173, 17)
        Me.chkUseConsolidatedCostCentre.TabIndex = 402
        Me.chkUseConsolidatedCostCentre.Text = "I Use Consolidated Cost Centre"
        Me.chkUseConsolidatedCostCentre.UseVisualStyleBackColor = True
        '
        'chkUseMetaDataCostCentresList2
        '
        Me.chkUseMetaDataCostCentresList2.AutoSize = True
        Me.chkUseMetaDataCostCentresList2.Location = New System.Drawing.Point(6, 19)
        Me.chkUseMetaDataCostCentresList2.Name = "chkUseMetaDataCostCentresList2"
        Me.chkUseMetaDataCostCentresList2.Size = New System.Drawing.Size(114, 17)
        Me.chkUseMetaDataCostCentresList2.TabIndex = 401
        Me.chkUseMetaDataCostCentresList2.Text = "I Use Cost Centres"
        Me.chkUseMetaDataCostCentresList2.UseVisualStyleBackColor = True
        '
        'fraCashFlowOptions
        '
        Me.fraCashFlowOptions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraCashFlowOptions.Controls.Add(Me.chkUseCashFlowAdvanced)
        Me.fraCashFlowOptions.Controls.Add(Me.chkUseCashFlowBasic)
        Me.fraCashFlowOptions.Location = New System.Drawing.Point(224, 1)
        Me.fraCashFlowOptions.Name = "fraCashFlowOptions"
        Me.fraCashFlowOptions.Size = New System.Drawing.Size(478, 461)
        Me.fraCashFlowOptions.TabIndex = 100
        Me.fraCashFlowOptions.TabStop = False
        Me.fraCashFlowOptions.Text = "Cash Flow"
        Me.fraCashFlowOptions.Visible = False
        '
        'chkUseCashFlowAdvanced
        '
        Me.chkUseCashFlowAdvanced.AutoSize = True
        Me.chkUseCashFlowAdvanced.Location = New System.Drawing.Point(6, 42)
        Me.chkUseCashFlowAdvanced.Name = "chkUseCashFlowAdvanced"
        Me.chkUseCashFlowAdvanced.Size = New System.Drawing.Size(161, 17)
        Me.chkUseCashFlowAdvanced.TabIndex = 102
        Me.chkUseCashFlowAdvanced.Text = "I Use Cash Flow (Advanced)"
        Me.chkUseCashFlowAdvanced.UseVisualStyleBackColor = True
        '
        'chkUseCashFlowBasic
        '
        Me.chkUseCashFlowBasic.AutoSize = True
        Me.chkUseCashFlowBasic.Location = New System.Drawing.Point(6, 19)
        Me.chkUseCashFlowBasic.Name = "chkUseCashFlowBasic"
        Me.chkUseCashFlowBasic.Size = New System.Drawing.Size(138, 17)
        Me.chkUseCashFlowBasic.TabIndex = 101
        Me.chkUseCashFlowBasic.Text = "I Use Cash Flow (Basic)"
        Me.chkUseCashFlowBasic.UseVisualStyleBackColor = True
        '
        'fraPublishOptions
        '
        Me.fraPublishOptions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraPublishOptions.Controls.Add(Me.chkUsePublishScripts)
        Me.fraPublishOptions.Controls.Add(Me.chkUsePublishAdvanced)
        Me.fraPublishOptions.Controls.Add(Me.chkUsePublishBasic)
        Me.fraPublishOptions.Location = New System.Drawing.Point(224, 1)
        Me.fraPublishOptions.Name = "fraPublishOptions"
        Me.fraPublishOptions.Size = New System.Drawing.Size(478, 461)
        Me.fraPublishOptions.TabIndex = 300
        Me.fraPublishOptions.TabStop = False
        Me.fraPublishOptions.Text = "Publish"
        Me.fraPublishOptions.Visible = False
        '
        'chkUsePublishScripts
        '
        Me.chkUsePublishScripts.AutoSize = True
        Me.chkUsePublishScripts.Location = New System.Drawing.Point(6, 73)
        Me.chkUsePublishScripts.Name = "chkUsePublishScripts"
        Me.chkUsePublishScripts.Size = New System.Drawing.Size(123, 17)
        Me.chkUsePublishScripts.TabIndex = 303
        Me.chkUsePublishScripts.Text = "I Use Publish Scripts"
        Me.chkUsePublishScripts.UseVisualStyleBackColor = True
        '
        'chkUsePublishAdvanced
        '
        Me.chkUsePublishAdvanced.AutoSize = True
        Me.chkUsePublishAdvanced.Location = New System.Drawing.Point(6, 42)
        Me.chkUsePublishAdvanced.Name = "chkUsePublishAdvanced"
        Me.chkUsePublishAdvanced.Size = New System.Drawing.Size(146, 17)
        Me.chkUsePublishAdvanced.TabIndex = 302
        Me.chkUsePublishAdvanced.Text = "I Use Publish (Advanced)"
        Me.chkUsePublishAdvanced.UseVisualStyleBackColor = True
        '
        'chkUsePublishBasic
        '
        Me.chkUsePublishBasic.AutoSize = True
        Me.chkUsePublishBasic.Location = New System.Drawing.Point(6, 19)
        Me.chkUsePublishBasic.Name = "chkUsePublishBasic"
        Me.chkUsePublishBasic.Size = New System.Drawing.Size(123, 17)
        Me.chkUsePublishBasic.TabIndex = 301
        Me.chkUsePublishBasic.Text = "I Use Publish (Basic)"
        Me.chkUsePublishBasic.UseVisualStyleBackColor = True
        '
        'fraAccountsOptions
        '
        Me.fraAccountsOptions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraAccountsOptions.Controls.Add(Me.txtAccountHierarchyCount)
        Me.fraAccountsOptions.Controls.Add(Me.lblAccountHierarchyCount)
        Me.fraAccountsOptions.Controls.Add(Me.chkUseBalanceSheetByJob)
        Me.fraAccountsOptions.Controls.Add(Me.chkUseBalanceSheet)
        Me.fraAccountsOptions.Controls.Add(Me.chkUseAccountSets)
        Me.fraAccountsOptions.Controls.Add(Me.chkUseAccountHeaders)
        Me.fraAccountsOptions.Location = New System.Drawing.Point(224, 1)
        Me.fraAccountsOptions.Name = "fraAccountsOptions"
        Me.fraAccountsOptions.Size = New System.Drawing.Size(478, 461)
        Me.fraAccountsOptions.TabIndex = 1100
        Me.fraAccountsOptions.TabStop = False
        Me.fraAccountsOptions.Text = "Accounts"
        Me.fraAccountsOptions.Visible = False
        '
        'txtAccountHierarchyCount
        '
        Me.txtAccountHierarchyCount.Location = New System.Drawing.Point(161, 70)
        Me.txtAccountHierarchyCount.MinimumSize = New System.Drawing.Size(75, 20)
        Me.txtAccountHierarchyCount.Name = "txtAccountHierarchyCount"
        Me.txtAccountHierarchyCount.Size = New System.Drawing.Size(75, 20)
        Me.txtAccountHierarchyCount.TabIndex = 1104
        '
        'lblAccountHierarchyCount
        '
        Me.lblAccountHierarchyCount.Location = New System.Drawing.Point(6, 70)
        Me.lblAccountHierarchyCount.Name = "lblAccountHierarchyCount"
        Me.lblAccountHierarchyCount.Size = New System.Drawing.Size(146, 20)
        Me.lblAccountHierarchyCount.TabIndex = 1103
        Me.lblAccountHierarchyCount.Text = "Account Hierarchy Count"
        Me.lblAccountHierarchyCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkUseBalanceSheetByJob
        '
        Me.chkUseBalanceSheetByJob.AutoSize = True
        Me.chkUseBalanceSheetByJob.Location = New System.Drawing.Point(21, 126)
        Me.chkUseBalanceSheetByJob.Name = "chkUseBalanceSheetByJob"
        Me.chkUseBalanceSheetByJob.Size = New System.Drawing.Size(158, 17)
        Me.chkUseBalanceSheetByJob.TabIndex = 1106
        Me.chkUseBalanceSheetByJob.Text = "I Use Balance Sheet by Job"
        Me.chkUseBalanceSheetByJob.UseVisualStyleBackColor = True
        '
        'chkUseBalanceSheet
        '
        Me.chkUseBalanceSheet.AutoSize = True
        Me.chkUseBalanceSheet.Location = New System.Drawing.Point(8, 103)
        Me.chkUseBalanceSheet.Name = "chkUseBalanceSheet"
        Me.chkUseBalanceSheet.Size = New System.Drawing.Size(124, 17)
        Me.chkUseBalanceSheet.TabIndex = 1105
        Me.chkUseBalanceSheet.Text = "I Use Balance Sheet"
        Me.chkUseBalanceSheet.UseVisualStyleBackColor = True
        '
        'chkUseAccountSets
        '
        Me.chkUseAccountSets.AutoSize = True
        Me.chkUseAccountSets.Location = New System.Drawing.Point(6, 42)
        Me.chkUseAccountSets.Name = "chkUseAccountSets"
        Me.chkUseAccountSets.Size = New System.Drawing.Size(118, 17)
        Me.chkUseAccountSets.TabIndex = 1102
        Me.chkUseAccountSets.Text = "I Use Account Sets"
        Me.chkUseAccountSets.UseVisualStyleBackColor = True
        '
        'chkUseAccountHeaders
        '
        Me.chkUseAccountHeaders.AutoSize = True
        Me.chkUseAccountHeaders.Location = New System.Drawing.Point(6, 19)
        Me.chkUseAccountHeaders.Name = "chkUseAccountHeaders"
        Me.chkUseAccountHeaders.Size = New System.Drawing.Size(137, 17)
        Me.chkUseAccountHeaders.TabIndex = 1101
        Me.chkUseAccountHeaders.Text = "I Use Account Headers"
        Me.chkUseAccountHeaders.UseVisualStyleBackColor = True
        '
        'fraBudgetsOptions
        '
        Me.fraBudgetsOptions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraBudgetsOptions.Controls.Add(Me.chkUseExportBudgets)
        Me.fraBudgetsOptions.Controls.Add(Me.chkUseImportBudgetFromRatios)
        Me.fraBudgetsOptions.Controls.Add(Me.chkUseImportBudgetAdvanced)
        Me.fraBudgetsOptions.Controls.Add(Me.chkUseImportBudgetBasic)
        Me.fraBudgetsOptions.Controls.Add(Me.chkUseBudgetVersionsByHeaders)
        Me.fraBudgetsOptions.Controls.Add(Me.txtBudgetVersionCount)
        Me.fraBudgetsOptions.Controls.Add(Me.lblBudgetVersionCount)
        Me.fraBudgetsOptions.Controls.Add(Me.chkUseBudgetVersionModifyData)
        Me.fraBudgetsOptions.Controls.Add(Me.chkUseAdjustmentVersions)
        Me.fraBudgetsOptions.Controls.Add(Me.chkUseBudgetVersionsByJobs)
        Me.fraBudgetsOptions.Controls.Add(Me.chkUseBudgetVersionsBasic)
        Me.fraBudgetsOptions.Location = New System.Drawing.Point(224, 1)
        Me.fraBudgetsOptions.Name = "fraBudgetsOptions"
        Me.fraBudgetsOptions.Size = New System.Drawing.Size(478, 461)
        Me.fraBudgetsOptions.TabIndex = 1000
        Me.fraBudgetsOptions.TabStop = False
        Me.fraBudgetsOptions.Text = "Budget"
        Me.fraBudgetsOptions.Visible = False
        '
        'chkUseExportBudgets
        '
        Me.chkUseExportBudgets.AutoSize = True
        Me.chkUseExportBudgets.Location = New System.Drawing.Point(6, 257)
        Me.chkUseExportBudgets.Name = "chkUseExportBudgets"
        Me.chkUseExportBudgets.Size = New System.Drawing.Size(104, 17)
        Me.chkUseExportBudgets.TabIndex = 1011
        Me.chkUseExportBudgets.Text = "I Export Budgets"
        Me.chkUseExportBudgets.UseVisualStyleBackColor = True
        '
        'chkUseImportBudgetFromRatios
        '
        Me.chkUseImportBudgetFromRatios.AutoSize = True
        Me.chkUseImportBudgetFromRatios.Location = New System.Drawing.Point(6, 234)
        Me.chkUseImportBudgetFromRatios.Name = "chkUseImportBudgetFromRatios"
        Me.chkUseImportBudgetFromRatios.Size = New System.Drawing.Size(159, 17)
        Me.chkUseImportBudgetFromRatios.TabIndex = 1010
        Me.chkUseImportBudgetFromRatios.Text = "I Import Budgets from Ratios"
        Me.chkUseImportBudgetFromRatios.UseVisualStyleBackColor = True
        '
        'chkUseImportBudgetAdvanced
        '
        Me.chkUseImportBudgetAdvanced.AutoSize = True
        Me.chkUseImportBudgetAdvanced.Location = New System.Drawing.Point(6, 211)
        Me.chkUseImportBudgetAdvanced.Name = "chkUseImportBudgetAdvanced"
        Me.chkUseImportBudgetAdvanced.Size = New System.Drawing.Size(161, 17)
        Me.chkUseImportBudgetAdvanced.TabIndex = 1009
        Me.chkUseImportBudgetAdvanced.Text = "I Import Budgets (Advanced)"
        Me.chkUseImportBudgetAdvanced.UseVisualStyleBackColor = True
        '
        'chkUseImportBudgetBasic
        '
        Me.chkUseImportBudgetBasic.AutoSize = True
        Me.chkUseImportBudgetBasic.Location = New System.Drawing.Point(6, 188)
        Me.chkUseImportBudgetBasic.Name = "chkUseImportBudgetBasic"
        Me.chkUseImportBudgetBasic.Size = New System.Drawing.Size(138, 17)
        Me.chkUseImportBudgetBasic.TabIndex = 1008
        Me.chkUseImportBudgetBasic.Text = "I Import Budgets (Basic)"
        Me.chkUseImportBudgetBasic.UseVisualStyleBackColor = True
        '
        'chkUseBudgetVersionsByHeaders
        '
        Me.chkUseBudgetVersionsByHeaders.AutoSize = True
        Me.chkUseBudgetVersionsByHeaders.Location = New System.Drawing.Point(6, 65)
        Me.chkUseBudgetVersionsByHeaders.Name = "chkUseBudgetVersionsByHeaders"
        Me.chkUseBudgetVersionsByHeaders.Size = New System.Drawing.Size(195, 17)
        Me.chkUseBudgetVersionsByHeaders.TabIndex = 1003
        Me.chkUseBudgetVersionsByHeaders.Text = "I Use Budget Versions (By Headers)"
        Me.chkUseBudgetVersionsByHeaders.UseVisualStyleBackColor = True
        '
        'txtBudgetVersionCount
        '
        Me.txtBudgetVersionCount.Location = New System.Drawing.Point(158, 88)
        Me.txtBudgetVersionCount.MinimumSize = New System.Drawing.Size(75, 20)
        Me.txtBudgetVersionCount.Name = "txtBudgetVersionCount"
        Me.txtBudgetVersionCount.Size = New System.Drawing.Size(75, 20)
        Me.txtBudgetVersionCount.TabIndex = 1005
        '
        'lblBudgetVersionCount
        '
        Me.lblBudgetVersionCount.Location = New System.Drawing.Point(3, 88)
        Me.lblBudgetVersionCount.Name = "lblBudgetVersionCount"
        Me.lblBudgetVersionCount.Size = New System.Drawing.Size(146, 20)
        Me.lblBudgetVersionCount.TabIndex = 1004
        Me.lblBudgetVersionCount.Text = "Budget Version Count"
        Me.lblBudgetVersionCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkUseBudgetVersionModifyData
        '
        Me.chkUseBudgetVersionModifyData.AutoSize = True
        Me.chkUseBudgetVersionModifyData.Location = New System.Drawing.Point(6, 153)
        Me.chkUseBudgetVersionModifyData.Name = "chkUseBudgetVersionModifyData"
        Me.chkUseBudgetVersionModifyData.Size = New System.Drawing.Size(111, 17)
        Me.chkUseBudgetVersionModifyData.TabIndex = 1007
        Me.chkUseBudgetVersionModifyData.Text = "I Use Modify Data"
        Me.chkUseBudgetVersionModifyData.UseVisualStyleBackColor = True
        '
        'chkUseAdjustmentVersions
        '
        Me.chkUseAdjustmentVersions.AutoSize = True
        Me.chkUseAdjustmentVersions.Location = New System.Drawing.Point(6, 119)
        Me.chkUseAdjustmentVersions.Name = "chkUseAdjustmentVersions"
        Me.chkUseAdjustmentVersions.Size = New System.Drawing.Size(149, 17)
        Me.chkUseAdjustmentVersions.TabIndex = 1006
        Me.chkUseAdjustmentVersions.Text = "I Use Adjustment Versions"
        Me.chkUseAdjustmentVersions.UseVisualStyleBackColor = True
        '
        'chkUseBudgetVersionsByJobs
        '
        Me.chkUseBudgetVersionsByJobs.AutoSize = True
        Me.chkUseBudgetVersionsByJobs.Location = New System.Drawing.Point(6, 42)
        Me.chkUseBudgetVersionsByJobs.Name = "chkUseBudgetVersionsByJobs"
        Me.chkUseBudgetVersionsByJobs.Size = New System.Drawing.Size(177, 17)
        Me.chkUseBudgetVersionsByJobs.TabIndex = 1002
        Me.chkUseBudgetVersionsByJobs.Text = "I Use Budget Versions (By Jobs)"
        Me.chkUseBudgetVersionsByJobs.UseVisualStyleBackColor = True
        '
        'chkUseBudgetVersionsBasic
        '
        Me.chkUseBudgetVersionsBasic.AutoSize = True
        Me.chkUseBudgetVersionsBasic.Location = New System.Drawing.Point(6, 19)
        Me.chkUseBudgetVersionsBasic.Name = "chkUseBudgetVersionsBasic"
        Me.chkUseBudgetVersionsBasic.Size = New System.Drawing.Size(166, 17)
        Me.chkUseBudgetVersionsBasic.TabIndex = 1001
        Me.chkUseBudgetVersionsBasic.Text = "I Use Budget Versions (Basic)"
        Me.chkUseBudgetVersionsBasic.UseVisualStyleBackColor = True
        '
        'fraPeriodsYearsOptions
        '
        Me.fraPeriodsYearsOptions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraPeriodsYearsOptions.Controls.Add(Me.chkUseAlternateFinancialYear)
        Me.fraPeriodsYearsOptions.Controls.Add(Me.chkUseYearReportingAdvanced)
        Me.fraPeriodsYearsOptions.Controls.Add(Me.chkUseYearReportingBasic)
        Me.fraPeriodsYearsOptions.Controls.Add(Me.chkUseThirteenthPeriod)
        Me.fraPeriodsYearsOptions.Controls.Add(Me.chkUseAdvancedPeriodFilters)
        Me.fraPeriodsYearsOptions.Controls.Add(Me.chkUseToDatePeriods)
        Me.fraPeriodsYearsOptions.Controls.Add(Me.chkUseWeeklyPeriods)
        Me.fraPeriodsYearsOptions.Controls.Add(Me.chkUseMonthlyPeriods)
        Me.fraPeriodsYearsOptions.Location = New System.Drawing.Point(224, 1)
        Me.fraPeriodsYearsOptions.Name = "fraPeriodsYearsOptions"
        Me.fraPeriodsYearsOptions.Size = New System.Drawing.Size(478, 461)
        Me.fraPeriodsYearsOptions.TabIndex = 700
        Me.fraPeriodsYearsOptions.TabStop = False
        Me.fraPeriodsYearsOptions.Text = "Periods and Years"
        Me.fraPeriodsYearsOptions.Visible = False
        '
        'chkUseAlternateFinancialYear
        '
        Me.chkUseAlternateFinancialYear.AutoSize = True
        Me.chkUseAlternateFinancialYear.Location = New System.Drawing.Point(6, 205)
        Me.chkUseAlternateFinancialYear.Name = "chkUseAlternateFinancialYear"
        Me.chkUseAlternateFinancialYear.Size = New System.Drawing.Size(166, 17)
        Me.chkUseAlternateFinancialYear.TabIndex = 708
        Me.chkUseAlternateFinancialYear.Text = "I Use Alternate Financial Year"
        Me.chkUseAlternateFinancialYear.UseVisualStyleBackColor = True
        '
        'chkUseYearReportingAdvanced
        '
        Me.chkUseYearReportingAdvanced.AutoSize = True
        Me.chkUseYearReportingAdvanced.Location = New System.Drawing.Point(6, 173)
        Me.chkUseYearReportingAdvanced.Name = "chkUseYearReportingAdvanced"
        Me.chkUseYearReportingAdvanced.Size = New System.Drawing.Size(177, 17)
        Me.chkUseYearReportingAdvanced.TabIndex = 707
        Me.chkUseYearReportingAdvanced.Text = "I Use Advanced Year Reporting"
        Me.chkUseYearReportingAdvanced.UseVisualStyleBackColor = True
        '
        'chkUseYearReportingBasic
        '
        Me.chkUseYearReportingBasic.AutoSize = True
        Me.chkUseYearReportingBasic.Location = New System.Drawing.Point(6, 150)
        Me.chkUseYearReportingBasic.Name = "chkUseYearReportingBasic"
        Me.chkUseYearReportingBasic.Size = New System.Drawing.Size(154, 17)
        Me.chkUseYearReportingBasic.TabIndex = 706
        Me.chkUseYearReportingBasic.Text = "I Use Basic Year Reporting"
        Me.chkUseYearReportingBasic.UseVisualStyleBackColor = True
        '
        'chkUseThirteenthPeriod
        '
        Me.chkUseThirteenthPeriod.AutoSize = True
        Me.chkUseThirteenthPeriod.Location = New System.Drawing.Point(6, 65)
        Me.chkUseThirteenthPeriod.Name = "chkUseThirteenthPeriod"
        Me.chkUseThirteenthPeriod.Size = New System.Drawing.Size(108, 17)
        Me.chkUseThirteenthPeriod.TabIndex = 703
        Me.chkUseThirteenthPeriod.Text = "I Use 13th Period"
        Me.chkUseThirteenthPeriod.UseVisualStyleBackColor = True
        '
        'chkUseAdvancedPeriodFilters
        '
        Me.chkUseAdvancedPeriodFilters.AutoSize = True
        Me.chkUseAdvancedPeriodFilters.Location = New System.Drawing.Point(6, 119)
        Me.chkUseAdvancedPeriodFilters.Name = "chkUseAdvancedPeriodFilters"
        Me.chkUseAdvancedPeriodFilters.Size = New System.Drawing.Size(166, 17)
        Me.chkUseAdvancedPeriodFilters.TabIndex = 705
        Me.chkUseAdvancedPeriodFilters.Text = "I Use Advanced Period Filters"
        Me.chkUseAdvancedPeriodFilters.UseVisualStyleBackColor = True
        '
        'chkUseToDatePeriods
        '
        Me.chkUseToDatePeriods.AutoSize = True
        Me.chkUseToDatePeriods.Location = New System.Drawing.Point(6, 96)
        Me.chkUseToDatePeriods.Name = "chkUseToDatePeriods"
        Me.chkUseToDatePeriods.Size = New System.Drawing.Size(135, 17)
        Me.chkUseToDatePeriods.TabIndex = 704
        Me.chkUseToDatePeriods.Text = "I Use 'To Date' Periods"
        Me.chkUseToDatePeriods.UseVisualStyleBackColor = True
        '
        'chkUseWeeklyPeriods
        '
        Me.chkUseWeeklyPeriods.AutoSize = True
        Me.chkUseWeeklyPeriods.Location = New System.Drawing.Point(6, 42)
        Me.chkUseWeeklyPeriods.Name = "chkUseWeeklyPeriods"
        Me.chkUseWeeklyPeriods.Size = New System.Drawing.Size(128, 17)
        Me.chkUseWeeklyPeriods.TabIndex = 702
        Me.chkUseWeeklyPeriods.Text = "I Use Weekly Periods"
        Me.chkUseWeeklyPeriods.UseVisualStyleBackColor = True
        '
        'chkUseMonthlyPeriods
        '
        Me.chkUseMonthlyPeriods.AutoSize = True
        Me.chkUseMonthlyPeriods.Location = New System.Drawing.Point(6, 19)
        Me.chkUseMonthlyPeriods.Name = "chkUseMonthlyPeriods"
        Me.chkUseMonthlyPeriods.Size = New System.Drawing.Size(129, 17)
        Me.chkUseMonthlyPeriods.TabIndex = 701
        Me.chkUseMonthlyPeriods.Text = "I Use Monthly Periods"
        Me.chkUseMonthlyPeriods.UseVisualStyleBackColor = True
        '
        'fraCompaniesOptions
        '
        Me.fraCompaniesOptions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraCompaniesOptions.Controls.Add(Me.chkUseDifferentDataFileTypes)
        Me.fraCompaniesOptions.Controls.Add(Me.chkUseAdvancedDataFileManagement)
        Me.fraCompaniesOptions.Controls.Add(Me.txtDataFilesCount)
        Me.fraCompaniesOptions.Controls.Add(Me.lblDataFilesCount)
        Me.fraCompaniesOptions.Controls.Add(Me.chkUseCompanyGroups)
        Me.fraCompaniesOptions.Controls.Add(Me.chkUseConsolidatedCompany)
        Me.fraCompaniesOptions.Location = New System.Drawing.Point(224, 1)
        Me.fraCompaniesOptions.Name = "fraCompaniesOptions"
        Me.fraCompaniesOptions.Size = New System.Drawing.Size(478, 461)
        Me.fraCompaniesOptions.TabIndex = 900
        Me.fraCompaniesOptions.TabStop = False
        Me.fraCompaniesOptions.Text = "Companies"
        Me.fraCompaniesOptions.Visible = False
        '
        'chkUseDifferentDataFileTypes
        '
        Me.chkUseDifferentDataFileTypes.AutoSize = True
        Me.chkUseDifferentDataFileTypes.Location = New System.Drawing.Point(6, 73)
        Me.chkUseDifferentDataFileTypes.Name = "chkUseDifferentDataFileTypes"
        Me.chkUseDifferentDataFileTypes.Size = New System.Drawing.Size(207, 17)
        Me.chkUseDifferentDataFileTypes.TabIndex = 904
        Me.chkUseDifferentDataFileTypes.Text = "I Consolidate Different Data File Types"
        Me.chkUseDifferentDataFileTypes.UseVisualStyleBackColor = True
        '
        'chkUseAdvancedDataFileManagement
        '
        Me.chkUseAdvancedDataFileManagement.AutoSize = True
        Me.chkUseAdvancedDataFileManagement.Location = New System.Drawing.Point(7, 50)
        Me.chkUseAdvancedDataFileManagement.Name = "chkUseAdvancedDataFileManagement"
        Me.chkUseAdvancedDataFileManagement.Size = New System.Drawing.Size(213, 17)
        Me.chkUseAdvancedDataFileManagement.TabIndex = 903
        Me.chkUseAdvancedDataFileManagement.Text = "I Use Advanced Data File Management"
        Me.chkUseAdvancedDataFileManagement.UseVisualStyleBackColor = True
        '
        'txtDataFilesCount
        '
        Me.txtDataFilesCount.Location = New System.Drawing.Point(114, 16)
        Me.txtDataFilesCount.MinimumSize = New System.Drawing.Size(75, 20)
        Me.txtDataFilesCount.Name = "txtDataFilesCount"
        Me.txtDataFilesCount.Size = New System.Drawing.Size(75, 20)
        Me.txtDataFilesCount.TabIndex = 902
        '
        'lblDataFilesCount
        '
        Me.lblDataFilesCount.Location = New System.Drawing.Point(4, 16)
        Me.lblDataFilesCount.Name = "lblDataFilesCount"
        Me.lblDataFilesCount.Size = New System.Drawing.Size(104, 20)
        Me.lblDataFilesCount.TabIndex = 901
        Me.lblDataFilesCount.Text = "Data Files Count"
        Me.lblDataFilesCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkUseCompanyGroups
        '
        Me.chkUseCompanyGroups.AutoSize = True
        Me.chkUseCompanyGroups.Location = New System.Drawing.Point(6, 119)
        Me.chkUseCompanyGroups.Name = "chkUseCompanyGroups"
        Me.chkUseCompanyGroups.Size = New System.Drawing.Size(135, 17)
        Me.chkUseCompanyGroups.TabIndex = 906
        Me.chkUseCompanyGroups.Text = "I Use Company Groups"
        Me.chkUseCompanyGroups.UseVisualStyleBackColor = True
        '
        'chkUseConsolidatedCompany
        '
        Me.chkUseConsolidatedCompany.AutoSize = True
        Me.chkUseConsolidatedCompany.Location = New System.Drawing.Point(6, 96)
        Me.chkUseConsolidatedCompany.Name = "chkUseConsolidatedCompany"
        Me.chkUseConsolidatedCompany.Size = New System.Drawing.Size(162, 17)
        Me.chkUseConsolidatedCompany.TabIndex = 905
        Me.chkUseConsolidatedCompany.Text = "I Use Consolidated Company"
        Me.chkUseConsolidatedCompany.UseVisualStyleBackColor = True
        '
        'fraInstallationOptions
        '
        Me.fraInstallationOptions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraInstallationOptions.Controls.Add(Me.txtWorkspaceCount)
        Me.fraInstallationOptions.Controls.Add(Me.lblWorkspaceCount)
        Me.fraInstallationOptions.Controls.Add(Me.chkAllowInstallDropbox)
        Me.fraInstallationOptions.Controls.Add(Me.chkAllowInstallLocal)
        Me.fraInstallationOptions.Controls.Add(Me.chkAllowInstallTerminalServer)
        Me.fraInstallationOptions.Controls.Add(Me.chkAllowInstallNetwork)
        Me.fraInstallationOptions.Location = New System.Drawing.Point(224, 1)
        Me.fraInstallationOptions.Name = "fraInstallationOptions"
        Me.fraInstallationOptions.Size = New System.Drawing.Size(478, 461)
        Me.fraInstallationOptions.TabIndex = 800
        Me.fraInstallationOptions.TabStop = False
        Me.fraInstallationOptions.Text = "Installation"
        Me.fraInstallationOptions.Visible = False
        '
        'txtWorkspaceCount
        '
        Me.txtWorkspaceCount.Location = New System.Drawing.Point(115, 119)
        Me.txtWorkspaceCount.MinimumSize = New System.Drawing.Size(75, 20)
        Me.txtWorkspaceCount.Name = "txtWorkspaceCount"
        Me.txtWorkspaceCount.Size = New System.Drawing.Size(75, 20)
        Me.txtWorkspaceCount.TabIndex = 806
        '
        'lblWorkspaceCount
        '
        Me.lblWorkspaceCount.Location = New System.Drawing.Point(5, 119)
        Me.lblWorkspaceCount.Name = "lblWorkspaceCount"
        Me.lblWorkspaceCount.Size = New System.Drawing.Size(104, 20)
        Me.lblWorkspaceCount.TabIndex = 805
        Me.lblWorkspaceCount.Text = "Workspaces Count"
        Me.lblWorkspaceCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkAllowInstallDropbox
        '
        Me.chkAllowInstallDropbox.AutoSize = True
        Me.chkAllowInstallDropbox.Location = New System.Drawing.Point(6, 89)
        Me.chkAllowInstallDropbox.Name = "chkAllowInstallDropbox"
        Me.chkAllowInstallDropbox.Size = New System.Drawing.Size(162, 17)
        Me.chkAllowInstallDropbox.TabIndex = 804
        Me.chkAllowInstallDropbox.Text = "Allow Installation on Dropbox"
        Me.chkAllowInstallDropbox.UseVisualStyleBackColor = True
        '
        'chkAllowInstallLocal
        '
        Me.chkAllowInstallLocal.AutoSize = True
        Me.chkAllowInstallLocal.Checked = True
        Me.chkAllowInstallLocal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAllowInstallLocal.Location = New System.Drawing.Point(6, 20)
        Me.chkAllowInstallLocal.Name = "chkAllowInstallLocal"
        Me.chkAllowInstallLocal.Size = New System.Drawing.Size(192, 17)
        Me.chkAllowInstallLocal.TabIndex = 801
        Me.chkAllowInstallLocal.Text = "Allow Installation on Local Machine"
        Me.chkAllowInstallLocal.UseVisualStyleBackColor = True
        '
        'chkAllowInstallTerminalServer
        '
        Me.chkAllowInstallTerminalServer.AutoSize = True
        Me.chkAllowInstallTerminalServer.Location = New System.Drawing.Point(6, 66)
        Me.chkAllowInstallTerminalServer.Name = "chkAllowInstallTerminalServer"
        Me.chkAllowInstallTerminalServer.Size = New System.Drawing.Size(196, 17)
        Me.chkAllowInstallTerminalServer.TabIndex = 803
        Me.chkAllowInstallTerminalServer.Text = "Allow Installation on Terminal Server"
        Me.chkAllowInstallTerminalServer.UseVisualStyleBackColor = True
        '
        'chkAllowInstallNetwork
        '
        Me.chkAllowInstallNetwork.AutoSize = True
        Me.chkAllowInstallNetwork.Location = New System.Drawing.Point(6, 43)
        Me.chkAllowInstallNetwork.Name = "chkAllowInstallNetwork"
        Me.chkAllowInstallNetwork.Size = New System.Drawing.Size(162, 17)
        Me.chkAllowInstallNetwork.TabIndex = 802
        Me.chkAllowInstallNetwork.Text = "Allow Installation on Network"
        Me.chkAllowInstallNetwork.UseVisualStyleBackColor = True
        '
        'FormSystemOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(709, 506)
        Me.Controls.Add(Me.fraCompaniesOptions)
        Me.Controls.Add(Me.cmdAddFromEdition)
        Me.Controls.Add(Me.cmdReset)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lstTabs)
        Me.Controls.Add(Me.fraMiscellaneousOptions)
        Me.Controls.Add(Me.fraPublishOptions)
        Me.Controls.Add(Me.fraCostCentreOptions)
        Me.Controls.Add(Me.fraMetaDataOptions)
        Me.Controls.Add(Me.fraJobOptions)
        Me.Controls.Add(Me.fraPeriodsYearsOptions)
        Me.Controls.Add(Me.fraGetDataOptions)
        Me.Controls.Add(Me.fraInstallationOptions)
        Me.Controls.Add(Me.fraBudgetsOptions)
        Me.Controls.Add(Me.fraAccountsOptions)
        Me.Controls.Add(Me.fraProductOptions)
        Me.Controls.Add(Me.fraCashFlowOptions)
        Me.DoubleBuffered = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(725, 545)
        Me.Name = "FormSystemOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.fraProductOptions.ResumeLayout(False)
        Me.fraGetDataOptions.ResumeLayout(False)
        Me.fraGetDataOptions.PerformLayout()
        Me.fraMiscellaneousOptions.ResumeLayout(False)
        Me.fraMiscellaneousOptions.PerformLayout()
        Me.fraJobOptions.ResumeLayout(False)
        Me.fraJobOptions.PerformLayout()
        Me.fraMetaDataOptions.ResumeLayout(False)
        Me.fraMetaDataOptions.PerformLayout()
        Me.fraCostCentreOptions.ResumeLayout(False)
        Me.fraCostCentreOptions.PerformLayout()
        Me.fraCashFlowOptions.ResumeLayout(False)
        Me.fraCashFlowOptions.PerformLayout()
        Me.fraPublishOptions.ResumeLayout(False)
        Me.fraPublishOptions.PerformLayout()
        Me.fraAccountsOptions.ResumeLayout(False)
        Me.fraAccountsOptions.PerformLayout()
        Me.fraBudgetsOptions.ResumeLayout(False)
        Me.fraBudgetsOptions.PerformLayout()
        Me.fraPeriodsYearsOptions.ResumeLayout(False)
        Me.fraPeriodsYearsOptions.PerformLayout()
        Me.fraCompaniesOptions.ResumeLayout(False)
        Me.fraCompaniesOptions.PerformLayout()
        Me.fraInstallationOptions.ResumeLayout(False)
        Me.fraInstallationOptions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents lstTabs As System.Windows.Forms.ListBox
    Private WithEvents cmdOK As System.Windows.Forms.Button
    Private WithEvents cmdCancel As System.Windows.Forms.Button
    Private WithEvents cmdReset As System.Windows.Forms.Button
    Private WithEvents cmdAddFromEdition As System.Windows.Forms.Button
    Private WithEvents fraProductOptions As System.Windows.Forms.GroupBox
    Private WithEvents chkUseTimesheetLink As System.Windows.Forms.CheckBox
    Private WithEvents chkUseFormLink As System.Windows.Forms.CheckBox
    Private WithEvents chkUseDirectDebitsLink As System.Windows.Forms.CheckBox
    Private WithEvents chkUseAutoUpload As System.Windows.Forms.CheckBox
    Private WithEvents chkUseBudgetLinkFunctions As System.Windows.Forms.CheckBox
    Private WithEvents chkUseBudgetLinkArchive As System.Windows.Forms.CheckBox
    Private WithEvents chkUsePartialGetData As System.Windows.Forms.CheckBox
    Private WithEvents chkUseArchiveHistory As System.Windows.Forms.CheckBox
    Private WithEvents chkUseGetDataConversionAlgorithm As System.Windows.Forms.CheckBox
    Private WithEvents chkUseBudgetDataSources As System.Windows.Forms.CheckBox
    Private WithEvents chkUseGetDataQueries As System.Windows.Forms.CheckBox
    Private WithEvents chkUseMYOBDeveloperKey As System.Windows.Forms.CheckBox
    Private WithEvents chkUseAdvancedDataWarehouseManagement As System.Windows.Forms.CheckBox
    Private WithEvents chkUseDataWarehousesAccess2007 As System.Windows.Forms.CheckBox
    Private WithEvents chkUseDataWarehousesSQLServer As System.Windows.Forms.CheckBox
    Private WithEvents fraGetDataOptions As System.Windows.Forms.GroupBox
    Private WithEvents fraMiscellaneousOptions As System.Windows.Forms.GroupBox
    Private WithEvents chkUseWriteToMYOB As System.Windows.Forms.CheckBox
    Private WithEvents chkUseWorksheetSets As System.Windows.Forms.CheckBox
    Private WithEvents chkUseSystemDataValidationLists As System.Windows.Forms.CheckBox
    Private WithEvents chkUseSubtotals As System.Windows.Forms.CheckBox
    Private WithEvents chkUseStyles As System.Windows.Forms.CheckBox
    Private WithEvents chkUseSendKeys As System.Windows.Forms.CheckBox
    Private WithEvents chkUseSecurity As System.Windows.Forms.CheckBox
    Private WithEvents chkUseMultiCurrencyReporting As System.Windows.Forms.CheckBox
    Private WithEvents chkUseForecastModule As System.Windows.Forms.CheckBox
    Private WithEvents chkUseEmployeeGroups As System.Windows.Forms.CheckBox
    Private WithEvents chkUseDrilldown As System.Windows.Forms.CheckBox
    Private WithEvents chkUseCustomiseReports As System.Windows.Forms.CheckBox
    Private WithEvents chkUseComments As System.Windows.Forms.CheckBox
    Private WithEvents chkUseAdvancedVersions As System.Windows.Forms.CheckBox
    Private WithEvents chkUseAdvancedReports As System.Windows.Forms.CheckBox
    Private WithEvents chkUseAdvancedFilters As System.Windows.Forms.CheckBox
    Private WithEvents txtDataWarehouseTableCount As System.Windows.Forms.TextBox
    Private WithEvents lblDataWarehouseTableCount As System.Windows.Forms.Label
    Private WithEvents txtDataWarehouseCount As System.Windows.Forms.TextBox
    Private WithEvents lblDataWarehouseCount As System.Windows.Forms.Label
    Private WithEvents fraJobOptions As System.Windows.Forms.GroupBox
    Private WithEvents chkIncludeJobManagersAsJobs As System.Windows.Forms.CheckBox
    Private WithEvents chkIncludeJobContactsAsJobs As System.Windows.Forms.CheckBox
    Private WithEvents chkUseAdvancedJobFilters As System.Windows.Forms.CheckBox
    Private WithEvents chkUseNoJob As System.Windows.Forms.CheckBox
    Private WithEvents chkUseConsolidatedJob As System.Windows.Forms.CheckBox
    Private WithEvents chkUseJobSets As System.Windows.Forms.CheckBox
    Private WithEvents chkUseJobHeaders As System.Windows.Forms.CheckBox
    Private WithEvents chkUseJobGroups As System.Windows.Forms.CheckBox
    Private WithEvents chkUseMetaDataJobsList2 As System.Windows.Forms.CheckBox
    Private WithEvents fraMetaDataOptions As System.Windows.Forms.GroupBox
    Private WithEvents chkUseMetaDataYearsList As System.Windows.Forms.CheckBox
    Private WithEvents chkUseMetaDataTaxCodesList As System.Windows.Forms.CheckBox
    Private WithEvents chkUseMetaDataSuppliersList As System.Windows.Forms.CheckBox
    Private WithEvents chkUseMetaDataPeriodsList As System.Windows.Forms.CheckBox
    Private WithEvents chkUseMetaDataPayrollCategoriesList As System.Windows.Forms.CheckBox
    Private WithEvents chkUseMetaDataJobsList As System.Windows.Forms.CheckBox
    Private WithEvents chkUseMetaDataItemsList As System.Windows.Forms.CheckBox
    Private WithEvents chkUseMetaDataEmployeesList As System.Windows.Forms.CheckBox
    Private WithEvents chkUseMetaDataCustomersList As System.Windows.Forms.CheckBox
    Private WithEvents chkUseMetaDataCostCentresList As System.Windows.Forms.CheckBox
    Private WithEvents chkUseMetaDataCardsList As System.Windows.Forms.CheckBox
    Private WithEvents chkUseMetaDataActivitiesList As System.Windows.Forms.CheckBox
    Private WithEvents chkUseMetaDataAccountsList As System.Windows.Forms.CheckBox
    Private WithEvents fraCostCentreOptions As System.Windows.Forms.GroupBox
    Private WithEvents chkUseNoCostCentre As System.Windows.Forms.CheckBox
    Private WithEvents chkUseConsolidatedCostCentre As System.Windows.Forms.CheckBox
    Private WithEvents chkUseMetaDataCostCentresList2 As System.Windows.Forms.CheckBox
    Private WithEvents fraCashFlowOptions As System.Windows.Forms.GroupBox
    Private WithEvents chkUseCashFlowAdvanced As System.Windows.Forms.CheckBox
    Private WithEvents chkUseCashFlowBasic As System.Windows.Forms.CheckBox
    Private WithEvents fraPublishOptions As System.Windows.Forms.GroupBox
    Private WithEvents chkUsePublishScripts As System.Windows.Forms.CheckBox
    Private WithEvents chkUsePublishAdvanced As System.Windows.Forms.CheckBox
    Private WithEvents chkUsePublishBasic As System.Windows.Forms.CheckBox
    Private WithEvents fraAccountsOptions As System.Windows.Forms.GroupBox
    Private WithEvents txtAccountHierarchyCount As System.Windows.Forms.TextBox
    Private WithEvents lblAccountHierarchyCount As System.Windows.Forms.Label
    Private WithEvents chkUseBalanceSheetByJob As System.Windows.Forms.CheckBox
    Private WithEvents chkUseBalanceSheet As System.Windows.Forms.CheckBox
    Private WithEvents chkUseAccountSets As System.Windows.Forms.CheckBox
    Private WithEvents chkUseAccountHeaders As System.Windows.Forms.CheckBox
    Private WithEvents fraBudgetsOptions As System.Windows.Forms.GroupBox
    Private WithEvents chkUseExportBudgets As System.Windows.Forms.CheckBox
    Private WithEvents chkUseImportBudgetFromRatios As System.Windows.Forms.CheckBox
    Private WithEvents chkUseImportBudgetAdvanced As System.Windows.Forms.CheckBox
    Private WithEvents chkUseImportBudgetBasic As System.Windows.Forms.CheckBox
    Private WithEvents chkUseBudgetVersionsByHeaders As System.Windows.Forms.CheckBox
    Private WithEvents txtBudgetVersionCount As System.Windows.Forms.TextBox
    Private WithEvents lblBudgetVersionCount As System.Windows.Forms.Label
    Private WithEvents chkUseBudgetVersionModifyData As System.Windows.Forms.CheckBox
    Private WithEvents chkUseAdjustmentVersions As System.Windows.Forms.CheckBox
    Private WithEvents chkUseBudgetVersionsByJobs As System.Windows.Forms.CheckBox
    Private WithEvents chkUseBudgetVersionsBasic As System.Windows.Forms.CheckBox
    Private WithEvents fraPeriodsYearsOptions As System.Windows.Forms.GroupBox
    Private WithEvents chkUseAlternateFinancialYear As System.Windows.Forms.CheckBox
    Private WithEvents chkUseYearReportingAdvanced As System.Windows.Forms.CheckBox
    Private WithEvents chkUseYearReportingBasic As System.Windows.Forms.CheckBox
    Private WithEvents chkUseThirteenthPeriod As System.Windows.Forms.CheckBox
    Private WithEvents chkUseAdvancedPeriodFilters As System.Windows.Forms.CheckBox
    Private WithEvents chkUseToDatePeriods As System.Windows.Forms.CheckBox
    Private WithEvents chkUseWeeklyPeriods As System.Windows.Forms.CheckBox
    Private WithEvents chkUseMonthlyPeriods As System.Windows.Forms.CheckBox
    Private WithEvents fraCompaniesOptions As System.Windows.Forms.GroupBox
    Private WithEvents chkUseAdvancedDataFileManagement As System.Windows.Forms.CheckBox
    Private WithEvents txtDataFilesCount As System.Windows.Forms.TextBox
    Private WithEvents lblDataFilesCount As System.Windows.Forms.Label
    Private WithEvents chkUseCompanyGroups As System.Windows.Forms.CheckBox
    Private WithEvents chkUseConsolidatedCompany As System.Windows.Forms.CheckBox
    Private WithEvents fraInstallationOptions As System.Windows.Forms.GroupBox
    Private WithEvents chkAllowInstallDropbox As System.Windows.Forms.CheckBox
    Private WithEvents chkAllowInstallLocal As System.Windows.Forms.CheckBox
    Private WithEvents chkAllowInstallTerminalServer As System.Windows.Forms.CheckBox
    Private WithEvents chkAllowInstallNetwork As System.Windows.Forms.CheckBox
    Private WithEvents chkUseDataWarehousesMySQL As System.Windows.Forms.CheckBox
    Private WithEvents txtWorkspaceCount As System.Windows.Forms.TextBox
    Private WithEvents lblWorkspaceCount As System.Windows.Forms.Label
    Private WithEvents chkUseDataWarehousesAccess2003 As System.Windows.Forms.CheckBox
    Private WithEvents chkUseDifferentDataFileTypes As System.Windows.Forms.CheckBox
End Class
