' Keeps an in-memory catalogue of table definitions read from the SYSTEM_Tables configuration
' table, indexed both by lowercased name and by TableID, and writes changes to those definitions
' back. Populate loads every table row, attaches INI-based write settings where the table type
' calls for them, indexes each table, and only then resolves the dependency, conversion,
' uniqueness and deprecated-name rows by TableID. SaveTable writes the main row first and then
' rewrites each child table by deleting and reinserting its rows, while RemoveTable deletes child
' rows before the main row. Each public database method opens the ConfigDatabase singleton
' connection and closes it again before returning. Option Compare Text makes the string
' comparisons in this file case-insensitive.
Option Compare Text

Public Class Tables
    Implements IEnumerable

    ''' <summary>
    ''' Table-name prefix constants for callers; each value ends with an underscore.
    ''' </summary>
    Public Const TABLE_PREFIX_ACCOUNTING_ADDONS_BUDGETLINK As String = "BUDGETLINK_"
    Public Const TABLE_PREFIX_ACCOUNTING_ADDONS_STANDARD As String = "STANDARD_"
    Public Const TABLE_PREFIX_ACCOUNTING_ADDONS_SYSTEM As String = "SYSTEM_"
    Public Const TABLE_PREFIX_MYOB_EXO As String = "EXO_"
    Public Const TABLE_PREFIX_MYOB As String = "MYOB_"
    Public Const TABLE_PREFIX_GALTAREX As String = "GALTAREX_"
    Public Const TABLE_PREFIX_GALTAREX_IMPORT As String = "MYOXIMPORT_"
    Public Const TABLE_PREFIX_MYOB_MAC As String = "MAC_"
    Public Const TABLE_PREFIX_LINKED As String = "LINKED_"
    Public Const TABLE_PREFIX_TEMP As String = "TEMP_"
    Public Const TABLE_PREFIX_QUICKBOOKS As String = "QUICKBOOKS_"
    Public Const TABLE_PREFIX_XERO As String = "XERO_"

    ''' <summary>
    ''' Two indexes over the same Table objects: one keyed by lowercased TableName, one by TableID.
    ''' Clear, AddTable and RemoveTable change both together, so Count can be read from either.
    ''' </summary>
    Private m_objTablesByName As Core.SafeSortedList(Of String, Table)
    Private m_objTablesByID As Core.SafeSortedList(Of Int32, Table)

    ''' <summary>
    ''' Calling Clear here creates both lists, so lookups and Count work before Populate has run.
    ''' </summary>
    Public Sub New()
        Clear()
    End Sub

    ''' <summary>
    ''' Counts the name index; AddTable and RemoveTable keep it the same size as the ID index.
    ''' </summary>
    ReadOnly Property Count() As Int32
        Get
            Return m_objTablesByName.Count
        End Get
    End Property

    ''' <summary>
    ''' Lowercases the key to match how AddTable stores names, so lookup ignores case: a table saved
    ''' as "Customers" is keyed "customers" and ItemByName("CUSTOMERS") finds it.
    ''' </summary>
    Default ReadOnly Property ItemByName(ByVal strName As String) As Table
        Get
            Return m_objTablesByName.SafeItem(strName.ToLower)
        End Get
    End Property

    ''' <summary>
    ''' Looks up by position in the name index, not in the ID index.
    ''' </summary>
    Public ReadOnly Property ItemByPosition(ByVal Index As Int32) As Table
        Get
            Return m_objTablesByName.SafeItemByIndex(Index)
        End Get
    End Property

    ''' <summary>
    ''' ID lookup used by the Populate helpers to turn the foreign keys in child rows into Table
    ''' objects.
    ''' </summary>
    Public ReadOnly Property ItemByID(ByVal ID As Int32) As Table
        Get
            Return m_objTablesByID.SafeItem(ID)
        End Get
    End Property

    ''' <summary>
    ''' Lowercases the name in the same way as ItemByName, so the check ignores case.
    ''' </summary>
    Public ReadOnly Property [Exists](ByVal strName As String) As Boolean
        Get
            Return m_objTablesByName.ContainsKey(strName.ToLower)
        End Get
    End Property

    ''' <summary>
    ''' Replaces both lists with new instances instead of emptying the existing ones.
    ''' </summary>
    Public Sub Clear()
        m_objTablesByName = New Core.SafeSortedList(Of String, Table)
        m_objTablesByID = New Core.SafeSortedList(Of Int32, Table)
    End Sub

    ''' <summary>
    ''' Reloads the whole catalogue from the configuration database, reporting progress through
    ''' objEvents when one is given. If any step raises an error, the catalogue is left empty, and
    ''' the success flag passed to the final progress event is False.
    ''' </summary>
    Public Sub Populate(Optional ByVal objEvents As Core.ScrollingProgressEvents = Nothing)

        Dim objConfigDatabase As ConfigDatabase = Nothing
        Dim objRecordset As ADODB.Recordset = Nothing
        Dim blnSuccess As Boolean = False

        Try

            If (objEvents IsNot Nothing) Then objEvents.AddProgressTextEvent.FireEvent("Retrieving tables list ... ")

            objConfigDatabase = ConfigDatabase.Singleton
            With objConfigDatabase
                .OpenConnection()
            End With
            ' Clearing after the connection opens makes a second Populate replace the earlier
            ' contents instead of adding to them.
            Clear()

            Dim strSQLCode As String
            Dim objTable As Table

            ' Reads every column of every table row; ordering by TableName fixes the order in
            ' which AddTable is called.
            strSQLCode = " SELECT ALL * " & _
                        " FROM SYSTEM_Tables " & _
                        " ORDER BY TableName "
            objRecordset = objConfigDatabase.OpenReadOnlyRecordset(strSQLCode)

            While objRecordset.EOF = False

                objTable = New Table
                ' SafeInt32 and SafeString stand in 0 or "" for values they cannot convert, so a
                ' null column becomes 0 or an empty string.
                objTable.TableID = Core.ValidationWrapper.SafeInt32(objRecordset.Fields("TableID").Value, 0)
                objTable.TableName = Core.ValidationWrapper.SafeString(objRecordset.Fields("TableName").Value, "")

                objTable.IDFieldName = Core.ValidationWrapper.SafeString(objRecordset.Fields("IDFieldName").Value, "")
                objTable.DateFieldName = Core.ValidationWrapper.SafeString(objRecordset.Fields("DateFieldName").Value, "")
                objTable.QueryPrefix = Core.ValidationWrapper.SafeString(objRecordset.Fields("QueryPrefix").Value, "")
                objTable.SystemDataWarehouseName = Core.ValidationWrapper.SafeString(objRecordset.Fields("SystemDataWarehouseName").Value, "")
                objTable.ConversionQueryPrefix = Core.ValidationWrapper.SafeString(objRecordset.Fields("ConversionQueryPrefix").Value, "")

                objTable.XeroScope10a = Core.ValidationWrapper.SafeString(objRecordset.Fields("XeroScope10a").Value, "")
                objTable.XeroScope20 = Core.ValidationWrapper.SafeString(objRecordset.Fields("XeroScope20").Value, "")
                objTable.XeroProvideProgrammaticID = Core.ValidationWrapper.SafeString(objRecordset.Fields("XeroProvideProgrammaticID").Value, "")
                objTable.XeroProvideXmlName = Core.ValidationWrapper.SafeString(objRecordset.Fields("XeroProvideXmlName").Value, "")
                objTable.XeroConsumeProgrammaticID = Core.ValidationWrapper.SafeString(objRecordset.Fields("XeroConsumeProgrammaticID").Value, "")
                objTable.XeroConsumeXmlName = Core.ValidationWrapper.SafeString(objRecordset.Fields("XeroConsumeXmlName").Value, "")

                ' A ParentTableID of 0 means no parent; SaveTable writes Nothing for 0, so the two
                ' directions agree.
                objTable.ParentTableID = Core.ValidationWrapper.SafeInt32(objRecordset.Fields("ParentTableID").Value, 0)

                ' The stored integer is cast to TableTypeEnum; a missing TableType reads as 0
                ' before the cast.
                objTable.TableType.Value = CType(Core.ValidationWrapper.SafeInt32( _
                    objRecordset.Fields("TableType").Value, 0), TableTypeEnum)

                ' The INI-based write settings are read for each row before the table is
                ' indexed. This is done only for tables that are both GALTAREX and write tables.
                If True = (objTable.IsGALTAREXTable And objTable.IsWriteTable) Then PopulateWriteGALTAREXSettings(objTable)

                ' Indexing each table here means the ID lookups in the helpers below can find
                ' every row that was read.
                AddTable(objTable)

                objRecordset.MoveNext()
            End While

            ' These helpers must run after the loop because they resolve TableID and SourceTableID
            ' with ItemByID, which only finds tables already added. Errors inside them are handled
            ' within each helper, so they do not reach the Catch below.
            PopulateDependantTables(objConfigDatabase)
            PopulateConversionDependencies(objConfigDatabase)
            PopulateUniquenessFields(objConfigDatabase)
            PopulateDeprecatedNames(objConfigDatabase)

            ' Reached only when the loop and all four helpers returned without raising.
            blnSuccess = True

        Catch objException As Exception
            ' Clearing on failure leaves an empty catalogue rather than one holding only the rows
            ' read before the error.
            Clear()
        Finally

            ' Runs on both success and failure: closes the recordset, then the connection, then
            ' reports the outcome.
            If (objRecordset IsNot Nothing) Then objRecordset.Close()
            objRecordset = Nothing

            If (objConfigDatabase IsNot Nothing) Then objConfigDatabase.CloseConnection()
            objConfigDatabase = Nothing

            If (objEvents IsNot Nothing) Then objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(blnSuccess)

        End Try

    End Sub

    ''' <summary>
    ''' Adds each SYSTEM_TableDependencies row to the data dependencies of the table named by
    ''' TableID, pointing at the table named by SourceTableID. A row is skipped when either ID does
    ''' not resolve. An error jumps to L_ErrorExit, which only closes the recordset, so the rows
    ''' read so far stay applied.
    ''' </summary>
    Private Sub PopulateDependantTables(ByVal objConfigDatabase As ConfigDatabase)

        On Error GoTo L_ErrorExit

        Dim strSQLCode As String
        Dim objRecordset As ADODB.Recordset
        Dim objTable As Table
        Dim objSourceTable As Table

        strSQLCode = " SELECT ALL * " & _
                    " FROM SYSTEM_TableDependencies "
        objRecordset = objConfigDatabase.OpenReadOnlyRecordset(strSQLCode)

        While objRecordset.EOF = False

            ' Errors from the ID lookups are ignored, so a bad row does not end the loop.
            On Error Resume Next

            objTable = ItemByID(Core.ValidationWrapper.SafeInt32(objRecordset.Fields("TableID").Value, 0))
            objSourceTable = ItemByID(Core.ValidationWrapper.SafeInt32(objRecordset.Fields("SourceTableID").Value, 0))

            On Error GoTo L_ErrorExit

            ' Links only when both ends were found; a dependency on a table not in the catalogue
            ' is dropped.
            If (objTable IsNot Nothing) And (objSourceTable IsNot Nothing) Then
                objTable.GetDataDependencies.AddTable(objSourceTable)
            End If

            ' The variables are reset for each row because, under Resume Next, a lookup that
            ' raises leaves the variable unchanged. Without the reset, the previous row's Table
            ' would be reused.
            objTable = Nothing
            objSourceTable = Nothing

            objRecordset.MoveNext()
        End While

L_Finalize:

        On Error Resume Next

        If (objRecordset IsNot Nothing) Then objRecordset.Close()
        objRecordset = Nothing

        Exit Sub

' Resume clears the error state and continues at L_Finalize so the recordset is still closed.
L_ErrorExit:
        Resume L_Finalize

    End Sub

    ''' <summary>
    ''' Same pattern as PopulateDependantTables, but reads SYSTEM_TableDependenciesConversion and
    ''' fills each table's ConversionDependencies.
    ''' </summary>
    Private Sub PopulateConversionDependencies(ByVal objConfigDatabase As ConfigDatabase)

        On Error GoTo L_ErrorExit

        Dim strSQLCode As String
        Dim objRecordset As ADODB.Recordset
        Dim objTable As Table
        Dim objSourceTable As Table

        strSQLCode = " SELECT ALL * " & _
                    " FROM SYSTEM_TableDependenciesConversion "
        objRecordset = objConfigDatabase.OpenReadOnlyRecordset(strSQLCode)

        While objRecordset.EOF = False

            On Error Resume Next

            objTable = ItemByID(Core.ValidationWrapper.SafeInt32(objRecordset.Fields("TableID").Value, 0))
            objSourceTable = ItemByID(Core.ValidationWrapper.SafeInt32(objRecordset.Fields("SourceTableID").Value, 0))

            On Error GoTo L_ErrorExit

            If (objTable IsNot Nothing) And (objSourceTable IsNot Nothing) Then
                objTable.ConversionDependencies.AddTable(objSourceTable)
            End If

            objTable = Nothing
            objSourceTable = Nothing

            objRecordset.MoveNext()
        End While

L_Finalize:

        On Error Resume Next

        If (objRecordset IsNot Nothing) Then objRecordset.Close()
        objRecordset = Nothing

        Exit Sub

L_ErrorExit:
        Resume L_Finalize

    End Sub

    ''' <summary>
    ''' Adds one TableUniquenessField per SYSTEM_TableUniquenessFields row to the table with that
    ''' TableID. Rows whose TableID does not resolve are skipped, and a null FieldName is stored as
    ''' "".
    ''' </summary>
    Private Sub PopulateUniquenessFields(ByVal objConfigDatabase As ConfigDatabase)

        On Error GoTo L_ErrorExit

        Dim strSQLCode As String
        Dim objRecordset As ADODB.Recordset
        Dim objTable As Table
        Dim objUniquenessField As TableUniquenessField

        strSQLCode = " SELECT ALL * " & _
                    " FROM SYSTEM_TableUniquenessFields "
        objRecordset = objConfigDatabase.OpenReadOnlyRecordset(strSQLCode)

        While objRecordset.EOF = False

            On Error Resume Next

            objTable = ItemByID(Core.ValidationWrapper.SafeInt32(objRecordset.Fields("TableID").Value, 0))

            On Error GoTo L_ErrorExit

            If (objTable IsNot Nothing) Then
                objUniquenessField = New TableUniquenessField
                objUniquenessField.FieldName = Core.ValidationWrapper.SafeString(objRecordset.Fields("FieldName").Value, "")
                objTable.UniquenessFields.AddField(objUniquenessField)
            End If

            ' Reset for the same reason as in PopulateDependantTables: a failed lookup under
            ' Resume Next would otherwise reuse the previous row's table.
            objTable = Nothing
            objUniquenessField = Nothing

            objRecordset.MoveNext()
        End While

