' Stands for the Recordset, Fields, Field, Properties and Property objects of Microsoft's ADO
' (ADODB). The rows are read when the recordset opens; AddNew/Update/Delete write to the base table
' at once (the table after the first FROM, or the table opened by name), keyed by its primary key
' or else by every column's value, and a new row is read back after Update so its AutoNumber shows.
Imports System.Text.RegularExpressions
Imports System.Data.Odbc

Namespace ADODB

    Public Class Recordset

        ''' <summary>
        ''' Stored only, since nothing in this stub reads CursorLocation, so server and client
        ''' cursors behave alike here, unlike ADO.
        ''' </summary>
        Public Property CursorLocation As CursorLocationEnum = CursorLocationEnum.adUseServer
        Public Property CursorType As CursorTypeEnum = CursorTypeEnum.adOpenForwardOnly
        Public Property LockType As LockTypeEnum = LockTypeEnum.adLockReadOnly

        Private m_objConnection As Connection
        Private m_bolOpen As Boolean
        Private m_strTable As String = ""
        Friend m_colNames As New List(Of String)
        Friend m_colTypes As New List(Of Type)
        Friend m_colSizes As New List(Of Integer)
        Friend m_colAutoIncrement As New List(Of Boolean)
        Private m_colKeys As New List(Of Integer)
        Private m_colRows As New List(Of Object())
        Private m_intPosition As Integer
        Private m_arrEdit As Object()
        Private m_bolNew As Boolean
        Private m_colChanged As New HashSet(Of Integer)
        Private m_objFields As Fields
        Friend RecordsAffected As Integer

        Public Sub New()
            m_objFields = New Fields(Me)
        End Sub

        Public ReadOnly Property State As ObjectStateEnum
            Get
                Return If(m_bolOpen, ObjectStateEnum.adStateOpen, ObjectStateEnum.adStateClosed)
            End Get
        End Property

        Public ReadOnly Property Fields As Fields
            Get
                Return m_objFields
            End Get
        End Property

        Public ReadOnly Property EOF As Boolean
            Get
                Return Not m_bolNew AndAlso m_intPosition >= m_colRows.Count
            End Get
        End Property

        Public ReadOnly Property BOF As Boolean
            Get
                Return Not m_bolNew AndAlso (m_intPosition < 0 OrElse m_colRows.Count = 0)
            End Get
        End Property

        Public ReadOnly Property RecordCount As Integer
            Get
                ' ADO gives -1 when a forward-only server cursor cannot know its count, but this
                ' stub always returns the number of rows read at Open.
                Return m_colRows.Count
            End Get
        End Property

        ''' <summary>Options: adCmdText (1) runs Source as SQL, adCmdTable (2) / adCmdTableDirect (512) opens the table it names.</summary>
        Public Sub Open(ByVal Source As Object, ByVal ActiveConnection As Object, Optional ByVal CursorType As CursorTypeEnum = CursorTypeEnum.adOpenUnspecified, Optional ByVal LockType As LockTypeEnum = LockTypeEnum.adLockUnspecified, Optional ByVal Options As Integer = -1)
            ' ADO refuses Open on a recordset that is already open, while this stub makes no such
            ' check and reads every row at once rather than as the cursor moves.
            m_objConnection = CType(ActiveConnection, Connection)
            If CursorType <> CursorTypeEnum.adOpenUnspecified Then Me.CursorType = CursorType
            If LockType <> LockTypeEnum.adLockUnspecified Then Me.LockType = LockType
            Dim strSQL As String = CStr(Source)
            ' Any Options value without bit 2 or 512, including the unspecified -1, runs Source as
            ' SQL text, where ADO would work out the command type itself or follow the other flags
            ' given.
            If Options <> -1 AndAlso (Options And (2 Or 512)) <> 0 Then
                m_strTable = strSQL.Trim("["c, "]"c, " "c)
                strSQL = "SELECT * FROM " & m_objConnection.Quote(m_strTable)
            Else
                Dim objMatch As Match = Regex.Match(strSQL, "\bFROM\s+(\[[^\]]+\]|`[^`]+`|[\w.]+)", RegexOptions.IgnoreCase)
                If objMatch.Success Then m_strTable = objMatch.Groups(1).Value.Trim("["c, "]"c, "`"c)
            End If
            Using objCommand As DbCommand = m_objConnection.CreateCommand(strSQL)
                Using objReader As DbDataReader = objCommand.ExecuteReader
                    ReadColumns(objReader)
                    Do While objReader.Read
                        Dim arrRow(objReader.FieldCount - 1) As Object
                        objReader.GetValues(arrRow)
                        m_colRows.Add(arrRow)
                    Loop
                    RecordsAffected = objReader.RecordsAffected
                End Using
            End Using
            m_intPosition = 0
            m_bolOpen = True
        End Sub

        Private Sub ReadColumns(ByVal objReader As DbDataReader)
            Dim objSchema As DataTable = Nothing
            If Not m_objConnection.IsSqlite Then
                Try
                    objSchema = objReader.GetSchemaTable
                Catch ex As Exception
                End Try
            End If
            For intIndex As Integer = 0 To objReader.FieldCount - 1
                m_colNames.Add(objReader.GetName(intIndex))
                m_colTypes.Add(objReader.GetFieldType(intIndex))
                ' DefinedSize stays 255 here unless SQLite type info says otherwise, whereas ADO
                ' reports each column's real size.
                m_colSizes.Add(255)
                m_colAutoIncrement.Add(False)
                If objSchema IsNot Nothing Then
                    m_colAutoIncrement(intIndex) = SchemaFlag(objSchema, intIndex, "IsAutoIncrement")
                    If SchemaFlag(objSchema, intIndex, "IsKey") Then m_colKeys.Add(intIndex)
                End If
            Next
            If m_objConnection.IsSqlite AndAlso m_strTable.Length > 0 Then ReadSqliteColumns()
        End Sub

        Private Shared Function SchemaFlag(ByVal objSchema As DataTable, ByVal intIndex As Integer, ByVal strColumn As String) As Boolean
            Return objSchema.Columns.Contains(strColumn) AndAlso TypeOf objSchema.Rows(intIndex)(strColumn) Is Boolean AndAlso CBool(objSchema.Rows(intIndex)(strColumn))
        End Function

        ''' <summary>SQLite: the key columns, the AutoNumber (the INTEGER PRIMARY KEY) and text sizes of the base table.</summary>
        Private Sub ReadSqliteColumns()
            Dim objInfo As New DataTable
            Using objReader = m_objConnection.CreateCommand("PRAGMA table_info(" & m_objConnection.Quote(m_strTable) & ")").ExecuteReader
                objInfo.Load(objReader)
            End Using
            Dim intKeys As Integer = objInfo.Select("pk > 0").Length
            For Each objColumn As DataRow In objInfo.Rows
                Dim intIndex As Integer = m_colNames.FindIndex(Function(s) String.Equals(s, CStr(objColumn("name")), StringComparison.OrdinalIgnoreCase))
                If intIndex < 0 Then Continue For
                Dim strType As String = CStr(If(TypeOf objColumn("type") Is String, objColumn("type"), "")).ToUpperInvariant
                If CLng(objColumn("pk")) > 0 Then
                    m_colKeys.Add(intIndex)
                    m_colAutoIncrement(intIndex) = (intKeys = 1 AndAlso strType = "INTEGER")
                End If
                Dim objSize As Match = Regex.Match(strType, "\((\d+)\)")
                If objSize.Success Then
                    m_colSizes(intIndex) = CInt(objSize.Groups(1).Value)
                ElseIf strType.Contains("MEMO") OrElse strType.Contains("LONG") OrElse strType = "TEXT" Then
                    m_colSizes(intIndex) = 536870910
                End If
            Next
        End Sub

        Friend Shared Function FromTable(ByVal objTable As DataTable) As Recordset
            Dim objRecordset As New Recordset
            For Each objColumn As DataColumn In objTable.Columns
                objRecordset.m_colNames.Add(objColumn.ColumnName)
                objRecordset.m_colTypes.Add(objColumn.DataType)
                objRecordset.m_colSizes.Add(255)
                objRecordset.m_colAutoIncrement.Add(False)
            Next
            For Each objRow As DataRow In objTable.Rows
                objRecordset.m_colRows.Add(objRow.ItemArray)
            Next
            objRecordset.m_bolOpen = True
            Return objRecordset
        End Function

        Friend Function GetValue(ByVal intIndex As Integer) As Object
            If m_arrEdit IsNot Nothing Then Return m_arrEdit(intIndex)
            If BOF OrElse EOF Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.")
            Return m_colRows(m_intPosition)(intIndex)
        End Function

        Friend Sub SetValue(ByVal intIndex As Integer, ByVal objValue As Object)
            If LockType = LockTypeEnum.adLockReadOnly Then Throw New InvalidOperationException("The recordset is read-only.")
            If m_arrEdit Is Nothing Then
                If BOF OrElse EOF Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.")
                m_arrEdit = CType(m_colRows(m_intPosition).Clone, Object())
            End If
            m_arrEdit(intIndex) = If(objValue, DBNull.Value)
            m_colChanged.Add(intIndex)
        End Sub

        Public Sub AddNew()
            Update()
            If LockType = LockTypeEnum.adLockReadOnly Then Throw New InvalidOperationException("The recordset is read-only.")
            m_arrEdit = Enumerable.Repeat(Of Object)(DBNull.Value, m_colNames.Count).ToArray
            m_bolNew = True
        End Sub

        ''' <summary>Writes the row being added or edited to the base table.</summary>
        Public Sub Update()
            ' Writes at once under every LockType, even adLockBatchOptimistic, where ADO would
            ' keep the change until UpdateBatch.
            If m_arrEdit Is Nothing Then Return
            Dim colChanged As List(Of Integer) = m_colChanged.OrderBy(Function(i) i).ToList
            Dim colValues As List(Of Object) = colChanged.Select(Function(i) m_arrEdit(i)).ToList
            Dim strTable As String = m_objConnection.Quote(m_strTable)
            If m_bolNew Then
                Dim strSQL As String = "INSERT INTO " & strTable & If(colChanged.Count = 0, " DEFAULT VALUES", " (" & String.Join(", ", colChanged.Select(Function(i) m_objConnection.Quote(m_colNames(i)))) & ") VALUES (" & String.Join(", ", colChanged.Select(Function(i) "?")) & ")")
                m_objConnection.CreateCommand(strSQL, colValues.ToArray).ExecuteNonQuery()
                ReadBackNewRow(strTable)
                m_colRows.Add(m_arrEdit)
                m_intPosition = m_colRows.Count - 1
            ElseIf colChanged.Count > 0 Then
                Dim strWhere As String = KeyCondition(m_colRows(m_intPosition), colValues)
                m_objConnection.CreateCommand("UPDATE " & strTable & " SET " & String.Join(", ", colChanged.Select(Function(i) m_objConnection.Quote(m_colNames(i)) & " = ?")) & strWhere, colValues.ToArray).ExecuteNonQuery()
                m_colRows(m_intPosition) = m_arrEdit
            End If
            CancelUpdate()
        End Sub

        Private Sub ReadBackNewRow(ByVal strTable As String)
            If m_objConnection.IsSqlite Then
                Using objReader = m_objConnection.CreateCommand("SELECT * FROM " & strTable & " WHERE rowid = last_insert_rowid()").ExecuteReader
                    If objReader.Read Then
                        For intColumn As Integer = 0 To objReader.FieldCount - 1
                            Dim intIndex As Integer = m_colNames.IndexOf(objReader.GetName(intColumn))
                            If intIndex >= 0 Then m_arrEdit(intIndex) = objReader.GetValue(intColumn)
                        Next
                    End If
                End Using
            Else
                ' The identity the insert made: @@IDENTITY (MySQL, SQL Server), last_insert_rowid() (SQLite ODBC).
                Dim intIndex As Integer = m_colAutoIncrement.IndexOf(True)
                For Each strQuery As String In New String() {"SELECT @@IDENTITY", "SELECT last_insert_rowid()"}
                    Try
                        If intIndex >= 0 Then m_arrEdit(intIndex) = m_objConnection.CreateCommand(strQuery).ExecuteScalar
                        Exit For
                    Catch ex As Exception
                    End Try
                Next
            End If
        End Sub

        ''' <summary>WHERE clause finding a stored row: by its key columns, else by all its values.</summary>
        Private Function KeyCondition(ByVal arrRow As Object(), ByVal colValues As List(Of Object)) As String
            Dim colColumns As IEnumerable(Of Integer) = If(m_colKeys.Count > 0, m_colKeys, Enumerable.Range(0, m_colNames.Count))
            Dim colParts As New List(Of String)
            For Each intIndex As Integer In colColumns
                If arrRow(intIndex) Is DBNull.Value Then
                    colParts.Add(m_objConnection.Quote(m_colNames(intIndex)) & " IS NULL")
                Else
                    colParts.Add(m_objConnection.Quote(m_colNames(intIndex)) & " = ?")
                    colValues.Add(arrRow(intIndex))
                End If
            Next
            Return " WHERE " & String.Join(" AND ", colParts)
        End Function

        Public Sub CancelUpdate()
            m_arrEdit = Nothing
            m_bolNew = False
            m_colChanged.Clear()
        End Sub

        ''' <summary>Deletes the current row from the base table at once.</summary>
        Public Sub Delete()
            If LockType = LockTypeEnum.adLockReadOnly Then Throw New InvalidOperationException("The recordset is read-only.")
            CancelUpdate()
            If BOF OrElse EOF Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.")
            Dim colValues As New List(Of Object)
            Dim strWhere As String = KeyCondition(m_colRows(m_intPosition), colValues)
            m_objConnection.CreateCommand("DELETE FROM " & m_objConnection.Quote(m_strTable) & strWhere, colValues.ToArray).ExecuteNonQuery()
            m_colRows.RemoveAt(m_intPosition)
            ' ADO leaves the deleted record current, so reading its fields fails until a move;
            ' here the row before it becomes current and shows its values, or BOF is true after
            ' deleting row 0 (position -1), and MoveNext then lands on the row that followed the
            ' deleted one.
            m_intPosition -= 1
        End Sub

        Public Sub MoveNext()
            Update()
            If EOF Then Throw New InvalidOperationException("Either BOF or EOF is True.")
            m_intPosition += 1
        End Sub

        Public Sub MoveFirst()
            Update()
            If m_colRows.Count = 0 Then Throw New InvalidOperationException("Either BOF or EOF is True.")
            m_intPosition = 0
        End Sub

        ''' <summary>Moves to the first row from the current one (after SkipRecords) that meets a one-column criterion such as "Name = 'x'"; EOF when none.</summary>
        Public Sub Find(ByVal Criteria As String, Optional ByVal SkipRecords As Integer = 0, Optional ByVal SearchDirection As SearchDirectionEnum = SearchDirectionEnum.adSearchForward, Optional ByVal Start As Object = Nothing)
            Update()
            Dim objTable As New DataTable
            For intIndex As Integer = 0 To m_colNames.Count - 1
                objTable.Columns.Add(m_colNames(intIndex), If(m_colTypes(intIndex), GetType(Object)))
            Next
            For Each arrRow As Object() In m_colRows
                objTable.Rows.Add(arrRow)
            Next
            Dim colMatches As New HashSet(Of Integer)(objTable.Select(Criteria).Select(Function(r) objTable.Rows.IndexOf(r)))
            Dim intStep As Integer = If(SearchDirection = SearchDirectionEnum.adSearchBackward, -1, 1)
            ' Start is ignored, so the search always begins at the current row plus SkipRecords,
            ' whereas ADO would begin at the bookmark Start names.
            m_intPosition = Math.Max(-1, Math.Min(m_colRows.Count, m_intPosition + SkipRecords * intStep))
            Do While m_intPosition >= 0 AndAlso m_intPosition < m_colRows.Count AndAlso Not colMatches.Contains(m_intPosition)
                m_intPosition += intStep
            Loop
        End Sub

        Public Sub Close()
            If Not m_bolOpen Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
            CancelUpdate()
            m_colRows.Clear()
            m_bolOpen = False
        End Sub

    End Class

    Public Class Fields
        Implements IEnumerable

        Private ReadOnly m_objRecordset As Recordset

        Friend Sub New(ByVal objRecordset As Recordset)
            m_objRecordset = objRecordset
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_objRecordset.m_colNames.Count
            End Get
        End Property

        ''' <summary>A field by its position or its name (without case).</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Field
            Get
                Dim intIndex As Integer
                If TypeOf Index Is String Then
                    intIndex = m_objRecordset.m_colNames.FindIndex(Function(s) String.Equals(s, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If intIndex < 0 Then Throw New IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal: " & CStr(Index))
                Else
                    intIndex = CInt(Index)
                End If
                Return New Field(m_objRecordset, intIndex)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Enumerable.Range(0, Count).Select(Function(i) Item(i)).GetEnumerator
        End Function
    End Class

    Public Class Field
        Private ReadOnly m_objRecordset As Recordset
        Private ReadOnly m_intIndex As Integer

        Friend Sub New(ByVal objRecordset As Recordset, ByVal intIndex As Integer)
            m_objRecordset = objRecordset
            m_intIndex = intIndex
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return m_objRecordset.m_colNames(m_intIndex)
            End Get
        End Property

        Public Property Value As Object
            Get
                Return m_objRecordset.GetValue(m_intIndex)
            End Get
            Set(ByVal objValue As Object)
                m_objRecordset.SetValue(m_intIndex, objValue)
            End Set
        End Property

        Public ReadOnly Property DefinedSize As Integer
            Get
                Return m_objRecordset.m_colSizes(m_intIndex)
            End Get
        End Property

        ''' <summary>The ADO type of the column, from the type its values come back as.</summary>
        Public ReadOnly Property Type As DataTypeEnum
            Get
                Select Case System.Type.GetTypeCode(m_objRecordset.m_colTypes(m_intIndex))
                    Case TypeCode.Int16 : Return DataTypeEnum.adSmallInt
                    Case TypeCode.Int32 : Return DataTypeEnum.adInteger
                    Case TypeCode.Int64 : Return DataTypeEnum.adBigInt
                    Case TypeCode.Byte : Return DataTypeEnum.adUnsignedTinyInt
                    Case TypeCode.Boolean : Return DataTypeEnum.adBoolean
                    Case TypeCode.Single : Return DataTypeEnum.adSingle
                    Case TypeCode.Double : Return DataTypeEnum.adDouble
                    Case TypeCode.Decimal : Return DataTypeEnum.adNumeric
                    Case TypeCode.DateTime : Return DataTypeEnum.adDate
                    Case TypeCode.String : Return If(DefinedSize > 255, DataTypeEnum.adLongVarWChar, DataTypeEnum.adVarWChar)
                    Case Else : Return If(m_objRecordset.m_colTypes(m_intIndex) Is GetType(Guid), DataTypeEnum.adGUID, DataTypeEnum.adLongVarBinary)
                End Select
            End Get
        End Property

        Public ReadOnly Property Properties As Properties
            Get
                Return New Properties(New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {{"ISAUTOINCREMENT", m_objRecordset.m_colAutoIncrement(m_intIndex)}})
            End Get
        End Property
    End Class

    Public Class Properties
        Private ReadOnly m_colValues As Dictionary(Of String, Object)

        Friend Sub New(ByVal colValues As Dictionary(Of String, Object))
            m_colValues = colValues
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Object) As [Property]
            Get
                ' A name other than ISAUTOINCREMENT gives a property holding Nothing, where ADO
                ' raises its item-not-found error; the entry goes into a dictionary built anew by
                ' each Field.Properties call, so a value set on it is not kept.
                If Not m_colValues.ContainsKey(CStr(Index)) Then m_colValues(CStr(Index)) = Nothing
                Return New [Property](m_colValues, CStr(Index))
            End Get
        End Property
    End Class

    Public Class [Property]
        Private ReadOnly m_colValues As Dictionary(Of String, Object)

        Friend Sub New(ByVal colValues As Dictionary(Of String, Object), ByVal strName As String)
            m_colValues = colValues
            Name = strName
        End Sub

        Public ReadOnly Property Name As String

        Public Property Value As Object
            Get
                Return m_colValues(Name)
            End Get
            Set(ByVal objValue As Object)
                m_colValues(Name) = objValue
            End Set
        End Property
    End Class

End Namespace
