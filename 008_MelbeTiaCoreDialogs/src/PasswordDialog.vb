#Region "Imports"

Imports System.Windows.Forms

#End Region ' Imports

''' <summary>
''' Public wrapper asking for a password. DialogResult is OK only when the text typed matches
''' Password or AlternatePassword; an empty password matches nothing. A wrong password keeps the
''' dialog open with the text selected, until it is typed right or cancelled.
''' </summary>
Public Class PasswordDialog
    Inherits OKCancelDialog

#Region "Members"

    Private lblInstructions As New Label With {.Name = "lblInstructions", .Dock = DockStyle.Fill}
    Private txtPassword As New TextBox With {.Name = "txtPassword", .Dock = DockStyle.Bottom, .UseSystemPasswordChar = True}
    Private m_strPassword As String = ""
    Private m_strAlternatePassword As String = ""

#End Region ' Members

#Region "Constructors"

    Public Sub New()

        m_objForm = New OKCancelDialogForm(AddressOf CheckPassword, lblInstructions, txtPassword)
        m_objForm.Text = "Password"
        m_objForm.ClientSize = New System.Drawing.Size(400, 130)
        m_objForm.Padding = New Padding(8, 8, 8, 0)
        m_objForm.FormBorderStyle = FormBorderStyle.FixedDialog

    End Sub

#End Region ' Constructors

#Region "Properties"

    Public Property Password As String
        Get
            Return m_strPassword
        End Get
        Set(value As String)
            m_strPassword = value
        End Set
    End Property

    Public Property AlternatePassword As String
        Get
            Return m_strAlternatePassword
        End Get
        Set(value As String)
            m_strAlternatePassword = value
        End Set
    End Property

    Public Property Instructions As String
        Get
            Return lblInstructions.Text
        End Get
        Set(value As String)
            lblInstructions.Text = value
        End Set
    End Property

#End Region ' Properties

#Region "Methods"

    Public Overrides Sub ShowDialog()

        txtPassword.Text = ""
        MyBase.ShowDialog()

    End Sub

    Private Function CheckPassword() As Boolean

        Dim strText As String = txtPassword.Text

        If (strText.Length > 0) AndAlso (strText = m_strPassword OrElse strText = m_strAlternatePassword) Then Return True

        txtPassword.SelectAll()
        txtPassword.Focus()
        Return False

    End Function

#End Region ' Methods

End Class
