''' <summary>
''' Holds unique-name settings keyed by each setting's FieldName in lower case, so lookups by name
''' ignore case. The constructor calls Clear to create the list, so the other members rely on it
''' having run. ItemByName feeds MustRename, which reports whether the matching entry's method is
''' Rename. Position lookups, Count and enumeration all read the same list.
''' </summary>
Public Class UpgradeSettingUniqueNames
    Implements System.Collections.IEnumerable

    Private m_objUniqueNames As Core.SafeSortedList(Of String, UpgradeSettingUniqueName)

    Public Sub Clear()
        ' Replaces the list with a new empty instance instead of removing entries, so anything
        ' still holding the old list keeps its contents.
        m_objUniqueNames = New Core.SafeSortedList(Of String, UpgradeSettingUniqueName)()
    End Sub
    Public Sub AddUniqueName(ByVal objUniqueName As UpgradeSettingUniqueName)
        ' Lower-casing the key is what makes ItemByName case-blind; "Name" and "NAME" produce the
        ' same key.
        m_objUniqueNames.Add(objUniqueName.FieldName.ToLower(), objUniqueName)
    End Sub
    Public Function ItemByIndex(ByVal Index As Integer) As UpgradeSettingUniqueName
        ' If the index is out of range, the error is swallowed and the function returns Nothing.
        On Error Resume Next

        Return m_objUniqueNames.Values(Index)
    End Function
    Public Function ItemByName(ByVal strName As String) As UpgradeSettingUniqueName
        ' A missing key, or a Nothing strName failing on ToLower, is swallowed, and objCount stays
        ' Nothing.
        On Error Resume Next

        Dim objCount As UpgradeSettingUniqueName

        objCount = m_objUniqueNames(strName.ToLower())

        Return objCount

    End Function
    Public Function MustRename(ByVal strName As String) As Boolean
        Dim objName As UpgradeSettingUniqueName

        ' A missing entry and any exception both mean no rename.
        Try
            objName = ItemByName(strName)
            If objName IsNot Nothing Then
                MustRename = (objName.Method = UpgradeSettingUniqueNameMethodEnum.Rename)
            Else
                MustRename = False
            End If
        Catch ex As Exception
            MustRename = False
        End Try

    End Function
    Public Function Count() As Integer
        On Error Resume Next

        Return m_objUniqueNames.Count
    End Function
#Region "IEnumerable Interface"
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_objUniqueNames.Values.GetEnumerator
    End Function
#End Region

    Public Sub New()
        Clear()
    End Sub
End Class
