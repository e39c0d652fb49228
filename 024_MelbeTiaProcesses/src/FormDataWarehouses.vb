' A dialog lists the workspace's data warehouses and lets the user add, edit, remove, enable or
' disable them, or open an Access warehouse's file. The constructor caches the workspace's
' warehouse collection and options. Load reloads that collection, then fills the list and sets the
' buttons from the current selection. Each action reads the selected row's Tag, changes the shared
' collection through a dialog or a direct call, then rebuilds the list and buttons. Closing calls
' the VBA bridge and stores the window size, which the next constructor applies.
Imports System.Threading
Imports MelbeTia.Core
Imports MelbeTia.Core.Resources
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Processes.Shared

Public Class FormDataWarehouses
#Region "Member Variables"

    ''' <summary>
    ''' The workspace's shared warehouse collection; every list row's Tag points into it, and add,
    ''' edit, remove and save all go through it.
    ''' </summary>
    Private m_objDataWarehouses As DataWarehouses
    Private m_objWorkspaceOptions As WorkspaceOptions
    Private m_objInitialisationOptions As InitialisationOptions

    ''' <summary>
    ''' Chooses system or user-defined warehouses in PopulateList; it must be set before the form
    ''' loads, because Load builds the list from it.
    ''' </summary>
    Private m_intMode As ManageDataWarehousesModeEnum
    ''' <summary>
    ''' Saved and restored around PopulateList and PopulateButtons, so nested calls leave it as they
    ''' found it.
    ''' </summary>
    Private m_bolLoading As Boolean

#End Region


#Region "Constructor"


    Public Sub New()

        Dim objActiveAppSpace As ActiveAppSpace
        Dim objActiveWorkspace As ActiveWorkspace

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        ' Cache configuration collections and objects.
        objActiveAppSpace = ActiveAppSpace.Singleton
        ' Both singletons are read once here, so the form keeps working on the same collection and
        ' options objects for its whole life.
        objActiveWorkspace = ActiveWorkspace.Singleton
        m_objInitialisationOptions = objActiveAppSpace.InitialisationOptions
        m_objDataWarehouses = objActiveWorkspace.DataWarehouses
        m_objWorkspaceOptions = objActiveWorkspace.WorkspaceOptions

        ' Set the form size to the size used last time.
        SetFormSize()

        ' Set the form icon.
        SetIcon()

    End Sub


#End Region


#Region "Properties"


    Public Property Mode As ManageDataWarehousesModeEnum
        Get
            Return m_intMode
        End Get
        Set(ByVal value As ManageDataWarehousesModeEnum)
            m_intMode = value
        End Set
    End Property


#End Region


#Region "Button Click Event Handlers"

    Private Sub cmdAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAdd.Click

        Me.AddDataWarehouse()

    End Sub

    Private Sub cmdEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdEdit.Click

        Me.EditDataWarehouse()

    End Sub

    Private Sub cmdRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdRemove.Click

        Me.RemoveDataWarehouse()

    End Sub

    Private Sub cmdOpenInMsAccess_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOpenInMsAccess.Click

        Me.OpenDataWarehouse()

    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click

        Me.Close()

    End Sub

    Private Sub cmdHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdHelp.Click

        ' The help topic id is appended straight to the website base; PopulateButtons hides this
        ' button when that base is empty.
        WebBrowserWrapper.OpenUrl(m_objInitialisationOptions.ProductHelpWebsite + "HelpID:DataWarehouse001")

    End Sub

#End Region


