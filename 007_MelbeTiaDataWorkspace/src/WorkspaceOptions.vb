' Keeps a workspace's settings in memory, one WorkspaceOption per WorkspaceOptionEnum value, and
' copies them to and from the SYSTEM_WorkspaceOptions table as ID and text pairs. The constructor
' calls Clear to build the full set of options. ReadFromDatabase lays stored values over that set,
' WriteToDatabase replaces the whole table with the values in memory, and the
' WriteToDatabaseSingle methods rewrite one row. The typed properties go through private helpers
' that store every value as text and convert it on read, falling back to "", 0 or False. Property
' setters change memory only; the three database methods and the Single wrappers each take the
' WorkspaceDatabase singleton, open and close its connection, and raise Updated whether or not the
' database work succeeded.
Imports MelbeTia.Core
Imports MelbeTia.Core.Ado
Imports MelbeTia.Data.Configuration

''' <summary>
''' A For Each over an instance yields the WorkspaceOption objects themselves, through GetEnumerator
''' at the end of the class, and WriteToDatabase relies on this to visit every option it writes.
''' </summary>
Public Class WorkspaceOptions
  Implements System.Collections.IEnumerable

  ''' <summary>
  ''' Raised at the end of ReadFromDatabase, WriteToDatabase and WriteToDatabaseSingleString, and so
  ''' also by the Int32 and Boolean single-write wrappers, whether or not the database work
  ''' succeeded; Clear and the property setters do not raise it.
  ''' </summary>
  Public Event Updated As EventHandler

  ''' <summary>
  ''' Keyed by option ID and filled only by CreateOption during Clear, so its set of keys is fixed
  ''' between calls to Clear; every read and write in the class finds its option through ItemByID on
  ''' this list.
  ''' </summary>
  Private m_objWorkspaceOptionsByID As SafeSortedList(Of WorkspaceOptionEnum, WorkspaceOption)

  Public Sub New()
    ' Building the options here means every ID listed in Clear has an entry before any property,
    ' read or write is used.
    Clear()
  End Sub

  ''' <summary>
  ''' Discards all values held in memory and rebuilds one fresh WorkspaceOption per listed ID; it
  ''' does not touch the database and does not raise Updated, so a later ReadFromDatabase is needed
  ''' to get the stored values back.
  ''' </summary>
  Public Sub Clear()
    ' A new list replaces the old one, so WorkspaceOption objects that callers fetched earlier
    ' through ItemByID are no longer part of this collection, and changing them has no effect on
    ' what is read or written afterwards.
    m_objWorkspaceOptionsByID = New SafeSortedList(Of WorkspaceOptionEnum, WorkspaceOption)

    ' Each ID needs a call here; an ID left out has no entry, so its property reads as "", 0 or
    ' False, its setter does nothing, ReadFromDatabase skips its row, and WriteToDatabase never
    ' writes it.
    CreateOption(WorkspaceOptionEnum.AlternateFinancialYearEndMonth)
    CreateOption(WorkspaceOptionEnum.ArchiveGetDataLogCount)
    CreateOption(WorkspaceOptionEnum.ArchiveHistoricalDataLevel)
    CreateOption(WorkspaceOptionEnum.ArchiveMYOBExportLogCount)
    CreateOption(WorkspaceOptionEnum.AutoUploadLogCount)
    CreateOption(WorkspaceOptionEnum.BackupDatabaseCount)
    CreateOption(WorkspaceOptionEnum.BackupDatabaseFolder)
    CreateOption(WorkspaceOptionEnum.BackupDataFileCount)
    CreateOption(WorkspaceOptionEnum.BackupDataFileFolder)
    CreateOption(WorkspaceOptionEnum.CompactDatabasesOnExit)
    CreateOption(WorkspaceOptionEnum.CompactDatabasesOnGetData)
    CreateOption(WorkspaceOptionEnum.CurrencyConversionYTDMethod)
    CreateOption(WorkspaceOptionEnum.DataFileJobBudgetFinancialYear)
    CreateOption(WorkspaceOptionEnum.DataFileJobBudgetPeriod)
    CreateOption(WorkspaceOptionEnum.DataWarehouseQueryPauseLength)
    CreateOption(WorkspaceOptionEnum.DisableAccountSets)
    CreateOption(WorkspaceOptionEnum.DisableAdjustmentVersions)
    CreateOption(WorkspaceOptionEnum.DisableBalanceSheet)
    CreateOption(WorkspaceOptionEnum.DisableBalanceSheetByJob)
    CreateOption(WorkspaceOptionEnum.DisableBudgetByAccountHeader)
    CreateOption(WorkspaceOptionEnum.DisableBudgetByJobHeader)
    CreateOption(WorkspaceOptionEnum.DisableCashFlow)
    CreateOption(WorkspaceOptionEnum.DisableConsolidatedCompany)
    CreateOption(WorkspaceOptionEnum.DisableCostCentres)
    CreateOption(WorkspaceOptionEnum.DisableCurrencyConversion)
    CreateOption(WorkspaceOptionEnum.DisableDrilldown)
    CreateOption(WorkspaceOptionEnum.DisableJobContactsAsJobs)
    CreateOption(WorkspaceOptionEnum.DisableJobGroups)
    CreateOption(WorkspaceOptionEnum.DisableJobManagersAsJobs)
    CreateOption(WorkspaceOptionEnum.DisableJobs)
    CreateOption(WorkspaceOptionEnum.DisableJobSets)
    CreateOption(WorkspaceOptionEnum.DisableDataFileJobBudgetForInactiveJobs)
    CreateOption(WorkspaceOptionEnum.DisableMetaDataCustomers)
    CreateOption(WorkspaceOptionEnum.DisableMonthlyPeriods)
    CreateOption(WorkspaceOptionEnum.DisableSecurity)
    CreateOption(WorkspaceOptionEnum.DisableThirteenthPeriod)
    CreateOption(WorkspaceOptionEnum.DisableWeeklyPeriods)
    CreateOption(WorkspaceOptionEnum.DisableWorkbookSecurity)
    CreateOption(WorkspaceOptionEnum.EnableGetDataConversionAlgorithm)
    CreateOption(WorkspaceOptionEnum.EnableToDatePeriods)
    CreateOption(WorkspaceOptionEnum.EnableVersionsLY)
    CreateOption(WorkspaceOptionEnum.FormLinkToRecordFolder)
    CreateOption(WorkspaceOptionEnum.FormLinkRecordedFolder)
    CreateOption(WorkspaceOptionEnum.GetDataFutureYearsCount)
    CreateOption(WorkspaceOptionEnum.GetDataHistoricalYearsCount)
    CreateOption(WorkspaceOptionEnum.GetDataMandatory)
    CreateOption(WorkspaceOptionEnum.GetDataMandatoryOnce)
    CreateOption(WorkspaceOptionEnum.HideUnusedAccountClassifications)
    CreateOption(WorkspaceOptionEnum.IncludeContactNameInJobDisplay)
    CreateOption(WorkspaceOptionEnum.IncludeManagerNameInJobDisplay)
    CreateOption(WorkspaceOptionEnum.IncludeMenuInPublish)
    CreateOption(WorkspaceOptionEnum.IncludeSubtotalsForAllHeaderAccounts)
    CreateOption(WorkspaceOptionEnum.JobContactsAsJobsPrefix)
    CreateOption(WorkspaceOptionEnum.JobGroupsPrefix)
    CreateOption(WorkspaceOptionEnum.JobManagersAsJobsPrefix)
    CreateOption(WorkspaceOptionEnum.NoJobContactName)
    CreateOption(WorkspaceOptionEnum.NoJobManagerName)
    CreateOption(WorkspaceOptionEnum.PopulateWithAlternateFinancialYear)
    CreateOption(WorkspaceOptionEnum.RoundingDecimalPlaces)
    CreateOption(WorkspaceOptionEnum.SampleDataFileWarning_DoNotDisplay)
    CreateOption(WorkspaceOptionEnum.ShowAdjustedValuesInBudgetEntry)
    CreateOption(WorkspaceOptionEnum.TimesheetLinkPublishFolder)
    CreateOption(WorkspaceOptionEnum.TimesheetLinkCaptureFolder)
    CreateOption(WorkspaceOptionEnum.TimesheetLinkCapturedFolder)
    CreateOption(WorkspaceOptionEnum.TimesheetLinkExportsActivitySlips)
    CreateOption(WorkspaceOptionEnum.UseActiveJobGroup)
    CreateOption(WorkspaceOptionEnum.UseCompletedJobGroup)
    CreateOption(WorkspaceOptionEnum.UseInactiveJobGroup)
    CreateOption(WorkspaceOptionEnum.UseNotCompletedJobGroup)
    CreateOption(WorkspaceOptionEnum.UsePromisedDateForOrdersVersion)
    CreateOption(WorkspaceOptionEnum.UsePromisedDateForQuotesVersion)
    CreateOption(WorkspaceOptionEnum.WeeklyPeriodConvertIntoMonths)
    CreateOption(WorkspaceOptionEnum.WeeklyPeriodOverlapMode)
    CreateOption(WorkspaceOptionEnum.WeeklyPeriodStartDay)
    CreateOption(WorkspaceOptionEnum.Wizard_DoNotDisplay)

  End Sub

  ''' <summary>
  ''' Default property, so callers can write options(WorkspaceOptionEnum.X) to reach the option
  ''' object itself, including its DefaultValue, instead of going through the typed properties.
  ''' </summary>
  Default Public ReadOnly Property ItemByID(intOption As WorkspaceOptionEnum) As WorkspaceOption
    Get
      Return m_objWorkspaceOptionsByID.SafeItem(intOption)
    End Get
  End Property

  ''' <summary>
  ''' Lays the stored rows over the options already in memory; it never calls Clear, so an option
  ''' with no row in the table keeps whatever value it held before the call.
  ''' </summary>
  Public Sub ReadFromDatabase()
    Dim objWorkspaceDB As WorkspaceDatabase = Nothing
    Dim objRecordset As ADODB.Recordset = Nothing
    Dim strSQL As String
    Dim intLoop As Integer

    Dim intOption As WorkspaceOptionEnum
    Dim strValue As String

    Try
      objWorkspaceDB = WorkspaceDatabase.Singleton()
      ' Opening can leave the connection closed without throwing, which is why IsOpen is checked
      ' next; in that case no rows are read, but the cleanup and the Updated event below still
      ' run.
      objWorkspaceDB.OpenConnection()

      If objWorkspaceDB.IsOpen Then

        strSQL = " SELECT * " &
                 " FROM SYSTEM_WorkspaceOptions "

        ' Reads every row in one pass; each row holds one ID and its text, and nothing in the
        ' query limits rows to IDs that this class knows about.
        objRecordset = objWorkspaceDB.OpenReadOnlyRecordset(strSQL)

        intLoop = 0
        Do While Not objRecordset.EOF

          ' A null or non-numeric ID becomes 0 before it reaches FromInt32, and a null Value
          ' becomes "", so one bad row does not stop the loop.
          intOption = WorkspaceOption.FromInt32(ValidationWrapper.SafeInt32(objRecordset.Fields("WorkspaceOptionID").Value, 0))
          strValue = ValidationWrapper.SafeString(objRecordset.Fields("Value").Value, "")
          ' The stored text goes in as it is, with no typed conversion; a row whose ID has no
          ' entry in the list is skipped quietly by SetOptionValueString, and duplicate rows for
          ' one ID leave the value from the last one read.
          SetOptionValueString(intOption, strValue)

          intLoop = intLoop + 1
          objRecordset.MoveNext()
        Loop

      End If

    Catch ex As Exception
      'Eat the error

    End Try

    ' The cleanup sits after the Try rather than in a Finally, and it runs on both paths because
    ' the Catch does not rethrow; the recordset is still Nothing if the failure came before it was
    ' opened, hence the check.
    If Not objRecordset Is Nothing Then objRecordset.Close()
    objRecordset = Nothing

    If Not objWorkspaceDB Is Nothing Then objWorkspaceDB.CloseConnection()
    objWorkspaceDB = Nothing

    ' Because errors are discarded above, this event is the only sign to listeners that a read was
    ' attempted; values read before a failure stay applied.
    RaiseEvent Updated(Me, New System.EventArgs())
  End Sub

  ''' <summary>
  ''' Makes the table match memory by deleting every row and then inserting one row per option in
  ''' the collection; unlike the other database methods, it passes any error on to the caller.
  ''' </summary>
  Public Sub WriteToDatabase()
    ' Holds the first exception so the cleanup and the Updated event below can run before it is
    ' thrown again.
    Dim objError As Exception = Nothing
    Dim objWorkspaceDB As WorkspaceDatabase = Nothing
    Dim objRecordset As ADODB.Recordset = Nothing
    Dim strSQL As String
    Dim objOption As WorkspaceOption

    Try
      objWorkspaceDB = WorkspaceDatabase.Singleton()
      objWorkspaceDB.OpenConnection()

      ' Deleting first means the table ends with exactly one row per option in memory, and it also
      ' removes rows for IDs that no longer have an entry; the delete and the inserts are separate
      ' statements, so a failure partway through leaves only the rows added before it.
      strSQL = " DELETE * " &
               " FROM SYSTEM_WorkspaceOptions "
      objWorkspaceDB.RunStatement(strSQL)

      ' populate if possible.
      strSQL = " SELECT * " &
               " FROM SYSTEM_WorkspaceOptions "

      ' After the delete this recordset is empty, so it serves only as the target that AddNew
      ' appends to.
      objRecordset = objWorkspaceDB.OpenWriteRecordset(strSQL)

      ' The loop covers every entry created by Clear, in the order that GetEnumerator returns the
      ' list's Values.
      For Each objOption In Me

        objRecordset.AddNew()
        objRecordset.Fields("WorkspaceOptionID").Value = objOption.SystemType
        ' A value of Nothing is written as "", so after a reload the option reads as "" rather
        ' than Nothing.
        objRecordset.Fields("Value").Value = ValidationWrapper.SafeString(objOption.value, "")
        objRecordset.Update()

      Next

    Catch ex As Exception
      'Kept so it can be rethrown after cleanup
      objError = ex

    End Try

    ' Both objects are closed before the saved error is thrown again, so the connection is not
    ' left open when the caller receives the exception.
    If Not objRecordset Is Nothing Then objRecordset.Close()
    objRecordset = Nothing

    If Not objWorkspaceDB Is Nothing Then objWorkspaceDB.CloseConnection()
    objWorkspaceDB = Nothing

    ' Raised even when the delete or inserts failed; the error then reaches the caller.
    RaiseEvent Updated(Me, New System.EventArgs())

    ' Thrown only after listeners have been told about the attempt.
    If Not objError Is Nothing Then Throw objError
  End Sub

  ''' <summary>
  ''' Changes one option in memory and rewrites only that option's row, leaving other rows in the
  ''' table alone; errors are discarded, as in ReadFromDatabase.
  ''' </summary>
  Public Sub WriteToDatabaseSingleString(intOption As WorkspaceOptionEnum, strValue As String)
    Dim objWorkspaceDB As WorkspaceDatabase = Nothing
    Dim objRecordset As ADODB.Recordset = Nothing
    Dim strSQL As String
    Dim objOption As WorkspaceOption

    Try
      objOption = Me.ItemByID(intOption)

      ' An ID with no entry, or a lookup that throws, means nothing is written, yet Updated is
      ' still raised at the end.
      If Not (objOption Is Nothing) Then

        ' String.Compare with two arguments is culture-sensitive and case-sensitive, so "Yes"
        ' against "yes" counts as a change and gets written; an equal value skips all database
        ' work.
        If String.Compare(objOption.value, strValue) = 0 Then
        Else

          ' Memory is updated before the database is opened, so if a later step throws, the object
          ' keeps the new text while the stored row may still hold the old one, and the error is
          ' discarded.
          objOption.value = strValue

          objWorkspaceDB = WorkspaceDatabase.Singleton()
          objWorkspaceDB.OpenConnection()

          ' CByte accepts only 0 to 255, so an option whose ID is larger throws an
          ' OverflowException here; the Catch discards it and no row is written, although the
          ' value in memory has already changed.
          strSQL = " DELETE * " &
                   " FROM SYSTEM_WorkspaceOptions " &
                   " WHERE SYSTEM_WorkspaceOptions.WorkspaceOptionID = " & CByte(objOption.SystemType)
          ' Deleting and then inserting works whether or not a row for this ID already exists, and
          ' it leaves at most one row for the ID.
          objWorkspaceDB.RunStatement(strSQL)

          ' populate if possible.
          strSQL = " SELECT * " &
                   " FROM SYSTEM_WorkspaceOptions " &
                   " WHERE SYSTEM_WorkspaceOptions.WorkspaceOptionID = " & CByte(objOption.SystemType)

          ' The WHERE clause keeps this write recordset down to the single ID, which after the
          ' delete has no rows, so the AddNew below appends the only one.
          objRecordset = objWorkspaceDB.OpenWriteRecordset(strSQL)

          objRecordset.AddNew()
          objRecordset.Fields("WorkspaceOptionID").Value = objOption.SystemType
          objRecordset.Fields("Value").Value = ValidationWrapper.SafeString(objOption.value, "")
          objRecordset.Update()

        End If

      End If

    Catch ex As Exception
      'Eat the error
    End Try

    If Not objRecordset Is Nothing Then objRecordset.Close()
    objRecordset = Nothing

    If Not objWorkspaceDB Is Nothing Then objWorkspaceDB.CloseConnection()
    objWorkspaceDB = Nothing

    RaiseEvent Updated(Me, New System.EventArgs())
  End Sub

  Public Sub WriteToDatabaseSingleInt32(intOption As WorkspaceOptionEnum, intValue As Int32)
    ' CStr turns the number into plain digits before the comparison, so
    ' WriteToDatabaseSingleInt32(x, 12) compares the stored text with "12" and writes "12" only if
    ' they differ.
    WriteToDatabaseSingleString(intOption, CStr(intValue))
  End Sub

  Public Sub WriteToDatabaseSingleBoolean(intOption As WorkspaceOptionEnum, bolValue As Boolean)
    ' SQLBoolean produces the same text as SetOptionValueBoolean, so a value written here reads
    ' back the same way through GetOptionValueBoolean.
    WriteToDatabaseSingleString(intOption, ValidationWrapper.SQLBoolean(bolValue))
  End Sub

  ''' <summary>
  ''' Keys the new option by the SystemType it reports after construction, so ItemByID finds it
  ''' under that value.
  ''' </summary>
  Private Sub CreateOption(intSystemType As WorkspaceOptionEnum)
    Dim objOption As WorkspaceOption

    objOption = New WorkspaceOption(intSystemType)
    m_objWorkspaceOptionsByID.Add(objOption.SystemType, objOption)

  End Sub

  ''' <summary>
  ''' The single entry point for changing a value in memory: every typed setter and ReadFromDatabase
  ''' end up here, and a missing entry or a failed lookup is ignored quietly rather than raising an
  ''' error.
  ''' </summary>
  Private Sub SetOptionValueString(intSystemType As WorkspaceOptionEnum, strValue As String)
    Dim objWorkspaceOption As WorkspaceOption
    Try
      objWorkspaceOption = Me.ItemByID(intSystemType)

      If Not (objWorkspaceOption Is Nothing) Then
        objWorkspaceOption.value = strValue
      End If

    Catch ex As Exception

    End Try
  End Sub

  Private Sub SetOptionValueBoolean(intSystemType As WorkspaceOptionEnum, bolValue As Boolean)
    ' Booleans are stored as the text that SQLBoolean returns, and GetOptionValueBoolean parses
    ' the same text back with SafeBoolean.
    SetOptionValueString(intSystemType, ValidationWrapper.SQLBoolean(bolValue))
  End Sub

  Private Sub SetOptionValueInt32(intSystemType As WorkspaceOptionEnum, intValue As Int32)
    ' Stores the number as decimal text, which GetOptionValueInt32 parses back with SafeInt32.
    SetOptionValueString(intSystemType, intValue.ToString)
  End Sub

  ''' <summary>
  ''' Returns the option's current text, or "" when the ID has no entry or the lookup throws, so
  ''' getters never fail.
  ''' </summary>
  Private Function GetOptionValueString(intSystemType As WorkspaceOptionEnum) As String
    Dim objWorkspaceOption As WorkspaceOption

    Try
      objWorkspaceOption = Me.ItemByID(intSystemType)

      If Not (objWorkspaceOption Is Nothing) Then
        Return objWorkspaceOption.value
      End If

    Catch ex As Exception
    End Try

    ' Also reached when the lookup throws, because the Catch falls through to this line.
    Return ""

  End Function

  Private Function GetOptionValueBoolean(intSystemType As WorkspaceOptionEnum) As Boolean
    ' Gives ValidationWrapper.SafeBoolean False as its fallback, which also covers the "" that
    ' GetOptionValueString returns for a missing option.
    Return ValidationWrapper.SafeBoolean(GetOptionValueString(intSystemType), False)
  End Function

  Private Function GetOptionValueInt32(intSystemType As WorkspaceOptionEnum) As Int32
    ' Gives ValidationWrapper.SafeInt32 0 as its fallback, which also covers the "" that
    ' GetOptionValueString returns for a missing option.
    Return ValidationWrapper.SafeInt32(GetOptionValueString(intSystemType), 0)
  End Function


  ''' <summary>
  ''' Reads DefaultValue rather than value, so neither the setters nor ReadFromDatabase in this
  ''' class change what the Default properties return; "" is returned when the lookup finds nothing
  ''' or throws.
  ''' </summary>
  Private Function GetDefaultOptionValue(intSystemType As WorkspaceOptionEnum) As String
    Dim objWorkspaceOption As WorkspaceOption

    Try
      objWorkspaceOption = Me.ItemByID(intSystemType)

      If Not (objWorkspaceOption Is Nothing) Then
        Return objWorkspaceOption.DefaultValue
      End If

    Catch ex As Exception
    End Try

    Return ""

  End Function


  ''' <summary>
  ''' Like every typed property below, it only reads or writes memory through the private helpers; a
  ''' change reaches the table only through WriteToDatabase or a WriteToDatabaseSingle call.
  ''' </summary>
  Public Property AlternateFinancialYearEndMonth As Int32
    Get
      Return GetOptionValueInt32(WorkspaceOptionEnum.AlternateFinancialYearEndMonth)
    End Get
    Set(value As Int32)
      SetOptionValueInt32(WorkspaceOptionEnum.AlternateFinancialYearEndMonth, value)
    End Set
  End Property

  Public Property ArchiveGetDataLogCount As Int32
    Get
      Return GetOptionValueInt32(WorkspaceOptionEnum.ArchiveGetDataLogCount)
    End Get
    Set(value As Int32)
      SetOptionValueInt32(WorkspaceOptionEnum.ArchiveGetDataLogCount, value)
    End Set
  End Property

  Public Property ArchiveHistoricalDataLevel As ArchiveHistoricalDataLevel
    Get
      ' The level is stored as its integer Value, and every read builds a new
      ' ArchiveHistoricalDataLevel from that number, so changing the returned object does not
      ' change the stored option.
      Return New ArchiveHistoricalDataLevel(GetOptionValueInt32(WorkspaceOptionEnum.ArchiveHistoricalDataLevel))
    End Get
    Set(value As ArchiveHistoricalDataLevel)
      SetOptionValueInt32(WorkspaceOptionEnum.ArchiveHistoricalDataLevel, value.Value)
    End Set
  End Property

  Public Property ArchiveMYOBExportLogCount As Int32
    Get
      Return GetOptionValueInt32(WorkspaceOptionEnum.ArchiveMYOBExportLogCount)
    End Get
    Set(value As Int32)
      SetOptionValueInt32(WorkspaceOptionEnum.ArchiveMYOBExportLogCount, value)
    End Set
  End Property

  Public Property AutoUploadLogCount As Int32
    Get
      Return GetOptionValueInt32(WorkspaceOptionEnum.AutoUploadLogCount)
    End Get
    Set(value As Int32)
      SetOptionValueInt32(WorkspaceOptionEnum.AutoUploadLogCount, value)
    End Set
  End Property

  Public Property BackupDatabaseCount As Int32
    Get
      Return GetOptionValueInt32(WorkspaceOptionEnum.BackupDatabaseCount)
    End Get
    Set(value As Int32)
      SetOptionValueInt32(WorkspaceOptionEnum.BackupDatabaseCount, value)
    End Set
  End Property

  Public Property BackupDatabaseFolder As String
    Get
      ' Text options pass straight through, and a missing entry reads as "".
      Return GetOptionValueString(WorkspaceOptionEnum.BackupDatabaseFolder)
    End Get
    Set(value As String)
      SetOptionValueString(WorkspaceOptionEnum.BackupDatabaseFolder, value)
    End Set
  End Property

  Public Property BackupDataFileCount As Int32
    Get
      Return GetOptionValueInt32(WorkspaceOptionEnum.BackupDataFileCount)
    End Get
    Set(value As Int32)
      SetOptionValueInt32(WorkspaceOptionEnum.BackupDataFileCount, value)
    End Set
  End Property

  Public Property BackupDataFileFolder As String
    Get
      Return GetOptionValueString(WorkspaceOptionEnum.BackupDataFileFolder)
    End Get
    Set(value As String)
      SetOptionValueString(WorkspaceOptionEnum.BackupDataFileFolder, value)
    End Set
  End Property


  Public Property CompactDatabasesOnExit As YesNoPromptMethod
    Get
      ' This type is stored as text from ToString and rebuilt from that text by its constructor,
      ' so a value round-trips only if the constructor accepts what ToString produces.
      Return New YesNoPromptMethod(GetOptionValueString(WorkspaceOptionEnum.CompactDatabasesOnExit))
    End Get
    Set(value As YesNoPromptMethod)
      SetOptionValueString(WorkspaceOptionEnum.CompactDatabasesOnExit, value.ToString)
    End Set
  End Property

  Public Property CompactDatabasesOnGetData As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.CompactDatabasesOnGetData)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.CompactDatabasesOnGetData, value)
    End Set
  End Property

  Public Property CurrencyConversionYTDMethod As CurrencyConversionYTDMethod
    Get
      ' Stored as the integer Value, like ArchiveHistoricalDataLevel; each get returns a new
      ' instance.
      Return New CurrencyConversionYTDMethod(GetOptionValueInt32(WorkspaceOptionEnum.CurrencyConversionYTDMethod))
    End Get
    Set(value As CurrencyConversionYTDMethod)
      SetOptionValueInt32(WorkspaceOptionEnum.CurrencyConversionYTDMethod, value.Value)
    End Set
  End Property

  Public Property DataFileJobBudgetFinancialYear As String
    Get
      Return GetOptionValueString(WorkspaceOptionEnum.DataFileJobBudgetFinancialYear)
    End Get
    Set(value As String)
      SetOptionValueString(WorkspaceOptionEnum.DataFileJobBudgetFinancialYear, value)
    End Set
  End Property

  Public Property DataFileJobBudgetPeriod As String
    Get
      Return GetOptionValueString(WorkspaceOptionEnum.DataFileJobBudgetPeriod)
    End Get
    Set(value As String)
      SetOptionValueString(WorkspaceOptionEnum.DataFileJobBudgetPeriod, value)
    End Set
  End Property

  Public Property DataWarehouseQueryPauseLength As Int32
    Get
      Return GetOptionValueInt32(WorkspaceOptionEnum.DataWarehouseQueryPauseLength)
    End Get
    Set(value As Int32)
      SetOptionValueInt32(WorkspaceOptionEnum.DataWarehouseQueryPauseLength, value)
    End Set
  End Property

  Public Property DisableAccountSets As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.DisableAccountSets)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.DisableAccountSets, value)
    End Set
  End Property

  Public Property DisableAdjustmentVersions As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.DisableAdjustmentVersions)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.DisableAdjustmentVersions, value)
    End Set
  End Property

  Public Property DisableBalanceSheet As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.DisableBalanceSheet)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.DisableBalanceSheet, value)
    End Set
  End Property

  Public Property DisableBalanceSheetByJob As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.DisableBalanceSheetByJob)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.DisableBalanceSheetByJob, value)
    End Set
  End Property

  Public Property DisableBudgetByAccountHeader As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.DisableBudgetByAccountHeader)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.DisableBudgetByAccountHeader, value)
    End Set
  End Property

  Public Property DisableBudgetByJobHeader As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.DisableBudgetByJobHeader)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.DisableBudgetByJobHeader, value)
    End Set
  End Property

  Public Property DisableCashFlow As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.DisableCashFlow)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.DisableCashFlow, value)
    End Set
  End Property

  Public Property DisableConsolidatedCompany As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.DisableConsolidatedCompany)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.DisableConsolidatedCompany, value)
    End Set
  End Property


  Public Property DisableCostCentres As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.DisableCostCentres)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.DisableCostCentres, value)
    End Set
  End Property

  Public Property DisableCurrencyConversion As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.DisableCurrencyConversion)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.DisableCurrencyConversion, value)
    End Set
  End Property

  Public Property DisableDrilldown As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.DisableDrilldown)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.DisableDrilldown, value)
    End Set
  End Property

  Public Property DisableJobContactsAsJobs As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.DisableJobContactsAsJobs)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.DisableJobContactsAsJobs, value)
    End Set
  End Property

  Public Property DisableJobGroups As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.DisableJobGroups)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.DisableJobGroups, value)
    End Set
  End Property

  Public Property DisableJobManagersAsJobs As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.DisableJobManagersAsJobs)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.DisableJobManagersAsJobs, value)
    End Set
  End Property

  Public Property DisableJobs As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.DisableJobs)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.DisableJobs, value)
    End Set
  End Property

  Public Property DisableJobSets As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.DisableJobSets)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.DisableJobSets, value)
    End Set
  End Property

  Public Property DisableDataFileJobBudgetForInactiveJobs As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.DisableDataFileJobBudgetForInactiveJobs)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.DisableDataFileJobBudgetForInactiveJobs, value)
    End Set
  End Property

  Public Property DisableMetaDataCustomers As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.DisableMetaDataCustomers)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.DisableMetaDataCustomers, value)
    End Set
  End Property

  Public Property DisableMonthlyPeriods As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.DisableMonthlyPeriods)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.DisableMonthlyPeriods, value)
    End Set
  End Property

  Public Property DisableSecurity As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.DisableSecurity)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.DisableSecurity, value)
    End Set
  End Property

  Public Property DisableThirteenthPeriod As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.DisableThirteenthPeriod)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.DisableThirteenthPeriod, value)
    End Set
  End Property

  Public Property DisableWeeklyPeriods As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.DisableWeeklyPeriods)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.DisableWeeklyPeriods, value)
    End Set
  End Property

  Public Property DisableWorkbookSecurity As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.DisableWorkbookSecurity)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.DisableWorkbookSecurity, value)
    End Set
  End Property

  Public ReadOnly Property DefaultDisableWorkbookSecurity As Boolean
    Get
      ' Parses DefaultValue with the same False fallback used for the current value, so a caller
      ' can compare the two or restore the default through the setter above.
      Return ValidationWrapper.SafeBoolean(GetDefaultOptionValue(WorkspaceOptionEnum.DisableWorkbookSecurity), False)
    End Get
  End Property

  Public Property EnableGetDataConversionAlgorithm As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.EnableGetDataConversionAlgorithm)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.EnableGetDataConversionAlgorithm, value)
    End Set
  End Property

  Public Property EnableToDatePeriods As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.EnableToDatePeriods)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.EnableToDatePeriods, value)
    End Set
  End Property

  Public Property EnableVersionsLY As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.EnableVersionsLY)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.EnableVersionsLY, value)
    End Set
  End Property

  Public Property FormLinkRecordedFolder() As String
    Get
      Return GetOptionValueString(WorkspaceOptionEnum.FormLinkRecordedFolder)
    End Get
    Set(ByVal Value As String)
      SetOptionValueString(WorkspaceOptionEnum.FormLinkRecordedFolder, Value)
    End Set
  End Property

  Public Property FormLinkToRecordFolder() As String
    Get
      Return GetOptionValueString(WorkspaceOptionEnum.FormLinkToRecordFolder)
    End Get
    Set(ByVal Value As String)
      SetOptionValueString(WorkspaceOptionEnum.FormLinkToRecordFolder, Value)
    End Set
  End Property

  Public Property GetDataFutureYearsCount As Int32
    Get
      Return GetOptionValueInt32(WorkspaceOptionEnum.GetDataFutureYearsCount)
    End Get
    Set(value As Int32)
      SetOptionValueInt32(WorkspaceOptionEnum.GetDataFutureYearsCount, value)
    End Set
  End Property

  Public Property GetDataHistoricalYearsCount As Int32
    Get
      Return GetOptionValueInt32(WorkspaceOptionEnum.GetDataHistoricalYearsCount)
    End Get
    Set(value As Int32)
      SetOptionValueInt32(WorkspaceOptionEnum.GetDataHistoricalYearsCount, value)
    End Set
  End Property

  Public Property GetDataMandatory As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.GetDataMandatory)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.GetDataMandatory, value)
    End Set
  End Property

  Public Property GetDataMandatoryOnce As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.GetDataMandatoryOnce)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.GetDataMandatoryOnce, value)
    End Set
  End Property

  Public Sub SetGetDataMandatoryOnce(value As Boolean)
    ' Unlike the GetDataMandatoryOnce setter above, this writes to the table at once through
    ' WriteToDatabaseSingleBoolean and raises Updated, without waiting for a full WriteToDatabase.
    WriteToDatabaseSingleBoolean(WorkspaceOptionEnum.GetDataMandatoryOnce, value)
  End Sub

  Public Property HideUnusedAccountClassifications As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.HideUnusedAccountClassifications)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.HideUnusedAccountClassifications, value)
    End Set
  End Property

  Public Property IncludeContactNameInJobDisplay As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.IncludeContactNameInJobDisplay)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.IncludeContactNameInJobDisplay, value)
    End Set
  End Property

  Public Property IncludeManagerNameInJobDisplay As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.IncludeManagerNameInJobDisplay)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.IncludeManagerNameInJobDisplay, value)
    End Set
  End Property


  Public Property IncludeMenuInPublish As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.IncludeMenuInPublish)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.IncludeMenuInPublish, value)
    End Set
  End Property

  Public Property IncludeSubtotalsForAllHeaderAccounts As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.IncludeSubtotalsForAllHeaderAccounts)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.IncludeSubtotalsForAllHeaderAccounts, value)
    End Set
  End Property


  Public Property JobContactsAsJobsPrefix As String
    Get
      Return GetOptionValueString(WorkspaceOptionEnum.JobContactsAsJobsPrefix)
    End Get
    Set(value As String)
      SetOptionValueString(WorkspaceOptionEnum.JobContactsAsJobsPrefix, value)
    End Set
  End Property

  Public ReadOnly Property DefaultJobContactsAsJobsPrefix As String
    Get
      ' SafeString with "" as its fallback turns a Nothing default into "", so callers get a
      ' string to use in place of a blank prefix.
      Return ValidationWrapper.SafeString(GetDefaultOptionValue(WorkspaceOptionEnum.JobContactsAsJobsPrefix), "")
    End Get
  End Property


  Public Property JobGroupsPrefix As String
    Get
      Return GetOptionValueString(WorkspaceOptionEnum.JobGroupsPrefix)
    End Get
    Set(value As String)
      SetOptionValueString(WorkspaceOptionEnum.JobGroupsPrefix, value)
    End Set
  End Property

  Public ReadOnly Property DefaultJobGroupsPrefix As String
    Get
      Return ValidationWrapper.SafeString(GetDefaultOptionValue(WorkspaceOptionEnum.JobGroupsPrefix), "")
    End Get
  End Property


  Public Property JobManagersAsJobsPrefix As String
    Get
      Return GetOptionValueString(WorkspaceOptionEnum.JobManagersAsJobsPrefix)
    End Get
    Set(value As String)
      SetOptionValueString(WorkspaceOptionEnum.JobManagersAsJobsPrefix, value)
    End Set
  End Property


  Public ReadOnly Property DefaultJobManagersAsJobsPrefix As String
    Get
      Return ValidationWrapper.SafeString(GetDefaultOptionValue(WorkspaceOptionEnum.JobManagersAsJobsPrefix), "")
    End Get
  End Property


  Public Property NoJobContactName As String
    Get
      Return GetOptionValueString(WorkspaceOptionEnum.NoJobContactName)
    End Get
    Set(value As String)
      SetOptionValueString(WorkspaceOptionEnum.NoJobContactName, value)
    End Set
  End Property

  Public Property NoJobManagerName As String
    Get
      Return GetOptionValueString(WorkspaceOptionEnum.NoJobManagerName)
    End Get
    Set(value As String)
      SetOptionValueString(WorkspaceOptionEnum.NoJobManagerName, value)
    End Set
  End Property

  Public Property PopulateWithAlternateFinancialYear As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.PopulateWithAlternateFinancialYear)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.PopulateWithAlternateFinancialYear, value)
    End Set
  End Property

  Public Property RoundingDecimalPlaces As Int32
    Get
      Return GetOptionValueInt32(WorkspaceOptionEnum.RoundingDecimalPlaces)
    End Get
    Set(value As Int32)
      SetOptionValueInt32(WorkspaceOptionEnum.RoundingDecimalPlaces, value)
    End Set
  End Property


  Public Property SampleDataFileWarning_DoNotDisplay As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.SampleDataFileWarning_DoNotDisplay)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.SampleDataFileWarning_DoNotDisplay, value)
    End Set
  End Property

  Public Property ShowAdjustedValuesInBudgetEntry As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.ShowAdjustedValuesInBudgetEntry)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.ShowAdjustedValuesInBudgetEntry, value)
    End Set
  End Property

  Public Property TimesheetLinkPublishFolder() As String
    Get
      Return GetOptionValueString(WorkspaceOptionEnum.TimesheetLinkPublishFolder)
    End Get
    Set(ByVal Value As String)
      SetOptionValueString(WorkspaceOptionEnum.TimesheetLinkPublishFolder, Value)
    End Set
  End Property

  Public Property TimesheetLinkCaptureFolder() As String
    Get
      Return GetOptionValueString(WorkspaceOptionEnum.TimesheetLinkCaptureFolder)
    End Get
    Set(ByVal Value As String)
      SetOptionValueString(WorkspaceOptionEnum.TimesheetLinkCaptureFolder, Value)
    End Set
  End Property

  Public Property TimesheetLinkCapturedFolder() As String
    Get
      Return GetOptionValueString(WorkspaceOptionEnum.TimesheetLinkCapturedFolder)
    End Get
    Set(ByVal Value As String)
      SetOptionValueString(WorkspaceOptionEnum.TimesheetLinkCapturedFolder, Value)
    End Set
  End Property

  Public Property TimesheetLinkExportsActivitySlips() As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.TimesheetLinkExportsActivitySlips)
    End Get
    Set(ByVal Value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.TimesheetLinkExportsActivitySlips, Value)
    End Set
  End Property

  Public Property UseActiveJobGroup As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.UseActiveJobGroup)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.UseActiveJobGroup, value)
    End Set
  End Property

  Public Property UseCompletedJobGroup As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.UseCompletedJobGroup)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.UseCompletedJobGroup, value)
    End Set
  End Property

  Public Property UseInactiveJobGroup As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.UseInactiveJobGroup)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.UseInactiveJobGroup, value)
    End Set
  End Property

  Public Property UseNotCompletedJobGroup As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.UseNotCompletedJobGroup)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.UseNotCompletedJobGroup, value)
    End Set
  End Property

  Public Property UsePromisedDateForOrdersVersion As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.UsePromisedDateForOrdersVersion)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.UsePromisedDateForOrdersVersion, value)
    End Set
  End Property

  Public Property UsePromisedDateForQuotesVersion As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.UsePromisedDateForQuotesVersion)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.UsePromisedDateForQuotesVersion, value)
    End Set
  End Property

  Public Property WeeklyPeriodConvertIntoMonths As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.WeeklyPeriodConvertIntoMonths)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.WeeklyPeriodConvertIntoMonths, value)
    End Set
  End Property

  Public Property WeeklyPeriodOverlapMode As WeeklyPeriodOverlapMode
    Get
      ' Stored as text and rebuilt on each read, like CompactDatabasesOnExit.
      Return New WeeklyPeriodOverlapMode(GetOptionValueString(WorkspaceOptionEnum.WeeklyPeriodOverlapMode))
    End Get
    Set(value As WeeklyPeriodOverlapMode)
      SetOptionValueString(WorkspaceOptionEnum.WeeklyPeriodOverlapMode, value.ToString)
    End Set
  End Property

  Public Property WeeklyPeriodStartDay As String
    Get
      ' Holds the day as English text, which WeeklyPeriodStartDayVBA below turns into a number.
      Return GetOptionValueString(WorkspaceOptionEnum.WeeklyPeriodStartDay)
    End Get
    Set(value As String)
      SetOptionValueString(WorkspaceOptionEnum.WeeklyPeriodStartDay, value)
    End Set
  End Property

  Public ReadOnly Property WeeklyPeriodStartDayVBA As Int32
    Get
      ' Maps the stored day name to VBA's weekday numbering, which runs from Sunday as 1 to
      ' Saturday as 7, so "Sunday" gives 1, "Monday" 2 and "Friday" 6.
      Select Case WeeklyPeriodStartDay
        Case "Monday"
          Return 2
        Case "Tuesday"
          Return 3
        Case "Wednesday"
          Return 4
        Case "Thursday"
          Return 5
        Case "Friday"
          Return 6
        Case "Saturday"
          Return 7
        Case "Sunday"
          Return 1
      End Select

      ' Text that matches none of the seven Case labels, including "" for an option that was never
      ' set, falls through to 2, the Monday value.
      Return 2
    End Get
  End Property

  Public Property Wizard_DoNotDisplay As Boolean
    Get
      Return GetOptionValueBoolean(WorkspaceOptionEnum.Wizard_DoNotDisplay)
    End Get
    Set(value As Boolean)
      SetOptionValueBoolean(WorkspaceOptionEnum.Wizard_DoNotDisplay, value)
    End Set
  End Property


  Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
    ' Enumerates the list's Values, so a For Each yields WorkspaceOption objects rather than
    ' key/value pairs; since Clear replaces the list, an enumerator taken before a Clear still
    ' walks the old options.
    Return m_objWorkspaceOptionsByID.Values.GetEnumerator
  End Function

End Class
