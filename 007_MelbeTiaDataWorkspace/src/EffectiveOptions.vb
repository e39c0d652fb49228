' Merges the licensed options of the effective edition with per-workspace disable switches into
' one set of cached feature flags and a data year range. The constructor only captures the
' licensing and workspace objects plus the effective licensed profiles and options. CacheOptions
' must run before the year and Use* properties hold anything other than zero or False. The year
' helpers and the consolidated-company check get the last month of the financial year and the
' active data file count from the host by raising events. Handlers should therefore be attached
' before caching, or the helpers work from each CountEventArgs' initial Count.
' CacheCompanyDependantOptions is a lighter refresh that re-reads the licensing options and
' recomputes only the consolidated-company flag.
Imports MelbeTia.Data.Configuration
Imports System.Object
Imports System.ComponentModel
Imports MelbeTia.Core
Imports Microsoft.VisualBasic

''' -----------------------------------------------------------------------------
'''
''' Class	    : EffectiveOptions
'''
''' -----------------------------------------------------------------------------
''' <summary>
''' Handles Combined Licensing and Workspace Settings into a single calculated set.
'''	</summary>
''' <remarks>	
''' </remarks>
''' -----------------------------------------------------------------------------
Public Class EffectiveOptions
#Region "Members"
    ''' <summary>
    ''' A handler answers by setting Count on the CountEventArgs it is given, and the raising method
    ''' reads Count back as soon as RaiseEvent returns.
    ''' </summary>
    Public Event RequestActiveDataFileCount As CountEventHandler
    Public Event RequestLastMonthInFinancialYear As CountEventHandler

    ''' <summary>
    ''' Kept so that every CacheOptions call can re-read the effective edition and options from it,
    ''' not only the snapshot taken at construction.
    ''' </summary>
    Private m_objLicensing As Licensing
    Private m_objEffectiveLicensedProfiles As LinkedProfiles
    Private m_objEffectiveLicensedOptions As SystemOptions
    Private m_objWorkspaceOptions As WorkspaceOptions

    Private m_intDataCurrentYear As Short
    Private m_intDataStartYear As Short
    Private m_intDataEndYear As Short

    ''' <summary>
    ''' Each flag holds what the matching Calc_ helper returned at the last CacheOptions call, and
    ''' UseConsolidatedCompany also at the last CacheCompanyDependantOptions call. The flags go
    ''' stale if licensing or workspace settings change without a re-cache.
    ''' </summary>
    Private m_bolUseAdjustmentVersions As Boolean
    Private m_bolUseBalanceSheet As Boolean
    Private m_bolUseBalanceSheetByJob As Boolean
    Private m_bolUseBudgetVersions As Boolean
    Private m_bolUseCashFlow As Boolean
    Private m_bolUseCashFlowAdvanced As Boolean
    Private m_bolUseCashFlowBasic As Boolean
    Private m_bolUseComments As Boolean
    Private m_objUseCompanies As Boolean
    Private m_bolUseConsolidatedCompany As Boolean
    Private m_bolUseCurrencyConversion As Boolean
    Private m_bolUseDataWarehouses As Boolean
    Private m_bolUseDrilldown As Boolean
    Private m_bolUseMultipleCompanies As Boolean
    Private m_bolUseSystemDataWarehouses As Boolean


#End Region
#Region "Creation"
    Friend Sub New( _
     ByVal objLicensing As Licensing, _
     ByVal objWorkspaceOptions As WorkspaceOptions)

        m_objLicensing = objLicensing
        m_objWorkspaceOptions = objWorkspaceOptions

        ' Throws if the licensing object or any object along this chain is Nothing, so both
        ' arguments must be set before construction.
        m_objEffectiveLicensedProfiles = m_objLicensing.SystemEditions.EffectiveEdition.LinkedLicensedProfiles
        m_objEffectiveLicensedOptions = m_objLicensing.EffectiveLicensingOptions

    End Sub
