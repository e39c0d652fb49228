' Tracks a primary-key field and maps each old key value to its new one; UpgradeSettingForeignID
' entries point to these settings. Pairings are added with AddPairing and read back with
' GetPairing, both keyed by the old value's string form. The collection indexes every setting
' twice, once by lower-cased ID and once by lower-cased field name. Any failed lookup in the
' collection returns Nothing.
Imports MelbeTia.Core

Public Class UpgradeSettingPrimaryID
    Private m_strID As String = ""
    Private m_intIndex As Integer = 0
    Private m_strFieldName As String = ""
    Private m_bolPreserveAutoIncrement As Boolean = False
    ''' <summary>
    ''' Keys are old IDs as strings, and values are the new IDs as passed in.
    ''' </summary>
    Private m_objIDPairing As New Hashtable

    Public Property ID() As String
        Get
            Return m_strID
        End Get
        Set(ByVal Value As String)
            m_strID = Value
        End Set
    End Property

    Public Property Index() As Integer
        Get
            Return m_intIndex
        End Get
        Set(ByVal Value As Integer)
            m_intIndex = Value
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

    Public Property PreserveAutoIncrement() As Boolean
        Get
            Return m_bolPreserveAutoIncrement
        End Get
        Set(ByVal Value As Boolean)
            m_bolPreserveAutoIncrement = Value
        End Set
    End Property

    ''' <summary>
    ''' The first pairing for an old ID wins, because Hashtable.Add throws on a duplicate key and
    ''' the exception is swallowed. For example, AddPairing(5, 12) followed by AddPairing(5, 13)
    ''' keeps 12. An old ID of Nothing throws in ToString and is ignored the same way.
    ''' </summary>
    Public Sub AddPairing(ByVal intOldID, ByVal intNewID)
        Try
            m_objIDPairing.Add(intOldID.ToString, intNewID)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Looks up by the old ID's string form; if the old ID is not paired or the lookup throws,
    ''' intDefault is returned instead.
    ''' </summary>
    Public Function GetPairing(ByVal intOldID, ByVal intDefault) As Object
        Dim objResult As Object
        Try
            ' Because keys are strings, an Integer 5 and a String "5" find the same pairing. After
            ' AddPairing(5, 12), GetPairing("5", -1) returns 12, while GetPairing(7, -1) returns
            ' -1.
            If m_objIDPairing.ContainsKey(intOldID.ToString) Then
                objResult = m_objIDPairing.Item(intOldID.ToString)
            Else
                objResult = intDefault
            End If
        Catch
            objResult = intDefault
        End Try
        Try
            If objResult.ToString = 0.ToString And intOldID.ToString = 0.ToString And m_objIDPairing.Count > 0 Then
                intOldID = m_objIDPairing.Item(0)
            End If
        Catch
        End Try
        Return objResult
    End Function
End Class

Public Class UpgradeSettingPrimaryIDs
    Implements System.Collections.IEnumerable

    Private m_objPrimaryIDs As SafeSortedList(Of String, UpgradeSettingPrimaryID)
    Private m_objPrimaryIDsByFieldName As SafeSortedList(Of String, UpgradeSettingPrimaryID)

    Public Sub New()
        Clear()
    End Sub

    Public Sub Clear()
        m_objPrimaryIDs = New SafeSortedList(Of String, UpgradeSettingPrimaryID)
        m_objPrimaryIDsByFieldName = New SafeSortedList(Of String, UpgradeSettingPrimaryID)
    End Sub

    Public Sub AddPrimaryID(ByVal objPrimaryID As UpgradeSettingPrimaryID)
        On Error Resume Next
        ' Under On Error Resume Next, a failed add to the ID index does not stop the field-name
        ' add, so the two indexes can end up holding different entries.
        m_objPrimaryIDs.Add(objPrimaryID.ID.ToLower, objPrimaryID)
        m_objPrimaryIDsByFieldName.Add(objPrimaryID.FieldName.ToLower, objPrimaryID)
    End Sub

    Public Function ItemByIndex(ByVal Index As Integer) As UpgradeSettingPrimaryID
        Try
            ' Positions follow the ID index's Values collection, and a bad index returns Nothing.
            Return m_objPrimaryIDs.Values(Index)
        Catch
            Return Nothing
        End Try
    End Function

    Public Function ItemByID(ByVal ID As String) As UpgradeSettingPrimaryID
        Try
            Return m_objPrimaryIDs.Item(ID.ToLower)
        Catch
            Return Nothing
        End Try
    End Function

    Public Function ItemByFieldName(ByVal FieldName As String) As UpgradeSettingPrimaryID
        Try
            ' Lets a caller go from a column name, in any case, to its setting.
            Return m_objPrimaryIDsByFieldName.Item(FieldName.ToLower)
        Catch
            Return Nothing
        End Try
    End Function

    Public Function Count() As Integer
        ' Count and enumeration reflect only the ID index.
        Return m_objPrimaryIDs.Count
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_objPrimaryIDs.Values.GetEnumerator
    End Function

End Class
