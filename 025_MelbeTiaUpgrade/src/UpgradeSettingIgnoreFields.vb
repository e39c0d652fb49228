' Lists fields to leave out of the upgrade, each with a value to reset it to. The collection keys
' entries by the lower-cased field name, so lookups ignore case. Lookups by name or position
' return Nothing on failure, and enumeration yields the field entries themselves.
Imports MelbeTia.Core

Public Class UpgradeSettingIgnoreField
    Private m_strFieldName As String = ""
    ''' <summary>
    ''' Starts as an empty string; ToResetValueString gives "" for both "" and Nothing, and "0" for
    ''' 0.
    ''' </summary>
    Private m_varResetValue As Object = ""

    Public Property FieldName() As String
        Get
            Return m_strFieldName
        End Get
        Set(ByVal Value As String)
            m_strFieldName = Value
        End Set
    End Property

    Public Property ResetValue() As Object
        Get
            Return m_varResetValue
        End Get
        Set(ByVal Value As Object)
            m_varResetValue = Value
        End Set
    End Property

    Public Function ToResetValueString() As String
        If Not m_varResetValue Is Nothing Then
            Return m_varResetValue.ToString
        Else
            Return ""
        End If
    End Function
End Class

Public Class UpgradeSettingIgnoreFields
    Implements System.Collections.IEnumerable

    Private m_objIgnoreFields As SafeSortedList(Of String, UpgradeSettingIgnoreField)

    Public Sub New()
        Clear()
    End Sub

    Public Sub Clear()
        m_objIgnoreFields = New SafeSortedList(Of String, UpgradeSettingIgnoreField)
    End Sub

    Public Sub AddIgnore(ByVal objIgnoreField As UpgradeSettingIgnoreField)
        ' The key is fixed at Add time from FieldName.ToLower. This method has no error handling,
        ' so a FieldName of Nothing makes ToLower throw here.
        m_objIgnoreFields.Add(objIgnoreField.FieldName.ToLower, objIgnoreField)
    End Sub

    Public Function ItemByIndex(ByVal Index As Integer) As UpgradeSettingIgnoreField
        On Error Resume Next
        Return m_objIgnoreFields.Values(Index)
    End Function

    Public Function ItemByName(ByVal strName As String) As UpgradeSettingIgnoreField
        On Error Resume Next
        Return m_objIgnoreFields.Item(strName.ToLower)
    End Function

    Public Function Exists(ByVal strName As String) As Boolean
        On Error Resume Next
        ' Returns False when the name is unknown or the lookup fails.
        Return ItemByName(strName) IsNot Nothing
    End Function

    Public Function Count() As Integer
        On Error Resume Next
        ' Any error would make Count return 0.
        Return m_objIgnoreFields.Count
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' Enumerates the values, so For Each receives UpgradeSettingIgnoreField items rather than
        ' key/value pairs.
        Return m_objIgnoreFields.Values.GetEnumerator
    End Function

End Class