L_Finalize:

        On Error Resume Next

        If (objRecordset IsNot Nothing) Then objRecordset.Close()
        objRecordset = Nothing

        Exit Sub

L_ErrorExit:
        Resume L_Finalize

    End Sub

    ''' <summary>
    ''' Adds a TableDeprecatedName per SYSTEM_TableDeprecatedNames row to the table with that
    ''' TableID, skipping rows whose TableID does not resolve.
    ''' </summary>
    Private Sub PopulateDeprecatedNames(ByVal objConfigDatabase As ConfigDatabase)

        On Error GoTo L_ErrorExit

        Dim strSQLCode As String
        Dim objRecordset As ADODB.Recordset
        Dim objTable As Table

        strSQLCode = " SELECT ALL * " & _
                    " FROM SYSTEM_TableDeprecatedNames "
        objRecordset = objConfigDatabase.OpenReadOnlyRecordset(strSQLCode)

        While objRecordset.EOF = False

            On Error Resume Next

            objTable = ItemByID(Core.ValidationWrapper.SafeInt32(objRecordset.Fields("TableID").Value, 0))

            On Error GoTo L_ErrorExit

            If (objTable IsNot Nothing) Then
                objTable.DeprecatedNames.AddDeprecatedName( _
                    New TableDeprecatedName( _
                    Core.ValidationWrapper.SafeString(objRecordset.Fields("DeprecatedName").Value, "")))
            End If

            objTable = Nothing

            objRecordset.MoveNext()
        End While

