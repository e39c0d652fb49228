Imports MelbeTia.Core
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Core.Resources
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace

Friend Class FormSystemOptions

#Region " Member Variables "

    Private m_objSystemOptions As SystemOptions
    Private m_objSystemEditions As SystemEditions
    Private m_intMode As SystemOptionsDialogModeEnum
    Private m_intDialogResult As Core.Dialogs._Constants.DialogResultEnum = Core.Dialogs._Constants.DialogResultEnum.Cancel
    Private m_bolWarnEditionIsNotLicensed As Boolean

    Private m_bolLoading As Boolean

#End Region

#Region " Constructors and Destructors "

    Public Sub New()
        MyBase.New()

        '############################################
        'Standard code below: Do not edit
        InitializeComponent()
        '############################################

    End Sub

#End Region

#Region " Properties "

    Public Property SystemOptions() As SystemOptions
        Get
            Return m_objSystemOptions
        End Get
        Set(ByVal value As SystemOptions)
            m_objSystemOptions = value
        End Set
    End Property

    Public Property SystemEditions() As SystemEditions
        Get
            Return m_objSystemEditions
        End Get
        Set(ByVal value As SystemEditions)
            m_objSystemEditions = value
        End Set
    End Property

    Public Property Mode() As SystemOptionsDialogModeEnum
        Get
            Return m_intMode
        End Get
        Set(ByVal value As SystemOptionsDialogModeEnum)
            m_intMode = value
        End Set
    End Property

    Public Property WarnEditionIsNotLicensed() As Boolean
        Get
            Return m_bolWarnEditionIsNotLicensed
        End Get
        Set(ByVal value As Boolean)
            m_bolWarnEditionIsNotLicensed = value
        End Set
    End Property

    Public ReadOnly Property DialogResult() As Core.Dialogs._Constants.DialogResultEnum
        Get
            Return m_intDialogResult
        End Get
    End Property

#End Region

