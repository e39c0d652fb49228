#Region "Imports"

Imports System.Windows.Forms

#End Region ' Imports

''' <summary>
''' Public wrapper showing a MultiSelectionControl above OK and Cancel. Read SelectedItems (Nothing
''' when none are ticked) and DialogResult after ShowDialog returns.
''' </summary>
Public Class MultiSelectionDialog
    Inherits OKCancelDialog

#Region "Members"

    Private m_objSelection As New MultiSelectionControl With {.Name = "ctlSelection", .Dock = DockStyle.Fill}
    Private m_bolMustSelect As Boolean

#End Region ' Members

#Region "Constructors"

    Public Sub New()

        m_objForm = New OKCancelDialogForm(AddressOf CheckSelection, m_objSelection)
        m_objForm.ClientSize = New System.Drawing.Size(459, 447)
        m_objForm.Padding = New Padding(8, 8, 8, 0)

    End Sub

#End Region ' Constructors

#Region "Properties"

    Public Overrides Property Title As String
        Get
            Return m_objForm.Text
        End Get
        Set(value As String)
            m_objForm.Text = value
            m_objSelection.Title = value
        End Set
    End Property

    ''' <summary>
    ''' When True, OK is refused until at least one item is ticked.
    ''' </summary>
    Public Property MustSelect As Boolean
        Get
            Return m_bolMustSelect
        End Get
        Set(value As Boolean)
            m_bolMustSelect = value
        End Set
    End Property

    Public Property Items As Object()
        Get
            Return m_objSelection.Items
        End Get
        Set(value As Object())
            m_objSelection.Items = value
        End Set
    End Property

    Public Property SelectedItems As Object()
        Get
            Return m_objSelection.SelectedItems
        End Get
        Set(value As Object())
            m_objSelection.SelectedItems = value
        End Set
    End Property

#End Region ' Properties

#Region "Methods"

    Private Function CheckSelection() As Boolean

        Return Not m_bolMustSelect OrElse Not (m_objSelection.SelectedItems Is Nothing)

    End Function

#End Region ' Methods

End Class