#End Region
#Region "Main Properties"
    Public ReadOnly Property Licensing() As Licensing
        Get
            Return m_objLicensing
        End Get
    End Property
    Public ReadOnly Property EffectiveLicensingOptions() As SystemOptions
        Get
            Return m_objEffectiveLicensedOptions
        End Get
    End Property
    Public ReadOnly Property EffectiveLicensingProfiles() As LinkedProfiles
        Get
            Return m_objEffectiveLicensedProfiles
        End Get
    End Property
    Public ReadOnly Property WorkspaceOptions() As WorkspaceOptions
        Get
            Return m_objWorkspaceOptions
        End Get
    End Property
#End Region
#Region " Main Options Get "
    Public ReadOnly Property DataStartYear() As Short
        Get
            Return m_intDataStartYear
        End Get
    End Property
    Public ReadOnly Property DataCurrentYear() As Short
        Get
            Return m_intDataCurrentYear
        End Get
    End Property
    Public ReadOnly Property DataEndYear() As Short
        Get
            Return m_intDataEndYear
        End Get
    End Property
    Public ReadOnly Property UseAdjustmentVersions() As Boolean
        Get
            Return m_bolUseAdjustmentVersions
        End Get
    End Property
    Public ReadOnly Property UseBalanceSheet() As Boolean
        Get
            Return m_bolUseBalanceSheet
        End Get
    End Property
    Public ReadOnly Property UseBalanceSheetByJob() As Boolean
        Get
            Return m_bolUseBalanceSheetByJob
        End Get
    End Property
    Public ReadOnly Property UseBudgetVersions() As Boolean
        Get
            Return m_bolUseBudgetVersions
        End Get
    End Property
    Public ReadOnly Property UseCashFlow() As Boolean
        Get
            Return m_bolUseCashFlow
        End Get
    End Property
    Public ReadOnly Property UseCashFlowAdvanced() As Boolean
        Get
            Return m_bolUseCashFlowAdvanced
        End Get
    End Property
    Public ReadOnly Property UseCashFlowBasic() As Boolean
        Get
            Return m_bolUseCashFlowBasic
        End Get
    End Property
    Public ReadOnly Property UseComments() As Boolean
        Get
            Return m_bolUseComments
        End Get
    End Property
    Public ReadOnly Property UseCompanies() As Boolean
        Get
            Return m_objUseCompanies
        End Get
    End Property
    Public ReadOnly Property UseConsolidatedCompany() As Boolean
        Get
            Return m_bolUseConsolidatedCompany
        End Get
    End Property
    Public ReadOnly Property UseCurrencyConversion() As Boolean
        Get
            Return m_bolUseCurrencyConversion
        End Get
    End Property
    Public ReadOnly Property UseDataWarehouses() As Boolean
        Get
            Return m_bolUseDataWarehouses
        End Get
    End Property
    Public ReadOnly Property UseDrilldown() As Boolean
        Get
            Return m_bolUseDrilldown
        End Get
    End Property
    Public ReadOnly Property UseMultipleCompanies() As Boolean
        Get
            Return m_bolUseMultipleCompanies
        End Get
    End Property
    Public ReadOnly Property UseSystemDataWarehouses() As Boolean
        Get
            Return m_bolUseSystemDataWarehouses
        End Get
    End Property