#Region "Form Event Handlers"

    Private Sub FormDataWarehouses_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        Me.Icon = ResourcesHandler.GetApplicationIcon()

        ' The collection is emptied first so the list shows only what Populate loads now.
        Me.m_objDataWarehouses.Clear()
        Me.m_objDataWarehouses.Populate(Nothing, False)

        Me.PopulateList(Nothing)
        ' PopulateButtons must run before ResizeControls, because the layout depends on whether
        ' the help button is visible.
        Me.PopulateButtons()
        Me.ResizeControls()

        ' If there are no data warehouses in the list then prompt the user to add one.
        If Me.lstDataWarehouses.Items.Count <= 0 Then
            ' Waits 125 ms before opening the add dialog when the list is empty.
            Thread.Sleep(125)
            Me.AddDataWarehouse()
        End If

    End Sub

    Private Sub FormDataWarehouses_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        ' This runs on every close, whether or not anything was changed.
        VBABridge.VBABridge_Workspace_EnsureGetData()

        ' Store the current form size so it can be restored next time the form is shown.
        SaveFormSize()

    End Sub

    Private Sub lstWorkspaces_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstDataWarehouses.SelectedIndexChanged

        PopulateButtons()

    End Sub

    Private Sub lstWorkspaces_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lstDataWarehouses.DoubleClick

        ' Double-clicking a row toggles its enabled state rather than opening the edit dialog.
        UpdateActiveDataWarehouse()

    End Sub

#End Region


