' Holds one workspace's settings: a numeric ID, name, description, local and UNC paths, and an
' auto-upload switch that starts True. Clone creates a new instance and fills it through Copy,
' which overwrites all six values from the source. Equals treats two workspaces as the same when
' either their IDs or their names match. ToString shows the name.
Option Compare Text
Public Class Workspace
    Implements System.ICloneable

    Private m_intWorkspaceID As Integer
    Private m_strWorkspaceName As String
    Private m_strWorkspaceDescription As String
    Private m_strWorkspacePath As String
    Private m_strWorkspaceUNCPath As String
    Private m_bolAutoUploadEnabled As Boolean

    Public Sub New()
        ' Auto-upload defaults to True; every other field keeps its language default, so the ID is
        ' 0 and the strings are Nothing.
        m_bolAutoUploadEnabled = True
    End Sub

    Public Property WorkspaceID() As Integer
        Get
            Return m_intWorkspaceID
        End Get
        Set(value As Integer)
            m_intWorkspaceID = value
        End Set
    End Property

    Public Property WorkspaceName() As String
        Get
            Return m_strWorkspaceName
        End Get
        Set(value As String)
            m_strWorkspaceName = value
        End Set
    End Property

    Public Property WorkspaceDescription() As String
        Get
            Return m_strWorkspaceDescription
        End Get
        Set(value As String)
            m_strWorkspaceDescription = value
        End Set
    End Property

    Public Property WorkspacePath() As String
        Get
            Return m_strWorkspacePath
        End Get
        Set(value As String)
            m_strWorkspacePath = value
        End Set
    End Property

    Public Property WorkspaceUNCPath() As String
        Get
            Return m_strWorkspaceUNCPath
        End Get
        Set(value As String)
            m_strWorkspaceUNCPath = value
        End Set
    End Property

    Public Property AutoUploadEnabled() As Boolean
        Get
            Return m_bolAutoUploadEnabled
        End Get
        Set(value As Boolean)
            m_bolAutoUploadEnabled = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' Returns the raw name, which is Nothing for a workspace whose name was never set.
        Return m_strWorkspaceName
    End Function

    Public Overrides Function Equals(o As Object) As Boolean
        ' Any error during comparison skips to the next statement and leaves bolResult at its
        ' default of False.
        On Error Resume Next
        Dim bolResult As Boolean
        If o Is Nothing Then
            bolResult = False
        ElseIf o Is Me Then
            bolResult = True
        ElseIf TypeOf o Is Workspace Then
            ' A match on either ID or name is enough. Workspaces with IDs 3 and 5 named Budget and
            ' budget are equal, because Option Compare Text makes the name test case-insensitive.
            ' Two workspaces whose IDs were never set both have ID 0 and are also equal.
            If CType(o, Workspace).WorkspaceID = Me.WorkspaceID Then
                bolResult = True
            ElseIf CType(o, Workspace).WorkspaceName = Me.WorkspaceName Then
                bolResult = True
            Else
                bolResult = False
            End If
        Else
            bolResult = False
        End If
        Return bolResult
    End Function

    ''' <summary>
    ''' The explicit ICloneable.Clone implementation delegates to the typed Clone, so both return
    ''' the same kind of copy.
    ''' </summary>
    Private Function CloneInternal() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function

    Public Function Clone() As Workspace
        Const FUNCTION_NAME As String = "Clone"
        Dim objResult As New Workspace
        ' Copy overwrites every field, so the new instance's constructor default for
        ' AutoUploadEnabled is replaced by the source's value.
        objResult.Copy(Me)
        Return objResult
    End Function

    Public Sub Copy(objSource As Workspace)
        Const FUNCTION_NAME As String = "Copy"
        ' The six values are copied one by one through the properties; Strings are immutable in
        ' .NET, so sharing them between source and copy cannot leak later edits.
        With objSource
            Me.WorkspaceID = .WorkspaceID
            Me.WorkspaceName = .WorkspaceName
            Me.WorkspaceDescription = .WorkspaceDescription
            Me.WorkspacePath = .WorkspacePath
            Me.WorkspaceUNCPath = .WorkspaceUNCPath
            Me.AutoUploadEnabled = .AutoUploadEnabled
        End With
    End Sub

End Class
