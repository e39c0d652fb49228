''' <summary>
''' Wraps one ScrollingProgressDialogForm and passes every property through to it, so values set
''' before Show apply to the form that is shown. Show picks a blocking modal display or a modeless
''' one from the attached action's IsModal.
''' </summary>
Public Class ScrollingProgressDialog
    Private m_objForm As ScrollingProgressDialogForm

    ' Constructor
    Public Sub New()
        ' Created once, so the same form is configured, shown and then read for Cancelled.
        m_objForm = New ScrollingProgressDialogForm
    End Sub

    ' MelbeTia.Core.Dialogs.IScrollingProgressableAction
    Public Property ScrollingProgressableAction() As IScrollingProgressableAction
        Get
            Return m_objForm.ScrollingProgressableAction
        End Get
        Set(value As IScrollingProgressableAction)
            m_objForm.ScrollingProgressableAction = value
        End Set
    End Property

    ' Cancelled
    Public ReadOnly Property Cancelled() As Boolean
        Get
            Return m_objForm.Cancelled
        End Get
    End Property

    ' Icon
    Public Property Icon() As Drawing.Icon
        Get
            Return m_objForm.Icon
        End Get
        Set(value As Drawing.Icon)
            m_objForm.Icon = value
        End Set
    End Property

    ' CompanyName
    Public Property CompanyName() As String
        Get
            Return m_objForm.CompanyName
        End Get
        Set(value As String)
            m_objForm.CompanyName = value
        End Set
    End Property

    ' CompanyMoto
    Public Property CompanyMoto() As String
        Get
            Return m_objForm.CompanyMoto
        End Get
        Set(value As String)
            m_objForm.CompanyMoto = value
        End Set
    End Property

    ' WebsiteCaption
    Public Property WebsiteCaption() As String
        Get
            Return m_objForm.WebsiteCaption
        End Get
        Set(value As String)
            m_objForm.WebsiteCaption = value
        End Set
    End Property

    ' FormPicture
    Public Property FormPicture() As Drawing.Image
        Get
            Return m_objForm.FormPicture
        End Get
        Set(value As Drawing.Image)
            m_objForm.FormPicture = value
        End Set
    End Property

    ' ColumnWidths
    Public Property ColumnWidths() As Integer()
        Get
            Return m_objForm.ColumnWidths
        End Get
        Set(value As Integer())
            m_objForm.ColumnWidths = value
        End Set
    End Property

    ' AllowClose
    Public Property AllowClose() As Boolean
        Get
            Return m_objForm.AllowClose
        End Get
        Set(value As Boolean)
            m_objForm.AllowClose = value
        End Set
    End Property

    ' AllowCancel
    Public Property AllowCancel() As Boolean
        Get
            Return m_objForm.AllowCancel
        End Get
        Set(value As Boolean)
            m_objForm.AllowCancel = value
        End Set
    End Property

    ' Show
    Public Sub Show()
        ' ShowDialog blocks until the form closes. Without an action, or when IsModal is False,
        ' the form is shown modeless and activated so it comes to the front. Errors reach the caller.
        If (Not m_objForm.ScrollingProgressableAction Is Nothing) AndAlso _
            m_objForm.ScrollingProgressableAction.IsModal Then
            m_objForm.ShowDialog()
        Else
            ' Show returns at once, so the caller continues while the form stays open.
            m_objForm.Show()
            m_objForm.Activate()
        End If
    End Sub
End Class
