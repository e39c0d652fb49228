' Add-and-edit dialog for one data warehouse definition. It loads a DataWarehouse into connection
' fields for Access, SQL Server or MySQL and lets the user choose which source tables the
' warehouse should hold. On OK it saves the definition, creates, moves or renames the Access file
' as needed, and then creates or drops the chosen tables in the warehouse. The caller sets Mode
' and DataWarehouses, and optionally DataWarehouse, before showing the form, then reads
' DialogResult afterwards. Three name dictionaries record the tables found in the warehouse, the
' tables currently checked and the tables to drop, and lstTables_ItemCheck keeps them in step with
' the check list. The shared m_bolLoading flag makes every change handler exit while code is
' filling controls, so filling a control never triggers the work that a user edit would.
Imports MelbeTia.Core
Imports MelbeTia.Core.ADO
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Core.Resources
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace

Public Class FormDataWarehouse

    ''' <summary>
    ''' These strings are both the text shown in cboTableFilter and the values compared against
    ''' cboTableFilter.Text. Editing one changes which Select Case branch matches it in
    ''' PopulateTables, CacheDefaultTableFilterConversion and PopulateTableFilterConversion.
    ''' </summary>
    Private Const TABLE_FILTER_ALL As String = "(All)"
    Private Const TABLE_FILTER_ALL_SELECTED As String = "(All Selected)"
    Private Const TABLE_FILTER_ACCOUNTING_ADDONS As String = "(Standardised)"

    ''' <summary>
    ''' Product filters. PopulateTableFilter preselects one of these from the master data file type,
    ''' and PopulateTables maps each to its own list of table-name prefixes.
    ''' </summary>
    Private Const TABLE_FILTER_MYOB As String = "MYOB AccountRight Classic (19.10 or lower)"
    Private Const TABLE_FILTER_GALTAREX As String = "MYOB AccountRight Live (2013 or higher)"
    Private Const TABLE_FILTER_MYOB_EXO As String = "MYOB Exo"
    Private Const TABLE_FILTER_QUICKBOOKS As String = "Quickbooks"
    Private Const TABLE_FILTER_XERO As String = "Xero"

    ''' <summary>
    ''' Conversion choices offered in cboFilterTableConversion only when the filter is
    ''' TABLE_FILTER_GALTAREX. Each choice sets a different mix of the include flags and prefixes in
    ''' PopulateTables.
    ''' </summary>
    Private Const TABLE_FILTER_CONVERSION_GALTAREX_NONE As String = "Do not include conversion tables in list"
    Private Const TABLE_FILTER_CONVERSION_GALTAREX_ALL As String = "Also include all conversion tables in list"
    Private Const TABLE_FILTER_CONVERSION_GALTAREX_WITH_PREFIX As String = "Also include conversion tables with MYOB_ prefix in list"
    Private Const TABLE_FILTER_CONVERSION_GALTAREX_WITHOUT_PREFIX As String = "Also include conversion tables without MYOB_ prefix in list"
    Private Const TABLE_FILTER_CONVERSION_GALTAREX_ONLY_WITH_PREFIX As String = "Only include conversion tables with MYOB_ prefix in list"
    Private Const TABLE_FILTER_CONVERSION_GALTAREX_ONLY_WITHOUT_PREFIX As String = "Only include conversion tables without MYOB_ prefix in list"

    ''' <summary>
    ''' Conversion choices offered only when the filter is TABLE_FILTER_MYOB.
    ''' </summary>
    Private Const TABLE_FILTER_CONVERSION_MYOB_ALL As String = "Include all table names in list"
    Private Const TABLE_FILTER_CONVERSION_MYOB_WITH_PREFIX As String = "Only include tables with MYOB_ prefix in list"
    Private Const TABLE_FILTER_CONVERSION_MYOB_WITHOUT_PREFIX As String = "Only include tables without MYOB_ prefix in list"

    ''' <summary>
    ''' This has the same text as TABLE_FILTER_CONVERSION_MYOB_ALL. The default that
    ''' CacheDefaultTableFilterConversion picks for any other filter therefore matches the single
    ''' item listed for that filter.
    ''' </summary>
    Private Const TABLE_FILTER_CONVERSION_ALL As String = "Include all table names in list"

    ' MODELS
    Private m_objInitialisationOptions As InitialisationOptions
    ''' <summary>
    ''' Shared models read once from the application and workspace singletons in the constructor.
    ''' </summary>
    Private m_objLicensing As Licensing
    Private m_objTables As Tables
    Private m_objDataFiles As DataFiles
    Private m_objUserOptions As UserOptions

    ' OBJECTS
    Private m_objDataWarehouses As DataWarehouses
    ''' <summary>
    ''' The definition being added or edited. Load creates an empty one if the caller set none, and
    ''' cmdOK_Click writes the form fields back into it.
    ''' </summary>
    Private m_objDataWarehouse As DataWarehouse
    ''' <summary>
    ''' Names of the tables found in the warehouse database by CacheSelectedTableFromDataWarehouse;
    ''' key and value are the same destination name. cmdOK_Click creates only checked tables that
    ''' are not in here.
    ''' </summary>
    Private m_objInitialTables As Dictionary(Of String, String)
    ''' <summary>
    ''' Destination names currently chosen. PopulateTables always lists and checks every table named
    ''' here, whatever filter is active.
    ''' </summary>
    Private m_objSelectedTables As Dictionary(Of String, String)
    ''' <summary>
    ''' Tables that were present when the warehouse was read and that the user has since unchecked.
    ''' cmdOK_Click drops these in edit mode.
    ''' </summary>
    Private m_objTablesToRemove As Dictionary(Of String, String)

    ' VARIABLES
    Private m_intMode As DataWarehouseEditModeEnum
    ''' <summary>
    ''' Starts as DialogCancel and becomes DialogOK only when cmdOK_Click reaches the end of a
    ''' successful save.
    ''' </summary>
    Private m_intDialogResult As Core.Dialogs._Constants.DialogResultEnum
    ''' <summary>
    ''' Guard shared by every handler and Populate routine; while it is True, handlers exit at once.
    ''' Populate routines save the old value and restore it instead of clearing it, so nested calls
    ''' keep the guard raised until the outermost caller finishes.
    ''' </summary>
    Private m_bolLoading As Boolean
    ''' <summary>
    ''' True only when the warehouse already held known tables when last read. Only then may
    ''' cmdOK_Click drop tables in edit mode.
    ''' </summary>
    Private m_bolAllowRemoveTables As Boolean
    ''' <summary>
    ''' Set when the user types into the Access path or browses for it. cmdOK_Click uses it to ask
    ''' before moving the file, instead of moving the file without asking.
    ''' </summary>
    Private m_bolBrowsedDataWarehouse As Boolean
    ''' <summary>
    ''' Conversion choice computed by CacheDefaultTableFilterConversion and applied by
    ''' PopulateTableFilterConversion.
    ''' </summary>
    Private m_strDefaultTableFilterConversion As String

    ''' <summary>
    ''' Supply the driver lists and the default MySQL port used when the connection fields are
    ''' filled.
    ''' </summary>
    Private m_objMySQLConfigurationFile As MySqlConfigurationFile
    Private m_objSQLServerConfigurationFile As SQLServerConfigurationFile

    ''' <summary>
    ''' Last accepted type, kept so that a refused type change can put the combo box back.
    ''' </summary>
    Private m_objLastDataWarehouseType As DataWarehouseType
    ''' <summary>
    ''' Connection tab currently in the tabs control. PopulateDataWarehouseFrames compares against
    ''' it so that a tab is inserted only once.
    ''' </summary>
    Private m_objLastTab As TabPage
    ' -------------------------------------------------------------------------------
    ' -------------------------------------------------------------------------------
    '   Class
    ' -------------------------------------------------------------------------------
    ' -------------------------------------------------------------------------------

    Private Class DataWarehouseTable
        ''' <summary>
        ''' The source name identifies the table among the definitions. The destination name is what
        ''' gets created in the warehouse and what the dictionaries are keyed by. The two differ
        ''' when PopulateTables lists a table under GetOriginalTableName.
        ''' </summary>
        Public SourceTableName As String
        Public DestinationTableName As String

        ''' <summary>
        ''' The check list displays items through ToString, so the user sees the destination name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return DestinationTableName
        End Function
    End Class

    ' -------------------------------------------------------------------------------
    ' -------------------------------------------------------------------------------
    '   Constructor
    ' -------------------------------------------------------------------------------
    ' -------------------------------------------------------------------------------
    Public Sub New()

        Dim objActiveAppSpace As ActiveAppSpace
        Dim objActiveWorkspace As ActiveWorkspace

        InitializeComponent()
        ' The models are taken once here, so the form works with whatever the singletons held when
        ' it was built.
        objActiveAppSpace = ActiveAppSpace.Singleton()
        objActiveWorkspace = ActiveWorkspace.Singleton()

        m_objInitialisationOptions = objActiveAppSpace.InitialisationOptions
        m_objLicensing = objActiveAppSpace.Licensing
        m_objTables = objActiveAppSpace.Tables
        m_objDataFiles = objActiveWorkspace.DataFiles
        m_objUserOptions = objActiveWorkspace.UserOptions

        m_objMySQLConfigurationFile = New MySqlConfigurationFile()
        m_objSQLServerConfigurationFile = New SQLServerConfigurationFile()

        ' Closing by any route other than a completed OK leaves the result as cancel.
        m_intDialogResult = Core.Dialogs._Constants.DialogResultEnum.DialogCancel

        SetIcon()
    End Sub

    ''' <summary>
    ''' Must be set before OK is pressed, because ValidateName and the save, add and rename calls
    ''' all go through this collection.
    ''' </summary>
    Public Property DataWarehouses() As DataWarehouses
        Get
            Return m_objDataWarehouses
        End Get
        Set(value As DataWarehouses)
            m_objDataWarehouses = value
        End Set
    End Property

    ''' <summary>
    ''' Optional. Load substitutes a new empty DataWarehouse if this is Nothing when the form loads.
    ''' </summary>
    Public Property DataWarehouse() As DataWarehouse
        Get
            Return m_objDataWarehouse
        End Get
        Set(value As DataWarehouse)
            m_objDataWarehouse = value
        End Set
    End Property

    '<allows the calling sub to set Add/Edit mode The Form Load Sub sets the form
    'caption according to the Add/Edit mode selected>
    Public Property Mode() As DataWarehouseEditModeEnum
        Get
            Return m_intMode
        End Get
        Set(value As DataWarehouseEditModeEnum)
            m_intMode = value
        End Set
    End Property

    ''' <summary>
    ''' Callers read this value rather than the Windows Forms dialog result of the form.
    ''' </summary>
    Public ReadOnly Property DialogResult() As Core.Dialogs._Constants.DialogResultEnum
        Get
            Return m_intDialogResult
        End Get
    End Property

    Private Sub cboDataWarehouseType_SelectedValueChanged(sender As Object, e As EventArgs) Handles cboDataWarehouseType.SelectedValueChanged

        Dim bolPassed As Boolean

        If m_bolLoading Then
            Exit Sub
        End If

        ' In edit mode a type change first asks for confirmation, and then the licence for the new
        ' type is checked; either refusal takes the revert branch.
        bolPassed = True
        If bolPassed Then
            bolPassed = ValidateDataWarehouseTypeChange()
        End If
        If bolPassed Then
            bolPassed = ValidateDataWarehouseTypeLicensing()
        End If
        If bolPassed Then
            ' The accepted type is recorded first, because every Populate call below reads the
            ' selected type to decide which fields to fill and enable.
            m_objLastDataWarehouseType = GetSelectedDataWarehouseType()

            ' The connection fields belong to the old type, so they are cleared. A port of 0 makes
            ' PopulateDataWarehousePortNumber fall back to the MySQL default.
            PopulateDataWarehouseDatabasePath("")
            PopulateDataWarehouseServerName("")
            PopulateDataWarehousePortNumber(0)
            PopulateDataWarehouseDatabaseName("")
            PopulateDataWarehouseODBCDriverName("")
            PopulateDataWarehouseUseTrustedConnection(False)
            PopulateDataWarehouseUserName("")
            PopulateDataWarehousePassword("")

            PopulateInsertMethod(New DataWarehouseInsertMethod(m_objLastDataWarehouseType))
            ' Passing True makes the connection tab for the new type the selected tab.
            PopulateDataWarehouseFrames(True)
        Else
            ' The previous type is restored with the guard raised, so this handler does not run
            ' again for the revert.
            m_bolLoading = True
            cboDataWarehouseType.SelectedItem = m_objLastDataWarehouseType
            m_bolLoading = False
        End If

    End Sub

    Private Sub txtAccessPath_TextChanged(sender As Object, e As EventArgs) Handles txtAccessPath.TextChanged
        If m_bolLoading Then
            Exit Sub
        End If

        ' Only user edits reach this line; code that assigns the path runs with the guard raised
        ' and does not set the flag.
        m_bolBrowsedDataWarehouse = True
    End Sub

    Private Sub chkSQLServerUseTrustedConnection_CheckedChanged(sender As Object, e As EventArgs) Handles chkSQLServerUseTrustedConnection.CheckedChanged

        If m_bolLoading Then Exit Sub

        ' Clearing the credentials also re-evaluates whether they are enabled, which depends on
        ' the trusted-connection box.
        PopulateDataWarehouseUserName("")
        PopulateDataWarehousePassword("")

    End Sub

    Private Sub cboTableFilter_SelectedValueChanged(sender As Object, e As EventArgs) Handles cboTableFilter.SelectedValueChanged

        If m_bolLoading Then Exit Sub

        ' The default conversion choice depends on the filter, so it is recomputed before the
        ' conversion list is rebuilt, and both happen before the table list that reads them.
        CacheDefaultTableFilterConversion()
        PopulateTableFilterConversion()
        PopulateTables()

    End Sub

    Private Sub cboFilterTableConversion_SelectedValueChanged(sender As Object, e As EventArgs) Handles cboFilterTableConversion.SelectedValueChanged

        If m_bolLoading Then Return

        ' Only the table list depends on the conversion choice.
        PopulateTables()

    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click

        m_intDialogResult = Core.Dialogs._Constants.DialogResultEnum.DialogCancel

        Close()

    End Sub

    Private Sub cmdHelp_Click(sender As Object, e As EventArgs) Handles cmdHelp.Click

        ' The help button is hidden by PopulateButtons when the product help site is empty, so
        ' this runs only with a site set.
        WebBrowserWrapper.OpenUrl(m_objInitialisationOptions.ProductHelpWebsite & "HelpID:DataWarehouse002")

    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click

        On Error GoTo PROC_ERR

        Dim strTable As String
        Dim objDataWarehouseTable As DataWarehouseTable
        Dim objGetDataProcess As GetDataProcess
        Dim objDataWarehouseType As DataWarehouseType
        Dim objConnection As ADOConnection
        Dim strOriginalDataWarehouseName As String
        Dim strNewDataWarehouseName As String

        Dim strMoveFromPath As String
        Dim strMoveToPath As String
        Dim intDialogResult As System.Windows.Forms.DialogResult
        Dim bolAddTables As Boolean
        Dim bolRemoveTables As Boolean
        Dim bolMove As Boolean
        Dim bolSuccess As Boolean
        Dim bolTableSuccess As Boolean

        Dim strProductName As String = m_objInitialisationOptions.ProductName

        objDataWarehouseType = GetSelectedDataWarehouseType()

        ' System warehouses skip validation and saving. bolAddTables and bolRemoveTables then stay
        ' False, so the method exits at the table step and the form stays open.
        If m_objDataWarehouse.IsSystem = False Then

            ' Checks run in order: name, licence for the type, empty table list, then licensed
            ' table count. Each shows its own message and stops the save.
            If Not (ValidateName()) Then Exit Sub
            If Not (ValidateDataWarehouseTypeLicensing()) Then Exit Sub
            If Not (ValidateNoTablesSelected()) Then Exit Sub
            If Not (ValidateLicensedTableCount()) Then Exit Sub

            strOriginalDataWarehouseName = m_objDataWarehouse.Name
            strNewDataWarehouseName = txtName.Text

            ' A rename may have changed the default Access path, so the path is refreshed before
            ' the old and new paths are compared.
            AssignDefaultAccessPath()

            Select Case objDataWarehouseType.value
                Case DataWarehouseTypeEnum.MicrosoftAccess2000AndHigher,
                     DataWarehouseTypeEnum.MicrosoftAccess2007AndHigher
                    ' The old path comes from the stored definition and the new one from the text
                    ' box. Server types have no file, so both paths stay empty.
                    strMoveFromPath = m_objDataWarehouse.GetEffectiveDatabasePath()
                    strMoveToPath = txtAccessPath.Text
                    FileSystemWrapper.GetUNCPath(strMoveToPath)
                Case Else
                    strMoveFromPath = ""
                    strMoveToPath = ""
            End Select

            If (m_intMode = DataWarehouseEditModeEnum.EditDataWarehouse) Then
                bolMove = False
                Select Case objDataWarehouseType.value
                    Case DataWarehouseTypeEnum.MicrosoftAccess2000AndHigher,
                         DataWarehouseTypeEnum.MicrosoftAccess2007AndHigher
                        ' If the new path differs from the stored one and the user typed or
                        ' browsed it, they choose Yes to move the file, No to keep it and point to
                        ' the new path, or Cancel to abort the save. If the path changed only
                        ' through AssignDefaultAccessPath after a rename, the file is moved
                        ' without asking.
                        If Not (FileSystemWrapper.IsFileEqual(strMoveFromPath, strMoveToPath)) Then
                            If m_bolBrowsedDataWarehouse Then
                                ' Only perform this check if the New File Browser was used earlier
                                intDialogResult = MessageBox.Show("The path to the data warehouse has changed." & Environment.NewLine & Environment.NewLine & "Do you want to move the data warehouse to the newly selected location?", "Move Data Warehouse", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                                Select Case intDialogResult
                                    Case System.Windows.Forms.DialogResult.Yes
                                        bolMove = True
                                    Case System.Windows.Forms.DialogResult.No
                                        bolMove = False
                                    Case Else
                                        bolMove = False
                                        Exit Sub
                                End Select
                            Else
                                bolMove = True
                            End If
                        End If
                End Select
            End If

            ' The fields are written into the definition only after the move decision, so
            ' GetEffectiveDatabasePath above still reported the old location.
            PopulateDataWarehouseObject(m_objDataWarehouse)

            Select Case m_intMode
                ' Add mode creates the Access file if it is absent, then saves the definition,
                ' then adds it to the collection; each step runs only if the step before
                ' succeeded.
                Case DataWarehouseEditModeEnum.AddDataWarehouse
                    bolSuccess = True
                    If bolSuccess Then
                        Select Case objDataWarehouseType.value
                            Case DataWarehouseTypeEnum.MicrosoftAccess2000AndHigher,
                                 DataWarehouseTypeEnum.MicrosoftAccess2007AndHigher
                                If Not (FileSystemWrapper.FileExists(m_objDataWarehouse.GetEffectiveDatabasePath())) Then
                                    bolSuccess = m_objDataWarehouses.CreateDatabase(m_objDataWarehouse)
                                End If
                        End Select
                    End If
                    If bolSuccess Then
                        bolSuccess = m_objDataWarehouses.SaveDataWarehouse(m_objDataWarehouse)
                    End If
                    If bolSuccess Then
                        m_objDataWarehouses.AddDataWarehouse(m_objDataWarehouse)
                    End If
                    bolAddTables = True
                    bolRemoveTables = False
                Case DataWarehouseEditModeEnum.EditDataWarehouse
                    bolSuccess = True
                    Select Case objDataWarehouseType.value
                        Case DataWarehouseTypeEnum.MicrosoftAccess2000AndHigher,
                             DataWarehouseTypeEnum.MicrosoftAccess2007AndHigher

                            ' When moving, an existing old file is moved. If there is nothing to
                            ' move and no file exists at the new path, an empty database is
                            ' created there instead.
                            If bolMove Then
                                If (FileSystemWrapper.FileExists(strMoveFromPath)) Then
                                    bolSuccess = FileSystemWrapper.MoveFile(strMoveFromPath, strMoveToPath, False)
                                ElseIf Not (FileSystemWrapper.FileExists(m_objDataWarehouse.GetEffectiveDatabasePath())) Then
                                    bolSuccess = m_objDataWarehouses.CreateDatabase(m_objDataWarehouse)
                                End If
                            Else
                                If Not (FileSystemWrapper.FileExists(m_objDataWarehouse.GetEffectiveDatabasePath())) Then
                                    bolSuccess = m_objDataWarehouses.CreateDatabase(m_objDataWarehouse)
                                End If
                            End If
                    End Select
                    If bolSuccess Then
                        bolSuccess = m_objDataWarehouses.SaveDataWarehouse(m_objDataWarehouse)
                    End If
                    If bolSuccess Then
                        ' The rename runs only after a successful save, so the collection changes
                        ' only for a stored definition.
                        m_objDataWarehouses.RenameDataWarehouse(m_objDataWarehouse, strOriginalDataWarehouseName, strNewDataWarehouseName)
                    End If
                    bolAddTables = True
                    ' Dropping tables is allowed only in edit mode, and only when the warehouse
                    ' held known tables when it was last read.
                    bolRemoveTables = m_bolAllowRemoveTables
            End Select

            ' A failed file or save step stops here, before any table is touched, and the form
            ' stays open with the cancel result.
            If Not (bolSuccess) Then Exit Sub

        End If

        If bolAddTables = False AndAlso bolRemoveTables = False Then
            Exit Sub
        End If

        objGetDataProcess = New GetDataProcess()

        ' Table work needs an open connection with a catalog. If GetCatalog returns Nothing the
        ' loop is skipped, yet the form still closes with the OK result.
        m_objDataWarehouse.OpenConnection()
        objConnection = m_objDataWarehouse.GetConnection()
        If objConnection.GetCatalog() IsNot Nothing Then
            ' Only items currently listed are processed. A table queued in m_objTablesToRemove but
            ' no longer shown under the current filter is not dropped.
            For I As Integer = 0 To lstTables.Items.Count - 1

                objDataWarehouseTable = CType(lstTables.Items.Item(I), DataWarehouseTable)
                strTable = objDataWarehouseTable.DestinationTableName

                If lstTables.GetItemChecked(I) Then
                    If bolAddTables Then
                        ' A checked table that was already present when the warehouse was read is
                        ' left alone, so only new selections are created.
                        If Not m_objInitialTables.ContainsKey(strTable) Then
                            bolTableSuccess = objGetDataProcess.CreateRequiredTable(m_objDataWarehouse, objDataWarehouseTable.SourceTableName, objDataWarehouseTable.DestinationTableName)
                            ' A table failure shows its own message and the loop continues. It
                            ' does not change bolSuccess, so the dialog still closes with the OK
                            ' result.
                            If Not bolTableSuccess Then
                                MessageBox.Show(strProductName & " failed to create the '" & strTable & "' table." & Environment.NewLine & Environment.NewLine & "It is possible that the table name is already taken or permissions are preventing you from creating tables.", "Error creating table", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    End If
                Else
                    If bolRemoveTables Then
                        ' Only tables that were present when the warehouse was read and have since
                        ' been unchecked are dropped.
                        If m_objTablesToRemove.ContainsKey(strTable) Then
                            bolTableSuccess = objGetDataProcess.RemoveRequiredTable(m_objDataWarehouse, strTable)
                            If Not bolTableSuccess Then
                                MessageBox.Show(strProductName & " failed to remove the '" & strTable & "' table." & Environment.NewLine & Environment.NewLine & "It is possible that the table has already been removed, the table is in use or permissions are preventing you from removing tables.", "Error removing table", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    End If
                End If

            Next I
        End If

        ' Clearing the reference stops PROC_EXIT from closing the connection a second time.
        objConnection = Nothing
        m_objDataWarehouse.CloseConnection()

        If bolSuccess Then

            m_intDialogResult = Core.Dialogs._Constants.DialogResultEnum.DialogOK
            Close()

        End If

' Reached after the normal path falls through and also from PROC_ERR. Because objConnection was
' cleared above, the connection is closed here only when an error left the reference set.
PROC_EXIT:
        On Error Resume Next
        If objConnection IsNot Nothing Then m_objDataWarehouse.CloseConnection()
        Return

PROC_ERR:
        ' Any runtime error in the method shows this single generic message and goes to cleanup,
        ' leaving the dialog result as it was.
        MessageBox.Show("Errors occurred saving data warehouse information.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        bolSuccess = False
        Resume PROC_EXIT
        Resume

    End Sub

    Private Sub cmdRefreshTableLists_Click(sender As Object, e As EventArgs) Handles cmdRefreshTableLists.Click

        Dim objDataWarehouse As DataWarehouse

        ' A temporary object built from the current, unsaved fields is used, so m_objDataWarehouse
        ' is not changed by the refresh.
        objDataWarehouse = New DataWarehouse()
        PopulateDataWarehouseObject(objDataWarehouse)

        ' All three dictionaries are rebuilt from that database, so any check changes made since
        ' the last read are discarded and table dropping is re-evaluated.
        CacheSelectedTableFromDataWarehouse(objDataWarehouse)
        PopulateTables()

    End Sub

    Private Sub cmdTest_Click(sender As Object, e As EventArgs) Handles cmdTest.Click

        TestConnection()

    End Sub

    Private Sub cmdSelectAll_Click(sender As Object, e As EventArgs) Handles cmdSelectAll.Click

        Dim intDataWarehouseTablesAllowed As Integer
        Dim intDataWarehouseTablesToSelect As Integer
        Dim intDataWarehouseTablesSelected As Integer
        Dim intI As Integer
        Dim bolProceed As Boolean
        Dim objTable As DataWarehouseTable

        If ValidateSelectAll() = False Then
            Exit Sub
        End If

        ' The limit comes from the effective licence and is compared against a running count of
        ' checked items.
        intDataWarehouseTablesAllowed = m_objLicensing.EffectiveLicensingOptions.DataWarehouseTableCount
        intDataWarehouseTablesToSelect = intDataWarehouseTablesAllowed - lstTables.CheckedItems.Count
        intDataWarehouseTablesSelected = lstTables.CheckedItems.Count

        ' Items are checked in list order until the count reaches the limit. Example: with 10
        ' allowed and 7 checked, the first three unchecked items are checked, the fourth finds 10
        ' not below 10, and the loop stops with the message reporting 10 of 10.
        For intI = 0 To lstTables.Items.Count - 1

            If lstTables.GetItemChecked(intI) = False Then
                If intDataWarehouseTablesSelected < intDataWarehouseTablesAllowed Then
                    ' SetItemChecked raises lstTables_ItemCheck with the guard down, so that
                    ' handler runs its own checks and may refuse the item.
                    lstTables.SetItemChecked(intI, True)
                    objTable = CType(lstTables.Items.Item(intI), DataWarehouseTable)
                    Try
                        ' The name may already be present. Add then throws, and the empty catch
                        ' ignores it.
                        m_objSelectedTables.Add(objTable.DestinationTableName, objTable.DestinationTableName)
                    Catch ex As Exception
                    End Try
                    Try
                        m_objTablesToRemove.Remove(objTable.DestinationTableName)
                    Catch ex As Exception
                    End Try

                Else
                    bolProceed = True
                    Exit For
                End If
                intDataWarehouseTablesSelected += 1
            End If

        Next

        If bolProceed Then
            LicensingChecks.ShowDataWarehouse_TooManyTablesSelectedMessage(m_objDataWarehouses, m_objDataWarehouse, intDataWarehouseTablesSelected, intDataWarehouseTablesAllowed, False)
        End If

    End Sub

    Private Sub cmdSelectNone_Click(sender As Object, e As EventArgs) Handles cmdSelectNone.Click

        Dim strTable As String

        For I As Integer = 0 To lstTables.Items.Count - 1
            If lstTables.GetItemChecked(I) Then
                ' Unchecking raises lstTables_ItemCheck, which removes the name from
                ' m_objSelectedTables and queues tables that were present at load in
                ' m_objTablesToRemove.
                lstTables.SetItemChecked(I, False)
                strTable = CType(lstTables.Items.Item(I), DataWarehouseTable).DestinationTableName

                Try
                    If m_objTablesToRemove.ContainsKey(strTable) Then
                        m_objTablesToRemove.Add(strTable, strTable)
                    End If
                Catch ex As Exception
                End Try

            End If
        Next

    End Sub

    ''' <summary>
    ''' Runs before the check state changes, both for user clicks and for SetItemChecked calls made
    ''' while the guard is down. A new check must pass the licensed count and, where relevant, the
    ''' conversion checks. A refused change is undone by flipping e.NewValue.
    ''' </summary>
    Private Sub lstTables_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles lstTables.ItemCheck

        'CHECKS
        ' 1.    CHECK IF USER CAN SElECT THE ADDITIONAL NUMBER OF TABLES

        Dim objLookupTable As DataWarehouseTable
        Dim strTable As String
        Dim bolPass As Boolean

        ' The handler raises the guard itself, so nothing it triggers re-enters it. Under On Error
        ' Resume Next, a failing step lets it continue and still lower the guard at the end.
        On Error Resume Next
        If m_bolLoading Then
            Exit Sub
        Else
            m_bolLoading = True
        End If

        objLookupTable = CType(lstTables.Items.Item(e.Index), DataWarehouseTable)
        strTable = objLookupTable.DestinationTableName

        bolPass = True
        If bolPass Then
            ' Only new checks are validated; unchecking is always allowed.
            If (e.NewValue = CheckState.Checked) Then
                bolPass = ValidateLicensedTableCount()
            End If
        End If

        If bolPass Then
            If (e.NewValue = CheckState.Checked) Then
                bolPass = ValidateEnableConversionTables(e.Index)
            End If
        End If

        ' A check adds the name to the selection and cancels any pending drop, so re-checking a
        ' table queued for removal keeps it in the warehouse.
        If bolPass Then
            If e.NewValue = CheckState.Checked Then
                If Not m_objSelectedTables.ContainsKey(strTable) Then
                    m_objSelectedTables.Add(strTable, strTable)
                End If
                If m_objTablesToRemove.ContainsKey(strTable) Then
                    m_objTablesToRemove.Remove(strTable)
                End If
            Else
                ' Unchecking a table that was present at load queues it to be dropped; a table
                ' that was never stored just leaves the selection.
                If m_objSelectedTables.ContainsKey(strTable) Then
                    m_objSelectedTables.Remove(strTable)
                End If
                If m_objInitialTables.ContainsKey(strTable) Then
                    If Not m_objTablesToRemove.ContainsKey(strTable) Then
                        m_objTablesToRemove.Add(strTable, strTable)
                    End If
                End If
            End If
        Else
            ' Reverting the new value keeps the list state equal to the dictionaries.
            Select Case e.NewValue
                Case CheckState.Checked
                    e.NewValue = CheckState.Unchecked
                Case Else
                    e.NewValue = CheckState.Checked
            End Select
        End If

        m_bolLoading = False

    End Sub

    Private Sub FormDataWarehouse_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim bolLoading As Boolean

        ' All connection tabs are removed first, and PopulateDataWarehouseFrames then inserts only
        ' the tab for the selected type. m_objLastTab is still Nothing at that point, so the first
        ' call always inserts a tab.
        tabs.TabPages.Remove(TabAccessConnection)
        tabs.TabPages.Remove(TabSQLServerConnection)
        tabs.TabPages.Remove(TabMySQLConnection)

        ' The guard is raised for the whole load and the caller's value is restored at the end.
        bolLoading = m_bolLoading
        m_bolLoading = True

        If m_objDataWarehouse Is Nothing Then
            m_objDataWarehouse = New DataWarehouse()
        End If

        ' PAGE 1 - GENERAL
        PopulateCaption()
        PopulateDataWarehouseName(m_objDataWarehouse.Name)
        PopulateDataWarehouseDescription(m_objDataWarehouse.Description)
        ' The type must be filled before the database fields, because each Populate routine for
        ' those fields reads the selected type to decide what to show.
        PopulateDataWarehouseType(m_objDataWarehouse.DataWarehouseType)


        ' PAGE 2 - DATABASE
        PopulateDataWarehouseDatabasePath(m_objDataWarehouse.GetEffectiveDatabasePath())
        PopulateDataWarehouseServerName(m_objDataWarehouse.ServerName)
        PopulateDataWarehousePortNumber(m_objDataWarehouse.PortNumber)
        PopulateDataWarehouseDatabaseName(m_objDataWarehouse.DatabaseName)
        PopulateDataWarehouseODBCDriverName(m_objDataWarehouse.ODBCDriverName)
        PopulateDataWarehouseUseTrustedConnection(m_objDataWarehouse.UseTrustedConnection)
        PopulateDataWarehouseUserName(m_objDataWarehouse.UserName)
        PopulateDataWarehousePassword(m_objDataWarehouse.Password)

        ' The tab choice depends on the type already selected, and in edit mode the tables tab
        ' opens first.
        PopulateDataWarehouseFrames(False)

        ' The insert method's record-count field is shown or hidden from the selected type, so
        ' this also runs after the type is filled.
        PopulateInsertMethod(m_objDataWarehouse.InsertMethod)


        ' PAGE 3 - TABLES
        CacheSelectedTableFromDataWarehouse(m_objDataWarehouse)

        ' Order matters: the tables found in the warehouse are read before this, the filter before
        ' the default conversion, the default before the conversion list that applies it, and all
        ' of them before PopulateTables.
        PopulateTableFilter()
        CacheDefaultTableFilterConversion()
        PopulateTableFilterConversion()
        PopulateTables()

        ' PAGE 4 - BUTTONS
        PopulateButtons()

        ' RESIZE CONTROLS AFTER WE KNOW WHICH BUTTONS ARE VISIBLE
        ResizeControls()

        Checks.CheckGetDataConversionAlgorithmEnabled_GetData(Nothing, False)


        m_bolLoading = bolLoading

    End Sub

    Private Sub FormDataWarehouse_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The name field gets focus once the form is visible.
        txtName.Focus()
    End Sub

    Private Sub txtName_TextChanged(sender As Object, e As EventArgs) Handles txtName.TextChanged

        If m_bolLoading Then Exit Sub

        ' A new name moves the default Access path along with it, but only while the path is empty
        ' or still lies in the workspace folder.
        AssignDefaultAccessPath()

    End Sub


    Private Sub cmdBrowseAccessPath_Click(sender As Object, e As EventArgs) Handles cmdBrowseAccessPath.Click
        ' The browse is limited by the advanced management licence inside BrowseAccessPath.
        BrowseAccessPath()
    End Sub

    ''' <summary>
    ''' For each known table, tries every name from GetPossibleTableNames against the warehouse. A
    ''' name that exists and contains an underscore is accepted at once; one without an underscore
    ''' is accepted only if VerifyTable confirms it against the definitions database. Each accepted
    ''' name goes into both m_objInitialTables and m_objSelectedTables, and m_objTablesToRemove
    ''' starts empty.
    ''' </summary>
    Private Sub CacheSelectedTableFromDataWarehouse(objDataWarehouse As DataWarehouse)

        Dim objDefinitionsDatabase As DefinitionsDatabase
        Dim objConnection As ADOConnection
        Dim objTable As Table
        Dim arrstrPermutation() As String
        Dim strLookupTable As String
        Dim bolIsTable As Boolean

        On Error Resume Next

        ' The dictionaries are replaced rather than cleared, so earlier selections and pending
        ' drops are lost on every call.
        m_objInitialTables = New Dictionary(Of String, String)
        m_objSelectedTables = New Dictionary(Of String, String)
        m_objTablesToRemove = New Dictionary(Of String, String)

        objDefinitionsDatabase = DefinitionsDatabase.Singleton()

        objDefinitionsDatabase.OpenConnection()
        objDataWarehouse.OpenConnection()
        objConnection = objDataWarehouse.GetConnection

        ' If either connection is not open, the loop is skipped and the dictionaries stay empty.
        If objDefinitionsDatabase IsNot Nothing And objConnection IsNot Nothing Then
            If objDefinitionsDatabase.IsOpen And objConnection.IsOpen Then

                For Each objTable In m_objTables

                    arrstrPermutation = objTable.GetPossibleTableNames()

                    For Each strLookupTable In arrstrPermutation

                        If Not (objConnection.HasTable(strLookupTable)) Then
                            bolIsTable = False
                        Else
                            ' Example: a name containing "_" that exists in the warehouse is taken
                            ' as a table without further checks, while an existing name without
                            ' "_" must also pass VerifyTable.
                            If strLookupTable.Contains("_") Then
                                bolIsTable = True
                            Else
                                bolIsTable = objConnection.VerifyTable(objDefinitionsDatabase, objTable.TableName, strLookupTable)
                            End If
                        End If

                        If bolIsTable = True Then
                            If Not m_objInitialTables.ContainsKey(strLookupTable) Then
                                m_objInitialTables.Add(strLookupTable, strLookupTable)
                            End If
                            If Not m_objSelectedTables.ContainsKey(strLookupTable) Then
                                m_objSelectedTables.Add(strLookupTable, strLookupTable)
                            End If
                        End If

                    Next

                    strLookupTable = ""

                Next

            End If
        End If

        objConnection = Nothing

        objDataWarehouse.CloseConnection()
        objDefinitionsDatabase.CloseConnection()

        ' Example: a warehouse with no known tables gives a count of 0, so cmdOK_Click will not
        ' drop any tables for it.
        m_bolAllowRemoveTables = (m_objSelectedTables.Count > 0)

    End Sub

    ''' <summary>
    ''' Chooses the default conversion choice from what is already selected and from the current
    ''' filter. Two flags are gathered over the selected names, then the filter's Select Case maps
    ''' them to one of the conversion strings.
    ''' </summary>
    Private Sub CacheDefaultTableFilterConversion()

        Dim intLength As Integer
        Dim strCheckTable As String
        Dim bolMyobTableExists As Boolean
        Dim bolMyobConversionTableExists As Boolean
        Dim strDefaultTableFilterConversion As String

        On Error Resume Next

        ' The prefix test compares the first five characters of each selected name with "MYOB_".
        intLength = ("MYOB_").Length

        For Each strCheckTable In m_objSelectedTables.Values
            If bolMyobTableExists = False Then
                ' A name shorter than five characters makes Substring raise an error, which On
                ' Error Resume Next skips, leaving the flag unchanged.
                If strCheckTable.Substring(0, intLength) = "MYOB_" Then
                    bolMyobTableExists = True
                End If
            End If
            If bolMyobConversionTableExists = False Then
                ' Detects a selected unprefixed name that has a "MYOB_"-prefixed counterpart among
                ' the known tables.
                If m_objTables.Exists("MYOB_" & strCheckTable) Then
                    bolMyobConversionTableExists = True
                End If
            End If
        Next

        ' Example: selecting "MYOB_A" together with "B", where "MYOB_B" is defined, sets both
        ' flags and gives the include-all choice under either MYOB filter. With no selection both
        ' flags stay False, which gives the prefix-only choice under TABLE_FILTER_MYOB but no
        ' conversion tables under TABLE_FILTER_GALTAREX.
        Select Case cboTableFilter.Text
            Case TABLE_FILTER_MYOB
                Select Case True
                    Case bolMyobTableExists And bolMyobConversionTableExists
                        strDefaultTableFilterConversion = TABLE_FILTER_CONVERSION_MYOB_ALL
                    Case bolMyobTableExists
                        strDefaultTableFilterConversion = TABLE_FILTER_CONVERSION_MYOB_WITH_PREFIX
                    Case bolMyobConversionTableExists
                        strDefaultTableFilterConversion = TABLE_FILTER_CONVERSION_MYOB_WITHOUT_PREFIX
                    Case Else
                        strDefaultTableFilterConversion = TABLE_FILTER_CONVERSION_MYOB_WITH_PREFIX
                End Select
            Case TABLE_FILTER_GALTAREX
                Select Case True
                    Case bolMyobTableExists And bolMyobConversionTableExists
                        strDefaultTableFilterConversion = TABLE_FILTER_CONVERSION_GALTAREX_ALL
                    Case bolMyobTableExists
                        strDefaultTableFilterConversion = TABLE_FILTER_CONVERSION_GALTAREX_WITH_PREFIX
                    Case bolMyobConversionTableExists
                        strDefaultTableFilterConversion = TABLE_FILTER_CONVERSION_GALTAREX_WITHOUT_PREFIX
                    Case Else
                        strDefaultTableFilterConversion = TABLE_FILTER_CONVERSION_GALTAREX_NONE
                End Select
            ' Every other filter lists only TABLE_FILTER_CONVERSION_ALL, which has the same text
            ' as this value.
            Case Else
                strDefaultTableFilterConversion = TABLE_FILTER_CONVERSION_MYOB_ALL
        End Select


        m_strDefaultTableFilterConversion = strDefaultTableFilterConversion

    End Sub


    Private Sub PopulateCaption()
        On Error Resume Next
        ' The caption follows Mode, so Mode must be set before the form loads.
        Select Case m_intMode
            Case DataWarehouseEditModeEnum.AddDataWarehouse
                Text = "Add Data Warehouse"
            Case DataWarehouseEditModeEnum.EditDataWarehouse
                Text = "Edit Data Warehouse"
            Case Else
                Text = "Data Warehouse"
        End Select
    End Sub

    Private Sub PopulateDataWarehouseName(strName As String)

        Dim bolLoading As Boolean
        Dim bolEnabled As Boolean

        On Error Resume Next

        ' Raising the guard stops the text assignment from firing txtName_TextChanged, which would
        ' recompute the Access path.
        bolLoading = m_bolLoading
        m_bolLoading = True

        ' The name is read-only for system warehouses.
        bolEnabled = (m_objDataWarehouse.IsSystem = False)

        txtName.Text = strName

        lblName.Enabled = bolEnabled
        txtName.Enabled = bolEnabled

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateDataWarehouseDescription(strDescription As String)

        Dim bolLoading As Boolean

        On Error Resume Next

        bolLoading = m_bolLoading
        m_bolLoading = True

        txtDescription.Text = m_objDataWarehouse.Description

        lblDescription.Enabled = True
        txtDescription.Enabled = True

        m_bolLoading = bolLoading

    End Sub

    ''' <summary>
    ''' The type list depends on the mode. Add offers every type; editing a SQL Server warehouse
    ''' offers only SQL Server types; editing any other type locks the combo to the current type.
    ''' </summary>
    Private Sub PopulateDataWarehouseType(objDataWarehouseType As DataWarehouseType)
        On Error Resume Next

        Dim bolLoading As Boolean
        Dim bolEnabled As Boolean
        Dim objChangeDataWarehouseTypes As DataWarehouseType()
        Dim objChangeDataWarehouseType As DataWarehouseType


        bolLoading = m_bolLoading
        m_bolLoading = True

        Select Case m_intMode
            Case DataWarehouseEditModeEnum.AddDataWarehouse
                objChangeDataWarehouseTypes = DataWarehouseType.ToArray_All()
                bolEnabled = True
            Case DataWarehouseEditModeEnum.EditDataWarehouse
                Select Case objDataWarehouseType.value
                    Case DataWarehouseTypeEnum.MicrosoftSqlServer2000AndHigher,
                         DataWarehouseTypeEnum.MicrosoftSqlServer2008AndHigher,
                         DataWarehouseTypeEnum.MicrosoftSqlServer2012AndHigher
                        objChangeDataWarehouseTypes = DataWarehouseType.ToArray_SQLServers()
                        bolEnabled = True
                    Case Else
                        objChangeDataWarehouseTypes = {objDataWarehouseType}
                        bolEnabled = False
                End Select
            Case Else
                objChangeDataWarehouseTypes = {objDataWarehouseType}
                bolEnabled = False
        End Select

        cboDataWarehouseType.Items.Clear()

        For Each objChangeDataWarehouseType In objChangeDataWarehouseTypes
            cboDataWarehouseType.Items.Add(objChangeDataWarehouseType)
        Next

        ' A Nothing type selects the first listed entry.
        If objDataWarehouseType IsNot Nothing Then
            cboDataWarehouseType.SelectedItem = objDataWarehouseType
        Else
            cboDataWarehouseType.SelectedIndex = 0
        End If

        ' Recorded so that a refused change in cboDataWarehouseType_SelectedValueChanged can
        ' revert to it.
        m_objLastDataWarehouseType = objDataWarehouseType

        lblDataWarehouseType.Enabled = bolEnabled
        cboDataWarehouseType.Enabled = bolEnabled

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateDataWarehouseDatabasePath(strPath As String)

        Dim bolLoading As Boolean
        Dim bolEnabled As Boolean

        On Error Resume Next

        bolLoading = m_bolLoading
        m_bolLoading = True

        ' Only Access types keep and enable the path, and server types clear it. For a type
        ' matched by no case, bolEnabled stays False and the path passes through unchanged.
        Select Case GetSelectedDataWarehouseType().value
            Case DataWarehouseTypeEnum.MicrosoftAccess2000AndHigher,
                 DataWarehouseTypeEnum.MicrosoftAccess2007AndHigher
                bolEnabled = True
            Case DataWarehouseTypeEnum.MicrosoftSqlServer2000AndHigher,
                 DataWarehouseTypeEnum.MicrosoftSqlServer2008AndHigher,
                 DataWarehouseTypeEnum.MicrosoftSqlServer2012AndHigher
                strPath = ""
                bolEnabled = False
            Case DataWarehouseTypeEnum.MySql5AndHigher
                strPath = ""
                bolEnabled = False
        End Select

        txtAccessPath.Text = strPath

        lblAccessPath.Enabled = bolEnabled
        txtAccessPath.Enabled = bolEnabled
        cmdBrowseAccessPath.Enabled = bolEnabled

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateDataWarehouseServerName(strServerName As String)

        Dim bolLoading As Boolean
        Dim bolEnabled As Boolean

        On Error Resume Next

        bolLoading = m_bolLoading
        m_bolLoading = True

        bolEnabled = (m_objDataWarehouse.IsSystem = False)

        ' Each connection routine first disables both server groups, then fills and enables only
        ' the group for the selected type. Switching type therefore never leaves the other group
        ' editable, and system warehouses keep every field disabled.
        lblSQLServerServerName.Enabled = False
        txtSQLServerServerName.Enabled = False
        lblMySQLServerName.Enabled = False
        txtMySQLServerName.Enabled = False

        Select Case GetSelectedDataWarehouseType().value
            Case DataWarehouseTypeEnum.MicrosoftSqlServer2000AndHigher,
                 DataWarehouseTypeEnum.MicrosoftSqlServer2008AndHigher,
                 DataWarehouseTypeEnum.MicrosoftSqlServer2012AndHigher
                txtSQLServerServerName.Text = strServerName
                lblSQLServerServerName.Enabled = bolEnabled
                txtSQLServerServerName.Enabled = bolEnabled
            Case DataWarehouseTypeEnum.MySql5AndHigher
                txtMySQLServerName.Text = strServerName
                lblMySQLServerName.Enabled = bolEnabled
                txtMySQLServerName.Enabled = bolEnabled
        End Select

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateDataWarehousePortNumber(intPortNumber As Integer)

        Dim bolLoading As Boolean
        Dim bolEnabled As Boolean

        On Error Resume Next

        bolLoading = m_bolLoading
        m_bolLoading = True

        bolEnabled = (m_objDataWarehouse.IsSystem = False)

        lblMySQLPortNumber.Enabled = True
        txtMySQLPortNumber.Enabled = True

        Select Case GetSelectedDataWarehouseType().value
            Case DataWarehouseTypeEnum.MySql5AndHigher
                ' Example: a type change passes 0, so the field shows the MySQL configuration
                ' file's default port instead of 0.
                If intPortNumber = 0 Then intPortNumber = m_objMySQLConfigurationFile.DefaultPortNumber
                txtMySQLPortNumber.Text = intPortNumber.ToString()
                lblMySQLPortNumber.Enabled = bolEnabled
                txtMySQLPortNumber.Enabled = bolEnabled
        End Select

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateDataWarehouseDatabaseName(strDatabaseName As String)

        Dim bolLoading As Boolean
        Dim bolEnabled As Boolean

        On Error Resume Next

        bolLoading = m_bolLoading
        m_bolLoading = True

        bolEnabled = (m_objDataWarehouse.IsSystem = False)

        lblSQLServerDatabaseName.Enabled = False
        txtSQLServerDatabaseName.Enabled = False
        lblMySQLDatabaseName.Enabled = False
        txtMySQLDatabaseName.Enabled = False

        Select Case GetSelectedDataWarehouseType().value
            Case DataWarehouseTypeEnum.MicrosoftSqlServer2000AndHigher,
                 DataWarehouseTypeEnum.MicrosoftSqlServer2008AndHigher,
                 DataWarehouseTypeEnum.MicrosoftSqlServer2012AndHigher
                txtSQLServerDatabaseName.Text = strDatabaseName
                lblSQLServerDatabaseName.Enabled = bolEnabled
                txtSQLServerDatabaseName.Enabled = bolEnabled
            Case DataWarehouseTypeEnum.MySql5AndHigher
                txtMySQLDatabaseName.Text = strDatabaseName
                lblMySQLDatabaseName.Enabled = bolEnabled
                txtMySQLDatabaseName.Enabled = bolEnabled
        End Select

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateDataWarehouseODBCDriverName(strODBCDriverName As String)

        Dim bolLoading As Boolean
        Dim bolEnabled As Boolean

        On Error Resume Next

        bolLoading = m_bolLoading
        m_bolLoading = True

        bolEnabled = (m_objDataWarehouse.IsSystem = False)

        lblSQLServerODBCDriverName.Enabled = False
        cboSQLServerODBCDriverName.Enabled = False
        lblMySQLOdbcDriverName.Enabled = False
        cboMySQLOdbcDriverName.Enabled = False

        Select Case GetSelectedDataWarehouseType().value
            Case DataWarehouseTypeEnum.MicrosoftSqlServer2000AndHigher,
                 DataWarehouseTypeEnum.MicrosoftSqlServer2008AndHigher,
                 DataWarehouseTypeEnum.MicrosoftSqlServer2012AndHigher
                ' The SQL Server list holds the ODBC drivers followed by the OLE DB providers, and
                ' the stored name is shown as the combo text.
                cboSQLServerODBCDriverName.Items.Clear()
                cboSQLServerODBCDriverName.Items.AddRange(m_objSQLServerConfigurationFile.ODBCDrivers)
                cboSQLServerODBCDriverName.Items.AddRange(m_objSQLServerConfigurationFile.OLEDBProviders)
                cboSQLServerODBCDriverName.Text = strODBCDriverName
                ' An empty stored name selects the first listed entry.
                If strODBCDriverName.Length = 0 Then
                    cboSQLServerODBCDriverName.SelectedIndex = 0
                End If
                lblSQLServerODBCDriverName.Enabled = bolEnabled
                cboSQLServerODBCDriverName.Enabled = bolEnabled
            Case DataWarehouseTypeEnum.MySql5AndHigher
                cboMySQLOdbcDriverName.Items.Clear()
                cboMySQLOdbcDriverName.Items.AddRange(m_objMySQLConfigurationFile.ODBCDrivers)
                cboMySQLOdbcDriverName.Text = strODBCDriverName
                If strODBCDriverName.Length = 0 Then
                    cboMySQLOdbcDriverName.SelectedIndex = 0
                End If
                lblMySQLOdbcDriverName.Enabled = bolEnabled
                cboMySQLOdbcDriverName.Enabled = bolEnabled
        End Select

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateDataWarehouseUserName(strUserName As String)

        Dim bolLoading As Boolean
        Dim bolEnabled As Boolean

        On Error Resume Next

        bolLoading = m_bolLoading
        m_bolLoading = True

        bolEnabled = (m_objDataWarehouse.IsSystem = False)

        lblSQLServerUserName.Enabled = False
        txtSQLServerUserName.Enabled = False
        lblMySQLUserName.Enabled = False
        txtMySQLUserName.Enabled = False

        Select Case GetSelectedDataWarehouseType().value
            Case DataWarehouseTypeEnum.MicrosoftSqlServer2000AndHigher,
                 DataWarehouseTypeEnum.MicrosoftSqlServer2008AndHigher,
                 DataWarehouseTypeEnum.MicrosoftSqlServer2012AndHigher
                txtSQLServerUserName.Text = strUserName
                ' SQL Server credentials are editable only while trusted connection is off.
                ' chkSQLServerUseTrustedConnection_CheckedChanged calls this routine again
                ' whenever that box changes.
                lblSQLServerUserName.Enabled = bolEnabled And chkSQLServerUseTrustedConnection.Checked = False
                txtSQLServerUserName.Enabled = bolEnabled And chkSQLServerUseTrustedConnection.Checked = False
            Case DataWarehouseTypeEnum.MySql5AndHigher
                txtMySQLUserName.Text = strUserName
                lblMySQLUserName.Enabled = bolEnabled
                txtMySQLUserName.Enabled = bolEnabled
        End Select

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateDataWarehousePassword(strPassword As String)

        Dim bolLoading As Boolean
        Dim bolEnabled As Boolean

        On Error Resume Next

        bolLoading = m_bolLoading
        m_bolLoading = True

        bolEnabled = (m_objDataWarehouse.IsSystem = False)

        lblAccessPassword.Enabled = False
        txtAccessPassword.Enabled = False
        lblSQLServerPassword.Enabled = False
        txtSQLServerPassword.Enabled = False
        lblMySQLPassword.Enabled = False
        txtMySQLPassword.Enabled = False

        ' Access databases use only a password. SQL Server follows the same trusted-connection
        ' rule as the user name.
        Select Case GetSelectedDataWarehouseType().value
            Case DataWarehouseTypeEnum.MicrosoftAccess2000AndHigher,
                 DataWarehouseTypeEnum.MicrosoftAccess2007AndHigher
                txtAccessPassword.Text = strPassword
                lblAccessPassword.Enabled = bolEnabled
                txtAccessPassword.Enabled = bolEnabled
            Case DataWarehouseTypeEnum.MicrosoftSqlServer2000AndHigher,
                 DataWarehouseTypeEnum.MicrosoftSqlServer2008AndHigher,
                 DataWarehouseTypeEnum.MicrosoftSqlServer2012AndHigher
                txtSQLServerPassword.Text = strPassword
                lblSQLServerPassword.Enabled = bolEnabled And chkSQLServerUseTrustedConnection.Checked = False
                txtSQLServerPassword.Enabled = bolEnabled And chkSQLServerUseTrustedConnection.Checked = False
            Case DataWarehouseTypeEnum.MySql5AndHigher
                txtMySQLPassword.Text = strPassword
                lblMySQLPassword.Enabled = bolEnabled
                txtMySQLPassword.Enabled = bolEnabled
        End Select

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateDataWarehouseUseTrustedConnection(bolUseTrustedConnection As Boolean)

        Dim bolLoading As Boolean
        Dim bolEnabled As Boolean

        On Error Resume Next

        bolLoading = m_bolLoading
        m_bolLoading = True

        bolEnabled = (m_objDataWarehouse.IsSystem = False)

        chkSQLServerUseTrustedConnection.Enabled = False
        chkSQLServerUseTrustedConnection.Visible = False

        ' The box is shown and settable for the SQL Server 2000 and 2012 types, and hidden for
        ' every other type.
        Select Case GetSelectedDataWarehouseType().value
            Case DataWarehouseTypeEnum.MicrosoftSqlServer2000AndHigher,
                 DataWarehouseTypeEnum.MicrosoftSqlServer2012AndHigher
                chkSQLServerUseTrustedConnection.Checked = bolUseTrustedConnection
                chkSQLServerUseTrustedConnection.Enabled = bolEnabled
                chkSQLServerUseTrustedConnection.Visible = True
            ' For the 2008 type the box is forced off and hidden, which also keeps the credentials
            ' editable.
            Case DataWarehouseTypeEnum.MicrosoftSqlServer2008AndHigher
                chkSQLServerUseTrustedConnection.Checked = False
                chkSQLServerUseTrustedConnection.Enabled = False
                chkSQLServerUseTrustedConnection.Visible = False
        End Select

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateInsertMethod(objInsertMethod As DataWarehouseInsertMethod)

        Dim bolLoading As Boolean
        Dim bolEnabled As Boolean

        On Error Resume Next

        bolLoading = m_bolLoading
        m_bolLoading = True

        ' The list always holds every insert method, whatever the warehouse type.
        cboInsertMethod.Items.Clear()
        cboInsertMethod.Items.AddRange(DataWarehouseInsertMethod.ToArray_All())

        cboInsertMethod.SelectedItem = objInsertMethod
        ' A method that is not among the listed items falls back to the first entry.
        If cboInsertMethod.SelectedItem Is Nothing Then cboInsertMethod.SelectedIndex = 0
        txtInsertRecordCount.Text = objInsertMethod.InsertRecordCount.ToString()

        ' The record count applies only to server types and is hidden for Access;
        ' PopulateDataWarehouseObject stores 0 for Access.
        Select Case GetSelectedDataWarehouseType().value
            Case DataWarehouseTypeEnum.MicrosoftAccess2000AndHigher,
                 DataWarehouseTypeEnum.MicrosoftAccess2007AndHigher
                lblInsertRecordCount.Visible = False
                txtInsertRecordCount.Visible = False
            Case DataWarehouseTypeEnum.MicrosoftSqlServer2000AndHigher,
                 DataWarehouseTypeEnum.MicrosoftSqlServer2008AndHigher,
                 DataWarehouseTypeEnum.MicrosoftSqlServer2012AndHigher
                lblInsertRecordCount.Visible = True
                txtInsertRecordCount.Visible = True
            Case DataWarehouseTypeEnum.MySql5AndHigher
                lblInsertRecordCount.Visible = True
                txtInsertRecordCount.Visible = True
        End Select

        ' System warehouses cannot change how rows are inserted.
        bolEnabled = (m_objDataWarehouse.IsSystem = False)
        lblInsertMethod.Enabled = bolEnabled
        cboInsertMethod.Enabled = bolEnabled
        lblInsertRecordCount.Enabled = bolEnabled
        txtInsertRecordCount.Enabled = bolEnabled

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateDataWarehouseFrames(bolChangeType As Boolean)

        ' Keeps exactly one connection tab in the control: the tab for the selected type, or the
        ' Access tab if no case matches.
        Dim objLastTab As TabPage = TabAccessConnection

        Dim bolLoading As Boolean

        On Error Resume Next

        bolLoading = m_bolLoading
        m_bolLoading = True

        Select Case GetSelectedDataWarehouseType().value
            Case DataWarehouseTypeEnum.MicrosoftAccess2000AndHigher,
                 DataWarehouseTypeEnum.MicrosoftAccess2007AndHigher
                objLastTab = TabAccessConnection
            Case DataWarehouseTypeEnum.MicrosoftSqlServer2000AndHigher,
                 DataWarehouseTypeEnum.MicrosoftSqlServer2008AndHigher,
                 DataWarehouseTypeEnum.MicrosoftSqlServer2012AndHigher
                objLastTab = TabSQLServerConnection
            Case DataWarehouseTypeEnum.MySql5AndHigher
                objLastTab = TabMySQLConnection
        End Select

        If objLastTab IsNot m_objLastTab Then
            objLastTab.Enabled = True
            objLastTab.Visible = True
            ' A tab is inserted at index 0 only when it differs from m_objLastTab, so repeated
            ' calls for the same type do not add it again.
            tabs.TabPages.Insert(0, objLastTab)
            ' Mono shows a page only when the selection moves to it, so the selection set below
            ' must be a change.
            tabs.SelectedIndex = -1

            m_objLastTab = objLastTab
        End If

        ' On a type change the connection tab is shown. At load, Add mode shows the connection tab
        ' and Edit mode opens on the tables tab.
        If bolChangeType Then
            tabs.SelectedTab = objLastTab
        Else
            Select Case m_intMode
                Case DataWarehouseEditModeEnum.AddDataWarehouse
                    tabs.SelectedTab = objLastTab
                Case DataWarehouseEditModeEnum.EditDataWarehouse
                    tabs.SelectedTab = TabTables
            End Select
        End If


        ' The other connection tabs are disabled, hidden and removed after the selection is set.
        If objLastTab IsNot TabAccessConnection Then
            TabAccessConnection.Enabled = False
            TabAccessConnection.Visible = False
            tabs.TabPages.Remove(TabAccessConnection)
        End If

        If objLastTab IsNot TabSQLServerConnection Then
            TabSQLServerConnection.Enabled = False
            TabSQLServerConnection.Visible = False
            tabs.TabPages.Remove(TabSQLServerConnection)
        End If

        If objLastTab IsNot TabMySQLConnection Then
            TabMySQLConnection.Enabled = False
            TabMySQLConnection.Visible = False
            tabs.TabPages.Remove(TabMySQLConnection)
        End If

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateTableFilter()

        Dim objDataFile As DataFile
        Dim bolLoading As Boolean

        On Error Resume Next
        bolLoading = m_bolLoading
        m_bolLoading = True

        ' The master data file decides which product filter is preselected; with no master data
        ' file the filter shows all tables.
        objDataFile = m_objDataFiles.MasterDataFile

        cboTableFilter.Items.Clear()

        cboTableFilter.Items.AddRange(New String() {TABLE_FILTER_ALL, TABLE_FILTER_ALL_SELECTED, TABLE_FILTER_ACCOUNTING_ADDONS, TABLE_FILTER_MYOB, TABLE_FILTER_GALTAREX, TABLE_FILTER_MYOB_EXO, TABLE_FILTER_QUICKBOOKS, TABLE_FILTER_XERO})
        If objDataFile IsNot Nothing Then
            Select Case objDataFile.DataFileType.DataFileTypeID
                Case DataFileTypeEnum.MYOBAccountRightReportingV13,
                     DataFileTypeEnum.MYOBAccountRightReportingV14,
                     DataFileTypeEnum.MYOBAccountRightReportingV19
                    cboTableFilter.Text = TABLE_FILTER_MYOB
                Case DataFileTypeEnum.MYOBEXOReportingV13
                    cboTableFilter.Text = TABLE_FILTER_MYOB_EXO
                Case DataFileTypeEnum.MYOBAccountRightLiveAPI
                    cboTableFilter.Text = TABLE_FILTER_GALTAREX
                Case DataFileTypeEnum.Quickbooks
                    cboTableFilter.Text = TABLE_FILTER_QUICKBOOKS
                Case DataFileTypeEnum.Xero
                    cboTableFilter.Text = TABLE_FILTER_XERO
                Case Else
                    cboTableFilter.Text = TABLE_FILTER_ALL
            End Select
        Else
            cboTableFilter.Text = TABLE_FILTER_ALL
        End If

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateTableFilterConversion()

        Dim bolLoading As Boolean

        On Error Resume Next

        bolLoading = m_bolLoading
        m_bolLoading = True

        ' The list of conversion choices depends on the filter, and every filter other than the
        ' two product filters gets a single choice.
        cboFilterTableConversion.Items.Clear()
        Select Case cboTableFilter.Text
            Case TABLE_FILTER_GALTAREX
                cboFilterTableConversion.Items.AddRange(New String() {TABLE_FILTER_CONVERSION_GALTAREX_NONE, TABLE_FILTER_CONVERSION_GALTAREX_ALL, TABLE_FILTER_CONVERSION_GALTAREX_WITH_PREFIX, TABLE_FILTER_CONVERSION_GALTAREX_WITHOUT_PREFIX, TABLE_FILTER_CONVERSION_GALTAREX_ONLY_WITH_PREFIX, TABLE_FILTER_CONVERSION_GALTAREX_ONLY_WITHOUT_PREFIX})
            Case TABLE_FILTER_MYOB
                cboFilterTableConversion.Items.AddRange(New String() {TABLE_FILTER_CONVERSION_MYOB_ALL, TABLE_FILTER_CONVERSION_MYOB_WITH_PREFIX, TABLE_FILTER_CONVERSION_MYOB_WITHOUT_PREFIX})
            Case Else
                cboFilterTableConversion.Items.Add(TABLE_FILTER_CONVERSION_ALL)
        End Select

        ' Setting Text selects the matching cached default. The guard stops
        ' cboFilterTableConversion_SelectedValueChanged from rebuilding the table list here.
        cboFilterTableConversion.Text = m_strDefaultTableFilterConversion

        m_bolLoading = bolLoading

    End Sub

    ''' <summary>
    ''' Builds the check list in four passes over m_objTables into one dictionary keyed by
    ''' destination name. Pass one lists MYOB tables under GetOriginalTableName; pass two, used only
    ''' for some GALTAREX choices, lists them under their own names; pass three lists other
    ''' non-standard tables; pass four lists standard and system tables. A table already in
    ''' m_objSelectedTables is listed by every pass that sees it.
    ''' </summary>
    Private Sub PopulateTables()

        Dim objTable As Table
        Dim arrstrAllTablePrefixes As String() = {}
        Dim strPrefix As String
        Dim bolTableMustBeSelected As Boolean ' Force the selection when all tables must be selected
        Dim bolTableSelected As Boolean
        Dim bolIncludePrefixedTables As Boolean
        Dim bolIncludeConversionTables As Boolean
        Dim bolIncludeOnlyConversionTable As Boolean
        Dim bolIncludeNonConversionTables As Boolean
        Dim bolTableConversionExists As Boolean
        Dim objDataWarehouseTable As DataWarehouseTable
        Dim objTablesToDisplay As Dictionary(Of String, DataWarehouseTable)
        Dim bolLoading As Boolean
        Dim intI As Integer

        ' Dictionary.Add throws on a duplicate key and On Error Resume Next skips that line, so
        ' the first pass to list a name keeps its entry and its source name.
        On Error Resume Next

        bolLoading = m_bolLoading
        m_bolLoading = True

        bolTableMustBeSelected = False

        ' Each filter sets the prefixes and the include flags. A flag not assigned in a branch
        ' stays False, because locals start False on every call.
        Select Case cboTableFilter.Text
            ' "(All)" lists every table in passes three and four. In pass one, with both
            ' conversion flags False, only selected tables appear.
            Case TABLE_FILTER_ALL
                bolTableMustBeSelected = True
                bolIncludePrefixedTables = False
                bolIncludeConversionTables = True
                bolIncludeOnlyConversionTable = False
                bolIncludeNonConversionTables = False
            ' "(All Selected)" has no prefixes and no flags, so only tables already selected are
            ' listed.
            Case TABLE_FILTER_ALL_SELECTED
                bolTableMustBeSelected = False
                bolIncludePrefixedTables = False
                bolIncludeConversionTables = False
                bolIncludeOnlyConversionTable = False
                bolIncludeNonConversionTables = False
            ' Prefix filters list, in passes three and four, every table whose name starts with
            ' one of the prefixes, plus any selected table.
            Case TABLE_FILTER_ACCOUNTING_ADDONS
                arrstrAllTablePrefixes = {"BUDGETLINK_", "STANDARD_", "SYSTEM_"}
                bolTableMustBeSelected = False
                bolIncludePrefixedTables = False
                bolIncludeConversionTables = False
                bolIncludeOnlyConversionTable = False
                bolIncludeNonConversionTables = False
            Case TABLE_FILTER_MYOB_EXO
                arrstrAllTablePrefixes = {"EXO_", "BUDGETLINK_", "STANDARD_"}
                bolTableMustBeSelected = False
                bolIncludePrefixedTables = False
                bolIncludeConversionTables = False
                bolIncludeOnlyConversionTable = False
                bolIncludeNonConversionTables = False
            Case TABLE_FILTER_MYOB
                bolTableMustBeSelected = False
                bolIncludeOnlyConversionTable = True
                bolIncludeNonConversionTables = True

                ' "With prefix" clears the conversion flag, so unprefixed names from pass one
                ' appear only when already selected. "Without prefix" drops "MYOB_" from the
                ' prefixes, so prefixed names appear only when already selected.
                Select Case cboFilterTableConversion.Text
                    Case TABLE_FILTER_CONVERSION_MYOB_ALL
                        arrstrAllTablePrefixes = {"MYOB_", "BUDGETLINK_", "STANDARD_"}
                        bolIncludeConversionTables = True
                    Case TABLE_FILTER_CONVERSION_MYOB_WITH_PREFIX
                        arrstrAllTablePrefixes = {"MYOB_", "BUDGETLINK_", "STANDARD_"}
                        bolIncludeConversionTables = False
                    Case TABLE_FILTER_CONVERSION_MYOB_WITHOUT_PREFIX
                        arrstrAllTablePrefixes = {"BUDGETLINK_", "STANDARD_"}
                        bolIncludeConversionTables = True
                    Case Else
                        arrstrAllTablePrefixes = {"MYOB_", "BUDGETLINK_", "STANDARD_"}
                        bolIncludeConversionTables = True
                End Select
            Case TABLE_FILTER_GALTAREX
                ' The conversion flag makes pass one list the unprefixed name of each table with a
                ' conversion available, and the prefix flag runs pass two to list their prefixed
                ' names. The two "only" choices drop the GALTAREX_ and MYOXIMPORT_ prefixes, so
                ' pass three adds no such tables by prefix.
                Select Case cboFilterTableConversion.Text
                    Case TABLE_FILTER_CONVERSION_GALTAREX_NONE
                        arrstrAllTablePrefixes = {"GALTAREX_", "MYOXIMPORT_", "BUDGETLINK_", "STANDARD_"}
                        bolTableMustBeSelected = False
                        bolIncludePrefixedTables = False
                        bolIncludeConversionTables = False
                    Case TABLE_FILTER_CONVERSION_GALTAREX_ALL
                        arrstrAllTablePrefixes = {"GALTAREX_", "MYOXIMPORT_", "BUDGETLINK_", "STANDARD_"}
                        bolTableMustBeSelected = False
                        bolIncludePrefixedTables = True
                        bolIncludeConversionTables = True
                        bolIncludeOnlyConversionTable = True
                        bolIncludeNonConversionTables = False
                    Case TABLE_FILTER_CONVERSION_GALTAREX_WITH_PREFIX
                        arrstrAllTablePrefixes = {"GALTAREX_", "MYOXIMPORT_", "BUDGETLINK_", "STANDARD_"}
                        bolTableMustBeSelected = False
                        bolIncludePrefixedTables = True
                        bolIncludeConversionTables = False
                        bolIncludeOnlyConversionTable = True
                        bolIncludeNonConversionTables = False
                    Case TABLE_FILTER_CONVERSION_GALTAREX_WITHOUT_PREFIX
                        arrstrAllTablePrefixes = {"GALTAREX_", "MYOXIMPORT_", "BUDGETLINK_", "STANDARD_"}
                        bolTableMustBeSelected = False
                        bolIncludePrefixedTables = False
                        bolIncludeConversionTables = True
                        bolIncludeOnlyConversionTable = True
                        bolIncludeNonConversionTables = False
                    Case TABLE_FILTER_CONVERSION_GALTAREX_ONLY_WITH_PREFIX
                        arrstrAllTablePrefixes = {"BUDGETLINK_", "STANDARD_"}
                        bolTableMustBeSelected = False
                        bolIncludePrefixedTables = True
                        bolIncludeConversionTables = False
                        bolIncludeOnlyConversionTable = True
                        bolIncludeNonConversionTables = False
                    Case TABLE_FILTER_CONVERSION_GALTAREX_ONLY_WITHOUT_PREFIX
                        arrstrAllTablePrefixes = {"BUDGETLINK_", "STANDARD_"}
                        bolTableMustBeSelected = False
                        bolIncludePrefixedTables = False
                        bolIncludeConversionTables = True
                        bolIncludeOnlyConversionTable = True
                        bolIncludeNonConversionTables = False
                    Case Else
                        arrstrAllTablePrefixes = {"GALTAREX_", "MYOXIMPORT_", "BUDGETLINK_", "STANDARD_"}
                        bolTableMustBeSelected = False
                        bolIncludePrefixedTables = False
                        bolIncludeConversionTables = False
                End Select
            Case TABLE_FILTER_QUICKBOOKS
                arrstrAllTablePrefixes = {"QUICKBOOKS_", "BUDGETLINK_", "STANDARD_"}
                bolTableMustBeSelected = False
                bolIncludePrefixedTables = False
                bolIncludeConversionTables = False
                bolIncludeOnlyConversionTable = False
                bolIncludeNonConversionTables = False
            Case TABLE_FILTER_XERO
                arrstrAllTablePrefixes = {"XERO_", "BUDGETLINK_", "STANDARD_"}
                bolTableMustBeSelected = False
                bolIncludePrefixedTables = False
                bolIncludeConversionTables = False
                bolIncludeOnlyConversionTable = False
                bolIncludeNonConversionTables = False
        End Select

        ' A fresh dictionary on each call means the list never holds two items with the same
        ' destination name.
        objTablesToDisplay = New Dictionary(Of String, DataWarehouseTable)

        For Each objTable In m_objTables
            If objTable.IsMYOBTable() And objTable.TableType.IsInternal = False Then

                objDataWarehouseTable = New DataWarehouseTable()
                objDataWarehouseTable.SourceTableName = objTable.TableName
                objDataWarehouseTable.DestinationTableName = objTable.GetOriginalTableName()
                bolTableConversionExists = objTable.IsConversionAvailable
                bolTableSelected = False

                ' An existing selection always keeps its table visible, whatever the filter.
                If m_objSelectedTables.ContainsKey(objDataWarehouseTable.DestinationTableName) Then
                    ' Table has already been selected
                    bolTableSelected = True
                ElseIf bolIncludeConversionTables Then
                    ' VB's And binds tighter than Or, so this reads as (only-conversion And has
                    ' conversion) Or (non-conversion And no conversion). Example: under the MYOB
                    ' include-all choice both flags are True, so every MYOB table passes one side
                    ' or the other.
                    If bolIncludeOnlyConversionTable And bolTableConversionExists Or
                       bolIncludeNonConversionTables And Not (bolTableConversionExists) Then
                        bolTableSelected = True
                    End If
                End If

                If bolTableSelected Then
                    objTablesToDisplay.Add(objDataWarehouseTable.DestinationTableName, objDataWarehouseTable)
                End If
            End If
        Next

        ' Pass two runs only for the GALTAREX choices that set the prefix flag: all, with prefix,
        ' and only with prefix.
        If bolIncludeOnlyConversionTable And Not (bolIncludeNonConversionTables) And bolIncludePrefixedTables Then
            For Each objTable In m_objTables
                If objTable.IsMYOBTable() And objTable.TableType.IsInternal = False Then
                    objDataWarehouseTable = New DataWarehouseTable()
                    objDataWarehouseTable.SourceTableName = objTable.TableName
                    objDataWarehouseTable.DestinationTableName = objTable.TableName
                    bolTableConversionExists = objTable.IsConversionAvailable
                    bolTableSelected = False
                    If m_objSelectedTables.ContainsKey(objDataWarehouseTable.DestinationTableName) Then
                        ' Table has already been selected
                        bolTableSelected = True
                    ElseIf bolTableConversionExists Then
                        bolTableSelected = True
                    End If
                    If bolTableSelected Then
                        objTablesToDisplay.Add(objDataWarehouseTable.DestinationTableName, objDataWarehouseTable)
                    End If
                End If
            Next
        End If

        For Each objTable In m_objTables
            If Not (objTable.IsStandardTable()) And
               Not (objTable.IsSystemTable()) And
               Not (objTable.TableType.IsInternal) Then

                objDataWarehouseTable = New DataWarehouseTable()
                objDataWarehouseTable.SourceTableName = objTable.TableName
                objDataWarehouseTable.DestinationTableName = objTable.TableName
                bolTableSelected = False
                If bolTableMustBeSelected Then
                    bolTableSelected = True
                ElseIf m_objSelectedTables.ContainsKey(objDataWarehouseTable.DestinationTableName) Then
                    ' Table has already been selected
                    bolTableSelected = True
                Else
                    ' The prefix test ignores case, so a table named "xero_x" matches "XERO_".
                    For Each strPrefix In arrstrAllTablePrefixes
                        If objDataWarehouseTable.DestinationTableName.StartsWith(strPrefix, StringComparison.InvariantCultureIgnoreCase) = True Then
                            bolTableSelected = True
                            Exit For
                        End If
                    Next
                End If
                If bolTableSelected Then
                    objTablesToDisplay.Add(objDataWarehouseTable.DestinationTableName, objDataWarehouseTable)
                End If
            End If
        Next

        ' Standard and system tables follow the same rule as pass three, and they come last in the
        ' dictionary.
        For Each objTable In m_objTables
            If (objTable.IsStandardTable() Or objTable.IsSystemTable()) And
               Not (objTable.TableType.IsInternal) Then

                objDataWarehouseTable = New DataWarehouseTable()
                objDataWarehouseTable.SourceTableName = objTable.TableName
                objDataWarehouseTable.DestinationTableName = objTable.TableName
                bolTableSelected = False
                If bolTableMustBeSelected Then
                    bolTableSelected = True
                ElseIf m_objSelectedTables.ContainsKey(objDataWarehouseTable.DestinationTableName) Then
                    ' Table has already been selected
                    bolTableSelected = True
                Else
                    For Each strPrefix In arrstrAllTablePrefixes
                        If objDataWarehouseTable.DestinationTableName.StartsWith(strPrefix, StringComparison.InvariantCultureIgnoreCase) = True Then
                            bolTableSelected = True
                            Exit For
                        End If
                    Next
                End If
                If bolTableSelected Then
                    objTablesToDisplay.Add(objDataWarehouseTable.DestinationTableName, objDataWarehouseTable)
                End If
            End If
        Next

        ' Check marks come only from m_objSelectedTables. The raised guard stops SetItemChecked
        ' from running the lstTables_ItemCheck checks.
        lstTables.Items.Clear()
        If objTablesToDisplay.Count > 0 Then
            lstTables.Items.AddRange(objTablesToDisplay.Values.ToArray())
        End If

        For intI = 0 To lstTables.Items.Count - 1
            objDataWarehouseTable = CType(lstTables.Items.Item(intI), DataWarehouseTable)
            If m_objSelectedTables.ContainsKey(objDataWarehouseTable.DestinationTableName) Then
                lstTables.SetItemChecked(intI, True)
            Else
                lstTables.SetItemChecked(intI, False)
            End If
        Next

        m_bolLoading = bolLoading

    End Sub


    Private Function ValidateName() As Boolean

        Dim bolPass As Boolean
        Dim strName As String

        ' The name is trimmed before the blank and duplicate tests.
        strName = txtName.Text.Trim

        If strName.Length = 0 Then
            MessageBox.Show("The data warehouse name cannot be blank.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            bolPass = False
        Else
            Select Case m_intMode
                Case DataWarehouseEditModeEnum.AddDataWarehouse
                    If m_objDataWarehouses.Exists(strName) Then
                        bolPass = False
                    Else
                        bolPass = True
                    End If
                Case DataWarehouseEditModeEnum.EditDataWarehouse
                    ' In edit mode, keeping the current name passes even though that name exists
                    ' in the collection. In add mode, any existing name fails.
                    If m_objDataWarehouse.Name <> strName And m_objDataWarehouses.Exists(strName) Then
                        bolPass = False
                    Else
                        bolPass = True
                    End If
            End Select

            If bolPass = False Then
                MessageBox.Show("The data warehouse name is already taken.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If

        ValidateName = bolPass

    End Function

    Private Function GetSelectedDataWarehouseType() As DataWarehouseType

        Dim objDataWarehouseType As DataWarehouseType

        ' The Access 2007 fallback applies only when the cast fails; with no selected item, CType
        ' yields Nothing.
        Try
            objDataWarehouseType = CType(cboDataWarehouseType.SelectedItem, DataWarehouseType)
        Catch ex As Exception
            objDataWarehouseType = New DataWarehouseType(DataWarehouseTypeEnum.MicrosoftAccess2007AndHigher)
        End Try

        GetSelectedDataWarehouseType = objDataWarehouseType

    End Function

    Private Function ValidateLicensedTableCount() As Boolean

        Dim intTablesAllowed As Integer
        Dim intCheckedCount As Integer
        Dim bolPass As Boolean

        ' Any error while reading the licence or the list counts as a pass. Only a count above the
        ' limit fails, and it shows the licensing message with both numbers.
        Try
            intTablesAllowed = m_objLicensing.EffectiveLicensingOptions.DataWarehouseTableCount
            intCheckedCount = lstTables.CheckedItems.Count
            If intCheckedCount > intTablesAllowed Then
                bolPass = False
            Else
                bolPass = True
            End If
        Catch ex As Exception
            bolPass = True
        End Try

        If bolPass = False Then
            LicensingChecks.ShowDataWarehouse_TooManyTablesSelectedMessage(m_objDataWarehouses, m_objDataWarehouse, intCheckedCount, intTablesAllowed, False)
        End If

        ValidateLicensedTableCount = bolPass

    End Function

    Private Function ValidateNoTablesSelected() As Boolean

        Dim intCheckedCount As Integer
        Dim bolProceed As Boolean

        Try
            intCheckedCount = lstTables.CheckedItems.Count
        Catch ex As Exception
            intCheckedCount = 0
        End Try

        ' With nothing checked, Yes takes the user to the tables tab and returns False so the save
        ' stops; No returns True and the save continues without tables.
        If intCheckedCount = 0 Then
            bolProceed = (MessageBox.Show("You have not selected any tables yet." & Environment.NewLine & Environment.NewLine & "Do you want to select tables now?", "Select Tables?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes)
            If bolProceed Then
                tabs.SelectedTab = TabTables
                bolProceed = False
            Else
                bolProceed = True
            End If
        Else
            bolProceed = True
        End If

        ValidateNoTablesSelected = bolProceed

    End Function

    Private Function ValidateEnableConversionTables(intIndex As Integer) As Boolean

        Dim bolGALTAREX As Boolean = False
        Dim bolHasConversion As Boolean = False
        Dim objDataFile As DataFile
        Dim objTable As Table
        Dim strTable As String
        Dim bolPass As Boolean

        ' The conversion checks apply when any data file is of the Live API type, and a Nothing
        ' entry also counts. With no data files at all, the check passes.
        For Each objDataFile In m_objDataFiles
            If objDataFile IsNot Nothing Then
                bolGALTAREX = (objDataFile.DataFileType.DataFileTypeID = DataFileTypeEnum.MYOBAccountRightLiveAPI)
            Else
                bolGALTAREX = True
            End If
            If bolGALTAREX = True Then Exit For
        Next

        strTable = CType(lstTables.Items.Item(intIndex), DataWarehouseTable).DestinationTableName

        ' A name not found among the known tables is treated as having a conversion.
        objTable = m_objTables.ItemByName(strTable)
        If objTable IsNot Nothing Then
            bolHasConversion = objTable.IsConversionAvailable
        Else
            bolHasConversion = True
        End If

        ' Both the licence check and the enabled check must pass; every other case passes without
        ' showing anything.
        If bolGALTAREX = True And bolHasConversion = True Then
            bolPass = True
            If bolPass Then
                bolPass = LicensingChecks.CheckGetDataConversionAlgorithm(False)
            End If
            If bolPass Then
                bolPass = Checks.CheckGetDataConversionAlgorithmEnabled(False)
            End If
        Else
            bolPass = True
        End If

        ValidateEnableConversionTables = bolPass

    End Function

    Private Sub AssignDefaultAccessPath()

        Dim objDataWarehouseType As DataWarehouseType
        Dim strActiveWorkspaceFolder As String
        Dim strPathFolder As String
        Dim bolLoading As Boolean
        Dim bolAssign As Boolean
        Dim strFileExtension As String

        On Error Resume Next

        bolLoading = m_bolLoading
        m_bolLoading = True

        ' Only a path that is empty or lies in the workspace folder is replaced, so a file placed
        ' elsewhere is kept. Example: for an Access 2007 warehouse named Sales, the path becomes
        ' the workspace folder followed by "Sales.accdb".
        strActiveWorkspaceFolder = FileSystemWrapper.SafeFolder(WorkspaceFileSystem.GetActiveWorkspaceFolder())
        strPathFolder = FileSystemWrapper.SafeFolder(FileSystemWrapper.GetFolder(txtAccessPath.Text))

        ' Assign default access path if the access path is the same as the current workspace
        If FileSystemWrapper.IsFolderEqual(strActiveWorkspaceFolder, strPathFolder) OrElse strPathFolder.Length = 0 Then

            objDataWarehouseType = GetSelectedDataWarehouseType()
            Select Case objDataWarehouseType.value
                Case DataWarehouseTypeEnum.MicrosoftAccess2000AndHigher
                    strFileExtension = ".mdb"
                    bolAssign = True
                Case DataWarehouseTypeEnum.MicrosoftAccess2007AndHigher
                    strFileExtension = ".accdb"
                    bolAssign = True
                Case Else
                    strFileExtension = ""
                    bolAssign = False
            End Select

            ' The guard raised above stops this assignment from marking the path as chosen by the
            ' user.
            If bolAssign Then
                txtAccessPath.Text = strActiveWorkspaceFolder & txtName.Text & strFileExtension
            End If

        End If

        m_bolLoading = bolLoading

    End Sub

    Private Sub BrowseAccessPath()

        Dim objSaveFileDialog As SaveFileDialog
        Dim strTitle As String
        Dim strFilter As String
        Dim objDataWarehouseType As DataWarehouseType
        Dim strDefaultFolder As String

        Try

            ' Browsing requires the advanced data warehouse management licence, and a refusal
            ' leaves the path unchanged.
            If Not (LicensingChecks.CheckAdvancedDataWarehouseManagement(AdvancedDataWarehouseManagementActionEnum.BrowseDataWarehouse, False)) Then Exit Sub

            objDataWarehouseType = GetSelectedDataWarehouseType()

            strTitle = "Select Access Database"
            strDefaultFolder = txtAccessPath.Text

            ' The dialog starts from the current path, or from the workspace folder when the path
            ' is empty.
            If strDefaultFolder.Length = 0 Then
                strDefaultFolder = WorkspaceFileSystem.GetActiveWorkspaceFolder()
            End If

            Select Case objDataWarehouseType.value
                Case DataWarehouseTypeEnum.MicrosoftAccess2000AndHigher
                    strFilter = "Microsoft Access Database (*.mdb)|*.mdb|All Files (*.*)|*.*"
                Case DataWarehouseTypeEnum.MicrosoftAccess2007AndHigher
                    strFilter = "Microsoft Access Database (*.accdb)|*.accdb|All Files (*.*)|*.*"
                Case Else
                    strFilter = ""
            End Select

            If strFilter.Length > 0 Then
                objSaveFileDialog = New SaveFileDialog()

                objSaveFileDialog.Title = strTitle
                objSaveFileDialog.FileName = strDefaultFolder
                objSaveFileDialog.Filter = strFilter
                objSaveFileDialog.FilterIndex = 0
                ' A save dialog with its existence checks and prompts off lets the user name a
                ' database file that does not exist yet.
                objSaveFileDialog.CheckFileExists = False
                objSaveFileDialog.OverwritePrompt = False
                objSaveFileDialog.CheckPathExists = False
                objSaveFileDialog.AddExtension = True
                objSaveFileDialog.CreatePrompt = False
                If objSaveFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    strDefaultFolder = objSaveFileDialog.FileName
                End If
            Else
                strDefaultFolder = ""
            End If

        Catch ex As Exception
            MessageBox.Show("Errors occurred selecting file.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            strDefaultFolder = ""
        End Try

        ' A failed licence check, a server type or an error leaves the text box and the browsed
        ' flag unchanged.
        If strDefaultFolder.Length > 0 Then
            txtAccessPath.Text = strDefaultFolder
            m_bolBrowsedDataWarehouse = True
        End If

    End Sub

    Private Sub PopulateButtons()

        Dim bolPass As Boolean

        ' The help button is shown only when a product help site is set.
        bolPass = (m_objInitialisationOptions.ProductHelpWebsite.Length > 0)

        cmdHelp.Enabled = bolPass
        cmdHelp.Visible = bolPass

    End Sub

    Private Sub ResizeControls()
        ' Buttons are right-aligned with 8-pixel gaps. Example: with help at Left 400 and buttons
        ' 75 wide, Cancel moves to 317 and OK to 234; if help is hidden, Cancel takes its place.
        If cmdHelp.Visible Then
            cmdCancel.Left = cmdHelp.Left - cmdCancel.Width - 8
        Else
            cmdCancel.Left = cmdHelp.Left
        End If

        cmdOK.Left = cmdCancel.Left - cmdOK.Width - 8
    End Sub

    Private Sub TestConnection()

        Dim objDataWarehouse As DataWarehouse
        Dim objErrors As ADODB.Errors
        Dim bolSuccess As Boolean
        Dim strMessage As String
        Dim objError As ADODB.Error

        objErrors = Nothing

        ' A temporary object built from the current fields tests unsaved values without touching
        ' m_objDataWarehouse.
        objDataWarehouse = New DataWarehouse()

        PopulateDataWarehouseObject(objDataWarehouse)


        bolSuccess = objDataWarehouse.OpenConnection(objErrors)
        objDataWarehouse.CloseConnection()

        strMessage = ""
        If bolSuccess = False Then
            strMessage = "Errors occurred testing data warehouse connection." & Environment.NewLine
            ' Each ADO error description is added on its own line under the heading.
            For Each objError In objErrors
                If strMessage.Length > 0 Then
                    strMessage &= Environment.NewLine
                End If
                strMessage &= objError.Description
            Next
            MessageBox.Show(strMessage, "Errors occurred testing data warehouse connection.", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            MessageBox.Show("Data warehouse connected successfully.", "Data warehouse connected successfully.", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

        objDataWarehouse = Nothing


    End Sub

    ''' <summary>
    ''' Copies the fields for the selected type into the given object and blanks the fields that
    ''' belong to the other types, so no stale value from an earlier type is saved. Used by the
    ''' save, the connection test and the table refresh.
    ''' </summary>
    Private Sub PopulateDataWarehouseObject(objDataWarehouse As DataWarehouse)

        Dim strActiveWorkspaceFolder As String = WorkspaceFileSystem.GetActiveWorkspaceFolder()

        objDataWarehouse.Name = txtName.Text
        objDataWarehouse.Description = txtDescription.Text
        ' Only the enum value is copied into the object's existing type instance.
        objDataWarehouse.DataWarehouseType.value = GetSelectedDataWarehouseType().value
        Select Case objDataWarehouse.DataWarehouseType.value
            Case DataWarehouseTypeEnum.MicrosoftAccess2000AndHigher,
                 DataWarehouseTypeEnum.MicrosoftAccess2007AndHigher
                Dim strDatabasePath As String = txtAccessPath.Text
                Dim strUNCDatabasePath As String = FileSystemWrapper.GetUNCPath(strDatabasePath)
                ' A database that lies under the workspace folder is stored as whatever
                ' FileSystemWrapper.GetFile returns for its path and UNC path. A path elsewhere is
                ' stored as entered.
                If FileSystemWrapper.IsSubFolderExact(strActiveWorkspaceFolder, strDatabasePath) Then
                    objDataWarehouse.DatabasePath = FileSystemWrapper.GetFile(strDatabasePath)
                    objDataWarehouse.DatabaseUNCPath = FileSystemWrapper.GetFile(strUNCDatabasePath)
                Else
                    objDataWarehouse.DatabasePath = strDatabasePath
                    objDataWarehouse.DatabaseUNCPath = strUNCDatabasePath
                End If
                objDataWarehouse.Password = txtAccessPassword.Text
                objDataWarehouse.InsertMethod.Value = CType(cboInsertMethod.SelectedItem, DataWarehouseInsertMethod).Value
                ' Access has no record count, so 0 is stored.
                objDataWarehouse.InsertMethod.InsertRecordCount = 0
                objDataWarehouse.ODBCDriverName = ""
                objDataWarehouse.ServerName = ""
                objDataWarehouse.DatabaseName = ""
                objDataWarehouse.UserName = ""
            Case DataWarehouseTypeEnum.MicrosoftSqlServer2000AndHigher,
                 DataWarehouseTypeEnum.MicrosoftSqlServer2008AndHigher,
                 DataWarehouseTypeEnum.MicrosoftSqlServer2012AndHigher
                objDataWarehouse.ODBCDriverName = cboSQLServerODBCDriverName.Text
                objDataWarehouse.ServerName = txtSQLServerServerName.Text
                objDataWarehouse.DatabaseName = txtSQLServerDatabaseName.Text
                objDataWarehouse.UserName = txtSQLServerUserName.Text
                objDataWarehouse.Password = txtSQLServerPassword.Text
                objDataWarehouse.UseTrustedConnection = chkSQLServerUseTrustedConnection.Checked
                objDataWarehouse.InsertMethod.Value = CType(cboInsertMethod.SelectedItem, DataWarehouseInsertMethod).Value
                objDataWarehouse.InsertMethod.InsertRecordCount = ValidationWrapper.SafeInt32(txtInsertRecordCount.Text, 0)
                objDataWarehouse.DatabasePath = ""
                objDataWarehouse.DatabaseUNCPath = ""
            Case DataWarehouseTypeEnum.MySql5AndHigher
                objDataWarehouse.ServerName = txtMySQLServerName.Text
                objDataWarehouse.DatabaseName = txtMySQLDatabaseName.Text
                objDataWarehouse.PortNumber = ValidationWrapper.SafeInt32(txtMySQLPortNumber.Text, 0)
                objDataWarehouse.UserName = txtMySQLUserName.Text
                objDataWarehouse.Password = txtMySQLPassword.Text
                objDataWarehouse.ODBCDriverName = cboMySQLOdbcDriverName.Text
                objDataWarehouse.InsertMethod.Value = CType(cboInsertMethod.SelectedItem, DataWarehouseInsertMethod).Value
                objDataWarehouse.InsertMethod.InsertRecordCount = ValidationWrapper.SafeInt32(txtInsertRecordCount.Text, 0)
                objDataWarehouse.UseTrustedConnection = False
                objDataWarehouse.DatabasePath = ""
                objDataWarehouse.DatabaseUNCPath = ""
        End Select

    End Sub

    Private Function ValidateDataWarehouseTypeLicensing() As Boolean

        ' The licence check is made for the type currently shown in the combo box.
        Dim bolPassed = LicensingChecks.CheckDataWarehousesType(CType(cboDataWarehouseType.SelectedItem, DataWarehouseType), False)

        Return bolPassed

    End Function

    Private Function ValidateDataWarehouseTypeChange() As Boolean

        Dim bolPassed As Boolean

        ' Only edit mode asks for confirmation, because only an existing warehouse has login
        ' details that would be lost.
        Select Case m_intMode
            Case DataWarehouseEditModeEnum.EditDataWarehouse
                Dim intResult As System.Windows.Forms.DialogResult = MessageBox.Show("Changing the data warehouse type will require you to re-enter the login details." & Environment.NewLine & Environment.NewLine &
                                                                "Are you sure you want to change the data warehouse type?", "Change Data Warehouse Type?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                bolPassed = (intResult = System.Windows.Forms.DialogResult.Yes)
            Case Else
                bolPassed = True
        End Select
        Return bolPassed

    End Function

    Private Function ValidateSelectAll() As Boolean
        On Error Resume Next
        Dim bolPassed As Boolean
        Dim dlgInfo As CustomDialog

        ' The warning is skipped once the user has chosen not to see it again.
        If m_objUserOptions.DataWarehouses_SelectAllWarning_DoNotDisplay = False Then
            dlgInfo = New CustomDialog
            dlgInfo.Title = "Select All Tables"
            dlgInfo.DialogText = "Selecting all tables significantly reduces the performance of the Get Data." & Environment.NewLine & Environment.NewLine &
                                 "We recommend you only include the tables you require in order to increase the performance."
            dlgInfo.Button1 = "Continue"
            dlgInfo.Button2 = "Cancel"
            dlgInfo.Checkbox = "Do not display again"
            dlgInfo.CheckboxSelected = False
            dlgInfo.ShowInTaskbar = True
            dlgInfo.DialogWidth = 550
            dlgInfo.DialogHeight = 175
            dlgInfo.Show()
            ' Continue stores the checkbox choice and lets Select All proceed; any other answer
            ' cancels it.
            If dlgInfo.DialogResult = CustomDialogResultEnum.DialogButton1 Then
                m_objUserOptions.DataWarehouses_SelectAllWarning_DoNotDisplay = dlgInfo.CheckboxSelected
                bolPassed = True
            Else
                bolPassed = False
            End If
        Else
            bolPassed = True
        End If
        ValidateSelectAll = bolPassed

    End Function

#Region "Set Icon"

    Private Sub SetIcon()

        ' The form uses the application's shared icon.
        Me.Icon = ResourcesHandler.GetApplicationIcon()

    End Sub

#End Region
End Class
