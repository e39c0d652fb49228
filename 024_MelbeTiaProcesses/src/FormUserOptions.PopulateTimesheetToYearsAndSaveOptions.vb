' Fills the options form's timesheet link, toolbar, version, Xero, years and startup-worksheet
' controls from the software, workspace and system option objects. It also shows the frame for the
' selected tab and saves every tab back. Each populate step sets m_bolLoading while it fills
' controls and restores the earlier value afterwards. Feature controls are enabled when
' m_bolIsLicensed is False or the matching system option is on; otherwise they are cleared and
' disabled. SaveOptions runs each tab's save, writes both option objects to the database, then
' reloads and recalculates through the VBA bridge.
Imports MelbeTia.Core
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Processes.[Shared]
Imports ExcelLib = Microsoft.Office.Interop.Excel

Partial Public Class FormUserOptions
  Inherits Form

  Private Sub PopulateTimesheetLinkOptions()
    ' With On Error Resume Next, a failing control assignment moves on to the next line, so the
    ' loading flag is still restored at the end.
    On Error Resume Next

    Dim bolLoading As Boolean

    ' The earlier value is kept so that when this runs inside another populate call that already
    ' set the flag, restoring it at the end leaves it set for that caller.
    bolLoading = m_bolLoading
    m_bolLoading = True

    ' The combo items are rebuilt on each call, so repeated population never duplicates the two
    ' export methods.
    cboTimesheetLinkExportMethod.Items.Clear()
    cboTimesheetLinkExportMethod.Items.Add(TIMESHEETLINK_EXPORT_METHOD_ACTIVITY_SLIPS)
    cboTimesheetLinkExportMethod.Items.Add(TIMESHEETLINK_EXPORT_METHOD_TIMESHEETS)

    If (m_bolIsLicensed = False) OrElse (m_objSystemOptions.UseTimesheetLink) Then

      txtTimesheetLinkPublishingFolder.Text = m_objWorkspaceOptions.TimesheetLinkPublishFolder
      txtTimesheetLinkCaptureFolder.Text = m_objWorkspaceOptions.TimesheetLinkCaptureFolder
      txtTimesheetLinkCapturedFolder.Text = m_objWorkspaceOptions.TimesheetLinkCapturedFolder

      ' The single boolean option maps onto one of the two combo texts: True shows activity slips
      ' and False shows timesheets.
      If m_objWorkspaceOptions.TimesheetLinkExportsActivitySlips Then
        cboTimesheetLinkExportMethod.Text = TIMESHEETLINK_EXPORT_METHOD_ACTIVITY_SLIPS
      Else
        cboTimesheetLinkExportMethod.Text = TIMESHEETLINK_EXPORT_METHOD_TIMESHEETS
      End If

      txtTimesheetLinkPublishingFolder.Enabled = True
      txtTimesheetLinkCaptureFolder.Enabled = True
      txtTimesheetLinkCapturedFolder.Enabled = True
      cboTimesheetLinkExportMethod.Enabled = True

      cmdBrowseTimesheetLinkPublishingFolder.Enabled = True
      cmdBrowseTimesheetLinkCaptureFolder.Enabled = True
      cmdBrowseTimesheetLinkCapturedFolder.Enabled = True

      lblTimesheetLinkPublishingFolder.Enabled = True
      lblTimesheetLinkCaptureFolder.Enabled = True
      lblTimesheetLinkCapturedFolder.Enabled = True
      lblTimesheetLinkExportMethod.Enabled = True

    Else

      ' Without the feature, the folders are blanked and the method falls back to timesheets, so
      ' the disabled tab still shows a valid selection.
      txtTimesheetLinkPublishingFolder.Text = ""
      txtTimesheetLinkCaptureFolder.Text = ""
      txtTimesheetLinkCapturedFolder.Text = ""
      cboTimesheetLinkExportMethod.Text = TIMESHEETLINK_EXPORT_METHOD_TIMESHEETS

      txtTimesheetLinkPublishingFolder.Enabled = False
      txtTimesheetLinkCaptureFolder.Enabled = False
      txtTimesheetLinkCapturedFolder.Enabled = False
      cboTimesheetLinkExportMethod.Enabled = False

      cmdBrowseTimesheetLinkPublishingFolder.Enabled = False
      cmdBrowseTimesheetLinkCaptureFolder.Enabled = False
      cmdBrowseTimesheetLinkCapturedFolder.Enabled = False

      lblTimesheetLinkPublishingFolder.Enabled = False
      lblTimesheetLinkCaptureFolder.Enabled = False
      lblTimesheetLinkCapturedFolder.Enabled = False
      lblTimesheetLinkExportMethod.Enabled = False

    End If

    m_bolLoading = bolLoading

  End Sub

  Private Sub PopulateToolbarOptions()
    On Error Resume Next

    Dim bolLoading As Boolean

    bolLoading = m_bolLoading
    m_bolLoading = True

    ' The two toolbar checkboxes come from different objects: the standard toolbar from software
    ' options and the developer toolbar from user options.
    chkShowStandardToolbar.Checked = m_objSoftwareOptions.ShowStandardToolbar
    chkShowDeveloperToolbar.Checked = m_objUserOptions.ShowDeveloperToolbar

    m_bolLoading = bolLoading

  End Sub

  Private Sub PopulateVersionOptions()
    On Error Resume Next

    Dim bolLoading As Boolean
    Dim intStartYear As Integer
    Dim intEndYear As Integer
    Dim intNowYear As Integer
    Dim objVersion As Version
    Dim strFinancialYear As String
    Dim intFinancialYear As Integer
    Dim intIndex As Integer
    Dim dat As Date
    Dim bolEnable As Boolean

    bolLoading = m_bolLoading
    m_bolLoading = True

    lstVersions.Items.Clear()
    ' Only versions that are neither hidden nor virtual are listed, and an entry is ticked only
    ' when its version is both licensed and enabled.
    For Each objVersion In m_objVersions
      If (objVersion.IsHidden = False) And (objVersion.VersionType.IsVirtual = False) Then
        lstVersions.Items.Add(New VersionDisplay(objVersion))
        lstVersions.SetItemChecked(lstVersions.Items.Count - 1, objVersion.IsLicensed And objVersion.Enabled)
      End If
    Next

    If (m_bolIsLicensed = False) OrElse (m_objSystemOptions.UseAdjustmentVersions) Then
      ' The checkbox reads as "enable", so it shows the inverse of the stored
      ' DisableAdjustmentVersions value.
      chkEnableAdjustmentVersions.Checked = Not m_objWorkspaceOptions.DisableAdjustmentVersions
      chkEnableAdjustmentVersions.Enabled = True
      chkShowAdjustedValuesInBudgetEntry.Checked = m_objWorkspaceOptions.ShowAdjustedValuesInBudgetEntry
      chkShowAdjustedValuesInBudgetEntry.Enabled = True
    Else
      chkEnableAdjustmentVersions.Checked = False
      chkEnableAdjustmentVersions.Enabled = False
      chkShowAdjustedValuesInBudgetEntry.Checked = False
      chkShowAdjustedValuesInBudgetEntry.Enabled = False
    End If

    If (m_bolIsLicensed = False) OrElse (m_objSystemOptions.UseAdvancedVersions) Then
      chkEnableVersionsLY.Checked = m_objWorkspaceOptions.EnableVersionsLY
      chkEnableVersionsLY.Enabled = True
    Else
      chkEnableVersionsLY.Checked = False
      chkEnableVersionsLY.Enabled = False
    End If

    objVersion = m_objVersions.QuotesVersion
    bolEnable = False
    ' The option is enabled only when the version object exists and either m_bolIsLicensed is
    ' False or that version is licensed; a missing version always disables it.
    If Not objVersion Is Nothing Then
      If (m_bolIsLicensed = False) Or (objVersion.IsLicensed = True) Then
        bolEnable = True
      End If
    End If
    If bolEnable Then
      chkUseOrdersVersionPromisedDate.Checked = m_objWorkspaceOptions.UsePromisedDateForOrdersVersion
      chkUseOrdersVersionPromisedDate.Enabled = True
    Else
      chkUseOrdersVersionPromisedDate.Checked = False
      chkUseOrdersVersionPromisedDate.Enabled = False
    End If

    ' The quotes promised-date option gets the same existence and licence test on the quotes
    ' version.
    objVersion = m_objVersions.QuotesVersion
    bolEnable = False
    If Not objVersion Is Nothing Then
      If (m_bolIsLicensed = False) Or (objVersion.IsLicensed = True) Then
        bolEnable = True
      End If
    End If
    If bolEnable Then
      chkUseQuotesVersionPromisedDate.Checked = m_objWorkspaceOptions.UsePromisedDateForQuotesVersion
      chkUseQuotesVersionPromisedDate.Enabled = True
    Else
      chkUseQuotesVersionPromisedDate.Checked = False
      chkUseQuotesVersionPromisedDate.Enabled = False
    End If

    objVersion = Nothing

    ' The data file job budget version gates the inactive-jobs checkbox and both the financial
    ' year and period combos with their labels.
    objVersion = m_objVersions.DataFileJobBudgetVersion
    bolEnable = False
    If Not objVersion Is Nothing Then
      If (m_bolIsLicensed = False) Or (objVersion.IsLicensed = True) Then
        bolEnable = True
      End If
    End If
    If bolEnable Then

      chkEnableDataFileJobBudgetForInactiveJobs.Checked = Not m_objWorkspaceOptions.DisableDataFileJobBudgetForInactiveJobs
      chkEnableDataFileJobBudgetForInactiveJobs.Enabled = True
      lblDataFileJobBudgetFinancialYear1.Enabled = True
      cboDataFileJobBudgetFinancialYear.Enabled = True
      lblDataFileJobBudgetFinancialYear2.Enabled = True
      lblDataFileJobBudgetPeriod1.Enabled = True
      cboDataFileJobBudgetPeriod.Enabled = True
      lblDataFileJobBudgetPeriod2.Enabled = True

      ' The allowed range is 21 years, from ten years before to ten years after the current year.
      intStartYear = Date.Now.Year - 10
      intEndYear = Date.Now.Year + 10
      strFinancialYear = m_objWorkspaceOptions.DataFileJobBudgetFinancialYear
      ' SafeInt32 turns non-numeric text into 0, which is below the range. Any stored value other
      ' than "Current" that is non-numeric or out of range is therefore replaced with the current
      ' year. For example, a year twelve years back falls below intStartYear and is shown as the
      ' current year.
      intFinancialYear = ValidationWrapper.SafeInt32(strFinancialYear, 0)
      If strFinancialYear <> "Current" Then
        If intFinancialYear < intStartYear OrElse intFinancialYear > intEndYear Then
          strFinancialYear = Date.Now.Year.ToString("0000")
        End If
      End If
      cboDataFileJobBudgetFinancialYear.Items.Clear()
      cboDataFileJobBudgetFinancialYear.Items.Add("Current")
      ' The list becomes "Current" followed by 21 four-digit years, 22 entries in all, so any
      ' value kept above has a matching item.
      For intNowYear = intStartYear To intEndYear
        cboDataFileJobBudgetFinancialYear.Items.Add(intNowYear.ToString("0000"))
      Next intNowYear
      cboDataFileJobBudgetFinancialYear.Text = strFinancialYear

      cboDataFileJobBudgetPeriod.Items.Clear()
      cboDataFileJobBudgetPeriod.Items.Add("Split")
      For intIndex = 1 To 12
        ' dat is reset to January on each pass, so AddMonths(intIndex - 1) lands on month
        ' intIndex. Only the month abbreviation in the current culture is used, so the fixed year
        ' has no effect.
        dat = New Date(2020, 1, 1)
        dat = dat.AddMonths(intIndex - dat.Month)
        cboDataFileJobBudgetPeriod.Items.Add(dat.ToString("MMM"))
      Next intIndex
      ' The stored period is applied as text, matching "Split" or one of the month abbreviations
      ' built above.
      cboDataFileJobBudgetPeriod.Text = m_objWorkspaceOptions.DataFileJobBudgetPeriod

    Else

      chkEnableDataFileJobBudgetForInactiveJobs.Checked = False
      chkEnableDataFileJobBudgetForInactiveJobs.Enabled = False
      lblDataFileJobBudgetFinancialYear1.Enabled = False
      cboDataFileJobBudgetFinancialYear.Enabled = False
      lblDataFileJobBudgetFinancialYear2.Enabled = False
      lblDataFileJobBudgetPeriod1.Enabled = False
      cboDataFileJobBudgetPeriod.Enabled = False
      lblDataFileJobBudgetPeriod2.Enabled = False

      ' In the disabled state, each combo holds only its default entry, "Current" or "Split", and
      ' selects it by index.
      cboDataFileJobBudgetFinancialYear.Items.Clear()
      cboDataFileJobBudgetFinancialYear.Items.Add("Current")
      cboDataFileJobBudgetFinancialYear.SelectedIndex = 0

      cboDataFileJobBudgetPeriod.Items.Clear()
      cboDataFileJobBudgetPeriod.Items.Add("Split")
      cboDataFileJobBudgetPeriod.SelectedIndex = 0

    End If

    m_bolLoading = bolLoading

  End Sub

  Private Sub PopulateXeroOptions()
    On Error Resume Next

    Dim bolLoading As Boolean

    bolLoading = m_bolLoading
    m_bolLoading = True

    ' The numeric software options are shown as plain ToString text.
    txtXeroRefreshDataLength.Text = m_objSoftwareOptions.XeroRefreshDataLength.ToString

    ' The Xero page shows the shared GALTAREX timeout, retry and buffer values.
    txtXeroTimeoutLength.Text = m_objSoftwareOptions.GALTAREXTimeoutLength.ToString
    txtXeroTimeoutRetryCount.Text = m_objSoftwareOptions.GALTAREXTimeoutRetryCount.ToString
    txtXeroBufferSize.Text = m_objSoftwareOptions.GALTAREXBufferSize.ToString


    ' The instruction text embeds the product name taken from the initialisation options.
    lblXeroInstructions.Text = _
      "If " & _
      m_objInitialisationOptions.ProductName & _
      " has trouble connecting to XERO using the inbuilt consumer key and secret values, you can setup your own application in order to be able to connect to your XERO data file." & _
      Environment.NewLine & Environment.NewLine & _
      "Click on the Setup button and login to your XERO Account and follow the instructions provided. Once setup, enter the consumer key and consumer secret into the fields below."


    ' The consumer key and secret are copied straight from software options into their text boxes.
    txtXeroConsumerKey.Text = m_objSoftwareOptions.XeroConsumerKey
    txtXeroConsumerSecret.Text = m_objSoftwareOptions.XeroConsumerSecret
    m_bolLoading = bolLoading

  End Sub

  Private Sub PopulateYearsOptions()
    On Error Resume Next

    Dim bolLoading As Boolean
    Dim i As Integer
    Dim intStandardCount As Integer
    Dim intMaximumCount As Integer
    Dim dat As Date

    bolLoading = m_bolLoading
    m_bolLoading = True

    cboGetDataHistoricalYearsCount.Items.Clear()
    cboGetDataFutureYearsCount.Items.Clear()

    ' With 0 and 10 as inclusive bounds, the loop below gives each combo 11 entries.
    intStandardCount = 0
    intMaximumCount = 10

    For i = intStandardCount To intMaximumCount
      cboGetDataHistoricalYearsCount.Items.Add(i.ToString)
      cboGetDataFutureYearsCount.Items.Add(i.ToString)
    Next i

    ' A stored count above 10 is appended as an extra entry so the combo can still show it. For
    ' example, a stored count of 15 gives items 0 to 10 followed by 15.
    If m_objWorkspaceOptions.GetDataHistoricalYearsCount > intMaximumCount Then
      cboGetDataHistoricalYearsCount.Items.Add(m_objWorkspaceOptions.GetDataHistoricalYearsCount.ToString)
    End If
    If m_objWorkspaceOptions.GetDataFutureYearsCount > intMaximumCount Then
      cboGetDataFutureYearsCount.Items.Add(m_objWorkspaceOptions.GetDataFutureYearsCount.ToString)
    End If

    If (m_bolIsLicensed = False) OrElse (m_objSystemOptions.UseYearReportingAdvanced) Then
      cboGetDataHistoricalYearsCount.Text = m_objWorkspaceOptions.GetDataHistoricalYearsCount.ToString
      cboGetDataFutureYearsCount.Text = m_objWorkspaceOptions.GetDataFutureYearsCount.ToString

      lblGetDataHistoricalYearsCount.Enabled = True
      lblGetDataFutureYearsCount.Enabled = True
      cboGetDataHistoricalYearsCount.Enabled = True
      cboGetDataFutureYearsCount.Enabled = True

    Else
      ' Without the advanced year reporting feature, both counts display 1 and the combos and
      ' labels are disabled.
      cboGetDataHistoricalYearsCount.Text = CInt(1).ToString
      cboGetDataFutureYearsCount.Text = CInt(1).ToString

      lblGetDataHistoricalYearsCount.Enabled = False
      lblGetDataFutureYearsCount.Enabled = False
      cboGetDataHistoricalYearsCount.Enabled = False
      cboGetDataFutureYearsCount.Enabled = False
    End If

    cboAlternateFinancialYearEndMonth.Items.Clear()
    For i = 1 To 12
      ' As in the period combo, only the month abbreviation matters. When the month number i
      ' equals the stored end month, the combo text is set. A stored value outside 1 to 12 matches
      ' no pass, and this loop never sets the text.
      dat = New Date(2020, 1, 1)
      dat = dat.AddMonths(i - 1)
      cboAlternateFinancialYearEndMonth.Items.Add(dat.ToString("MMM"))
      If i = m_objWorkspaceOptions.AlternateFinancialYearEndMonth Then
        cboAlternateFinancialYearEndMonth.Text = dat.ToString("MMM")
      End If
    Next i

    If (m_bolIsLicensed = False) OrElse (m_objSystemOptions.UseAlternateFinancialYear) Then
      chkPopulateWithAlternateFinancialYear.Checked = m_objWorkspaceOptions.PopulateWithAlternateFinancialYear
      chkPopulateWithAlternateFinancialYear.Enabled = True
      cboAlternateFinancialYearEndMonth.Enabled = True
    Else
      chkPopulateWithAlternateFinancialYear.Checked = False
      chkPopulateWithAlternateFinancialYear.Enabled = False
      cboAlternateFinancialYearEndMonth.Enabled = False
    End If

    m_bolLoading = bolLoading

  End Sub

  ''' <summary>
  ''' Unlike the other populate steps, this one uses Try/Catch instead of On Error, so only the
  ''' Excel lookup and sheet loop are guarded.
  ''' </summary>
  Public Sub PopulateStartupWorksheet()
    'Purpose:   Populates the Startup Worksheet combo box on the Startup tab (frmOptions2).
    'Includes:  PopulateStartupWorkbook
    '           PopulateStartupWorksheet

    Dim bolLoading As Boolean
    Dim xlWorkbook As ExcelLib.Workbook
    Dim xlWorksheet As ExcelLib.Worksheet
    Dim strStartupWorksheet As String

    bolLoading = m_bolLoading
    m_bolLoading = True

    'retain current selection
    strStartupWorksheet = cboStartupWorksheet.Text

    'clear combo
    cboStartupWorksheet.Items.Clear()

    Try
      ' Looking up a workbook by name in the running Excel instance throws when no open workbook
      ' has that name. The Catch swallows the error and leaves the list empty.
      xlWorkbook = Excel.ExcelApplication.Current.Workbooks.Item(cboStartupWorkbook.Text)
      If Not xlWorkbook Is Nothing Then
        ' The leading blank entry lets the user pick no worksheet. It also keeps the list
        ' non-empty for an open workbook with no visible sheets.
        cboStartupWorksheet.Items.Add("")
        For Each xlWorksheet In xlWorkbook.Worksheets
          ' Comparing with xlSheetVisible skips both hidden and very hidden sheets.
          If xlWorksheet.Visible = ExcelLib.XlSheetVisibility.xlSheetVisible Then
            cboStartupWorksheet.Items.Add(xlWorksheet.Name)
          End If
        Next xlWorksheet
      End If
    Catch ex As Exception
      'does not exist
      'do nothing
    End Try

    ' The list is empty only when the lookup failed or returned Nothing, so the placeholder
    ' appears only for a workbook that is not open.
    If cboStartupWorksheet.Items.Count = 0 Then
      cboStartupWorksheet.Items.Add("(Cannot list worksheets for closed workbooks)")
    End If

    'restore current selection
    cboStartupWorksheet.Text = strStartupWorksheet

    m_bolLoading = bolLoading

  End Sub

  Private Sub ActivateTab()

    Dim bolAccounts As Boolean
    Dim bolAutoUpload As Boolean
    Dim bolBackup As Boolean
    Dim bolBudgets As Boolean
    Dim bolCashFlow As Boolean
    Dim bolCompany As Boolean
    Dim bolCostCentres As Boolean
    Dim bolCurrencies As Boolean
    Dim bolCustomers As Boolean
    Dim bolDisplay As Boolean
    Dim bolFormLink As Boolean
    Dim bolGetData As Boolean
    Dim bolJobs As Boolean
    Dim bolMenu As Boolean
    Dim bolMessages As Boolean
    Dim bolMiscellaneous As Boolean
    Dim bolMYOBExport As Boolean
    Dim bolGALTAREX As Boolean
    Dim bolPeriods As Boolean
    Dim bolPublish As Boolean
    Dim bolRefresh As Boolean
    Dim bolSecurity As Boolean
    Dim bolStartup As Boolean
    Dim bolTimesheetLink As Boolean
    Dim bolToolbars As Boolean
    Dim bolVersions As Boolean
    Dim bolXero As Boolean
    Dim bolYears As Boolean

    ' Every flag starts as False, and only the one whose tab constant equals the selected text is
    ' set. One frame is shown, or none if the text matches no constant.
    Select Case lstTabs.SelectedItem.ToString
      Case TAB_ACCOUNTS
        bolAccounts = True
      Case TAB_AUTO_UPLOAD
        bolAutoUpload = True
      Case TAB_BACKUP
        bolBackup = True
      Case TAB_BUDGETS
        bolBudgets = True
      Case TAB_CASH_FLOW
        bolCashFlow = True
      Case TAB_COMPANY
        bolCompany = True
      Case TAB_COST_CENTRES
        bolCostCentres = True
      Case TAB_CURRENCIES
        bolCurrencies = True
      Case TAB_CUSTOMERS
        bolCustomers = True
      Case TAB_DISPLAY
        bolDisplay = True
      Case TAB_FORMLINK
        bolFormLink = True
      Case TAB_GETDATA
        bolGetData = True
      Case TAB_JOBS
        bolJobs = True
      Case TAB_MENU
        bolMenu = True
      Case TAB_MESSAGES
        bolMessages = True
      Case TAB_MISCELLANEOUS
        bolMiscellaneous = True
      Case TAB_MYOB_EXPORT
        bolMYOBExport = True
      Case TAB_GALTAREX
        bolGALTAREX = True
      Case TAB_PERIODS
        bolPeriods = True
      Case TAB_PUBLISH
        bolPublish = True
      Case TAB_REFRESH
        bolRefresh = True
      Case TAB_SECURITY
        bolSecurity = True
      Case TAB_STARTUP
        bolStartup = True
      Case TAB_TIMESHEETLINK
        bolTimesheetLink = True
      Case TAB_TOOLBARS
        bolToolbars = True
      Case TAB_VERSIONS
        bolVersions = True
      Case TAB_XERO
        bolXero = True
      Case TAB_YEARS
        bolYears = True
    End Select

    ' Every frame's Visible is assigned on each call, which hides whichever frame was shown
    ' before.
    fraAccountsOptions.Visible = bolAccounts
    fraAutoUploadOptions.Visible = bolAutoUpload
    fraBackupOptions.Visible = bolBackup
    fraBudgetOptions.Visible = bolBudgets
    fraCashFlowOptions.Visible = bolCashFlow
    fraCompanyOptions.Visible = bolCompany
    fraCostCentresOptions.Visible = bolCostCentres
    fraCurrencyOptions.Visible = bolCurrencies
    fraCustomersOptions.Visible = bolCustomers
    fraDisplayOptions.Visible = bolDisplay
    fraFormLinkOptions.Visible = bolFormLink
    fraGetDataOptions.Visible = bolGetData
    fraJobsOptions.Visible = bolJobs
    fraMenuOptions.Visible = bolMenu
    fraMessagesOptions.Visible = bolMessages
    fraMiscellaneousOptions.Visible = bolMiscellaneous
    fraMYOBExportOptions.Visible = bolMYOBExport
    fraGALTAREXOptions.Visible = bolGALTAREX
    fraPeriodsOptions.Visible = bolPeriods
    fraPublishOptions.Visible = bolPublish
    fraRefreshOptions.Visible = bolRefresh
    fraSecurityOptions.Visible = bolSecurity
    fraStartupOptions.Visible = bolStartup
    fraTimesheetLinkOptions.Visible = bolTimesheetLink
    fraToolbarOptions.Visible = bolToolbars
    fraVersionsOptions.Visible = bolVersions
    fraXeroOptions.Visible = bolXero
    fraYearsOptions.Visible = bolYears

  End Sub

  Private Sub ClearOptions()

    ' Stored workspace options are reset first, and the form is then repopulated so the controls
    ' show the cleared values.
    WorkspaceProcesses.ClearOptions()
    PopulateOptions()

  End Sub

  Private Sub SaveOptions()
    ' An error in any save step, including one raised inside a called save routine, resumes at the
    ' next statement here. Later tabs and the database writes still run.
    On Error Resume Next

    SaveAccountOptions()
    SaveAutoUploadOptions()
    SaveBackupOptions()
    SaveBudgetOptions()
    SaveCashFlowOptions()
    SaveCompanyOptions()
    SaveCostCentresOptions()
    SaveCurrencyOptions()
    SaveCustomersOptions()
    SaveDisplayOptions()
    SaveFormLinkOptions()
    SaveGetDataOptions()
    SaveJobOptions()
    SaveMenuOptions()
    SaveMessagesOptions()
    SaveMiscellaneousOptions()
    SaveMYOBExportOptions()
    SaveGALTAREXOptions()
    SavePeriodOptions()
    SavePublishOptions()
    SaveRefreshOptions()
    SaveSecurityOptions()
    SaveStartupOptions()
    SaveTimesheetLinkOptions()
    SaveToolbarOptions()
    SaveVersionOptions()
    SaveXeroOptions()
    SaveYearsOptions()

    ' The database writes come after all the per-tab saves, so they include every tab's values.
    m_objSoftwareOptions.WriteToDatabase()
    m_objWorkspaceOptions.WriteToDatabase()

    ' A pending temporary flag becomes a one-time mandatory get-data setting on the workspace
    ' options and is recorded in m_bolMandatoryGetData.
    If m_bolTempMandatoryGetData Then
      m_objWorkspaceOptions.SetGetDataMandatoryOnce(True)
      m_bolMandatoryGetData = True
    End If

    If m_bolDeleteArchives Then
      ' The archive deletion runs only after the options are written, using a processor created
      ' just for this call.
      Dim objDataFileProcessor As New DataFileProcessor
      objDataFileProcessor.DeleteArchives(True)
      objDataFileProcessor = Nothing
    End If

    ' Global options are reloaded after the writes so they pick up the saved values. The
    ' four-weekly and currency recalculations run after the reload, so they see the new options.
    VBABridge.VBABridge_Global_ReloadOptions()

    If m_bolRecalculateFourWeeklyPeriods Then
      VBABridge.VBABridge_Global_RecalculateFourWeeklyPeriods()
    End If

    If m_bolRecalculateCurrencyConversion Then
      VBABridge.VBABridge_Global_RecalculateCurrencyConversion()
    End If

    MessageBox.Show("Options saved.", "Note", MessageBoxButtons.OK)

  End Sub

  Private Sub SaveAccountOptions()
    On Error Resume Next

    ' Each value is written only when its control is enabled, so a control disabled by licensing
    ' leaves the stored value unchanged. The "enable" checkboxes are stored as their inverse
    ' Disable properties.
    If chkEnableAccountSets.Enabled Then
      m_objWorkspaceOptions.DisableAccountSets = Not chkEnableAccountSets.Checked
    End If
    If chkEnableBalanceSheet.Enabled Then
      m_objWorkspaceOptions.DisableBalanceSheet = Not chkEnableBalanceSheet.Checked
    End If
    If chkEnableBalanceSheetByJob.Enabled Then
      m_objWorkspaceOptions.DisableBalanceSheetByJob = Not chkEnableBalanceSheetByJob.Checked
    End If
    If chkIncludeSubtotalsForAllHeaderAccounts.Enabled Then
      m_objWorkspaceOptions.IncludeSubtotalsForAllHeaderAccounts = chkIncludeSubtotalsForAllHeaderAccounts.Checked
    End If
    If chkHideUnusedAccountClassifications.Enabled Then
      m_objWorkspaceOptions.HideUnusedAccountClassifications = chkHideUnusedAccountClassifications.Checked
    End If

  End Sub

  Private Sub SaveAutoUploadOptions()

    If cboAutoUploadLogCount.Enabled Then
      ' Text that is not a number is stored as 0. This routine has no error handler of its own, so
      ' an error here returns to SaveOptions, which resumes at the next save step.
      m_objWorkspaceOptions.AutoUploadLogCount = ValidationWrapper.SafeInt32(cboAutoUploadLogCount.Text, 0)
    End If

  End Sub

End Class
