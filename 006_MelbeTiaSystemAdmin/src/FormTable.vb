' Edits one Table definition in a modal form. On load the caller's Table is cloned into a working
' copy and every control is filled from it; the dependency, uniqueness-field and deprecated-name
' editors change only that copy. OK validates the trimmed name, copies the working copy back onto
' the caller's Table, overlays the values typed into the text and combo boxes, then saves through
' the shared Tables collection, adding or renaming there only after the save succeeds. A loading
' flag, saved and restored around each populate step, stops events raised by programmatic control
' updates from writing into the working copy. Tables must be set before the form loads, because
' the parent, dependency and conversion lists are built from it.
Imports MelbeTia.Data
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Singletons
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Data.Workspace

Friend NotInheritable Class FormTable

    ''' <summary>
    ''' Collection of all tables: the source for the parent, dependency and conversion lists, and
    ''' the target of save, add, rename and the name-exists check.
    ''' </summary>
    Private m_objTables As Tables
    ''' <summary>
    ''' The caller's table. It is changed only in cmdOK_Click, so a cancelled dialog leaves it
    ''' untouched.
    ''' </summary>
    Private m_objTable As Table
    ''' <summary>
    ''' Working clone made in Form_Load. The list editors and check boxes mutate this copy, and OK
    ''' copies it onto m_objTable.
    ''' </summary>
    Private m_objTempTable As Table
    ''' <summary>
    ''' Stays at its default value unless OK succeeds or Cancel is clicked, so closing the window
    ''' any other way leaves it unset.
    ''' </summary>
    Private m_intDialogResult As Core.Dialogs._Constants.DialogResultEnum
    ''' <summary>
    ''' True while controls are being filled programmatically. Item-check and filter-change handlers
    ''' ignore events while it is set, because SetItemChecked and selection changes raise those
    ''' events too.
    ''' </summary>
    Private m_bolLoading As Boolean

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Must be assigned before the form is shown; the populate routines and OK iterate or call this
    ''' collection without a null check.
    ''' </summary>
    Public Property Tables() As Tables
        Get
            Tables = m_objTables
        End Get
        Set(ByVal objTables As Tables)
            m_objTables = objTables
        End Set
    End Property

    ''' <summary>
    ''' Optional. When it is left unset, Form_Load creates a new Table, and the form then works as
    ''' an add dialog.
    ''' </summary>
    Public Property Table() As Table
        Get
            Table = m_objTable
        End Get
        Set(ByVal objTable As Table)
            m_objTable = objTable
        End Set
    End Property

    Public ReadOnly Property DialogResult() As Core.Dialogs._Constants.DialogResultEnum
        Get
            DialogResult = m_intDialogResult
        End Get
    End Property

    ''' <summary>
    ''' The whole load runs under On Error Resume Next, so a failing populate step leaves its
    ''' control partly filled and loading continues with the next one.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        On Error Resume Next
        Icon = Core.Resources.ResourcesHandler.GetApplicationIcon

        Dim bolLoading As Boolean

        ' Saves the flag and restores it at the end rather than clearing it, so the populate calls
        ' below leave it set to True for the whole load.
        bolLoading = m_bolLoading
        m_bolLoading = True

        If m_objTable Is Nothing Then
            m_objTable = New Table
        End If
        ' After the check above m_objTable is never Nothing here, so a clone is always taken and
        ' every later edit goes to that clone.
        If Not m_objTable Is Nothing Then m_objTempTable = m_objTable.Clone Else m_objTempTable = Nothing

        PopulateCaption()
        PopulateTableDetails()
        PopulateTableType()
        PopulateQueryPrefix()
        PopulateSystemDataWarehouseName()
        ' The filter combo must be filled and selected before PopulateTables, which reads its
        ' selection to decide which tables to list; the same order holds for the conversion filter
        ' and list below.
        PopulateTableFilter()
        PopulateTables()
        PopulateIDFieldName()
        PopulateDateFieldName()
        PopulateParentTable()
        PopulateUniquenessFields()
        PopulateConversionQueryPrefix()
        PopulateConversionTableFilter()
        PopulateConversionTables()
        PopulateXeroSettings()
        PopulateDeprecatedNames()

        m_bolLoading = bolLoading

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click

        m_intDialogResult = Core.Dialogs._Constants.DialogResultEnum.Cancel
        Me.Close()

    End Sub

    ''' <summary>
    ''' Order matters: all three validations run before anything is mutated, the original name is
    ''' captured before the copy so a rename can be detected, and a backup is taken so a failed save
    ''' can restore the caller's table.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click

        Dim strPreName As String
        Dim strPostName As String
        Dim objBackup As Table
        Dim bolSaved As Boolean

        On Error GoTo L1

        If Not ValidateBlankName() Then Exit Sub
        If Not ValidateNameExists() Then Exit Sub
        If Not ValidateNameChange() Then Exit Sub

        ' Read from the caller's table, not the working copy, so it is the name as it was before
        ' this edit.
        strPreName = m_objTable.TableName
        strPostName = txtName.Text.Trim

        objBackup = m_objTable.Clone
        ' Brings the working copy's edits onto the caller's table, including dependency lists,
        ' uniqueness fields and deprecated names. The scalar fields are then overwritten from the
        ' controls, which hold the latest typed values.
        m_objTable.Copy(m_objTempTable)

        m_objTable.TableName = strPostName
        m_objTable.IDFieldName = txtIDFieldName.Text
        m_objTable.DateFieldName = txtDateFieldName.Text
        ' The first parent entry is a blank string, not a Table, so choosing it stores 0 as the
        ' ParentTableID.
        If TypeOf cboParentTable.SelectedItem Is Table Then
            m_objTable.ParentTableID = CType(cboParentTable.SelectedItem, Table).TableID
        Else
            m_objTable.ParentTableID = 0
        End If
        m_objTable.QueryPrefix = txtQueryPrefix.Text
        m_objTable.SystemDataWarehouseName = txtSystemDataWarehouseName.Text
        m_objTable.TableType.Value = CType(cboTableType.SelectedItem, TableType).Value
        m_objTable.ConversionQueryPrefix = txtConversionQueryPrefix.Text
        m_objTable.XeroScope10a = txtXeroScope10a.Text
        m_objTable.XeroScope20 = txtXeroScope20.Text
        m_objTable.XeroProvideProgrammaticID = txtXeroProvideProgrammaticID.Text
        m_objTable.XeroProvideXmlName = txtXeroProvideXmlName.Text
        m_objTable.XeroConsumeProgrammaticID = txtXeroConsumeProgrammaticID.Text
        m_objTable.XeroConsumeXmlName = txtXeroConsumeXmlName.Text

        ' A TableID of 0 marks a table that is not yet in the collection. It is added only after
        ' SaveTable reports success, so a failed save never leaves an unsaved entry in the
        ' collection.
        If m_objTable.TableID = 0 Then
            bolSaved = m_objTables.SaveTable(m_objTable)
            If bolSaved Then
                m_objTables.AddTable(m_objTable)
            End If
        Else
            bolSaved = m_objTables.SaveTable(m_objTable)
            If bolSaved Then
                ' RenameTable is called only when the trimmed name actually differs, and only
                ' after a successful save.
                If Not strPreName = strPostName Then
                    m_objTables.RenameTable(m_objTable, strPreName, strPostName)
                End If
            End If
        End If
        ' Restores the caller's table from the backup, then raises an error so control jumps to
        ' L1. The user sees the error message and the form stays open, with DialogResult
        ' unchanged.
        If Not bolSaved Then
            m_objTable.Copy(objBackup)
            Err.Raise(vbObjectError)
        End If
        m_intDialogResult = Core.Dialogs._Constants.DialogResultEnum.Ok_Renamed
        Me.Close()