#Region "Private Functions"


    Private Sub PopulateButtons()

        Dim bolLoading As Boolean
        Dim objSelectedDataWarehouse As DataWarehouse = Nothing
        Dim bolEditEnabled As Boolean
        Dim bolRemoveEnabled As Boolean
        ' Assigning Nothing to a Boolean gives False, so the Access button stays disabled when no
        ' row is selected.
        Dim bolOpenInMsAccessEnabled As Boolean = Nothing
        Dim bolHelpEnabled As Boolean

        bolLoading = m_bolLoading
        m_bolLoading = True

        ' Ensure that buttons enabled properties are set appropriately.
        objSelectedDataWarehouse = Me.GetSelectedDataWarehouse()

        bolEditEnabled = (objSelectedDataWarehouse IsNot Nothing)
        bolRemoveEnabled = (objSelectedDataWarehouse IsNot Nothing)
        ' Help is offered only when a help website is configured; the same flag drives both
        ' Enabled and Visible below.
        bolHelpEnabled = (m_objInitialisationOptions.ProductHelpWebsite.Length > 0)

        If objSelectedDataWarehouse IsNot Nothing Then
            ' Only the two Access types can be opened as a file; any other type leaves the Access
            ' button disabled.
            Select Case objSelectedDataWarehouse.DataWarehouseType.Value
                Case DataWarehouseTypeEnum.MicrosoftAccess02003 _
                    , DataWarehouseTypeEnum.MicrosoftAccess02007
                    bolOpenInMsAccessEnabled = True
                Case Else
                    bolOpenInMsAccessEnabled = False
            End Select
        End If

        Me.cmdAdd.Enabled = True
        Me.cmdEdit.Enabled = bolEditEnabled
        Me.cmdRemove.Enabled = bolRemoveEnabled
        Me.cmdOpenInMsAccess.Enabled = bolOpenInMsAccessEnabled
        Me.cmdHelp.Enabled = bolHelpEnabled
        Me.cmdHelp.Visible = bolHelpEnabled

        m_bolLoading = bolLoading

    End Sub

    Private Sub ResizeControls()

        If Me.cmdHelp.Visible Then
            ' Close sits just left of Help with an 8-pixel gap: with Help at 600 and Close 75
            ' wide, Close goes to 600 - 75 - 8 = 517. With Help hidden, Close takes Help's place.
            Me.cmdClose.Left = Me.cmdHelp.Left - Me.cmdClose.Width - 8
        Else
            Me.cmdClose.Left = Me.cmdHelp.Left
        End If

    End Sub

    Private Sub PopulateList(ByVal objSelectedDataWarehouse As DataWarehouse)

        Dim colEnumerable As IEnumerable
        Dim olwItem As ListViewItem
        Dim objItem As ListViewItem = Nothing
        Dim strLicensed As String
        Dim bolLoading As Boolean

        bolLoading = m_bolLoading
        m_bolLoading = True

        ' Columns and rows are both rebuilt on every call, so repeated calls never duplicate
        ' columns.
        Me.lstDataWarehouses.Columns.Clear()
        Me.lstDataWarehouses.Columns.Add("", 25, HorizontalAlignment.Center)
        Me.lstDataWarehouses.Columns.Add("Name", 200, HorizontalAlignment.Left)
        Me.lstDataWarehouses.Columns.Add("Type", 200, HorizontalAlignment.Left)

        Me.lstDataWarehouses.Items.Clear()

        ' Get the appropriate collection of data warehouses based on the mode.
        Select Case Me.Mode
            Case ManageDataWarehousesModeEnum.ManageSystemDataWarehouses
                colEnumerable = Me.m_objDataWarehouses.SystemEnumerable()
            Case ManageDataWarehousesModeEnum.ManageUserDefinedDataWarehouses
                colEnumerable = Me.m_objDataWarehouses.UserDefinedEnumerable()
            ' Any mode other than the two named ones falls back to the user-defined warehouses.
            Case Else
                colEnumerable = Me.m_objDataWarehouses.UserDefinedEnumerable()
        End Select

        For Each objDataWarehouse As DataWarehouse In colEnumerable
            ' The first column shows X only when a warehouse is both licensed and enabled; a
            ' licensed but disabled one shows blank.
            If objDataWarehouse.Licensed And objDataWarehouse.Enabled Then
                strLicensed = "X"
            Else
                strLicensed = ""
            End If
            olwItem = New ListViewItem(New String() {strLicensed, objDataWarehouse.Name, objDataWarehouse.DataWarehouseType.ToString()})
            ' The Tag holds the warehouse object itself, which is how GetSelectedDataWarehouse
            ' maps a row back to the collection.
            olwItem.Tag = objDataWarehouse
            Me.lstDataWarehouses.Items.Add(olwItem)

            ' If more than one row matches, the last match is the one selected.
            If objDataWarehouse.Equals(objSelectedDataWarehouse) Then
                objItem = olwItem
            End If

        Next

        ' Select previous selected data warehouse if still in list.
        If objItem IsNot Nothing Then
            objItem.Selected = True
            Me.lstDataWarehouses.FocusedItem = objItem
            Me.lstDataWarehouses.TopItem = objItem

        ElseIf Me.lstDataWarehouses.Items.Count > 0 Then

            Me.lstDataWarehouses.Items(0).Selected = True
            Me.lstDataWarehouses.Items(0).Focused = True

        End If


        m_bolLoading = bolLoading

    End Sub

    Private Function AddDataWarehouse() As Boolean

        Dim objNewDataWarehouse As DataWarehouse = Nothing
        Dim bolResult As Boolean

        ' Check whether the user has access to manage data warehouses.
        bolResult = LicensingChecks.CheckDataWarehouseCount(GenericActionEnum.Manage, m_objDataWarehouses, Nothing, False)

        ' Add data warehouse.
        If bolResult Then
            bolResult = Dialogs.ShowAddDataWarehouse(Me.m_objDataWarehouses, objNewDataWarehouse)
        End If

        ' Update list.
        If bolResult Then
            ' The rebuilt list selects the warehouse the dialog left in objNewDataWarehouse; if no
            ' row matches it, the first row is selected.
            PopulateList(objNewDataWarehouse)
            PopulateButtons()
            ' Add and edit set this workspace option after a successful save; remove does not.
            m_objWorkspaceOptions.SetGetDataMandatoryOnce(True)
        End If

        Return bolResult

    End Function

    Private Function EditDataWarehouse() As Boolean

        Dim objDataWarehouse As DataWarehouse
        Dim bolResult As Boolean

        Try

            ' Any exception from the selection or the dialog is reported in a message box and
            ' gives False, so the button handler never sees an exception.
            bolResult = False
            objDataWarehouse = Me.GetSelectedDataWarehouse()

            If objDataWarehouse IsNot Nothing Then

                bolResult = Dialogs.ShowEditDataWarehouse(Me.m_objDataWarehouses, objDataWarehouse)

                If bolResult Then
                    ' The list is rebuilt with the edited warehouse still selected, so its new
                    ' name and type appear on the same row.
                    PopulateList(objDataWarehouse)
                    PopulateButtons()
                    m_objWorkspaceOptions.SetGetDataMandatoryOnce(True)
                End If

            Else
                bolResult = False
            End If

        Catch ex As Exception

            MessageBox.Show("Errors occurred showing data warehouse dialogue.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            bolResult = False

        End Try

        Return bolResult

    End Function

    Private Function RemoveDataWarehouse() As Boolean

        Dim objDataWarehouse As DataWarehouse
        Dim bolResult As Boolean

        objDataWarehouse = Me.GetSelectedDataWarehouse()

        If objDataWarehouse IsNot Nothing Then

            bolResult = (MessageBox.Show("Are you sure you want to remove the selected data warehouse?", _
                "Question", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes)

            If bolResult Then
                ' The tables are removed while the warehouse is still in the collection, before
                ' the warehouse itself is removed.
                RemoveDataWarehouseTables(objDataWarehouse)
                m_objDataWarehouses.RemoveDataWarehouse(objDataWarehouse)
            End If

        Else
            bolResult = False
        End If

        If bolResult Then
            ' The removed warehouse can no longer match, so the first remaining row is selected.
            PopulateList(Nothing)
            PopulateButtons()
        End If

        Return bolResult

    End Function

    ''' <summary>
    ''' A server warehouse's tables, found as the warehouse screen finds them, are dropped as
    ''' unticking them there does. An Access warehouse's tables go or stay with its file.
    ''' </summary>
    Private Sub RemoveDataWarehouseTables(ByVal objDataWarehouse As DataWarehouse)

        Dim objDefinitionsDatabase As DefinitionsDatabase = DefinitionsDatabase.Singleton()
        Dim objConnection As ADO.ADOConnection
        Dim objTableNames As New List(Of String)

        Select Case objDataWarehouse.DataWarehouseType.value
            Case DataWarehouseTypeEnum.MSAccess2003, DataWarehouseTypeEnum.MSAccess2007
                ' Access warehouses return here without opening any connection.
                Exit Sub
        End Select

        objDefinitionsDatabase.OpenConnection()
        objDataWarehouse.OpenConnection()
        objConnection = objDataWarehouse.GetConnection

        ' If the warehouse connection did not open, no table names are collected and nothing is
        ' dropped.
        If objConnection IsNot Nothing AndAlso objConnection.IsOpen Then
            For Each objTable As Table In ActiveAppSpace.Singleton().Tables
                For Each strTable As String In objTable.GetPossibleTableNames()
                    ' A name that exists and contains an underscore is accepted without
                    ' verification; any other existing name must pass VerifyTable against the
                    ' definitions database.
                    If objConnection.HasTable(strTable) AndAlso (strTable.Contains("_") OrElse objConnection.VerifyTable(objDefinitionsDatabase, objTable.TableName, strTable)) Then
                        objTableNames.Add(strTable)
                    End If
                Next
            Next
        End If

        ' Both connections are closed before any table is removed, and names are gathered first so
        ' the list is complete before the first removal.
        objDataWarehouse.CloseConnection()
        objDefinitionsDatabase.CloseConnection()

        For Each strTable As String In objTableNames
            ' A new GetDataProcess is created for each table name.
            Call New GetDataProcess().RemoveRequiredTable(objDataWarehouse, strTable)
        Next

    End Sub

    Private Function UpdateActiveDataWarehouse() As Boolean

        Dim objDataWarehouse As DataWarehouse
        Dim strMsg As String
        Dim strTitle As String
        Dim bolResult As Boolean
        Dim bolEnable As Boolean

        objDataWarehouse = GetSelectedDataWarehouse()

        ' Check whether the user is licensed to enable data warehouses.
        If Not LicensingChecks.CheckAdvancedDataWarehouseManagement(AdvancedDataWarehouseManagementActionEnum.EnableDataWarehouse, False) Then

            bolResult = False

        ElseIf objDataWarehouse Is Nothing Then

            bolResult = False
            MessageBox.Show("A data warehouse must be selected.", _
                "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        ElseIf Not objDataWarehouse.Licensed Then

            bolResult = False
            MessageBox.Show("The data warehouse is not licensed.", _
                "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        ElseIf Not objDataWarehouse.IsSystem Then

            ' The action is the opposite of the current state: an enabled warehouse is offered for
            ' disabling, and a disabled one for enabling.
            bolEnable = Not objDataWarehouse.Enabled

            If bolEnable Then
                strTitle = "Enable Data Warehouse?"
                strMsg = "Are you sure you wish to enable the " + objDataWarehouse.Name + " data warehouse?"
            Else
                strTitle = "Disable Data Warehouse?"
                strMsg = "Are you sure you wish to disable the " + objDataWarehouse.Name + " data warehouse?"
            End If

            bolResult = (MessageBox.Show(strMsg, strTitle, _
                MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes)

            If bolResult Then

                objDataWarehouse.Enabled = bolEnable

                bolResult = m_objDataWarehouses.SaveDataWarehouse(objDataWarehouse)

                ' If the save fails, the in-memory flag is set back, so the collection matches
                ' what was stored.
                If Not bolResult Then
                    objDataWarehouse.Enabled = Not bolEnable
                End If

                ' The list is rebuilt even after a failed save, so the X column shows the state
                ' that was actually kept.
                PopulateList(objDataWarehouse)

            End If

        Else
            bolResult = False
        End If

        Return bolResult

    End Function

    Private Sub OpenDataWarehouse()

        Dim objDataWarehouse As DataWarehouse

        Try

            objDataWarehouse = Me.GetSelectedDataWarehouse()

            If objDataWarehouse IsNot Nothing Then

                Dim strPath As String

                Select Case objDataWarehouse.DataWarehouseType.Value
                    Case DataWarehouseTypeEnum.MicrosoftAccess02003, _
                         DataWarehouseTypeEnum.MicrosoftAccess02007

                        ' The path comes from GetEffectiveDatabasePath, and the file's existence
                        ' is checked before the shell opens it.
                        strPath = objDataWarehouse.GetEffectiveDatabasePath()

                        If FileSystemWrapper.FileExists(strPath) Then
                            ShellWrapper.OpenFile(strPath)

                        Else
                            MessageBox.Show("File not found.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                End Select

            End If

        Catch ex As Exception

            MessageBox.Show("Errors occurred opening data warehouse.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    Private Function GetSelectedDataWarehouse() As DataWarehouse

        Try
            If Me.lstDataWarehouses.SelectedItems.Count > 0 Then
                ' Only the first selected row is used. A Tag that is not a DataWarehouse gives
                ' Nothing, and so does any exception, so callers only need to check for Nothing.
                GetSelectedDataWarehouse = TryCast(Me.lstDataWarehouses.SelectedItems(0).Tag, DataWarehouse)
            Else
                GetSelectedDataWarehouse = Nothing
            End If
        Catch ex As Exception
            GetSelectedDataWarehouse = Nothing
        End Try

    End Function

    Private Sub SetIcon()

        Me.Icon = ResourcesHandler.GetApplicationIcon()

    End Sub

    Private Sub SetFormSize()

        Dim objUserOptions As UserOptions = ActiveWorkspace.Singleton.UserOptions

        ' A smaller stored size (0 before the first close) is raised to MinimumSize, 700 by 400;
        ' Mono does not apply the minimum to a size set before the form is shown.
        Me.Height = Math.Max(objUserOptions.DataWarehousesForm_Height, Me.MinimumSize.Height)
        Me.Width = Math.Max(objUserOptions.DataWarehousesForm_Width, Me.MinimumSize.Width)

    End Sub

    Private Sub SaveFormSize()

        Dim objUserOptions As UserOptions = ActiveWorkspace.Singleton.UserOptions

        ' These are the values SetFormSize reads the next time the form is constructed.
        objUserOptions.DataWarehousesForm_Height = Me.Height
        objUserOptions.DataWarehousesForm_Width = Me.Width

    End Sub


#End Region

End Class
