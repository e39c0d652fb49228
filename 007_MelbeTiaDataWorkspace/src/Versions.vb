' Keeps the in-memory catalogue of a workspace's versions: it loads rows from SYSTEM_Versions and
' SYSTEM_LinkedVersions, derives hidden bracketed opening-balance companions and LY last-year
' copies, and indexes every version by lowercased name and by ID in several overlapping lists.
' Populate runs the load in a fixed order: PopulateVersions clears and reads rows,
' PopulateLastYearVersions clones the visible licensed and enabled ones, and
' PopulateLinkedVersions attaches links. It then seeds a default budget, cash flow ageing and cash
' flow version when options call for them and none exist. SetVersionFlags decides licensing,
' enabling, system and hidden state before AddVersion files a version, because AddVersion uses
' IsHidden and the type to choose which lists receive it. SaveVersion, RemoveVersion and
' RenameVersion write to the database or rekey the lists, the lookup properties turn any exception
' into Nothing, and the Create methods build unsaved versions with ID -1.
Option Explicit On
Option Strict On

Imports ADODB
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Core

''' <summary>
''' Enumerating an instance walks the master name list, so For Each over it yields every added
''' version, including hidden system entries and virtual copies, in the order that list returns its
''' values rather than only the visible ones.
''' </summary>
Public Class Versions
    Implements System.Collections.IEnumerable

    ''' <summary>
    ''' Master name index: AddVersion puts every version here under its lowercased name, hidden or
    ''' not, so DefinedItemByName and DefinedExists also see system copies such as the bracketed
    ''' opening-balance and LY entries.
    ''' </summary>
    Private m_objDefinedVersionsByName As SafeSortedList(Of String, Version)
    ''' <summary>
    ''' Master ID index. AddVersion skips versions whose VersionID is 0, so the virtual copies made
    ''' during loading are reachable only by name, while the database-backed rows that
    ''' PopulateLinkedVersions resolves are found here.
    ''' </summary>
    Private m_objDefinedVersionsByID As SafeDictionary(Of Integer, Version)

    ''' <summary>
    ''' Visible name index: only versions with IsHidden false are added, so Count, ItemByName and
    ''' the LY pass in PopulateLastYearVersions never see hidden system versions.
    ''' </summary>
    Private m_objVersionsByName As SafeSortedList(Of String, Version)
    ''' <summary>
    ''' Visible ID index, filled under both tests at once: the version is not hidden and its
    ''' VersionID is nonzero.
    ''' </summary>
    Private m_objVersionsByID As SafeDictionary(Of Integer, Version)

    ''' <summary>
    ''' One slot per single-instance type. AddVersion overwrites the slot each time a version of
    ''' that type is added, so when several rows share a type the last one added wins;
    ''' PopulateVersions adds in VersionName order, which makes it the alphabetically last.
    ''' </summary>
    Private m_objActualVersion As Version
    Private m_objAccrualsAdvancedVersion As Version
    Private m_objAccrualsByCategory1Version As Version
    Private m_objAccrualsByCompanyVersion As Version
    Private m_objAccrualsByJobVersion As Version
    Private m_objAccrualsWeeklyVersion As Version
    Private m_objCashVersion As Version
    Private m_objCashCdCrVersion As Version
    Private m_objDataFileAccountBudgetVersion As Version
    Private m_objDataFileJobBudgetVersion As Version
    Private m_objExchangeRatesPLVersion As Version
    Private m_objExchangeRatesBSVersion As Version
    Private m_objOpeningBalanceVersion As Version
    Private m_objOpeningBalanceEntryVersion As Version
    Private m_objOpeningBalanceWeeklyVersion As Version
    Private m_objOrdersVersion As Version
    Private m_objPayablesVersion As Version
    Private m_objPriorExchangeRatesPLVersion As Version
    Private m_objPriorExchangeRatesBSVersion As Version
    Private m_objQuotesVersion As Version
    Private m_objReceivablesVersion As Version
    Private m_objSalesVersion As Version
    Private m_objTimesheetHoursVersion As Version

    ''' <summary>
    ''' Role lists filled by the second Select in AddVersion, keyed by lowercased name. One version
    ''' may sit in several of them: a CashFlow version is in the actual, budget and cash flow lists
    ''' at once, and the LY copy of an Actual version is in both the actual and budget lists.
    ''' </summary>
    Private m_objActualVersions As SafeSortedList(Of String, Version)
    Private m_objBudgetVersions As SafeSortedList(Of String, Version)
    Private m_objBudgetableVersions As SafeSortedList(Of String, Version)
    Private m_objCashFlowVersions As SafeSortedList(Of String, Version)
    Private m_objCashFlowAgeingVersions As SafeSortedList(Of String, Version)

    ''' <summary>
    ''' Comment versions keyed by lowercased name; RenameVersion scans it to rebuild comment names
    ''' after a version they link to is renamed.
    ''' </summary>
    Private m_objCommentsVersion As SafeSortedList(Of String, Version)

    ''' <summary>
    ''' Supplies both the licensing options and the workspace toggles read by SetVersionFlags,
    ''' PopulateLastYearVersions, Populate and GetRelatedOpeningBalanceVersion; it is set only here,
    ''' at construction.
    ''' </summary>
    Private m_objEffectiveOptions As EffectiveOptions

    ''' <summary>
    ''' Clear must run here because it is what creates the lists; until then every lookup, count and
    ''' AddVersion call would hit a Nothing list. The instance starts empty and Populate fills it.
    ''' </summary>
    Public Sub New(ByVal objEffectiveOptions As EffectiveOptions)

        ' always initialise

        Me.m_objEffectiveOptions = objEffectiveOptions

        ' then clear

        Me.Clear()

    End Sub

    ''' <summary>
    ''' Default property, so versions(id) searches the master ID index. Any exception raised by the
    ''' lookup is turned into Nothing, so callers such as PopulateLinkedVersions must test the
    ''' result instead of catching; virtual copies with ID 0 are never found here.
    ''' </summary>
    Default Public ReadOnly Property DefinedItemByID(intID As Integer) As Version
        Get
            Try
                Return Me.m_objDefinedVersionsByID(intID)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Case-insensitive because AddVersion stores lowercased keys and the argument is lowercased
    ''' here. A Nothing argument makes ToLower throw, which the Catch turns into Nothing, the same
    ''' result as a missing name.
    ''' </summary>
    Public ReadOnly Property DefinedItemByName(strName As String) As Version
        Get
            Try
                Return Me.m_objDefinedVersionsByName(strName.ToLower())
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Indexes the Values of the master name list, so position 0 is that list's first entry; an
    ''' index outside 0 to DefinedCount - 1 raises inside the Try and yields Nothing.
    ''' </summary>
    Public ReadOnly Property DefinedItemByPosition(index As Integer) As Version
        Get
            Try
                Return Me.m_objDefinedVersionsByName.Values(index)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Counts hidden and virtual entries too, unlike Count. For example, one licensed, enabled
    ''' Budget with a Manual opening balance yields three defined entries: the budget, its bracketed
    ''' opening-balance companion and its LY copy.
    ''' </summary>
    Public ReadOnly Property DefinedCount As Integer
        Get
            Return Me.m_objDefinedVersionsByName.Count
        End Get
    End Property

    ''' <summary>
    ''' Same lookup as DefinedItemByID but over the visible ID index, so a hidden version returns
    ''' Nothing even though its ID exists.
    ''' </summary>
    Public ReadOnly Property ItemByID(intID As Integer) As Version
        Get
            Try
                Return Me.m_objVersionsByID(intID)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public ReadOnly Property ItemByName(strName As String) As Version
        Get
            Try
                Return Me.m_objVersionsByName(strName.ToLower())
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Positions count only visible versions; use DefinedItemByPosition to reach hidden ones as
    ''' well.
    ''' </summary>
    Public ReadOnly Property ItemByPosition(index As Integer) As Version
        Get
            Try
                Return Me.m_objVersionsByName.Values(index)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Picks the first version that is both licensed and enabled, trying in turn Actual,
    ''' AccrualsByCompany, AccrualsByJob, AccrualsByCategory1, AccrualsAdvanced and AccrualsWeekly.
    ''' Each step runs only while the candidate is still Nothing, and a slot that fails either flag
    ''' is reset to Nothing so the next is tried. Example: Actual disabled, ByCompany slot empty,
    ''' ByJob licensed and enabled gives ByJob. When none qualify the result is Nothing.
    ''' DefaultActualVersionName tries ByCategory1 before ByJob, a different order.
    ''' </summary>
    Public ReadOnly Property DefaultAccrualsVersion() As Version
        Get
            Dim objVersion As Version

            objVersion = Me.m_objActualVersion
            If objVersion IsNot Nothing AndAlso (Not objVersion.IsLicensed Or Not objVersion.Enabled) Then
                objVersion = Nothing
            End If

            If objVersion Is Nothing Then
                objVersion = Me.m_objAccrualsByCompanyVersion
                If objVersion IsNot Nothing AndAlso (Not objVersion.IsLicensed Or Not objVersion.Enabled) Then
                    objVersion = Nothing
                End If
            End If

            If objVersion Is Nothing Then
                objVersion = Me.m_objAccrualsByJobVersion
                If objVersion IsNot Nothing AndAlso (Not objVersion.IsLicensed Or Not objVersion.Enabled) Then
                    objVersion = Nothing
                End If
            End If

            If objVersion Is Nothing Then
                objVersion = Me.m_objAccrualsByCategory1Version
                If objVersion IsNot Nothing AndAlso (Not objVersion.IsLicensed Or Not objVersion.Enabled) Then
                    objVersion = Nothing
                End If
            End If

            If objVersion Is Nothing Then
                objVersion = Me.m_objAccrualsAdvancedVersion
                If objVersion IsNot Nothing AndAlso (Not objVersion.IsLicensed Or Not objVersion.Enabled) Then
                    objVersion = Nothing
                End If
            End If

            If objVersion Is Nothing Then
                objVersion = Me.m_objAccrualsWeeklyVersion
                If objVersion IsNot Nothing AndAlso (Not objVersion.IsLicensed Or Not objVersion.Enabled) Then
                    objVersion = Nothing
                End If
            End If

            Return objVersion

        End Get

    End Property

    ''' <summary>
    ''' The single-instance accessors below return their slot as AddVersion filled it, or Nothing
    ''' when no version of that type was added; unlike the Default methods they do not check
    ''' IsLicensed or Enabled.
    ''' </summary>
    Public ReadOnly Property ActualVersion As Version
        Get
            Return Me.m_objActualVersion
        End Get
    End Property

    Public ReadOnly Property AccrualsAdvancedVersion As Version
        Get
            Return Me.m_objAccrualsAdvancedVersion
        End Get
    End Property

    Public ReadOnly Property AccrualsByCategory1Version As Version
        Get
            Return Me.m_objAccrualsByCategory1Version
        End Get
    End Property

    Public ReadOnly Property AccrualsByCompanyVersion As Version
        Get
            Return Me.m_objAccrualsByCompanyVersion
        End Get
    End Property

    Public ReadOnly Property AccrualsByJobVersion As Version
        Get
            Return Me.m_objAccrualsByJobVersion
        End Get
    End Property

    Public ReadOnly Property AccrualsWeeklyVersion As Version
        Get
            Return Me.m_objAccrualsWeeklyVersion
        End Get
    End Property

    Public ReadOnly Property DataFileAccountBudgetVersion As Version
        Get
            Return Me.m_objDataFileAccountBudgetVersion
        End Get
    End Property

    Public ReadOnly Property DataFileJobBudgetVersion As Version
        Get
            Return Me.m_objDataFileJobBudgetVersion
        End Get
    End Property

    Public ReadOnly Property CashVersion As Version
        Get
            Return Me.m_objCashVersion
        End Get
    End Property

    Public ReadOnly Property CashCdCrVersion As Version
        Get
            Return Me.m_objCashCdCrVersion
        End Get
    End Property

    Public ReadOnly Property ExchangeRatesPLVersion As Version
        Get
            Return Me.m_objExchangeRatesPLVersion
        End Get
    End Property

    Public ReadOnly Property ExchangeRatesBSVersion As Version
        Get
            Return Me.m_objExchangeRatesBSVersion
        End Get
    End Property

    Public ReadOnly Property OpeningBalanceVersion As Version
        Get
            Return Me.m_objOpeningBalanceVersion
        End Get
    End Property

    Public ReadOnly Property OpeningBalanceEntryVersion As Version
        Get
            Return Me.m_objOpeningBalanceEntryVersion
        End Get
    End Property

    Public ReadOnly Property OpeningBalanceWeeklyVersion As Version
        Get
            Return Me.m_objOpeningBalanceWeeklyVersion
        End Get
    End Property

    Public ReadOnly Property OrdersVersion As Version
        Get
            Return Me.m_objOrdersVersion
        End Get
    End Property

    Public ReadOnly Property PayablesVersion As Version
        Get
            Return Me.m_objPayablesVersion
        End Get
    End Property

    Public ReadOnly Property PriorExchangeRatesPLVersion As Version
        Get
            Return Me.m_objPriorExchangeRatesPLVersion
        End Get
    End Property

    Public ReadOnly Property PriorExchangeRatesBSVersion As Version
        Get
            Return Me.m_objPriorExchangeRatesBSVersion
        End Get
    End Property

    Public ReadOnly Property QuotesVersion As Version
        Get
            Return Me.m_objQuotesVersion
        End Get
    End Property

    Public ReadOnly Property ReceivablesVersion As Version
        Get
            Return Me.m_objReceivablesVersion
        End Get
    End Property

    Public ReadOnly Property SalesVersion As Version
        Get
            Return Me.m_objSalesVersion
        End Get
    End Property

    Public ReadOnly Property TimesheetHoursVersion As Version
        Get
            Return Me.m_objTimesheetHoursVersion
        End Get
    End Property

    ''' <summary>
    ''' The role-list accessors below follow the master-list pattern: by position reads the list's
    ''' Values and by name lowercases the key, and any exception, including a bad index or a Nothing
    ''' name, returns Nothing.
    ''' </summary>
    Public ReadOnly Property ActualItemByPosition(index As Integer) As Version
        Get
            Try
                Return Me.m_objActualVersions.Values(index)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public ReadOnly Property ActualItemByName(strName As String) As Version
        Get
            Try
                Return Me.m_objActualVersions(strName.ToLower())
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' The budget list also holds the LY copies of actual-type versions, the data-file budgets and
    ''' every CashFlow version, so position 0 here need not be a Budget-type version;
    ''' CreateNewCashFlowVersion links to whatever sits there.
    ''' </summary>
    Public ReadOnly Property BudgetItemByPosition(index As Integer) As Version
        Get
            Try
                Return Me.m_objBudgetVersions.Values(index)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public ReadOnly Property BudgetItemByName(strName As String) As Version
        Get
            Try
                Return Me.m_objBudgetVersions(strName.ToLower())
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public ReadOnly Property BudgetableItemByPosition(index As Integer) As Version
        Get
            Try
                Return Me.m_objBudgetableVersions.Values(index)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public ReadOnly Property BudgetableItemByName(strName As String) As Version
        Get
            Try
                Return Me.m_objBudgetableVersions(strName.ToLower())
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public ReadOnly Property CashFlowItemByPosition(index As Integer) As Version
        Get
            Try
                Return Me.m_objCashFlowVersions.Values(index)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public ReadOnly Property CashFlowItemByName(strName As String) As Version
        Get
            Try
                Return Me.m_objCashFlowVersions(strName.ToLower())
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public ReadOnly Property CashFlowAgeingItemByPosition(index As Integer) As Version
        Get
            Try
                Return Me.m_objCashFlowAgeingVersions.Values(index)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public ReadOnly Property CashFlowAgeingItemByName(strName As String) As Version
        Get
            Try
                Return Me.m_objCashFlowAgeingVersions(strName.ToLower())
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public ReadOnly Property CommentItemByPosition(index As Integer) As Version
        Get
            Try
                Return Me.m_objCommentsVersion.Values(index)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Searches the master list, hidden entries included, so CreateNewName will not reuse the name
    ''' of a system or virtual version.
    ''' </summary>
    Public ReadOnly Property DefinedExists(strName As String) As Boolean
        Get
            Return Me.DefinedItemByName(strName) IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' Only visible versions count here; a hidden version with this name still gives False.
    ''' </summary>
    Public ReadOnly Property Exists(strName As String) As Boolean
        Get
            Return Me.ItemByName(strName) IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property ActualExists(strName As String) As Boolean
        Get
            Return Me.ActualItemByName(strName) IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property BudgetExists(strName As String) As Boolean
        Get
            Return Me.BudgetItemByName(strName) IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property BudgetableExists(strName As String) As Boolean
        Get
            Return Me.BudgetableItemByName(strName) IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property CashFlowExists(strName As String) As Boolean
        Get
            Return Me.CashFlowItemByName(strName) IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property CashFlowAgeingExists(strName As String) As Boolean
        Get
            Return Me.CashFlowAgeingItemByName(strName) IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' For a Manual opening balance the target depends on PeriodsType: Weekly maps to the weekly
    ''' opening-balance slot, All does too when the AccrualsWeekly version is licensed and enabled,
    ''' and anything else maps to the plain opening-balance slot. Otherwise, with currency
    ''' conversion on, the version's bracketed companion is looked up by name in the master list,
    ''' where hidden entries are searchable, giving Nothing if absent; without conversion the
    ''' version serves as its own opening balance.
    ''' </summary>
    Public Function GetRelatedOpeningBalanceVersion(objVersion As Version) As Version

        If objVersion.OpeningBalanceType.Value = VersionOpeningBalanceTypeEnum.Manual Then
            Select Case objVersion.PeriodsType.value
                Case PeriodsTypeEnum.All

                    If Me.AccrualsWeeklyVersion.IsLicensed And Me.AccrualsWeeklyVersion.Enabled Then
                        Return Me.OpeningBalanceWeeklyVersion
                    Else
                        Return Me.OpeningBalanceVersion
                    End If

                Case PeriodsTypeEnum.Weekly

                    Return Me.OpeningBalanceWeeklyVersion

                Case Else

                    Return Me.OpeningBalanceVersion

            End Select
        End If

        If m_objEffectiveOptions.UseCurrencyConversion Then
            Return DefinedItemByName(Me.GetRelatedOpeningBalanceVersionName(objVersion))
        Else
            Return objVersion
        End If

    End Function

    ''' <summary>
    ''' Builds the hidden companion name: a version named Budget 2 gives [Budget 2 Opening Balance].
    ''' PopulateVersions registers this name and GetRelatedOpeningBalanceVersion looks it up, so the
    ''' two must stay in step.
    ''' </summary>
    Public Function GetRelatedOpeningBalanceVersionName(objVersion As Version) As String
        Return "[" + objVersion.VersionName + " Opening Balance]"
    End Function

    ''' <summary>
    ''' Visible versions only; hidden system versions and bracketed companions are left out.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Return Me.m_objVersionsByName.Count
        End Get

    End Property

    Public ReadOnly Property ActualCount() As Integer
        Get
            Return Me.m_objActualVersions.Count
        End Get

    End Property

    Public ReadOnly Property BudgetCount() As Integer
        Get
            Return Me.m_objBudgetVersions.Count
        End Get

    End Property

    Public ReadOnly Property BudgetableCount() As Integer
        Get
            Return Me.m_objBudgetableVersions.Count
        End Get

    End Property

    ''' <summary>
    ''' Counts budgetable entries that are of Budget type and enabled, so an OpeningBalanceEntry
    ''' version in the same list is never counted. Example: Budget enabled, Budget 2 disabled and
    ''' one opening-balance entry version gives 1. If the loop throws, the unfiltered
    ''' BudgetableCount is returned instead.
    ''' </summary>
    Public ReadOnly Property BudgetableEnabledCount() As Integer
        Get

            Try

                Dim intCount As Integer
                Dim objVersion As Version

                intCount = 0

                For Each objVersion In Me.m_objBudgetableVersions.Values
                    If objVersion.VersionType.value = VersionTypeEnum.Budget And
                            objVersion.Enabled Then
                        intCount += 1
                    End If
                Next

                Return intCount

            Catch ex As Exception
                Return Me.BudgetableCount
            End Try

        End Get

    End Property

    Public ReadOnly Property CashFlowCount() As Integer
        Get
            Return Me.m_objCashFlowVersions.Count
        End Get

    End Property

    Public ReadOnly Property CashFlowAgeingCount() As Integer
        Get
            Return Me.m_objCashFlowAgeingVersions.Count
        End Get

    End Property

    Public ReadOnly Property CommentCount() As Integer
        Get
            Return Me.m_objCommentsVersion.Count
        End Get

    End Property

    ''' <summary>
    ''' Every list is replaced by a fresh empty one rather than emptied in place, so an enumerable
    ''' previously handed out by the Enumerable methods keeps showing the old contents after a
    ''' reload.
    ''' </summary>
    Public Sub Clear()

        ' called once when database loaded
        Me.m_objDefinedVersionsByName = New SafeSortedList(Of String, Version)()
        Me.m_objDefinedVersionsByID = New SafeDictionary(Of Integer, Version)()

        Me.m_objVersionsByName = New SafeSortedList(Of String, Version)()
        Me.m_objVersionsByID = New SafeDictionary(Of Integer, Version)()

        ' called multiple times when loading workspace
        Me.m_objActualVersions = New SafeSortedList(Of String, Version)()
        Me.m_objBudgetVersions = New SafeSortedList(Of String, Version)()
        Me.m_objBudgetableVersions = New SafeSortedList(Of String, Version)()
        Me.m_objCashFlowVersions = New SafeSortedList(Of String, Version)()
        Me.m_objCashFlowAgeingVersions = New SafeSortedList(Of String, Version)()

        Me.m_objCommentsVersion = New SafeSortedList(Of String, Version)()

        ' mandatory versions must be nothing not blank
        ' as we branch on the nothing not the blank
        Me.m_objDataFileAccountBudgetVersion = Nothing
        Me.m_objDataFileJobBudgetVersion = Nothing
        Me.m_objActualVersion = Nothing
        Me.m_objAccrualsAdvancedVersion = Nothing
        Me.m_objAccrualsByCategory1Version = Nothing
        Me.m_objAccrualsByCompanyVersion = Nothing
        Me.m_objAccrualsByJobVersion = Nothing
        Me.m_objAccrualsWeeklyVersion = Nothing
        Me.m_objCashVersion = Nothing
        Me.m_objCashCdCrVersion = Nothing
        Me.m_objExchangeRatesPLVersion = Nothing
        Me.m_objExchangeRatesBSVersion = Nothing
        Me.m_objOpeningBalanceVersion = Nothing
        Me.m_objOpeningBalanceEntryVersion = Nothing
        Me.m_objOpeningBalanceWeeklyVersion = Nothing
        Me.m_objOrdersVersion = Nothing
        Me.m_objPayablesVersion = Nothing
        Me.m_objPriorExchangeRatesPLVersion = Nothing
        Me.m_objPriorExchangeRatesBSVersion = Nothing
        Me.m_objQuotesVersion = Nothing
        Me.m_objReceivablesVersion = Nothing
        Me.m_objSalesVersion = Nothing
        Me.m_objTimesheetHoursVersion = Nothing

    End Sub

    ''' <summary>
    ''' Entry point for a workspace load. The three Populate steps run in order, each only if the
    ''' previous one succeeded: linking resolves IDs through the rows loaded first, and the LY pass
    ''' needs the visible list filled. The seeding steps then create and save a default version for
    ''' each enabled feature whose list is empty. The combined result is reported through the
    ''' progress event.
    ''' </summary>
    Public Function Populate(Optional objEvents As ScrollingProgressEvents = Nothing) As Boolean

        ' called when loading workspace

        Dim objWorkspaceDatabase As WorkspaceDatabase = Nothing
        Dim objVersion As Version
        Dim bolSuccess As Boolean

        Try

            bolSuccess = True

            If objEvents IsNot Nothing Then objEvents.AddProgressTextEvent.FireEvent("Retrieving versions ... ")

            ' The shared singleton connection is opened once here and closed after the Try,
            ' whether the steps succeeded, failed or threw.
            objWorkspaceDatabase = WorkspaceDatabase.Singleton()

            objWorkspaceDatabase.OpenConnection()

            If bolSuccess Then bolSuccess = Me.PopulateVersions(objWorkspaceDatabase)
            If bolSuccess Then bolSuccess = Me.PopulateLastYearVersions()
            If bolSuccess Then bolSuccess = Me.PopulateLinkedVersions(objWorkspaceDatabase)

            ' SaveVersion writes the new row but does not call AddVersion, so the version created
            ' here is not yet in the in-memory lists; the counts tested by the later steps and the
            ' links chosen by CreateNewCashFlowVersion reflect only what was loaded.
            If bolSuccess AndAlso
                    Me.m_objEffectiveOptions.UseBudgetVersions And Me.BudgetableCount = 0 Then
                objVersion = Me.CreateNewBudgetVersion()
                bolSuccess = Me.SaveVersion(objVersion)
            End If

            ' Ageing is seeded before cash flow, and CreateNewCashFlowVersion links to position 0
            ' of the ageing list whenever that list holds anything.
            If bolSuccess AndAlso
                    Me.m_objEffectiveOptions.UseCashFlow And Me.CashFlowAgeingCount = 0 Then
                objVersion = Me.CreateNewCashFlowAgeingVersion()
                bolSuccess = Me.SaveVersion(objVersion)
            End If

            If bolSuccess AndAlso
                    Me.m_objEffectiveOptions.UseCashFlow And Me.CashFlowCount = 0 Then
                objVersion = Me.CreateNewCashFlowVersion()
                bolSuccess = Me.SaveVersion(objVersion)
            End If

        Catch ex As Exception
            bolSuccess = False
        End Try

        If objWorkspaceDatabase IsNot Nothing Then objWorkspaceDatabase.CloseConnection()

        objWorkspaceDatabase = Nothing

        If objEvents IsNot Nothing Then objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(bolSuccess)

        Return bolSuccess

    End Function

    ''' <summary>
    ''' Rebuilds the lists from SYSTEM_Versions. It starts with Clear, so anything added earlier,
    ''' including unsaved versions, is dropped. Rows arrive in VersionName order, which decides
    ''' which version wins each single-instance slot and which cash flow versions stay enabled under
    ''' basic cash flow.
    ''' </summary>
    Private Function PopulateVersions(objWorkspaceDatabase As WorkspaceDatabase) As Boolean

        Dim objRecordset As Recordset = Nothing
        Dim objVersion As Version
        Dim objOpeningBalanceVersion As Version
        Dim strSQLStatement As String
        Dim intCount As Integer
        Dim bolSuccess As Boolean

        Try

            bolSuccess = True

            ' called when loading workspace

            Me.Clear()

            strSQLStatement = " SELECT * " +
                " FROM SYSTEM_Versions " +
                " ORDER BY SYSTEM_Versions.VersionName"

            objRecordset = objWorkspaceDatabase.OpenReadOnlyRecordset(strSQLStatement)

            intCount = 0

            Do While Not objRecordset.EOF

                objVersion = New Version()

                objVersion.VersionID = SafeInt32(objRecordset.Fields("VersionID").Value, 0)
                objVersion.VersionName = SafeString(objRecordset.Fields("VersionName").Value, "")
                ' Type fields are stored as text and parsed back through their wrapper types,
                ' matching the ToString writes in SaveVersionObject; the opening-balance type is
                ' stored as an integer and cast back instead.
                objVersion.VersionType.value = New VersionType(SafeString(objRecordset.Fields("VersionType").Value, "")).value
                objVersion.PeriodsType.value = New PeriodsType(SafeString(objRecordset.Fields("PeriodsType").Value, "")).value
                objVersion.OpeningBalanceType.Value = CType(SafeInt32(objRecordset.Fields("VersionOpeningBalanceType").Value, 0), VersionOpeningBalanceTypeEnum)
                objVersion.EarningsCalculationType.Value = New VersionEarningsCalculationType(SafeString(objRecordset.Fields("EarningsCalculationType").Value, "")).Value
                objVersion.VersionDescription = SafeString(objRecordset.Fields("VersionDescription").Value, "")
                objVersion.CommentType = SafeString(objRecordset.Fields("CommentType").Value, "")
                objVersion.Locked = SafeBoolean(objRecordset.Fields("Locked").Value, False)
                objVersion.UnlockPassword = SafeString(objRecordset.Fields("UnlockPassword").Value, "")
                objVersion.Enabled = SafeBoolean(objRecordset.Fields("Enabled").Value, False)
                objVersion.ProfileCode = SafeInt32(objRecordset.Fields("ProfileCode").Value, 0)

                ' Flags must be set before AddVersion, which uses IsHidden to pick the visible
                ' lists. For CashFlow and CashFlowAgeing the flags also depend on how many of that
                ' kind were already added, so load order matters: with only basic cash flow, the
                ' first ageing row gets Enabled True and every later one False.
                Me.SetVersionFlags(objVersion)

                Me.AddVersion(objVersion)

                ' A Manual version gets a hidden companion for its opening balances. ID 0 keeps it
                ' out of both ID indexes, IsHidden keeps it out of the visible lists, and its
                ' VirtualOpeningBalanceBudget type matches an empty Case in AddVersion, so it is
                ' reachable only through the master name list under the bracketed name.
                If objVersion.OpeningBalanceType.Value = VersionOpeningBalanceTypeEnum.Manual Then
                    objOpeningBalanceVersion = objVersion.Clone()
                    objOpeningBalanceVersion.VersionID = 0
                    objOpeningBalanceVersion.VersionName = Me.GetRelatedOpeningBalanceVersionName(objVersion)
                    objOpeningBalanceVersion.VersionType.value = VersionTypeEnum.VirtualOpeningBalanceBudget
                    objOpeningBalanceVersion.IsSystem = True
                    objOpeningBalanceVersion.IsHidden = True
                    Me.AddVersion(objOpeningBalanceVersion)
                End If

                intCount += 1

                objRecordset.MoveNext()

            Loop

        Catch ex As Exception
            bolSuccess = False
        End Try

        If objRecordset IsNot Nothing Then objRecordset.Close()

        objRecordset = Nothing

        Return bolSuccess

    End Function

    ''' <summary>
    ''' Runs after PopulateVersions. For each visible, licensed and enabled version it builds a copy
    ''' with an LY suffix, type VirtualLastYear and ID 0; for example Actual yields Actual LY, filed
    ''' under actual ly. The copy's IsLicensed comes from the advanced-versions licence and its
    ''' Enabled from the workspace LY option, so a copy can exist while disabled and
    ''' EnableLastYearVersions can switch it later.
    ''' </summary>
    Private Function PopulateLastYearVersions() As Boolean

        ' after loading versions
        Dim objVersion As Version
        Dim objLastYearVersion As Version
        Dim objLastYearVersionLink As VersionLink
        Dim bolSuccess As Boolean

        Dim bolAdvancedVersions As Boolean
        Dim bolEnableVersionsLastYear As Boolean
        Dim objLastYearVersions As ArrayList

        Try

            bolAdvancedVersions = m_objEffectiveOptions.EffectiveLicensingOptions.UseAdvancedVersions
            bolEnableVersionsLastYear = m_objEffectiveOptions.WorkspaceOptions.EnableVersionsLY

            objLastYearVersions = New ArrayList()

            ' Only the visible list is walked, and only before any LY copy is added, so no LY copy
            ' of an LY copy is made.
            For Each objVersion In Me.m_objVersionsByName.Values

                ' do not include hidden or disabled versions
                If objVersion.IsLicensed And objVersion.Enabled And Not objVersion.IsHidden Then

                    ' each Actual version must have a corresponding LastYear version
                    objLastYearVersion = objVersion.Clone()
                    objLastYearVersion.VersionName = objLastYearVersion.VersionName + " LY"
                    objLastYearVersion.VersionType.value = VersionTypeEnum.VirtualLastYear
                    objLastYearVersion.VersionID = 0
                    objLastYearVersion.IsLicensed = bolAdvancedVersions
                    objLastYearVersion.Enabled = bolEnableVersionsLastYear

                    objLastYearVersionLink = New VersionLink()
                    objLastYearVersionLink.Version = objVersion

                    ' The link list is emptied before the back link is added, so the copy ends
                    ' with exactly one link, to its source, whatever the clone carried over;
                    ' AddVersion reads that first link to learn the source type and file the copy
                    ' in the right role lists.
                    objLastYearVersion.LinkedVersions.ClearLinkedVersions()
                    objLastYearVersion.LinkedVersions.AddLinkedVersion(objLastYearVersionLink)

                    objLastYearVersions.Add(objLastYearVersion)

                End If

            Next

            ' we could not add LY versions to list during above loop
            ' as access through collection - instead create list for later - afterwards add LY versions to collection
            For Each objLastYearVersion In objLastYearVersions
                Me.AddVersion(objLastYearVersion)
            Next

            bolSuccess = True

        Catch ex As Exception
            bolSuccess = False
        End Try

        Return bolSuccess

    End Function

    ''' <summary>
    ''' Reads every SYSTEM_LinkedVersions row and attaches a link, with its adjustment type and year
    ''' range, to the source version found by ID. Both IDs resolve through the master ID index, so
    ''' hidden database versions can be endpoints but virtual copies with ID 0 cannot. A source ID
    ''' with no loaded version makes the lookup return Nothing and the next line throw, which ends
    ''' the loop and returns False; an unknown linked ID leaves the link's Version as Nothing.
    ''' </summary>
    Private Function PopulateLinkedVersions(objWorkspaceDatabase As WorkspaceDatabase) As Boolean

        Dim objRecordset As Recordset = Nothing
        Dim objVersion As Version
        Dim objVersionLink1 As VersionLink
        Dim objVersionLink2 As VersionLink
        Dim strVersionName1 As String
        Dim strVersionName2 As String
        Dim strSQLStatement As String
        Dim intCount As Integer
        Dim bolSuccess As Boolean
        Dim strOriginalCommentName As String
        Dim strNewCommentName As String

        Try

            bolSuccess = True

            strSQLStatement = " SELECT *" +
                " FROM  SYSTEM_LinkedVersions "

            objRecordset = objWorkspaceDatabase.OpenReadOnlyRecordset(strSQLStatement)

            intCount = 0

            Do While Not objRecordset.EOF

                objVersionLink1 = New VersionLink

                objVersionLink1.Version = Me.DefinedItemByID(SafeInt32(objRecordset.Fields("LinkedVersionID").Value, 0))
                objVersionLink1.AdjustmentType = SafeString(objRecordset.Fields("AdjustmentType").Value, "")
                objVersionLink1.AdjustmentFromYear = SafeInt32(objRecordset.Fields("AdjustmentFromYear").Value, 0)
                objVersionLink1.AdjustmentToYear = SafeInt32(objRecordset.Fields("AdjustmentToYear").Value, 0)

                objVersion = Me.DefinedItemByID(SafeInt32(objRecordset.Fields("SourceVersionID").Value, 0))

                objVersion.LinkedVersions.AddLinkedVersion(objVersionLink1)

                objVersion = Nothing
                objVersionLink1 = Nothing

                objRecordset.MoveNext()

                intCount += 1

            Loop

            ' Second pass: any comment version found in the visible list has its name rebuilt from
            ' its first two links and, when the rebuilt name differs, is saved and rekeyed.
            ' Example: comment type Note linked to Budget and Actual gives Note(Actual,Budget).
            For Each objVersion In Me.m_objVersionsByName.Values

                If objVersion.VersionType.value = VersionTypeEnum.Comments Then

                    objVersionLink1 = objVersion.LinkedVersions.LinkedVersionByIndex(0)
                    objVersionLink2 = objVersion.LinkedVersions.LinkedVersionByIndex(1)

                    If objVersionLink1 IsNot Nothing Then
                        strVersionName1 = objVersionLink1.Version.VersionName
                    Else
                        strVersionName1 = ""
                    End If
                    If objVersionLink2 IsNot Nothing Then
                        strVersionName2 = objVersionLink2.Version.VersionName
                    Else
                        strVersionName2 = ""
                    End If

                    ' at creation time objVersion.VersionName is "", NOT NOTHING!
                    ' the current name is already incorrect - as there are 2x linked versions the name MUST be (a,b) where a < b
                    strOriginalCommentName = objVersion.VersionName

                    ' getting new name will check a < b and fix if necessary
                    strNewCommentName = Me.CommentVersionName(objVersion.CommentType, strVersionName1, strVersionName2)

                    objVersion.VersionName = strNewCommentName

                    ' The in-memory name was already replaced above; the comparison ignores case,
                    ' so a change of case alone updates the object but skips the save and the
                    ' rekey.
                    If String.Compare(strOriginalCommentName, strNewCommentName, True) <> 0 Then
                        ' comment version name has changed - probably due to a rename
                        ' save changes and rename any Comments held by Xxxxxs
                        Me.SaveVersion(objVersion)
                        Me.RenameVersion(objVersion, strOriginalCommentName, strNewCommentName)
                    End If

                    objVersionLink1 = Nothing
                    objVersionLink2 = Nothing
                End If
            Next

        Catch ex As Exception
            bolSuccess = False
        End Try

        If objRecordset IsNot Nothing Then objRecordset.Close()

        objRecordset = Nothing

        Return bolSuccess

    End Function

    ''' <summary>
    ''' Rekeys a renamed version in every name-keyed list, then does the same for its LY copy and
    ''' rebuilds the names of comment versions linked to it. Keys are lowercased first to match
    ''' AddVersion. The ID indexes are left alone because the VersionID does not change.
    ''' </summary>
    Public Sub RenameVersion(objVersion As Version, strOldName As String, strNewName As String)

        ' as we save version BEFORE we rename - we could have the SAME new name but different case
        ' when this happens we will get the OLD version object back again !!

        Dim objVersionCheck As Version
        Dim objLinkedVersion As VersionLink
        Dim objOriginalVersion1 As Version
        Dim objOriginalVersion2 As Version
        Dim strOriginalVersionName1 As String = ""
        Dim strOriginalVersionName2 As String = ""
        Dim strOriginalCommentName As String
        Dim strNewCommentName As String

        strOldName = strOldName.ToLower()
        strNewName = strNewName.ToLower()

        ' here you can call replacekey when old key has been removed i.e. new item
        Me.m_objDefinedVersionsByName.ReplaceKey(strOldName, strNewName)
        Me.m_objVersionsByName.ReplaceKey(strOldName, strNewName)

        Me.m_objActualVersions.ReplaceKey(strOldName, strNewName)
        Me.m_objBudgetVersions.ReplaceKey(strOldName, strNewName)
        Me.m_objBudgetableVersions.ReplaceKey(strOldName, strNewName)
        Me.m_objCashFlowVersions.ReplaceKey(strOldName, strNewName)
        Me.m_objCashFlowAgeingVersions.ReplaceKey(strOldName, strNewName)

        Me.m_objCommentsVersion.ReplaceKey(strOldName, strNewName)

        ' Example: renaming Budget to Plan first moves key budget to plan, then looks up budget
        ' LY, which ItemByName lowercases to the LY copy's key. If found, the copy is named plan
        ' LY, built from the lowercased new name, and is rekeyed by a nested call, which in turn
        ' looks for budget ly LY.
        strOldName = strOldName + " LY"
        strNewName = strNewName + " LY"

        objVersionCheck = Me.ItemByName(strOldName)

        If objVersionCheck IsNot Nothing Then
            ' this will fire the event Version_VersionNameChangedEvent which will call this sub again
            objVersionCheck.VersionName = strNewName
            Me.RenameVersion(objVersionCheck, strOldName, strNewName)
        End If

        ' Every comment version whose links include the renamed version's ID gets its name rebuilt
        ' from the current names of its first two linked versions; when that differs ignoring case
        ' it is saved and rekeyed by a nested call, as PopulateLinkedVersions does.
        For Each objVersionCheck In Me.m_objCommentsVersion.Values

            For Each objLinkedVersion In objVersionCheck.LinkedVersions

                If objVersion.VersionID = objLinkedVersion.Version.VersionID Then

                    objOriginalVersion1 = objVersionCheck.LinkedVersions.LinkedVersionByIndex(0).Version
                    objOriginalVersion2 = objVersionCheck.LinkedVersions.LinkedVersionByIndex(1).Version

                    If objOriginalVersion1 IsNot Nothing Then
                        strOriginalVersionName1 = objOriginalVersion1.VersionName
                    Else
                        strOriginalVersionName1 = ""
                    End If

                    If objOriginalVersion2 IsNot Nothing Then
                        strOriginalVersionName2 = objOriginalVersion2.VersionName
                    Else
                        strOriginalVersionName2 = ""
                    End If

                    strOriginalCommentName = objVersionCheck.VersionName

                    strNewCommentName = Me.CommentVersionName(objVersionCheck.CommentType, strOriginalVersionName1, strOriginalVersionName2)

                    objVersionCheck.VersionName = strNewCommentName

                    If String.Compare(strOriginalCommentName, strNewCommentName, True) <> 0 Then
                        ' comment version name has changed - probably due to a rename
                        ' save changes and rename any Comments held by Xxxxxs
                        Me.SaveVersion(objVersionCheck)
                        Me.RenameVersion(objVersionCheck, strOriginalCommentName, strNewCommentName)
                    End If

                    objOriginalVersion1 = Nothing
                    objOriginalVersion2 = Nothing
                End If

            Next

        Next

    End Sub

    ''' <summary>
    ''' Deletes from the database first and then drops the in-memory entries. LY copies and
    ''' bracketed companions are separate entries under their own names and are not removed by this
    ''' call.
    ''' </summary>
    Public Sub RemoveVersion(objVersion As Version)

        RemoveVersionFromDatabase(objVersion)
        RemoveVersionFromCollections(objVersion)

    End Sub

    ''' <summary>
    ''' Removes every row tied to the VersionID: link rows where it is the source or the target,
    ''' then its SYSTEM_Budgets, SYSTEM_CashFlowAgeings and SYSTEM_Comments rows, and finally the
    ''' SYSTEM_Versions row. All statements run on the shared singleton connection opened at the
    ''' start and closed at the end.
    ''' </summary>
    Private Sub RemoveVersionFromDatabase(objVersion As Version)

        Dim objWorkspaceDatabase As WorkspaceDatabase
        Dim objErrors As Errors
        Dim strSQLStatement As String
        Dim lngRecordsAffected As Integer

        objWorkspaceDatabase = WorkspaceDatabase.Singleton()

        objErrors = Nothing
        objWorkspaceDatabase.OpenConnection(objErrors)

        ' LinkedVersions

        strSQLStatement = " DELETE *" +
            " FROM SYSTEM_LinkedVersions " +
            " WHERE (SourceVersionID = " & objVersion.VersionID & ") "

        objWorkspaceDatabase.RunStatement(strSQLStatement, 0, lngRecordsAffected, True)

        strSQLStatement = " DELETE *" +
            " FROM SYSTEM_LinkedVersions " +
            " WHERE (LinkedVersionID = " & objVersion.VersionID & ") "

        objWorkspaceDatabase.RunStatement(strSQLStatement, 0, lngRecordsAffected, True)

        ' Budgets

        strSQLStatement = " DELETE *" +
            " FROM SYSTEM_Budgets " +
            " WHERE (VersionID = " & objVersion.VersionID & ") "

        objWorkspaceDatabase.RunStatement(strSQLStatement, 0, lngRecordsAffected, True)

        ' CashFlowAgeings

        strSQLStatement = " DELETE *" +
            " FROM SYSTEM_CashFlowAgeings " +
            " WHERE (VersionID = " & objVersion.VersionID & ") "

        objWorkspaceDatabase.RunStatement(strSQLStatement, 0, lngRecordsAffected, True)


        ' Comments

        strSQLStatement = " DELETE *" +
            " FROM SYSTEM_Comments " +
            " WHERE (VersionID = " & objVersion.VersionID & ") "

        objWorkspaceDatabase.RunStatement(strSQLStatement, 0, lngRecordsAffected, True)

        ' Versions

        strSQLStatement = " DELETE *" +
            " FROM SYSTEM_Versions " +
            " WHERE (VersionID = " & objVersion.VersionID & ") "

        objWorkspaceDatabase.RunStatement(strSQLStatement, 0, lngRecordsAffected, True)

        objWorkspaceDatabase.CloseConnection()

    End Sub

    ''' <summary>
    ''' Removes the version from every list under its current lowercased name and its ID, then
    ''' clears the single-instance slot for its type. The version's current name must match the key
    ''' it is filed under, so after a rename RenameVersion has to have rekeyed the lists first.
    ''' </summary>
    Private Sub RemoveVersionFromCollections(objVersion As Version)

        Dim intVersionID As Integer
        Dim strVersionName As String

        ' Defined

        intVersionID = objVersion.VersionID
        strVersionName = objVersion.VersionName.ToLower()

        Me.m_objDefinedVersionsByID.Remove(intVersionID)
        Me.m_objDefinedVersionsByName.Remove(strVersionName)

        ' Versions

        Me.m_objVersionsByID.Remove(intVersionID)
        Me.m_objVersionsByName.Remove(strVersionName)

        ' other collections

        Me.m_objActualVersions.Remove(strVersionName)
        Me.m_objBudgetVersions.Remove(strVersionName)
        Me.m_objBudgetableVersions.Remove(strVersionName)
        Me.m_objCashFlowVersions.Remove(strVersionName)
        Me.m_objCashFlowAgeingVersions.Remove(strVersionName)

        Me.m_objCommentsVersion.Remove(strVersionName)

        ' Specific
        Select Case objVersion.VersionType.value
            Case VersionTypeEnum.Actual : Me.m_objActualVersion = Nothing
            Case VersionTypeEnum.AccrualsAdvanced : Me.m_objAccrualsAdvancedVersion = Nothing
            Case VersionTypeEnum.AccrualsByCategory1 : Me.m_objAccrualsByCategory1Version = Nothing
            Case VersionTypeEnum.AccrualsByCompany : Me.m_objAccrualsByCompanyVersion = Nothing
            Case VersionTypeEnum.AccrualsByJob : Me.m_objAccrualsByJobVersion = Nothing
            Case VersionTypeEnum.AccrualsWeekly : Me.m_objAccrualsWeeklyVersion = Nothing
            Case VersionTypeEnum.DataFileAccountBudget : Me.m_objDataFileAccountBudgetVersion = Nothing
            Case VersionTypeEnum.DataFileJobBudget : Me.m_objDataFileJobBudgetVersion = Nothing
            Case VersionTypeEnum.OpeningBalance : Me.m_objOpeningBalanceVersion = Nothing
            Case VersionTypeEnum.OpeningBalanceEntry : Me.m_objOpeningBalanceEntryVersion = Nothing
            Case VersionTypeEnum.OpeningBalanceWeekly : Me.m_objOpeningBalanceWeeklyVersion = Nothing
            Case VersionTypeEnum.Orders : Me.m_objOrdersVersion = Nothing
            Case VersionTypeEnum.Payables : Me.m_objPayablesVersion = Nothing
            Case VersionTypeEnum.Quotes : Me.m_objQuotesVersion = Nothing
            Case VersionTypeEnum.Receivables : Me.m_objReceivablesVersion = Nothing
            Case VersionTypeEnum.Sales : Me.m_objSalesVersion = Nothing
            Case VersionTypeEnum.TimesheetHours : Me.m_objTimesheetHoursVersion = Nothing
        End Select

    End Sub

    ''' <summary>
    ''' Derives IsLicensed, Enabled, IsSystem and IsHidden from the version type: licensing reads
    ''' EffectiveLicensingOptions and enabling reads the workspace toggles. Types in Case Else keep
    ''' their stored Enabled value and become system but visible. After the Select the ProfileCode
    ''' test assigns IsLicensed for every type, so the type-specific values do not survive: a
    ''' nonzero code is licensed only if the licensing profiles contain it, and 0 is always
    ''' licensed.
    ''' </summary>
    Private Sub SetVersionFlags(objVersion As Version)

        Dim objOptions As SystemOptions
        Dim objProfiles As LinkedProfiles

        objOptions = m_objEffectiveOptions.EffectiveLicensingOptions
        objProfiles = m_objEffectiveOptions.EffectiveLicensingProfiles

        Select Case objVersion.VersionType.value

            Case VersionTypeEnum.Budget

                ' Budget versions stay enabled only when both the stored flag and the workspace
                ' budget option are on.
                objVersion.IsLicensed = objOptions.UseBudgetVersionsBasic Or objOptions.UseBudgetVersionsByJobs
                ' enable versions must be a WorkspaceOption 
                ' enable versions must not be disabled for the collection selector choice
                objVersion.Enabled = Me.m_objEffectiveOptions.UseBudgetVersions And objVersion.Enabled
                objVersion.IsSystem = False
                objVersion.IsHidden = False

            Case VersionTypeEnum.CashFlow

                ' can the budget be enabled
                objVersion.IsLicensed = objOptions.UseCashFlowBasic Or objOptions.UseCashFlowAdvanced
                ' disable if premium not enabled
                If Not Me.m_objEffectiveOptions.UseCashFlowAdvanced Then
                    ' basic cash flow currently selected
                    If Me.m_objEffectiveOptions.UseCashFlowBasic Then
                        ' replacing current version by another version, disable current version
                        If Me.CashFlowCount > 0 Then
                            ' Example with only basic cash flow: the first CashFlow version added
                            ' keeps its stored Enabled value because CashFlowCount is still 0,
                            ' while every later one, and any version built by
                            ' CreateNewCashFlowVersion once one is filed, is disabled. Under
                            ' advanced cash flow the stored value is kept.
                            objVersion.Enabled = False
                        End If
                    Else
                        ' when basic cash flow NOT selected we cannot add any cash flow version
                        objVersion.Enabled = False
                    End If
                End If
                objVersion.IsSystem = False
                objVersion.IsHidden = False

            Case VersionTypeEnum.CashFlowAgeing

                objVersion.IsLicensed = objOptions.UseCashFlowBasic Or objOptions.UseCashFlowAdvanced
                ' Unlike CashFlow, the ageing type sets Enabled outright in every branch and
                ' ignores the stored value: advanced gives True, basic gives True only for the
                ' first one added, and neither option gives False.
                If Me.m_objEffectiveOptions.UseCashFlowAdvanced Then
                    ' always
                    objVersion.Enabled = True
                Else
                    ' basic cash flow currently selected
                    If Me.m_objEffectiveOptions.UseCashFlowBasic Then
                        ' replacing current version by another version, disable current version
                        If Me.CashFlowAgeingCount > 0 Then
                            objVersion.Enabled = False
                        Else
                            objVersion.Enabled = True
                        End If
                    Else
                        ' when basic cash flow NOT selected we cannot add any cash flow version
                        objVersion.Enabled = False
                    End If
                End If
                objVersion.IsSystem = False
                objVersion.IsHidden = False

            Case VersionTypeEnum.ExchangeRatesPL

                ' currencies visible if option enabled only
                objVersion.IsLicensed = objOptions.UseMultiCurrencyReporting
                ' The four exchange-rate types, OpeningBalance and OpeningBalanceEntry become
                ' hidden system versions, so AddVersion keeps them out of the visible lists and
                ' the LY pass skips them; Enabled follows the currency or balance-sheet option
                ' alone.
                objVersion.Enabled = m_objEffectiveOptions.UseCurrencyConversion
                objVersion.IsSystem = True
                objVersion.IsHidden = True

            Case VersionTypeEnum.ExchangeRatesBS

                ' currencies visible if option enabled only
                objVersion.IsLicensed = objOptions.UseMultiCurrencyReporting
                objVersion.Enabled = m_objEffectiveOptions.UseCurrencyConversion
                objVersion.IsSystem = True
                objVersion.IsHidden = True

            Case VersionTypeEnum.Comments

                objVersion.IsLicensed = objOptions.UseComments
                ' Comment versions are hidden but not system, so they stay out of the visible
                ' lists and get no LY copy.
                objVersion.Enabled = m_objEffectiveOptions.UseComments
                objVersion.IsSystem = False
                objVersion.IsHidden = True

            Case VersionTypeEnum.OpeningBalance

                objVersion.IsLicensed = objOptions.UseBalanceSheet
                ' version naming changes are not visible to cube code so just keep equivalent
                objVersion.Enabled = m_objEffectiveOptions.UseBalanceSheet
                objVersion.IsSystem = True
                objVersion.IsHidden = True

            Case VersionTypeEnum.OpeningBalanceEntry

                objVersion.IsLicensed = objOptions.UseBalanceSheetByJob
                ' version naming changes are not visible to cube code so just keep equivalent
                objVersion.Enabled = m_objEffectiveOptions.UseBalanceSheetByJob
                objVersion.IsSystem = True
                objVersion.IsHidden = True

            Case VersionTypeEnum.PriorExchangeRatesPL

                ' currencies visible if option enabled only
                objVersion.IsLicensed = objOptions.UseMultiCurrencyReporting
                objVersion.Enabled = m_objEffectiveOptions.UseCurrencyConversion
                objVersion.IsSystem = True
                objVersion.IsHidden = True

            Case VersionTypeEnum.PriorExchangeRatesBS

                ' currencies visible if option enabled only
                objVersion.IsLicensed = objOptions.UseMultiCurrencyReporting
                objVersion.Enabled = m_objEffectiveOptions.UseCurrencyConversion
                objVersion.IsSystem = True
                objVersion.IsHidden = True

            Case Else

                If objVersion.ProfileCode <> 0 Then
                    If objProfiles.ExistsByProfileCode(objVersion.ProfileCode) Then
                        objVersion.IsLicensed = True
                    Else
                        objVersion.IsLicensed = False
                    End If
                Else
                    objVersion.IsLicensed = True
                End If

                objVersion.IsSystem = True
                objVersion.IsHidden = False

        End Select

        ' Example: CreateNewBudgetVersion assigns a nonzero ProfileCode, so a new budget is
        ' licensed only when EffectiveLicensingProfiles reports that code as present.
        If objVersion.ProfileCode <> 0 Then
            If objProfiles.ExistsByProfileCode(objVersion.ProfileCode) Then
                objVersion.IsLicensed = True
            Else
                objVersion.IsLicensed = False
            End If
        Else
            objVersion.IsLicensed = True
        End If

    End Sub

    ''' <summary>
    ''' Writes the version row and then its outgoing links over one connection. Links are saved only
    ''' after the row succeeds because SaveVersionObject sets the VersionID written into each link
    ''' row. The in-memory lists are not changed; a caller adding a new version must also call
    ''' AddVersion.
    ''' </summary>
    Public Function SaveVersion(objVersion As Version) As Boolean

        Dim objWorkspaceDatabase As WorkspaceDatabase = Nothing
        Dim bolSuccess As Boolean

        Try

            objWorkspaceDatabase = WorkspaceDatabase.Singleton()

            objWorkspaceDatabase.OpenConnection()

            bolSuccess = True

            If bolSuccess Then
                bolSuccess = Me.SaveVersionObject(objVersion, objWorkspaceDatabase)
            End If

            If bolSuccess Then
                bolSuccess = Me.SaveLinkedVersions(objVersion, objWorkspaceDatabase)
            End If

        Catch ex As Exception
            bolSuccess = False
        End Try

        If objWorkspaceDatabase IsNot Nothing Then objWorkspaceDatabase.CloseConnection()

        objWorkspaceDatabase = Nothing

        Return bolSuccess

    End Function

    ''' <summary>
    ''' Upserts one SYSTEM_Versions row: the SELECT by VersionID finds an existing row to edit,
    ''' while an unsaved version with ID -1 from the Create methods, or 0, finds none. The caller
    ''' must already have opened the connection.
    ''' </summary>
    Public Function SaveVersionObject(objVersion As Version, objWorkspaceDatabase As WorkspaceDatabase) As Boolean

        Dim objRecordset As Recordset = Nothing
        Dim strSQLStatement As String
        Dim bolSuccess As Boolean

        Try

            bolSuccess = True

            strSQLStatement = " SELECT * " +
                " FROM SYSTEM_Versions " +
                " WHERE VersionID = " & objVersion.VersionID & " "

            objRecordset = objWorkspaceDatabase.OpenWriteRecordset(strSQLStatement)

            ' Only when the SELECT found no row is a new one started; otherwise the assignments
            ' below overwrite the matched row.
            If objRecordset.EOF Then objRecordset.AddNew()

            objRecordset.Fields("VersionName").Value = objVersion.VersionName
            objRecordset.Fields("VersionType").Value = objVersion.VersionType.ToString
            objRecordset.Fields("PeriodsType").Value = objVersion.PeriodsType.ToString
            objRecordset.Fields("EarningsCalculationType").Value = objVersion.EarningsCalculationType.ToString
            objRecordset.Fields("VersionOpeningBalanceType").Value = objVersion.OpeningBalanceType.Value
            objRecordset.Fields("VersionDescription").Value = objVersion.VersionDescription
            objRecordset.Fields("CommentType").Value = objVersion.CommentType
            objRecordset.Fields("Enabled").Value = objVersion.Enabled
            objRecordset.Fields("Locked").Value = objVersion.Locked
            objRecordset.Fields("UnlockPassword").Value = objVersion.UnlockPassword
            objRecordset.Fields("ProfileCode").Value = objVersion.ProfileCode
            ' After Update the VersionID is read back from the row into the object, so a newly
            ' inserted version picks up the ID stored for it and SaveLinkedVersions then writes
            ' that ID.
            objRecordset.Update()

            ' must be new version
            objVersion.VersionID = SafeInt32(objRecordset.Fields("VersionID").Value, 0)

        Catch ex As Exception
            bolSuccess = False
        End Try

        If objRecordset IsNot Nothing Then objRecordset.Close()

        objRecordset = Nothing

        Return bolSuccess

    End Function

    ''' <summary>
    ''' Replaces rather than merges: every row with this version as source is deleted, then one row
    ''' is appended per in-memory link. Rows where this version is the linked target are untouched,
    ''' so links from other versions survive, and an empty link list leaves no stored outgoing
    ''' links.
    ''' </summary>
    Private Function SaveLinkedVersions(objVersion As Version, objWorkspaceDatabase As WorkspaceDatabase) As Boolean

        Dim objRecordset As Recordset = Nothing
        Dim strSQLStatement As String
        Dim bolSuccess As Boolean
        Dim lngRecordsAffected As Integer
        Dim objVersionLink As VersionLink

        Try

            strSQLStatement = " DELETE *" +
                " FROM SYSTEM_LinkedVersions " +
                " WHERE SourceVersionID = " & objVersion.VersionID & " "

            objWorkspaceDatabase.RunStatement(strSQLStatement, 0, lngRecordsAffected, True)

            strSQLStatement = " SELECT *" +
                " FROM SYSTEM_LinkedVersions " +
                " WHERE SourceVersionID = " & objVersion.VersionID & " "

            ' The write recordset is opened on the filter just emptied, so it starts with no rows
            ' and serves only to append.
            objRecordset = objWorkspaceDatabase.OpenWriteRecordset(strSQLStatement)

            For Each objVersionLink In objVersion.LinkedVersions

                objRecordset.AddNew()
                objRecordset.Fields("SourceVersionID").Value = objVersion.VersionID
                objRecordset.Fields("LinkedVersionID").Value = objVersionLink.Version.VersionID
                objRecordset.Fields("AdjustmentType").Value = objVersionLink.AdjustmentType
                objRecordset.Fields("AdjustmentFromYear").Value = objVersionLink.AdjustmentFromYear
                objRecordset.Fields("AdjustmentToYear").Value = objVersionLink.AdjustmentToYear
                objRecordset.Update()

            Next

            bolSuccess = True

        Catch ex As Exception
            bolSuccess = False
        End Try

        If objRecordset IsNot Nothing Then objRecordset.Close()

        objRecordset = Nothing

        Return bolSuccess

    End Function

    ''' <summary>
    ''' Files a version into each index that applies: the master name list always, the master ID
    ''' list unless VersionID is 0, and the visible pair unless hidden. A VersionID of -1 from an
    ''' unsaved created version is nonzero and is indexed under -1. The first Select fills the slot
    ''' for the version's own type, and the second files it into role lists by its effective type.
    ''' </summary>
    Public Sub AddVersion(objVersion As Version)

        ' called after loading workspace, every time a new version is created and every time a version is deleted

        Dim strDefinedVersionName As String

        strDefinedVersionName = objVersion.VersionName.ToLower()

        If objVersion.VersionID <> 0 Then
            Me.m_objDefinedVersionsByID.SafeAdd(objVersion.VersionID, objVersion) ' this handles hidden copy !!!
        End If

        Me.m_objDefinedVersionsByName.SafeAdd(strDefinedVersionName, objVersion)

        ' we may not be able to see the version depending on options so out first checks are always enabled and visible
        If Not objVersion.IsHidden Then

            Me.m_objVersionsByName.SafeAdd(strDefinedVersionName, objVersion)

            If objVersion.VersionID <> 0 Then
                Me.m_objVersionsByID.SafeAdd(objVersion.VersionID, objVersion)
            End If

        End If

        Dim versionType As VersionTypeEnum = objVersion.VersionType.value
        Dim addonLinkedVersionTypeEnum As VersionTypeEnum = versionType

        ' For an LY copy the role lists follow the type of its first linked version, the source it
        ' was cloned from. The slot Select still uses the copy's own VirtualLastYear type, which
        ' has no slot, so an LY copy never replaces a single-instance version.
        If (addonLinkedVersionTypeEnum = VersionTypeEnum.VirtualLastYear AndAlso objVersion.LinkedVersions.LinkedVersionsCount() > 0) Then
            addonLinkedVersionTypeEnum = objVersion.LinkedVersions.LinkedVersionByIndex(0).Version.VersionType.value
        End If

        ' single value required
        Select Case versionType
            Case VersionTypeEnum.Actual : Me.m_objActualVersion = objVersion
            Case VersionTypeEnum.AccrualsAdvanced : Me.m_objAccrualsAdvancedVersion = objVersion
            Case VersionTypeEnum.AccrualsByCategory1 : Me.m_objAccrualsByCategory1Version = objVersion
            Case VersionTypeEnum.AccrualsByCompany : Me.m_objAccrualsByCompanyVersion = objVersion
            Case VersionTypeEnum.AccrualsByJob : Me.m_objAccrualsByJobVersion = objVersion
            Case VersionTypeEnum.AccrualsWeekly : Me.m_objAccrualsWeeklyVersion = objVersion
            Case VersionTypeEnum.DataFileAccountBudget : Me.m_objDataFileAccountBudgetVersion = objVersion
            Case VersionTypeEnum.DataFileJobBudget : Me.m_objDataFileJobBudgetVersion = objVersion
            Case VersionTypeEnum.Cash : Me.m_objCashVersion = objVersion
            Case VersionTypeEnum.CashCRDR : Me.m_objCashCdCrVersion = objVersion
            Case VersionTypeEnum.ExchangeRatesPL : Me.m_objExchangeRatesPLVersion = objVersion
            Case VersionTypeEnum.ExchangeRatesBS : Me.m_objExchangeRatesBSVersion = objVersion
            Case VersionTypeEnum.OpeningBalance : Me.m_objOpeningBalanceVersion = objVersion
            Case VersionTypeEnum.OpeningBalanceEntry : Me.m_objOpeningBalanceEntryVersion = objVersion
            Case VersionTypeEnum.OpeningBalanceWeekly : Me.m_objOpeningBalanceWeeklyVersion = objVersion
            Case VersionTypeEnum.Orders : Me.m_objOrdersVersion = objVersion
            Case VersionTypeEnum.Payables : Me.m_objPayablesVersion = objVersion
            Case VersionTypeEnum.PriorExchangeRatesPL : Me.m_objPriorExchangeRatesPLVersion = objVersion
            Case VersionTypeEnum.PriorExchangeRatesBS : Me.m_objPriorExchangeRatesBSVersion = objVersion
            Case VersionTypeEnum.Quotes : Me.m_objQuotesVersion = objVersion
            Case VersionTypeEnum.Receivables : Me.m_objReceivablesVersion = objVersion
            Case VersionTypeEnum.Sales : Me.m_objSalesVersion = objVersion
            Case VersionTypeEnum.TimesheetHours : Me.m_objTimesheetHoursVersion = objVersion

        End Select

        ' Example: Actual goes into the actual list and Actual LY into the actual and budget
        ' lists. Budget goes into the budget and budgetable lists, Budget LY only into the budget
        ' list, so it is never offered for budgeting. CashFlowAgeing LY is filed in no role list.
        Select Case addonLinkedVersionTypeEnum
            Case VersionTypeEnum.Actual
                Me.m_objActualVersions.SafeAdd(strDefinedVersionName, objVersion)
                If versionType = VersionTypeEnum.VirtualLastYear Then
                    Me.m_objBudgetVersions.SafeAdd(strDefinedVersionName, objVersion)
                End If
            Case VersionTypeEnum.AccrualsAdvanced
                Me.m_objActualVersions.SafeAdd(strDefinedVersionName, objVersion)
                If versionType = VersionTypeEnum.VirtualLastYear Then
                    Me.m_objBudgetVersions.SafeAdd(strDefinedVersionName, objVersion)
                End If
            Case VersionTypeEnum.AccrualsByCategory1
                Me.m_objActualVersions.SafeAdd(strDefinedVersionName, objVersion)
                If versionType = VersionTypeEnum.VirtualLastYear Then
                    Me.m_objBudgetVersions.SafeAdd(strDefinedVersionName, objVersion)
                End If
            Case VersionTypeEnum.AccrualsByJob
                Me.m_objActualVersions.SafeAdd(strDefinedVersionName, objVersion)
                If versionType = VersionTypeEnum.VirtualLastYear Then
                    Me.m_objBudgetVersions.SafeAdd(strDefinedVersionName, objVersion)
                End If
            Case VersionTypeEnum.AccrualsByCompany
                Me.m_objActualVersions.SafeAdd(strDefinedVersionName, objVersion)
                If versionType = VersionTypeEnum.VirtualLastYear Then
                    Me.m_objBudgetVersions.SafeAdd(strDefinedVersionName, objVersion)
                End If
            Case VersionTypeEnum.AccrualsWeekly
                Me.m_objActualVersions.SafeAdd(strDefinedVersionName, objVersion)
                If versionType = VersionTypeEnum.VirtualLastYear Then
                    Me.m_objBudgetVersions.SafeAdd(strDefinedVersionName, objVersion)
                End If

            Case VersionTypeEnum.Budget
                Me.m_objBudgetVersions.SafeAdd(strDefinedVersionName, objVersion)

                If versionType <> VersionTypeEnum.VirtualLastYear Then
                    Me.m_objBudgetableVersions.SafeAdd(strDefinedVersionName, objVersion)
                End If

            ' CashFlow versions and their LY copies are filed alike, into all three lists.
            Case VersionTypeEnum.CashFlow
                Me.m_objActualVersions.SafeAdd(strDefinedVersionName, objVersion)
                Me.m_objBudgetVersions.SafeAdd(strDefinedVersionName, objVersion)
                Me.m_objCashFlowVersions.SafeAdd(strDefinedVersionName, objVersion)

            Case VersionTypeEnum.CashFlowAgeing
                If versionType <> VersionTypeEnum.VirtualLastYear Then
                    Me.m_objCashFlowAgeingVersions.SafeAdd(strDefinedVersionName, objVersion)
                End If

            Case VersionTypeEnum.Comments
                Me.m_objCommentsVersion.SafeAdd(strDefinedVersionName, objVersion)

            Case VersionTypeEnum.DataFileAccountBudget
                Me.m_objBudgetVersions.SafeAdd(strDefinedVersionName, objVersion)

            Case VersionTypeEnum.DataFileJobBudget
                Me.m_objBudgetVersions.SafeAdd(strDefinedVersionName, objVersion)

            Case VersionTypeEnum.Cash
                Me.m_objActualVersions.SafeAdd(strDefinedVersionName, objVersion)
                If versionType = VersionTypeEnum.VirtualLastYear Then
                    Me.m_objBudgetVersions.SafeAdd(strDefinedVersionName, objVersion)
                End If

            Case VersionTypeEnum.CashCRDR
                Me.m_objActualVersions.SafeAdd(strDefinedVersionName, objVersion)
                If versionType = VersionTypeEnum.VirtualLastYear Then
                    Me.m_objBudgetVersions.SafeAdd(strDefinedVersionName, objVersion)
                End If

            Case VersionTypeEnum.OpeningBalanceEntry
                If versionType <> VersionTypeEnum.VirtualLastYear Then
                    Me.m_objBudgetableVersions.SafeAdd(strDefinedVersionName, objVersion)
                End If

            Case VersionTypeEnum.Orders
                Me.m_objActualVersions.SafeAdd(strDefinedVersionName, objVersion)
                If versionType = VersionTypeEnum.VirtualLastYear Then
                    Me.m_objBudgetVersions.SafeAdd(strDefinedVersionName, objVersion)
                End If
            Case VersionTypeEnum.Quotes
                Me.m_objActualVersions.SafeAdd(strDefinedVersionName, objVersion)
                If versionType = VersionTypeEnum.VirtualLastYear Then
                    Me.m_objBudgetVersions.SafeAdd(strDefinedVersionName, objVersion)
                End If
            Case VersionTypeEnum.Sales
                Me.m_objActualVersions.SafeAdd(strDefinedVersionName, objVersion)
                If versionType = VersionTypeEnum.VirtualLastYear Then
                    Me.m_objBudgetVersions.SafeAdd(strDefinedVersionName, objVersion)
                End If
            ' Visual Basic Case clauses do not fall through: the types from ExchangeRatesPL
            ' through OpeningBalanceWeekly match an empty clause and join no role list, and only
            ' TimesheetHours, or an LY copy of it, reaches the statements below.
            Case VersionTypeEnum.ExchangeRatesPL
            Case VersionTypeEnum.OpeningBalance
            Case VersionTypeEnum.Payables
            Case VersionTypeEnum.Receivables
            Case VersionTypeEnum.VirtualOpeningBalanceBudget
            Case VersionTypeEnum.ExchangeRatesBS
            Case VersionTypeEnum.PriorExchangeRatesPL
            Case VersionTypeEnum.PriorExchangeRatesBS
            Case VersionTypeEnum.OpeningBalanceWeekly
            Case VersionTypeEnum.TimesheetHours
                Me.m_objActualVersions.SafeAdd(strDefinedVersionName, objVersion)
                If versionType = VersionTypeEnum.VirtualLastYear Then
                    Me.m_objBudgetVersions.SafeAdd(strDefinedVersionName, objVersion)
                End If
        End Select


    End Sub

    ''' <summary>
    ''' Builds an unsaved budget: ID -1 makes SaveVersionObject insert a row, the name is the first
    ''' free one among Budget, Budget 2, Budget 3 and so on, and SetVersionFlags applies the
    ''' workspace and profile rules, so it can come back disabled or unlicensed. It is not added to
    ''' any list.
    ''' </summary>
    Public Function CreateNewBudgetVersion() As Version

        Dim objVersion As Version

        objVersion = New Version()

        objVersion.VersionID = -1
        objVersion.VersionName = Me.CreateNewName("Budget")
        objVersion.VersionType.value = VersionTypeEnum.Budget
        objVersion.PeriodsType.value = PeriodsTypeEnum.Monthly
        objVersion.Enabled = True
        objVersion.IsSystem = False
        objVersion.ProfileCode = 30000005

        Me.SetVersionFlags(objVersion)

        Return objVersion

    End Function

    ''' <summary>
    ''' Builds an unsaved cash flow version linked to position 0 of the budget list as its source
    ''' and position 0 of the ageing list for ageing; either link is skipped when its list is empty.
    ''' The adjustment type strings are stored in the link rows and tell the two links apart.
    ''' </summary>
    Public Function CreateNewCashFlowVersion() As Version

        Dim objVersion As Version
        Dim objVersionBudget As Version
        Dim objVersionCashFlowAgeing As Version
        Dim objVersionLink As VersionLink

        objVersion = New Version()

        objVersion.VersionID = -1
        objVersion.VersionName = Me.CreateNewName("Cash Flow")
        objVersion.VersionType.value = VersionTypeEnum.CashFlow
        objVersion.PeriodsType.value = PeriodsTypeEnum.Monthly
        objVersion.Enabled = True
        objVersion.IsSystem = False

        objVersionBudget = Me.BudgetItemByPosition(0)
        objVersionCashFlowAgeing = Me.CashFlowAgeingItemByPosition(0)

        If objVersionBudget IsNot Nothing Then
            objVersionLink = New VersionLink()
            objVersionLink.Version = objVersionBudget
            objVersionLink.AdjustmentType = "Cash Flow Source"
            objVersion.LinkedVersions.AddLinkedVersion(objVersionLink)
        End If

        If objVersionCashFlowAgeing IsNot Nothing Then
            objVersionLink = New VersionLink()
            objVersionLink.Version = objVersionCashFlowAgeing
            objVersionLink.AdjustmentType = "Cash Flow Ageing"
            objVersion.LinkedVersions.AddLinkedVersion(objVersionLink)
        End If

        ' Flags are applied after the links are set; with only basic cash flow and one cash flow
        ' version already filed, the new one comes back disabled.
        Me.SetVersionFlags(objVersion)

        Return objVersion

    End Function

    ''' <summary>
    ''' Same shape as the budget builder; under basic cash flow SetVersionFlags enables it only
    ''' while the ageing list is empty.
    ''' </summary>
    Public Function CreateNewCashFlowAgeingVersion() As Version

        Dim objVersion As Version

        objVersion = New Version()

        objVersion.VersionID = -1
        objVersion.VersionName = Me.CreateNewName("Cash Flow Ageing")
        objVersion.VersionType.value = VersionTypeEnum.CashFlowAgeing
        objVersion.PeriodsType.value = PeriodsTypeEnum.Monthly
        objVersion.Enabled = True
        objVersion.IsSystem = False

        Me.SetVersionFlags(objVersion)

        Return objVersion

    End Function

    ''' <summary>
    ''' Returns the prefix itself when no defined version has that name, ignoring case; otherwise it
    ''' appends the first free number from 2 upward. Example: with Budget and Budget 2 defined,
    ''' Budget 2 is tried and rejected, then Budget 3 is returned; with Budget and Budget 3 defined,
    ''' Budget 2 is returned.
    ''' </summary>
    Private Function CreateNewName(ByVal strPrefix As String) As String

        Dim strNewName As String
        Dim intExtension As Integer

        intExtension = 2

        If Me.DefinedExists(strPrefix) Then
            Do
                strNewName = strPrefix & " " & CStr(intExtension)
                intExtension += 1
            Loop Until Not Me.DefinedExists(strNewName)

        Else
            strNewName = strPrefix

        End If

        Return strNewName

    End Function

    ''' <summary>
    ''' Fills two arrays with the versions that adjust objVersion in the given year. It scans the
    ''' master list through this class's enumerator, keeps versions whose CanAdjust is True and
    ''' which hold a link to objVersion's ID, checks that link's year range, and sorts by
    ''' AdjustmentType: Increase and Decrease go to their arrays and any other type, such as the
    ''' cash flow link types, is ignored. Both arrays are assigned, empty when nothing matches.
    ''' </summary>
    Public Sub GetLinkedVersions(objVersion As Version, objYear As Year, ByRef objIncreasingVersions As Version(), ByRef objDecreasingVersions As Version())

        Dim objTestVersion As Version
        Dim lstIncreasingVersions As ArrayList = New ArrayList()
        Dim lstDecreasingVersions As ArrayList = New ArrayList()

        For Each objTestVersion In Me
            If objTestVersion.CanAdjust Then
                ' only versions with linked versions (if in use)
                If objTestVersion.LinkedVersions.LinkedVersionExists(objVersion.VersionID) Then
                    ' only linked versions which are in use 
                    Dim objLink As VersionLink = objTestVersion.LinkedVersions.LinkedVersionByID(objVersion.VersionID)
                    If Me.CanProcessAdjustmentsYear(objLink, objYear) Then
                        ' below requires enhancing for an X dimension
                        ' test example and rename as linked version
                        ' the following is code supports multiple adjustment 
                        ' types per version depending on the adjustment type
                        Select Case objLink.AdjustmentType
                            Case "Increase"
                                lstIncreasingVersions.Add(objTestVersion)
                            Case "Decrease"
                                lstDecreasingVersions.Add(objTestVersion)
                        End Select
                    End If

                    objLink = Nothing
                End If
            End If
        Next objTestVersion

        objIncreasingVersions = DirectCast(lstIncreasingVersions.ToArray(GetType(Version)), Version())
        objDecreasingVersions = DirectCast(lstDecreasingVersions.ToArray(GetType(Version)), Version())

    End Sub

    ''' <summary>
    ''' A zero year means no bound: both zero accepts every year, only From set accepts years from
    ''' it onward, only To set accepts years up to it, and both set accept the inclusive range.
    ''' Select Case True takes only the first matching case, so with both bounds set and the year
    ''' outside them it returns False without trying the single-bound cases. Years are compared as
    ''' strings, objYear.Year against CStr of each bound.
    ''' </summary>
    Public Function CanProcessAdjustmentsYear(objVersionLink As VersionLink, objYear As Year) As Boolean

        Dim intFromYear As Integer
        Dim intToYear As Integer

        intFromYear = objVersionLink.AdjustmentFromYear
        intToYear = objVersionLink.AdjustmentToYear

        Select Case True

            Case CBool(intFromYear = 0) And CBool(intToYear = 0) : Return True
            Case CBool(intFromYear <> 0) And CBool(intToYear <> 0)
                If objYear.Year >= CStr(intFromYear) And objYear.Year <= CStr(intToYear) Then Return True

            Case CBool(intFromYear <> 0) : If objYear.Year >= CStr(intFromYear) Then Return True
            Case CBool(intToYear <> 0) : If objYear.Year <= CStr(intToYear) Then Return True

        End Select

        Return False

    End Function

    ''' <summary>
    ''' Builds a comment version name from the comment type and two version names put in ascending
    ''' order, compared ignoring case. Example: Note with Budget and Actual gives
    ''' Note(Actual,Budget), and swapping the two arguments gives the same, so the name does not
    ''' depend on link order. With both names empty the result is Note(,), and any exception yields
    ''' an empty string.
    ''' </summary>
    Public Function CommentVersionName(strName As String, Optional strVersion1 As String = "", Optional strVersion2 As String = "") As String

        Dim strVersion1a As String
        Dim strVersion2a As String

        Try

            strName.Trim().Replace(vbCr, "").Replace(vbLf, "").Replace(vbTab, "")
            strVersion1.Trim().Replace(vbCr, "").Replace(vbLf, "").Replace(vbTab, "")
            strVersion2.Trim().Replace(vbCr, "").Replace(vbLf, "").Replace(vbTab, "")

            If String.Compare(strVersion1, strVersion2, True) < 0 Then
                strVersion1a = strVersion1 : strVersion2a = strVersion2
            Else
                strVersion1a = strVersion2 : strVersion2a = strVersion1
            End If

            Return strName + "(" + strVersion1a + "," + strVersion2a + ")"

        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Fallback chain for the default actual version: Actual, AccrualsByCompany,
    ''' AccrualsByCategory1, AccrualsByJob, Cash and CashCdCr, each only if licensed and enabled,
    ''' then the first entry of the actual list with no flag check. Each step runs only while the
    ''' name is still empty. If the actual list is empty that last step throws and the Catch returns
    ''' an empty string.
    ''' </summary>
    Public Function DefaultActualVersionName() As String

        Dim strDefaultVersionName As String

        Try

            strDefaultVersionName = ""

            If strDefaultVersionName.Length = 0 AndAlso
                    Me.m_objActualVersion IsNot Nothing AndAlso
                    (Me.m_objActualVersion.IsLicensed And Me.m_objActualVersion.Enabled) Then
                strDefaultVersionName = Me.m_objActualVersion.VersionName
            End If

            If strDefaultVersionName.Length = 0 AndAlso
                    Me.m_objAccrualsByCompanyVersion IsNot Nothing AndAlso
                    (Me.m_objAccrualsByCompanyVersion.IsLicensed And Me.m_objAccrualsByCompanyVersion.Enabled) Then
                strDefaultVersionName = Me.m_objAccrualsByCompanyVersion.VersionName
            End If

            If strDefaultVersionName.Length = 0 AndAlso
                    Me.m_objAccrualsByCategory1Version IsNot Nothing AndAlso
                    (Me.m_objAccrualsByCategory1Version.IsLicensed And Me.m_objAccrualsByCategory1Version.Enabled) Then
                strDefaultVersionName = Me.m_objAccrualsByCategory1Version.VersionName
            End If

            If strDefaultVersionName.Length = 0 AndAlso
                    Me.m_objAccrualsByJobVersion IsNot Nothing AndAlso
                    (Me.m_objAccrualsByJobVersion.IsLicensed And Me.m_objAccrualsByJobVersion.Enabled) Then
                strDefaultVersionName = Me.m_objAccrualsByJobVersion.VersionName
            End If

            If strDefaultVersionName.Length = 0 AndAlso
                    Me.m_objCashVersion IsNot Nothing AndAlso
                    (Me.m_objCashVersion.IsLicensed And Me.m_objCashVersion.Enabled) Then
                strDefaultVersionName = Me.m_objCashVersion.VersionName
            End If

            If strDefaultVersionName.Length = 0 AndAlso
                    Me.m_objCashCdCrVersion IsNot Nothing AndAlso
                    (Me.m_objCashCdCrVersion.IsLicensed And Me.m_objCashCdCrVersion.Enabled) Then
                strDefaultVersionName = Me.m_objCashCdCrVersion.VersionName
            End If

            If strDefaultVersionName.Length = 0 Then
                strDefaultVersionName = Me.ActualItemByPosition(0).VersionName
            End If

        Catch ex As Exception
            strDefaultVersionName = ""
        End Try

        Return strDefaultVersionName

    End Function

    ''' <summary>
    ''' Returns the name of the first licensed and enabled version from BudgetVersionsEnumerable, or
    ''' an empty string when none qualifies; that enumerable yields the budgetable list's values, so
    ''' the scan covers budgetable versions.
    ''' </summary>
    Public Function DefaultBudgetVersionName() As String

        Dim objVersion As Version
        Dim strDefaultVersionName As String

        Try

            strDefaultVersionName = ""

            For Each objVersion In Me.BudgetVersionsEnumerable
                If objVersion.IsLicensed = True And objVersion.Enabled = True Then
                    strDefaultVersionName = objVersion.VersionName
                    Exit For
                End If
            Next

        Catch ex As Exception
            strDefaultVersionName = ""
        End Try

        Return strDefaultVersionName

    End Function

    ''' <summary>
    ''' Same scan over the budgetable list but limited to PeriodsType All or Monthly; the weekly
    ''' variant below accepts All or Weekly, so a version with All periods can be the default for
    ''' both.
    ''' </summary>
    Public Function DefaultBudgetableVersionName() As String

        Dim objVersion As Version
        Dim strDefaultVersionName As String

        Try

            strDefaultVersionName = ""

            For Each objVersion In Me.BudgetableVersionsEnumerable
                If objVersion.IsLicensed = True And objVersion.Enabled = True Then
                    Select Case objVersion.PeriodsType.value
                        Case PeriodsTypeEnum.All, PeriodsTypeEnum.Monthly
                            strDefaultVersionName = objVersion.VersionName
                            Exit For
                    End Select
                End If
            Next

        Catch ex As Exception
            strDefaultVersionName = ""
        End Try

        Return strDefaultVersionName

    End Function

    Public Function DefaultBudgetableWeeklyVersionName() As String

        Dim objVersion As Version
        Dim strDefaultVersionName As String

        Try

            strDefaultVersionName = ""

            For Each objVersion In Me.BudgetableVersionsEnumerable
                If objVersion.IsLicensed = True And objVersion.Enabled = True Then
                    Select Case objVersion.PeriodsType.value
                        Case PeriodsTypeEnum.All, PeriodsTypeEnum.Weekly
                            strDefaultVersionName = objVersion.VersionName
                            Exit For
                    End Select
                End If
            Next

        Catch ex As Exception
            strDefaultVersionName = ""
        End Try

        Return strDefaultVersionName

    End Function

    ''' <summary>
    ''' First licensed and enabled cash flow version's name, or an empty string; the ageing variant
    ''' below does the same over the ageing list.
    ''' </summary>
    Public Function DefaultCashFlowVersionName() As String

        Dim objVersion As Version
        Dim strDefaultVersionName As String

        Try

            strDefaultVersionName = ""

            For Each objVersion In Me.CashFlowVersionsEnumerable
                If objVersion.IsLicensed = True And objVersion.Enabled = True Then
                    strDefaultVersionName = objVersion.VersionName
                    Exit For
                End If
            Next

        Catch ex As Exception
            strDefaultVersionName = ""
        End Try

        Return strDefaultVersionName

    End Function

    Public Function DefaultCashFlowAgeingVersionName() As String

        Dim objVersion As Version
        Dim strDefaultVersionName As String

        Try

            strDefaultVersionName = ""

            For Each objVersion In Me.CashFlowAegingVersionsEnumerable
                If objVersion.IsLicensed = True And objVersion.Enabled = True Then
                    strDefaultVersionName = objVersion.VersionName
                    Exit For
                End If
            Next

        Catch ex As Exception
            strDefaultVersionName = ""
        End Try

        Return strDefaultVersionName

    End Function

    ''' <summary>
    ''' Stores the LY option in the workspace settings, then walks every defined version and sets
    ''' Enabled on the VirtualLastYear copies. Enabling applies only to copies whose first linked
    ''' source is licensed and enabled, while disabling applies to every copy. IsLicensed is not
    ''' touched, and copies exist only for versions that passed the licensed, enabled and visible
    ''' test when PopulateLastYearVersions ran, so this never creates missing ones.
    ''' </summary>
    Public Sub EnableLastYearVersions(bolEnable As Boolean)

        Dim objVersion As Version
        Dim objFirstLinkedVersion As Version

        ' workspace options must be updated too !!!!
        ActiveWorkspace.Singleton().WorkspaceOptions.WriteToDatabaseSingleBoolean(WorkspaceOptionEnum.EnableVersionsLY, bolEnable)

        For Each objVersion In Me
            If objVersion.VersionType.value = VersionTypeEnum.VirtualLastYear Then
                ' only enable the last year version if it is enabled and licensed !!!
                ' this is important following import
                If bolEnable Then
                    If objVersion.LinkedVersions.LinkedVersionsCount >= 1 Then
                        objFirstLinkedVersion = objVersion.LinkedVersions.LinkedVersionByIndex(0).Version
                        ' this is what makes it work
                        If objFirstLinkedVersion.IsLicensed And objFirstLinkedVersion.Enabled Then
                            objVersion.Enabled = True
                        End If
                        objFirstLinkedVersion = Nothing
                    End If
                Else
                    objVersion.Enabled = False
                End If
            End If
            objVersion = Nothing
        Next objVersion

    End Sub

    ''' <summary>
    ''' Hands out the Values of the budgetable list, the same sequence BudgetableVersionsEnumerable
    ''' returns.
    ''' </summary>
    Public Function BudgetVersionsEnumerable() As System.Collections.IEnumerable

        Return Me.m_objBudgetableVersions.Values

    End Function

    Public Function BudgetableVersionsEnumerable() As System.Collections.IEnumerable

        Return Me.m_objBudgetableVersions.Values

    End Function

    Public Function CashFlowVersionsEnumerable() As System.Collections.IEnumerable

        Return Me.m_objCashFlowVersions.Values

    End Function

    Public Function CashFlowAegingVersionsEnumerable() As System.Collections.IEnumerable

        Return Me.m_objCashFlowAgeingVersions.Values

    End Function

    ''' <summary>
    ''' Enumerates the master name list, so For Each over an instance, as in GetLinkedVersions and
    ''' EnableLastYearVersions, sees hidden system versions and virtual copies as well as visible
    ''' ones.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator

        Return Me.m_objDefinedVersionsByName.Values.GetEnumerator()

    End Function

End Class
