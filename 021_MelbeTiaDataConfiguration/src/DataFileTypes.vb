' Loads every data file type and its prefixes from the configuration database and keeps them in
' three indexes that hold the same objects, keyed by ID text, by lowercase Name, and by Order.
' Populate clears the indexes, opens the shared connection, reads the types sorted by Order, loads
' each type's prefixes on that same connection, and adds the type to all three indexes.
' AddDataFileType and RemoveDataFileType update all three indexes together. RenameDataFileType and
' ReorderDataFileType only change one key after the caller has changed a property.
' SaveDataFileTypes inserts or updates one type row and rewrites its prefix rows. The default
' indexer, enumeration and ToArray all follow Order.
Imports MelbeTia.Core

Public Class DataFileTypes
    Implements Collections.IEnumerable

    ''' <summary>
    ''' Count reads the ID index, while the indexer and enumeration walk the Order index, so the two
    ''' agree only while every type has a distinct Order.
    ''' </summary>
    Private m_objDataFileTypesByID As SafeDictionary(Of String, DataFileType)       ' Key = ID
    Private m_objDataFileTypesByName As SafeSortedList(Of String, DataFileType)    ' Key = lcase(Name)
    Private m_objDataFileTypesByOrder As SafeSortedList(Of Integer, DataFileType)   ' Key = Order

    Public Sub New()
        Clear()
    End Sub
    Public Sub Clear()
        m_objDataFileTypesByID = New SafeDictionary(Of String, DataFileType)
        m_objDataFileTypesByName = New SafeSortedList(Of String, DataFileType)
        m_objDataFileTypesByOrder = New SafeSortedList(Of Integer, DataFileType)
    End Sub


    ' ***************************************************************************************************************
    ' PUBLIC PROPERTIES
    ' ***************************************************************************************************************
    Public ReadOnly Property Count() As Integer
        Get
            Return m_objDataFileTypesByID.Count
        End Get
    End Property
    Public ReadOnly Property ItemByID(ByVal intID As Integer) As DataFileType
        Get
            ' The ID is turned into text to form the key; for example, 7 becomes "7", the same key
            ' AddDataFileType builds from the Byte ID.
            Return m_objDataFileTypesByID.SafeItem(intID.ToString)
        End Get
    End Property
    Public ReadOnly Property ItemByName(ByVal strName As String) As DataFileType
        Get
            ' The name is lowered first, so a lookup ignores case, as the keys were lowered when
            ' added.
            Return m_objDataFileTypesByName.SafeItem(strName.ToLower)
        End Get
    End Property
    Public ReadOnly Property ItemByCaption(ByVal strCaption As String) As DataFileType
        Get
            Dim o As DataFileType = Nothing
            Dim objMatch As DataFileType = Nothing
            Try
                ' Scans the ID index and compares captions ignoring case, returning the first
                ' match; with no match, or on any error, the result is Nothing.
                For Each o In m_objDataFileTypesByID.Values
                    If String.Compare(o.Caption, strCaption, True) = 0 Then objMatch = o
                    If objMatch IsNot Nothing Then Exit For
                Next
            Catch ex As Exception
                objMatch = Nothing
            End Try
            Return objMatch
        End Get
    End Property
    Default Public ReadOnly Property ItemByIndex(ByVal Index As Integer) As DataFileType
        Get
            ' Index is a position in Order sequence, not an Order value; for example, with Orders
            ' 2, 5 and 9, Index 1 returns the type whose Order is 5.
            Return m_objDataFileTypesByOrder.SafeItemByIndex(Index)
        End Get
    End Property
    Public ReadOnly Property ExistsByName(ByVal strName As String) As Boolean
        Get
            Return m_objDataFileTypesByName.ContainsKey(strName.ToLower)
        End Get
    End Property
    Public ReadOnly Property ExistsByOrder(ByVal intOrder As Integer) As Boolean
        Get
            Return m_objDataFileTypesByOrder.ContainsKey(intOrder)
        End Get
    End Property


    ''' <summary>
    ''' Returns True only when every type row has been read. The indexes are cleared before loading,
    ''' so after a failure they hold only the rows read before the error. The final progress event
    ''' fires in Finally, so it reports the outcome on both success and failure.
    ''' </summary>
    Public Function Populate(Optional ByVal objEvents As ScrollingProgressEvents = Nothing) As Boolean

        Dim strQuery As String
        Dim objConfigDatabase As ConfigDatabase = Nothing
        Dim objRecordset As ADODB.Recordset = Nothing
        Dim objDataFileType As DataFileType
        Dim blnSuccess As Boolean = False

        Try
            If objEvents IsNot Nothing Then objEvents.AddProgressTextEvent.FireEvent("Retrieving data file types ... ")
            Clear()

            objConfigDatabase = ConfigDatabase.Singleton()
            ' This one connection is reused by PopulateDataFileTypePrefixes, so that method must
            ' not close it; it is closed only in Finally below.
            objConfigDatabase.OpenConnection()

            strQuery = " SELECT * " & _
                       " FROM SYSTEM_DataFileTypes " & _
                       " ORDER BY SYSTEM_DataFileTypes.Order, " & _
                       " SYSTEM_DataFileTypes.Caption "


            objRecordset = objConfigDatabase.OpenReadOnlyRecordset(strQuery)

            While Not objRecordset.EOF

                objDataFileType = New DataFileType
                objDataFileType.DataFileTypeID = ValidationWrapper.SafeByte(objRecordset.Fields("DataFileTypeID").Value)
                objDataFileType.Order = ValidationWrapper.SafeByte(objRecordset.Fields("Order").Value)
                objDataFileType.Name = ValidationWrapper.SafeString(objRecordset.Fields("Name").Value)
                objDataFileType.Caption = ValidationWrapper.SafeString(objRecordset.Fields("Caption").Value)
                objDataFileType.ShortCaption = ValidationWrapper.SafeString(objRecordset.Fields("ShortCaption").Value)
                objDataFileType.Publisher = ValidationWrapper.SafeString(objRecordset.Fields("Publisher").Value)
                objDataFileType.FolderName = ValidationWrapper.SafeString(objRecordset.Fields("FolderName").Value)
                objDataFileType.DatabaseFileName = ValidationWrapper.SafeString(objRecordset.Fields("DatabaseFileName").Value)
                objDataFileType.HasSchemaIniFile = ValidationWrapper.SafeBoolean(objRecordset.Fields("HasSchemaIniFile").Value)

                ' Prefixes are loaded before the type is added, so a type is complete once it
                ' appears in the indexes.
                PopulateDataFileTypePrefixes(objConfigDatabase, objDataFileType)

                AddDataFileType(objDataFileType)
                objRecordset.MoveNext()

            End While

            blnSuccess = True
            Return True

        Catch ex As Exception
            Return False
        Finally
            If objRecordset IsNot Nothing Then objRecordset.Close()
            objRecordset = Nothing
            If objConfigDatabase IsNot Nothing Then objConfigDatabase.CloseConnection()
            objConfigDatabase = Nothing
            If objEvents IsNot Nothing Then objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(blnSuccess)
        End Try

    End Function

    ''' <summary>
    ''' Errors here are swallowed, so a failed prefix query leaves that type with the prefixes read
    ''' so far and Populate carries on. The numeric ID is placed straight into the SQL; for example,
    ''' ID 3 gives "... DataFileTypeID = 3".
    ''' </summary>
    Private Sub PopulateDataFileTypePrefixes(ByVal objConfigDatabase As ConfigDatabase, ByVal objDataFileType As DataFileType)

        Dim strQuery As String
        Dim objRecordset As ADODB.Recordset = Nothing

        Try

            strQuery = " SELECT ALL * " & _
                       " FROM SYSTEM_DataFileTypePrefixes " & _
                       " WHERE SYSTEM_DataFileTypePrefixes.DataFileTypeID = " & objDataFileType.DataFileTypeID & " "

            objRecordset = objConfigDatabase.OpenReadOnlyRecordset(strQuery)

            While Not objRecordset.EOF
                objDataFileType.Prefixes.AddPrefix(ValidationWrapper.SafeString(objRecordset.Fields("Prefix").Value))

                objRecordset.MoveNext()
            End While

        Catch ex As Exception
        Finally
            If objRecordset IsNot Nothing Then objRecordset.Close()
            objRecordset = Nothing
        End Try
    End Sub

    Public Sub RenameDataFileType(ByVal objDataFileType As DataFileType, ByVal strOldCaption As String, ByVal strNewVCaption As String)

        ' Only the key of the name index is changed; the caller sets the object's own property.
        ' Both strings are lowered to match that index's keys; for example, "Xero" becomes "xero".
        m_objDataFileTypesByName.ReplaceKey(strOldCaption.ToLower, strNewVCaption.ToLower)

    End Sub

    Public Sub ReorderDataFileType(ByVal objDataFileType As DataFileType, ByVal intOldOrder As Byte, ByVal intNewOrder As Byte)

        ' Moves the entry to its new Order key, so enumeration and the indexer follow the new
        ' position; the caller sets the Order property itself.
        m_objDataFileTypesByOrder.ReplaceKey(intOldOrder, intNewOrder)

    End Sub

    Public Sub RemoveDataFileType(ByVal objDataFileType As DataFileType)
        ' The database delete runs first. Its errors are swallowed, so the entry is removed from
        ' the collection even if the delete failed.
        RemoveDataFileTypeFromDatabase(objDataFileType)
        RemoveDataFileTypeFromCollection(objDataFileType)
    End Sub

    Private Sub RemoveDataFileTypeFromDatabase(ByVal objDataFileType As DataFileType)

        Dim objConfigDatabase As ConfigDatabase = Nothing
        Dim strStatement As String
        Dim intRowsAffected As Integer

        Try

            objConfigDatabase = ConfigDatabase.Singleton()
            objConfigDatabase.OpenConnection()

            ' Rows that refer to the type, the licence rows and then the prefix rows, are deleted
            ' before the type row itself.
            strStatement = " DELETE * " & _
                           " FROM SYSTEM_LicensedDataFileTypes " & _
                           " WHERE (DataFileTypeID = " & objDataFileType.DataFileTypeID & ") "

            objConfigDatabase.RunStatement(strStatement, 0, intRowsAffected, True)

            strStatement = " DELETE * " & _
                           " FROM SYSTEM_DataFileTypePrefixes " & _
                           " WHERE (DataFileTypeID = " & objDataFileType.DataFileTypeID & ") "

            objConfigDatabase.RunStatement(strStatement, 0, intRowsAffected, True)


            strStatement = " DELETE * " & _
                           " FROM SYSTEM_DataFileTypes " & _
                           " WHERE (DataFileTypeID = " & objDataFileType.DataFileTypeID & ") "

            objConfigDatabase.RunStatement(strStatement, 0, intRowsAffected, True)


        Catch ex As Exception
        Finally
            If objConfigDatabase IsNot Nothing Then objConfigDatabase.CloseConnection()
            objConfigDatabase = Nothing
        End Try

    End Sub

    Private Sub RemoveDataFileTypeFromCollection(ByVal objDataFileType As DataFileType)

        ' Removal uses the object's current ID, Name and Order, so these must still be the keys it
        ' was indexed under.
        m_objDataFileTypesByID.SafeRemove(objDataFileType.DataFileTypeID.ToString)
        m_objDataFileTypesByName.SafeRemove(objDataFileType.Name.ToLower)
        m_objDataFileTypesByOrder.SafeRemove(objDataFileType.Order)

    End Sub

    Public Sub AddDataFileType(ByVal objDataFileType As DataFileType)

        ' The same reference is stored in all three indexes, so a property change made through one
        ' lookup is seen through the others.
        m_objDataFileTypesByID.SafeAdd(objDataFileType.DataFileTypeID.ToString, objDataFileType)
        m_objDataFileTypesByName.SafeAdd(objDataFileType.Name.ToLower, objDataFileType)
        m_objDataFileTypesByOrder.SafeAdd(objDataFileType.Order, objDataFileType)

    End Sub

    ''' <summary>
    ''' Selects the row by ID. If there is none, as for a new type whose ID is 0, AddNew inserts
    ''' one; otherwise the existing row is updated in place. Any failure, including one from the
    ''' prefix save, returns False. Saving does not add the type to this collection.
    ''' </summary>
    Public Function SaveDataFileTypes(ByVal objDataFileType As DataFileType) As Boolean

        Dim objConfigDatabase As ConfigDatabase = Nothing
        Dim objRecordset As ADODB.Recordset = Nothing
        Dim strQuery As String

        Try
            objConfigDatabase = ConfigDatabase.Singleton()
            objConfigDatabase.OpenConnection()

            strQuery = " SELECT * " & _
                       " FROM SYSTEM_DataFileTypes " & _
                       " WHERE (DataFileTypeID = " & objDataFileType.DataFileTypeID & ") "

            objRecordset = objConfigDatabase.OpenWriteRecordset(strQuery)

            If objRecordset.EOF Then
                objRecordset.AddNew()
            End If

            objRecordset.Fields("Order").Value = objDataFileType.Order
            objRecordset.Fields("Name").Value = objDataFileType.Name
            objRecordset.Fields("Caption").Value = objDataFileType.Caption
            objRecordset.Fields("ShortCaption").Value = objDataFileType.ShortCaption
            objRecordset.Fields("Publisher").Value = objDataFileType.Publisher
            objRecordset.Fields("FolderName").Value = objDataFileType.FolderName
            objRecordset.Fields("DatabaseFileName").Value = objDataFileType.DatabaseFileName
            objRecordset.Fields("HasSchemaIniFile").Value = objDataFileType.HasSchemaIniFile
            objRecordset.Update()

            ' The ID field is never written here, so reading it back after Update gives the saved
            ' row's ID, and for a new row that value replaces 0 before the prefixes are written
            ' under it.
            objDataFileType.DataFileTypeID = ValidationWrapper.SafeByte(objRecordset.Fields("DataFileTypeID").Value)

            SaveDataFileTypePrefixes(objConfigDatabase, objDataFileType)

            Return True

        Catch ex As Exception
            Return False
        Finally
            If objRecordset IsNot Nothing Then objRecordset.Close()
            objRecordset = Nothing
            If objConfigDatabase IsNot Nothing Then objConfigDatabase.CloseConnection()
            objConfigDatabase = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Replaces all prefix rows for the type: delete first, then insert the current set. Errors
    ''' are passed to the caller, and a failure after the delete leaves fewer rows.
    ''' </summary>
    Private Sub SaveDataFileTypePrefixes(ByVal objConfigDatabase As ConfigDatabase, ByVal objDataFileType As DataFileType)

        Dim strQuery, strPrefix As String
        Dim objRecordset As ADODB.Recordset = Nothing
        Dim intRowsAffected As Integer

        Try

            strQuery = " DELETE * " & _
                       " FROM SYSTEM_DataFileTypePrefixes " & _
                       " WHERE DataFileTYpeID = " & objDataFileType.DataFileTypeID
            objConfigDatabase.RunStatement(strQuery, 0, intRowsAffected, True)



            strQuery = " SELECT * " & _
                       " FROM SYSTEM_DataFileTypePrefixes " & _
                       " WHERE DataFileTYpeID = " & objDataFileType.DataFileTypeID

            ' Opens a writable recordset on the same filter, now empty, so that AddNew below can
            ' insert the rows.
            objRecordset = objConfigDatabase.OpenWriteRecordset(strQuery)

            For Each strPrefix In objDataFileType.Prefixes
                objRecordset.AddNew()
                objRecordset.Fields("Prefix").Value = strPrefix
                ' Each new prefix row takes the type's current ID, which for a newly saved type is
                ' the ID just read back.
                objRecordset.Fields("DataFileTypeID").Value = objDataFileType.DataFileTypeID
                objRecordset.Update()
            Next

        Catch ex As Exception
            Throw
        Finally
            If objRecordset IsNot Nothing Then objRecordset.Close()
            objRecordset = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns a type with ID 0, Order 0 and placeholder names. It is neither added to a collection
    ''' nor saved, so SaveDataFileTypes inserts it unless a row with ID 0 already exists.
    ''' </summary>
    Public Shared Function CreateNewDataFileType() As DataFileType

        Dim objDataFileType As New DataFileType
        With objDataFileType
            .Name = "New Data File Type"
            .Caption = "New Data File Type"
            .ShortCaption = "New Data File Type"
        End With

        Return objDataFileType

    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' Enumerates in ascending Order, the same sequence the default indexer uses.
        Return m_objDataFileTypesByOrder.Values.GetEnumerator
    End Function

    Public Function ToArray() As Object()
        Return m_objDataFileTypesByOrder.ToArray
    End Function
End Class