L0:

        On Error Resume Next

        Exit Sub

' Also reached by any runtime error raised in the assignments or save calls above. After showing
' the message, control resumes at L0 and the sub exits without closing the form.
L1:

        MessageBox.Show("Errors occurred saving table information.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Resume L0

    End Sub

    Private Sub cboTableFilter_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboTableFilter.SelectedIndexChanged

        ' Skipped while loading, because Form_Load calls PopulateTables itself after the filter
        ' has been filled.
        If Not m_bolLoading Then
            PopulateTables()
        End If

    End Sub

    Private Sub cboConversionTableFilter_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboConversionTableFilter.SelectedIndexChanged

        If Not m_bolLoading Then
            PopulateConversionTables()
        End If

    End Sub

    Private Sub cmdAddUniquenessField_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAddUniquenessField.Click

        ' The list is rebuilt only when the edit dialog returns True, so a cancelled dialog leaves
        ' the list as it is.
        If AddUniquenessField() Then
            PopulateUniquenessFields()
        End If

    End Sub

    Private Sub cmdEditUniquenessField_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdEditUniquenessField.Click

        If EditSelectedUniquenessField() Then
            PopulateUniquenessFields()
        End If

    End Sub

    Private Sub cmdRemoveUniquenessField_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdRemoveUniquenessField.Click

        If RemoveSelectedUniquenessField() Then
            PopulateUniquenessFields()
        End If

    End Sub

    Private Sub cmdAddDeprecatedName_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAddDeprecatedName.Click

        If AddDeprecatedName() Then
            PopulateDeprecatedNames()
        End If

    End Sub

    Private Sub cmdEditDeprecatedName_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdEditDeprecatedName.Click

        If EditSelectedDeprecatedName() Then
            PopulateDeprecatedNames()
        End If

    End Sub

    Private Sub cmdRemoveDeprecatedName_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdRemoveDeprecatedName.Click

        If RemoveSelectedDeprecatedName() Then
            PopulateDeprecatedNames()
        End If

    End Sub

    Private Sub cmdSelectAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSelectAll.Click

        Dim i As Int32
        Dim objDependantTable As Table

        ' The flag stops each SetItemChecked below from raising ItemCheck back into
        ' UpdateDependantTable, which would add every table a second time.
        m_bolLoading = True

        ' Clearing first and then adding every listed table makes the dependency set exactly the
        ' listed tables. Nothing is lost, because PopulateTables always lists tables that are
        ' already linked.
        m_objTempTable.GetDataDependencies.Clear()

        For i = 0 To lstTables.Items.Count - 1
            objDependantTable = CType(lstTables.Items.Item(i), Table)
            m_objTempTable.GetDataDependencies.AddTable(objDependantTable)
            lstTables.SetItemChecked(i, True)
        Next i

        m_bolLoading = False

    End Sub

    Private Sub cmdSelectNone_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSelectNone.Click

        Dim i As Int32

        m_bolLoading = True

        ' Clears every data dependency, not only those visible under the current filter. Linked
        ' tables are always listed, so in practice these are the same set.
        m_objTempTable.GetDataDependencies.Clear()

        For i = 0 To lstTables.Items.Count - 1
            lstTables.SetItemChecked(i, False)
        Next i

        m_bolLoading = False

    End Sub

    ''' <summary>
    ''' ItemCheck fires before the check state changes, so the new state is taken from e.NewValue
    ''' rather than from the list.
    ''' </summary>
    Private Sub lstTables_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs) Handles lstTables.ItemCheck

        If Not m_bolLoading Then
            Call UpdateDependantTable(e.Index, e.NewValue = CheckState.Checked)
        End If

    End Sub

    Private Sub cmdConversionSelectAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdConversionSelectAll.Click

        Dim i As Int32
        Dim objConversionTable As Table

        m_bolLoading = True

        ' Same clear-then-add approach as cmdSelectAll_Click, applied to the conversion
        ' dependencies.
        m_objTempTable.ConversionDependencies.Clear()

        For i = 0 To lstConversionTables.Items.Count - 1
            objConversionTable = CType(lstConversionTables.Items.Item(i), Table)
            m_objTempTable.ConversionDependencies.AddTable(objConversionTable)
            lstConversionTables.SetItemChecked(i, True)
        Next i

        m_bolLoading = False

    End Sub

    Private Sub cmdConversionSelectNone_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdConversionSelectNone.Click

        Dim i As Int32

        m_bolLoading = True

        m_objTempTable.ConversionDependencies.Clear()

        For i = 0 To lstConversionTables.Items.Count - 1
            lstConversionTables.SetItemChecked(i, False)
        Next i

        m_bolLoading = False

    End Sub

    Private Sub lstConversionTables_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs) Handles lstConversionTables.ItemCheck

        If Not m_bolLoading Then
            Call UpdateConversionDependencyTable(e.Index, e.NewValue = CheckState.Checked)
        End If

    End Sub

    Private Sub PopulateCaption()

        On Error Resume Next

        ' A TableID of 0 means the table has not yet been saved, so the caption reads as an add
        ' rather than an edit.
        If m_objTable.TableID = 0 Then
            Text = "Add Table"
        Else
            Text = "Edit Table"
        End If

    End Sub

    Private Sub PopulateTableDetails()

        On Error Resume Next

        Dim bolLoading As Boolean

        bolLoading = m_bolLoading
        m_bolLoading = True

        txtName.Text = m_objTempTable.TableName

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateTableType()

        On Error Resume Next

        Dim arrTableTypes() As TableType
        Dim objTableType As TableType
        Dim bolLoading As Boolean

        bolLoading = m_bolLoading
        m_bolLoading = True

        ' Items are added without clearing the list first, so this must run only once per form
        ' instance, as it does from Form_Load.
        arrTableTypes = TableType.NewTableTypes
        For Each objTableType In arrTableTypes
            cboTableType.Items.Add(objTableType)
        Next objTableType
        ' ComboBox finds the assigned object among its items by equality, so the current type is
        ' selected only if a TableType from NewTableTypes compares equal to it.
        cboTableType.SelectedItem = m_objTempTable.TableType

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateIDFieldName()

        On Error Resume Next

        Dim bolLoading As Boolean

        bolLoading = m_bolLoading
        m_bolLoading = True

        txtIDFieldName.Text = m_objTempTable.IDFieldName

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateDateFieldName()

        On Error Resume Next

        Dim bolLoading As Boolean

        bolLoading = m_bolLoading
        m_bolLoading = True

        txtDateFieldName.Text = m_objTempTable.DateFieldName

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateParentTable()

        On Error Resume Next

        Dim objTable As Table
        Dim intSelectedIndex As Int32
        Dim bolLoading As Boolean

        bolLoading = m_bolLoading
        m_bolLoading = True

        cboParentTable.Items.Clear()

        ' The blank first entry means no parent. intSelectedIndex starts at 0, so an unmatched or
        ' zero ParentTableID selects it. For example, with tables of IDs 5 and 7 and a
        ' ParentTableID of 7, the items are blank, 5, 7 and index 2 is selected.
        cboParentTable.Items.Add("")
        For Each objTable In m_objTables
            cboParentTable.Items.Add(objTable)
            If objTable.TableID = m_objTempTable.ParentTableID Then
                intSelectedIndex = cboParentTable.Items.Count - 1
            End If
        Next objTable
        cboParentTable.SelectedIndex = intSelectedIndex

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateQueryPrefix()

        On Error Resume Next

        Dim bolLoading As Boolean

        bolLoading = m_bolLoading
        m_bolLoading = True

        txtQueryPrefix.Text = m_objTempTable.QueryPrefix

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateSystemDataWarehouseName()

        On Error Resume Next

        Dim bolLoading As Boolean

        bolLoading = m_bolLoading
        m_bolLoading = True

        txtSystemDataWarehouseName.Text = m_objTempTable.SystemDataWarehouseName

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateTableFilter()

        On Error Resume Next

        Dim bolLoading As Boolean

        bolLoading = m_bolLoading
        m_bolLoading = True

        cboTableFilter.Items.Clear()

        ' The All entry is identified in PopulateTables by its Value, and every other entry
        ' supplies name prefixes through GetFilterPrefixes.
        cboTableFilter.Items.Add(New TableFilter(TableFilterEnum.All))
        cboTableFilter.Items.Add(New TableFilter(TableFilterEnum.System))
        cboTableFilter.Items.Add(New TableFilter(TableFilterEnum.MYOB))
        cboTableFilter.Items.Add(New TableFilter(TableFilterEnum.GALTAREX))
        cboTableFilter.Items.Add(New TableFilter(TableFilterEnum.MYOBExo))
        cboTableFilter.Items.Add(New TableFilter(TableFilterEnum.QuickBooks))
        cboTableFilter.Items.Add(New TableFilter(TableFilterEnum.Standard))
        cboTableFilter.Items.Add(New TableFilter(TableFilterEnum.Xero))

        ' A new instance is assigned, so the listed System entry is selected only when TableFilter
        ' compares by value. Otherwise nothing is selected, and the CType in PopulateTables yields
        ' Nothing.
        cboTableFilter.SelectedItem = New TableFilter(TableFilterEnum.System)

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateTables()

        On Error Resume Next

        Dim objTable As Table
        Dim objTableFilter As TableFilter
        Dim arrPrefixes() As String
        Dim strPrefix As String
        Dim bolAll As Boolean
        Dim bolLink As Boolean
        Dim bolLinked As Boolean
        Dim bolLoading As Boolean

        bolLoading = m_bolLoading
        m_bolLoading = True

        objTableFilter = CType(cboTableFilter.SelectedItem, TableFilter)
        arrPrefixes = objTableFilter.GetFilterPrefixes
        bolAll = (objTableFilter.Value = TableFilterEnum.All)

        lstTables.Items.Clear()

        ' A table is listed if the filter is All, if it is already a data dependency (so checked
        ' tables never disappear when the filter changes), or if its name begins with any filter
        ' prefix. For example, with the prefix "ab", a table named "abc" is listed and "xabc" is
        ' not.
        For Each objTable In m_objTables
            bolLink = False
            If bolAll Then
                bolLink = True
            ElseIf m_objTempTable.GetDataDependencies.IsLinked(objTable) Then
                bolLink = True
            Else
                For Each strPrefix In arrPrefixes
                    If Core.ValidationWrapper.StringBeginsWith(objTable.TableName, strPrefix) Then
                        bolLink = True
                        Exit For
                    End If
                Next strPrefix
            End If
            If bolLink Then
                lstTables.Items.Add(objTable)
                bolLinked = m_objTempTable.GetDataDependencies.IsLinked(objTable)
                ' Each added row is checked to match the current dependency state. The loading
                ' flag set above keeps this from feeding back through lstTables_ItemCheck.
                lstTables.SetItemChecked(lstTables.Items.Count - 1, bolLinked)
            End If
        Next objTable

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateConversionQueryPrefix()

        On Error Resume Next

        Dim bolLoading As Boolean

        bolLoading = m_bolLoading
        m_bolLoading = True

        ' Reads the caller's table rather than the working copy. Both hold the same value at load
        ' time, because the copy was just cloned.
        txtConversionQueryPrefix.Text = m_objTable.ConversionQueryPrefix

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateConversionTableFilter()

        On Error Resume Next

        Dim bolLoading As Boolean

        bolLoading = m_bolLoading
        m_bolLoading = True

        cboConversionTableFilter.Items.Clear()

        cboConversionTableFilter.Items.Add(New TableFilter(TableFilterEnum.All))
        cboConversionTableFilter.Items.Add(New TableFilter(TableFilterEnum.System))
        cboConversionTableFilter.Items.Add(New TableFilter(TableFilterEnum.MYOB))
        cboConversionTableFilter.Items.Add(New TableFilter(TableFilterEnum.GALTAREX))
        cboConversionTableFilter.Items.Add(New TableFilter(TableFilterEnum.MYOBExo))
        cboConversionTableFilter.Items.Add(New TableFilter(TableFilterEnum.QuickBooks))
        cboConversionTableFilter.Items.Add(New TableFilter(TableFilterEnum.Standard))
        cboConversionTableFilter.Items.Add(New TableFilter(TableFilterEnum.Xero))

        cboConversionTableFilter.SelectedItem = New TableFilter(TableFilterEnum.System)

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateConversionTables()

        On Error Resume Next

        Dim objTable As Table
        Dim objTableFilter As TableFilter
        Dim arrPrefixes() As String
        Dim strPrefix As String
        Dim bolAll As Boolean
        Dim bolLinked As Boolean
        Dim i As Int32
        Dim bolLoading As Boolean

        bolLoading = m_bolLoading
        m_bolLoading = True

        objTableFilter = CType(cboConversionTableFilter.SelectedItem, TableFilter)
        arrPrefixes = objTableFilter.GetFilterPrefixes
        bolAll = (objTableFilter.Value = TableFilterEnum.All)

        lstConversionTables.Items.Clear()

        ' Uses the same inclusion rules as PopulateTables, against the conversion dependencies:
        ' All, already linked, or a name that begins with a filter prefix.
        For Each objTable In m_objTables
            If bolAll Then
                lstConversionTables.Items.Add(objTable)
            Else
                If m_objTempTable.ConversionDependencies.IsLinked(objTable) Then
                    lstConversionTables.Items.Add(objTable)
                Else
                    For Each strPrefix In arrPrefixes
                        If Core.ValidationWrapper.StringBeginsWith(objTable.TableName, strPrefix) Then
                            lstConversionTables.Items.Add(objTable)
                            Exit For
                        End If
                    Next strPrefix
                End If
            End If
        Next objTable

        ' Clears the row highlight only; the check states are set from the linked state in the
        ' loop below.
        lstConversionTables.SelectedItems.Clear()
        For i = 0 To lstConversionTables.Items.Count - 1
            objTable = CType(lstConversionTables.Items.Item(i), Table)
            bolLinked = m_objTempTable.ConversionDependencies.IsLinked(objTable)
            lstConversionTables.SetItemChecked(i, bolLinked)
        Next i

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateUniquenessFields()

        On Error Resume Next

        Dim objUniquenessFields As TableUniquenessFields
        Dim objField As TableUniquenessField
        Dim objSelectedField As TableUniquenessField
        Dim bolLoading As Boolean

        bolLoading = m_bolLoading
        m_bolLoading = True

        ' The selection is captured before clearing and reapplied afterwards, so the edited entry
        ' stays selected. A removed entry no longer matches, and nothing is selected.
        objSelectedField = CType(lstUniquenessFields.SelectedItem, TableUniquenessField)

        lstUniquenessFields.Items.Clear()

        objUniquenessFields = m_objTempTable.UniquenessFields
        For Each objField In objUniquenessFields
            lstUniquenessFields.Items.Add(objField)
        Next objField

        lstUniquenessFields.SelectedItem = objSelectedField

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateDeprecatedNames()

        On Error Resume Next

        Dim objDeprecatedNames As TableDeprecatedNames
        Dim objDeprecatedName As TableDeprecatedName
        Dim objSelectedDeprecatedName As TableDeprecatedName
        Dim bolLoading As Boolean

        bolLoading = m_bolLoading
        m_bolLoading = True

        objSelectedDeprecatedName = CType(lstDeprecatedNames.SelectedItem, TableDeprecatedName)

        lstDeprecatedNames.Items.Clear()

        objDeprecatedNames = m_objTempTable.DeprecatedNames
        For Each objDeprecatedName In objDeprecatedNames
            lstDeprecatedNames.Items.Add(objDeprecatedName)
        Next objDeprecatedName

        ' Same selection-preserving step as in PopulateUniquenessFields.
        lstDeprecatedNames.SelectedItem = objSelectedDeprecatedName

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateXeroSettings()

        On Error Resume Next

        Dim bolLoading As Boolean

        bolLoading = m_bolLoading
        m_bolLoading = True

        ' Like the conversion prefix, these fields are filled from the caller's table. OK writes
        ' these text boxes back over the copied values.
        txtXeroScope10a.Text = m_objTable.XeroScope10a
        txtXeroScope20.Text = m_objTable.XeroScope20
        txtXeroProvideProgrammaticID.Text = m_objTable.XeroProvideProgrammaticID
        txtXeroProvideXmlName.Text = m_objTable.XeroProvideXmlName
        txtXeroConsumeProgrammaticID.Text = m_objTable.XeroConsumeProgrammaticID
        txtXeroConsumeXmlName.Text = m_objTable.XeroConsumeXmlName

        m_bolLoading = bolLoading

    End Sub

    Private Sub UpdateDependantTable(ByVal i As Int32,
                                    ByVal bolSelected As Boolean)

        Dim objDependantTable As Table

        ' The index comes from ItemCheckEventArgs, so it refers to the list as currently filtered,
        ' not to the Tables collection.
        objDependantTable = CType(lstTables.Items.Item(i), Table)

        If bolSelected Then
            m_objTempTable.GetDataDependencies.AddTable(objDependantTable)
        Else
            m_objTempTable.GetDataDependencies.RemoveTable(objDependantTable)
        End If

    End Sub

    Private Sub UpdateConversionDependencyTable(ByVal i As Int32,
                                    ByVal bolSelected As Boolean)

        Dim objConversionTable As Table

        objConversionTable = CType(lstConversionTables.Items.Item(i), Table)

        If bolSelected Then
            m_objTempTable.ConversionDependencies.AddTable(objConversionTable)
        Else
            m_objTempTable.ConversionDependencies.RemoveTable(objConversionTable)
        End If

    End Sub

    Private Function AddUniquenessField() As Boolean

        ' Passes the working copy and a fresh field to the edit dialog; the caller refreshes the
        ' list only when this returns True.
        Return Dialogs.ShowEditTableUniquenessField(m_objTempTable,
                                                    New TableUniquenessField)

    End Function

    Private Function EditSelectedUniquenessField() As Boolean

        Dim objField As TableUniquenessField

        objField = GetSelectedUniquenessField()

        If Not objField Is Nothing Then
            EditSelectedUniquenessField = Dialogs.ShowEditTableUniquenessField(m_objTempTable,
                                                                               objField)
        Else
            EditSelectedUniquenessField = False
        End If

    End Function

    Private Function RemoveSelectedUniquenessField() As Boolean

        Dim objField As TableUniquenessField

        objField = GetSelectedUniquenessField()

        If Not objField Is Nothing Then
            ' The function's own name holds the answer, so True is returned only when the user
            ' confirms and the field has been removed from the working copy.
            RemoveSelectedUniquenessField = (MessageBox.Show("Are you sure you want to remove the selected field?",
                                                           "Remove Field?",
                                                           MessageBoxButtons.YesNo,
                                                           MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes)
            If RemoveSelectedUniquenessField Then
                m_objTempTable.UniquenessFields.RemoveField(objField)
            End If
        Else
            RemoveSelectedUniquenessField = False
        End If

    End Function

    Private Function GetSelectedUniquenessField() As TableUniquenessField

        ' A selection that is not a TableUniquenessField makes the cast fail. The error is skipped
        ' and objField stays Nothing, so callers treat it as no selection.
        On Error Resume Next

        Dim objField As TableUniquenessField

        objField = CType(lstUniquenessFields.SelectedItem, TableUniquenessField)

        Return objField

    End Function

    Private Function AddDeprecatedName() As Boolean

        ' Works like AddUniquenessField: a new entry is handed to the dialog with the working
        ' copy, and the Boolean result drives the list refresh.
        Return Dialogs.ShowEditTableDeprecatedName(m_objTempTable, New TableDeprecatedName)

    End Function

    Private Function EditSelectedDeprecatedName() As Boolean

        Dim objDeprecatedName As TableDeprecatedName

        objDeprecatedName = GetSelectedDeprecatedName()

        If Not objDeprecatedName Is Nothing Then
            EditSelectedDeprecatedName = Dialogs.ShowEditTableDeprecatedName(m_objTempTable, objDeprecatedName)
        Else
            EditSelectedDeprecatedName = False
        End If

    End Function

    Private Function RemoveSelectedDeprecatedName() As Boolean

        Dim objDeprecatedName As TableDeprecatedName

        objDeprecatedName = GetSelectedDeprecatedName()

        If Not objDeprecatedName Is Nothing Then
            ' Returns True only after the user confirms and the entry has been removed from the
            ' working copy.
            RemoveSelectedDeprecatedName = (MessageBox.Show("Are you sure you want to remove the selected deprecated name?",
                                                           "Remove Deprecated Name?",
                                                           MessageBoxButtons.YesNo,
                                                           MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes)
            If RemoveSelectedDeprecatedName Then
                m_objTempTable.DeprecatedNames.RemoveDeprecatedName(objDeprecatedName)
            End If
        Else
            RemoveSelectedDeprecatedName = False
        End If

    End Function

    Private Function GetSelectedDeprecatedName() As TableDeprecatedName

        ' As with GetSelectedUniquenessField, a failed cast leaves the result Nothing, which the
        ' callers treat as no selection.
        On Error Resume Next

        Dim objDeprecatedName As TableDeprecatedName

        objDeprecatedName = CType(lstDeprecatedNames.SelectedItem, TableDeprecatedName)

        Return objDeprecatedName

    End Function

    Private Function ValidateBlankName() As Boolean

        Dim bolValidated As Boolean

        ' Trimming first means a name made only of spaces is rejected as blank.
        bolValidated = (txtName.Text.Trim.Length > 0)

        If Not bolValidated Then
            MessageBox.Show("The table name cannot be blank.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Return bolValidated

    End Function

    Private Function ValidateNameExists() As Boolean

        Dim strNewName As String
        Dim bolValidated As Boolean

        strNewName = txtName.Text.Trim

        ' A new table fails whenever the name exists. An existing table fails only if its name
        ' changed to one already taken, so saving "Orders" unchanged passes even though
        ' Exists("Orders") is True.
        If m_objTable.TableID = 0 Then
            If m_objTables.Exists(strNewName) Then
                bolValidated = False
            Else
                bolValidated = True
            End If
        Else
            If m_objTable.TableName <> strNewName And
                m_objTables.Exists(strNewName) Then
                bolValidated = False
            Else
                bolValidated = True
            End If
        End If

        If Not bolValidated Then
            MessageBox.Show("The table name is already taken.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Return bolValidated

    End Function

    Private Function ValidateNameChange() As Boolean
        Dim bolValidated As Boolean = True
        Dim strNewName As String

        strNewName = txtName.Text.Trim

        ' The confirmation applies only to saved tables whose trimmed name differs. Answering No
        ' returns False, and cmdOK_Click exits without changing anything.
        If Not m_objTable.TableID = 0 Then

            If Not m_objTable.TableName = strNewName Then
                bolValidated = (MessageBox.Show("CAUTION: Renaming a table name may create problems with the Get Data Process." + ControlChars.NewLine + ControlChars.NewLine +
                                                   "Are you sure you wish to rename the table?",
                                                   "Rename Table",
                                                   MessageBoxButtons.YesNo,
                                                   MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.Yes)
            End If
        End If

        Return bolValidated

    End Function

End Class
