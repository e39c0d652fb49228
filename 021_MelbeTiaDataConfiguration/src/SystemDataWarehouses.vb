' Keeps SystemDataWarehouse objects in three sorted indexes, one each by ID, lowercase name and
' code, and loads, saves and deletes them in SYSTEM_SystemDataWarehouses through the
' ConfigDatabase singleton. AddSystemDataWarehouse and RemoveFromCollection keep all three indexes
' in step. When an item's name or code changes, RenameSystemDataWarehouse or ChangeCode must be
' called with the old and new value so the index key moves with it. Positional access, enumeration
' and ToArray follow name order. SaveSystemDataWarehouse writes only to the database, and adding
' the saved item to the collection is a separate call.
Imports MelbeTia.Core

''' <summary>
''' SystemDataWarehouse collection class.
''' </summary>
Public Class SystemDataWarehouses
  Implements IEnumerable

#Region " Class Property Declarations "

  ''' <summary>
  ''' The three indexes hold the same objects under different keys. Keys are taken when an item is
  ''' added, so they go stale if a property changes without a matching ReplaceKey call.
  ''' </summary>
  Private m_objDataWarehousesByID As SafeSortedList(Of Integer, SystemDataWarehouse)
  Private m_objDataWarehousesByName As SafeSortedList(Of String, SystemDataWarehouse)
  Private m_objDataWarehousesByCode As SafeSortedList(Of Integer, SystemDataWarehouse)

#End Region

#Region " Class Constructors "

  Public Sub New()

    Clear()

  End Sub

#End Region

#Region " Class public Methods "

  Public Sub Clear()

    m_objDataWarehousesByID = New SafeSortedList(Of Integer, SystemDataWarehouse)

    m_objDataWarehousesByName = New SafeSortedList(Of String, SystemDataWarehouse)

    m_objDataWarehousesByCode = New SafeSortedList(Of Integer, SystemDataWarehouse)

  End Sub

  ''' <summary>
  ''' Number of SystemDataWarehouse objects currently in collection.
  ''' </summary>
  Public ReadOnly Property Count() As Integer
    Get
      ' Count comes from the ID index while ItemByIndex uses the name index. The two agree as long
      ' as every item has a distinct ID and a distinct lowercase name.
      Return m_objDataWarehousesByID.Count
    End Get
  End Property

  Default Public ReadOnly Property ItemByIndex(ByVal Index As Integer) As SystemDataWarehouse
    Get
      ' Positions follow the lowercase name order, so index 0 is the alphabetically first
      ' warehouse.
      Return m_objDataWarehousesByName.SafeItemByIndex(Index)
    End Get
  End Property

  ''' <summary>
  ''' SystemDataWarehouse object from collection based on SystemDataWarehouseID reference.
  ''' </summary>
  Public ReadOnly Property ItemByID(ByVal intID As Integer) As SystemDataWarehouse
    Get
      Return m_objDataWarehousesByID.SafeItem(intID)
    End Get
  End Property

  ''' <summary>
  ''' SystemDataWarehouse object from collection based on SystemDataWarehouseName.
  ''' </summary>
  Public ReadOnly Property ItemByName(ByVal strName As String) As SystemDataWarehouse
    Get
      ' The key is lowercased, so lookups ignore case. A Nothing name throws on ToLower.
      Return m_objDataWarehousesByName.SafeItem(strName.ToLower)
    End Get
  End Property

  Public ReadOnly Property ExistsByName(ByVal strName As String) As Boolean
    Get
      Return m_objDataWarehousesByName.ContainsKey(strName.ToLower)
    End Get
  End Property

  Public ReadOnly Property ExistsByCode(ByVal intReportCode As Integer) As Boolean
    Get
      Return m_objDataWarehousesByCode.ContainsKey(intReportCode)
    End Get
  End Property

  ''' <summary>
  ''' Reloads the whole collection from the database in name order. Any exception is swallowed and
  ''' yields False, and the success or failure progress event fires in Finally with that result.
  ''' </summary>
  Public Function Populate(Optional ByVal objEvents As ScrollingProgressEvents = Nothing) As Boolean

    Dim objConfigDB As ConfigDatabase = Nothing
    Dim objRs As ADODB.Recordset = Nothing
    Dim strSQL As String
    Dim objDataWarehouse As SystemDataWarehouse

    Try

      If (objEvents IsNot Nothing) Then
        objEvents.AddProgressTextEvent.FireEvent("Retrieving system data warehouses ... ")
      End If

      ' The collection is cleared before the query, so a failure part way leaves it empty or
      ' partly filled.
      Clear()

      objConfigDB = ConfigDatabase.Singleton()

      ' The result of OpenConnection is ignored; a failed open surfaces only if the query then
      ' throws.
      objConfigDB.OpenConnection(Nothing)

      strSQL = " SELECT * " & _
               " FROM SYSTEM_SystemDataWarehouses " & _
               " ORDER BY SYSTEM_SystemDataWarehouses.SystemDataWarehouseName "

      objRs = objConfigDB.OpenReadOnlyRecordset(strSQL)

      While Not objRs.EOF

        objDataWarehouse = New SystemDataWarehouse()

        ' Null columns become 0 or empty text through the fallbacks, so several rows with null IDs
        ' would share key 0.
        objDataWarehouse.SystemDataWarehouseID = MelbeTia.Core.ValidationWrapper.SafeInt32(objRs.Fields("SystemDataWarehouseID").Value, 0)
        objDataWarehouse.SystemDataWarehouseName = MelbeTia.Core.ValidationWrapper.SafeString(objRs.Fields("SystemDataWarehouseName").Value, "")
        objDataWarehouse.SystemDataWarehouseCode = MelbeTia.Core.ValidationWrapper.SafeInt32(objRs.Fields("SystemDataWarehouseCode").Value, 0)

        Me.AddSystemDataWarehouse(objDataWarehouse)

        objRs.MoveNext()

      End While

      Populate = True

    Catch ex As Exception

      Populate = False

    Finally

      If (objRs IsNot Nothing) Then objRs.Close()
      objRs = Nothing

      If (objConfigDB IsNot Nothing) Then objConfigDB.CloseConnection()
      objConfigDB = Nothing

      If (objEvents IsNot Nothing) Then
        ' Populate is True here only if the loop finished without an exception.
        objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(Populate)
      End If

    End Try

  End Function

  ''' <summary>
  ''' Moves only the name index key, for example from "sales" to "retail"; the ID and code indexes
  ''' are left as they are.
  ''' </summary>
  Public Sub RenameSystemDataWarehouse(ByVal objSystemDataWarehouse As SystemDataWarehouse, ByVal strOldName As String, ByVal strNewName As String)

    m_objDataWarehousesByName.ReplaceKey(strOldName.ToLower, strNewName.ToLower)

  End Sub

  ''' <summary>
  ''' Moves only the code index key; the object's SystemDataWarehouseCode property is not changed
  ''' here.
  ''' </summary>
  Public Sub ChangeCode(ByVal objSystemDataWarehouse As SystemDataWarehouse, ByVal intOldCode As Integer, ByVal intNewCode As Integer)

    m_objDataWarehousesByCode.ReplaceKey(intOldCode, intNewCode)

  End Sub

  ''' <summary>
  ''' The database delete runs first. Because RemoveFromDatabase swallows its errors, the item
  ''' leaves the collection even if the delete failed.
  ''' </summary>
  Public Sub RemoveSystemDataWarehouse(ByVal objSystemDataWarehouse As SystemDataWarehouse)

    RemoveFromDatabase(objSystemDataWarehouse)

    RemoveFromCollection(objSystemDataWarehouse)

  End Sub

  Private Sub RemoveFromDatabase(ByVal objSystemDataWarehouse As SystemDataWarehouse)

    Dim strSQL As String
    Dim objConfigDB As ConfigDatabase = Nothing

    Try

      objConfigDB = ConfigDatabase.Singleton()

      objConfigDB.OpenConnection(Nothing)

      ' Licence rows that refer to this warehouse are deleted before the warehouse row itself.
      strSQL = " DELETE * " & _
               " FROM SYSTEM_LicensedSystemDataWarehouses " & _
               " WHERE" & _
               " (SystemDataWarehouseID = " & objSystemDataWarehouse.SystemDataWarehouseID & ") "

      objConfigDB.RunStatement(strSQL, 0, 0, True)

      strSQL = " DELETE * " & _
               " FROM SYSTEM_SystemDataWarehouses " & _
               " WHERE" & _
               " (SystemDataWarehouseID = " & objSystemDataWarehouse.SystemDataWarehouseID & ") "

      objConfigDB.RunStatement(strSQL, 0, 0, True)

    Catch ex As Exception

    Finally

      If (objConfigDB IsNot Nothing) Then objConfigDB.CloseConnection()
      objConfigDB = Nothing

    End Try

  End Sub

  ''' <summary>
  ''' Keys are rebuilt from the current property values, so they must match the keys in use. That
  ''' means any rename or code change must already have gone through RenameSystemDataWarehouse or
  ''' ChangeCode.
  ''' </summary>
  Private Sub RemoveFromCollection(ByVal objSystemDataWarehouse As SystemDataWarehouse)

    m_objDataWarehousesByID.SafeRemove(objSystemDataWarehouse.SystemDataWarehouseID)

    m_objDataWarehousesByName.SafeRemove(objSystemDataWarehouse.SystemDataWarehouseName.ToLower)

    m_objDataWarehousesByCode.SafeRemove(objSystemDataWarehouse.SystemDataWarehouseCode)

  End Sub

  ''' <summary>
  ''' The name key is lowercased so that ItemByName and ExistsByName ignore case.
  ''' </summary>
  Public Sub AddSystemDataWarehouse(ByVal objSystemDataWarehouse As SystemDataWarehouse)

    m_objDataWarehousesByID.SafeAdd(objSystemDataWarehouse.SystemDataWarehouseID, objSystemDataWarehouse)

    m_objDataWarehousesByName.SafeAdd(objSystemDataWarehouse.SystemDataWarehouseName.ToLower, objSystemDataWarehouse)

    m_objDataWarehousesByCode.SafeAdd(objSystemDataWarehouse.SystemDataWarehouseCode, objSystemDataWarehouse)

  End Sub

  ''' <summary>
  ''' Inserts or edits the row whose SystemDataWarehouseID matches. After Update it copies the row's
  ''' ID back into the object. Any error yields False, and the collection indexes are not touched.
  ''' </summary>
  Public Function SaveSystemDataWarehouse(ByVal objSystemDataWarehouse As SystemDataWarehouse) As Boolean

    Dim objConfigDB As ConfigDatabase = Nothing
    Dim objRs As ADODB.Recordset = Nothing
    Dim strSQL As String

    Try

      objConfigDB = ConfigDatabase.Singleton()

      objConfigDB.OpenConnection(Nothing)

      strSQL = " SELECT * " & _
               " FROM SYSTEM_SystemDataWarehouses " & _
               " WHERE" & _
               " (SystemDataWarehouseID = " & objSystemDataWarehouse.SystemDataWarehouseID & ") "

      objRs = objConfigDB.OpenWriteRecordset(strSQL)

      ' A new object still has ID 0, which normally matches no row, so a new row is added.
      If (objRs.EOF = True) Then objRs.AddNew()

      objRs.Fields("SystemDataWarehouseName").Value = objSystemDataWarehouse.SystemDataWarehouseName
      objRs.Fields("SystemDataWarehouseCode").Value = objSystemDataWarehouse.SystemDataWarehouseCode

      objRs.Update()

      ' This copy gives a newly added item the ID its row holds. Because the object's ID changes,
      ' it is best added to the collection only after saving.
      objSystemDataWarehouse.SystemDataWarehouseID = MelbeTia.Core.ValidationWrapper.SafeInt32(objRs.Fields("SystemDataWarehouseID").Value, 0)

      SaveSystemDataWarehouse = True

    Catch

      SaveSystemDataWarehouse = False

    Finally

      If (objRs IsNot Nothing) Then objRs.Close()
      objRs = Nothing

      If (objConfigDB IsNot Nothing) Then objConfigDB.CloseConnection()
      objConfigDB = Nothing

    End Try

  End Function

  ''' <summary>
  ''' ID and code stay 0 until they are set; CreateNewCode can supply a code.
  ''' </summary>
  Public Shared Function CreateNewSystemDataWarehouse() As SystemDataWarehouse

    Dim objSystemDataWarehouse As New SystemDataWarehouse

    objSystemDataWarehouse.SystemDataWarehouseName = "New Data File Type"

    Return objSystemDataWarehouse

  End Function

  Public Function CreateNewCode() As Integer

    ' Next includes the lower bound and excludes the upper bound, so the result runs from
    ' 100000000 to 899999998 and always has nine digits. It is not checked against ExistsByCode.
    Return New Random().Next(100000000, 899999999)

  End Function

#Region " IEnumerable "

  Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator

    ' Enumerates in lowercase name order, the same order as ItemByIndex.
    Return m_objDataWarehousesByName.Values.GetEnumerator()

  End Function

  Public Function ToArray() As Object()
    Return m_objDataWarehousesByName.ToArray()
  End Function

#End Region

#End Region

End Class