L_Finalize:

        On Error Resume Next

        If (objRecordset IsNot Nothing) Then objRecordset.Close()
        objRecordset = Nothing

        Exit Sub

L_ErrorExit:
        Resume L_Finalize

    End Sub

    ''' <summary>
    ''' Fills objTable.WriteGALTAREXSettings from "&lt;GALTAREX interfaces
    ''' folder&gt;&lt;TableName&gt;.ini". If that file is absent, the settings are left as they
    ''' were.
    ''' </summary>
    Public Sub PopulateWriteGALTAREXSettings( _
        ByVal objTable As Table)

        ' The table name and ".ini" are appended straight to the folder string returned by
        ' GetDataFileInterfacesFolder_GALTAREX.
        Dim strPathToIniFile As String = AppSpaceFileSystem.GetDataFileInterfacesFolder_GALTAREX & _
            objTable.TableName & ".ini"

        ' With no INI file, none of the settings below is touched.
        If (Not System.IO.File.Exists(strPathToIniFile)) Then Return

        Dim objSettings As TableWriteGALTAREXSettings = objTable.WriteGALTAREXSettings

        objSettings.URL = Core.IniFileWrapper.GetValue(strPathToIniFile, "REQUEST", "URL", "")
        objSettings.ApiVersion = Core.IniFileWrapper.GetValue(strPathToIniFile, "REQUEST", "Version", "")

        objSettings.DelimiterFormula = Core.IniFileWrapper.GetValue(strPathToIniFile, "DELIMITER", "Formula", "")
        ' Each formula is normalised to start with "=": an empty value becomes "=NA()", and "A1*2"
        ' becomes "=A1*2". The empty check must come first so that Substring(0, 1) never runs on
        ' an empty string.
        If (objSettings.DelimiterFormula.Length = 0) Then objSettings.DelimiterFormula = "=NA()"
        If (objSettings.DelimiterFormula.Substring(0, 1) <> "=") Then objSettings.DelimiterFormula = "=" & objSettings.DelimiterFormula

        objSettings.KeyFormula = Core.IniFileWrapper.GetValue(strPathToIniFile, "KEY", "Formula", "")
        If (objSettings.KeyFormula.Length = 0) Then objSettings.KeyFormula = "=NA()"
        If (objSettings.KeyFormula.Substring(0, 1) <> "=") Then objSettings.KeyFormula = "=" & objSettings.KeyFormula

        objSettings.RequeryModeFormula = Core.IniFileWrapper.GetValue(strPathToIniFile, "REQUERYMODE", "Formula", "")
        If (objSettings.RequeryModeFormula.Length = 0) Then objSettings.RequeryModeFormula = "=NA()"
        If (objSettings.RequeryModeFormula.Substring(0, 1) <> "=") Then objSettings.RequeryModeFormula = "=" & objSettings.RequeryModeFormula

        Dim strSection As String
        Dim objRequeryParam As TableWriteGALTAREXRequeryParam
        Dim objRequeryResult As TableWriteGALTAREXRequeryResult
        Dim objField As TableWriteGALTAREXField

        Dim i As Int32

        i = 1
        ' Reads REQUERYPARAM1, REQUERYPARAM2 and so on, stopping at the first section with no
        ' FieldName. If REQUERYPARAM1 and REQUERYPARAM3 exist but REQUERYPARAM2 does not, only
        ' REQUERYPARAM1 is read.
        Do

            strSection = "REQUERYPARAM" & i
            objRequeryParam = New TableWriteGALTAREXRequeryParam
            ' Index records the section number the parameter came from, starting at 1.
            objRequeryParam.Index = i
            objRequeryParam.FieldName = Core.IniFileWrapper.GetValue(strPathToIniFile, strSection, "FieldName", "")
            objRequeryParam.FieldType = Core.IniFileWrapper.GetValue(strPathToIniFile, strSection, "FieldType", "")
            objRequeryParam.Formula = Core.IniFileWrapper.GetValue(strPathToIniFile, strSection, "Formula", "")

            If (objRequeryParam.Formula.Length = 0) Then objRequeryParam.Formula = "=NA()"
            If (objRequeryParam.Formula.Substring(0, 1) <> "=") Then objRequeryParam.Formula = "=" & objRequeryParam.Formula

            ' The section with an empty FieldName ends the loop and is not added. Its formula is
            ' still defaulted, but the result is discarded.
            If (objRequeryParam.FieldName.Length > 0) Then
                objSettings.RequeryParams.Add(objRequeryParam)
            End If

            i = i + 1
        Loop While (objRequeryParam.FieldName.Length > 0)

        objRequeryResult = New TableWriteGALTAREXRequeryResult
        objRequeryResult.FieldName = Core.IniFileWrapper.GetValue(strPathToIniFile, "REQUERYUID", "FieldName", "")
        objRequeryResult.FieldType = Core.IniFileWrapper.GetValue(strPathToIniFile, "REQUERYUID", "FieldType", "")
        objRequeryResult.Markup = Core.IniFileWrapper.GetValue(strPathToIniFile, "REQUERYUID", "Markup", "")
        ' The UID result is copied into the settings only when FieldName is present; otherwise the
        ' existing RequeryResultUID is left unchanged. The row-version block below follows the
        ' same rule.
        If (objRequeryResult.FieldName.Length > 0) Then objSettings.RequeryResultUID.Copy(objRequeryResult)

        objRequeryResult = New TableWriteGALTAREXRequeryResult
        objRequeryResult.FieldName = Core.IniFileWrapper.GetValue(strPathToIniFile, "REQUERYROWVERSION", "FieldName", "")
        objRequeryResult.FieldType = Core.IniFileWrapper.GetValue(strPathToIniFile, "REQUERYROWVERSION", "FieldType", "")
        objRequeryResult.Markup = Core.IniFileWrapper.GetValue(strPathToIniFile, "REQUERYROWVERSION", "Markup", "")
        If (objRequeryResult.FieldName.Length > 0) Then objSettings.RequeryResultRowVersion.Copy(objRequeryResult)


        ' Same stop-at-first-empty-FieldName scan over FIELD1, FIELD2, and so on. Field entries
        ' carry Markup and have no formula, so no "=" normalisation happens here.
        i = 1
        Do

            strSection = "FIELD" & i
            objField = New TableWriteGALTAREXField
            objField.Index = i
            objField.FieldName = Core.IniFileWrapper.GetValue(strPathToIniFile, strSection, "FieldName", "")
            objField.FieldType = Core.IniFileWrapper.GetValue(strPathToIniFile, strSection, "FieldType", "")
            objField.Markup = Core.IniFileWrapper.GetValue(strPathToIniFile, strSection, "Markup", "")

            ' Entries are added to the existing lists; this method never clears RequeryParams or
            ' Fields first.
            If (objField.FieldName.Length > 0) Then
                objSettings.Fields.Add(objField)
            End If

            i = i + 1
        Loop While (objField.FieldName.Length > 0)

    End Sub

    ''' <summary>
    ''' Adds the table to both indexes, keying the name index by the lowercased TableName so that
    ''' ItemByName and Exists ignore case.
    ''' </summary>
    Public Sub AddTable(ByVal objTable As Table)
        m_objTablesByName.SafeAdd(objTable.TableName.ToLower, objTable)
        m_objTablesByID.SafeAdd(objTable.TableID, objTable)
    End Sub

    ''' <summary>
    ''' Inserts or updates the SYSTEM_Tables row for objTable, then rewrites its four kinds of child
    ''' rows. Returns True only when the main row and all four child saves succeed; any error in the
    ''' main row returns False.
    ''' </summary>
    Public Function SaveTable(ByVal objTable As Table) As Boolean

        On Error GoTo L_ErrorExit

        Dim strSQLCode As String
        Dim objConfigDatabase As ConfigDatabase
        Dim objRecordset As ADODB.Recordset

        ' TableID is concatenated into the SQL, so a TableID with no matching row (for example 0)
        ' yields an empty recordset.
        strSQLCode = " SELECT * " & _
                     " FROM SYSTEM_Tables " & _
                     " WHERE TableID = " & objTable.TableID & " " & _
                     " ORDER BY TableName "

        objConfigDatabase = ConfigDatabase.Singleton
        With objConfigDatabase
            .OpenConnection()
        End With

        ' A keyset cursor with optimistic locking lets the recordset be edited and updated in
        ' place.
        objRecordset = objConfigDatabase.OpenRecordset( _
            strSQLCode, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.CursorLocationEnum.adUseClient, _
            ADODB.LockTypeEnum.adLockOptimistic)

        ' No matching row means a new table, so a row is added. Otherwise the existing row is
        ' edited.
        If objRecordset.EOF Then objRecordset.AddNew()

        objRecordset.Fields("TableName").Value = objTable.TableName
        objRecordset.Fields("TableType").Value = objTable.TableType.Value

        objRecordset.Fields("IDFieldName").Value = objTable.IDFieldName
        objRecordset.Fields("DateFieldName").Value = objTable.DateFieldName
        objRecordset.Fields("QueryPrefix").Value = objTable.QueryPrefix
        objRecordset.Fields("SystemDataWarehouseName").Value = objTable.SystemDataWarehouseName
        objRecordset.Fields("ConversionQueryPrefix").Value = objTable.ConversionQueryPrefix

        objRecordset.Fields("XeroScope10a").Value = objTable.XeroScope10a
        objRecordset.Fields("XeroScope20").Value = objTable.XeroScope20
        objRecordset.Fields("XeroProvideProgrammaticID").Value = objTable.XeroProvideProgrammaticID
        objRecordset.Fields("XeroProvideXmlName").Value = objTable.XeroProvideXmlName
        objRecordset.Fields("XeroConsumeProgrammaticID").Value = objTable.XeroConsumeProgrammaticID
        objRecordset.Fields("XeroConsumeXmlName").Value = objTable.XeroConsumeXmlName

        ' A zero ParentTableID is written as Nothing rather than 0; Populate reads it back as 0
        ' through SafeInt32.
        If (objTable.ParentTableID <> 0) Then objRecordset.Fields("ParentTableID").Value = objTable.ParentTableID Else objRecordset.Fields("ParentTableID").Value = Nothing

        objRecordset.Update()

        ' TableID is read back from the saved row and stored on objTable before the child saves,
        ' which key their rows on objTable.TableID.
        objTable.TableID = Core.ValidationWrapper.SafeInt32(objRecordset.Fields("TableID").Value, 0)

        ' Each child save runs even if an earlier one failed, because the new call is the left
        ' operand of And and And evaluates both sides. For example, a failed dependency save still
        ' lets the other three run, and the result is False.
        Dim blnChildrenSaved As Boolean = SaveDependantTables(objConfigDatabase, objTable)
        blnChildrenSaved = SaveConversionDependencies(objConfigDatabase, objTable) And blnChildrenSaved
        blnChildrenSaved = SaveUniquenessFields(objConfigDatabase, objTable) And blnChildrenSaved
        blnChildrenSaved = SaveDeprecatedNames(objConfigDatabase, objTable) And blnChildrenSaved

        SaveTable = blnChildrenSaved

