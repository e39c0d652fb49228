''' <summary>
''' Base of the public wrappers ListDialog, MultiSelectionDialog and PasswordDialog: each sets
''' m_objForm in its constructor, and the members they share read and write that form.
''' </summary>
Public MustInherit Class OKCancelDialog

#Region "Members"

    Friend m_objForm As OKCancelDialogForm

#End Region ' Members

#Region "Properties"

    Public Overridable Property Title As String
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

    Public Property DialogWidth As Integer
        Get
            Return m_objForm.Width
        End Get
        Set(value As Integer)
            m_objForm.Width = value
        End Set
    End Property

    Public ReadOnly Property DialogResult As _Constants.DialogResultEnum
        Get
            Return m_objForm.DialogResult
        End Get
    End Property

#End Region ' Properties

#Region "Methods"

    Public Overridable Sub ShowDialog()

        m_objForm.ShowDialog()

    End Sub

    Public Sub Dispose()

        m_objForm.Dispose()

    End Sub

#End Region ' Methods

End Class