#End Region
    ''' <summary>
    ''' The licensed profiles and options are refreshed first because the helpers below read
    ''' m_objEffectiveLicensedOptions, and moving these lines later would compute flags from the
    ''' previous licensing state. RequestLastMonthInFinancialYear is raised at least three times
    ''' here, once per current-year calculation. RequestActiveDataFileCount is raised once, inside
    ''' the consolidated-company calculation.
    ''' </summary>
    Public Sub CacheOptions()

        m_objEffectiveLicensedProfiles = m_objLicensing.SystemEditions.EffectiveEdition.LinkedLicensedProfiles
        m_objEffectiveLicensedOptions = m_objLicensing.EffectiveLicensingOptions

        m_intDataCurrentYear = Calc_DataCurrentYear(0%)
        m_intDataStartYear = Calc_DataStartYear()
        m_intDataEndYear = Calc_DataEndYear()

        m_bolUseAdjustmentVersions = Calc_UseAdjustmentVersions()
        m_bolUseBalanceSheet = Calc_UseBalanceSheet()
        m_bolUseBalanceSheetByJob = Calc_UseBalanceSheetByJob()
        m_bolUseBudgetVersions = Calc_UseBudgetVersions()
        m_bolUseCashFlow = Calc_UseCashFlow()
        m_bolUseCashFlowAdvanced = Calc_UseCashFlowAdvanced()
        m_bolUseCashFlowBasic = Calc_UseCashFlowBasic()
        m_bolUseComments = Calc_UseComments()
        m_objUseCompanies = Calc_UseCompanies()
        m_bolUseConsolidatedCompany = Calc_UseConsolidatedCompany()
        m_bolUseCurrencyConversion = Calc_UseCurrencyConversion()
        m_bolUseDataWarehouses = Calc_UseDataWarehouses()
        m_bolUseDrilldown = Calc_UseDrilldown()
        m_bolUseMultipleCompanies = Calc_UseMultipleCompanies()
        m_bolUseSystemDataWarehouses = Calc_UseSystemDataWarehouses()

    End Sub
    ''' <summary>
    ''' Only the consolidated-company flag depends on the host's active data file count; the other
    ''' cached flags and years keep their previous values.
    ''' </summary>
    Public Sub CacheCompanyDependantOptions()
        m_objEffectiveLicensedOptions = m_objLicensing.EffectiveLicensingOptions
        m_bolUseConsolidatedCompany = Calc_UseConsolidatedCompany()
    End Sub

#Region "Data Helpers"
    ''' <summary>
    ''' Returns the financial year containing the current month shifted by intOffset months. If the
    ''' host's last month of the financial year is on or after the shifted month, the calendar year
    ''' is used, otherwise the next one. Example: last month 6 with shifted month 8 gives the year
    ''' plus one; last month 6 with month 3 gives the same year.
    ''' </summary>
    Private Function Calc_DataCurrentYear(ByVal intOffset As Short) As Short
        Try
            Dim objEventArgs As New CountEventArgs

            RaiseEvent RequestLastMonthInFinancialYear(Me, objEventArgs)

            Dim intLastMonth As Short = CType(objEventArgs.Count, Short)

            With Date.Now
                Dim m As Short = CType(.Month + intOffset, Short)
                Dim y As Short = CType(.Year, Short)


                ' fix month if negative
                If m <= 0 Then
                    ' One wrap of 12 moves the month into the previous year. Example: February
                    ' with offset -3 gives -1, which becomes month 11 of the previous year.
                    m += 12
                    y -= 1S
                End If

                ' With a last month of 12 this test always holds, so the calendar year is returned
                ' for every month.
                If intLastMonth >= m Then
                    ' we would be currently on the same year
                    Return y
                Else
                    ' we would be currently in 'next' financial year
                    Return CType((y + 1S), Short)
                End If
            End With
        Catch ex As Exception
            ' Any failure falls back to the plain calendar year, such as a Count too large for a
            ' Short or an exception thrown by a handler.
            Return CType(Date.Now.Year, Short)
        End Try
    End Function
    ''' <summary>
    ''' With advanced year reporting, the start is the financial year three months back minus the
    ''' workspace historical year count. Example: in February with last month 6, offset -3 gives
    ''' month 11 of the previous calendar year. Since 6 &lt; 11, that is bumped back to the current
    ''' calendar year Y, and 2 historical years give Y-2. Otherwise, and after any exception such as
    ''' Nothing options, the start is one year before the current financial year.
    ''' </summary>
    Private Function Calc_DataStartYear() As Short
        Try
            If m_objEffectiveLicensedOptions.UseYearReportingAdvanced Then
                Calc_DataStartYear = Calc_DataCurrentYear(-3%)
                Calc_DataStartYear = CType(Calc_DataStartYear - CType(m_objWorkspaceOptions.GetDataHistoricalYearsCount, Short), Short)
            Else
                Calc_DataStartYear = CType(Calc_DataCurrentYear(0%) - 1%, Short)
            End If
        Catch ex As Exception
            Calc_DataStartYear = CType(Calc_DataCurrentYear(0%) - 1%, Short)
        End Try
    End Function
    ''' <summary>
    ''' The end is the current financial year plus the workspace future year count under advanced
    ''' reporting, otherwise plus one, and errors fall back to plus one.
    ''' </summary>
    Private Function Calc_DataEndYear() As Short
        Try
            Calc_DataEndYear = Calc_DataCurrentYear(0%)
            If m_objEffectiveLicensedOptions.UseYearReportingAdvanced Then
                Calc_DataEndYear = CType(Calc_DataEndYear + CType(m_objWorkspaceOptions.GetDataFutureYearsCount, Short), Short)
            Else
                Calc_DataEndYear = CType(Calc_DataEndYear + 1%, Short)
            End If
        Catch ex As Exception
            Calc_DataEndYear = CType(Calc_DataCurrentYear(0%) + 1%, Short)
        End Try
    End Function
