Option Compare Text

Imports MelbeTia.Core
Imports MelbeTia.Data

''' <summary>
''' Holds one SoftwareOption per SoftwareOptionEnum value and exposes each as a typed property.
''' Property setters change only the in-memory value; nothing reaches the database until
''' WriteToDatabase or a WriteToDatabaseSingle method runs.
''' </summary>
Public Class SoftwareOptions

    ''' <summary>
    ''' Updated is raised at the end of ReadFromDatabase, WriteToDatabase and
    ''' WriteToDatabaseSingleString, but never by the property setters or Clear. Listeners therefore
    ''' learn of a change only when one of those three methods runs. In WriteToDatabase an error is
    ''' rethrown before the RaiseEvent line is reached, so that method raises the event only when it
    ''' succeeds.
    ''' </summary>
    Public Event Updated(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Keyed by option ID. Only the IDs created in Clear are ever present, so reads and writes for
    ''' any other ID are ignored.
    ''' </summary>
    Private m_objOptionsByID As SafeSortedList(Of SoftwareOptionEnum, SoftwareOption)

    ''' <summary>
    ''' Each new instance starts with a full list of options in their freshly constructed state,
    ''' before anything is read from the database.
    ''' </summary>
    Public Sub New()
        ' Without this call m_objOptionsByID would stay Nothing, and the first property read or
        ' write would fail on a null reference.
        Call Clear()

    End Sub

    ''' <summary>
    ''' Callers test the result for Nothing before using it.
    ''' </summary>
    Public ReadOnly Default Property ItemByID(intOption As SoftwareOptionEnum) As SoftwareOption
        Get
            ' Every private getter and setter below reaches options through this indexer, as
            ' Me(...), so it is the one place where an unknown ID becomes Nothing.
            ItemByID = m_objOptionsByID.SafeItem(intOption)

        End Get


    End Property


    ''' <summary>
    ''' Replaces the whole list, so every value set so far is discarded. An option left out of this
    ''' list cannot be loaded, saved or read; its getter returns "". Updated is not raised here.
    ''' </summary>
    Public Sub Clear()

        ' Option objects that callers got earlier from ItemByID drop out of the new list. Changing
        ' them afterwards has no effect on later reads, writes or saves.
        m_objOptionsByID = New SafeSortedList(Of SoftwareOptionEnum, SoftwareOption)

        ' Each CreateOption call adds one option in its constructed state. A new
        ' SoftwareOptionEnum member needs a line here as well as a typed property below, or its
        ' value is silently dropped on load and never saved.
        Call CreateOption(SoftwareOptionEnum.AutoHideWorkbooksMethod)
        Call CreateOption(SoftwareOptionEnum.AutoSaveWorkbooksOnCloseMethod)
        Call CreateOption(SoftwareOptionEnum.BackupWorkbookCount)
        Call CreateOption(SoftwareOptionEnum.BackupWorkbookFolder)
        Call CreateOption(SoftwareOptionEnum.BudgetImportReviewMethod)
        Call CreateOption(SoftwareOptionEnum.DefaultColumnWidth)
        Call CreateOption(SoftwareOptionEnum.DefaultRowHeight)
        Call CreateOption(SoftwareOptionEnum.EnableAutoBackupOnExit)
        Call CreateOption(SoftwareOptionEnum.EnableAutoBackupOnSettings)
        Call CreateOption(SoftwareOptionEnum.EnableAutoBackupWorkbooks)
        Call CreateOption(SoftwareOptionEnum.EnableAutoCalculation)
        Call CreateOption(SoftwareOptionEnum.EnableAutoCalculationBeforeSave)
        Call CreateOption(SoftwareOptionEnum.EnableAutoExpand)
        Call CreateOption(SoftwareOptionEnum.EnableAutoRecover)
        Call CreateOption(SoftwareOptionEnum.GetDataProcessFolderType)
        Call CreateOption(SoftwareOptionEnum.GetDataProcessManualFolder)
        Call CreateOption(SoftwareOptionEnum.GetDataOnOpen)
        Call CreateOption(SoftwareOptionEnum.HideGetDataFormOnFinish)
        Call CreateOption(SoftwareOptionEnum.GALTAREXBufferSize)
        Call CreateOption(SoftwareOptionEnum.GALTAREXRecordsPerPage)
        Call CreateOption(SoftwareOptionEnum.GALTAREXTimeoutLength)
        Call CreateOption(SoftwareOptionEnum.GALTAREXTimeoutRetryCount)
        Call CreateOption(SoftwareOptionEnum.OpenWorkbooksAsReadOnly)
        Call CreateOption(SoftwareOptionEnum.PromptOptimizeReportsOnRefresh)
        Call CreateOption(SoftwareOptionEnum.RefreshOnEnter)
        Call CreateOption(SoftwareOptionEnum.RefreshOnSelection)
        Call CreateOption(SoftwareOptionEnum.ShowExcelFullScreen)
        Call CreateOption(SoftwareOptionEnum.ShowExcelGridLines)
        Call CreateOption(SoftwareOptionEnum.ShowExcelHeaders)
        Call CreateOption(SoftwareOptionEnum.ShowExcelOutlines)
        Call CreateOption(SoftwareOptionEnum.ShowMYOBExportLogs)
        Call CreateOption(SoftwareOptionEnum.ShowStandardToolbar)
        Call CreateOption(SoftwareOptionEnum.StartupWorkbook)
        Call CreateOption(SoftwareOptionEnum.StartupWorksheet)
        Call CreateOption(SoftwareOptionEnum.SynchronizeFilters)
        Call CreateOption(SoftwareOptionEnum.WorkbookClearOnUpdateMethod)
        Call CreateOption(SoftwareOptionEnum.WorksheetCloseMethod)
        Call CreateOption(SoftwareOptionEnum.XeroConsumerKey)
        Call CreateOption(SoftwareOptionEnum.XeroConsumerSecret)
        ' With the 40 calls above, WriteToDatabase writes exactly 40 rows, one for each ID created
        ' here.
        Call CreateOption(SoftwareOptionEnum.XeroRefreshDataLength)


    End Sub

    ''' <summary>
    ''' Loads stored values over the current ones. An option with no row in the table keeps its
    ''' in-memory value rather than being reset.
    ''' </summary>
    Public Sub ReadFromDatabase()
        Dim objSB As SoftwareDatabase = Nothing
        Dim objRS As ADODB.Recordset = Nothing
        Dim strSQL As String

        Dim intOption As SoftwareOptionEnum
        Dim strValue As String

        Try
            ' The same shared SoftwareDatabase instance is used by every method here. Each
            ' OpenConnection call is matched by the CloseConnection in its Finally block.
            objSB = SoftwareDatabase.Singleton
            Call objSB.OpenConnection()

            ' SELECT ALL keeps duplicate rows. If the table holds two rows for one ID, each
            ' overwrites the in-memory value in turn, and the one read last wins.
            strSQL = " SELECT ALL SYSTEM_SoftwareOptions.SoftwareOptionID, SYSTEM_SoftwareOptions.Value " _
                      & " FROM SYSTEM_SoftwareOptions "

            ' The recordset is only read. An empty table ends the loop at once and leaves every
            ' option with its current value.
            objRS = objSB.OpenReadOnlyRecordset(strSQL)
            Do While objRS.EOF = False

                ' IDs are stored as bytes here and in the single-value writer.
                intOption = SafeByte(objRS.Fields("SoftwareOptionID").Value)
                ' A null Value column is read as "".
                strValue = SafeString(objRS.Fields("Value").Value, "")

                ' Rows whose ID was not created in Clear are skipped.
                Call SetOptionValueString(intOption, strValue)

                ' Without MoveNext, EOF never becomes True and the loop never ends.
                Call objRS.MoveNext()
            Loop

        Catch ex As Exception

        Finally
            ' The recordset is closed before its connection. This block runs after the empty Catch
            ' has absorbed any error, so a load that fails partway keeps the rows applied so far
            ' and leaves the rest of the options unchanged.
            If Not objRS Is Nothing Then Call objRS.Close()
            objRS = Nothing
            If Not objSB Is Nothing Then Call objSB.CloseConnection()
            objSB = Nothing

        End Try

        ' Raised after the Finally block, so listeners are told even when the Catch has absorbed
        ' an error and nothing was loaded.
        RaiseEvent Updated(Me, New EventArgs())

    End Sub

    ''' <summary>
    ''' Rewrites the table from memory, so the in-memory set must be complete before calling it. Any
    ''' row whose ID is not in the list is lost.
    ''' </summary>
    Public Sub WriteToDatabase()
        Dim objSB As SoftwareDatabase = Nothing
        Dim objRS As ADODB.Recordset = Nothing
        Dim strSQL As String

        Dim objOption As SoftwareOption
        Dim intRecordsAffected As Integer

        Try
            objSB = SoftwareDatabase.Singleton
            ' Unlike ReadFromDatabase, errors from here on reach the caller through the rethrow in
            ' the Catch block.
            Call objSB.OpenConnection()

            ' Clearing first leaves exactly one row per option after the inserts, with no
            ' duplicates.
            strSQL = " DELETE * " _
                      & " FROM SYSTEM_SoftwareOptions "
            ' Every existing row is removed before any insert runs. If an insert later throws,
            ' this method does not restore the deleted rows.
            Call objSB.RunStatement(strSQL, 0, intRecordsAffected)

            ' The table is opened for writing only so that AddNew can append rows. After the
            ' delete, this selection holds no rows.
            strSQL = " SELECT * " _
                    & " FROM SYSTEM_SoftwareOptions "

            objRS = objSB.OpenWriteRecordset(strSQL)
            ' Rows are added in the order the list enumerates its Values, one row per option
            ' created in Clear.
            For Each objOption In m_objOptionsByID.Values()
                Call objRS.AddNew()
                ' SystemType is stored as-is. The reader turns IDs back with SafeByte and the
                ' single-value writer builds its WHERE clause with CByte, so IDs are expected to
                ' fit in 0 to 255.
                objRS.Fields("SoftwareOptionID").Value = objOption.SystemType
                ' A Nothing value is saved as "", which ReadFromDatabase reads back as "". Nothing
                ' and "" therefore cannot be told apart after a round trip.
                objRS.Fields("Value").Value = SafeString(objOption.Value, "")
                Call objRS.Update()

                objOption = Nothing
            Next

        Catch ex As Exception
            ' The rethrow skips the Updated event below. The Finally block still closes the
            ' recordset and the connection first.
            Throw

        Finally
            If Not objRS Is Nothing Then Call objRS.Close()
            objRS = Nothing
            If Not objSB Is Nothing Then Call objSB.CloseConnection()
            objSB = Nothing

        End Try

        ' This line is reached only when the delete and every insert completed without throwing.
        RaiseEvent Updated(Me, New EventArgs())

    End Sub

    ''' <summary>
    ''' Sets one option in memory and replaces only its row. The database is not touched if the
    ''' option is unknown or the value is unchanged, but Updated is still raised.
    ''' </summary>
    Public Sub WriteToDatabaseSingleString(intOption As SoftwareOptionEnum, strValue As String)
        Dim objSB As SoftwareDatabase = Nothing
        Dim objRS As ADODB.Recordset = Nothing
        Dim strSQL As String

        Dim objOption As SoftwareOption
        Dim intRecordsAffected As Integer

        Try
            ' The option is looked up through the indexer, so an ID not created in Clear gives
            ' Nothing and skips both the memory update and the database.
            objOption = Me(intOption)
            If Not objOption Is Nothing Then
                ' This comparison is case-sensitive, so a change that only alters letter case is
                ' applied and saved. Nothing and "" compare equal.
                If StrComp(objOption.Value, strValue, CompareMethod.Binary) <> 0 Then
                    ' Memory is updated before the database write, so it keeps the new value even
                    ' if the write fails.
                    objOption.Value = strValue

                    ' The connection is opened only after a real change has been found. An
                    ' unchanged value costs no database call.
                    objSB = SoftwareDatabase.Singleton
                    Call objSB.OpenConnection()

                    ' The ID is joined into the SQL as decimal digits; for example, an ID of 12
                    ' gives "WHERE SYSTEM_SoftwareOptions.SoftwareOptionID = 12". CByte throws for
                    ' an ID above 255, and the empty Catch below absorbs that error, leaving the
                    ' new value in memory only.
                    strSQL = " DELETE * " _
                              & " FROM SYSTEM_SoftwareOptions" _
                              & " WHERE SYSTEM_SoftwareOptions.SoftwareOptionID = " & CByte(objOption.SystemType)

                    ' Deleting first keeps a single row for this ID.
                    Call objSB.RunStatement(strSQL, 0, intRecordsAffected)

                    ' After the delete this selection is empty. It is opened so that AddNew
                    ' inserts the single replacement row for this ID.
                    strSQL = " SELECT * " _
                            & " FROM SYSTEM_SoftwareOptions" _
                            & " WHERE SYSTEM_SoftwareOptions.SoftwareOptionID = " & CByte(objOption.SystemType)


                    objRS = objSB.OpenWriteRecordset(strSQL)
                    ' Only this option's row is written. Other options changed in memory through
                    ' property setters stay unsaved until WriteToDatabase runs.
                    Call objRS.AddNew()
                    objRS.Fields("SoftwareOptionID").Value = objOption.SystemType
                    ' The value just assigned in memory is written. A Nothing strValue is saved as
                    ' "".
                    objRS.Fields("Value").Value = SafeString(objOption.Value, "")
                    Call objRS.Update()
                End If
            End If


        Catch ex As Exception

        Finally
            ' Cleanup runs on every path. When the option was unknown or unchanged, objRS and
            ' objSB are still Nothing and nothing is closed.
            If Not objRS Is Nothing Then Call objRS.Close()
            objRS = Nothing
            If Not objSB Is Nothing Then Call objSB.CloseConnection()
            objSB = Nothing

        End Try

        ' Raised whether the row was written, skipped, or failed with an absorbed error.
        RaiseEvent Updated(Me, New EventArgs())

    End Sub

    Public Sub WriteToDatabaseSingleBoolean(intOption As SoftwareOptionEnum, bolValue As Boolean)
        ' The Boolean is converted with the same SQLBoolean used by SetOptionValueBoolean, so the
        ' saved text matches what the Boolean property setters store.
        Call WriteToDatabaseSingleString(intOption, SQLBoolean(bolValue))

    End Sub

    Public Sub WriteToDatabaseSingleInt32(intOption As SoftwareOptionEnum, intValue As Integer)
        ' The Integer is formatted with SQLLong, the same helper SetOptionValueInt32 uses, so the
        ' text agrees with the Integer property setters.
        Call WriteToDatabaseSingleString(intOption, SQLLong(intValue))

    End Sub

    Public Sub WriteToDatabaseSingleDouble(intOption As SoftwareOptionEnum, dblValue As Double)
        ' CStr formats by the current culture, while SetOptionValueDouble uses SQLDouble. Because
        ' the change check compares text, the two forms of one number decide separately whether a
        ' write happens.
        Call WriteToDatabaseSingleString(intOption, CStr(dblValue))

    End Sub

    Private Sub CreateOption(intSystemType As SoftwareOptionEnum)
        Dim objOption As SoftwareOption

        ' A fresh SoftwareOption supplies the starting Value and DefaultValue that the getters and
        ' GetDefaultOptionValue later return.
        objOption = New SoftwareOption(intSystemType)
        ' The key is taken from the new option's SystemType, which is the same value
        ' WriteToDatabase saves as the row ID.
        Call m_objOptionsByID.SafeAdd(objOption.SystemType, objOption)

    End Sub

    ''' <summary>
    ''' Unknown IDs are ignored without error.
    ''' </summary>
    Private Sub SetOptionValueString(intSystemType As SoftwareOptionEnum, strValue As String)


        Dim objOption As SoftwareOption

        objOption = Me(intSystemType)
        ' Only memory changes here. No database call is made and Updated is not raised, so callers
        ' must save and notify through the public write methods.
        If Not objOption Is Nothing Then objOption.Value = strValue

    End Sub


    Private Sub SetOptionValueBoolean(intSystemType As SoftwareOptionEnum, bolValue As Boolean)
        ' Booleans are kept as SQLBoolean text. GetOptionValueBoolean parses that text back with
        ' SafeBoolean.
        Call SetOptionValueString(intSystemType, SQLBoolean(bolValue))

    End Sub

    Private Sub SetOptionValueInt32(intSystemType As SoftwareOptionEnum, intValue As Integer)
        ' Integers are kept as SQLLong text. Both GetOptionValueInt32 and GetOptionValueByte read
        ' it back.
        Call SetOptionValueString(intSystemType, SQLLong(intValue))

    End Sub

    Private Sub SetOptionValueDouble(intSystemType As SoftwareOptionEnum, dblValue As Double)
        ' Doubles are kept as SQLDouble text, which GetOptionValueDouble parses back with
        ' SafeDouble.
        Call SetOptionValueString(intSystemType, SQLDouble(dblValue))

    End Sub


    ''' <summary>
    ''' An unknown ID gives "", which the typed getters then parse with their own defaults.
    ''' </summary>
    Private Function GetOptionValueString(intSystemType As SoftwareOptionEnum) As String
        Dim objOption As SoftwareOption

        ' Both branches assign the return value, so the function never returns without one.
        objOption = Me(intSystemType)
        If Not objOption Is Nothing Then
            GetOptionValueString = objOption.Value

        Else
            ' "" is the same text a null database Value turns into, so the typed getters treat an
            ' unknown ID like an empty stored value.
            GetOptionValueString = ""

        End If

    End Function

    Private Function GetOptionValueBoolean(intSystemType As SoftwareOptionEnum) As Boolean
        ' False is the fallback, so an unknown ID, "" or text SafeBoolean cannot parse all read as
        ' False.
        GetOptionValueBoolean = SafeBoolean(GetOptionValueString(intSystemType), False)

    End Function

    Private Function GetOptionValueByte(intSystemType As SoftwareOptionEnum, Optional intDefault As Byte = 0) As Byte
        ' intDefault is passed to SafeByte as the fallback, which lets each caller choose its own
        ' value for an unset option.
        GetOptionValueByte = SafeByte(GetOptionValueString(intSystemType), intDefault)

    End Function


    Private Function GetOptionValueInt32(intSystemType As SoftwareOptionEnum, Optional intDefault As Integer = 0) As Integer
        ' The fallback is 0 unless the caller passes another value.
        GetOptionValueInt32 = SafeInt32(GetOptionValueString(intSystemType), intDefault)

    End Function

    Private Function GetOptionValueDouble(intSystemType As SoftwareOptionEnum) As Double
        ' 0 is the fallback here, with no way for a caller to override it.
        GetOptionValueDouble = SafeDouble(GetOptionValueString(intSystemType), 0)

    End Function


    ''' <summary>
    ''' Returns the option's DefaultValue, not its current value.
    ''' </summary>
    Private Function GetDefaultOptionValue(intSystemType As SoftwareOptionEnum) As String
        Dim objOption As SoftwareOption

        objOption = Me(intSystemType)
        ' DefaultValue is read from the same option object that holds the current Value, so it is
        ' available only for IDs created in Clear.
        If Not objOption Is Nothing Then
            GetDefaultOptionValue = objOption.DefaultValue

        Else
            GetDefaultOptionValue = ""

        End If

    End Function

    Private Function GetDefaultOptionValueDouble(intSystemType As SoftwareOptionEnum) As Double
        ' This parses the default text the same way GetOptionValueDouble parses the current text.
        ' For example, a default of "" gives 0.
        GetDefaultOptionValueDouble = SafeDouble(GetDefaultOptionValue(intSystemType), 0)

    End Function

    Public Property AutoHideWorkbooksMethod As AutoHideWorkbooksMethod
        Get
            ' The stored text is handed to the type's string constructor. The setter stores
            ' ToDBString, so that constructor must accept whatever ToDBString produces.
            Return New AutoHideWorkbooksMethod(GetOptionValueString(SoftwareOptionEnum.AutoHideWorkbooksMethod))

        End Get

        Set(value As AutoHideWorkbooksMethod)
            ' Only memory changes. The new text reaches the database on the next WriteToDatabase
            ' call.
            SetOptionValueString(SoftwareOptionEnum.AutoHideWorkbooksMethod, value.ToDBString)

        End Set

    End Property

    Public Property AutoSaveWorkbooksOnCloseMethod As AutoSaveWorkbooksOnCloseMethod
        Get
            ' The same string round trip as AutoHideWorkbooksMethod applies: ToDBString on write,
            ' string constructor on read.
            Return New AutoSaveWorkbooksOnCloseMethod(GetOptionValueString(SoftwareOptionEnum.AutoSaveWorkbooksOnCloseMethod))

        End Get

        Set(value As AutoSaveWorkbooksOnCloseMethod)
            SetOptionValueString(SoftwareOptionEnum.AutoSaveWorkbooksOnCloseMethod, value.ToDBString)

        End Set

    End Property

    Public Property BackupWorkbookCount As Integer
        Get
            ' Returns 0 when the option holds "" or text that SafeInt32 cannot parse.
            Return GetOptionValueInt32(SoftwareOptionEnum.BackupWorkbookCount)

        End Get
        Set(value As Integer)
            SetOptionValueInt32(SoftwareOptionEnum.BackupWorkbookCount, value)

        End Set

    End Property

    Public Property BackupWorkbookFolder As String
        Get
            ' The raw stored text is returned unparsed, so an unset option reads as "" or whatever
            ' Value the constructed option holds.
            Return GetOptionValueString(SoftwareOptionEnum.BackupWorkbookFolder)

        End Get

        Set(value As String)
            SetOptionValueString(SoftwareOptionEnum.BackupWorkbookFolder, value)

        End Set

    End Property


    Public Property BudgetImportReviewMethod As YesNoPromptMethod
        Get
            ' This statement covers the whole getter, so any error inside it is ignored rather
            ' than raised to the caller.
            On Error Resume Next
            ' Stored as a number and read back as a byte, defaulting to 0. On Error Resume Next
            ' makes the getter return Nothing if construction fails.
            BudgetImportReviewMethod = New YesNoPromptMethod(GetOptionValueByte(SoftwareOptionEnum.BudgetImportReviewMethod, 0))

        End Get

        Set(value As YesNoPromptMethod)
            ' Saves the numeric Value. The EnableAutoBackup* properties of the same type instead
            ' save ToString and rebuild from that string, so the two forms must not be mixed.
            SetOptionValueInt32(SoftwareOptionEnum.BudgetImportReviewMethod, value.Value)

        End Set

    End Property

    Public Property DefaultColumnWidth As Double
        Get
            ' Returns 0 when the stored text is missing or not a number.
            Return GetOptionValueDouble(SoftwareOptionEnum.DefaultColumnWidth)

        End Get
        Set(value As Double)
            ' Stored as SQLDouble text, which differs from the CStr form that
            ' WriteToDatabaseSingleDouble writes.
            SetOptionValueDouble(SoftwareOptionEnum.DefaultColumnWidth, value)

        End Set

    End Property

    ''' <summary>
    ''' Parses the option's default rather than the stored value, giving the width to restore.
    ''' </summary>
    Public ReadOnly Property DefaultDefaultColumnWidth As Double
        Get
            ' The value is computed afresh from DefaultValue on each read and is not affected by
            ' the DefaultColumnWidth setter.
            Return GetDefaultOptionValueDouble(SoftwareOptionEnum.DefaultColumnWidth)

        End Get

    End Property

    Public Property DefaultRowHeight As Double
        Get
            ' Returns 0 when the stored text is missing or not a number.
            Return GetOptionValueDouble(SoftwareOptionEnum.DefaultRowHeight)

        End Get
        Set(value As Double)
            SetOptionValueDouble(SoftwareOptionEnum.DefaultRowHeight, value)

        End Set

    End Property

    Public ReadOnly Property DefaultDefaultRowHeight As Double
        Get
            ' Parses the option's DefaultValue, giving the height to restore rather than the
            ' current one.
            Return GetDefaultOptionValueDouble(SoftwareOptionEnum.DefaultRowHeight)

        End Get

    End Property

    Public Property EnableAutoBackupOnExit As YesNoPromptMethod
        Get
            ' Each read builds a new YesNoPromptMethod from the stored text, so changing the
            ' returned object does not change the option.
            Return New YesNoPromptMethod(GetOptionValueString(SoftwareOptionEnum.EnableAutoBackupOnExit))

        End Get

        Set(value As YesNoPromptMethod)
            ' Round-trips through ToString and the string constructor of YesNoPromptMethod, so the
            ' two must stay compatible.
            SetOptionValueString(SoftwareOptionEnum.EnableAutoBackupOnExit, value.ToString)

        End Set

    End Property

    Public Property EnableAutoBackupOnSettings As YesNoPromptMethod
        Get
            ' The same ToString and string-constructor round trip as EnableAutoBackupOnExit
            ' applies.
            Return New YesNoPromptMethod(GetOptionValueString(SoftwareOptionEnum.EnableAutoBackupOnSettings))

        End Get

        Set(value As YesNoPromptMethod)
            SetOptionValueString(SoftwareOptionEnum.EnableAutoBackupOnSettings, value.ToString)

        End Set

    End Property


    Public Property EnableAutoBackupWorkbooks As YesNoPromptMethod
        Get
            ' The same ToString and string-constructor round trip as EnableAutoBackupOnExit
            ' applies.
            Return New YesNoPromptMethod(GetOptionValueString(SoftwareOptionEnum.EnableAutoBackupWorkbooks))

        End Get

        Set(value As YesNoPromptMethod)
            SetOptionValueString(SoftwareOptionEnum.EnableAutoBackupWorkbooks, value.ToString)

        End Set

    End Property

    Public Property EnableAutoCalculation As Boolean
        Get
            ' Reads False for an unset or unparseable value.
            Return GetOptionValueBoolean(SoftwareOptionEnum.EnableAutoCalculation)

        End Get

        Set(value As Boolean)
            SetOptionValueBoolean(SoftwareOptionEnum.EnableAutoCalculation, value)

        End Set

    End Property

    Public Property EnableAutoCalculationBeforeSave As Boolean
        Get
            Return GetOptionValueBoolean(SoftwareOptionEnum.EnableAutoCalculationBeforeSave)

        End Get

        Set(value As Boolean)
            SetOptionValueBoolean(SoftwareOptionEnum.EnableAutoCalculationBeforeSave, value)

        End Set

    End Property

    Public Property EnableAutoExpand As Boolean
        Get
            Return GetOptionValueBoolean(SoftwareOptionEnum.EnableAutoExpand)

        End Get

        Set(value As Boolean)
            SetOptionValueBoolean(SoftwareOptionEnum.EnableAutoExpand, value)

        End Set

    End Property

    Public Property EnableAutoRecover As Boolean
        Get
            Return GetOptionValueBoolean(SoftwareOptionEnum.EnableAutoRecover)

        End Get

        Set(value As Boolean)
            SetOptionValueBoolean(SoftwareOptionEnum.EnableAutoRecover, value)

        End Set

    End Property

    Public Property GetDataProcessFolderType As GetDataProcessFolderType
        Get
            ' Passes 1 as the fallback, where BudgetImportReviewMethod passes 0.
            Return New GetDataProcessFolderType(GetOptionValueByte(SoftwareOptionEnum.GetDataProcessFolderType, 1))

        End Get

        Set(value As GetDataProcessFolderType)
            ' The value is written as Int32 text but read back as a Byte in the getter, where 1 is
            ' the fallback.
            SetOptionValueInt32(SoftwareOptionEnum.GetDataProcessFolderType, value.value)

        End Set

    End Property

    Public Property GetDataProcessManualFolder As String
        Get
            ' Returned as stored text with no path checks.
            Return GetOptionValueString(SoftwareOptionEnum.GetDataProcessManualFolder)

        End Get

        Set(value As String)
            SetOptionValueString(SoftwareOptionEnum.GetDataProcessManualFolder, value)

        End Set

    End Property

    Public Property GetDataOnOpen As Boolean
        Get
            Return GetOptionValueBoolean(SoftwareOptionEnum.GetDataOnOpen)

        End Get
        Set(value As Boolean)
            SetOptionValueBoolean(SoftwareOptionEnum.GetDataOnOpen, value)

        End Set

    End Property


    Public Property HideGetDataFormOnFinish As Boolean
        Get
            Return GetOptionValueBoolean(SoftwareOptionEnum.HideGetDataFormOnFinish)

        End Get

        Set(value As Boolean)
            SetOptionValueBoolean(SoftwareOptionEnum.HideGetDataFormOnFinish, value)

        End Set

    End Property

    ''' <summary>
    ''' The setting is in megabytes. For example, 4 gives 4 * 1024 * 1024 = 4,194,304 bytes. Values
    ''' above 2047 overflow Integer and throw.
    ''' </summary>
    Public ReadOnly Property GALTAREXBufferSizeInBytes As Integer
        Get
            ' This reads the GALTAREXBufferSize property on each call, so a change made through
            ' its setter shows here at once. A setting of 0 or an unparseable value gives 0 bytes.
            Return GALTAREXBufferSize * 1024 * 1024

        End Get

    End Property

    Public Property GALTAREXBufferSize As Integer
        Get
            ' Returns 0 when unset, which makes GALTAREXBufferSizeInBytes 0 as well.
            Return GetOptionValueInt32(SoftwareOptionEnum.GALTAREXBufferSize)

        End Get
        Set(value As Integer)
            SetOptionValueInt32(SoftwareOptionEnum.GALTAREXBufferSize, value)

        End Set

    End Property


    Public Property GALTAREXRecordsPerPage As Integer
        Get
            Return GetOptionValueInt32(SoftwareOptionEnum.GALTAREXRecordsPerPage)

        End Get
        Set(value As Integer)
            SetOptionValueInt32(SoftwareOptionEnum.GALTAREXRecordsPerPage, value)

        End Set

    End Property

    ''' <summary>
    ''' The setting is in seconds. For example, 30 gives 30,000 ms. Values above 2,147,483 overflow
    ''' Integer and throw.
    ''' </summary>
    Public ReadOnly Property GALTAREXTimeoutLengthInMilliseconds As Integer
        Get
            ' This reads the option directly rather than through GALTAREXTimeoutLength, but both
            ' use the same stored text and the same fallback of 0.
            Return GetOptionValueInt32(SoftwareOptionEnum.GALTAREXTimeoutLength) * 1000

        End Get
    End Property

    Public Property GALTAREXTimeoutLength As Integer
        Get
            ' The value is held in seconds. GALTAREXTimeoutLengthInMilliseconds converts it for
            ' callers that need milliseconds.
            Return GetOptionValueInt32(SoftwareOptionEnum.GALTAREXTimeoutLength)

        End Get
        Set(value As Integer)
            SetOptionValueInt32(SoftwareOptionEnum.GALTAREXTimeoutLength, value)

        End Set

    End Property


    Public Property GALTAREXTimeoutRetryCount As Integer
        Get
            ' Returns 0 when unset or unparseable.
            Return GetOptionValueInt32(SoftwareOptionEnum.GALTAREXTimeoutRetryCount)

        End Get
        Set(value As Integer)
            SetOptionValueInt32(SoftwareOptionEnum.GALTAREXTimeoutRetryCount, value)

        End Set

    End Property


    Public Property OpenWorkbooksAsReadOnly As Boolean
        Get
            Return GetOptionValueBoolean(SoftwareOptionEnum.OpenWorkbooksAsReadOnly)

        End Get

        Set(value As Boolean)
            SetOptionValueBoolean(SoftwareOptionEnum.OpenWorkbooksAsReadOnly, value)

        End Set

    End Property

    Public Property PromptOptimizeReportsOnRefresh As Boolean
        Get
            Return GetOptionValueBoolean(SoftwareOptionEnum.PromptOptimizeReportsOnRefresh)

        End Get
        Set(value As Boolean)
            SetOptionValueBoolean(SoftwareOptionEnum.PromptOptimizeReportsOnRefresh, value)

        End Set

    End Property


    Public Property RefreshOnEnter As Boolean
        Get
            Return GetOptionValueBoolean(SoftwareOptionEnum.RefreshOnEnter)

        End Get
        Set(value As Boolean)
            SetOptionValueBoolean(SoftwareOptionEnum.RefreshOnEnter, value)

        End Set

    End Property

    Public Property RefreshOnSelection As Boolean
        Get
            Return GetOptionValueBoolean(SoftwareOptionEnum.RefreshOnSelection)

        End Get
        Set(value As Boolean)
            SetOptionValueBoolean(SoftwareOptionEnum.RefreshOnSelection, value)

        End Set

    End Property

    Public Property ShowExcelFullScreen As Boolean
        Get
            Return GetOptionValueBoolean(SoftwareOptionEnum.ShowExcelFullScreen)

        End Get

        Set(value As Boolean)
            SetOptionValueBoolean(SoftwareOptionEnum.ShowExcelFullScreen, value)

        End Set

    End Property

    Public Property ShowExcelHeaders As Boolean
        Get
            Return GetOptionValueBoolean(SoftwareOptionEnum.ShowExcelHeaders)

        End Get

        Set(value As Boolean)
            SetOptionValueBoolean(SoftwareOptionEnum.ShowExcelHeaders, value)

        End Set

    End Property

    Public Property ShowExcelGridLines As Boolean
        Get
            Return GetOptionValueBoolean(SoftwareOptionEnum.ShowExcelGridLines)

        End Get

        Set(value As Boolean)
            SetOptionValueBoolean(SoftwareOptionEnum.ShowExcelGridLines, value)

        End Set

    End Property

    Public Property ShowExcelOutlines As Boolean
        Get
            Return GetOptionValueBoolean(SoftwareOptionEnum.ShowExcelOutlines)

        End Get

        Set(value As Boolean)
            SetOptionValueBoolean(SoftwareOptionEnum.ShowExcelOutlines, value)

        End Set

    End Property


    ''' <summary>
    ''' Although the name reads like a flag, this option is held and returned as raw text, not
    ''' parsed as a Boolean.
    ''' </summary>
    Public Property ShowMYOBExportLogs As String
        Get
            Return GetOptionValueString(SoftwareOptionEnum.ShowMYOBExportLogs)

        End Get

        Set(value As String)
            SetOptionValueString(SoftwareOptionEnum.ShowMYOBExportLogs, value)

        End Set

    End Property

    Public Property ShowStandardToolbar As Boolean
        Get
            Return GetOptionValueBoolean(SoftwareOptionEnum.ShowStandardToolbar)

        End Get

        Set(value As Boolean)
            SetOptionValueBoolean(SoftwareOptionEnum.ShowStandardToolbar, value)

        End Set

    End Property

    Public Property StartupWorkbook As String
        Get
            ' Returned as raw stored text, so "" means no value has been set or loaded.
            Return GetOptionValueString(SoftwareOptionEnum.StartupWorkbook)

        End Get

        Set(value As String)
            SetOptionValueString(SoftwareOptionEnum.StartupWorkbook, value)

        End Set

    End Property


    Public Property StartupWorksheet As String
        Get
            ' Returned as raw stored text, independent of StartupWorkbook.
            Return GetOptionValueString(SoftwareOptionEnum.StartupWorksheet)

        End Get

        Set(value As String)
            SetOptionValueString(SoftwareOptionEnum.StartupWorksheet, value)

        End Set

    End Property


    Public Property SynchronizeFilters As Boolean
        Get
            Return GetOptionValueBoolean(SoftwareOptionEnum.SynchronizeFilters)

        End Get
        Set(value As Boolean)
            SetOptionValueBoolean(SoftwareOptionEnum.SynchronizeFilters, value)

        End Set

    End Property

    Public Property WorkbookClearOnUpdateMethod As WorkbookClearOnUpdateMethod
        Get
            ' The same string round trip applies: ToDBString on write, string constructor on read.
            Return New WorkbookClearOnUpdateMethod(GetOptionValueString(SoftwareOptionEnum.WorkbookClearOnUpdateMethod))

        End Get

        Set(value As WorkbookClearOnUpdateMethod)
            SetOptionValueString(SoftwareOptionEnum.WorkbookClearOnUpdateMethod, value.ToDBString)

        End Set

    End Property

    Public Property WorksheetCloseMethod As WorksheetCloseMethod
        Get
            ' The same string round trip applies: ToDBString on write, string constructor on read.
            Return New WorksheetCloseMethod(GetOptionValueString(SoftwareOptionEnum.WorksheetCloseMethod))

        End Get

        Set(value As WorksheetCloseMethod)
            SetOptionValueString(SoftwareOptionEnum.WorksheetCloseMethod, value.ToDBString)

        End Set

    End Property

    Public Property XeroConsumerKey As String
        Get
            ' Kept in memory as plain text and written unchanged by WriteToDatabase.
            Return GetOptionValueString(SoftwareOptionEnum.XeroConsumerKey)

        End Get

        Set(value As String)
            SetOptionValueString(SoftwareOptionEnum.XeroConsumerKey, value)

        End Set

    End Property

    Public Property XeroConsumerSecret As String
        Get
            ' Kept in memory as plain text and written unchanged by WriteToDatabase.
            Return GetOptionValueString(SoftwareOptionEnum.XeroConsumerSecret)

        End Get

        Set(value As String)
            SetOptionValueString(SoftwareOptionEnum.XeroConsumerSecret, value)

        End Set

    End Property


    Public Property XeroRefreshDataLength As Integer
        Get
            ' Passing 0 here gives the same result as leaving the optional default out.
            Return GetOptionValueInt32(SoftwareOptionEnum.XeroRefreshDataLength, 0)

        End Get
        Set(value As Integer)
            SetOptionValueInt32(SoftwareOptionEnum.XeroRefreshDataLength, value)

        End Set

    End Property


End Class
