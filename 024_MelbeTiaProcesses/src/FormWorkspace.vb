' Edits one workspace, new or existing: its name, description, folder and auto-upload option, and
' then saves it into the shared Workspaces collection. Form_Load fills the controls while
' m_bolLoading is set, so the change handlers do not mark the form dirty or move the path.
' Renaming an existing workspace, or browsing to a folder, can record a folder action in
' m_intMoveWorkspaceMethod. cmdOK_Click reads that action after validating and saving. It then
' moves the workspace data, installs fresh data warehouses, or just relinks. The caller sets
' Workspaces and Workspace before showing the form and reads DialogResult after it closes.
Imports System.Windows.Forms
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Core.Resources

Public Class FormWorkspace

#Region "Member Enumerations"

    ''' <summary>
    ''' Folder action that cmdOK_Click runs after a successful save. UpdatePathOnLeave and
    ''' BrowsePath set it from the user's answers to their prompts, and cmdOK_Click can also set
    ''' Create for a new workspace.
    ''' </summary>
    Private Enum MoveWorkspaceMethodEnum
        None = 0
        Create = 1
        Move = 2
        Link = 3
    End Enum

#End Region

#Region "Member Variables"

    ''' <summary>
    ''' Collection that cmdOK_Click saves into, adds new workspaces to and renames entries in.
    ''' ValidateNameTaken checks names against it.
    ''' </summary>
    Private m_objWorkspaces As Workspaces
    ''' <summary>
    ''' Workspace being edited. Its stored WorkspacePath and WorkspaceID stay unchanged until OK, so
    ''' the checks for a new workspace with no path give the same answer for as long as the dialog
    ''' is open.
    ''' </summary>
    Private m_objWorkspace As Workspace
    Private m_intDialogResult As DialogResultEnum
    ''' <summary>
    ''' True while controls are filled in code, so their change handlers neither mark the form dirty
    ''' nor recompute the path.
    ''' </summary>
    Private m_bolLoading As Boolean
    Private m_bolClosing As Boolean
    ''' <summary>
    ''' Decides whether a successful OK reports OK or Cancel to the caller.
    ''' </summary>
    Private m_bolDirty As Boolean
    ''' <summary>
    ''' Set once a folder has been browsed to or accepted from a rename prompt. After that, the
    ''' folder is no longer derived from the name, and ValidatePathExists skips its check.
    ''' </summary>
    Private m_bolBrowsedPath As Boolean
    Private m_intMoveWorkspaceMethod As MoveWorkspaceMethodEnum
    Private m_strHelpWebsite As String

#End Region

#Region "Constructors / Destructors"

    Public Sub New()

        InitializeComponent()
        SetIcon()

    End Sub

#End Region

#Region "Public Property Procedures"

    Public Property Workspaces() As Workspaces
        Get
            Return m_objWorkspaces
        End Get
        Set(ByVal objWorkspaces As Workspaces)
            m_objWorkspaces = objWorkspaces
        End Set
    End Property

    Public Property Workspace() As Workspace
        Get
            Return m_objWorkspace
        End Get
        Set(ByVal objWorkspace As Workspace)
            m_objWorkspace = objWorkspace
        End Set
    End Property

    ''' <summary>
    ''' Read by the caller after the form closes, in place of the value ShowDialog returns. It is OK
    ''' only when a save succeeded and something changed.
    ''' </summary>
    Public ReadOnly Property DialogResult() As DialogResultEnum
        Get
            Return m_intDialogResult
        End Get
    End Property

#End Region

#Region "Private Event Procedures"

    Private Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        m_bolLoading = True

        m_intMoveWorkspaceMethod = MoveWorkspaceMethodEnum.None

        ' An empty help address hides and disables the Help button, so cmdHelp_Click never runs
        ' with an empty base address.
        m_strHelpWebsite = ActiveAppSpace.Singleton.InitialisationOptions.ProductHelpWebsite
        cmdHelp.Visible = (m_strHelpWebsite.Length > 0)
        cmdHelp.Enabled = cmdHelp.Visible

        ' Populate the form
        PopulateName(m_objWorkspace.WorkspaceName)
        PopulateDescription(m_objWorkspace.WorkspaceDescription)
        PopulatePath(m_objWorkspace.WorkspacePath, m_objWorkspace.WorkspaceUNCPath)
        ' For a new workspace without a stored path, this fills in a default folder built from its
        ' name. It also sets m_bolDirty, which the reset below clears again, so simply opening the
        ' form never counts as a change.
        UpdatePathOnChange()
        PopulateOptions()

        ' Set the form size
        SetFormSize()

        m_bolDirty = False
        m_bolLoading = False

    End Sub

    Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtName.TextChanged

        If (m_bolLoading = False) Then
            ' For a new workspace, each keystroke in the name rebuilds the default folder until
            ' the user browses to a folder.
            UpdatePathOnChange()
            m_bolDirty = True
        End If

    End Sub

    Private Sub txtName_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtName.LostFocus

        If (m_bolLoading = False) Then
            ' Only leaving the name field, not each keystroke, can ask about moving an existing
            ' workspace's folder.
            UpdatePathOnLeave()
        End If

    End Sub

    Private Sub txtDescription_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtDescription.TextChanged

        If m_bolLoading = False Then
            m_bolDirty = True
        End If

    End Sub

    Private Sub txtPath_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtPath.TextChanged

        If m_bolLoading = False Then
            m_bolDirty = True
        End If

    End Sub

    Private Sub cmdBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBrowse.Click

        BrowsePath()

    End Sub

    Private Sub cmdHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdHelp.Click

        ' The fixed topic suffix is appended directly to the configured help address.
        MelbeTia.Core.WebBrowserWrapper.OpenUrl(m_strHelpWebsite & "HelpID:Workspace002")
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click

        ' The size is stored on both Cancel and OK, so the next SetFormSize restores it.
        SaveFormSize()

        m_intDialogResult = DialogResultEnum.Cancel
        m_bolClosing = True
        ' Closing a form shown with ShowDialog leaves it undisposed, so its properties can still be
        ' read afterwards; a hidden one leaves its owner disabled under Mono.
        Me.Close()

    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click

        ' Validate
        If ValidateNameBlank() AndAlso ValidateNameTooLong() AndAlso ValidateNameTaken() AndAlso ValidatePathBlank() AndAlso ValidatePathExists() Then

            Dim strOriginalName As String = m_objWorkspace.WorkspaceName
            Dim strNewName As String = txtName.Text.Trim()
            Dim strOriginalWorkspaceFolder As String
            Dim strNewWorkspaceFolder As String
            ' The Text of txtPath holds the local path and its Tag holds the UNC form; both are
            ' written back to the workspace below.
            Dim strNewCurrentFolder As String = txtPath.Text
            Dim strNewCurrentUNCFolder As String = DirectCast(txtPath.Tag, String)
            Dim bolSaved As Boolean

            strOriginalWorkspaceFolder = WorkspaceFileSystem.GetWorkspaceFolder(m_objWorkspace)

            ' A chosen folder action always uses the typed path. Otherwise the local path is used
            ' if it exists, then the UNC path, and then "" if neither exists. For example, with no
            ' action, a missing local path and an existing UNC share, the share is the folder that
            ' is checked for existing files.
            If m_intMoveWorkspaceMethod <> MoveWorkspaceMethodEnum.None Then
                strNewWorkspaceFolder = strNewCurrentFolder
            ElseIf MelbeTia.Core.FileSystemWrapper.FolderExists(strNewCurrentFolder) Then
                strNewWorkspaceFolder = strNewCurrentFolder
            ElseIf MelbeTia.Core.FileSystemWrapper.FolderExists(strNewCurrentUNCFolder) Then
                strNewWorkspaceFolder = strNewCurrentUNCFolder
            Else
                strNewWorkspaceFolder = ""
            End If

            ' strNewWorkspaceFolder is already fixed before this call.
            WorkspaceProcessor.ParseWorkspaceFolder(strNewCurrentFolder, strNewCurrentUNCFolder)

            ' Update the workspace
            m_objWorkspace.WorkspaceName = txtName.Text.Trim()
            m_objWorkspace.WorkspaceDescription = txtDescription.Text
            m_objWorkspace.WorkspacePath = strNewCurrentFolder
            m_objWorkspace.WorkspaceUNCPath = strNewCurrentUNCFolder
            m_objWorkspace.AutoUploadEnabled = chkAutoUploadEnabled.Checked

            ' A WorkspaceID of zero or less marks a workspace that has not yet been saved.
            If m_objWorkspace.WorkspaceID <= 0 Then

                ' Save the workspace
                bolSaved = m_objWorkspaces.Save(m_objWorkspace)
                ' It is added to the collection only after the save succeeds, so a failed save
                ' leaves the collection unchanged.
                If bolSaved = True Then m_objWorkspaces.Add(m_objWorkspace)

                ' A new workspace with no folder action chosen gets its data created only when no
                ' workspace files are found in strNewWorkspaceFolder. If files are found, they are
                ' used as they are.
                If bolSaved = True AndAlso m_intMoveWorkspaceMethod = MoveWorkspaceMethodEnum.None Then
                    If WorkspaceProcessor.WorkspaceFilesExists(strNewWorkspaceFolder) = False Then
                        m_intMoveWorkspaceMethod = MoveWorkspaceMethodEnum.Create
                    End If
                End If

                ' Saving a new workspace always counts as a change, so the caller receives OK even
                ' if no field was edited.
                If bolSaved = True Then
                    m_bolDirty = True
                End If

            Else

                ' Save the workspace
                bolSaved = m_objWorkspaces.Save(m_objWorkspace)
                ' Renaming in the collection uses the original name as its key, captured before
                ' the workspace's name was overwritten. A change of case alone also triggers it,
                ' because <> compares case-sensitively.
                If (bolSaved = True) And (strOriginalName <> strNewName) Then
                    m_objWorkspaces.Rename(strOriginalName, strNewName)
                End If

            End If

            If bolSaved = True Then
                ' strOriginalWorkspaceFolder was read before the workspace's path was updated, so
                ' Move gets both the old and the new location.
                Select Case m_intMoveWorkspaceMethod

                    Case MoveWorkspaceMethodEnum.Move

                        ' Move the workspace data warehouses
                        WorkspaceProcessor.MoveWorkspace(strOriginalWorkspaceFolder, strNewWorkspaceFolder)

                    Case MoveWorkspaceMethodEnum.Create

                        ' Install Workspace Data Warehouses
                        WorkspaceProcessor.InstallDataWarehouses(m_objWorkspace, True, Nothing, False)

                    Case MoveWorkspaceMethodEnum.Link
                        ' Nothing to do

                End Select
            End If

            If bolSaved = False Then

                ' The form stays open after a failed save, so the user can correct the entries and
                ' try again.
                MessageBox.Show("Errors occurred saving workspace.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Else

                ' Set the dialog result
                SaveFormSize()
                ' For an existing workspace, if nothing was edited the caller gets Cancel even
                ' though Save was called.
                If (m_bolDirty = True) Then
                    m_intDialogResult = DialogResultEnum.OK
                Else
                    m_intDialogResult = DialogResultEnum.Cancel
                End If
                m_bolClosing = True
                Me.Close()

            End If

        End If

    End Sub

#End Region

#Region "Private Methods"

    Private Sub PopulateName(ByVal strName As String)

        On Error Resume Next

        ' The previous flag is saved and restored rather than cleared, so a call made during
        ' Form_Load leaves loading in force.
        Dim bolLoading As Boolean = m_bolLoading
        m_bolLoading = True

        txtName.Text = strName
        ' The Tag keeps the name as loaded. UpdatePathOnLeave compares the edited name against it
        ' to detect a rename.
        txtName.Tag = strName

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateDescription(ByVal strDescription As String)

        On Error Resume Next

        Dim bolLoading As Boolean = m_bolLoading
        m_bolLoading = True

        txtDescription.Text = strDescription

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulatePath(ByVal strPath As String, ByVal strUNCPath As String)

        On Error Resume Next

        Dim bolLoading As Boolean = m_bolLoading
        m_bolLoading = True

        ' Relative stored paths are resolved against the workspaces folder, so the field always
        ' shows an absolute path. The local and UNC paths are resolved separately.
        If MelbeTia.Core.FileSystemWrapper.IsRelativePath(strPath) Then
            strPath = MelbeTia.Core.FileSystemWrapper.CreateAbsolutePath(strPath, WorkspaceFileSystem.GetWorkspacesFolder())
        End If

        If MelbeTia.Core.FileSystemWrapper.IsRelativePath(strUNCPath) Then
            strUNCPath = MelbeTia.Core.FileSystemWrapper.CreateAbsolutePath(strUNCPath, WorkspaceFileSystem.GetWorkspacesFolder())
        End If

        txtPath.Text = strPath
        txtPath.Tag = strUNCPath

        cmdBrowse.Enabled = True

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateOptions()

        ' Populate options
        chkAutoUploadEnabled.Checked = m_objWorkspace.AutoUploadEnabled

    End Sub

    ''' <summary>
    ''' Update the path when the name is updated
    ''' </summary>
    ''' <remarks>Overwrite any non-existent path, since it's probably going to be as default based on old name</remarks>
    Private Sub UpdatePathOnChange()

        Dim strNewFolder As String
        Dim strNewUNCFolder As String

        On Error Resume Next

        ' Only a new workspace that has no stored path and no browsed folder gets a folder derived
        ' from its name.
        If (m_objWorkspace.WorkspaceID <= 0) And (m_objWorkspace.WorkspacePath.Length = 0) And (m_bolBrowsedPath = False) Then

            strNewFolder = MelbeTia.Core.FileSystemWrapper.SafeFolder(WorkspaceFileSystem.GetWorkspacesFolder())
            ' The name is joined straight onto the workspaces folder. For example, a name of "
            ' Sales " gives the workspaces folder followed by Sales, because the name is trimmed
            ' first.
            strNewFolder = MelbeTia.Core.FileSystemWrapper.SafeFolder(strNewFolder & txtName.Text.Trim())
            txtPath.Text = strNewFolder
            strNewUNCFolder = MelbeTia.Core.FileSystemWrapper.GetUNCPath(strNewFolder)
            txtPath.Tag = strNewUNCFolder

            m_bolDirty = True

        End If

    End Sub

    ''' <summary>
    ''' Update the path when the name is defocused
    ''' </summary>
    ''' <remarks>Offer to move the workspace if the folder is changed</remarks>
    Private Sub UpdatePathOnLeave()

        Dim objResult As System.Windows.Forms.DialogResult
        Dim strNewCurrentFolder As String
        Dim strNewNameFolder As String
        Dim bolOriginalFolderExists As Boolean
        Dim bolNewFolderExists As Boolean

        On Error GoTo OnError

        If m_objWorkspace.WorkspaceID > 0 Then

            ' The comparison ignores case, so changing only the capitalisation of the name never
            ' offers a move.
            If String.Compare(txtName.Text, txtName.Tag.ToString(), True) <> 0 Then

                ' The current folder is the local path if it exists, otherwise the UNC path,
                ' otherwise "". SafeFolder is then applied to it for the comparison below.
                strNewCurrentFolder = txtPath.Text

                If Not MelbeTia.Core.FileSystemWrapper.FolderExists(strNewCurrentFolder) Then
                    strNewCurrentFolder = DirectCast(txtPath.Tag, String)
                End If

                If Not MelbeTia.Core.FileSystemWrapper.FolderExists(strNewCurrentFolder) Then
                    strNewCurrentFolder = ""
                End If

                ' The proposed folder keeps the current parent and takes the typed name, which is
                ' not trimmed here. If it already matches the current folder, ignoring case,
                ' nothing is asked.
                strNewNameFolder = MelbeTia.Core.FileSystemWrapper.SafeFolder(MelbeTia.Core.FileSystemWrapper.GetParentFolder(txtPath.Text) & txtName.Text)
                strNewCurrentFolder = MelbeTia.Core.FileSystemWrapper.SafeFolder(strNewCurrentFolder)

                If (String.Compare(strNewNameFolder, strNewCurrentFolder, True) <> 0) Then

                    objResult = MessageBox.Show("Do you want to move the workspace to match the new workspace name?", "Move Workspace?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

                    If (objResult = System.Windows.Forms.DialogResult.Yes) Then

                        ' Existing files in the target lead to an offer to relink. Otherwise,
                        ' files found only in the current folder lead to a Move. If neither folder
                        ' has files, the user is offered Create.
                        bolOriginalFolderExists = WorkspaceProcessor.WorkspaceFilesExists(strNewCurrentFolder)
                        bolNewFolderExists = WorkspaceProcessor.WorkspaceFilesExists(strNewNameFolder)

                        If bolNewFolderExists Then
                            objResult = MessageBox.Show("A workspace already exists in the chosen folder." & Environment.NewLine & Environment.NewLine & "Do you want to relink to that workspace instead?", "Relink Workspace?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                            If objResult = System.Windows.Forms.DialogResult.Yes Then
                                m_intMoveWorkspaceMethod = MoveWorkspaceMethodEnum.Link
                            Else
                                strNewNameFolder = ""
                            End If
                        ElseIf (bolOriginalFolderExists = True) And (bolNewFolderExists = False) Then
                            m_intMoveWorkspaceMethod = MoveWorkspaceMethodEnum.Move
                        Else
                            objResult = MessageBox.Show("The original workspace doesn't exist or cannot be found." & Environment.NewLine & Environment.NewLine & "Do you want to create a new workspace instead?", "Create Workspace?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                            If objResult = System.Windows.Forms.DialogResult.Yes Then
                                m_intMoveWorkspaceMethod = MoveWorkspaceMethodEnum.Create
                            Else
                                strNewNameFolder = ""
                            End If
                        End If

                    Else
                        strNewNameFolder = ""
                    End If

                Else
                    strNewNameFolder = ""
                End If

            Else
                strNewNameFolder = ""
            End If

        Else
            strNewNameFolder = ""
        End If

OnExit:

        ' Any "No" answer, an unchanged folder or an error leaves this empty, so the path fields
        ' keep their values.
        If strNewNameFolder.Length > 0 Then
            txtPath.Text = strNewNameFolder
            txtPath.Tag = MelbeTia.Core.FileSystemWrapper.GetUNCPath(strNewNameFolder)
            ' Accepting the proposed folder counts as choosing a path, which stops
            ' UpdatePathOnChange from overwriting it.
            m_bolBrowsedPath = True
            lblBrowseInstruction.Visible = True
            m_bolDirty = True
        End If

        Exit Sub

OnError:

        ' Clearing the folder before resuming at OnExit means a failure never applies a
        ' half-chosen path.
        strNewNameFolder = ""
        MessageBox.Show("Errors occurred selecting folder.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Resume OnExit

    End Sub

    Private Sub BrowsePath()

        'Offer to move the workspace if the folder is changed

        Dim objFolderBrowseDialog As FolderBrowserDialog
        Dim objResult As System.Windows.Forms.DialogResult
        Dim strNewFolder As String
        Dim strNewCurrentFolder As String

        On Error GoTo OnError

        ' The dialog opens at the current folder, found the same way as in UpdatePathOnLeave: the
        ' local path, then the UNC path, then "".
        strNewCurrentFolder = txtPath.Text

        If Not MelbeTia.Core.FileSystemWrapper.FolderExists(strNewCurrentFolder) Then
            strNewCurrentFolder = DirectCast(txtPath.Tag, String)
        End If

        If Not MelbeTia.Core.FileSystemWrapper.FolderExists(strNewCurrentFolder) Then
            strNewCurrentFolder = ""
        End If


        objFolderBrowseDialog = New FolderBrowserDialog()
        objFolderBrowseDialog.Description = "Select the folder containing the workspace"
        objFolderBrowseDialog.ShowNewFolderButton = True
        objFolderBrowseDialog.SelectedPath = strNewCurrentFolder

        If objFolderBrowseDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            strNewFolder = objFolderBrowseDialog.SelectedPath

            Dim bolOriginalFolderExists As Boolean = WorkspaceProcessor.WorkspaceFilesExists(strNewCurrentFolder)
            Dim bolNewFolderExists As Boolean = WorkspaceProcessor.WorkspaceFilesExists(strNewFolder)

            ' The outcomes match UpdatePathOnLeave, except that a new workspace gets no Create
            ' prompt. For a new workspace, a folder with no workspace files in either place is
            ' accepted and the recorded method is left as it was.
            If bolNewFolderExists Then

                objResult = MessageBox.Show("A workspace already exists in the chosen folder." & Environment.NewLine & Environment.NewLine & "Do you want to relink to that workspace instead?", "Relink Workspace?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

                If (objResult = System.Windows.Forms.DialogResult.Yes) Then
                    m_intMoveWorkspaceMethod = MoveWorkspaceMethodEnum.Link
                Else
                    strNewFolder = ""
                End If

            ElseIf (bolOriginalFolderExists = True) And (bolNewFolderExists = False) Then
                m_intMoveWorkspaceMethod = MoveWorkspaceMethodEnum.Move

            ElseIf m_objWorkspace.WorkspaceID > 0 Then

                objResult = MessageBox.Show("The original workspace doesn't exist or cannot be found." & Environment.NewLine & Environment.NewLine & "Do you want to create a new workspace instead?", "Create Workspace?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

                If objResult = System.Windows.Forms.DialogResult.Yes Then
                    m_intMoveWorkspaceMethod = MoveWorkspaceMethodEnum.Create
                Else
                    strNewFolder = ""
                End If
            End If

        Else
            strNewFolder = ""
        End If

OnExit:

        ' m_bolDirty is not set here. Changing txtPath.Text raises txtPath_TextChanged, which
        ' marks the form dirty after loading has finished.
        If strNewFolder.Length > 0 Then
            txtPath.Text = strNewFolder
            txtPath.Tag = MelbeTia.Core.FileSystemWrapper.GetUNCPath(strNewFolder)
            m_bolBrowsedPath = True
            lblBrowseInstruction.Visible = True
        End If

        Exit Sub

OnError:

        strNewFolder = ""
        MessageBox.Show("Errors occurred selecting folder.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Resume OnExit

    End Sub

    Private Function ValidateNameBlank() As Boolean

        Dim bolSuccess As Boolean

        bolSuccess = txtName.Text.Trim().Length <> 0
        If bolSuccess = False Then

            MessageBox.Show("The name cannot be blank.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtName.Focus()

        End If

        ' Return the result
        Return bolSuccess

    End Function

    Private Function ValidateNameTooLong() As Boolean

        Dim bolSuccess As Boolean

        ' The limit is 50 characters after trimming, so a 51-character name fails even if it was
        ' typed with spaces around it.
        bolSuccess = (txtName.Text.Trim().Length <= 50)
        If bolSuccess = False Then

            MessageBox.Show("The name is too long.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtName.Focus()

        End If

        ' Return the result
        Return bolSuccess

    End Function

    Private Function ValidateNameTaken() As Boolean

        Dim strName As String
        Dim bolSuccess As Boolean

        strName = txtName.Text.Trim()

        ' A new workspace fails if the collection already has its name. An existing workspace
        ' fails only if its name was changed to one that the collection already has, so keeping
        ' the current name passes.
        If (m_objWorkspace.WorkspaceID <= 0) Then
            If m_objWorkspaces.Exists(strName) Then
                bolSuccess = False
            Else
                bolSuccess = True
            End If
        Else
            If ((m_objWorkspace.WorkspaceName <> strName) And (m_objWorkspaces.Exists(strName) = True)) Then
                bolSuccess = False
            Else
                bolSuccess = True
            End If
        End If

        If bolSuccess = False Then
            MessageBox.Show("The name is already taken.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtName.Focus()
        End If

        Return bolSuccess

    End Function

    Private Function ValidatePathBlank() As Boolean

        Dim bolSuccess As Boolean

        bolSuccess = (txtPath.Text.Trim().Length <> 0)
        If bolSuccess = False Then

            MessageBox.Show("The path to the workspace cannot be blank.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Focus goes to the Browse button, because that is how the path is normally chosen.
            cmdBrowse.Focus()

        End If

        Return bolSuccess

    End Function

    Private Function ValidatePathExists() As Boolean

        On Error Resume Next

        ' The check applies only to the folder derived automatically for a new workspace. A
        ' browsed or accepted folder has already been through the relink prompt, and existing
        ' workspaces may point at their own files.
        If (m_objWorkspace.WorkspaceID <= 0) And (m_objWorkspace.WorkspacePath.Length = 0) And (m_bolBrowsedPath = False) Then

            If WorkspaceProcessor.WorkspaceFilesExists(txtPath.Text) Then
                MessageBox.Show("A workspace already exists in the selected folder." & Environment.NewLine & Environment.NewLine & "Please choose a different location to store the new workspace.", "Workspace Folder Already In Use", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            Else
                Return True
            End If

        Else

            Return True

        End If

    End Function

    Private Sub SetIcon()

        Me.Icon = ResourcesHandler.GetApplicationIcon()

    End Sub

    Private Sub SetFormSize()

        Dim objUserOptions As UserOptions

        objUserOptions = ActiveWorkspace.Singleton.UserOptions
        ' A stored size below MinimumSize (500 x 400) is raised to it, as Windows Forms does (Mono
        ' does not, and a form of 0 x 0 never shows there).
        Me.Size = New Drawing.Size(Math.Max(objUserOptions.WorkspaceForm_Width, Me.MinimumSize.Width), Math.Max(objUserOptions.WorkspaceForm_Height, Me.MinimumSize.Height))

    End Sub

    Private Sub SaveFormSize()

        Dim objUserOptions As UserOptions
        objUserOptions = ActiveWorkspace.Singleton.UserOptions
        ' The size is stored in the active workspace's user options, which SetFormSize reads when
        ' the form next loads.
        objUserOptions.WorkspaceForm_Height = Me.Height
        objUserOptions.WorkspaceForm_Width = Me.Width

    End Sub

#End Region

End Class