L_Finalize:
        On Error Resume Next

        If (objRecordset IsNot Nothing) Then objRecordset.Close()
        objConfigDatabase.CloseConnection()

        Exit Function

' An error before the child saves leaves them unrun and returns False; L_Finalize still closes the
' recordset and connection.
L_ErrorExit:
        SaveTable = False
        Resume L_Finalize

    End Function

    ''' <summary>
    ''' Replaces this table's SYSTEM_TableDependencies rows with one row per entry in
    ''' GetDataDependencies, so the stored rows match the in-memory list. Returns False if any step
    ''' raises.
    ''' </summary>
    Private Function SaveDependantTables( _
        ByVal objConfigDatabase As ConfigDatabase, _
        ByVal objTable As Table) As Boolean

        On Error GoTo L_ErrorExit

        Dim strSQLCode As String
        Dim objRecordset As ADODB.Recordset
        Dim objSourceTable As Table

        ' Deleting first makes the save a full replace, so dependencies removed in memory do not
        ' remain in the database.
        strSQLCode = " DELETE * " & _
                     " FROM SYSTEM_TableDependencies " & _
                     " WHERE TableID = " & objTable.TableID & " "
        objConfigDatabase.RunStatement(strSQLCode)

        ' After the delete this selects no rows; it only gives an updatable recordset to call
        ' AddNew on.
        strSQLCode = " SELECT * " & _
                     " FROM SYSTEM_TableDependencies " & _
                     " WHERE TableID = " & objTable.TableID & " "

        objRecordset = objConfigDatabase.OpenRecordset( _
            strSQLCode, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.CursorLocationEnum.adUseClient, _
            ADODB.LockTypeEnum.adLockOptimistic)

        ' Null entries are skipped. Each new row stores the dependency's current TableID.
        For Each objSourceTable In objTable.GetDataDependencies
            If (objSourceTable IsNot Nothing) Then
                objRecordset.AddNew()
                objRecordset.Fields("TableID").Value = objTable.TableID
                objRecordset.Fields("SourceTableID").Value = objSourceTable.TableID
                objRecordset.Update()
            End If
        Next

        SaveDependantTables = True

L_Finalize:
        On Error Resume Next

        If (objRecordset IsNot Nothing) Then objRecordset.Close()

        Exit Function

L_ErrorExit:
        SaveDependantTables = False
        Resume L_Finalize

    End Function


    ''' <summary>
    ''' Same delete-then-reinsert pattern as SaveDependantTables, applied to
    ''' SYSTEM_TableDependenciesConversion from ConversionDependencies.
    ''' </summary>
    Private Function SaveConversionDependencies( _
        ByVal objConfigDatabase As ConfigDatabase, _
        ByVal objTable As Table) As Boolean

        On Error GoTo L_ErrorExit

        Dim strSQLCode As String
        Dim objRecordset As ADODB.Recordset
        Dim objSourceTable As Table

        strSQLCode = " DELETE * " & _
                     " FROM SYSTEM_TableDependenciesConversion " & _
                     " WHERE TableID = " & objTable.TableID & " "
        objConfigDatabase.RunStatement(strSQLCode)

        strSQLCode = " SELECT * " & _
                     " FROM SYSTEM_TableDependenciesConversion " & _
                     " WHERE TableID = " & objTable.TableID & " "

        objRecordset = objConfigDatabase.OpenRecordset( _
            strSQLCode, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.CursorLocationEnum.adUseClient, _
            ADODB.LockTypeEnum.adLockOptimistic)

        For Each objSourceTable In objTable.ConversionDependencies
            If (objSourceTable IsNot Nothing) Then
                objRecordset.AddNew()
                objRecordset.Fields("TableID").Value = objTable.TableID
                objRecordset.Fields("SourceTableID").Value = objSourceTable.TableID
                objRecordset.Update()
            End If
        Next

        SaveConversionDependencies = True

L_Finalize:
        On Error Resume Next

        If (objRecordset IsNot Nothing) Then objRecordset.Close()

        Exit Function

L_ErrorExit:
        SaveConversionDependencies = False
        Resume L_Finalize

    End Function


    ''' <summary>
    ''' Same delete-then-reinsert pattern, writing one SYSTEM_TableUniquenessFields row per non-null
    ''' entry in UniquenessFields, with FieldName as the value.
    ''' </summary>
    Private Function SaveUniquenessFields( _
        ByVal objConfigDatabase As ConfigDatabase, _
        ByVal objTable As Table) As Boolean

        On Error GoTo L_ErrorExit

        Dim strSQLCode As String
        Dim objRecordset As ADODB.Recordset
        Dim objUniquenessFields As TableUniquenessFields
        Dim objUniquenessField As TableUniquenessField

        strSQLCode = " DELETE * " & _
                     " FROM SYSTEM_TableUniquenessFields " & _
                     " WHERE TableID = " & objTable.TableID & " "
        objConfigDatabase.RunStatement(strSQLCode)

        strSQLCode = " SELECT * " & _
                     " FROM SYSTEM_TableUniquenessFields " & _
                     " WHERE TableID = " & objTable.TableID & " "

        objRecordset = objConfigDatabase.OpenRecordset( _
            strSQLCode, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.CursorLocationEnum.adUseClient, _
            ADODB.LockTypeEnum.adLockOptimistic)

        objUniquenessFields = objTable.UniquenessFields

        For Each objUniquenessField In objUniquenessFields
            If (objUniquenessField IsNot Nothing) Then
                objRecordset.AddNew()
                objRecordset.Fields("TableID").Value = objTable.TableID
                objRecordset.Fields("FieldName").Value = objUniquenessField.FieldName
                objRecordset.Update()
            End If
            objUniquenessField = Nothing
        Next

        SaveUniquenessFields = True

L_Finalize:
        On Error Resume Next

        If (objRecordset IsNot Nothing) Then objRecordset.Close()

        Exit Function

L_ErrorExit:
        SaveUniquenessFields = False
        Resume L_Finalize

    End Function


    ''' <summary>
    ''' Same delete-then-reinsert pattern for SYSTEM_TableDeprecatedNames. With an empty
    ''' DeprecatedNames list, only the delete has an effect, which RemoveTable relies on.
    ''' </summary>
    Private Function SaveDeprecatedNames( _
        ByVal objConfigDatabase As ConfigDatabase, _
        ByVal objTable As Table) As Boolean

        On Error GoTo L_ErrorExit

        Dim strSQLCode As String
        Dim objRecordset As ADODB.Recordset
        Dim objDeprecatedNames As TableDeprecatedNames
        Dim objDeprecatedName As TableDeprecatedName

        strSQLCode = " DELETE * " & _
                     " FROM SYSTEM_TableDeprecatedNames " & _
                     " WHERE TableID = " & objTable.TableID & " "
        objConfigDatabase.RunStatement(strSQLCode)

        strSQLCode = " SELECT * " & _
                     " FROM SYSTEM_TableDeprecatedNames " & _
                     " WHERE TableID = " & objTable.TableID & " "

        objRecordset = objConfigDatabase.OpenRecordset( _
            strSQLCode, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.CursorLocationEnum.adUseClient, _
            ADODB.LockTypeEnum.adLockOptimistic)

        objDeprecatedNames = objTable.DeprecatedNames

        ' Entries are written without a null check, unlike the other child saves.
        For Each objDeprecatedName In objDeprecatedNames
            objRecordset.AddNew()
            objRecordset.Fields("TableID").Value = objTable.TableID
            objRecordset.Fields("DeprecatedName").Value = objDeprecatedName.DeprecatedName
            objRecordset.Update()
        Next

        SaveDeprecatedNames = True

L_Finalize:
        On Error Resume Next

        If (objRecordset IsNot Nothing) Then objRecordset.Close()

        Exit Function

L_ErrorExit:
        SaveDeprecatedNames = False
        Resume L_Finalize
        Resume

    End Function


    ''' <summary>
    ''' Removes objTable from both indexes and deletes its configuration rows, child rows first and
    ''' the SYSTEM_Tables row last. The call also empties objTable.DeprecatedNames on the caller's
    ''' object.
    ''' </summary>
    Public Sub RemoveTable(ByVal objTable As Table)

        ' Each statement runs even if an earlier one raised, and no error reaches the caller.
        On Error Resume Next

        ' The in-memory indexes are updated before any database work, so they change even if the
        ' deletes fail.
        m_objTablesByName.SafeRemove(objTable.TableName.ToLower)
        m_objTablesByID.SafeRemove(objTable.TableID)

        Dim strSQLCode As String
        Dim objConfigDatabase As ConfigDatabase = ConfigDatabase.Singleton

        With objConfigDatabase
            .OpenConnection()
        End With

        strSQLCode = " DELETE * " & _
                     " FROM SYSTEM_TableUniquenessFields " & _
                     " WHERE (TableID = " & objTable.TableID & ") "
        objConfigDatabase.RunStatement(strSQLCode)

        ' Saving an emptied list deletes the table's deprecated-name rows.
        objTable.DeprecatedNames.Clear()
        SaveDeprecatedNames(objConfigDatabase, objTable)

        ' Conversion and data dependency rows are deleted whether this table is the dependent one
        ' (TableID) or the source (SourceTableID), so no other table keeps a stored link to it.
        strSQLCode = " DELETE * " & _
                     " FROM SYSTEM_TableDependenciesConversion " & _
                     " WHERE (TableID = " & objTable.TableID & ") " & _
                     " OR (SourceTableID = " & objTable.TableID & ") "
        objConfigDatabase.RunStatement(strSQLCode)

        strSQLCode = " DELETE * " & _
                     " FROM SYSTEM_TableDependencies " & _
                     " WHERE (TableID = " & objTable.TableID & ") " & _
                     " OR (SourceTableID = " & objTable.TableID & ") "
        objConfigDatabase.RunStatement(strSQLCode)

        ' Deleted last, after every child row that refers to this TableID.
        strSQLCode = " DELETE * " & _
                     " FROM SYSTEM_Tables " & _
                     " WHERE TableID = " & objTable.TableID & " "
        objConfigDatabase.RunStatement(strSQLCode)

        objConfigDatabase.CloseConnection()

    End Sub

    ''' <summary>
    ''' Moves objTable's entry in the name index from the old key to the new one, and passes the
    ''' rename to every table's dependency lists. The ID index needs no change because the ID is
    ''' unchanged.
    ''' </summary>
    Public Sub RenameTable(ByVal objTable As Table, ByVal strOldName As String, ByVal strNewName As String)

        ' Both names are lowercased to match the keys AddTable writes.
        m_objTablesByName.ReplaceKey(strOldName.ToLower, strNewName.ToLower)

        Dim objUnknownTable As Table
        ' Every table, including the renamed one, is given the rename on both its data and
        ' conversion dependency lists.
        For Each objUnknownTable In m_objTablesByName.Values
            objUnknownTable.GetDataDependencies.RenameTable(objTable, strOldName, strNewName)
            objUnknownTable.ConversionDependencies.RenameTable(objTable, strOldName, strNewName)
        Next objUnknownTable

    End Sub

    ''' <summary>
    ''' Enumerates the Table values held in the name index.
    ''' </summary>
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return m_objTablesByName.Values.GetEnumerator
    End Function

    ''' <summary>
    ''' Returns the name index's own ToArray result.
    ''' </summary>
    Function ToArray() As Object()
        Return m_objTablesByName.ToArray
    End Function

End Class
