Imports MelbeTia.Core

''' <summary>
''' In-memory cache of the workspace's info rows in SYSTEM_WorkspaceInfos, keyed by
''' WorkspaceInfoEnum (the row's WorkspaceInfoID). Getters read the cache; each setter writes
''' straight through to the workspace database.
''' </summary>
Public Class WorkspaceInfos

    Private m_objValues As SafeSortedList(Of WorkspaceInfoEnum, String)

    Public Sub New()
        Clear()
    End Sub

    Public Sub Clear()
        m_objValues = New SafeSortedList(Of WorkspaceInfoEnum, String)
        m_objValues.SafeAdd(WorkspaceInfoEnum.DatabaseProduct, "")
        m_objValues.SafeAdd(WorkspaceInfoEnum.DatabaseVersion, "")
    End Sub

    ''' <summary>
    ''' Reads every cached info over one connection. An info with no row keeps its value.
    ''' </summary>
    Public Function Populate() As Boolean
        Dim objDatabase As WorkspaceDatabase = WorkspaceDatabase.Singleton
        Dim objRecordset As ADODB.Recordset = Nothing

        Try
            objDatabase.OpenConnection()
            For Each intInfo As WorkspaceInfoEnum In m_objValues.Keys.ToArray
                objRecordset = objDatabase.OpenReadOnlyRecordset(" SELECT * FROM " & _Constants.SYSTEM_TABLE_WORKSPACE_INFOS & " WHERE WorkspaceInfoID = " & CStr(CInt(intInfo)))
                If Not objRecordset.EOF Then m_objValues(intInfo) = SafeString(objRecordset.Fields("Value").Value, "")
                objRecordset.Close()
                objRecordset = Nothing
            Next
            Return True
        Catch ex As Exception
            Return False
        Finally
            If objRecordset IsNot Nothing Then objRecordset.Close()
            objDatabase.CloseConnection()
        End Try
    End Function

    ''' <summary>
    ''' Updates the row of this info, or adds one when none exists.
    ''' </summary>
    Private Function UpdateSingle(ByVal intInfo As WorkspaceInfoEnum, ByVal strValue As String) As Boolean
        Dim objDatabase As WorkspaceDatabase = WorkspaceDatabase.Singleton
        Dim objRecordset As ADODB.Recordset = Nothing

        Try
            m_objValues(intInfo) = strValue
            objDatabase.OpenConnection()
            objRecordset = objDatabase.OpenWriteRecordset(" SELECT * FROM " & _Constants.SYSTEM_TABLE_WORKSPACE_INFOS & " WHERE WorkspaceInfoID = " & CStr(CInt(intInfo)))
            If objRecordset.EOF Then objRecordset.AddNew()
            objRecordset.Fields("WorkspaceInfoID").Value = CInt(intInfo)
            objRecordset.Fields("Value").Value = strValue
            objRecordset.Update()
            Return True
        Catch ex As Exception
            Return False
        Finally
            If objRecordset IsNot Nothing Then objRecordset.Close()
            objDatabase.CloseConnection()
        End Try
    End Function

    Public Property DatabaseProduct() As String
        Get
            Return m_objValues.SafeItem(WorkspaceInfoEnum.DatabaseProduct)
        End Get
        Set(ByVal value As String)
            UpdateSingle(WorkspaceInfoEnum.DatabaseProduct, value)
        End Set
    End Property

    Public Property DatabaseVersion() As String
        Get
            Return m_objValues.SafeItem(WorkspaceInfoEnum.DatabaseVersion)
        End Get
        Set(ByVal value As String)
            UpdateSingle(WorkspaceInfoEnum.DatabaseVersion, value)
        End Set
    End Property

End Class
