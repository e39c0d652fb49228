' Holds an installation folder path and a display name, which the path constructor derives from
' the folder's last segment.
Option Strict On
Option Explicit On

Public Class Installation
    Private m_strName As String
    Private m_strPath As String
    Public Sub New()
    End Sub
    Public Sub New(ByVal strPath As String)
        m_strName = GetNameFromPath(strPath)
        m_strPath = strPath
    End Sub
    Public Property Name As String
        Get
            Return m_strName
        End Get
        Set(ByVal value As String)
            m_strName = value
        End Set
    End Property
    Public Property Path As String
        Get
            Return m_strPath
        End Get
        Set(ByVal value As String)
            m_strPath = value
        End Set
    End Property
    ''' <summary>
    ''' Drops one trailing backslash, then keeps the text after the last backslash, so
    ''' "C:\Apps\Tia\" becomes "C:\Apps\Tia" and then "Tia". A path without a backslash comes back
    ''' unchanged.
    ''' </summary>
    Private Function GetNameFromPath(ByVal strPath As String) As String
        Dim lngIndex As Integer

        Dim strPathCopy As String = strPath
        If strPathCopy.EndsWith("\") Then
            strPathCopy = strPathCopy.Substring(0, strPath.Length - 1)
        End If

        lngIndex = strPathCopy.LastIndexOf("\")
        If lngIndex > 0 Then
            strPathCopy = strPathCopy.Substring(lngIndex + 1)
        End If

        GetNameFromPath = strPathCopy
    End Function
End Class
