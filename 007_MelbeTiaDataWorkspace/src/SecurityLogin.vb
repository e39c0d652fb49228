' Holds one login's ID, name, password text, enabled flag and worksheet set ID, plus a set of job
' set IDs kept in a SafeSortedList. Each ID is stored there as both key and value. The constructor
' creates that list, so the add, remove, lookup, count and index members can rely on it existing,
' and ClearJobSetIDs replaces it with a fresh empty one. Administrator status is decided purely
' from the login name.
Imports MelbeTia.Core

Public Class SecurityLogin

  Public Const SECURITY_LOGIN_ADMINISTRATOR As String = "Administrator"
  Private m_intSecurityLoginID As Integer
  Private m_strSecurityLoginName As String = ""
  Private m_strSecurityLoginPassword As String = ""
  ''' <summary>
  ''' Key and value are the same ID, so the list acts as a set of IDs that can also be read by
  ''' position.
  ''' </summary>
  Private m_objJobSetIDs As SafeSortedList(Of Integer, Integer)

  Private m_intWorksheetSetID As Integer
  Private m_bolEnabled As Boolean = True

  Public Sub New()
    ClearJobSetIDs()
  End Sub

#Region " Public Members "

  Public Property SecurityLoginID() As Integer
    Get
      Return m_intSecurityLoginID
    End Get
    Set(ByVal Value As Integer)
      m_intSecurityLoginID = Value
    End Set
  End Property

  Public Property SecurityLoginName() As String
    Get
      Return m_strSecurityLoginName
    End Get
    Set(ByVal Value As String)
      m_strSecurityLoginName = Value
    End Set
  End Property

  Public Property SecurityLoginPassword() As String
    Get
      Return m_strSecurityLoginPassword
    End Get
    Set(ByVal Value As String)
      m_strSecurityLoginPassword = Value
    End Set
  End Property

  Public Overloads Sub ClearJobSetIDs()
    m_objJobSetIDs = New SafeSortedList(Of Integer, Integer)
  End Sub

  ''' <summary>
  ''' Duplicate IDs are ignored, and any exception from the list is swallowed, so a failed add gives
  ''' no signal to the caller.
  ''' </summary>
  Public Overloads Sub AddJobSetID(ByVal intID As Integer)
    Try
      If Not Me.m_objJobSetIDs.ContainsKey(intID) Then
        m_objJobSetIDs.Add(intID, intID)
      End If
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Returns the ID at a position rather than by key; an index below 0 or past the last entry
  ''' returns 0 instead of throwing, e.g. index 3 on a two-entry list gives 0.
  ''' </summary>
  Default Public ReadOnly Property JobSetID(ByVal intIndex As Integer) As Integer
    Get
      If intIndex >= 0 AndAlso intIndex <= Me.m_objJobSetIDs.Count - 1 Then
        Return m_objJobSetIDs.Values(intIndex)
      Else
        Return 0
      End If
    End Get
  End Property

  Public ReadOnly Property JobSetExists(ByVal intID As Integer) As Boolean
    Get
      Return m_objJobSetIDs.ContainsKey(intID)
    End Get
  End Property

  Public Overloads Sub RemoveJobSetID(ByVal intID As Integer)
    Try
      If m_objJobSetIDs.ContainsKey(intID) = True Then
        m_objJobSetIDs.Remove(intID)
      End If
    Catch ex As Exception
    End Try
  End Sub

  Public ReadOnly Property JobSetCount() As Integer
    Get
      Return m_objJobSetIDs.Count
    End Get
  End Property

  Public Property WorksheetSetID() As Integer
    Get
      Return m_intWorksheetSetID
    End Get
    Set(ByVal Value As Integer)
      m_intWorksheetSetID = Value
    End Set
  End Property

  Public Property Enabled() As Boolean
    Get
      Return m_bolEnabled
    End Get
    Set(ByVal Value As Boolean)
      m_bolEnabled = Value
    End Set
  End Property

  Public ReadOnly Property IsSystem() As Boolean
    Get
      ' Exact, case-sensitive match on the constant, so a name of "administrator" returns False;
      ' IsAdministrator below applies the same test.
      Select Case m_strSecurityLoginName
        Case SECURITY_LOGIN_ADMINISTRATOR
          Return True

        Case Else
          Return False

      End Select
    End Get
  End Property

  Public ReadOnly Property IsAdministrator() As Boolean
    Get
      Select Case m_strSecurityLoginName
        Case SECURITY_LOGIN_ADMINISTRATOR
          Return True

        Case Else
          Return False

      End Select
    End Get
  End Property

#End Region

End Class
