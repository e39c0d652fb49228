Option Explicit On
Option Strict On

Imports System.Windows.Forms

Imports MelbeTia.Core
Imports MelbeTia.Core.Config
Imports MelbeTia.Core.Data
Imports MelbeTia.Core.Data.MSAccess
Imports MelbeTia.Core.Error
Imports MelbeTia.Core.Data.MSSQL
Imports MelbeTia.Core.Lang
Imports MelbeTia.Core.Strings

Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace

''' <summary>
''' Lists the workspace data files and edits them in place through the workspace collection. Each
''' change sets the workspace get-data mandatory-once flag.
''' </summary>
Public Class FormDataFiles

#Region "Data Declarations"

    ''' <summary>
    ''' The workspace's own collection, not a copy; saves, removals and moves act on it directly.
    ''' </summary>
    Private m_objDataFiles As MelbeTia.Data.Workspace.DataFiles
    Private m_objWorkspaceOptions As WorkspaceOptions
    Private m_objEffectiveOptions As EffectiveOptions
    Private m_objInitialisationOptions As InitialisationOptions
    ''' <summary>
    ''' Set to True only by a successful add or edit; nothing in this class sets it back to False.
    ''' </summary>
    Private m_bolRequireGetData As Boolean
    ''' <summary>
    ''' True while PopulateList rebuilds the list; it suppresses the selection handler.
    ''' </summary>
    Private m_bolLoading As Boolean

#End Region

#Region "Form Events"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim objAppSpace As MelbeTia.Data.Configuration.ActiveAppSpace
        Dim objWorkspace As MelbeTia.Data.Workspace.ActiveWorkspace
        ' The singletons are read once here, and the form works on these objects for its whole
        ' lifetime.
        objAppSpace = MelbeTia.Data.Configuration.ActiveAppSpace.Singleton
        objWorkspace = MelbeTia.Data.Workspace.ActiveWorkspace.Singleton
        m_objInitialisationOptions = objAppSpace.InitialisationOptions
        m_objDataFiles = objWorkspace.DataFiles
        m_objWorkspaceOptions = objWorkspace.WorkspaceOptions
        m_objEffectiveOptions = objWorkspace.EffectiveOptions

        ' Set form size
        SetFormSize()

        ' Set form icon
        SetIcon()

    End Sub

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Order matters: PopulateButtons reads the selection that PopulateList makes, and
        ' ResizeControls reads the cmdHelp visibility that PopulateButtons sets.
        Me.PopulateList(Nothing)
        Me.PopulateButtons()
        Me.ResizeControls()

        ' Immediately show Add dialog if no data files exist
        If Me.lstDataFiles.Items.Count <= 0 Then
            ' This only runs when the list is empty.
            Threading.Thread.Sleep(125)
            'NOTE: This is a hack for FormDataFiles as without a sleep command, the form loads and 
            'UserDialog comes up twice overlapping each other.
            Me.AddNewDatafile()
        End If

    End Sub

    Private Sub Form_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The bridge call runs before the size is saved, each time the form actually closes.
        [Shared].VBABridge.VBABridge_Workspace_EnsureGetData()

        ' Save form size
        SaveFormSize()

    End Sub

#End Region

#Region "Data List Events"

    Private Sub lstDataFiles_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstDataFiles.SelectedIndexChanged
        '============================================================
        'Purpose: Populates buttons as required.
        'Inputs: None.
        'Notes: None.
        '============================================================
        If Not m_bolLoading Then
            ' PopulateList selects items itself, which raises this event. The m_bolLoading guard
            ' skips that work, and every caller runs PopulateButtons once the list is rebuilt.
            Me.PopulateButtons()
        End If

    End Sub

    ''' <summary>
    ''' Each double-click runs the full toggle, including the licence check and confirmation
    ''' prompts.
    ''' </summary>
    Private Sub lstDataFiles_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstDataFiles.DoubleClick
        '============================================================
        'Purpose: Toggles 'GetData State'
        'Inputs: None.
        'Notes: None.
        '============================================================

        If Not Me.UpdateActiveDatafile() Then
            'Do nothing
        End If

    End Sub

#End Region

#Region "Button Events"

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        '============================================================
        'Purpose: Runs the 'add data file' process.
        'Inputs: None.
        'Notes: None.
        '============================================================
        If Not Me.AddNewDatafile() Then
            'Do nothing
        End If

    End Sub

    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        '============================================================
        'Purpose: Runs the 'edit data file' process.
        'Inputs: None.
        'Notes: None.
        '============================================================
        If Not Me.EditSelectedDatafile() Then
            'Do nothing
        End If

    End Sub

    Private Sub cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemove.Click
        '============================================================
        'Purpose: Runs the 'remove data file' process.
        'Inputs: None.
        'Notes: None.
        '============================================================
        If Not Me.RemoveSelectedDatafile() Then
            'Do nothing
        End If

    End Sub

    Private Sub cmdMoveUp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdMoveUp.Click
        '============================================================
        'Purpose: Moves the selected data file up.
        'Inputs: None.
        'Notes: None.
        '============================================================

        If Not Me.MoveDataFileUp() Then
            'Do nothing
        End If

    End Sub

    Private Sub cmdMoveDown_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdMoveDown.Click
        '============================================================
        'Purpose: Moves the selected data file down.
        'Inputs: None.
        'Notes: None.
        '============================================================

        If Not Me.MoveDataFileDown() Then
            'Do nothing
        End If

    End Sub

    ''' <summary>
    ''' Close only hides a form shown as a dialog, without disposing it, so RequireGetData can still
    ''' be read afterwards (Hide alone never ends the dialog under Mono).
    ''' </summary>
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        '============================================================
        'Purpose: Closes this form. 
        'Inputs: None.
        'Notes: None.
        '============================================================
        Me.Close()

    End Sub

    Private Sub cmdHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdHelp.Click
        '============================================================
        'Purpose: Displays help.
        'Inputs: None.
        'Notes: None.
        '============================================================
        Core.WebBrowserWrapper.OpenUrl(Me.m_objInitialisationOptions.ProductHelpWebsite)
    End Sub

#End Region

#Region "Calling Form Access"

    Public ReadOnly Property RequireGetData() As Boolean
        Get
            '============================================================
            'Purpose: Returns a boolean indicating whether or not 
            '           the calling form should run GetData. 
            'Inputs: None.
            'Returns: Boolean.
            'Notes: This property is used in calling forms after 
            '       a FormDataFiles process to determine whether or not
            '       GetData should be run.
            '           For example, immediately after changes are made
            '           in ManageDataFiles, and the user clicks save
            '           on the calling control board, GetData should be run.
            '============================================================

            Return m_bolRequireGetData
        End Get
    End Property

#End Region

#Region "Controls Population"

    Private Sub PopulateButtons()
        '============================================================
        'Purpose: Enables and disables buttons based on the selected
        '         data file.
        'Inputs: None.
        'Notes: None.
        '============================================================
        Dim objDatafile As DataFile
        Dim intIndex As Integer
        Dim bolRecordIsSelected As Boolean
        Dim bolVisible As Boolean

        objDatafile = Me.GetSelectedDataFile

        If lstDataFiles.SelectedIndices.Count > 0 Then
            intIndex = lstDataFiles.SelectedIndices(0)
        Else
            ' With no selection the index is taken as 0, so Move Up is disabled. Move Down can
            ' still be enabled when there are two or more items; MoveDataFileDown then does
            ' nothing because no file is selected.
            intIndex = 0
        End If

        bolRecordIsSelected = (Not objDatafile Is Nothing)
        bolVisible = (m_objInitialisationOptions.ProductHelpWebsite.Length > 0)

        Me.cmdAdd.Enabled = True
        Me.cmdEdit.Enabled = bolRecordIsSelected
        Me.cmdRemove.Enabled = bolRecordIsSelected
        Me.cmdMoveUp.Enabled = (intIndex > 0)
        ' Empty list: 0 < -1 is False. With 3 items and the last one selected: 2 < 2 is False, so
        ' Move Down is disabled.
        Me.cmdMoveDown.Enabled = (intIndex < Me.lstDataFiles.Items.Count - 1)

        Me.cmdHelp.Enabled = bolVisible
        Me.cmdHelp.Visible = bolVisible

    End Sub

    Private Sub ResizeControls()
        '============================================================
        'Purpose: Aligns controls based on current visibility of
        '         buttons.   
        'Inputs: None.
        'Notes: None.
        '============================================================
        If Me.cmdHelp.Visible Then
            ' Close sits to the left of Help with an 8 pixel gap; with the designer values 578 -
            ' 100 - 8 = 470.
            Me.cmdClose.Left = Me.cmdHelp.Left - Me.cmdClose.Width - 8
        Else
            ' With Help hidden, Close takes Help's slot at the right edge.
            Me.cmdClose.Left = Me.cmdHelp.Left
        End If

    End Sub

    Private Sub PopulateList(ByVal objSelectedDataFile As DataFile)
        '============================================================
        'Purpose: Populates the listview with data files. 
        'Inputs: objSelectedDataFile (may be Nothing), to set focus.
        'Notes: None.
        '============================================================
        Dim listitem As ListViewItem
        Dim objListItemToSelect As ListViewItem = Nothing
        Dim strEnabled As String
        Dim STR_displayname As String
        Dim objDatafile As DataFile
        Dim bolLoading As Boolean

        'Record current value of 'loading' flag
        bolLoading = m_bolLoading
        'Set loading flag to prevent lstdatafiles_click event firing
        m_bolLoading = True

        ' Columns are rebuilt on every call so repeated population does not add duplicate headers.
        Me.lstDataFiles.Columns.Clear()
        Me.lstDataFiles.Columns.Add("", 25, HorizontalAlignment.Center)
        Me.lstDataFiles.Columns.Add("Name", 200, HorizontalAlignment.Left)
        Me.lstDataFiles.Columns.Add("Type", 250, HorizontalAlignment.Left)

        Me.lstDataFiles.Items.Clear()

        For Each objDatafile In m_objDataFiles

            ' Any state other than Disabled is shown with an X, so states besides Enabled also
            ' appear switched on.
            If objDatafile.GetDataState.value <> DataFileGetDataStateEnum.Disabled Then
                strEnabled = "X"
            Else
                strEnabled = ""
            End If

            If (objDatafile.Master) Then
                STR_displayname = objDatafile.DataFileName & " (Master)"
            Else
                STR_displayname = objDatafile.DataFileName
            End If

            ' The subitem order must match the three columns added above.
            listitem = New ListViewItem(New String() {strEnabled, STR_displayname, objDatafile.DataFileType.ToString()})
            ' The Tag holds the DataFile itself; GetSelectedDataFile reads it back from here.
            listitem.Tag = objDatafile
            Me.lstDataFiles.Items.Add(listitem)

            'If passed as a parameter, set listview selected item to be equivalent to this one.
            If objDatafile.Equals(objSelectedDataFile) Then
                objListItemToSelect = listitem
            End If

        Next

        If Not objListItemToSelect Is Nothing Then
            objListItemToSelect.Selected = True
            Me.lstDataFiles.FocusedItem = objListItemToSelect
            ' TopItem scrolls the chosen item into view after the list is rebuilt.
            Me.lstDataFiles.TopItem = objListItemToSelect
        Else
            If Me.lstDataFiles.Items.Count > 0 Then
                Me.lstDataFiles.Items(0).Selected = True
                Me.lstDataFiles.Items(0).Focused = True
            End If
        End If

        'Set loading flag to return lstdatafiles_click event
        m_bolLoading = bolLoading

    End Sub

#End Region

#Region "Datafile Add/Edit/Remove"

    Private Function AddNewDatafile() As Boolean
        '============================================================
        'Purpose: Runs the FormAddDataFilesWizard process and adds a
        '           new data file. Also sets a flag indicating the
        '           calling control board should run a further data 
        '           get.
        'Inputs: None.
        'Returns: Boolean indicating success.
        'Notes: None.
        '============================================================
        Dim bolSuccess As Boolean
        Dim objNewDatafile As New DataFile()

        ' The list, the mandatory-once flag and RequireGetData change only when the dialog reports
        ' success.
        bolSuccess = Dialogs.ShowAddDataFile(objNewDatafile)
        If bolSuccess Then
            ' The new entry is selected only if the collection holds an item equal to this
            ' instance.
            Me.PopulateList(objNewDatafile)
            Me.PopulateButtons()

            ' Set the 'first run' flag, used in getdata processes.
            m_objWorkspaceOptions.SetGetDataMandatoryOnce(True)

            ' This property is used in the calling form after the dialog is closed
            ' to determine whether or not the controlling dialog should run a data
            ' get process.
            m_bolRequireGetData = True

        End If

        Return bolSuccess

    End Function

    Private Function EditSelectedDatafile() As Boolean
        '============================================================
        'Purpose: Provides a dialog to allow the user to edit the
        '       selected data file.
        'Inputs: None.
        'Returns: Boolean indicating success.
        'Notes: None.
        '============================================================
        Dim bolSuccess As Boolean
        Dim objDatafile As DataFile

        objDatafile = Me.GetSelectedDataFile()

        If Not objDatafile Is Nothing Then
            bolSuccess = Dialogs.ShowEditDataFile(objDatafile)
            If bolSuccess Then
                Me.PopulateList(objDatafile)
                Me.PopulateButtons()

                ' Set the 'first run' flag, used in getdata processes.
                m_objWorkspaceOptions.SetGetDataMandatoryOnce(True)

                ' This property is used in the calling form after the dialog is closed
                ' to determine whether or not the controlling dialog should run a data
                ' get process.
                m_bolRequireGetData = True

            End If
        Else
            bolSuccess = False
        End If

        Return bolSuccess

    End Function

    Private Function UpdateActiveDatafile() As Boolean
        '============================================================
        'Purpose: Toggles 'GetData State' to 'DataFileState = DataFileState_Enabled'
        '         for the selected data file.
        '         
        'Inputs: None.
        'Returns: Boolean indicating success.
        'Notes: None.
        '============================================================
        Dim objDatafile As DataFile
        Dim bolEnable As Boolean
        Dim bolReturnVal As Boolean
        Dim STR_message As String
        Dim STR_caption As String

        ' Check for advanced edition
        If Not LicensingChecks.CheckAdvancedDataFileManagement(False) Then
            Return False
        End If

        'Read the selected data file
        objDatafile = GetSelectedDataFile()
        If objDatafile Is Nothing Then
            Return False
        End If

        ' A master file can only be switched on here. An enabled master is left as it is and
        ' bolReturnVal stays False, so there is no refresh and no mandatory-once flag.
        If objDatafile.Master Then

            ' The single master data file special case
            If objDatafile.GetDataState.value = DataFileGetDataStateEnum.Disabled Then

                ' If the state is disabled, set the state to enabled
                objDatafile.GetDataState.value = DataFileGetDataStateEnum.Enabled
                ' Every state change in this function also clears LastGetDataDateModified before
                ' saving; new branches should keep that.
                objDatafile.LastGetDataDateModified = Nothing
                m_objDataFiles.SaveDataFile(objDatafile)
                bolReturnVal = True

            End If

        Else

            ' For all other data files

            If Not m_objEffectiveOptions.UseMultipleCompanies Then

                ' If product is controlling one data file only, and given this has been called
                ' from the single click event on the data file from within the form, then
                ' this function should only fire if the data file is disabled and set the state
                ' to enabled if so (ensuring only one data file is enabled at a time). 
                ' If the data file from which this event is fired is enabled, then nothing should happen.

                STR_caption = m_objInitialisationOptions.ProductName
                STR_message = STR_caption & " is currently configured to get data from a single data file only." & Environment.NewLine & Environment.NewLine

                STR_message = STR_message & "Do you want to disable the existing connections and enable this one?"
                If MessageBox.Show(STR_message, _
                                   "Disable Existing Data Files", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    If objDatafile.GetDataState.value = DataFileGetDataStateEnum.Disabled Then
                        objDatafile.GetDataState.value = DataFileGetDataStateEnum.Enabled
                        objDatafile.LastGetDataDateModified = Nothing
                    End If
                    ' The file becomes master and is saved before DisableAllOtherDataFiles, which
                    ' is given this file as the one to keep. The prompt appears even when the file
                    ' is already enabled.
                    objDatafile.Master = True
                    m_objDataFiles.SaveDataFile(objDatafile)
                    ' Disable all other data files
                    m_objDataFiles.DisableAllOtherDataFiles(objDatafile)
                    bolReturnVal = True

                End If

            ElseIf m_objEffectiveOptions.UseMultipleCompanies Then

                ' If product is allowing multiple data files, then this event should
                ' simply toggle the state between enabled and disabled. 
                ' Check that there are not too many data files, if this data file is being enabled.

                If objDatafile.GetDataState.value = DataFileGetDataStateEnum.Disabled Then
                    ' The data file count limit is checked only when enabling; disabling needs no
                    ' check.
                    bolReturnVal = LicensingChecks.CheckDataFilesCount(GenericActionEnum.Manage, False)
                Else
                    bolReturnVal = True
                End If

                If bolReturnVal Then

                    If objDatafile.GetDataState.value = DataFileGetDataStateEnum.Disabled Then
                        bolEnable = True
                    Else
                        bolEnable = False
                    End If

                    If bolEnable Then
                        STR_caption = "Enable Data File?"
                        STR_message = "Are you sure you wish to enable the " & objDatafile.DataFileName & " data file?"
                    Else
                        STR_caption = "Disable Data File?"
                        STR_message = "Are you sure you wish to disable the " & objDatafile.DataFileName & " data file?"
                    End If
                    ' Answering No returns False and leaves the file unchanged.
                    bolReturnVal = (MessageBox.Show(STR_message, STR_caption, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes)
                    If bolReturnVal Then
                        If bolEnable Then
                            objDatafile.GetDataState.value = DataFileGetDataStateEnum.Enabled
                            objDatafile.LastGetDataDateModified = Nothing
                        Else
                            objDatafile.GetDataState.value = DataFileGetDataStateEnum.Disabled
                            objDatafile.LastGetDataDateModified = Nothing
                        End If
                        m_objDataFiles.SaveDataFile(objDatafile)
                    End If

                Else

                    objDatafile.GetDataState.value = DataFileGetDataStateEnum.Disabled
                    objDatafile.LastGetDataDateModified = Nothing
                    m_objDataFiles.SaveDataFile(objDatafile)
                    bolReturnVal = True

                End If

            End If

        End If

        If bolReturnVal Then
            PopulateList(objDatafile)
            PopulateButtons()
            ' Set the first run flag
            m_objWorkspaceOptions.SetGetDataMandatoryOnce(True)
        End If

        Return bolReturnVal

    End Function

    Private Function RemoveSelectedDatafile() As Boolean
        '============================================================
        'Purpose: Removes the selected data file.
        'Inputs: None.
        'Returns: Boolean indicating success.
        'Notes: None.
        '============================================================
        Dim bolReturnVal As Boolean
        Dim objDatafile As DataFile
        Dim enumAction As RevokeXeroDataFileEnum

        'Read the selected data file
        objDatafile = GetSelectedDataFile()

        'Validate
        bolReturnVal = True

        bolReturnVal = Me.ValidateRemoveSelectedDataFile(objDatafile)

        If bolReturnVal Then
            ' enumAction is only set when removal was confirmed, and it is only read under the
            ' same condition.
            enumAction = Me.ValidateRevokeXeroDataFile(objDatafile)
            ' Cancel at the revoke prompt stops before anything is removed.
            bolReturnVal = enumAction <> RevokeXeroDataFileEnum.Cancel
        End If

        If bolReturnVal Then
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' Access is revoked while the file is still in the collection. After that the file is
            ' removed, its cached data cleared and the bridge told by name; the name is still
            ' readable because objDatafile stays in scope.
            If enumAction = RevokeXeroDataFileEnum.RevokeAccess Then
                Dim objActions As New DataFileConnection()
                objActions.RevokeXeroAccess(objDatafile)
            End If

            m_objDataFiles.RemoveDataFile(objDatafile)
            GetDataProcess.RemoveCachedData(objDatafile)
            [Shared].VBABridge.VBABridge_ManageDataFiles_RemoveDataFile(objDatafile.DataFileName)
            ' Ensure get data runs next time
            m_objWorkspaceOptions.SetGetDataMandatoryOnce(True)
            ' Check if archive is set to disabled for all data files on removing last archive file
            CheckDisableAccountHierarchiesOnRemoveDataFiles()

            'Update
            PopulateList(objDatafile)
            PopulateButtons()

            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If

        Return bolReturnVal

    End Function

    Private Function MoveDataFileUp() As Boolean
        '============================================================
        'Purpose: Moves the selected data file up the list.
        'Inputs: None.
        'Returns: Boolean indicating success.
        'Notes: None.
        '============================================================
        Dim objDatafile As DataFile
        Dim bolReturnVal As Boolean

        objDatafile = Me.GetSelectedDataFile()
        If Not objDatafile Is Nothing Then
            ' The list is rebuilt only when the collection reports a move, so the selection stays
            ' on the moved file.
            bolReturnVal = m_objDataFiles.MoveDataFileUp(objDatafile)
            If bolReturnVal Then
                PopulateList(objDatafile)
                PopulateButtons()

            End If
        End If

        Return bolReturnVal

    End Function

    Private Function MoveDataFileDown() As Boolean
        '============================================================
        'Purpose: Moves the selected data file down the list.
        'Inputs: None.
        'Returns: Boolean indicating success.
        'Notes: None.
        '============================================================
        Dim objDatafile As DataFile
        Dim bolReturnVal As Boolean

        objDatafile = Me.GetSelectedDataFile()
        If Not objDatafile Is Nothing Then
            bolReturnVal = m_objDataFiles.MoveDataFileDown(objDatafile)
            If bolReturnVal Then
                PopulateList(objDatafile)
                PopulateButtons()

            End If
        End If

        Return bolReturnVal

    End Function

#End Region

#Region "Datafile Prompts"

    ''' <summary>
    ''' Callers must handle Nothing. UpdateActiveDatafile checks for it before reading Master.
    ''' </summary>
    Private Function GetSelectedDataFile() As DataFile
        '============================================================
        'Purpose: Gets a datafile corresponding to that currently
        '       selected in the listview. This returns the actual
        '       datafile object, not a copy.
        'Inputs: None
        'Returns: DataFile object
        'Notes: If no datafile is selected, returns Nothing.
        '============================================================
        Dim objReturnVal As DataFile

        ' A Tag that is not a DataFile makes CType throw. That is caught and returned as Nothing,
        ' so callers only ever have to handle Nothing.
        Try
            If Me.lstDataFiles.SelectedItems.Count > 0 Then
                objReturnVal = CType(Me.lstDataFiles.SelectedItems(0).Tag, DataFile)
            Else
                objReturnVal = Nothing

            End If
        Catch ex As Exception
            objReturnVal = Nothing

        End Try

        Return objReturnVal

    End Function

    ''' <summary>
    ''' Forwards to the bridge. It is called after every removal, not only the last one.
    ''' </summary>
    Public Sub CheckDisableAccountHierarchiesOnRemoveDataFiles()
        '============================================================
        'Purpose: Disable account hierarchies when last data file be removed.
        'Inputs: None
        'Returns: None
        '============================================================
        [Shared].VBABridge.VBABridge_ManageDataFiles_CheckDisableAccountHierarchiesOnRemoveDataFiles()
    End Sub

    Private Function ValidateRemoveSelectedDataFile(ByVal objDataFile As DataFile) As Boolean
        '============================================================
        'Purpose: Validates prompts to the user when removing a data file
        '       connection.
        '       PLEASE NOTE. Removing a datafile can also result in deletion of 
        '       budget data, etc.
        'Inputs: DataFile.
        'Returns: Boolean indicating whether or not the user wishes to
        '       proceed with the removal of the data file.
        'Notes: None.
        '============================================================
        Dim bolResult As Boolean
        Dim STR_message As String
        Dim INT_height As Integer

        If objDataFile Is Nothing Then
            Return False
        End If

        ' An exact string comparison. Only this product name gets the message about deleting
        ' budget data and hierarchies.
        If m_objInitialisationOptions.ProductName = "BudgetLink" Then

            If objDataFile.ArchiveHistoricalDataMethod.IsArchivingHistory Then
                STR_message = "WARNING!!!" & _
                                Environment.NewLine & Environment.NewLine & _
                                "Removing a data file connection will also DELETE this company's budget data, account hierarchies and other settings. " & _
                                Environment.NewLine & Environment.NewLine & _
                                "As this data file was being archived, you will also lose the archived data." & _
                                Environment.NewLine & Environment.NewLine & _
                                "If you simply want to update the data file's location, you will need to edit the data file connection instead." & _
                                Environment.NewLine & Environment.NewLine & _
                                "Are you sure you want to remove the selected data file connection?"
                ' The dialog height follows the message length: 300, 275, 225 and 175 for the four
                ' messages.
                INT_height = 300
            Else
                STR_message = "WARNING!!!" & _
                                Environment.NewLine & Environment.NewLine & _
                                "Removing a data file connection will also DELETE this company's budget data, account hierarchies and other settings. " & _
                                Environment.NewLine & Environment.NewLine & _
                                "If you simply want to update the data file's location, you will need to edit the data file connection instead." & _
                                Environment.NewLine & Environment.NewLine & _
                                "Are you sure you want to remove the selected data file connection?"
                INT_height = 275
            End If

        Else

            If objDataFile.ArchiveHistoricalDataMethod.IsArchivingHistory Then
                STR_message = "WARNING!!!" & _
                            Environment.NewLine & Environment.NewLine & _
                            "Removing a data file connection will also remove the archived data." & _
                            Environment.NewLine & Environment.NewLine & _
                            "Are you sure you want to remove the selected data file connection?"
                INT_height = 225
            Else
                STR_message = "Are you sure you want to remove the selected data file connection?"
                INT_height = 175
            End If

        End If

        Dim dialog As New Core.Dialogs.CustomDialog()
        dialog.Button1 = "Remove"
        dialog.Button2 = "Cancel"
        dialog.Title = "Remove Data File"
        dialog.DialogText = STR_message
        dialog.DialogHeight = INT_height
        dialog.DialogWidth = 550
        dialog.DefaultDialogResult = Core.Dialogs.CustomDialogResultEnum.Button2
        dialog.ShowErrorImage = True

        ' Only an explicit Button1 counts as consent. Any other result, including the Button2
        ' default, keeps the file.
        bolResult = (dialog.Show() = Core.Dialogs.CustomDialogResultEnum.Button1)

        Return bolResult

    End Function

    Private Function ValidateRevokeXeroDataFile(ByVal objDataFile As DataFile) As RevokeXeroDataFileEnum
        '============================================================
        'Purpose: Returns an enum.
        'Inputs: DataFile.
        'Returns: enum.
        'Notes: None.
        '============================================================
        Dim enumResult As RevokeXeroDataFileEnum
        Dim STR_product As String
        Dim STR_message As String
        Dim INT_height As Integer

        ' Without a file, or with any file other than a direct Xero connection, there is no
        ' prompt. RemoveDataFile lets the removal go ahead.
        If objDataFile Is Nothing Then
            Return RevokeXeroDataFileEnum.RemoveDataFile
        End If

        If Not (objDataFile.DataFileType.DataFileTypeEnum = DataFileTypeEnum.Xero _
        AndAlso objDataFile.XeroConnectionType.Value = XeroConnectionTypeEnum.Xero) Then
            Return RevokeXeroDataFileEnum.RemoveDataFile
        End If

        STR_product = Me.m_objInitialisationOptions.ProductName

        STR_message = "Do you also want to permanently revoke " & STR_product & " access to the '" & objDataFile.DataFileName & "' Xero data file?" & Environment.NewLine & Environment.NewLine & _
                        "Choose 'Revoke Access' to completely revoke access." & Environment.NewLine & Environment.NewLine & _
                        "Choose 'Remove but do not revoke' if you have multiple workspaces or installations of " & STR_product & " and only want to remove the data file for this current installation or workspace without revoking access completely."

        INT_height = 250

        Dim dialog As New Core.Dialogs.CustomDialog()
        dialog.Button1 = "Revoke Access"
        dialog.Button2 = "Remove but do not revoke"
        dialog.Button3 = "Cancel"
        dialog.Title = "Revoke Xero Access?"
        dialog.DialogText = STR_message
        dialog.DialogHeight = INT_height
        dialog.DialogWidth = 550
        dialog.ButtonWidth1 = 100
        dialog.ButtonWidth2 = 150
        ' The default choice removes the file but keeps Xero access.
        dialog.DefaultDialogResult = Core.Dialogs.CustomDialogResultEnum.Button2
        dialog.ShowErrorImage = True

        dialog.Show()

        Select Case dialog.DialogResult
            Case Core.Dialogs.CustomDialogResultEnum.Button1
                enumResult = RevokeXeroDataFileEnum.RevokeAccess

            Case Core.Dialogs.CustomDialogResultEnum.Button2
                enumResult = RevokeXeroDataFileEnum.RemoveDataFile

            ' Button3 and any other outcome, such as closing the dialog, count as Cancel.
            Case Else
                enumResult = RevokeXeroDataFileEnum.Cancel

        End Select

        Return enumResult

    End Function

    ''' <summary>
    ''' Private to this form; values are only compared within this class.
    ''' </summary>
    Private Enum RevokeXeroDataFileEnum As Integer

        RevokeAccess = 0

        RemoveDataFile = 1

        Cancel = 2

    End Enum