#End Region

#Region "Workspace Options Helpers"

    ''' <summary>
    ''' Needs the license, no workspace disable, and the company rule of Calc_UseCompanies.
    ''' </summary>
    Private Function Calc_UseAdjustmentVersions() As Boolean
        Calc_UseAdjustmentVersions = (m_objEffectiveLicensedOptions.UseAdjustmentVersions _
         AndAlso Not m_objWorkspaceOptions.DisableAdjustmentVersions _
         AndAlso Calc_UseCompanies())
    End Function
    Private Function Calc_UseBalanceSheet() As Boolean
        Calc_UseBalanceSheet = (m_objEffectiveLicensedOptions.UseBalanceSheet _
         AndAlso Not m_objWorkspaceOptions.DisableBalanceSheet)
    End Function
    Private Function Calc_UseBalanceSheetByJob() As Boolean
        ' Also requires the plain balance sheet to be effective, so disabling the balance sheet in
        ' the workspace turns this off too.
        Calc_UseBalanceSheetByJob = _
         (m_objEffectiveLicensedOptions.UseBalanceSheet AndAlso Not m_objWorkspaceOptions.DisableBalanceSheet) _
         AndAlso _
         (m_objEffectiveLicensedOptions.UseBalanceSheetByJob AndAlso Not m_objWorkspaceOptions.DisableBalanceSheetByJob)
    End Function
    ''' <summary>
    ''' Either budget version license is enough; no workspace switch is consulted, only the company
    ''' rule.
    ''' </summary>
    Private Function Calc_UseBudgetVersions() As Boolean
        Calc_UseBudgetVersions = ( _
         (m_objEffectiveLicensedOptions.UseBudgetVersionsBasic OrElse _
         m_objEffectiveLicensedOptions.UseBudgetVersionsByJobs) _
         AndAlso Calc_UseCompanies())
    End Function
    ''' <summary>
    ''' True when either cash flow level is licensed. The single DisableCashFlow switch turns off
    ''' this flag and both level flags together.
    ''' </summary>
    Private Function Calc_UseCashFlow() As Boolean
        Calc_UseCashFlow = ( _
         (m_objEffectiveLicensedOptions.UseCashFlowBasic OrElse m_objEffectiveLicensedOptions.UseCashFlowAdvanced) _
         AndAlso Not m_objWorkspaceOptions.DisableCashFlow)
    End Function
    Private Function Calc_UseCashFlowAdvanced() As Boolean
        Calc_UseCashFlowAdvanced = (m_objEffectiveLicensedOptions.UseCashFlowAdvanced AndAlso Not m_objWorkspaceOptions.DisableCashFlow)
    End Function
    Private Function Calc_UseCashFlowBasic() As Boolean
        Calc_UseCashFlowBasic = (m_objEffectiveLicensedOptions.UseCashFlowBasic AndAlso Not m_objWorkspaceOptions.DisableCashFlow)
    End Function
    Private Function Calc_UseComments() As Boolean
        Calc_UseComments = (m_objEffectiveLicensedOptions.UseComments AndAlso Calc_UseCompanies())
    End Function
    ''' <summary>
    ''' A licensed data file count above zero enables companies. With none, companies still count as
    ''' used when there are no registration keys, no active keys, or budget link functions are
    ''' licensed. Example: a DataFilesCount of 0 with two keys, neither active, gives True.
    ''' </summary>
    Private Function Calc_UseCompanies() As Boolean
        Calc_UseCompanies = (m_objEffectiveLicensedOptions.DataFilesCount > 0)
        If Calc_UseCompanies = False Then
            If m_objLicensing.RegistrationKeys.Count = 0 Then
                Calc_UseCompanies = True
            ElseIf m_objLicensing.RegistrationKeys.ActiveCount = 0 Then
                Calc_UseCompanies = True
            ElseIf m_objEffectiveLicensedOptions.UseBudgetLinkFunctions = True Then
                Calc_UseCompanies = True
            End If
        End If
    End Function
    ''' <summary>
    ''' Uses non-short-circuit And, so the event is raised and both company helpers run even when
    ''' the license already rules this out. At least two active data files are required as reported
    ''' by the host, so a Count of 1 gives False whatever the licensing.
    ''' </summary>
    Private Function Calc_UseConsolidatedCompany() As Boolean

        Dim objEventArgs As New CountEventArgs
        RaiseEvent RequestActiveDataFileCount(Me, objEventArgs)

        Calc_UseConsolidatedCompany = _
         m_objEffectiveLicensedOptions.UseConsolidatedCompany And objEventArgs.Count > 1 _
         And Not m_objWorkspaceOptions.DisableConsolidatedCompany _
         And Calc_UseCompanies() _
         And Calc_UseMultipleCompanies()

    End Function
    Private Function Calc_UseCurrencyConversion() As Boolean
        Calc_UseCurrencyConversion = (m_objEffectiveLicensedOptions.UseMultiCurrencyReporting AndAlso Not m_objWorkspaceOptions.DisableCurrencyConversion)
    End Function
    ''' <summary>
    ''' Any one of the four licensed warehouse kinds enables this; there is no workspace switch for
    ''' it.
    ''' </summary>
    Private Function Calc_UseDataWarehouses() As Boolean
        Calc_UseDataWarehouses = ( _
         m_objEffectiveLicensedOptions.UseDataWarehousesAccess2003 _
         OrElse m_objEffectiveLicensedOptions.UseDataWarehousesAccess2007 _
         OrElse m_objEffectiveLicensedOptions.UseDataWarehousesMySQL _
         OrElse m_objEffectiveLicensedOptions.UseDataWarehousesSQLServer)
    End Function
    Private Function Calc_UseDrilldown() As Boolean
        Calc_UseDrilldown = (m_objEffectiveLicensedOptions.UseDrilldown AndAlso Not m_objWorkspaceOptions.DisableDrilldown)
    End Function

    ''' <summary>
    ''' Has the same key fallbacks as Calc_UseCompanies but needs more than one licensed data file
    ''' and has no budget-link exception. One licensed file with an active key gives False.
    ''' </summary>
    Private Function Calc_UseMultipleCompanies() As Boolean
        Calc_UseMultipleCompanies = m_objEffectiveLicensedOptions.DataFilesCount > 1
        If Calc_UseMultipleCompanies = False Then
            If m_objLicensing.RegistrationKeys.Count = 0 Then
                Calc_UseMultipleCompanies = True
            ElseIf m_objLicensing.RegistrationKeys.ActiveCount = 0 Then
                Calc_UseMultipleCompanies = True
            End If
        End If
    End Function
    ''' <summary>
    ''' Reads the effective drilldown flag, so in a workspace that disables drilldown this stays on
    ''' only through the timesheet link license.
    ''' </summary>
    Private Function Calc_UseSystemDataWarehouses() As Boolean
        Calc_UseSystemDataWarehouses = ( _
        Calc_UseDrilldown() OrElse _
         m_objEffectiveLicensedOptions.UseTimesheetLink)
    End Function

#End Region
End Class
