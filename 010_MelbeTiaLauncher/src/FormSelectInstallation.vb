''' <summary>
''' Dialog that lists a caller-supplied Installations collection and returns the user's pick. The
''' caller sets Installations before showing the form, and Load fills a two-column list whose items
''' carry each Installation in their Tag. OK copies the tagged Installation of the first selected
''' item and the state of the default checkbox into fields. The caller reads these through
''' SelectedInstallation and DefaultSelectedInstallation after ShowDialog returns. Cancel clears the
''' selection.
''' </summary>
Public Class FormSelectInstallation

    ' ------------------------------------------------------------------------------------------
    ' local variables to hold property values
    ' ------------------------------------------------------------------------------------------
    Private m_objInstallations As Installations
    Private m_objSelectedInstallation As Installation
    ''' <summary>
    ''' Set only by the OK handler from chkDefault; it stays False if the dialog is cancelled or if
    ''' OK runs with nothing selected.
    ''' </summary>
    Private m_bolDefaultSelectedInstallation As Boolean

    '----------------------------------------------------------------------------------------
    ' method : Property Let/Get Installations
    ' date   : 04.05.2011
    ' desc   : Collection of installations to populate the list with.
    '----------------------------------------------------------------------------------------
    Public Property Installations() As Installations
        Get
            Return m_objInstallations
        End Get
        Set(ByVal value As Installations)
            m_objInstallations = value
        End Set
    End Property

    '----------------------------------------------------------------------------------------
    ' method : Property Let/Get SelectedInstallation
    ' date   : 04.05.2011
    ' desc   : Contains the selected installation (after the form has closed).
    '----------------------------------------------------------------------------------------
    Public Property SelectedInstallation() As Installation
        Get
            Return m_objSelectedInstallation
        End Get
        Set(ByVal value As Installation)
            m_objSelectedInstallation = value
        End Set
    End Property

    '----------------------------------------------------------------------------------------
    ' method : Property Get DefaultSelectedInstallation
    ' date   : 04.05.2011
    ' desc   : Indicates whether the selected installation should be the default one.
    '----------------------------------------------------------------------------------------
    Public ReadOnly Property DefaultSelectedInstallation() As Boolean
        Get
            Return m_bolDefaultSelectedInstallation
        End Get
    End Property

    '----------------------------------------------------------------------------------------
    ' method : Form_Load
    ' date   : 04.05.2011
    ' desc   : Initializes the form controls and populates the list of installations.
    '----------------------------------------------------------------------------------------
    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Errors are skipped so that a failed icon lookup does not stop the list from being
        ' filled.
        On Error Resume Next
        
        Me.Icon = System.Drawing.Icon.ExtractAssociatedIcon(Reflection.Assembly.GetExecutingAssembly.Location())
        
        Me.PopulateList()
    End Sub

    '----------------------------------------------------------------------------------------
    ' method : cmdOK_Click
    ' date   : 04.05.2011
    ' desc   : Closes the form while returning the selected installation.
    '----------------------------------------------------------------------------------------
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' With nothing selected, resetting DialogResult to None keeps the dialog open and leaves
        ' the stored selection as it was.
        If Me.lstInstallations.SelectedItems.Count = 0 Then
            Me.DialogResult = System.Windows.Forms.DialogResult.None
            Exit Sub
        End If
        ' PopulateList stored the Installation in Tag, so the cast returns the very object from
        ' the collection rather than one rebuilt from the displayed text.
        Me.m_objSelectedInstallation = CType(Me.lstInstallations.SelectedItems(0).Tag, Installation)
        Me.m_bolDefaultSelectedInstallation = Me.chkDefault.Checked
        
    End Sub
    
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Also clears any value the caller preset through SelectedInstallation, so a cancelled
        ' dialog reports Nothing.
        Me.m_objSelectedInstallation = Nothing
        
    End Sub
    
    '----------------------------------------------------------------------------------------
    ' method : PopulateList
    ' date   : 04.05.2011
    ' desc   : Populates the list with the available installations.
    '----------------------------------------------------------------------------------------
    Private Sub PopulateList()
        Dim objInstallation As Installation
        Dim objListItem As ListViewItem
        
        ' Errors are resumed past. With an empty collection, selecting item 0 fails and the list
        ' is shown with nothing selected.
        On Error Resume Next
        
        With Me.lstInstallations
            
            ' Columns and items are cleared first so that a repeated load does not duplicate them.
            .Columns.Clear()
            .Columns.Add("Name", 100, HorizontalAlignment.Left)
            .Columns.Add("Path", 500, HorizontalAlignment.Left)
            
            .Items.Clear()
            
            For Each objInstallation In Me.m_objInstallations
                ' The two strings fill the Name and Path columns, in the order the columns were
                ' added.
                objListItem = New ListViewItem(New String() {objInstallation.Name, objInstallation.Path})
                objListItem.Tag = objInstallation
                
                .Items.Add(objListItem)
                objListItem = Nothing
            Next objInstallation
            
            ' Preselecting the first item, which comes first in the collection's order, lets OK
            ' succeed without a click.
            .Items.Item(0).Selected = True
        
        End With
        
    End Sub

    
End Class
