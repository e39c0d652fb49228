' Keeps one SystemOption per listed SystemOptionSystemTypeEnum value in a dictionary keyed by that
' type, and each option's integer Value works either as an on/off flag (1 or 0) or as a count.
' Clear builds the entries. The typed properties read and write them through private Int32 and
' Boolean helpers, which find each option with the default ItemByType indexer. Copy, Merge and
' Unmerge walk this instance's options and pull the value for the same type from another instance:
' Merge keeps the larger value and Unmerge the smaller. Options with a Value of at least 1 count
' as active; GetActiveByteArray packs them into Int16 words as bytes, and SetFromActiveByteArray
' reads such words back.
Imports MelbeTia.Core

Public Class SystemOptions
    Implements ICloneable
    Implements IEnumerable

    ''' <summary>
    ''' Lookup table from option type to its SystemOption. The key always equals the option's own
    ''' SystemType, because CreateOption is the only place that adds entries. Clear swaps in a new
    ''' table rather than resetting values, so a SystemOption obtained before a Clear no longer
    ''' belongs to this instance, and writing to it has no effect here.
    ''' </summary>
    Private m_colSystemOptionsByID As SafeDictionary(Of SystemOptionSystemTypeEnum, SystemOption)

    ''' <summary>
    ''' Building the entries here means every new instance already holds an option for each listed
    ''' type. This includes the one InternalClone creates, and Copy needs it because it only fills
    ''' options that already exist in the target.
    ''' </summary>
    Public Sub New()
        Call Clear()
    End Sub

    ''' <summary>
    ''' Rebuilds the whole set from scratch, so each option starts with whatever Value a new
    ''' SystemOption has. Any values set before the call are discarded, not carried over.
    ''' </summary>
    Public Sub Clear()

        ' for setting and getting individual options
        m_colSystemOptionsByID = New SafeDictionary(Of SystemOptionSystemTypeEnum, SystemOption)

        ' create collections of members
        With Me

            ' Only types listed here get an entry. A type left out reads as 0 or False through the
            ' private getters, silently ignores writes, and is skipped by Copy, Merge, Unmerge,
            ' the active list and the byte array. Each type is added by key, so listing one twice
            ' would try to add a duplicate key.
            Call .CreateOption(SystemOptionSystemTypeEnum.AccountHierarchyCount)
            Call .CreateOption(SystemOptionSystemTypeEnum.AllowInstallNetwork)
            Call .CreateOption(SystemOptionSystemTypeEnum.AllowInstallTerminalServer)
            Call .CreateOption(SystemOptionSystemTypeEnum.AllowInstallDropbox)
            Call .CreateOption(SystemOptionSystemTypeEnum.BudgetVersionCount)
            Call .CreateOption(SystemOptionSystemTypeEnum.DataFilesCount)
            Call .CreateOption(SystemOptionSystemTypeEnum.DataWarehouseCount)
            Call .CreateOption(SystemOptionSystemTypeEnum.DataWarehouseTableCount)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseBudgetLinkFunctions)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseArchiveDatabase)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseArchiveHistory)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseCompanyGroups)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseBudgetDataSources)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseDataWarehousesAccess2003)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseDataWarehousesAccess2007)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseDataWarehousesMySQL)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseDataWarehousesSQLServer)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseAccountHeaders)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseAccountSets)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseAdjustmentVersions)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseAdvancedDataFileManagement)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseAdvancedDataWarehouseManagement)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseAdvancedFilters)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseAdvancedPeriods)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseAdvancedReports)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseAdvancedVersions)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseAdvancedJobsFilters)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseAlternateFinancialYear)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseAutoUpload)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseBalanceSheetByJob)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseBudgetVersionsBasic)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseBudgetVersionsByJobs)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseBudgetVersionsByHeaders)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseBudgetVersionModifyData)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseCashFlowAdvanced)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseCashFlowBasic)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseComments)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseConsolidatedCompany)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseConsolidatedCostCentre)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseConsolidatedJob)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseCustomiseReport)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseDifferentDataFileTypes)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseDirectDebitsLink)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseDrilldown)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseEmployeeGroups)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseForecastModule)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseFormLink)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseGetDataConversionAlgorithm)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseGetDataQueries)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseJobGroups)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseJobHeaders)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseJobSets)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseMonthlyPeriods)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseMultiCurrencyReporting)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseMYOBDeveloperKey)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseNoCostCentre)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseNoJob)
            Call .CreateOption(SystemOptionSystemTypeEnum.UsePartialGetData)
            Call .CreateOption(SystemOptionSystemTypeEnum.UsePublishAdvanced)
            Call .CreateOption(SystemOptionSystemTypeEnum.UsePublishBasic)
            Call .CreateOption(SystemOptionSystemTypeEnum.UsePublishScripts)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseSecurity)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseSendKeys)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseStyles)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseSubtotals)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseSystemDataValidationLists)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseThirteenthPeriod)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseTimesheetLink)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseToDatePeriods)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseWeeklyPeriods)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseWorksheetSets)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseYearReportingAdvanced)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseYearReportingBasic)
            ' This entry is exposed through the property named UseBalanceSheet rather than a
            ' property with the enum member's own name.
            Call .CreateOption(SystemOptionSystemTypeEnum.GetDataForBalanceSheet)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseMetaDataAccountsList)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseMetaDataActivitiesList)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseMetaDataCardsList)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseMetaDataCostCentresList)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseMetaDataCustomersList)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseMetaDataEmployeesList)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseMetaDataItemsList)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseMetaDataJobsList)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseMetaDataPayrollCategoriesList)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseMetaDataPeriodsList)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseMetaDataSuppliersList)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseMetaDataTaxCodesList)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseMetaDataYearsList)
            Call .CreateOption(SystemOptionSystemTypeEnum.IncludeJobContactsAsJobs)
            Call .CreateOption(SystemOptionSystemTypeEnum.IncludeJobManagersAsJobs)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseImportBudgetBasic)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseImportBudgetAdvanced)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseImportBudgetFromRatios)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseExportBudget)
            Call .CreateOption(SystemOptionSystemTypeEnum.UseWriteToMYOB)
            Call .CreateOption(SystemOptionSystemTypeEnum.WorkspaceCount)

        End With

    End Sub

    ''' <summary>
    ''' Number of entries Clear created, whatever their values. GetActiveCount gives only those
    ''' whose Value is 1 or more.
    ''' </summary>
    Public ReadOnly Property Count As Integer
        Get
            Count = m_colSystemOptionsByID.Count
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored SystemOption object itself, so setting Value on the result changes this
    ''' instance. The private helpers treat a Nothing result as a missing option. Copy, Merge and
    ''' Unmerge call this indexer on the source instance to match options by type.
    ''' </summary>
    Default Public ReadOnly Property ItemByType(Index As SystemOptionSystemTypeEnum) As SystemOption
        Get
            ItemByType = m_colSystemOptionsByID.SafeItem(Index)
        End Get
    End Property

    ''' <summary>
    ''' SystemType is set before the add so that the dictionary key and the option's own type hold
    ''' the same value. Copy, Merge and Unmerge read SystemType from this instance's options and
    ''' look it up in the other instance, which depends on the two agreeing.
    ''' </summary>
    Private Sub CreateOption(intSystemType As SystemOptionSystemTypeEnum)

        Dim objSystemOption As SystemOption

        objSystemOption = New SystemOption
        objSystemOption.SystemType = intSystemType

        Call m_colSystemOptionsByID.Add(objSystemOption.SystemType, objSystemOption)

    End Sub

    ''' <summary>
    ''' Writes the raw value with no range check, and an unknown type is a silent no-op rather than
    ''' an error. A value written here flows unchanged into Merge, Unmerge and GetActiveByteArray,
    ''' where a count's Value is multiplied into the high byte of an Int16 word.
    ''' </summary>
    Private Sub SetOptionValueInt32(intSystemType As SystemOptionSystemTypeEnum, intValue As Int32)

        Dim objSystemOption As SystemOption

        objSystemOption = ItemByType(intSystemType)
        If (objSystemOption IsNot Nothing) Then
            objSystemOption.Value = intValue
        End If

    End Sub

    ''' <summary>
    ''' Stores flags as exactly 1 or 0. With those values, Merge's larger-wins rule turns a flag on
    ''' and Unmerge's smaller-wins rule turns it off, and GetActiveOptionsList treats a True flag as
    ''' active.
    ''' </summary>
    Private Sub SetOptionValueBoolean(intSystemType As SystemOptionSystemTypeEnum, bolValue As Boolean)
        If bolValue Then
            Call SetOptionValueInt32(intSystemType, 1)
        Else
            Call SetOptionValueInt32(intSystemType, 0)
        End If
    End Sub

    ''' <summary>
    ''' Falls back to 0 when the lookup gives Nothing, so a missing count reads as 0 and a missing
    ''' flag reads as False instead of raising.
    ''' </summary>
    Private Function GetOptionValueInt32(intSystemType As SystemOptionSystemTypeEnum) As Int32

        Dim objSystemOption As SystemOption

        objSystemOption = ItemByType(intSystemType)
        If (objSystemOption IsNot Nothing) Then
            GetOptionValueInt32 = objSystemOption.Value
        Else
            GetOptionValueInt32 = 0
        End If

    End Function

    ''' <summary>
    ''' Any value of 1 or more is True, the same test GetActiveOptionsList uses for active options.
    ''' A stored 3 reads True; 0 or a negative value reads False. Reading a count this way only
    ''' tells whether it is positive.
    ''' </summary>
    Private Function GetOptionValueBoolean(intSystemType As SystemOptionSystemTypeEnum) As Boolean
        GetOptionValueBoolean = (GetOptionValueInt32(intSystemType) >= 1)
    End Function

    ''' <summary>
    ''' Count properties keep their number directly in Value, so setting 3 stores 3 with no
    ''' conversion. See GetActiveByteArray for how large a count survives packing into the byte
    ''' form.
    ''' </summary>
    Public Property AccountHierarchyCount As Int32
        Get
            AccountHierarchyCount = GetOptionValueInt32(SystemOptionSystemTypeEnum.AccountHierarchyCount)
        End Get
        Set(value As Int32)
            Call SetOptionValueInt32(SystemOptionSystemTypeEnum.AccountHierarchyCount, value)
        End Set
    End Property

    ''' <summary>
    ''' Boolean properties go through SetOptionValueBoolean and GetOptionValueBoolean, so True is
    ''' stored as 1 and any stored value of 1 or more reads back True. The Boolean properties below
    ''' follow the same pattern, each with its own type.
    ''' </summary>
    Public Property AllowInstallNetwork As Boolean
        Get
            Return GetOptionValueBoolean(SystemOptionSystemTypeEnum.AllowInstallNetwork)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.AllowInstallNetwork, value)
        End Set
    End Property

    Public Property AllowInstallTerminalServer As Boolean
        Get
            Return GetOptionValueBoolean(SystemOptionSystemTypeEnum.AllowInstallTerminalServer)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.AllowInstallTerminalServer, value)
        End Set
    End Property

    Public Property AllowInstallDropbox As Boolean
        Get
            Return GetOptionValueBoolean(SystemOptionSystemTypeEnum.AllowInstallDropbox)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.AllowInstallDropbox, value)
        End Set
    End Property

    Public Property BudgetVersionCount As Int32
        Get
            BudgetVersionCount = GetOptionValueInt32(SystemOptionSystemTypeEnum.BudgetVersionCount)
        End Get
        Set(value As Int32)
            Call SetOptionValueInt32(SystemOptionSystemTypeEnum.BudgetVersionCount, value)
        End Set
    End Property

    Public Property DataFilesCount As Int32
        Get
            DataFilesCount = GetOptionValueInt32(SystemOptionSystemTypeEnum.DataFilesCount)
        End Get
        Set(value As Int32)
            Call SetOptionValueInt32(SystemOptionSystemTypeEnum.DataFilesCount, value)
        End Set
    End Property

    Public Property DataWarehouseCount As Int32
        Get
            DataWarehouseCount = GetOptionValueInt32(SystemOptionSystemTypeEnum.DataWarehouseCount)
        End Get
        Set(value As Int32)
            Call SetOptionValueInt32(SystemOptionSystemTypeEnum.DataWarehouseCount, value)
        End Set
    End Property

    Public Property DataWarehouseTableCount As Int32
        Get
            DataWarehouseTableCount = GetOptionValueInt32(SystemOptionSystemTypeEnum.DataWarehouseTableCount)
        End Get
        Set(value As Int32)
            Call SetOptionValueInt32(SystemOptionSystemTypeEnum.DataWarehouseTableCount, value)
        End Set
    End Property

    Public Property IncludeJobContactsAsJobs As Boolean
        Get
            Return GetOptionValueBoolean(SystemOptionSystemTypeEnum.IncludeJobContactsAsJobs)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.IncludeJobContactsAsJobs, value)
        End Set
    End Property

    Public Property IncludeJobManagersAsJobs As Boolean
        Get
            Return GetOptionValueBoolean(SystemOptionSystemTypeEnum.IncludeJobManagersAsJobs)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.IncludeJobManagersAsJobs, value)
        End Set
    End Property

    ''' <summary>
    ''' Stored like the other counts through the Int32 helpers, so a negative or large number is
    ''' accepted here unchanged.
    ''' </summary>
    Public Property WorkspaceCount As Int32
        Get
            WorkspaceCount = GetOptionValueInt32(SystemOptionSystemTypeEnum.WorkspaceCount)
        End Get
        Set(value As Int32)
            Call SetOptionValueInt32(SystemOptionSystemTypeEnum.WorkspaceCount, value)
        End Set
    End Property

    Public Property UseBudgetLinkFunctions As Boolean
        Get
            UseBudgetLinkFunctions = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseBudgetLinkFunctions)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseBudgetLinkFunctions, value)
        End Set
    End Property

    Public Property UseArchiveDatabase As Boolean
        Get
            UseArchiveDatabase = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseArchiveDatabase)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseArchiveDatabase, value)
        End Set
    End Property

    Public Property UseArchiveHistory As Boolean
        Get
            UseArchiveHistory = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseArchiveHistory)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseArchiveHistory, value)
        End Set
    End Property

    Public Property UseCompanyGroups As Boolean
        Get
            UseCompanyGroups = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseCompanyGroups)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseCompanyGroups, value)
        End Set
    End Property

    Public Property UseBudgetDataSources As Boolean
        Get
            UseBudgetDataSources = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseBudgetDataSources)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseBudgetDataSources, value)
        End Set
    End Property

    Public Property UseDataWarehousesAccess2003 As Boolean
        Get
            UseDataWarehousesAccess2003 = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseDataWarehousesAccess2003)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseDataWarehousesAccess2003, value)
        End Set
    End Property

    Public Property UseDataWarehousesAccess2007 As Boolean
        Get
            UseDataWarehousesAccess2007 = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseDataWarehousesAccess2007)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseDataWarehousesAccess2007, value)
        End Set
    End Property

    Public Property UseDataWarehousesMySQL As Boolean
        Get
            UseDataWarehousesMySQL = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseDataWarehousesMySQL)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseDataWarehousesMySQL, value)
        End Set
    End Property

    Public Property UseDataWarehousesSQLServer As Boolean
        Get
            UseDataWarehousesSQLServer = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseDataWarehousesSQLServer)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseDataWarehousesSQLServer, value)
        End Set
    End Property

    Public Property UseAccountHeaders As Boolean
        Get
            UseAccountHeaders = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseAccountHeaders)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseAccountHeaders, value)
        End Set
    End Property

    Public Property UseAccountSets As Boolean
        Get
            UseAccountSets = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseAccountSets)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseAccountSets, value)
        End Set
    End Property

    Public Property UseAdjustmentVersions As Boolean
        Get
            UseAdjustmentVersions = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseAdjustmentVersions)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseAdjustmentVersions, value)
        End Set
    End Property

    Public Property UseAdvancedPeriods As Boolean
        Get
            UseAdvancedPeriods = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseAdvancedPeriods)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseAdvancedPeriods, value)
        End Set
    End Property

    Public Property UseAdvancedReports As Boolean
        Get
            UseAdvancedReports = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseAdvancedReports)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseAdvancedReports, value)
        End Set
    End Property

    Public Property UseAdvancedVersions As Boolean
        Get
            UseAdvancedVersions = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseAdvancedVersions)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseAdvancedVersions, value)
        End Set
    End Property

    Public Property UseAdvancedJobsFilters As Boolean
        Get
            UseAdvancedJobsFilters = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseAdvancedJobsFilters)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseAdvancedJobsFilters, value)
        End Set
    End Property

    Public Property UseAlternateFinancialYear As Boolean
        Get
            UseAlternateFinancialYear = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseAlternateFinancialYear)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseAlternateFinancialYear, value)
        End Set
    End Property

    Public Property UseAutoUpload As Boolean
        Get
            UseAutoUpload = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseAutoUpload)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseAutoUpload, value)
        End Set
    End Property

    Public Property UseBalanceSheetByJob As Boolean
        Get
            UseBalanceSheetByJob = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseBalanceSheetByJob)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseBalanceSheetByJob, value)
        End Set
    End Property

    Public Property UseBudgetVersionsBasic As Boolean
        Get
            UseBudgetVersionsBasic = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseBudgetVersionsBasic)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseBudgetVersionsBasic, value)
        End Set
    End Property

    Public Property UseBudgetVersionsByJobs As Boolean
        Get
            UseBudgetVersionsByJobs = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseBudgetVersionsByJobs)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseBudgetVersionsByJobs, value)
        End Set
    End Property

    Public Property UseBudgetVersionsByHeaders As Boolean
        Get
            UseBudgetVersionsByHeaders = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseBudgetVersionsByHeaders)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseBudgetVersionsByHeaders, value)
        End Set
    End Property

    Public Property UseBudgetVersionModifyData As Boolean
        Get
            UseBudgetVersionModifyData = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseBudgetVersionModifyData)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseBudgetVersionModifyData, value)
        End Set
    End Property

    Public Property UseCashFlowAdvanced As Boolean
        Get
            UseCashFlowAdvanced = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseCashFlowAdvanced)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseCashFlowAdvanced, value)
        End Set
    End Property

    Public Property UseCashFlowBasic As Boolean
        Get
            UseCashFlowBasic = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseCashFlowBasic)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseCashFlowBasic, value)
        End Set
    End Property

    Public Property UseComments As Boolean
        Get
            UseComments = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseComments)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseComments, value)
        End Set
    End Property

    Public Property UseConsolidatedCompany As Boolean
        Get
            UseConsolidatedCompany = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseConsolidatedCompany)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseConsolidatedCompany, value)
        End Set
    End Property

    Public Property UseConsolidatedCostCentre As Boolean
        Get
            UseConsolidatedCostCentre = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseConsolidatedCostCentre)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseConsolidatedCostCentre, value)
        End Set
    End Property

    Public Property UseConsolidatedJob As Boolean
        Get
            UseConsolidatedJob = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseConsolidatedJob)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseConsolidatedJob, value)
        End Set
    End Property

    Public Property UseAdvancedDataFileManagement As Boolean
        Get
            UseAdvancedDataFileManagement = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseAdvancedDataFileManagement)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseAdvancedDataFileManagement, value)
        End Set
    End Property

    Public Property UseAdvancedDataWarehouseManagement As Boolean
        Get
            UseAdvancedDataWarehouseManagement = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseAdvancedDataWarehouseManagement)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseAdvancedDataWarehouseManagement, value)
        End Set
    End Property

    Public Property UseAdvancedFilters As Boolean
        Get
            UseAdvancedFilters = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseAdvancedFilters)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseAdvancedFilters, value)
        End Set
    End Property

    Public Property UseCustomiseReport As Boolean
        Get
            UseCustomiseReport = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseCustomiseReport)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseCustomiseReport, value)
        End Set
    End Property

    Public Property UseDifferentDataFileTypes As Boolean
        Get
            UseDifferentDataFileTypes = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseDifferentDataFileTypes)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseDifferentDataFileTypes, value)
        End Set
    End Property

    Public Property UseDirectDebitsLink As Boolean
        Get
            UseDirectDebitsLink = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseDirectDebitsLink)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseDirectDebitsLink, value)
        End Set
    End Property

    Public Property UseDrilldown As Boolean
        Get
            UseDrilldown = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseDrilldown)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseDrilldown, value)
        End Set
    End Property

    Public Property UseEmployeeGroups As Boolean
        Get
            UseEmployeeGroups = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseEmployeeGroups)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseEmployeeGroups, value)
        End Set
    End Property

    Public Property UseForecastModule As Boolean
        Get
            UseForecastModule = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseForecastModule)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseForecastModule, value)
        End Set
    End Property

    Public Property UseFormLink As Boolean
        Get
            UseFormLink = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseFormLink)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseFormLink, value)
        End Set
    End Property

    Public Property UseGetDataConversionAlgorithm As Boolean
        Get
            UseGetDataConversionAlgorithm = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseGetDataConversionAlgorithm)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseGetDataConversionAlgorithm, value)
        End Set
    End Property

    Public Property UseGetDataQueries As Boolean
        Get
            UseGetDataQueries = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseGetDataQueries)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseGetDataQueries, value)
        End Set
    End Property

    Public Property UseJobGroups As Boolean
        Get
            UseJobGroups = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseJobGroups)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseJobGroups, value)
        End Set
    End Property

    Public Property UseJobSets As Boolean
        Get
            UseJobSets = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseJobSets)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseJobSets, value)
        End Set
    End Property

    Public Property UseMetaDataAccountsList As Boolean
        Get
            UseMetaDataAccountsList = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMetaDataAccountsList)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMetaDataAccountsList, value)
        End Set
    End Property

    Public Property UseMetaDataActivitiesList As Boolean
        Get
            UseMetaDataActivitiesList = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMetaDataActivitiesList)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMetaDataActivitiesList, value)
        End Set
    End Property

    Public Property UseMetaDataCardsList As Boolean
        Get
            UseMetaDataCardsList = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMetaDataCardsList)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMetaDataCardsList, value)
        End Set
    End Property

    Public Property UseMetaDataCostCentresList As Boolean
        Get
            UseMetaDataCostCentresList = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMetaDataCostCentresList)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMetaDataCostCentresList, value)
        End Set
    End Property

    Public Property UseMetaDataCustomersList As Boolean
        Get
            UseMetaDataCustomersList = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMetaDataCustomersList)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMetaDataCustomersList, value)
        End Set
    End Property

    Public Property UseMetaDataEmployeesList As Boolean
        Get
            UseMetaDataEmployeesList = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMetaDataEmployeesList)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMetaDataEmployeesList, value)
        End Set
    End Property

    Public Property UseMetaDataItemsList As Boolean
        Get
            UseMetaDataItemsList = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMetaDataItemsList)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMetaDataItemsList, value)
        End Set
    End Property

    Public Property UseMetaDataPayrollCategoriesList As Boolean
        Get
            UseMetaDataPayrollCategoriesList = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMetaDataPayrollCategoriesList)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMetaDataPayrollCategoriesList, value)
        End Set
    End Property

    Public Property UseMetaDataPeriodsList As Boolean
        Get
            UseMetaDataPeriodsList = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMetaDataPeriodsList)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMetaDataPeriodsList, value)
        End Set
    End Property

    Public Property UseMetaDataSuppliersList As Boolean
        Get
            UseMetaDataSuppliersList = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMetaDataSuppliersList)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMetaDataSuppliersList, value)
        End Set
    End Property

    Public Property UseMetaDataTaxCodesList As Boolean
        Get
            UseMetaDataTaxCodesList = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMetaDataTaxCodesList)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMetaDataTaxCodesList, value)
        End Set
    End Property

    Public Property UseMetaDataYearsList As Boolean
        Get
            UseMetaDataYearsList = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMetaDataYearsList)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMetaDataYearsList, value)
        End Set
    End Property

    Public Property UseMonthlyPeriods As Boolean
        Get
            UseMonthlyPeriods = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMonthlyPeriods)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMonthlyPeriods, value)
        End Set
    End Property

    Public Property UseMultiCurrencyReporting As Boolean
        Get
            UseMultiCurrencyReporting = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMultiCurrencyReporting)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMultiCurrencyReporting, value)
        End Set
    End Property

    Public Property UsePartialGetData As Boolean
        Get
            UsePartialGetData = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UsePartialGetData)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UsePartialGetData, value)
        End Set
    End Property

    Public Property UsePublishAdvanced As Boolean
        Get
            UsePublishAdvanced = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UsePublishAdvanced)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UsePublishAdvanced, value)
        End Set
    End Property

    Public Property UsePublishBasic As Boolean
        Get
            UsePublishBasic = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UsePublishBasic)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UsePublishBasic, value)
        End Set
    End Property

    Public Property UsePublishScripts As Boolean
        Get
            UsePublishScripts = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UsePublishScripts)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UsePublishScripts, value)
        End Set
    End Property

    Public Property UseStyles As Boolean
        Get
            UseStyles = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseStyles)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseStyles, value)
        End Set
    End Property

    Public Property UseSecurity As Boolean
        Get
            UseSecurity = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseSecurity)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseSecurity, value)
        End Set
    End Property

    Public Property UseSendKeys As Boolean
        Get
            UseSendKeys = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseSendKeys)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseSendKeys, value)
        End Set
    End Property

    Public Property UseSubtotals As Boolean
        Get
            UseSubtotals = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseSubtotals)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseSubtotals, value)
        End Set
    End Property

    Public Property UseSystemDataValidationLists As Boolean
        Get
            UseSystemDataValidationLists = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseSystemDataValidationLists)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseSystemDataValidationLists, value)
        End Set
    End Property

    Public Property UseThirteenthPeriod As Boolean
        Get
            UseThirteenthPeriod = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseThirteenthPeriod)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseThirteenthPeriod, value)
        End Set
    End Property

    Public Property UseTimesheetLink As Boolean
        Get
            UseTimesheetLink = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseTimesheetLink)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseTimesheetLink, value)
        End Set
    End Property

    Public Property UseToDatePeriods As Boolean
        Get
            UseToDatePeriods = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseToDatePeriods)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseToDatePeriods, value)
        End Set
    End Property

    Public Property UseWeeklyPeriods As Boolean
        Get
            UseWeeklyPeriods = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseWeeklyPeriods)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseWeeklyPeriods, value)
        End Set
    End Property

    Public Property UseWorksheetSets As Boolean
        Get
            UseWorksheetSets = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseWorksheetSets)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseWorksheetSets, value)
        End Set
    End Property

    Public Property UseJobHeaders As Boolean
        Get
            UseJobHeaders = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseJobHeaders)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseJobHeaders, value)
        End Set
    End Property

    Public Property UseNoCostCentre As Boolean
        Get
            UseNoCostCentre = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseNoCostCentre)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseNoCostCentre, value)
        End Set
    End Property

    Public Property UseNoJob As Boolean
        Get
            UseNoJob = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseNoJob)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseNoJob, value)
        End Set
    End Property

    ''' <summary>
    ''' Backed by the GetDataForBalanceSheet entry. This property, that type through ItemByType, and
    ''' that type code in the byte array all refer to the same stored value.
    ''' </summary>
    Public Property UseBalanceSheet As Boolean
        Get
            UseBalanceSheet = GetOptionValueBoolean(SystemOptionSystemTypeEnum.GetDataForBalanceSheet)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.GetDataForBalanceSheet, value)
        End Set
    End Property

    Public Property UseMYOBDeveloperKey As Boolean
        Get
            UseMYOBDeveloperKey = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMYOBDeveloperKey)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMYOBDeveloperKey, value)
        End Set
    End Property

    Public Property UseMetaDataJobsList As Boolean
        Get
            UseMetaDataJobsList = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMetaDataJobsList)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseMetaDataJobsList, value)
        End Set
    End Property

    Public Property UseImportBudgetBasic As Boolean
        Get
            UseImportBudgetBasic = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseImportBudgetBasic)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseImportBudgetBasic, value)
        End Set
    End Property

    Public Property UseImportBudgetAdvanced As Boolean
        Get
            UseImportBudgetAdvanced = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseImportBudgetAdvanced)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseImportBudgetAdvanced, value)
        End Set
    End Property

    Public Property UseImportBudgetFromRatios As Boolean
        Get
            UseImportBudgetFromRatios = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseImportBudgetFromRatios)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseImportBudgetFromRatios, value)
        End Set
    End Property

    Public Property UseExportBudget As Boolean
        Get
            UseExportBudget = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseExportBudget)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseExportBudget, value)
        End Set
    End Property

    Public Property UseWriteToMYOB As Boolean
        Get
            UseWriteToMYOB = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseWriteToMYOB)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseWriteToMYOB, value)
        End Set
    End Property
    Public Property UseYearReportingAdvanced As Boolean
        Get
            UseYearReportingAdvanced = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseYearReportingAdvanced)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseYearReportingAdvanced, value)
        End Set
    End Property

    Public Property UseYearReportingBasic As Boolean
        Get
            UseYearReportingBasic = GetOptionValueBoolean(SystemOptionSystemTypeEnum.UseYearReportingBasic)
        End Get
        Set(value As Boolean)
            Call SetOptionValueBoolean(SystemOptionSystemTypeEnum.UseYearReportingBasic, value)
        End Set
    End Property

    ''' <summary>
    ''' Typed wrapper over the ICloneable implementation, so callers get a SystemOptions without
    ''' casting. The result holds its own new SystemOption objects carrying this instance's values,
    ''' so changing the clone leaves this instance untouched.
    ''' </summary>
    Public Function Clone() As SystemOptions
        Clone = CType(InternalClone(), SystemOptions)
    End Function

    ''' <summary>
    ''' Private so that the public Clone returns the typed result. It builds a fresh instance and
    ''' then copies values across by type.
    ''' </summary>
    Private Function InternalClone() As Object Implements ICloneable.Clone

        Dim objClone As SystemOptions
        ' The constructor has already run Clear, so the new instance holds a full set of entries
        ' for Copy to fill.
        objClone = New SystemOptions

        objClone.Copy(Me)

        InternalClone = objClone

    End Function

    ''' <summary>
    ''' Copies values by type from the source into this instance's existing options, transferring
    ''' only Value. Types the source lacks keep their current values here. Source options with no
    ''' counterpart here are ignored, because the loop walks this instance rather than the source.
    ''' </summary>
    Public Sub Copy(objSourceSystemOptions As SystemOptions)

        ' Enumerates this instance's own stored SystemOption objects, so assigning Value inside
        ' the loop updates them directly.
        For Each objSystemOption As SystemOption In Me

            ' Note use the same type
            Dim objSourceSystemOption As SystemOption = objSourceSystemOptions.ItemByType(objSystemOption.SystemType)
            ' Skips a type the source does not hold instead of raising on a Nothing result.
            If objSourceSystemOption IsNot Nothing Then
                ' Overwrites even when the source value is 0 or smaller. Unlike Merge, Copy can
                ' therefore turn options off and lower counts.
                objSystemOption.Value = objSourceSystemOption.Value
            End If

        Next

    End Sub

    ''' <summary>
    ''' Combines the source into this instance by keeping, for each type, the Maths.Max of the two
    ''' values, and returns True if any pair differed. For example, a flag at 0 here and 1 in the
    ''' source becomes 1, and counts of 3 and 5 become 5. Like Copy, it walks only this instance's
    ''' options.
    ''' </summary>
    Public Function Merge(objSourceSystemOptions As SystemOptions) As Boolean

        Dim objSystemOption As SystemOption
        Dim objSourceSystemOption As SystemOption
        Dim lngValue As Int32
        Dim lngSourceValue As Int32
        Dim lngResultValue As Int32
        Dim bolChanged As Boolean

        ' A statement that raises is skipped and execution moves to the next one, so a failing
        ' lookup or assignment does not stop the loop or surface an error to the caller.
        On Error Resume Next

        For Each objSystemOption In Me

            objSourceSystemOption = objSourceSystemOptions.ItemByType(objSystemOption.SystemType)
            If objSourceSystemOption IsNot Nothing Then

                ' Compare enums/levels/flags
                lngValue = objSystemOption.Value
                lngSourceValue = objSourceSystemOption.Value

                ' bolChanged is set whenever the two values differ, even when this side already
                ' holds the larger one. With 5 here and 3 in the source, the value stays 5 but
                ' Merge still returns True; merging an identical copy returns False.
                If (lngValue <> lngSourceValue) Then
                    ' For flags stored as 0 or 1, this acts as a logical OR of the two sets.
                    lngResultValue = Maths.Max(lngValue, lngSourceValue)
                    objSystemOption.Value = lngResultValue
                    bolChanged = True
                End If

            End If

        Next

        Merge = bolChanged

    End Function

    ''' <summary>
    ''' Mirror of Merge that keeps, for each type, the Maths.Min of the two values. A flag at 1 here
    ''' and 0 in the source becomes 0, and counts of 3 and 5 become 3. It returns True whenever any
    ''' pair differed, including when this side already held the smaller value.
    ''' </summary>
    Public Function Unmerge(objSourceSystemOptions As SystemOptions) As Boolean

        Dim objSystemOption As SystemOption
        Dim objSourceSystemOption As SystemOption
        Dim lngValue As Int32
        Dim lngSourceValue As Int32
        Dim lngResultValue As Int32
        Dim bolChanged As Boolean

        ' As in Merge, a failing statement is skipped rather than raised, and the loop carries on
        ' with the next option.
        On Error Resume Next

        For Each objSystemOption In Me

            objSourceSystemOption = objSourceSystemOptions.ItemByType(objSystemOption.SystemType)
            If objSourceSystemOption IsNot Nothing Then

                ' Compare enums/levels/flags
                lngValue = objSystemOption.Value
                lngSourceValue = objSourceSystemOption.Value

                If (lngValue <> lngSourceValue) Then
                    ' For flags stored as 0 or 1, this acts as a logical AND, so an option stays
                    ' on only if both instances have it on.
                    lngResultValue = Maths.Min(lngValue, lngSourceValue)
                    objSystemOption.Value = lngResultValue
                    bolChanged = True
                End If

            End If

        Next

        Unmerge = bolChanged

    End Function

    ''' <summary>
    ''' Collects the stored SystemOption objects whose Value is at least 1, so an active option is
    ''' either a flag that is on or a positive count. The list holds the objects themselves, in the
    ''' order this instance's enumerator yields them. GetActiveCount and GetActiveByteArray both
    ''' build on it.
    ''' </summary>
    Private Function GetActiveOptionsList() As ArrayList

        ' Returns the options that are allowed, using this options
        Dim objOptions As SystemOptions
        Dim objOption As SystemOption
        Dim colOptions As ArrayList

        On Error Resume Next

        objOptions = Me

        colOptions = New ArrayList

        For Each objOption In objOptions
            ' Same threshold as GetOptionValueBoolean: 1 or more is active, while 0 and negative
            ' values are left out.
            If (objOption.Value >= 1) Then
                Call colOptions.Add(objOption)
            End If
        Next

        GetActiveOptionsList = colOptions

    End Function

    ''' <summary>
    ''' Builds the active list just to count it, so the result is 0 when nothing is active.
    ''' GetActiveByteArray still writes one word in that case.
    ''' </summary>
    Public Function GetActiveCount() As Int32

        ' Returns the count
        Dim objArrayList As ArrayList

        objArrayList = GetActiveOptionsList()
        GetActiveCount = objArrayList.Count

    End Function

    ''' <summary>
    ''' Packs each active option into one Int16 word. A count option carries Value times 256 plus
    ''' its type code, which puts the count in the high byte and the type in the low byte. A flag
    ''' carries only its type code, because being listed already means it is on. For example, a
    ''' count of 3 with type code 5 packs as 3 * 256 + 5 = 773.
    ''' </summary>
    Public Function GetActiveByteArray() As Byte()

        Dim objArrayList As ArrayList
        Dim objOption As SystemOption
        Dim lngOptions() As Int16
        Dim lngValue As Int16
        Dim lngType As Int16
        Dim intIndex As Int32

        objArrayList = GetActiveOptionsList()
        ' Only active options are written, so an option at 0 is represented only by its absence
        ' from the array.
        If (objArrayList.Count > 0) Then

            ' Build an array of active options
            ReDim lngOptions(0 To (objArrayList.Count - 1))
            intIndex = 0

            ' Words follow the active list's order. SetFromActiveByteArray does not depend on that
            ' order, because each word names its own type.
            For Each objOption In objArrayList
                If objOption.IsCount Then
                    ' An Int16 word holds at most 32767, so a count fits only up to 127, since 127
                    ' * 256 + 255 = 32767. Type codes need to stay below 256 to remain in the low
                    ' byte that SetFromActiveByteArray masks out.
                    lngOptions(intIndex) = CType(objOption.Value * 256, Int16) + CType(objOption.SystemType, Int16)
                Else
                    ' A flag's word has a high byte of 0. SetFromActiveByteArray ignores the high
                    ' byte for non-count options and sets them to 1.
                    lngOptions(intIndex) = CType(objOption.SystemType, Int16)
                End If
                intIndex += 1
            Next

        Else
            ' Don't know why we need this, but the old code had it
            ReDim lngOptions(0 To 0)
        End If

        ' With no active options, the array holds one word of 0, so the bytes handed on are never
        ' empty; reading that word back yields type code 0 with value 0.
        ' ArrayWrapper.Int16ArrayToByteArray produces the byte form, and SetFromActiveByteArray
        ' turns it back into words with ArrayWrapper.ByteArrayToInt16Array.
        GetActiveByteArray = ArrayWrapper.Int16ArrayToByteArray(lngOptions)

    End Function

    ''' <summary>
    ''' Reads words in the GetActiveByteArray layout and sets each named option: a count takes the
    ''' high byte as its value, and any other option is set to 1. Options not named in the array
    ''' keep their current values, so this call never turns an option off. The byte array is read
    ''' but not changed here, despite being passed ByRef.
    ''' </summary>
    Public Sub SetFromActiveByteArray(ByRef intByteArray() As Byte)

        Dim objOption As SystemOption
        Dim lngOptions() As Int16
        Dim lngOption As Int16
        Dim lngValue As Byte
        Dim lngType As Byte
        Dim intLowerBound As Int32
        Dim intUpperBound As Int32
        Dim intIndex As Int32

        ' A failing statement is skipped instead of raised, so the remaining words are still
        ' processed after one goes wrong.
        On Error Resume Next

        lngOptions = ArrayWrapper.ByteArrayToInt16Array(intByteArray)
        ' Bounds come from the converted array itself, so the loop covers every word whatever its
        ' base index.
        intLowerBound = lngOptions.GetLowerBound(0)
        intUpperBound = lngOptions.GetUpperBound(0)
        For intIndex = intLowerBound To intUpperBound

            lngOption = lngOptions(intIndex)
            ' Masks off the high byte and shifts it down: for 773, 773 And 65280 = 768, and 768 /
            ' 256 = 3. The / operator yields a Double, but after masking the division is exact, so
            ' CByte receives a whole number.
            lngValue = CByte((lngOption And 65280) / 256)
            ' The low byte is the type code: for 773, 773 And 255 = 5.
            lngType = CByte(lngOption And 255)

            ' Finds the option with which the levels should be associated
            objOption = ItemByType(CType(lngType, SystemOptionSystemTypeEnum))
            ' A code with no matching entry yields Nothing here, and that word is ignored.
            If objOption IsNot Nothing Then
                ' Mirrors the packing. A count takes the decoded high byte; any other option is
                ' switched on, since GetActiveByteArray writes only options that were active.
                If (objOption.IsCount) Then
                    objOption.Value = lngValue
                Else
                    objOption.Value = 1
                End If
            End If
            ' Resetting the reference on each pass matters under Resume Next. If a later lookup
            ' raises, objOption stays Nothing instead of still pointing at the previous word's
            ' option, so that earlier option is not overwritten with this word's value.
            objOption = Nothing

        Next

    End Sub

    ''' <summary>
    ''' Yields the stored SystemOption objects from the dictionary's Values. For Each over this
    ''' class in Copy, Merge, Unmerge and GetActiveOptionsList walks this sequence, so those loops
    ''' see the live options rather than copies.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = m_colSystemOptionsByID.Values.GetEnumerator
    End Function

End Class
