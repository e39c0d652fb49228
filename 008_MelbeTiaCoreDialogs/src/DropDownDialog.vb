' Wraps a single DropDownDialogForm and passes each setting straight through to it. Callers set
' Items, Descriptions, an optional preselected SelectedItem, the texts and the combo style, then
' call ShowDialog, which blocks until the form closes. Afterwards they read SelectedItem and
' DialogResult from the same object. The form is created once in the constructor, so everything
' assigned before ShowDialog is what the form reads in its Load handler. HelpAction, DialogResult
' and ShowDialog run under On Error Resume Next, so failures there are swallowed rather than
' raised to the caller.
#Region "Imports"

Imports System.Windows.Forms

#End Region ' Imports

Public Class DropDownDialog

#Region "Members"

    ''' <summary>
    ''' The only form this wrapper owns; every property reads or writes it, so values persist
    ''' between repeated ShowDialog calls on the same object.
    ''' </summary>
    Private m_objForm As DropDownDialogForm

#End Region ' Members

#Region "Constructors"

    Public Sub New()

        m_objForm = New DropDownDialogForm

    End Sub

#End Region ' Constructors

#Region "Properties"

    ''' <summary>
    ''' Items must be assigned before ShowDialog, because the form's Load passes the array to
    ''' ComboBox.Items.AddRange, which does not accept Nothing.
    ''' </summary>
    Public Property Items As Object()
        Get
            Return m_objForm.Items
        End Get
        Set(value As Object())
            m_objForm.Items = value
        End Set
    End Property

    ''' <summary>
    ''' Parallel to Items: the entry at the same index as the selected item is shown as its
    ''' description, and a missing entry hides the description label.
    ''' </summary>
    Public Property Descriptions As Object()
        Get
            Return m_objForm.Descriptions
        End Get
        Set(value As Object())
            m_objForm.Descriptions = value
        End Set
    End Property

    ''' <summary>
    ''' Set before showing to preselect the first item that Equals this value; after OK it holds the
    ''' chosen item, and after Cancel it keeps whatever it held before.
    ''' </summary>
    Public Property SelectedItem As Object
        Get
            Return m_objForm.SelectedItem
        End Get
        Set(value As Object)
            m_objForm.SelectedItem = value
        End Set
    End Property

    Public Property Title As String
        Get
            Return m_objForm.Title
        End Get
        Set(value As String)
            m_objForm.Title = value
        End Set
    End Property

    Public Property Instructions As String
        Get
            Return m_objForm.Instructions
        End Get
        Set(value As String)
            m_objForm.Instructions = value
        End Set
    End Property

    Public Property Style As ComboBoxStyle
        Get
            Return m_objForm.Style
        End Get
        Set(value As ComboBoxStyle)
            m_objForm.Style = value
        End Set
    End Property

    Public Property HelpAction As IHelpAction
        Get
            ' If the access fails, the error is ignored and the getter returns Nothing instead of
            ' raising.
            On Error Resume Next
            Return m_objForm.HelpAction
        End Get
        Set(value As IHelpAction)
            On Error Resume Next
            m_objForm.HelpAction = value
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

    Public Property TopMost As Boolean
        Get
            Return m_objForm.TopMost
        End Get
        Set(value As Boolean)
            m_objForm.TopMost = value
        End Set
    End Property

    Public Property ShowInTaskbar As Boolean
        Get
            Return m_objForm.ShowInTaskbar
        End Get
        Set(value As Boolean)
            m_objForm.ShowInTaskbar = value
        End Set
    End Property

    Public ReadOnly Property DialogResult As _Constants.DialogResultEnum
        Get
            ' Errors are ignored here, so a failed read returns the enum's default value.
            On Error Resume Next
            Return m_objForm.DialogResult
        End Get
    End Property

    Public Property DialogWidth() As Integer
        Get
            Return m_objForm.Width
        End Get
        Set(ByVal value As Integer)
            ' MinimumSize is set to the new width and current height before resizing, so the user
            ' cannot shrink the form below it; e.g. 300x200 with DialogWidth = 400 gives
            ' MinimumSize 400x200 and width 400.
            m_objForm.MinimumSize = New System.Drawing.Size(value, m_objForm.Height)
            m_objForm.Width = value
        End Set
    End Property

    Public Property DialogHeight() As Integer
        Get
            Return m_objForm.Height
        End Get
        Set(ByVal value As Integer)
            ' Same pattern as DialogWidth; after DialogWidth = 400 then DialogHeight = 250,
            ' MinimumSize ends as 400x250.
            m_objForm.MinimumSize = New System.Drawing.Size(m_objForm.Width, value)
            m_objForm.Height = value
        End Set
    End Property

#End Region ' Properties

#Region "Methods"

    Public Sub ShowDialog()

        On Error Resume Next
        ' Returns when the form closes; if showing fails, DialogResult keeps its previous value,
        ' which is Cancel on a new instance.
        m_objForm.ShowDialog()

    End Sub

#End Region ' Methods

End Class
