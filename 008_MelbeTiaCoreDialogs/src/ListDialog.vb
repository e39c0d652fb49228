#Region "Imports"

Imports System.Windows.Forms

#End Region ' Imports

''' <summary>
''' Public wrapper showing ListViewItems in columns above OK and Cancel. The column headers given
''' are the list's own, so widths the user drags can be read back from them after ShowDialog.
''' </summary>
Public Class ListDialog
    Inherits OKCancelDialog

#Region "Members"

    ''' <summary>
    ''' Docked to the top with its text aligned bottom-left, so the instructions sit just above the
    ''' list. The constructor passes the list ahead of this label, so the list fills whatever height
    ''' the label and the button strip leave.
    ''' </summary>
    Private lblInstructions As New Label With {.Name = "lblInstructions", .Dock = DockStyle.Top, .Height = 39, .TextAlign = System.Drawing.ContentAlignment.BottomLeft}
    ''' <summary>
    ''' Details view with full-row, single selection, so at most one row is ever selected, which
    ''' SelectedItem relies on. HideSelection False keeps the chosen row highlighted while focus is
    ''' on OK or Cancel.
    ''' </summary>
    Private lvwList As New ListView With {.Name = "lvwList", .Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .MultiSelect = False, .HideSelection = False}

#End Region ' Members

#Region "Constructors"

    Public Sub New()

        ' No check function is passed, so OK always closes the form with an OK result, whether or
        ' not a row is selected.
        m_objForm = New OKCancelDialogForm(Nothing, lvwList, lblInstructions)
        ' Starting client size only. Callers can change it afterwards through DialogWidth,
        ' DialogHeight and MinimumSize before calling ShowDialog.
        m_objForm.ClientSize = New System.Drawing.Size(500, 350)
        m_objForm.Padding = New Padding(8, 0, 8, 0)

    End Sub

    ''' <summary>
    ''' Builds a header ready for the Columns setter, for example NewColumnHeader("Amount", 80,
    ''' HorizontalAlignment.Right) for a right-aligned column 80 pixels wide.
    ''' </summary>
    Public Shared Function NewColumnHeader(ByVal strText As String, ByVal intWidth As Integer, ByVal intAlignment As HorizontalAlignment) As ColumnHeader

        Return New ColumnHeader With {.Text = strText, .Width = intWidth, .TextAlign = intAlignment}

    End Function

#End Region ' Constructors

#Region "Properties"

    Public Property Instructions As String
        Get
            Return lblInstructions.Text
        End Get
        Set(value As String)
            lblInstructions.Text = value
        End Set
    End Property

    Public Property Columns As ColumnHeader()
        Get
            ' Each call builds a new array, so replacing an element of it leaves the list
            ' unchanged; assign a whole array through the setter instead.
            Return lvwList.Columns.Cast(Of ColumnHeader).ToArray()
        End Get
        Set(value As ColumnHeader())
            ' Clearing first makes the setter replace the columns rather than append to them.
            lvwList.Columns.Clear()
            lvwList.Columns.AddRange(value)
        End Set
    End Property

    Public Property Items As ListViewItem()
        Get
            Return lvwList.Items.Cast(Of ListViewItem).ToArray()
        End Get
        Set(value As ListViewItem())
            ' Same replace-not-append rule as Columns. Rows are matched to the columns by subitem
            ' position.
            lvwList.Items.Clear()
            lvwList.Items.AddRange(value)
        End Set
    End Property

    ''' <summary>
    ''' Nothing when no row is selected. Setting an item of Items selects it.
    ''' </summary>
    Public Property SelectedItem As ListViewItem
        Get
            ' Index 0 is the only possible selection because MultiSelect is False.
            If lvwList.SelectedItems.Count = 0 Then Return Nothing
            Return lvwList.SelectedItems(0)
        End Get
        Set(value As ListViewItem)
            ' Clearing first means Nothing leaves no row selected. For an item of the list,
            ' setting Selected highlights it in the list.
            lvwList.SelectedItems.Clear()
            If Not (value Is Nothing) Then value.Selected = True
        End Set
    End Property

    Public Property ShowInTaskbar As Boolean
        Get
            ' Passed straight to the form; the form's constructor starts it at False.
            Return m_objForm.ShowInTaskbar
        End Get
        Set(value As Boolean)
            m_objForm.ShowInTaskbar = value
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

    ''' <summary>
    ''' The form keeps its size at or above this, both when resized by the user and when DialogWidth
    ''' or DialogHeight is set.
    ''' </summary>
    Public Property MinimumSize As System.Drawing.Size
        Get
            Return m_objForm.MinimumSize
        End Get
        Set(value As System.Drawing.Size)
            m_objForm.MinimumSize = value
        End Set
    End Property

    ''' <summary>
    ''' Pairs with DialogWidth in the base class; unlike ClientSize it includes the title bar and
    ''' borders.
    ''' </summary>
    Public Property DialogHeight As Integer
        Get
            Return m_objForm.Height
        End Get
        Set(value As Integer)
            m_objForm.Height = value
        End Set
    End Property

#End Region ' Properties

End Class
