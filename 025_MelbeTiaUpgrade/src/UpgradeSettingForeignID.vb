' Describes how a foreign-key field is carried through the upgrade: the primary-ID setting it
' points to, whether it may be null, its default, and a field it requires. The collection keys
' entries by the lower-cased foreign field name, and lookups lower-case their argument too, so
' "CustomerID" and "customerid" reach the same entry. Failed lookups by name or position return
' Nothing, and Exists builds on that. The two string helpers turn the null flag and the default
' into text.
Imports MelbeTia.Core

Public Class UpgradeSettingForeignID
    Private m_strForeignFieldName As String = ""
    ''' <summary>
    ''' Each foreign ID starts with its own empty primary-ID setting, so PrimaryID is not Nothing
    ''' unless a caller sets it that way.
    ''' </summary>
    Private m_objPrimaryID As New UpgradeSettingPrimaryID
    Private m_bolAllowNull As Boolean = False
    ''' <summary>
    ''' Starts as an empty string; ToDefaultValueString also gives "" for Nothing.
    ''' </summary>
    Private m_varDefaultValue As Object = ""
    Private m_strRequiredFieldName As String = ""

    Public Property ForeignFieldName() As String
        Get
            Return m_strForeignFieldName
        End Get
        Set(ByVal Value As String)
            m_strForeignFieldName = Value
        End Set
    End Property

    Public Property PrimaryID() As UpgradeSettingPrimaryID
        Get
            Return m_objPrimaryID
        End Get
        Set(ByVal Value As UpgradeSettingPrimaryID)
            m_objPrimaryID = Value
        End Set
    End Property

    Public Property DefaultValue() As Object
        Get
            Return m_varDefaultValue
        End Get
        Set(ByVal Value As Object)
            m_varDefaultValue = Value
        End Set
    End Property

    Public Property AllowNull() As Boolean
        Get
            Return m_bolAllowNull
        End Get
        Set(ByVal Value As Boolean)
            m_bolAllowNull = Value
        End Set
    End Property

    Public Property RequiredFieldName() As String
        Get
            Return m_strRequiredFieldName
        End Get
        Set(ByVal Value As String)
            m_strRequiredFieldName = Value
        End Set
    End Property

    ''' <summary>
    ''' Gives the nullability keyword: True yields "NULL", and False (the starting value) yields
    ''' "NOT NULL".
    ''' </summary>
    Public Function ToAllowNullString() As String
        If m_bolAllowNull Then
            Return "NULL"
        Else
            Return "NOT NULL"
        End If
    End Function

    ''' <summary>
    ''' Nothing yields ""; otherwise the value's ToString is returned, so 0 gives "0".
    ''' </summary>
    Public Function ToDefaultValueString() As String
        If Not m_varDefaultValue Is Nothing Then
            Return m_varDefaultValue.ToString
        Else
            Return ""
        End If
    End Function
End Class

Public Class UpgradeSettingForeignIDs
    Implements System.Collections.IEnumerable

    Private m_objForeignIDs As SafeSortedList(Of String, UpgradeSettingForeignID)

    Public Sub New()
        Clear()
    End Sub

    Public Sub Clear()
        m_objForeignIDs = New SafeSortedList(Of String, UpgradeSettingForeignID)
    End Sub

    Public Sub AddForeignID(ByVal objForeignID As UpgradeSettingForeignID)
        ' The key is taken at Add time, so changing ForeignFieldName afterwards leaves the entry
        ' under its old key.
        m_objForeignIDs.Add(objForeignID.ForeignFieldName.ToLower, objForeignID)
    End Sub

    Public Function ItemByIndex(ByVal Index As Integer) As UpgradeSettingForeignID
        On Error Resume Next
        ' Positions follow the list's Values collection, not the order of adding; a bad index
        ' yields Nothing.
        Return m_objForeignIDs.Values(Index)
    End Function

    Public Function ItemByName(ByVal strName As String) As UpgradeSettingForeignID
        On Error Resume Next
        Return m_objForeignIDs.Item(strName.ToLower)
    End Function

    Public Function Exists(ByVal strName As String) As Boolean
        On Error Resume Next
        ' This is True only when ItemByName returns an entry; any failure there comes back as
        ' Nothing, and so as False.
        Return ItemByName(strName) IsNot Nothing
    End Function

    Public Function Count() As Integer
        Return m_objForeignIDs.Count
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_objForeignIDs.Values.GetEnumerator
    End Function

End Class
