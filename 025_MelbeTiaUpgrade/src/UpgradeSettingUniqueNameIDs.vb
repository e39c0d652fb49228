' Keeps names unique within a named group during the upgrade. A group keeps reserved old names and
' every name it hands out in one all-names list. CreateUniqueName derives a name against that
' list, records the old-to-new mapping, and adds the result so later calls see it. Names are
' compared lower-cased throughout. UpgradeSettingUniqueName ties a field to a group and a method,
' and the last class keys groups by lower-cased ID.
Imports MelbeTia.Core

Public Class UpgradeSettingUniqueName
    Private m_objID As UpgradeSettingUniqueNameID = Nothing
    Private m_strFieldName As String = ""
    ''' <summary>
    ''' Unless set, the method is Rename.
    ''' </summary>
    Private m_intMethod As UpgradeSettingUniqueNameMethodEnum = UpgradeSettingUniqueNameMethodEnum.Rename

    Public Property ID() As UpgradeSettingUniqueNameID
        Get
            Return m_objID
        End Get
        Set(ByVal Value As UpgradeSettingUniqueNameID)
            m_objID = Value
        End Set
    End Property

    Public Property FieldName() As String
        Get
            Return m_strFieldName
        End Get
        Set(ByVal Value As String)
            m_strFieldName = Value
        End Set
    End Property

    Public Property Method() As UpgradeSettingUniqueNameMethodEnum
        Get
            Return m_intMethod
        End Get
        Set(ByVal Value As UpgradeSettingUniqueNameMethodEnum)
            m_intMethod = Value
        End Set
    End Property

End Class

Public Class UpgradeSettingUniqueNameID
    Private m_strID As String = ""
    ''' <summary>
    ''' The three lists work together: reserved holds old names registered up front, new maps a
    ''' lower-cased original name to the name created for it, and all holds every reserved or
    ''' created name in lower case.
    ''' </summary>
    Private m_objReservedNames As New SafeSortedList(Of String, String)
    Private m_objNewNames As New SafeSortedList(Of String, String)
    Private m_objAllNames As New SafeSortedList(Of String, String)

    Public Property ID() As String
        Get
            Return m_strID
        End Get
        Set(ByVal Value As String)
            m_strID = Value
        End Set
    End Property

    ''' <summary>
    ''' The two adds are guarded separately, so a name already present in one list is still added to
    ''' the other, and repeats are ignored.
    ''' </summary>
    Public Sub AddReservedName(ByVal strOldName As String)
        Try
            m_objReservedNames.Add(strOldName.ToLower, strOldName.ToLower)
        Catch ex As Exception
        End Try
        Try
            m_objAllNames.Add(strOldName.ToLower, strOldName.ToLower)
        Catch
        End Try
    End Sub

    Public Function CreateUniqueName(ByVal strName As String) As String
        Dim strResult As String
        Try
            ' MakeUniqueKey runs on the all-names list, which at this moment holds every name
            ' reserved or created so far in this group.
            strResult = m_objAllNames.MakeUniqueKey(strName)
            m_objNewNames.Add(strName.ToLower, strResult)
        Catch
            ' If MakeUniqueKey or the mapping Add throws, the original name is used unchanged.
            strResult = strName
        End Try
        Try
            ' The result is recorded even when it fell back to the original name, so it is in the
            ' all-names list for later calls.
            m_objAllNames.Add(strResult.ToLower, strResult.ToLower)
        Catch
        End Try
        Return strResult
    End Function

    ''' <summary>
    ''' Looks up the stored rename case-insensitively; if none is stored, or on any error, the old
    ''' name is returned.
    ''' </summary>
    Public Function GetNewName(ByVal strOldName As String) As String
        Try
            Dim value As String = m_objNewNames.Item(strOldName.ToLower)
            If value Is Nothing Then Return strOldName
            Return value
        Catch
            Return strOldName
        End Try
    End Function

    Public Function ReservedNameExists(ByVal strOldName As String) As Boolean
        Dim value As String
        Try
            value = m_objReservedNames.Item(strOldName.ToLower)
            If value Is Nothing Then value = ""
        Catch
            value = ""
        End Try
        ' Returns True when the stored entry is non-empty; a missing name gives "" whether the
        ' lookup throws or returns Nothing.
        Return value.Length > 0
    End Function

    Public Function NewNameExists(ByVal strOldName As String) As Boolean
        Dim value As String
        Try
            value = m_objNewNames.Item(strOldName.ToLower)
            If value Is Nothing Then value = ""
        Catch
            value = ""
        End Try
        ' Applies the same test to the rename map, so this is True once CreateUniqueName has
        ' recorded a mapping for this old name.
        Return value.Length > 0
    End Function

End Class

Public Class UpgradeSettingUniqueNameIDs
    Implements System.Collections.IEnumerable

    Private m_objUniqueNames As SafeSortedList(Of String, UpgradeSettingUniqueNameID)

    Public Sub New()
        Clear()
    End Sub

    Public Sub Clear()
        m_objUniqueNames = New SafeSortedList(Of String, UpgradeSettingUniqueNameID)
    End Sub

    Public Sub AddUniqueName(ByVal objUniqueNameID As UpgradeSettingUniqueNameID)
        ' The key is taken from ID at Add time, so later changes to ID do not move the entry.
        m_objUniqueNames.Add(objUniqueNameID.ID.ToLower, objUniqueNameID)
    End Sub

    Public Function ItemByIndex(ByVal Index As Integer) As UpgradeSettingUniqueNameID
        On Error Resume Next
        Return m_objUniqueNames.Values(Index)
    End Function

    Public Function ItemByID(ByVal strID As String) As UpgradeSettingUniqueNameID
        On Error Resume Next
        ' An unknown ID or any error yields Nothing because of On Error Resume Next.
        Return m_objUniqueNames.Item(strID.ToLower)
    End Function

    Public Function Count() As Integer
        On Error Resume Next
        Return m_objUniqueNames.Count
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' Enumerates the groups themselves, not key/value pairs.
        Return m_objUniqueNames.Values.GetEnumerator
    End Function

End Class
