' Lets an administrator browse, filter, add, edit and remove the configuration tables of the
' active app space. Setting ActiveAppSpace caches its Tables collection. RefreshDisplay then fills
' the button states, the filter combo and the list from that collection, so ActiveAppSpace must be
' set first. After a successful add, edit or remove, the click handlers rebuild the list and
' buttons. The m_bolLoading flag keeps list rebuilds caused by code from re-entering through the
' combo's change event.
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Core

Friend NotInheritable Class ControlTables
    Implements ISystemAdminControl

    Private m_objActiveAppSpace As ActiveAppSpace
    Private m_objTables As Tables
    ''' <summary>
    ''' Table to reselect after the list is rebuilt; it is set only after a successful add or edit,
    ''' never by a remove.
    ''' </summary>
    Private m_objSelectedTable As Table
    ''' <summary>
    ''' True while the combo or list is being filled by code, so SelectedIndexChanged ignores those
    ''' changes.
    ''' </summary>
    Private m_bolLoading As Boolean

    ' read-write property to hold access to Configuration source
    Public Property ActiveAppSpace() As ActiveAppSpace
        Get
            Return m_objActiveAppSpace
        End Get
        Set(ByVal objNewValue As ActiveAppSpace)
            m_objActiveAppSpace = objNewValue
            If m_objActiveAppSpace IsNot Nothing Then
                ' Cached so the display methods can read the collection without going back through
                ' the app space.
                m_objTables = m_objActiveAppSpace.Tables
            Else
                m_objTables = Nothing
            End If
        End Set
    End Property

    ' identify this User Control
    Public Overrides Function ToString() As String
        Return "Tables"
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If MyBase.Equals(obj) Then
            Return True
        ElseIf Me.ToString.Equals(obj) Then
            Return True
        Else
            Return False
        End If
    End Function

    ' method to trigger populating the display objects
    Public Sub RefreshDisplay() _
    Implements ISystemAdminControl.RefreshDisplay
        ' Order matters: PopulateTableFilter selects the first filter before PopulateList reads
        ' cboTableFilter.SelectedItem.
        PopulateButtons()
        PopulateTableFilter()
        PopulateList()
    End Sub

    ' read/write property to store Visible setting
    Public Shadows Property Visible() As Boolean _
    Implements ISystemAdminControl.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal bolNewValue As Boolean)
            MyBase.Visible = bolNewValue
        End Set
    End Property

    ' maintain the contents of list based on new filter value
    Private Sub cboTableFilter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTableFilter.SelectedIndexChanged
        ' Skips the change raised when PopulateTableFilter sets SelectedIndex.
        If m_bolLoading Then Exit Sub
        PopulateList()
        PopulateButtons()
    End Sub

    ' trigger add table dialog and select new table
    Private Sub cmdAddTable_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddTable.Click
        If AddNewTable() Then
            PopulateList()
            PopulateButtons()
            lstTables.Focus()
        End If
    End Sub

    ' trigger edit table dialog and select current table
    Private Sub cmdEditTable_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEditTable.Click
        If EditSelectedTable() Then
            PopulateList()
            PopulateButtons()
            lstTables.Focus()
        End If
    End Sub

    ' trigger remove table dialog and refresh the list
    Private Sub cmdRemoveTable_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRemoveTable.Click
        If RemoveSelectedTable() Then
            PopulateList()
            PopulateButtons()
            lstTables.Focus()
        End If
    End Sub

    ' maintain enable states for buttons
    Private Sub PopulateButtons()

        cmdAddTable.Enabled = True
        ' Edit and Remove depend only on the collection having tables, not on a list selection, so
        ' EditSelectedTable and RemoveSelectedTable check for a selected table themselves.
        cmdEditTable.Enabled = m_objTables.Count > 0
        cmdRemoveTable.Enabled = m_objTables.Count > 0

    End Sub

    ' load options into table filter combo box
    Private Sub PopulateTableFilter()
        On Error Resume Next

        Dim bolCurrentValue As Boolean

        ' The previous value is saved and restored rather than reset to False, so a nested
        ' caller's guard stays in force.
        bolCurrentValue = m_bolLoading
        m_bolLoading = True

        cboTableFilter.Items.Clear()

        cboTableFilter.Items.Add(New MelbeTia.Data.Configuration.TableFilter(TableFilterEnum.All))
        cboTableFilter.Items.Add(New MelbeTia.Data.Configuration.TableFilter(TableFilterEnum.MYOB))
        cboTableFilter.Items.Add(New MelbeTia.Data.Configuration.TableFilter(TableFilterEnum.GALTAREX))
        cboTableFilter.Items.Add(New MelbeTia.Data.Configuration.TableFilter(TableFilterEnum.MYOBExo))
        cboTableFilter.Items.Add(New MelbeTia.Data.Configuration.TableFilter(TableFilterEnum.QuickBooks))
        cboTableFilter.Items.Add(New MelbeTia.Data.Configuration.TableFilter(TableFilterEnum.Standard))
        cboTableFilter.Items.Add(New MelbeTia.Data.Configuration.TableFilter(TableFilterEnum.System))
        cboTableFilter.Items.Add(New MelbeTia.Data.Configuration.TableFilter(TableFilterEnum.Xero))

        ' Index 0 is the All filter, so every refresh resets the view to show all tables.
        cboTableFilter.SelectedIndex = 0

        m_bolLoading = bolCurrentValue

    End Sub

    ' load table list into list box and maintain selected table object
    Private Sub PopulateList()
        On Error Resume Next

        Dim objTable As Table
        Dim objTableFilter As TableFilter
        Dim astrPrefix() As String
        Dim strPrefix As String
        Dim bolCurrentValue As Boolean
        Dim bolAllPrefixes As Boolean

        bolCurrentValue = m_bolLoading
        m_bolLoading = True

        objTableFilter = CType(cboTableFilter.SelectedItem, TableFilter)
        astrPrefix = objTableFilter.GetFilterPrefixes
        ' With All, the prefix test is skipped and every table is listed.
        bolAllPrefixes = objTableFilter.Value = TableFilterEnum.All

        lstTables.Items.Clear()

        For Each objTable In m_objTables
            If bolAllPrefixes Then
                lstTables.Items.Add(objTable)
            Else
                ' A table is added on its first matching prefix; Exit For stops it being listed
                ' twice when two prefixes both match its name.
                For Each strPrefix In astrPrefix
                    If ValidationWrapper.StringBeginsWith(objTable.TableName, strPrefix) Then
                        lstTables.Items.Add(objTable)
                        Exit For
                    End If
                Next
            End If
        Next

        ' Reselects the table remembered from the last add or edit, if it passes the current
        ' filter.
        lstTables.SelectedItem = m_objSelectedTable

        m_bolLoading = bolCurrentValue

    End Sub

    ' launch add table dialog
    Private Function AddNewTable() As Boolean
        On Error Resume Next

        Dim objTable As New Table

        ' The dialog receives both the collection and the new blank Table; a True result marks the
        ' edit as accepted.
        AddNewTable = Dialogs.ShowEditTable(m_objTables, objTable)

        If AddNewTable Then
            ' Remembered so the rebuilt list highlights the newly added table.
            m_objSelectedTable = objTable
        End If

    End Function

    ' launch edit table dialog
    Private Function EditSelectedTable() As Boolean
        On Error Resume Next

        Dim objTable As Table = GetSelectedTable()

        If objTable IsNot Nothing Then

            EditSelectedTable = Dialogs.ShowEditTable(m_objTables, objTable)

            If EditSelectedTable Then
                m_objSelectedTable = objTable
            End If

        Else

            ' No selection means nothing to edit, so the click handler skips the refresh.
            EditSelectedTable = False

        End If

    End Function

    ' trigger remove table and prepare for repopulation
    Private Function RemoveSelectedTable() As Boolean

        Dim objTable As Table = GetSelectedTable
        Dim bolRemove As Boolean

        If objTable IsNot Nothing Then
            ' Only an explicit Yes removes the table, because removal also drops system profile
            ' dependencies on it.
            bolRemove = MessageBox.Show( _
                "CAUTION: Remove a table will also remove system profile dependencies to that table." + vbCrLf + vbCrLf + "Are you sure you want to remove the selected table?", _
                "Remove Table", _
                MessageBoxButtons.YesNo, _
                MessageBoxIcon.Warning) = DialogResult.Yes
            If bolRemove Then
                ' Wait cursor shown only around the removal call itself.
                Cursor.Current = Cursors.WaitCursor
                m_objTables.RemoveTable(objTable)
                Cursor.Current = Cursors.Default
            End If
        Else
            bolRemove = False
        End If
        Return bolRemove

    End Function

    ' returns the currently selected table or Nothing
    Private Function GetSelectedTable() As Table
        Try
            ' CType returns Nothing when no item is selected and throws if the item is not a
            ' Table; the Catch turns that into Nothing too.
            Return CType(lstTables.SelectedItem, Table)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Class