#End Region

#Region "Form Locks"

    Private Sub SetIcon()
        Me.Icon = Core.Resources.ResourcesHandler.GetApplicationIcon
    End Sub

    Private Sub SetFormSize()
        '============================================================
        'Purpose: Gets form size from userdata.
        'Inputs: None.
        'Notes: Uses UserDataManageDataFilesFormHeight and
        '           UserDataManageDataFilesFormWidth user options.
        '============================================================

        Dim objUserDefaults As UserOptions

        ' Called from the constructor, so the stored size is applied before the form is first
        ' shown. A Height or Width smaller than the designer MinimumSize of 700 x 400 is raised to
        ' that minimum here, as Windows Forms does (Mono does not).
        objUserDefaults = ActiveWorkspace.Singleton.UserOptions

        'Set form size
        Me.Height = Math.Max(objUserDefaults.DataFilesForm_Height, Me.MinimumSize.Height)
        Me.Width = Math.Max(objUserDefaults.DataFilesForm_Width, Me.MinimumSize.Width)

    End Sub

    Private Sub SaveFormSize()
        '============================================================
        'Purpose: Save the form size to userdata.
        'Inputs: None.
        'Returns: None.
        'Notes: Uses UserDataManageDataFilesFormHeight and 
        '           UserDataManageDataFilesFormWidth user options.
        '============================================================

        Dim objUserDefaults As UserOptions

        ' Saved from FormClosing, so a form that is only hidden does not store its size.
        objUserDefaults = ActiveWorkspace.Singleton.UserOptions

        'Save form size
        objUserDefaults.DataFilesForm_Height = Me.Height
        objUserDefaults.DataFilesForm_Width = Me.Width

    End Sub

#End Region

End Class
