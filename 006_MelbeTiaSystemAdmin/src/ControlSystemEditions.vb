' Shows the active app space's system editions in a ListView, sorted by product and then edition
' name, with buttons to add, edit or remove an edition and to edit the custom edition. Setting
' ActiveAppSpace caches the app space's editions and products collections, and the list reads the
' editions collection. RefreshDisplay fills the list and buttons only on its first call. After
' each successful button action, the list is rebuilt and the earlier selection is restored. Most
' methods use On Error Resume Next, so failures skip the failing statement rather than raise.
Imports MelbeTia.Data.Configuration

Friend NotInheritable Class ControlSystemEditions
    Implements ISystemAdminControl

#Region "Members"
    Private m_objActiveAppSpace As ActiveAppSpace
    Private m_objSystemProducts As SystemProducts
    ''' <summary>
    ''' Both collections come from the app space when ActiveAppSpace is set and are reset to Nothing
    ''' when it is cleared.
    ''' </summary>
    Private m_objSystemEditions As SystemEditions

    ''' <summary>
    ''' Used to stop reloading of data when controls are visible or invisible.
    ''' </summary>
    Private m_bolLoaded As Boolean

    ''' <summary>
    ''' Sorts list rows by the Product column (sub-item 2), then by Edition Name (sub-item 1), so
    ''' rows ("X","Zeta","Basic") and ("","Alpha","Pro") order Basic before Pro.
    ''' </summary>
    Private Class ListViewItemComparer
        Implements IComparer

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim iResult As Integer = -1

            ' String.Compare with two strings is culture-sensitive and case-sensitive.
            iResult = String.Compare(DirectCast(x, ListViewItem).SubItems(2).Text, DirectCast(y, ListViewItem).SubItems(2).Text)

            If iResult = 0 Then
                iResult = String.Compare(DirectCast(x, ListViewItem).SubItems(1).Text, DirectCast(y, ListViewItem).SubItems(1).Text)
            End If

            Return iResult
        End Function
    End Class
#End Region

#Region "Properties"
    Public Property ActiveAppSpace() As ActiveAppSpace
        Get
            Return m_objActiveAppSpace
        End Get
        Set(ByVal value As ActiveAppSpace)
            m_objActiveAppSpace = value

            If m_objActiveAppSpace IsNot Nothing Then
                m_objSystemProducts = m_objActiveAppSpace.SystemProducts
                m_objSystemEditions = m_objActiveAppSpace.SystemEditions
            Else
                m_objSystemProducts = Nothing
                m_objSystemEditions = Nothing
            End If
        End Set
    End Property
#End Region

#Region "Overriden Methods - ToString & Equals"
    ''' <summary>
    ''' Returns the name of the control.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return "Editions"
    End Function

    ''' <summary>
    ''' Besides reference equality, the control counts as equal to the string "Editions", so a
    ''' caller can match it by the name that ToString returns.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If MyBase.Equals(obj) Then
            Return True
        Else
            If ToString.Equals(obj) Then
                Return True
            Else
                Return False
            End If
        End If
    End Function
#End Region

#Region "Public Methods"
    Public Sub RefreshDisplay() Implements ISystemAdminControl.RefreshDisplay
        On Error Resume Next

        ' Once loaded, later calls do nothing; the button handlers rebuild the list themselves.
        If m_bolLoaded = True Then Return
        ' The flag is set before populating, so a failure during population is not retried on the
        ' next call.
        m_bolLoaded = True

        PopulateList()
        PopulateButtons()
    End Sub

    ''' <summary>
    ''' Shadows the base Visible only to satisfy the interface; reads and writes go straight to the
    ''' base control.
    ''' </summary>
    Public Shadows Property Visible() As Boolean Implements ISystemAdminControl.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            MyBase.Visible = value
        End Set
    End Property
#End Region

#Region "Control Events"
    Private Sub cmdAddEdition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddEdition.Click
        If AddNewSystemEdition() = True Then
            PopulateList()
            PopulateButtons()
            lstEditions.Focus()
        End If
    End Sub

    Private Sub cmdEditEdition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditEdition.Click
        Dim objSystemEdition As SystemEdition = GetSelectedSystemEdition()
        If EditSystemEdition(objSystemEdition) Then
            PopulateList()
            PopulateButtons()
            lstEditions.Focus()
        End If
    End Sub

    Private Sub cmdEditCustomEdition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditCustomEdition.Click
        ' CustomEdition may be Nothing, in which case EditSystemEdition shows the "must be
        ' selected" message and returns False.
        Dim objSystemEdition As SystemEdition = m_objSystemEditions.CustomEdition
        If EditSystemEdition(objSystemEdition) Then
            PopulateList()
            PopulateButtons()
            lstEditions.Focus()
        End If
    End Sub

    Private Sub cmdRemoveEdition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveEdition.Click
        If RemoveSelectedSystemEdition() = True Then
            PopulateList()
            PopulateButtons()
            lstEditions.Focus()
        End If
    End Sub
#End Region

