''' <summary>
''' One installation folder. Name is the folder's last path segment. It is shown in the list, used
''' for sorting and stored as the default.
''' </summary>
Public Class Installation

    ' ------------------------------------------------------------------------------------------
    ' local variables to hold property values
    ' ------------------------------------------------------------------------------------------
    Private m_strName As String
    Private m_strPath As String

    '----------------------------------------------------------------------------------------
    ' method : Property Let/Get Name
    ' date   : 04.05.2011
    ' desc   : Gets/sets the name of the installation.
    '----------------------------------------------------------------------------------------
    Public Property Name() As String
        Get
            Return Me.m_strName
        End Get
        Set(ByVal value As String)
            Me.m_strName = value
        End Set
    End Property

    '----------------------------------------------------------------------------------------
    ' method : Property Let/Get Path
    ' date   : 04.05.2011
    ' desc   : Gets/sets the path to the installation.
    '----------------------------------------------------------------------------------------
    Public Property Path() As String
        Get
            Return Me.m_strPath
        End Get
        Set(ByVal value As String)
            Me.m_strPath = value
        End Set
    End Property

    '----------------------------------------------------------------------------------------
    ' method : Constructor
    ' date   : 04.05.2011
    ' desc   : Simple constructor, allowing the path to be passed as parameter.
    '----------------------------------------------------------------------------------------
    Public Sub New()
    End Sub
    Public Sub New(ByVal strPath As String)
        ' Name comes from the path, e.g. "C:\Tools\2.1\" gives "2.1".
        Me.m_strName = Me.GetNameFromPath(strPath)
        Me.m_strPath = strPath
    End Sub

    Private Function GetNameFromPath(ByVal strPath As String) As String
        Dim strName As String
        Dim intLastIndex As Integer

        strName = strPath
        ' The trailing backslash is dropped first, otherwise the last segment would be empty.
        If strName.EndsWith("\") Then
            strName = strPath.Substring(0, strPath.Length - 1)
        End If

        intLastIndex = strName.LastIndexOfAny("\/".ToCharArray)
        ' A path without a backslash is used whole as the name. A backslash only at index 0 also
        ' leaves it unchanged, e.g. "\2.1" stays "\2.1".
        If intLastIndex > 0 Then
            strName = strName.Substring(intLastIndex + 1)
        End If

        GetNameFromPath = strName
    End Function
End Class
