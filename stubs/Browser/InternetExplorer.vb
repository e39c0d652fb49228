''' <summary>
''' Stands for Internet Explorer's automation object, which this machine lacks:
''' CreateObject("InternetExplorer.Application") finds it by its ProgId. Navigate records the
''' address as the browser stand-in's program does; the document is then that address's page,
''' which holds no elements.
''' </summary>
<System.Runtime.InteropServices.ProgId("InternetExplorer.Application")>
Public Class InternetExplorer

    Private Shared s_intLastHandle As Integer
    Private ReadOnly m_intHandle As Integer = Threading.Interlocked.Increment(s_intLastHandle)
    Private m_objDocument As HTMLDocument

    Public Property Visible As Boolean

    Public ReadOnly Property hWnd As Integer
        Get
            Return m_intHandle
        End Get
    End Property

    Public ReadOnly Property Document As HTMLDocument
        Get
            Return m_objDocument
        End Get
    End Property

    ''' <summary>4 (complete) once a page is loaded, 0 (uninitialised) before.</summary>
    Public ReadOnly Property ReadyState As Integer
        Get
            Return If(m_objDocument Is Nothing, 0, 4)
        End Get
    End Property

    Public Sub Navigate(ByVal strURL As String)
        Program.Record(strURL)
        m_objDocument = New HTMLDocument(strURL)
    End Sub

    Public Sub Refresh()
    End Sub

    Public Sub Quit()
        m_objDocument = Nothing
    End Sub

End Class

Public Class HTMLDocument

    Public ReadOnly URL As String

    Public Sub New(ByVal strURL As String)
        URL = strURL
    End Sub

    Public Function getElementById(ByVal strID As String) As Object
        Return Nothing
    End Function

End Class
