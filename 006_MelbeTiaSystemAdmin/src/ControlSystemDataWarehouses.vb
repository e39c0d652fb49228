' Shows the active app space's data warehouses in a list view and lets the user add, edit or
' remove them. Setting ActiveAppSpace caches that space's warehouse collection. The first
' RefreshDisplay builds the list and the button states, and later calls return at once. Each
' button handler calls a helper that opens a dialog or a confirmation, and only when the helper
' returns True does it rebuild the list and buttons and put focus back on the list. The rebuild
' keeps the previous selection by matching the warehouse stored in each row's Tag.
Imports MelbeTia.Data.Configuration

Friend NotInheritable Class ControlSystemDataWarehouses

    Implements ISystemAdminControl

    Private m_objActiveAppSpace As ActiveAppSpace
    ''' <summary>
    ''' Cached from ActiveAppSpace.SystemDataWarehouses by the ActiveAppSpace setter, and cleared to
    ''' Nothing when the app space is set to Nothing.
    ''' </summary>
    Private m_objSystemDataWarehouses As SystemDataWarehouses

    'Purpose: Resource saver

    Private m_bolLoaded As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Property ActiveAppSpace() As ActiveAppSpace
        Get
            Return m_objActiveAppSpace
        End Get
        Set(ByVal Value As ActiveAppSpace)
            m_objActiveAppSpace = Value
            ' The cached collection is replaced together with the app space, so the list and
            ' dialogs never work on a previous space's warehouses.
            If Not m_objActiveAppSpace Is Nothing Then
                m_objSystemDataWarehouses = m_objActiveAppSpace.SystemDataWarehouses
            Else
                m_objSystemDataWarehouses = Nothing
            End If
        End Set
    End Property

    Public Overloads Overrides Function ToString() As String
        Return "Data Warehouses"
    End Function

    ''' <summary>
    ''' Matches either the same instance or the caption string, so Equals("Data Warehouses") returns
    ''' True.
    ''' </summary>
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        If MyBase.Equals(obj) Then
            Return True
        ElseIf Me.ToString.Equals(obj) Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub RefreshDisplay() Implements ISystemAdminControl.RefreshDisplay

        On Error Resume Next
        'Purpose: Resource saver

        If m_bolLoaded = True Then Exit Sub
        ' The flag is set before populating, so even if population fails under Resume Next, later
        ' calls do not try again.
        m_bolLoaded = True
    
        Call PopulateList()
        Call PopulateButtons()

    End Sub

    Public Property Visible() As Boolean Implements ISystemAdminControl.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Visible() = Value
        End Set
    End Property

    Private Sub cmdAddSystemDataWarehouse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddSystemDataWarehouse.Click

        If AddNewSystemDataWarehouse() Then
            Call PopulateList()
            Call PopulateButtons()
            lstSystemDataWarehouses.Focus()
        End If

    End Sub

    Private Sub cmdEditSystemDataWarehouse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditSystemDataWarehouse.Click

        If EditSelectedSystemDataWarehouse() Then
            Call PopulateList()
            Call PopulateButtons()
            lstSystemDataWarehouses.Focus()
        End If

    End Sub

    Private Sub cmdRemoveSystemDataWarehouse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveSystemDataWarehouse.Click

        If RemoveSelectedSystemDataWarehouse() Then
            Call PopulateList()
            Call PopulateButtons()
            lstSystemDataWarehouses.Focus()
        End If

    End Sub

    Private Sub PopulateButtons()

        cmdAddSystemDataWarehouse.Enabled = True
        ' Edit and Remove follow the row count, not the selection, so their helpers still check
        ' for a selected warehouse themselves.
        cmdEditSystemDataWarehouse.Enabled = (lstSystemDataWarehouses.Items.Count > 0)
        cmdRemoveSystemDataWarehouse.Enabled = (lstSystemDataWarehouses.Items.Count > 0)

    End Sub

    Private Sub PopulateList()

        On Error Resume Next

        Dim objSystemDataWarehouse As SystemDataWarehouse
        Dim objSelectedDataWarehouse As SystemDataWarehouse
        Dim objItem As ListViewItem
        Dim objItemToSelect As ListViewItem = Nothing

        Dim objLinked As LinkedSystemDataWarehouses
        Dim strTag As String

        ' The selection is read before Items.Clear, because clearing discards the selected items.
        objSelectedDataWarehouse = GetSelectedSystemDataWarehouse()

        ' The effective edition's linked licensed warehouses decide which rows get the X mark in
        ' the first column.
        objLinked = m_objActiveAppSpace.SystemEditions.EffectiveEdition.LinkedLicensedSystemDataWarehouses

        If lstSystemDataWarehouses.Items.Count > 0 Then
            Dim intSelectedIndex As Integer = lstSystemDataWarehouses.SelectedItems(0).Index
            Dim intTopIndex As Integer = lstSystemDataWarehouses.TopItem.Index
        End If

        lstSystemDataWarehouses.Items.Clear()
        ' The columns are rebuilt on every call, so repeated refreshes do not add duplicate
        ' columns: a narrow marker column, then the name, then the code.
        lstSystemDataWarehouses.Columns.Clear()

        lstSystemDataWarehouses.Columns.Add("", 25, HorizontalAlignment.Center)
        lstSystemDataWarehouses.Columns.Add("Data Warehouse Name", 300, HorizontalAlignment.Left)
        lstSystemDataWarehouses.Columns.Add("Data Warehouse Code", 100, HorizontalAlignment.Center)

        For Each objSystemDataWarehouse In m_objSystemDataWarehouses

            If objLinked.Exists(objSystemDataWarehouse) Then
                strTag = "X"
            Else
                strTag = ""
            End If

            ' Each row holds the warehouse object in Tag, which lets
            ' GetSelectedSystemDataWarehouse map a selected row back to its warehouse.
            objItem = New ListViewItem(New String() {strTag, objSystemDataWarehouse.SystemDataWarehouseName, objSystemDataWarehouse.SystemDataWarehouseCode.ToString(LICENSE_CODE_FORMAT)})
            objItem.Tag = objSystemDataWarehouse
            lstSystemDataWarehouses.Items.Add(objItem)

            ' If nothing was selected, or the selected warehouse is no longer in the collection,
            ' objItemToSelect stays Nothing and no row is selected.
            If objSystemDataWarehouse.Equals(objSelectedDataWarehouse) Then objItemToSelect = objItem
        Next

        If Not objItemToSelect Is Nothing Then
            objItemToSelect.Selected = True
            lstSystemDataWarehouses.FocusedItem = objItemToSelect
            ' Setting TopItem scrolls the list so that the reselected row is visible.
            lstSystemDataWarehouses.TopItem = objItemToSelect
        End If

    End Sub

    Private Function AddNewSystemDataWarehouse() As Boolean

        On Error Resume Next

        AddNewSystemDataWarehouse = False

        ' Opens the edit dialog on a fresh SystemDataWarehouse. The dialog's Boolean result tells
        ' the caller whether to refresh, and if the call raises an error, the False from the line
        ' above stands.
        AddNewSystemDataWarehouse = Dialogs.ShowEditSystemDataWarehouse(m_objSystemDataWarehouses, New SystemDataWarehouse, m_objActiveAppSpace.SystemEditions)

    End Function

    Private Function EditSelectedSystemDataWarehouse() As Boolean

        On Error Resume Next

        EditSelectedSystemDataWarehouse = False
        Dim objSelectedSystemDataWarehouse As SystemDataWarehouse
        objSelectedSystemDataWarehouse = GetSelectedSystemDataWarehouse()

        If Not objSelectedSystemDataWarehouse Is Nothing Then
            ' Opens the same dialog on the existing selected object rather than a new one.
            EditSelectedSystemDataWarehouse = Dialogs.ShowEditSystemDataWarehouse(m_objSystemDataWarehouses, objSelectedSystemDataWarehouse, m_objActiveAppSpace.SystemEditions)
        Else
            EditSelectedSystemDataWarehouse = False
        End If

    End Function

    Private Function RemoveSelectedSystemDataWarehouse() As Boolean

        On Error Resume Next

        Dim objSelectedSystemDataWarehouse As SystemDataWarehouse
        objSelectedSystemDataWarehouse = GetSelectedSystemDataWarehouse()

        If Not objSelectedSystemDataWarehouse Is Nothing Then
            ' The warehouse is removed only after the user answers Yes, and the returned True
            ' makes the caller rebuild the list.
            RemoveSelectedSystemDataWarehouse = (MessageBox.Show("Are you sure you want to remove the selected system data warehouse?", "Question", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes)
            If RemoveSelectedSystemDataWarehouse Then
                m_objSystemDataWarehouses.RemoveSystemDataWarehouse(objSelectedSystemDataWarehouse)
            End If
        Else
            RemoveSelectedSystemDataWarehouse = False
        End If

    End Function

    Private Function GetSelectedSystemDataWarehouse() As SystemDataWarehouse

        On Error Resume Next

        ' With no selected row, SelectedItems(0) raises an error. Resume Next then leaves the
        ' result as Nothing, which every caller treats as having no selection.
        GetSelectedSystemDataWarehouse = CType(lstSystemDataWarehouses.SelectedItems(0).Tag, SystemDataWarehouse)

    End Function

End Class
