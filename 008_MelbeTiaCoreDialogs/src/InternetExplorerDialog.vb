' Thin public wrapper that exposes an InternetExplorerDialogForm's settings as pass-through
' properties. Callers set a Process, one or more URLs, the size and SubmitPause, then call
' ShowDialog. ShowDialog blocks until the form closes, either because the process reports it is
' finished or because the user closes the window.
#Region "Imports"

Imports MelbeTia.Core

#End Region ' Imports

Public Class InternetExplorerDialog

#Region "Members"

    Private WithEvents m_objForm As InternetExplorerDialogForm

#End Region ' Members

#Region "Constructors"

    Public Sub New()

        m_objForm = New InternetExplorerDialogForm

    End Sub

#End Region ' Constructors

#Region "Methods"

    Public Sub ShowDialog()

        m_objForm.ShowDialog()

    End Sub

#End Region ' Methods

#Region "Properties"

    ''' <summary>
    ''' Must be set before ShowDialog, because the form calls ProcessDocument on it after a page
    ''' finishes loading.
    ''' </summary>
    Public Property Process As IInternetExplorerDialogProcess
        Get
            Return m_objForm.Process
        End Get
        Set(value As IInternetExplorerDialogProcess)
            m_objForm.Process = value
        End Set
    End Property

    Public Property Title As String
        Get
            Return m_objForm.Text
        End Get
        Set(value As String)
            m_objForm.Text = value
        End Set
    End Property

    Public Property Icon As System.Drawing.Icon
        Get
            Return m_objForm.Icon
        End Get
        Set(value As System.Drawing.Icon)
            m_objForm.Icon = value
        End Set
    End Property

    Public Property URLs As String()
        Get
            Return m_objForm.URLs
        End Get
        Set(value As String())
            m_objForm.URLs = value
        End Set
    End Property

    Public Property URL As String
        Get
            ' Returns only the first URL; this throws if URLs was set to Nothing or to an empty
            ' array.
            Return m_objForm.URLs(0)
        End Get
        Set(value As String)
            ' Replaces the whole list with a one-element array, discarding any URLs set before.
            m_objForm.URLs = New String() {value}
        End Set
    End Property

    Public Property DialogWidth() As Integer
        Get
            Return m_objForm.Width
        End Get
        Set(ByVal value As Integer)
            m_objForm.Width = value
        End Set
    End Property

    Public Property DialogHeight() As Integer
        Get
            Return m_objForm.Height
        End Get
        Set(ByVal value As Integer)
            m_objForm.Height = value
        End Set
    End Property

    Public Property SubmitPause() As Integer
        Get
            Return m_objForm.SubmitPause
        End Get
        Set(ByVal value As Integer)
            ' Setting this also sets the form's polling interval to one fifth of the value.
            m_objForm.SubmitPause = value
        End Set
    End Property

#End Region ' Properties

End Class