#Region "Private Methods"
    Private Sub PopulateButtons()
        cmdAddEdition.Enabled = True
        ' Edit and Remove depend on the list being non-empty, which relies on PopulateList
        ' selecting an item whenever one exists.
        cmdEditEdition.Enabled = (lstEditions.Items.Count > 0)
        cmdRemoveEdition.Enabled = (lstEditions.Items.Count > 0)
        cmdEditCustomEdition.Enabled = (m_objSystemEditions.CustomEdition IsNot Nothing)
    End Sub

    Private Sub PopulateList()
        Dim objSystemEdition As SystemEdition
        Dim objTargetSystemEdition As SystemEdition
        Dim objListItem As ListViewItem
        Dim objListItemToSelect As ListViewItem = Nothing

        Dim objEnumerator As IEnumerator

        Dim strIcon As String

        On Error Resume Next

        ' The selection is read before the list is cleared so that the same edition can be
        ' reselected after the rebuild.
        objTargetSystemEdition = GetSelectedSystemEdition()

        ' ListView.Clear removes columns as well as items, so the columns are added again below.
        lstEditions.Clear()
        lstEditions.Columns.Clear()
        ' The untitled first column holds "X" for editions that are licensed or in trial.
        lstEditions.Columns.Add("", 25, HorizontalAlignment.Center)
        lstEditions.Columns.Add("Edition Name", 300, HorizontalAlignment.Left)
        lstEditions.Columns.Add("Product", 150, HorizontalAlignment.Left)
        lstEditions.Columns.Add("Edition Code", 100, HorizontalAlignment.Center)

        objEnumerator = m_objSystemEditions.GetEnumerator

        Do While objEnumerator.MoveNext
            objSystemEdition = objEnumerator.Current

            ' Or evaluates both properties, so IsTrialling is read even when IsLicensed is True.
            If objSystemEdition.IsLicensed = True Or objSystemEdition.IsTrialling = True Then
                strIcon = "X"
            Else
                strIcon = ""
            End If

            objListItem = Nothing
            objListItem = New ListViewItem(New String() {strIcon, objSystemEdition.EditionName, objSystemEdition.SystemProduct.ProductName, objSystemEdition.EditionCode.ToString(LICENSE_CODE_FORMAT)})
            If objListItem IsNot Nothing Then
                ' Tag carries the edition object; GetSelectedSystemEdition reads the selection
                ' back from it.
                objListItem.Tag = objSystemEdition
                lstEditions.Items.Add(objListItem)

                ' Matching uses SystemEdition.Equals against the edition selected before the
                ' rebuild; when nothing was selected, that target is Nothing.
                If objSystemEdition.Equals(objTargetSystemEdition) Then
                    objListItemToSelect = objListItem
                End If
            End If
        Loop

        ' Disposes the enumerator when it supports IDisposable, as a For Each loop would.
        If TypeOf objEnumerator Is IDisposable Then
            TryCast(objEnumerator, IDisposable).Dispose()
        End If

        ' The sort runs after every row is added; the row to reselect is held by reference, so the
        ' reordering does not lose it.
        lstEditions.ListViewItemSorter = New ListViewItemComparer()
        lstEditions.Sort()

        If objListItemToSelect IsNot Nothing Then
            objListItemToSelect.Selected = True
            lstEditions.FocusedItem = objListItemToSelect
            lstEditions.TopItem = objListItemToSelect
        ElseIf lstEditions.Items.Count > 0 Then
            lstEditions.Items(0).Selected = True
            lstEditions.Items(0).Focused = True
        End If
    End Sub

    Private Function AddNewSystemEdition() As Boolean
        On Error Resume Next
        ' A new edition from CreateNewSystemEdition is handed to the dialog, and the dialog's
        ' Boolean result decides whether the list is rebuilt.
        Return Dialogs.ShowEditSystemEdition(m_objSystemEditions, m_objSystemEditions.CreateNewSystemEdition)
    End Function

    ''' <summary>
    ''' Returns False without opening the dialog when no edition is given.
    ''' </summary>
    Private Function EditSystemEdition(ByVal objSystemEdition As SystemEdition) As Boolean
        Dim bolUpdated As Boolean = False

        On Error Resume Next

        If objSystemEdition IsNot Nothing Then
            bolUpdated = Dialogs.ShowEditSystemEdition(m_objSystemEditions, objSystemEdition)
        Else
            MessageBox.Show("An edition must be selected.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Return bolUpdated
    End Function

    Private Function RemoveSelectedSystemEdition() As Boolean
        Dim objSystemEdition As SystemEdition
        Dim bolRemoved As Boolean = False

        On Error Resume Next

        objSystemEdition = GetSelectedSystemEdition()

        If objSystemEdition IsNot Nothing Then
            ' bolRemoved is True only when the user answers Yes, and it also serves as the return
            ' value.
            bolRemoved = (MessageBox.Show("Are you sure you wisht to deleted the selected edition?", "Question", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes)

            If bolRemoved = True Then
                m_objSystemEditions.RemoveEdition(objSystemEdition)
            End If
        Else
            MessageBox.Show("An edition must be selected.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Return bolRemoved
    End Function

    Private Function GetSelectedSystemEdition() As SystemEdition
        On Error Resume Next
        ' With no selected row, SelectedItems(0) raises an error and the Return is skipped, so the
        ' function returns Nothing.
        Return DirectCast(lstEditions.SelectedItems(0).Tag, SystemEdition)
    End Function
#End Region

End Class