#Region " Control Event Procedures "

    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        Icon = ResourcesHandler.GetApplicationIcon()

        If (m_objSystemOptions Is Nothing) Then
            m_objSystemOptions = New SystemOptions
        End If

        ' Populate
        PopulateTabs()
        PopulateOptions(m_objSystemOptions)

        ActivateTab()

    End Sub

    Private Sub lstTabs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstTabs.SelectedIndexChanged

        ActivateTab()

    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        ' Un-package
        SaveOptions()

        ' Get Data Mandatory
        ActiveWorkspace.Singleton().WorkspaceOptions.SetGetDataMandatoryOnce(True)

        ' Warn
        If m_bolWarnEditionIsNotLicensed Then
            MessageBox.Show("This edition is currently not licensed or on trial.  The changes, although stored, will not affect anything.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

        ' Close
        m_intDialogResult = Core.Dialogs._Constants.DialogResultEnum.OK
        Close()

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        ' Close
        m_intDialogResult = Core.Dialogs._Constants.DialogResultEnum.Cancel
        Close()

    End Sub

    Private Sub chkUseBalanceSheet_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseBalanceSheet.CheckedChanged

        If Not m_bolLoading Then
            EnableAccountOptions()
        End If

    End Sub

    Private Sub chkUseMetaDataCostCentresList_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseMetaDataCostCentresList.CheckedChanged

        On Error Resume Next

        ' Check Loading
        If m_bolLoading Then Return
        m_bolLoading = True

        ' Update
        chkUseMetaDataCostCentresList2.Checked = chkUseMetaDataCostCentresList.Checked

        ' Finished
        m_bolLoading = False

    End Sub

    Private Sub chkUseMetaDataCostCentresList2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseMetaDataCostCentresList2.CheckedChanged

        On Error Resume Next

        ' Check Loading
        If m_bolLoading Then Return
        m_bolLoading = True

        ' Update
        chkUseMetaDataCostCentresList.Checked = chkUseMetaDataCostCentresList2.Checked

        ' Finished
        m_bolLoading = False

    End Sub


    Private Sub chkUseMetaDataJobsList_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseMetaDataJobsList.CheckedChanged
        On Error Resume Next

        ' Check Loading
        If m_bolLoading Then Return
        m_bolLoading = True

        ' Update
        chkUseMetaDataJobsList2.Checked = chkUseMetaDataJobsList.Checked

        ' Finished
        m_bolLoading = False
    End Sub

    Private Sub chkUseMetaDataJobsList2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseMetaDataJobsList2.CheckedChanged
        On Error Resume Next

        ' Check Loading
        If m_bolLoading Then Return
        m_bolLoading = True

        ' Update
        chkUseMetaDataJobsList.Checked = chkUseMetaDataJobsList2.Checked

        ' Finished
        m_bolLoading = False

    End Sub

    Private Sub cmdAddFromEdition_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddFromEdition.Click

        AddOptionsFromEdition()

    End Sub

    Private Sub cmdReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReset.Click

        ClearOptions()

    End Sub

#End Region

#Region " Internal Functions "

    Private Sub PopulateTabs()

        Dim bolLoading As Boolean = m_bolLoading
        m_bolLoading = True

        lstTabs.Items.Add(New FrameWrapper(fraAccountsOptions))
        lstTabs.Items.Add(New FrameWrapper(fraBudgetsOptions))
        lstTabs.Items.Add(New FrameWrapper(fraCashFlowOptions))
        lstTabs.Items.Add(New FrameWrapper(fraCompaniesOptions))
        lstTabs.Items.Add(New FrameWrapper(fraCostCentreOptions))
        lstTabs.Items.Add(New FrameWrapper(fraGetDataOptions))
        lstTabs.Items.Add(New FrameWrapper(fraInstallationOptions))
        lstTabs.Items.Add(New FrameWrapper(fraJobOptions))
        lstTabs.Items.Add(New FrameWrapper(fraMetaDataOptions))
        lstTabs.Items.Add(New FrameWrapper(fraMiscellaneousOptions))
        lstTabs.Items.Add(New FrameWrapper(fraPeriodsYearsOptions))
        lstTabs.Items.Add(New FrameWrapper(fraProductOptions))
        lstTabs.Items.Add(New FrameWrapper(fraPublishOptions))

        lstTabs.SetSelected(0, True)

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateOptions(ByVal objSystemOptions As SystemOptions)

        Dim bolLoading As Boolean = m_bolLoading
        m_bolLoading = True

        PopulateAccountOptions(objSystemOptions)
        PopulateBudgetOptions(objSystemOptions)
        PopulateCashFlowOptions(objSystemOptions)
        PopulateCompanyOptions(objSystemOptions)
        PopulateCostCentreOptions(objSystemOptions)
        PopulateGetDataOptions(objSystemOptions)
        PopulateInstallationOptions(objSystemOptions)
        PopulateJobOptions(objSystemOptions)
        PopulateMetaDataOptions(objSystemOptions)
        PopulateMiscellaneousOptions(objSystemOptions)
        PopulatePeriodsAndYearsOptions(objSystemOptions)
        PopulateProductOptions(objSystemOptions)
        PopulatePublishOptions(objSystemOptions)

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateAccountOptions(ByVal objSystemOptions As SystemOptions)

        Dim bolLoading As Boolean = m_bolLoading
        m_bolLoading = True

        chkUseAccountHeaders.Checked = objSystemOptions.UseAccountHeaders
        chkUseAccountSets.Checked = objSystemOptions.UseAccountSets
        txtAccountHierarchyCount.Text = objSystemOptions.AccountHierarchyCount.ToString
        chkUseBalanceSheet.Checked = objSystemOptions.UseBalanceSheet
        chkUseBalanceSheetByJob.Checked = objSystemOptions.UseBalanceSheetByJob

        EnableAccountOptions()

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateBudgetOptions(ByVal objSystemOptions As SystemOptions)

        Dim bolLoading As Boolean = m_bolLoading
        m_bolLoading = True

        chkUseBudgetVersionsBasic.Checked = objSystemOptions.UseBudgetVersionsBasic
        chkUseBudgetVersionsByJobs.Checked = objSystemOptions.UseBudgetVersionsByJobs
        chkUseBudgetVersionsByHeaders.Checked = objSystemOptions.UseBudgetVersionsByHeaders
        txtBudgetVersionCount.Text = objSystemOptions.BudgetVersionCount.ToString
        chkUseBudgetVersionModifyData.Checked = objSystemOptions.UseBudgetVersionModifyData
        chkUseAdjustmentVersions.Checked = objSystemOptions.UseAdjustmentVersions
        chkUseImportBudgetBasic.Checked = objSystemOptions.UseImportBudgetBasic
        chkUseImportBudgetAdvanced.Checked = objSystemOptions.UseImportBudgetAdvanced
        chkUseImportBudgetFromRatios.Checked = objSystemOptions.UseImportBudgetFromRatios
        chkUseExportBudgets.Checked = objSystemOptions.UseExportBudget

        EnableBudgetOptions()

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateCashFlowOptions(ByVal objSystemOptions As SystemOptions)

        Dim bolLoading As Boolean = m_bolLoading
        m_bolLoading = True

        chkUseCashFlowBasic.Checked = objSystemOptions.UseCashFlowBasic
        chkUseCashFlowAdvanced.Checked = objSystemOptions.UseCashFlowAdvanced

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateCompanyOptions(ByVal objSystemOptions As SystemOptions)

        Dim bolLoading As Boolean = m_bolLoading
        m_bolLoading = True

        txtDataFilesCount.Text = objSystemOptions.DataFilesCount.ToString
        chkUseAdvancedDataFileManagement.Checked = objSystemOptions.UseAdvancedDataFileManagement
        chkUseDifferentDataFileTypes.Checked = objSystemOptions.UseDifferentDataFileTypes
        chkUseConsolidatedCompany.Checked = objSystemOptions.UseConsolidatedCompany
        chkUseCompanyGroups.Checked = objSystemOptions.UseCompanyGroups

        EnableCompanyOptions()

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateCostCentreOptions(ByVal objSystemOptions As SystemOptions)

        Dim bolLoading As Boolean = m_bolLoading
        m_bolLoading = True

        chkUseConsolidatedCostCentre.Checked = objSystemOptions.UseConsolidatedCostCentre
        chkUseNoCostCentre.Checked = objSystemOptions.UseNoCostCentre

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateGetDataOptions(ByVal objSystemOptions As SystemOptions)

        Dim bolLoading As Boolean = m_bolLoading
        m_bolLoading = True

        chkUseAutoUpload.Checked = objSystemOptions.UseAutoUpload
        chkUseBudgetLinkFunctions.Checked = objSystemOptions.UseBudgetLinkFunctions
        chkUseBudgetLinkArchive.Checked = objSystemOptions.UseArchiveDatabase
        chkUsePartialGetData.Checked = objSystemOptions.UsePartialGetData
        chkUseArchiveHistory.Checked = objSystemOptions.UseArchiveHistory
        chkUseGetDataConversionAlgorithm.Checked = objSystemOptions.UseGetDataConversionAlgorithm
        chkUseBudgetDataSources.Checked = objSystemOptions.UseBudgetDataSources
        chkUseGetDataQueries.Checked = objSystemOptions.UseGetDataQueries
        chkUseMYOBDeveloperKey.Checked = objSystemOptions.UseMYOBDeveloperKey
        chkUseAdvancedDataWarehouseManagement.Checked = objSystemOptions.UseAdvancedDataWarehouseManagement
        chkUseDataWarehousesAccess2003.Checked = objSystemOptions.UseDataWarehousesAccess2003
        chkUseDataWarehousesAccess2007.Checked = objSystemOptions.UseDataWarehousesAccess2007
        chkUseDataWarehousesMySQL.Checked = objSystemOptions.UseDataWarehousesMySQL
        chkUseDataWarehousesSQLServer.Checked = objSystemOptions.UseDataWarehousesSQLServer
        txtDataWarehouseCount.Text = objSystemOptions.DataWarehouseCount.ToString
        txtDataWarehouseTableCount.Text = objSystemOptions.DataWarehouseTableCount.ToString

        EnableGetDataOptions()

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateInstallationOptions(ByVal objSystemOptions As SystemOptions)

        Dim bolLoading As Boolean = m_bolLoading
        m_bolLoading = True

        chkAllowInstallLocal.Checked = True
        chkAllowInstallNetwork.Checked = objSystemOptions.AllowInstallNetwork
        chkAllowInstallTerminalServer.Checked = objSystemOptions.AllowInstallTerminalServer
        chkAllowInstallDropbox.Checked = objSystemOptions.AllowInstallDropbox
        txtWorkspaceCount.Text = objSystemOptions.WorkspaceCount.ToString

        EnableInstallationOptions()

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateJobOptions(ByVal objSystemOptions As SystemOptions)

        Dim bolLoading As Boolean = m_bolLoading
        m_bolLoading = True

        chkUseJobGroups.Checked = objSystemOptions.UseJobGroups
        chkUseJobHeaders.Checked = objSystemOptions.UseJobHeaders
        chkUseJobSets.Checked = objSystemOptions.UseJobSets
        chkUseConsolidatedJob.Checked = objSystemOptions.UseConsolidatedJob
        chkUseNoJob.Checked = objSystemOptions.UseNoJob
        chkUseAdvancedJobFilters.Checked = objSystemOptions.UseAdvancedJobsFilters
        chkIncludeJobContactsAsJobs.Checked = objSystemOptions.IncludeJobContactsAsJobs
        chkIncludeJobManagersAsJobs.Checked = objSystemOptions.IncludeJobManagersAsJobs

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateMetaDataOptions(ByVal objSystemOptions As SystemOptions)

        Dim bolLoading As Boolean = m_bolLoading
        m_bolLoading = True

        chkUseMetaDataAccountsList.Checked = objSystemOptions.UseMetaDataAccountsList
        chkUseMetaDataActivitiesList.Checked = objSystemOptions.UseMetaDataActivitiesList
        chkUseMetaDataCardsList.Checked = objSystemOptions.UseMetaDataCardsList
        chkUseMetaDataCostCentresList.Checked = objSystemOptions.UseMetaDataCostCentresList
        chkUseMetaDataCostCentresList2.Checked = objSystemOptions.UseMetaDataCostCentresList
        chkUseMetaDataCustomersList.Checked = objSystemOptions.UseMetaDataCustomersList
        chkUseMetaDataEmployeesList.Checked = objSystemOptions.UseMetaDataEmployeesList
        chkUseMetaDataItemsList.Checked = objSystemOptions.UseMetaDataItemsList
        chkUseMetaDataJobsList.Checked = objSystemOptions.UseMetaDataJobsList
        chkUseMetaDataJobsList2.Checked = objSystemOptions.UseMetaDataJobsList
        chkUseMetaDataPayrollCategoriesList.Checked = objSystemOptions.UseMetaDataPayrollCategoriesList
        chkUseMetaDataPeriodsList.Checked = objSystemOptions.UseMetaDataPeriodsList
        chkUseMetaDataSuppliersList.Checked = objSystemOptions.UseMetaDataSuppliersList
        chkUseMetaDataTaxCodesList.Checked = objSystemOptions.UseMetaDataTaxCodesList
        chkUseMetaDataYearsList.Checked = objSystemOptions.UseMetaDataYearsList

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateMiscellaneousOptions(ByVal objSystemOptions As SystemOptions)

        Dim bolLoading As Boolean = m_bolLoading
        m_bolLoading = True

        chkUseAdvancedFilters.Checked = objSystemOptions.UseAdvancedFilters
        chkUseAdvancedReports.Checked = objSystemOptions.UseAdvancedReports
        chkUseAdvancedVersions.Checked = objSystemOptions.UseAdvancedVersions
        chkUseComments.Checked = objSystemOptions.UseComments
        chkUseCustomiseReports.Checked = objSystemOptions.UseCustomiseReport
        chkUseDrilldown.Checked = objSystemOptions.UseDrilldown
        chkUseEmployeeGroups.Checked = objSystemOptions.UseEmployeeGroups
        chkUseForecastModule.Checked = objSystemOptions.UseForecastModule
        chkUseMultiCurrencyReporting.Checked = objSystemOptions.UseMultiCurrencyReporting
        chkUseSecurity.Checked = objSystemOptions.UseSecurity
        chkUseSendKeys.Checked = objSystemOptions.UseSendKeys
        chkUseStyles.Checked = objSystemOptions.UseStyles
        chkUseSubtotals.Checked = objSystemOptions.UseSubtotals
        chkUseSystemDataValidationLists.Checked = objSystemOptions.UseSystemDataValidationLists
        chkUseWorksheetSets.Checked = objSystemOptions.UseWorksheetSets
        chkUseWriteToMYOB.Checked = objSystemOptions.UseWriteToMYOB

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulatePeriodsAndYearsOptions(ByVal objSystemOptions As SystemOptions)

        Dim bolLoading As Boolean = m_bolLoading
        m_bolLoading = True

        chkUseMonthlyPeriods.Checked = objSystemOptions.UseMonthlyPeriods
        chkUseWeeklyPeriods.Checked = objSystemOptions.UseWeeklyPeriods
        chkUseThirteenthPeriod.Checked = objSystemOptions.UseThirteenthPeriod
        chkUseToDatePeriods.Checked = objSystemOptions.UseToDatePeriods
        chkUseAdvancedPeriodFilters.Checked = objSystemOptions.UseAdvancedPeriods
        chkUseYearReportingBasic.Checked = objSystemOptions.UseYearReportingBasic
        chkUseYearReportingAdvanced.Checked = objSystemOptions.UseYearReportingAdvanced
        chkUseAlternateFinancialYear.Checked = objSystemOptions.UseAlternateFinancialYear

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateProductOptions(ByVal objSystemOptions As SystemOptions)

        Dim bolLoading As Boolean = m_bolLoading
        m_bolLoading = True

        chkUseDirectDebitsLink.Checked = objSystemOptions.UseDirectDebitsLink
        chkUseFormLink.Checked = objSystemOptions.UseFormLink
        chkUseTimesheetLink.Checked = objSystemOptions.UseTimesheetLink

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulatePublishOptions(ByVal objSystemOptions As SystemOptions)

        Dim bolLoading As Boolean = m_bolLoading
        m_bolLoading = True

        chkUsePublishBasic.Checked = objSystemOptions.UsePublishBasic
        chkUsePublishAdvanced.Checked = objSystemOptions.UsePublishAdvanced
        chkUsePublishScripts.Checked = objSystemOptions.UsePublishScripts

        m_bolLoading = bolLoading

    End Sub

    Private Sub ActivateTab()

        ' Hide Frames
        Dim frmFrame As GroupBox
        For intFrame As Int32 = 0 To lstTabs.Items.Count - 1
            frmFrame = CType(lstTabs.Items(intFrame), FrameWrapper).Frame
            frmFrame.Visible = False
            frmFrame = Nothing
        Next intFrame

        ' Show selected frame
        frmFrame = CType(lstTabs.SelectedItem, FrameWrapper).Frame
        If (frmFrame IsNot Nothing) Then frmFrame.Visible = True
        frmFrame = Nothing

    End Sub

    Private Sub ClearOptions()

        Dim objSystemOptions As SystemOptions = m_objSystemOptions.Clone

        objSystemOptions.Clear()

        PopulateOptions(objSystemOptions)

    End Sub

    Private Sub AddOptionsFromEdition()

        On Error Resume Next

        Dim objSystemOptions As SystemOptions

        objSystemOptions = m_objSystemOptions.Clone

        Dim objSystemEdition As SystemEdition = Dialogs.ShowSelectSystemEdition(m_objSystemEditions)
        If objSystemEdition Is Nothing Then Return
        objSystemOptions.Merge(objSystemEdition.SystemOptions)

        PopulateOptions(objSystemOptions)

    End Sub

    Private Sub SaveOptions()

        m_objSystemOptions.UseAccountHeaders = chkUseAccountHeaders.Checked
        m_objSystemOptions.UseAccountSets = chkUseAccountSets.Checked
        m_objSystemOptions.AccountHierarchyCount = ValidationWrapper.SafeInt32(txtAccountHierarchyCount.Text, 0)
        m_objSystemOptions.UseBalanceSheet = chkUseBalanceSheet.Checked
        m_objSystemOptions.UseBalanceSheetByJob = chkUseBalanceSheetByJob.Checked
        m_objSystemOptions.UseBudgetVersionsBasic = chkUseBudgetVersionsBasic.Checked
        m_objSystemOptions.UseBudgetVersionsByJobs = chkUseBudgetVersionsByJobs.Checked
        m_objSystemOptions.UseBudgetVersionsByHeaders = chkUseBudgetVersionsByHeaders.Checked
        m_objSystemOptions.BudgetVersionCount = ValidationWrapper.SafeInt32(txtBudgetVersionCount.Text, 0)
        m_objSystemOptions.UseBudgetVersionModifyData = chkUseBudgetVersionModifyData.Checked
        m_objSystemOptions.UseAdjustmentVersions = chkUseAdjustmentVersions.Checked
        m_objSystemOptions.UseImportBudgetBasic = chkUseImportBudgetBasic.Checked
        m_objSystemOptions.UseImportBudgetAdvanced = chkUseImportBudgetAdvanced.Checked
        m_objSystemOptions.UseImportBudgetFromRatios = chkUseImportBudgetFromRatios.Checked
        m_objSystemOptions.UseExportBudget = chkUseExportBudgets.Checked
        m_objSystemOptions.UseCashFlowBasic = chkUseCashFlowBasic.Checked
        m_objSystemOptions.UseCashFlowAdvanced = chkUseCashFlowAdvanced.Checked
        m_objSystemOptions.DataFilesCount = ValidationWrapper.SafeInt32(txtDataFilesCount.Text, 0)
        m_objSystemOptions.UseAdvancedDataFileManagement = chkUseAdvancedDataFileManagement.Checked
        m_objSystemOptions.UseDifferentDataFileTypes = chkUseDifferentDataFileTypes.Checked
        m_objSystemOptions.UseConsolidatedCompany = chkUseConsolidatedCompany.Checked
        m_objSystemOptions.UseCompanyGroups = chkUseCompanyGroups.Checked
        m_objSystemOptions.UseConsolidatedCostCentre = chkUseConsolidatedCostCentre.Checked
        m_objSystemOptions.UseNoCostCentre = chkUseNoCostCentre.Checked
        m_objSystemOptions.UseAutoUpload = chkUseAutoUpload.Checked
        m_objSystemOptions.UseBudgetLinkFunctions = chkUseBudgetLinkFunctions.Checked
        m_objSystemOptions.UseArchiveDatabase = chkUseBudgetLinkArchive.Checked
        m_objSystemOptions.UsePartialGetData = chkUsePartialGetData.Checked
        m_objSystemOptions.UseArchiveHistory = chkUseArchiveHistory.Checked
        m_objSystemOptions.UseGetDataConversionAlgorithm = chkUseGetDataConversionAlgorithm.Checked
        m_objSystemOptions.UseBudgetDataSources = chkUseBudgetDataSources.Checked
        m_objSystemOptions.UseGetDataQueries = chkUseGetDataQueries.Checked
        m_objSystemOptions.UseMYOBDeveloperKey = chkUseMYOBDeveloperKey.Checked
        m_objSystemOptions.UseAdvancedDataWarehouseManagement = chkUseAdvancedDataWarehouseManagement.Checked
        m_objSystemOptions.UseDataWarehousesAccess2003 = chkUseDataWarehousesAccess2003.Checked
        m_objSystemOptions.UseDataWarehousesAccess2007 = chkUseDataWarehousesAccess2007.Checked
        m_objSystemOptions.UseDataWarehousesMySQL = chkUseDataWarehousesMySQL.Checked
        m_objSystemOptions.UseDataWarehousesSQLServer = chkUseDataWarehousesSQLServer.Checked
        m_objSystemOptions.DataWarehouseCount = ValidationWrapper.SafeInt32(txtDataWarehouseCount.Text, 0)
        m_objSystemOptions.DataWarehouseTableCount = ValidationWrapper.SafeInt32(txtDataWarehouseTableCount.Text, 0)
        m_objSystemOptions.AllowInstallNetwork = chkAllowInstallNetwork.Checked
        m_objSystemOptions.AllowInstallTerminalServer = chkAllowInstallTerminalServer.Checked
        m_objSystemOptions.AllowInstallDropbox = chkAllowInstallDropbox.Checked
        m_objSystemOptions.WorkspaceCount = ValidationWrapper.SafeInt32(txtWorkspaceCount.Text, 0)
        m_objSystemOptions.UseJobGroups = chkUseJobGroups.Checked
        m_objSystemOptions.UseJobHeaders = chkUseJobHeaders.Checked
        m_objSystemOptions.UseJobSets = chkUseJobSets.Checked
        m_objSystemOptions.UseConsolidatedJob = chkUseConsolidatedJob.Checked
        m_objSystemOptions.UseNoJob = chkUseNoJob.Checked
        m_objSystemOptions.UseAdvancedJobsFilters = chkUseAdvancedJobFilters.Checked
        m_objSystemOptions.IncludeJobContactsAsJobs = chkIncludeJobContactsAsJobs.Checked
        m_objSystemOptions.IncludeJobManagersAsJobs = chkIncludeJobManagersAsJobs.Checked
        m_objSystemOptions.UseMetaDataAccountsList = chkUseMetaDataAccountsList.Checked
        m_objSystemOptions.UseMetaDataActivitiesList = chkUseMetaDataActivitiesList.Checked
        m_objSystemOptions.UseMetaDataCardsList = chkUseMetaDataCardsList.Checked
        m_objSystemOptions.UseMetaDataCostCentresList = chkUseMetaDataCostCentresList.Checked
        m_objSystemOptions.UseMetaDataCustomersList = chkUseMetaDataCustomersList.Checked
        m_objSystemOptions.UseMetaDataEmployeesList = chkUseMetaDataEmployeesList.Checked
        m_objSystemOptions.UseMetaDataItemsList = chkUseMetaDataItemsList.Checked
        m_objSystemOptions.UseMetaDataJobsList = chkUseMetaDataJobsList.Checked
        m_objSystemOptions.UseMetaDataPayrollCategoriesList = chkUseMetaDataPayrollCategoriesList.Checked
        m_objSystemOptions.UseMetaDataPeriodsList = chkUseMetaDataPeriodsList.Checked
        m_objSystemOptions.UseMetaDataSuppliersList = chkUseMetaDataSuppliersList.Checked
        m_objSystemOptions.UseMetaDataTaxCodesList = chkUseMetaDataTaxCodesList.Checked
        m_objSystemOptions.UseMetaDataYearsList = chkUseMetaDataYearsList.Checked
        m_objSystemOptions.UseAdvancedFilters = chkUseAdvancedFilters.Checked
        m_objSystemOptions.UseAdvancedReports = chkUseAdvancedReports.Checked
        m_objSystemOptions.UseAdvancedVersions = chkUseAdvancedVersions.Checked
        m_objSystemOptions.UseCustomiseReport = chkUseCustomiseReports.Checked
        m_objSystemOptions.UseComments = chkUseComments.Checked
        m_objSystemOptions.UseDrilldown = chkUseDrilldown.Checked
        m_objSystemOptions.UseEmployeeGroups = chkUseEmployeeGroups.Checked
        m_objSystemOptions.UseForecastModule = chkUseForecastModule.Checked
        m_objSystemOptions.UseMultiCurrencyReporting = chkUseMultiCurrencyReporting.Checked
        m_objSystemOptions.UseSecurity = chkUseSecurity.Checked
        m_objSystemOptions.UseSendKeys = chkUseSendKeys.Checked
        m_objSystemOptions.UseStyles = chkUseStyles.Checked
        m_objSystemOptions.UseSubtotals = chkUseSubtotals.Checked
        m_objSystemOptions.UseSystemDataValidationLists = chkUseSystemDataValidationLists.Checked
        m_objSystemOptions.UseWorksheetSets = chkUseWorksheetSets.Checked
        m_objSystemOptions.UseWriteToMYOB = chkUseWriteToMYOB.Checked
        m_objSystemOptions.UseMonthlyPeriods = chkUseMonthlyPeriods.Checked
        m_objSystemOptions.UseWeeklyPeriods = chkUseWeeklyPeriods.Checked
        m_objSystemOptions.UseThirteenthPeriod = chkUseThirteenthPeriod.Checked
        m_objSystemOptions.UseToDatePeriods = chkUseToDatePeriods.Checked
        m_objSystemOptions.UseAdvancedPeriods = chkUseAdvancedPeriodFilters.Checked
        m_objSystemOptions.UseYearReportingBasic = chkUseYearReportingBasic.Checked
        m_objSystemOptions.UseYearReportingAdvanced = chkUseYearReportingAdvanced.Checked
        m_objSystemOptions.UseAlternateFinancialYear = chkUseAlternateFinancialYear.Checked
        m_objSystemOptions.UseDirectDebitsLink = chkUseDirectDebitsLink.Checked
        m_objSystemOptions.UseFormLink = chkUseFormLink.Checked
        m_objSystemOptions.UseTimesheetLink = chkUseTimesheetLink.Checked
        m_objSystemOptions.UsePublishBasic = chkUsePublishBasic.Checked
        m_objSystemOptions.UsePublishAdvanced = chkUsePublishAdvanced.Checked
        m_objSystemOptions.UsePublishScripts = chkUsePublishScripts.Checked

    End Sub

#End Region

#Region " Enable/Disable Functions "

    Private Sub EnableAccountOptions()

        ' Enable/disable count fields
        Dim bolEnable As Boolean = AllowCountFields()
        txtAccountHierarchyCount.Enabled = bolEnable

        ' Enable By Job if Balance Sheet
        If m_intMode = SystemOptionsDialogModeEnum.UnsetAdditionalModulesOptions Then Return 'Do not do this logic

        If chkUseBalanceSheet.Checked Then
            chkUseBalanceSheetByJob.Enabled = True
        Else
            chkUseBalanceSheetByJob.Checked = False
            chkUseBalanceSheetByJob.Enabled = False
        End If

    End Sub

    Private Sub EnableBudgetOptions()

        ' Enable/disable count fields
        Dim bolEnable As Boolean = AllowCountFields()
        txtBudgetVersionCount.Enabled = bolEnable

    End Sub

    Private Sub EnableCompanyOptions()

        ' Enable/disable count fields
        Dim bolEnable As Boolean = AllowCountFields()
        txtDataFilesCount.Enabled = bolEnable

    End Sub

    Private Sub EnableGetDataOptions()

        ' Enable/disable count fields
        Dim bolEnable As Boolean = AllowCountFields()
        txtDataWarehouseCount.Enabled = bolEnable
        txtDataWarehouseTableCount.Enabled = bolEnable

    End Sub

    Private Sub EnableInstallationOptions()

        ' Enable/disable count fields
        Dim bolEnable As Boolean = AllowCountFields()
        txtWorkspaceCount.Enabled = bolEnable

    End Sub

    Private Function AllowCountFields() As Boolean

        Select Case m_intMode
            Case SystemOptionsDialogModeEnum.SetAdditionalModulesOptions : Return True
            Case SystemOptionsDialogModeEnum.SetSystemEditionsOptions : Return True
            Case SystemOptionsDialogModeEnum.UnsetAdditionalModulesOptions : Return False
            Case Else : Return False
        End Select

    End Function

#End Region

#Region " FrameWrapper Class "

    Private Class FrameWrapper

        Private m_objFrame As GroupBox

        Public Sub New(ByVal objFrame As GroupBox)
            MyBase.New()
            m_objFrame = objFrame
        End Sub

        Public ReadOnly Property Frame() As GroupBox
            Get
                Return m_objFrame
            End Get
        End Property

        Public Overrides Function ToString() As String

            Return m_objFrame.Text

        End Function

        Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean

            If obj Is Nothing Then
                Return False
            ElseIf obj Is Me Then
                Return True
            ElseIf TypeOf obj Is GroupBox Then
                Return (m_objFrame.Text = CType(obj, GroupBox).Text)
            ElseIf TypeOf obj Is FrameWrapper Then
                Return (m_objFrame.Text = CType(obj, FrameWrapper).m_objFrame.Text)
            Else
                Return False
            End If

        End Function

    End Class

#End Region

End Class
