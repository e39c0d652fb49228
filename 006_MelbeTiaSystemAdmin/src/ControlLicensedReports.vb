' Lets an administrator view and maintain the licensable reports of the active app space in a
' two-column list with add, edit and remove buttons. Setting ActiveAppSpace caches that space's
' LicensableReports collection, which the list fill, the dialogs and removal all work on, so it
' must be set before RefreshDisplay or any button is used. Each button handler rebuilds the list,
' resets the buttons and refocuses the list only when its operation returns True. The current
' report is read back from the Tag of the selected list item.
Imports MelbeTia.Data.Configuration
Friend Class ControlLicensedReports
    Implements ISystemAdminControl

    Private m_objActiveAppSpace As ActiveAppSpace
    Private m_objLicensableReports As LicensableReports
    Private m_bolLoading As Boolean
    ''' <summary>
    ''' Keeps the cached collection in step with the space: a non-null space supplies its
    ''' LicensableReports, and Nothing clears the cache.
    ''' </summary>
    Public Property ActiveAppSpace As ActiveAppSpace
        Get
            Return m_objActiveAppSpace
        End Get
        Set(value As ActiveAppSpace)
            m_objActiveAppSpace = value
            If m_objActiveAppSpace IsNot Nothing Then
                m_objLicensableReports = m_objActiveAppSpace.LicensableReports
            Else
                m_objLicensableReports = Nothing
            End If
        End Set
    End Property
    Public Overrides Function ToString() As String
        Return "Reports"
    End Function
    ''' <summary>
    ''' Matches either the same instance or the plain string "Reports", so a search for a control by
    ''' the name ToString gives will find it.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If MyBase.Equals(obj) Then
            Return True
        ElseIf Me.ToString().Equals(obj) Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Sub RefreshDisplay() Implements ISystemAdminControl.RefreshDisplay
        ' An error raised during either fill step is passed over, so it does not reach the caller.
        On Error Resume Next
        Me.PopulateList()
        Me.PopulateButtons()
    End Sub

    Public Shadows Property Visible As Boolean Implements ISystemAdminControl.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(value As Boolean)
            MyBase.Visible = value
        End Set
    End Property

    Private Sub cmdAddReport_Click(sender As Object, e As EventArgs) Handles cmdAddReport.Click
        If AddNewLicensableReport() Then
            Me.PopulateList()
            Me.PopulateButtons()
            Me.lstReports.Focus()
        End If
    End Sub
    Private Sub cmdEditReport_Click(sender As Object, e As EventArgs) Handles cmdEditReport.Click
        If EditSelectedLicensableReport() Then
            Me.PopulateList()
            Me.PopulateButtons()
            Me.lstReports.Focus()
        End If
    End Sub
    Private Sub cmdRemoveReport_Click(sender As Object, e As EventArgs) Handles cmdRemoveReport.Click
        If DeleteSelectedLicensableReport() Then
            Me.PopulateList()
            Me.PopulateButtons()
            Me.lstReports.Focus()
        End If
    End Sub
    Private Sub PopulateList()
        Dim objReport As LicensableReport
        Dim objOldReport As LicensableReport
        Dim objLvItem As ListViewItem
        Dim objNewLvItem As ListViewItem = Nothing
        On Error Resume Next
        ' Captured before the items are cleared, because clearing drops the selection that is to
        ' be restored afterwards.
        objOldReport = Me.GetSelectedLicensableReport()
        Me.lstReports.Columns.Clear()
        Me.lstReports.Columns.Add("Report Name", 325, HorizontalAlignment.Left)
        Me.lstReports.Columns.Add("Report Code", 100, HorizontalAlignment.Center)
        Me.lstReports.Items.Clear()
        For Each objReport In Me.m_objLicensableReports
            objLvItem = New ListViewItem(New String() {objReport.ReportName, objReport.ReportCode.ToString(LICENSE_CODE_FORMAT)})
            objLvItem.Tag = objReport
            Me.lstReports.Items.Add(objLvItem)
            ' Uses LicensableReport.Equals to find the earlier selection among the rebuilt rows;
            ' after a removal nothing matches, so the first row is selected instead.
            If objReport.Equals(objOldReport) Then
                objNewLvItem = objLvItem
            End If
        Next
        If objNewLvItem IsNot Nothing Then
            objNewLvItem.Selected = True
            Me.lstReports.FocusedItem = objNewLvItem
            ' Scrolls the restored row to the top so it stays visible in a long list.
            Me.lstReports.TopItem = objNewLvItem
        Else
            If Me.lstReports.Items.Count > 0 Then
                Me.lstReports.Items(0).Selected = True
                Me.lstReports.Items(0).Focused = True
            End If
        End If
    End Sub
    Private Sub PopulateButtons()
        Dim bolAllowEditRemove As Boolean
        ' Edit and Remove follow the row count, so an empty list leaves only Add usable.
        bolAllowEditRemove = (Me.lstReports.Items.Count > 0)

        Me.cmdAddReport.Enabled = True
        Me.cmdEditReport.Enabled = bolAllowEditRemove
        Me.cmdRemoveReport.Enabled = bolAllowEditRemove
    End Sub
    'Add a new item into the list.
    Private Function AddNewLicensableReport() As Boolean
        On Error Resume Next
        ' If anything raises an error, On Error Resume Next lets the function end with its default
        ' False, so no refresh follows.
        Return Dialogs.ShowEditLicensableReport(m_objLicensableReports, New LicensableReport(), m_objActiveAppSpace.SystemEditions)
    End Function
    'If an item is selected, update the list
    Private Function EditSelectedLicensableReport() As Boolean
        Dim objReport As LicensableReport
        Try
            objReport = GetSelectedLicensableReport()
            If objReport IsNot Nothing Then
                Return Dialogs.ShowEditLicensableReport(Me.m_objLicensableReports, objReport, Me.m_objActiveAppSpace.SystemEditions)
            Else
                ' Leaving the Try after this message returns the Boolean default False, so the
                ' caller skips its refresh.
                MessageBox.Show("No report selected.", "No Report Selected.", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    'If an item is selected, ask the user if he wishes to delete it, and remove it if yes.
    Private Function DeleteSelectedLicensableReport() As Boolean
        Dim objReport As LicensableReport
        Dim bolFinalizeDelete As Boolean
        Try
            objReport = GetSelectedLicensableReport()
            If objReport IsNot Nothing Then
                bolFinalizeDelete = (MessageBox.Show("Are you sure you wisht to deleted the selected report?", "Question", _
                                     MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes)
                If bolFinalizeDelete Then
                    ' The collection changes only on a Yes answer, and the returned flag then
                    ' tells the click handler to rebuild the list.
                    Me.m_objLicensableReports.RemoveLicensableReport(objReport)
                End If
            Else
                MessageBox.Show("No report selected.", "No Report Selected.", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
        Return bolFinalizeDelete
    End Function
    Private Function GetSelectedLicensableReport() As LicensableReport
        Try
            ' SelectedItems(0) throws when nothing is selected, and the catch turns that into
            ' Nothing, which callers test for.
            Return lstReports.SelectedItems(0).Tag
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Class
