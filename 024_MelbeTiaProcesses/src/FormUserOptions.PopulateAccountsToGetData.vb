' Fills the user options form from the stored option objects and vets the versions a user ticks in
' the versions list. PopulateOptions calls one populate routine per tab in a fixed order. Each
' routine copies values from the workspace, software, user or system options into its tab's
' controls, and disables controls whose feature is not licensed. The shared m_bolLoading flag is
' raised while controls are being written, so change handling does not treat loaded values as user
' edits. Each routine saves the flag's previous value and restores it, so it can run alone or
' nested inside PopulateOptions. PopulateTabs builds the tab list that the version handler later
' switches to when it turns on required period settings.
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace

Partial Public Class FormUserOptions
    Inherits Form


    '-----------------------------------------------------------------------------------------------------------------------------------------------
    ' EVENT HANDLERS
    '-----------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub lstVersions_ItemCheck(sender As System.Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles lstVersions.ItemCheck
        ' Runs when an entry in the versions list is ticked or unticked. It can veto a tick by
        ' rewriting e.NewValue, because the list applies that value only after the event returns.
        ' Unticking is never blocked, since only a change to Checked is examined.
        Dim objVersion As Version
        Dim bolSelect As Boolean

        ' The flag also guards against reentry. While population is under way, or while this
        ' handler is already running, the event passes through with no checks or prompts. Loading
        ' saved selections therefore triggers no licence checks or dialogs.
        If m_bolLoading = False Then

            ' Raising the flag here makes any nested ItemCheck on this list, raised while prompts
            ' are open, skip straight past its checks.
            m_bolLoading = True

            ' An item that is not a VersionDisplay, or an index outside the list, leaves
            ' objVersion as Nothing. The tick then goes through with no licence check and no
            ' prompt.
            Try
                objVersion = DirectCast(lstVersions.Items(e.Index), VersionDisplay).Version
            Catch objException As Exception
                objVersion = Nothing
            End Try

            If e.NewValue = CheckState.Checked AndAlso objVersion IsNot Nothing Then

                bolSelect = True

                ' The licence check runs first. If it returns False, none of the warnings below
                ' are shown and the tick is undone at the end.
                If bolSelect Then bolSelect = LicensingChecks.CheckVersion(objVersion, False)

                If bolSelect Then
                    ' Each branch decides bolSelect. The two Yes/No prompts can reject the tick,
                    ' the balance sheet variance notices only inform and always accept, and every
                    ' other version type is accepted outright.
                    Select Case objVersion.VersionType.value
                        Case VersionTypeEnum.AdvancedAccrualsVersion

                            bolSelect = True

                            If bolSelect Then
                                ' Answering No leaves bolSelect False, and the tick is then
                                ' reverted below.
                                bolSelect = (MessageBox.Show("Advanced Accruals pulls data from every transaction in your data file and may take several minutes to get the data if you have a large data file." & Environment.NewLine & Environment.NewLine & _
                                                             "Do you want to continue?", m_objInitialisationOptions.ProductName & " Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes)
                            End If

                        Case VersionTypeEnum.AdvancedAnalysisVersion

                            bolSelect = True

                            If bolSelect Then
                                ' Advanced Analysis needs two period settings, and each one that
                                ' is missing costs one prompt. The second prompt is asked only if
                                ' the first was accepted or was not needed. Example: with both
                                ' boxes clear and Yes twice, both boxes get ticked and the Periods
                                ' tab is shown. With No to the first, the second prompt never
                                ' appears and the tick is refused.
                                If chkEnableWeeklyPeriods.Checked = False Then
                                    bolSelect = (MessageBox.Show("Weekly periods are required to use the " & objVersion.VersionName & "." & Environment.NewLine & Environment.NewLine & _
                                                                 "Do you want to enable weekly periods?", m_objInitialisationOptions.ProductName & " Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes)

                                    If bolSelect Then
                                        chkEnableWeeklyPeriods.Checked = True
                                        ' Selecting the periods entry shows the user the setting
                                        ' that was just changed. This relies on PopulateTabs
                                        ' having added that entry to lstTabs.
                                        lstTabs.SelectedItem = TAB_PERIODS
                                    End If
                                End If

                                ' Tested even when weekly periods were already on, so a user with
                                ' weekly but not four-weekly periods still gets this one prompt.
                                If bolSelect AndAlso chkWeeklyPeriodConvertIntoMonths.Checked = False Then
                                    bolSelect = (MessageBox.Show("Four-Weekly Periods must be enabled to convert weekly periods into months." & Environment.NewLine & Environment.NewLine & _
                                                                 "Do you want to enable four-weekly periods?", m_objInitialisationOptions.ProductName & " Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes)

                                    If bolSelect Then
                                        chkWeeklyPeriodConvertIntoMonths.Checked = True
                                        lstTabs.SelectedItem = TAB_PERIODS
                                    End If
                                End If
                            End If

                        Case VersionTypeEnum.BalanceSheetVariances


                            ' Only an OK button is offered, so this notice cannot cancel the
                            ' selection. The by-job variant below behaves the same way.
                            MessageBox.Show("This option pulls data from every transaction in your data file and may take several minutes to get the data if you have a large data file.", m_objInitialisationOptions.ProductName & " Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                            bolSelect = True


                        Case VersionTypeEnum.BalanceSheetVariancesByJob


                            MessageBox.Show("This option pulls data from every transaction in your data file and may take several minutes to get the data if you have a large data file.", m_objInitialisationOptions.ProductName & " Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                            bolSelect = True

                        Case Else
                            bolSelect = True
                    End Select
                End If

                ' Rewriting e.NewValue undoes the tick before the list shows it, and no second
                ' ItemCheck is raised, as would happen if the item were unchecked afterwards.
                If bolSelect = False Then
                    e.NewValue = CheckState.Unchecked
                End If
            End If

            ' Reached only on the path that was entered with the flag False, so this restores the
            ' state the handler found.
            m_bolLoading = False

        End If

    End Sub

    '-----------------------------------------------------------------------------------------------------------------------------------------------
    ' POPULATE TAB SELECTION LIST
    '-----------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub PopulateTabs()

        ' ADD ALL POSSIBLE TABS TO THE LIST BOX

        lstTabs.Items.Add(TAB_ACCOUNTS)
        ' Tabs are added as the tab name constants. The default-tab selection below and the
        ' version handler both pick a tab by assigning the same constant to SelectedItem, so the
        ' list entries and those assignments must use identical values.
        lstTabs.Items.Add(TAB_AUTO_UPLOAD)
        lstTabs.Items.Add(TAB_BACKUP)
        lstTabs.Items.Add(TAB_BUDGETS)
        lstTabs.Items.Add(TAB_CASH_FLOW)
        lstTabs.Items.Add(TAB_COST_CENTRES)
        lstTabs.Items.Add(TAB_COMPANY)
        lstTabs.Items.Add(TAB_CURRENCIES)
        lstTabs.Items.Add(TAB_CUSTOMERS)
        lstTabs.Items.Add(TAB_DISPLAY)

        ' The FormLink and timesheet link tabs appear only when the effective licensing options
        ' allow them. PopulateFormLinkOptions gates its controls separately, on m_bolIsLicensed
        ' and m_objSystemOptions.
        If m_objEffectiveOptions.EffectiveLicensingOptions.UseFormLink = True Then lstTabs.Items.Add(TAB_FORMLINK)

        lstTabs.Items.Add(TAB_GETDATA)
        lstTabs.Items.Add(TAB_JOBS)
        lstTabs.Items.Add(TAB_MENU)
        lstTabs.Items.Add(TAB_MESSAGES)
        lstTabs.Items.Add(TAB_MISCELLANEOUS)
        lstTabs.Items.Add(TAB_MYOB_EXPORT)
        lstTabs.Items.Add(TAB_GALTAREX)
        lstTabs.Items.Add(TAB_PERIODS)
        lstTabs.Items.Add(TAB_PUBLISH)
        lstTabs.Items.Add(TAB_REFRESH)
        lstTabs.Items.Add(TAB_SECURITY)
        lstTabs.Items.Add(TAB_STARTUP)

        If m_objEffectiveOptions.EffectiveLicensingOptions.UseTimesheetLink = True Then lstTabs.Items.Add(TAB_TIMESHEETLINK)

        lstTabs.Items.Add(TAB_TOOLBARS)
        lstTabs.Items.Add(TAB_VERSIONS)
        lstTabs.Items.Add(TAB_XERO)
        lstTabs.Items.Add(TAB_YEARS)

        ' SELECT THE REQUIRED DEFAULT TAB

        Select Case m_intDefaultTab

            ' Each default-tab enum value maps to exactly one tab constant. Any value not listed
            ' here falls through to Case Else.
            Case UserOptionsDefaultTabEnum.AccountsTab

                lstTabs.SelectedItem = TAB_ACCOUNTS

            Case UserOptionsDefaultTabEnum.AutoUploadTab

                lstTabs.SelectedItem = TAB_AUTO_UPLOAD

            Case UserOptionsDefaultTabEnum.BackupTab

                lstTabs.SelectedItem = TAB_BACKUP

            Case UserOptionsDefaultTabEnum.BudgetsTab

                lstTabs.SelectedItem = TAB_BUDGETS

            Case UserOptionsDefaultTabEnum.CashFlowTab

                lstTabs.SelectedItem = TAB_CASH_FLOW

            Case UserOptionsDefaultTabEnum.CompanyTab

                lstTabs.SelectedItem = TAB_COMPANY

            Case UserOptionsDefaultTabEnum.CostCentresTab

                lstTabs.SelectedItem = TAB_COST_CENTRES

            Case UserOptionsDefaultTabEnum.CurrencyTab

                lstTabs.SelectedItem = TAB_CURRENCIES

            Case UserOptionsDefaultTabEnum.CustomersTab

                lstTabs.SelectedItem = TAB_CUSTOMERS

            Case UserOptionsDefaultTabEnum.DisplayTab

                lstTabs.SelectedItem = TAB_DISPLAY

            Case UserOptionsDefaultTabEnum.FormLinkTab

                lstTabs.SelectedItem = TAB_FORMLINK

            Case UserOptionsDefaultTabEnum.GetDataTab

                lstTabs.SelectedItem = TAB_GETDATA

            Case UserOptionsDefaultTabEnum.JobsTab

                lstTabs.SelectedItem = TAB_JOBS

            Case UserOptionsDefaultTabEnum.MenuTab

                lstTabs.SelectedItem = TAB_MENU

            Case UserOptionsDefaultTabEnum.MessagesTab

                lstTabs.SelectedItem = TAB_MESSAGES

            Case UserOptionsDefaultTabEnum.MiscellaneousTab

                lstTabs.SelectedItem = TAB_MISCELLANEOUS

            Case UserOptionsDefaultTabEnum.MYOBExportTab

                lstTabs.SelectedItem = TAB_MYOB_EXPORT

            Case UserOptionsDefaultTabEnum.GALTAREXTab

                lstTabs.SelectedItem = TAB_GALTAREX

            Case UserOptionsDefaultTabEnum.PeriodsTab

                lstTabs.SelectedItem = TAB_PERIODS

            Case UserOptionsDefaultTabEnum.PublishTab

                lstTabs.SelectedItem = TAB_PUBLISH

            Case UserOptionsDefaultTabEnum.RefreshTab

                lstTabs.SelectedItem = TAB_REFRESH

            Case UserOptionsDefaultTabEnum.SecurityTab

                lstTabs.SelectedItem = TAB_SECURITY

            Case UserOptionsDefaultTabEnum.StartupTab

                lstTabs.SelectedItem = TAB_STARTUP

            Case UserOptionsDefaultTabEnum.TimesheetLinkTab

                lstTabs.SelectedItem = TAB_TIMESHEETLINK

            Case UserOptionsDefaultTabEnum.ToolbarsTab

                lstTabs.SelectedItem = TAB_TOOLBARS

            Case UserOptionsDefaultTabEnum.VersionsTab

                lstTabs.SelectedItem = TAB_VERSIONS

            Case UserOptionsDefaultTabEnum.XeroTab

                lstTabs.SelectedItem = TAB_XERO

            Case UserOptionsDefaultTabEnum.YearsTab

                lstTabs.SelectedItem = TAB_YEARS

            ' Item 0 is the accounts tab, because it is always added first.
            Case Else

                ' FIRST SELECTED ITEM IS AUTOMATICALLY HIGHLIGHTED

                lstTabs.SelectedItem = lstTabs.Items(0)

        End Select

    End Sub

    '-----------------------------------------------------------------------------------------------------------------------------------------------
    ' POPULATE ALL OPTIONS
    '-----------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub PopulateOptions()

        ' With Resume Next, a failing statement is skipped. An error raised in a called routine
        ' that has no handler of its own returns here and carries on with the next routine, so one
        ' failing tab does not stop the remaining tabs from loading.
        On Error Resume Next

        ' ENSURE NO CHANGES ARE SAVED WHILE POPULATING THE OPTIONS

        m_bolLoading = True

        ' POPULATE EACH OF THE OPTION TABS

        PopulateAccountOptions()

        ' Each nested routine finds the flag True and restores it to True, so the flag stays
        ' raised across the whole sequence.
        PopulateAutoUploadOptions()
        PopulateBackupOptions()
        PopulateBudgetOptions()
        PopulateCashFlowOptions()
        PopulateCompanyOptions()
        PopulateCostCentresOptions()
        PopulateCurrencyOptions()
        PopulateCustomersOptions()
        PopulateDisplayOptions()
        PopulateFormLinkOptions()
        PopulateGetDataOptions()
        PopulateJobOptions()
        PopulateMenuOptions()
        PopulateMessagesOptions()
        PopulateMiscellaneousOptions()
        PopulateMYOBExportOptions()
        PopulateGALTAREXOptions()
        PopulatePeriodOptions()
        PopulatePublishOptions()
        PopulateRefreshOptions()
        PopulateSecurityOptions()
        PopulateStartupOptions()
        PopulateTimesheetLinkOptions()
        PopulateToolbarOptions()
        PopulateVersionOptions()
        PopulateXeroOptions()
        PopulateYearsOptions()

        ' Lowered outright rather than restored, so PopulateOptions always leaves the form ready
        ' to record edits, whatever the flag was before the call.
        m_bolLoading = False

    End Sub

    ''' <summary>
    ''' The module boxes here follow the licence rule used throughout. When the product is
    ''' unlicensed, or the system options grant the feature, the box is enabled and shows the
    ''' inverse of the stored Disable setting. Otherwise it is forced clear and disabled. Example:
    ''' licensed without account sets gives a clear, greyed box regardless of DisableAccountSets.
    ''' </summary>
    Private Sub PopulateAccountOptions()

        On Error Resume Next

        ' ENSURE NO CHANGES ARE SAVED WHILE POPULATING THE OPTIONS

        Dim bolLoading As Boolean = m_bolLoading

        m_bolLoading = True

        ' ENABLE ACCOUNT SETS CALCULATION METHOD

        If m_bolIsLicensed = False OrElse m_objSystemOptions.UseAccountSets = True Then
            ' Stored as a Disable flag, so Not turns DisableAccountSets = False into a ticked box.
            chkEnableAccountSets.Checked = Not m_objWorkspaceOptions.DisableAccountSets
            chkEnableAccountSets.Enabled = True
        Else

            chkEnableAccountSets.Checked = False
            chkEnableAccountSets.Enabled = False

        End If

        ' ENABLE BALANCE SHEET MODULES

        If m_bolIsLicensed = False OrElse m_objSystemOptions.UseBalanceSheet = True Then
            chkEnableBalanceSheet.Checked = Not m_objWorkspaceOptions.DisableBalanceSheet
            chkEnableBalanceSheet.Enabled = True
        Else

            chkEnableBalanceSheet.Checked = False
            chkEnableBalanceSheet.Enabled = False

        End If

        ' ENABLE BALANCE SHEET BY JOB MODULES

        If m_bolIsLicensed = False OrElse m_objSystemOptions.UseBalanceSheetByJob = True Then
            chkEnableBalanceSheetByJob.Checked = Not m_objWorkspaceOptions.DisableBalanceSheetByJob
            chkEnableBalanceSheetByJob.Enabled = True
        Else

            chkEnableBalanceSheetByJob.Checked = False
            chkEnableBalanceSheetByJob.Enabled = False

        End If

        ' "INCLUDE SUBTOTALS ON ACCOUNT HEADERS" SETTING

        If m_bolIsLicensed = False OrElse m_objSystemOptions.UseSubtotals = True Then
            ' Unlike the module boxes above, subtotals are stored as a positive setting and copied
            ' as is.
            chkIncludeSubtotalsForAllHeaderAccounts.Checked = m_objWorkspaceOptions.IncludeSubtotalsForAllHeaderAccounts
            chkIncludeSubtotalsForAllHeaderAccounts.Enabled = True
        Else

            chkIncludeSubtotalsForAllHeaderAccounts.Checked = False
            chkIncludeSubtotalsForAllHeaderAccounts.Enabled = False

        End If

        ' "HIDE UNUSED ACCOUNT CLASSIFICATIONS" SETTING

        chkHideUnusedAccountClassifications.Checked = m_objWorkspaceOptions.HideUnusedAccountClassifications

        ' RESTORE THE ORIGINAL LOADING SETTING
        m_bolLoading = bolLoading

    End Sub

    ''' <summary>
    ''' Has no error handler. A runtime error here leaves the routine before the flag restore at its
    ''' end and passes the error to the caller.
    ''' </summary>
    Private Sub PopulateAutoUploadOptions()

        ' ENSURE NO CHANGES ARE SAVED WHILE POPULATING THE OPTIONS

        Dim bolLoading As Boolean = m_bolLoading

        m_bolLoading = True

        ' Or, not OrElse, evaluates both operands, so m_objSystemOptions is read even when the
        ' product is unlicensed.
        Dim bolEnable As Boolean = (m_bolIsLicensed = False) Or m_objSystemOptions.UseAutoUpload

        ' AUTO UPLOAD LOG COUNT

        cboAutoUploadLogCount.Items.Clear()

        ' Offers the counts 1 through 200 as strings. The stored count is then shown by assigning
        ' its text, so it is matched as a string: 12 shows as "12".
        For intLoopIndex As Short = 1 To 200
            cboAutoUploadLogCount.Items.Add(intLoopIndex.ToString)
        Next intLoopIndex

        cboAutoUploadLogCount.Text = m_objWorkspaceOptions.AutoUploadLogCount.ToString
        ' Only Enabled depends on the licence; the stored count is loaded either way.
        lblAutoUploadLogCount.Enabled = bolEnable
        cboAutoUploadLogCount.Enabled = bolEnable

        ' RESTORE THE ORIGINAL LOADING SETTING
        m_bolLoading = bolLoading

    End Sub

    ''' <summary>
    ''' Database and data-file backup folders and counts come from the workspace options, while
    ''' workbook backup settings come from the software options. A change to any one of these
    ''' settings belongs to the matching object.
    ''' </summary>
    Private Sub PopulateBackupOptions()

        On Error Resume Next

        Dim intLoopIndex As Short

        ' ENSURE NO CHANGES ARE SAVED WHILE POPULATING THE OPTIONS

        Dim bolLoading As Boolean = m_bolLoading

        m_bolLoading = True

        ' POPULATE PROMPTING METHOD LOOKUP

        Dim oarrValues() As YesNoPromptMethod = YesNoPromptMethod.All

        txtBackupDatabaseFolder.Text = m_objWorkspaceOptions.BackupDatabaseFolder
        txtBackupDataFileFolder.Text = m_objWorkspaceOptions.BackupDataFileFolder
        txtBackupWorkbookFolder.Text = m_objSoftwareOptions.BackupWorkbookFolder

        cboEnableAutoBackupOnExit.Items.Clear()
        cboEnableAutoBackupOnSettings.Items.Clear()
        cboEnableAutoBackupWorkbooks.Items.Clear()

        ' The same prompt-method array fills all three combo boxes. Each box is cleared first, so
        ' repeated population does not duplicate entries.
        cboEnableAutoBackupOnExit.Items.AddRange(oarrValues)
        cboEnableAutoBackupOnSettings.Items.AddRange(oarrValues)
        cboEnableAutoBackupWorkbooks.Items.AddRange(oarrValues)

        ' SelectedItem finds the stored value by matching it against the list entries, so the
        ' stored value must be one of those returned by YesNoPromptMethod.All for a selection to
        ' show.
        cboEnableAutoBackupOnExit.SelectedItem = m_objSoftwareOptions.EnableAutoBackupOnExit
        cboEnableAutoBackupOnSettings.SelectedItem = m_objSoftwareOptions.EnableAutoBackupOnSettings
        cboEnableAutoBackupWorkbooks.SelectedItem = m_objSoftwareOptions.EnableAutoBackupWorkbooks

        cboBackupDatabaseCount.Items.Clear()
        cboBackupDataFileCount.Items.Clear()
        cboBackupWorkbookCount.Items.Clear()

        ' One loop fills all three count lists with 1 through 200. The Short loop variable holds
        ' this range.
        For intLoopIndex = 1 To 200
            cboBackupDatabaseCount.Items.Add(intLoopIndex.ToString)
            cboBackupDataFileCount.Items.Add(intLoopIndex.ToString)
            cboBackupWorkbookCount.Items.Add(intLoopIndex.ToString)
        Next intLoopIndex

        cboBackupDatabaseCount.Text = m_objWorkspaceOptions.BackupDatabaseCount.ToString
        cboBackupDataFileCount.Text = m_objWorkspaceOptions.BackupDataFileCount.ToString
        cboBackupWorkbookCount.Text = m_objSoftwareOptions.BackupWorkbookCount.ToString

        ' RESTORE THE ORIGINAL LOADING SETTING
        m_bolLoading = bolLoading

    End Sub

    ''' <summary>
    ''' Both header budget boxes share the UseBudgetVersionsByHeaders licence, while rounding and
    ''' import review share UseBudgetVersionsBasic. The combo boxes receive their stored values
    ''' whether or not they end up enabled.
    ''' </summary>
    Private Sub PopulateBudgetOptions()

        On Error Resume Next

        Dim intLoopIndex As Short

        ' ENSURE NO CHANGES ARE SAVED WHILE POPULATING THE OPTIONS

        Dim bolLoading As Boolean = m_bolLoading

        m_bolLoading = True

        ' ENABLE BUDGET BY HEADERS MODULES

        If m_bolIsLicensed = False OrElse m_objSystemOptions.UseBudgetVersionsByHeaders = True Then
            chkEnableBudgetByAccountHeaders.Checked = Not m_objWorkspaceOptions.DisableBudgetByAccountHeader
            chkEnableBudgetByAccountHeaders.Enabled = True
        Else

            chkEnableBudgetByAccountHeaders.Checked = False
            chkEnableBudgetByAccountHeaders.Enabled = False

        End If

        If m_bolIsLicensed = False OrElse m_objSystemOptions.UseBudgetVersionsByHeaders = True Then
            chkEnableBudgetByJobHeaders.Checked = Not m_objWorkspaceOptions.DisableBudgetByJobHeader
            chkEnableBudgetByJobHeaders.Enabled = True
        Else

            chkEnableBudgetByJobHeaders.Checked = False
            chkEnableBudgetByJobHeaders.Enabled = False

        End If

        ' POPULATE THE AMOUNT ROUNDING DECIMAL PLACES LIST SELECTION

        cboRoundingDecimalPlaces.Items.Clear()

        ' Offers rounding to 0 through 4 decimal places, which makes five entries.
        For intLoopIndex = 0 To 4
            cboRoundingDecimalPlaces.Items.Add(intLoopIndex.ToString)
        Next intLoopIndex

        cboRoundingDecimalPlaces.Text = m_objWorkspaceOptions.RoundingDecimalPlaces.ToString

        ' Two labels sit around the combo box, and both are enabled or disabled together with it.
        If m_bolIsLicensed = False OrElse m_objSystemOptions.UseBudgetVersionsBasic = True Then
            lblRoundingDecimalPlaces.Enabled = True
            cboRoundingDecimalPlaces.Enabled = True
            lblRoundingDecimalPlaces2.Enabled = True
        Else
            lblRoundingDecimalPlaces.Enabled = False
            cboRoundingDecimalPlaces.Enabled = False
            lblRoundingDecimalPlaces2.Enabled = False
        End If

        ' POPULATE THE REVIEW PRIOR TO IMPORT SELECTION

        cboBudgetImportReviewMethod.Items.Clear()

        cboBudgetImportReviewMethod.Items.AddRange(YesNoPromptMethod.All)

        cboBudgetImportReviewMethod.SelectedItem = m_objSoftwareOptions.BudgetImportReviewMethod

        If m_bolIsLicensed = False OrElse m_objSystemOptions.UseBudgetVersionsBasic = True Then
            lblBudgetImportReviewMethod.Enabled = True
            cboBudgetImportReviewMethod.Enabled = True
        Else
            lblBudgetImportReviewMethod.Enabled = False
            cboBudgetImportReviewMethod.Enabled = False
        End If

        ' RESTORE THE ORIGINAL LOADING SETTING
        m_bolLoading = bolLoading

    End Sub

    ''' <summary>
    ''' Cash flow is available if either the basic or the advanced cash flow licence is held; for
    ''' example, the advanced licence alone is enough to enable the box.
    ''' </summary>
    Private Sub PopulateCashFlowOptions()

        On Error Resume Next

        ' ENSURE NO CHANGES ARE SAVED WHILE POPULATING THE OPTIONS

        Dim bolLoading As Boolean = m_bolLoading

        m_bolLoading = True

        ' ENABLE CASH FLOW MODULES

        If m_bolIsLicensed = False OrElse m_objSystemOptions.UseCashFlowBasic = True OrElse m_objSystemOptions.UseCashFlowAdvanced = True Then
            chkEnableCashFlow.Checked = Not m_objWorkspaceOptions.DisableCashFlow
            chkEnableCashFlow.Enabled = True
        Else

            chkEnableCashFlow.Checked = False
            chkEnableCashFlow.Enabled = False

        End If

        ' RESTORE THE ORIGINAL LOADING SETTING
        m_bolLoading = bolLoading

    End Sub

    ''' <summary>
    ''' Shows the consolidated company switch under the shared licence rule, inverting the stored
    ''' Disable flag.
    ''' </summary>
    Private Sub PopulateCompanyOptions()

        On Error Resume Next

        ' ENSURE NO CHANGES ARE SAVED WHILE POPULATING THE OPTIONS

        Dim bolLoading As Boolean = m_bolLoading

        m_bolLoading = True

        ' ENABLE CONSOLIDATED COMPANY MODULES

        If m_bolIsLicensed = False OrElse m_objSystemOptions.UseConsolidatedCompany = True Then
            chkEnableConsolidatedCompany.Checked = Not m_objWorkspaceOptions.DisableConsolidatedCompany
            chkEnableConsolidatedCompany.Enabled = True
        Else

            chkEnableConsolidatedCompany.Checked = False
            chkEnableConsolidatedCompany.Enabled = False

        End If

        ' RESTORE THE ORIGINAL LOADING SETTING
        m_bolLoading = bolLoading

    End Sub

    ''' <summary>
    ''' The cost centres switch is licensed by the metadata cost centres list feature.
    ''' </summary>
    Private Sub PopulateCostCentresOptions()

        On Error Resume Next

        ' ENSURE NO CHANGES ARE SAVED WHILE POPULATING THE OPTIONS

        Dim bolLoading As Boolean = m_bolLoading

        m_bolLoading = True

        ' ENABLE COST CENTRES MODULES

        If m_bolIsLicensed = False OrElse m_objSystemOptions.UseMetaDataCostCentresList = True Then
            chkEnableCostCentres.Checked = Not m_objWorkspaceOptions.DisableCostCentres
            chkEnableCostCentres.Enabled = True
        Else

            chkEnableCostCentres.Checked = False
            chkEnableCostCentres.Enabled = False

        End If

        ' RESTORE THE ORIGINAL LOADING SETTING
        m_bolLoading = bolLoading

    End Sub

    ''' <summary>
    ''' The YTD method list is loaded and its stored value selected whether or not the feature is
    ''' licensed. The licence only decides whether the box and its label can be used.
    ''' </summary>
    Private Sub PopulateCurrencyOptions()

        On Error Resume Next

        ' ENSURE NO CHANGES ARE SAVED WHILE POPULATING THE OPTIONS

        Dim bolLoading As Boolean = m_bolLoading

        m_bolLoading = True

        ' CURRENCY CONVERTED YTD CALCULATION METHOD

        cboCurrencyConvertedYTDMethod.Items.Clear()
        cboCurrencyConvertedYTDMethod.Items.AddRange(CurrencyConversionYTDMethod.All)
        cboCurrencyConvertedYTDMethod.SelectedItem = m_objWorkspaceOptions.CurrencyConversionYTDMethod

        ' ENABLE CURRENCY CONVERSION MODULES

        If m_bolIsLicensed = False OrElse m_objSystemOptions.UseMultiCurrencyReporting = True Then
            chkEnableCurrencyConversion.Checked = Not m_objWorkspaceOptions.DisableCurrencyConversion
            chkEnableCurrencyConversion.Enabled = True
            lblCurrencyConvertedYTDMethod.Enabled = True
            cboCurrencyConvertedYTDMethod.Enabled = True
        Else
            chkEnableCurrencyConversion.Checked = False
            chkEnableCurrencyConversion.Enabled = False
            lblCurrencyConvertedYTDMethod.Enabled = False
            cboCurrencyConvertedYTDMethod.Enabled = False
        End If

        ' RESTORE THE ORIGINAL LOADING SETTING
        m_bolLoading = bolLoading

    End Sub

    ''' <summary>
    ''' Licensed by the metadata customers list feature. When licensed, the stored Disable flag is
    ''' inverted for display.
    ''' </summary>
    Private Sub PopulateCustomersOptions()

        On Error Resume Next

        ' ENSURE NO CHANGES ARE SAVED WHILE POPULATING THE OPTIONS

        Dim bolLoading As Boolean = m_bolLoading

        m_bolLoading = True

        ' ENABLE METADATA CUSTOMERS MODULES

        If m_bolIsLicensed = False OrElse m_objSystemOptions.UseMetaDataCustomersList = True Then
            chkEnableMetaDataCustomers.Checked = Not m_objWorkspaceOptions.DisableMetaDataCustomers
            chkEnableMetaDataCustomers.Enabled = True
        Else

            chkEnableMetaDataCustomers.Checked = True
            chkEnableMetaDataCustomers.Enabled = False

        End If

        ' RESTORE THE ORIGINAL LOADING SETTING
        m_bolLoading = bolLoading

    End Sub

    ''' <summary>
    ''' The four Excel display boxes are not licence-gated. Without the styles feature, the width
    ''' and height boxes show the DefaultDefault values instead of the stored ones, and are
    ''' disabled.
    ''' </summary>
    Private Sub PopulateDisplayOptions()

        On Error Resume Next

        ' ENSURE NO CHANGES ARE SAVED WHILE POPULATING THE OPTIONS

        Dim bolLoading As Boolean = m_bolLoading

        m_bolLoading = True

        ' SET THE CHECKBOX OPTIONS

        chkShowHeaders.Checked = m_objSoftwareOptions.ShowExcelHeaders
        chkShowGridLines.Checked = m_objSoftwareOptions.ShowExcelGridLines
        chkShowOutlines.Checked = m_objSoftwareOptions.ShowExcelOutlines
        chkShowFullScreen.Checked = m_objSoftwareOptions.ShowExcelFullScreen

        ' SET COLUMN WIDTH AND ROW HEIGHT

        If m_bolIsLicensed = False OrElse m_objSystemOptions.UseStyles = True Then

            ' SHOW EXCEL DEFAULT STYLE SETTINGS

            txtDefaultColumnWidth.Text = m_objSoftwareOptions.DefaultColumnWidth.ToString
            txtDefaultRowHeight.Text = m_objSoftwareOptions.DefaultRowHeight.ToString

            lblDefaultColumnWidth.Enabled = True
            txtDefaultColumnWidth.Enabled = True
            lblDefaultRowHeight.Enabled = True
            txtDefaultRowHeight.Enabled = True

        Else

            ' SHOW EXCEL NEW WORKBOOK STYLE SETTINGS

            txtDefaultColumnWidth.Text = m_objSoftwareOptions.DefaultDefaultColumnWidth.ToString
            txtDefaultRowHeight.Text = m_objSoftwareOptions.DefaultDefaultRowHeight.ToString

            lblDefaultColumnWidth.Enabled = False
            txtDefaultColumnWidth.Enabled = False
            lblDefaultRowHeight.Enabled = False
            txtDefaultRowHeight.Enabled = False

        End If

        ' RESTORE THE ORIGINAL LOADING SETTING
        m_bolLoading = bolLoading

    End Sub

    ''' <summary>
    ''' When FormLink is not licensed, both folder boxes are blanked as well as disabled, so the
    ''' stored folders are not shown.
    ''' </summary>
    Private Sub PopulateFormLinkOptions()

        On Error Resume Next

        ' ENSURE NO CHANGES ARE SAVED WHILE POPULATING THE OPTIONS

        Dim bolLoading As Boolean = m_bolLoading

        m_bolLoading = True

        If m_bolIsLicensed = False OrElse m_objSystemOptions.UseFormLink = True Then
            txtFormLinkToRecordFolder.Text = m_objWorkspaceOptions.FormLinkToRecordFolder
            txtFormLinkRecordedFolder.Text = m_objWorkspaceOptions.FormLinkRecordedFolder
            txtFormLinkToRecordFolder.Enabled = True
            txtFormLinkRecordedFolder.Enabled = True
            cmdBrowseFormLinkToRecordFolder.Enabled = True
            cmdBrowseFormLinkRecordedFolder.Enabled = True
            lblFormLinkToRecordFolder.Enabled = True
            lblFormLinkRecordedFolder.Enabled = True
        Else

            txtFormLinkToRecordFolder.Text = ""
            txtFormLinkRecordedFolder.Text = ""
            txtFormLinkToRecordFolder.Enabled = False
            txtFormLinkRecordedFolder.Enabled = False
            cmdBrowseFormLinkToRecordFolder.Enabled = False
            cmdBrowseFormLinkRecordedFolder.Enabled = False
            lblFormLinkToRecordFolder.Enabled = False
            lblFormLinkRecordedFolder.Enabled = False

        End If

        ' RESTORE THE ORIGINAL LOADING SETTING
        m_bolLoading = bolLoading

    End Sub

    ''' <summary>
    ''' Values come from three sources: workspace options for database and archive settings, user
    ''' options for refresh and the options prompt, and software options for the progress form and
    ''' the process folder.
    ''' </summary>
    Private Sub PopulateGetDataOptions()

        On Error Resume Next

        Dim intLoopIndex As Short

        ' ENSURE NO CHANGES ARE SAVED WHILE POPULATING THE OPTIONS

        Dim bolLoading As Boolean = m_bolLoading

        m_bolLoading = True

        ' POPULATE GET DATA VALUE ITEMS

        ' CHECKBOX OPTIONS

        chkCompactDatabasesOnGetData.Checked = m_objWorkspaceOptions.CompactDatabasesOnGetData

        chkRefreshData.Checked = m_objUserOptions.RefreshData

        chkGetDataMandatory.Checked = m_objWorkspaceOptions.GetDataMandatory

        ' ENABLE GET DATA CONVERSION ALGORITHM MODULES

        If m_bolIsLicensed = False OrElse m_objSystemOptions.UseGetDataConversionAlgorithm = True Then
            ' Stored as a positive Enable flag, so there is no inversion here, unlike the module
            ' boxes on the other tabs.
            chkEnableGetDataConversionAlgorithm.Checked = m_objWorkspaceOptions.EnableGetDataConversionAlgorithm
            chkEnableGetDataConversionAlgorithm.Enabled = True
        Else

            chkEnableGetDataConversionAlgorithm.Checked = False
            chkEnableGetDataConversionAlgorithm.Enabled = False

        End If

        chkShowGetDataOptions.Checked = m_objUserOptions.ShowBudgetLinkGetDataOptions = True
        chkHideGetDataProgressOnFinish.Checked = m_objSoftwareOptions.HideGetDataFormOnFinish

        ' DATA WAREHOUSE QUERY PAUSE LENGTH CONTROLS

        cboDataWarehouseQueryPauseLength.Items.Clear()

        ' Pause lengths run from 0 to 1000 in steps of 25 (0, 25, 50 up to 1000), which makes 41
        ' entries. A stored value between steps, such as 30, is not in the list but is still
        ' assigned as text.
        For intLoopIndex = 0 To 1000 Step 25
            cboDataWarehouseQueryPauseLength.Items.Add(intLoopIndex.ToString)
        Next intLoopIndex

        cboDataWarehouseQueryPauseLength.Text = m_objWorkspaceOptions.DataWarehouseQueryPauseLength.ToString

        ' ARCHIVE OLD GET DATA LOGS COUNT CONTROL

        cboGetDataLogsCount.Items.Clear()

        ' Log archive counts run from 1 through 200, as on the backup tab.
        For intLoopIndex = 1 To 200
            cboGetDataLogsCount.Items.Add(intLoopIndex.ToString)
        Next intLoopIndex

        cboGetDataLogsCount.Text = m_objWorkspaceOptions.ArchiveGetDataLogCount.ToString

        ' ARCHIVE HISTORICAL DATA LEVEL

        cboArchiveHistoricalDataLevel.Items.Clear()
        ' The list is cleared and refilled before the stored level is selected, so calling this
        ' routine again adds no duplicate levels.
        cboArchiveHistoricalDataLevel.Items.AddRange(ArchiveHistoricalDataLevel.All)
        cboArchiveHistoricalDataLevel.SelectedItem = m_objWorkspaceOptions.ArchiveHistoricalDataLevel

        ' GET DATA PROCESS FOLDER

        cboGetDataProcessFolderType.Items.Clear()
        cboGetDataProcessFolderType.Items.AddRange(GetDataProcessFolderType.All)
        cboGetDataProcessFolderType.SelectedItem = m_objSoftwareOptions.GetDataProcessFolderType
        txtGetDataProcessManualFolder.Text = m_objSoftwareOptions.GetDataProcessManualFolder
        ' Called last, after both the folder type and the manual folder text hold the loaded
        ' values, so any reading of these controls sees current values. The loading flag is still
        ' raised while it runs.
        ToggleGetDataProcessManualFolder()

        ' RESTORE THE ORIGINAL LOADING SETTING
        m_bolLoading = bolLoading

    End Sub

End Class
