#Region "Imports"

Imports System.Windows.Forms

#End Region ' Imports

''' <summary>
''' Form built in code behind MultiSelectionDialog, PasswordDialog and ListDialog: the body controls
''' fill the form above OK and Cancel. The result is Cancel unless OK is pressed and the check passes.
''' </summary>
Friend Class OKCancelDialogForm
    Inherits Form

#Region "Members"

    Private WithEvents cmdOK As New Button With {.Name = "cmdOK", .Text = "OK", .Size = New Size(100, 30)}
    Private WithEvents cmdCancel As New Button With {.Name = "cmdCancel", .Text = "Cancel", .Size = New Size(100, 30)}
    Private m_objCheckOK As Func(Of Boolean)
    Private m_intDialogResult As _Constants.DialogResultEnum

#End Region ' Members

#Region "Constructors"

    ''' <summary>
    ''' objCheckOK keeps the form open when it returns False; Nothing accepts every OK.
    ''' </summary>
    Public Sub New(ByVal objCheckOK As Func(Of Boolean), ByVal ParamArray objBody As Control())

        Dim fraButtons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 42, .Padding = New Padding(6), .FlowDirection = FlowDirection.RightToLeft}

        m_objCheckOK = objCheckOK
        fraButtons.Controls.AddRange(New Control() {cmdCancel, cmdOK})

        ' Docking runs from the last control added, so the first body control fills what is left.
        Me.Controls.AddRange(objBody)
        Me.Controls.Add(fraButtons)
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdCancel
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent

    End Sub

#End Region ' Constructors

#Region "Properties"

    Public Shadows ReadOnly Property DialogResult As _Constants.DialogResultEnum
        Get
            Return m_intDialogResult
        End Get
    End Property

#End Region ' Properties

#Region "Methods"

    Public Shadows Sub ShowDialog()

        ' Each showing starts as Cancel, so closing with the window button reports Cancel.
        m_intDialogResult = _Constants.DialogResultEnum.Cancel
        MyBase.ShowDialog()

    End Sub

    Private Sub cmdOK_Click(sender As Object, e As System.EventArgs) Handles cmdOK.Click

        If (m_objCheckOK Is Nothing) OrElse m_objCheckOK() Then
            m_intDialogResult = _Constants.DialogResultEnum.OK
            Me.Close()
        End If

    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As System.EventArgs) Handles cmdCancel.Click

        m_intDialogResult = _Constants.DialogResultEnum.Cancel
        Me.Close()

    End Sub

#End Region ' Methods

End Class
