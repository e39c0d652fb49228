' Implements a dialog that lists the workspaces of a Workspaces collection and lets the user add,
' edit and remove them. Unless the mode is ManageWorkspaceOnly, the user can also choose one as
' the active workspace. The caller sets Workspaces and Mode before showing the form, then reads
' DialogResult and Dirty after it closes. Each list item's Tag holds its Workspace object, which
' every command reads back through GetSelectedWorkspace; m_bolLoading stops selection events from
' rebuilding the buttons while the list is being filled. Window size is read from and written to
' the active workspace's user options.
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Core
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Core.Resources
Imports MelbeTia.Data.Workspace

Public Class FormWorkspaces

#Region " Private Data "

    ''' <summary>
    ''' Collection supplied by the caller through the Workspaces property; Load dereferences it, so
    ''' it must be set before the form is shown.
    ''' </summary>
    Private m_objWorkspaces As Workspaces

    ''' <summary>
    ''' Set only by the OK and Cancel handlers; closing the window any other way leaves it at its
    ''' initial value.
    ''' </summary>
    Private m_intDialogResult As Core.Dialogs._Constants.DialogResultEnum
    ''' <summary>
    ''' Read in PopulateButtons to decide whether the OK button is offered.
    ''' </summary>
    Private m_intMode As ManageWorkspaceModeEnum
    ''' <summary>
    ''' True while the list is being rebuilt, so the SelectedIndexChanged handler skips
    ''' PopulateButtons until the code filling the list runs it once at the end.
    ''' </summary>
    Private m_bolLoading As Boolean
    ''' <summary>
    ''' Set after any successful add, edit or remove and never cleared here, so it reports that the
    ''' collection changed during the dialog even if the user then cancels.
    ''' </summary>
    Private m_bolDirty As Boolean

    ''' <summary>
    ''' Base help address read at Load; when empty the Help button is hidden, otherwise a help topic
    ''' ID is appended to it.
    ''' </summary>
    Private m_strHelpWebsite As String

#End Region

#Region " Public Properties "

    Public Property Workspaces() As Workspaces
        Get
            Return m_objWorkspaces
        End Get
        Set(ByVal value As Workspaces)
            m_objWorkspaces = value
        End Set
    End Property

    Public Property Mode() As ManageWorkspaceModeEnum
        Get
            Return m_intMode
        End Get
        Set(ByVal value As ManageWorkspaceModeEnum)
            m_intMode = value
        End Set
    End Property

    Public ReadOnly Property DialogResult() As Core.Dialogs._Constants.DialogResultEnum
        Get
            Return m_intDialogResult
        End Get
    End Property

    Public ReadOnly Property Dirty() As Boolean
        Get
            Return m_bolDirty
        End Get
    End Property

#End Region

#Region " Constructors "

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Set the form size
        SetFormSize()

        'Set the form icon
        SetIcon()

    End Sub

#End Region

#Region " Form Event Handlers "

    ''' <summary>
    ''' Selection events raised while PopulateList runs are ignored; only user selection changes
    ''' re-enable or disable Edit and Remove here.
    ''' </summary>
    Private Sub lstWorkspaces_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstWorkspaces.SelectedIndexChanged
        If Not m_bolLoading Then
            PopulateButtons()
        End If
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        AddWorkspace()
    End Sub

    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        EditWorkspace()
    End Sub

    Private Sub cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemove.Click
        RemoveWorkspace()
    End Sub

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        WebBrowserWrapper.OpenUrl(m_strHelpWebsite & "HelpID:Workspace001")
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        SaveFormSize()
        m_intDialogResult = Core.Dialogs._Constants.DialogResultEnum.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Validates the selection and asks for confirmation only when switching away from another
    ''' active workspace, then records and activates the choice. Under On Error Resume Next,
    ''' failures are found by checking Err after the assignments rather than through exceptions.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        ' Turn of error trapping
        On Error Resume Next

        Dim objWorkspaceSelected As Workspace
        Dim objWorkspacePrevious As Workspace
        Dim objUserOptions As UserOptions
        Dim bolOK As Boolean

        ' Get the workspace selected
        objWorkspaceSelected = GetSelectedWorkspace()
        objWorkspacePrevious = m_objWorkspaces.ActiveWorkspace

        ' Do we have a workspace?
        bolOK = (objWorkspaceSelected IsNot Nothing)
        If Not bolOK Then

            MessageBox.Show("A workspace must be selected.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End If

        ' Check if the workspace is different tthan the previous workspace
        If bolOK AndAlso ((objWorkspacePrevious IsNot Nothing) And Not objWorkspaceSelected.Equals(objWorkspacePrevious)) Then

            ' Confirmation is asked only when an active workspace exists and differs from the
            ' selection; reselecting the current one, or choosing one when none is active, goes
            ' straight through.
            bolOK = (MessageBox.Show("Are you sure you want to change the active workspace?", "Change Active Workspace", MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.Yes)

        End If

        If bolOK Then

            ' Clears any error left by earlier statements, so the check below reports only
            ' failures from saving the name or switching the active workspace.
            Err.Clear()

            ' Get the UserOptions
            objUserOptions = ActiveWorkspace.Singleton.UserOptions

            ' Save the last workspace setting
            objUserOptions.WorkspacesForm_LastWorkspace = objWorkspaceSelected.WorkspaceName

            ' Set the active workspace
            m_objWorkspaces.ActiveWorkspace = objWorkspaceSelected

            ' On failure the dialog stays open with no result set, although the last-workspace
            ' option has already been written.
            If Err.Number <> 0 Then
                MessageBox.Show(Err.Description, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' Save form size
            SaveFormSize()

            ' Set the dialog result
            m_intDialogResult = Core.Dialogs._Constants.DialogResultEnum.OK

            ' Close the window
            Me.Close()

        End If

    End Sub

    ''' <summary>
    ''' Chooses the workspace to highlight: the currently active one, otherwise the one named in the
    ''' user options as last chosen. If neither yields a workspace, PopulateList falls back to the
    ''' first item.
    ''' </summary>
    Private Sub FormWorkspaces_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim objWorkspace As Workspace
        Dim objUserOptions As UserOptions

        m_bolLoading = True

        ' Get the user options
        objUserOptions = ActiveWorkspace.Singleton.UserOptions

        ' Get the HelpWebsite
        m_strHelpWebsite = ActiveAppSpace.Singleton.InitialisationOptions.ProductHelpWebsite

        ' Check the help enabled state
        If m_strHelpWebsite.Length > 0 Then
            Me.cmdHelp.Visible = True
            Me.cmdHelp.Enabled = True
        Else
            Me.cmdHelp.Visible = False
            Me.cmdHelp.Enabled = False
            ' Moves Cancel into the hidden Help button's position so no gap is left.
            Me.cmdCancel.Left = Me.cmdHelp.Left
        End If

        ' Populate the info label
        Me.lblWorkspaces.Text = "Workspaces allow you to create and manage seperate 'environments' for seperate companies that do not need to be consolidated." & Environment.NewLine & _
                                Environment.NewLine & _
                                "It is primarily aimed at accountants and consultants."

        objWorkspace = Nothing

        ' Get the active workspace
        If objWorkspace Is Nothing Then

            If m_objWorkspaces.ActiveWorkspace IsNot Nothing Then

                objWorkspace = m_objWorkspaces.ActiveWorkspace

            End If

        End If

        ' Get the previously selected workspace
        If objWorkspace Is Nothing Then

            ' The result is passed on as is; if no workspace comes back, PopulateList selects the
            ' first item.
            objWorkspace = m_objWorkspaces.ItemByName(objUserOptions.WorkspacesForm_LastWorkspace)

        End If

        ' Populate the workspaces
        PopulateList(objWorkspace)

        ' Populate the buttons
        PopulateButtons()

        m_bolLoading = False

    End Sub

    ''' <summary>
    ''' Close() in the OK and Cancel handlers also raises this event, so the size is written a
    ''' second time with the same values.
    ''' </summary>
    Private Sub FormWorkspaces_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Save the window size
        SaveFormSize()

    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Rebuilds columns and rows from m_objWorkspaces and selects the row whose workspace Equals
    ''' the argument. When nothing matches or the argument is Nothing, it selects the first row
    ''' instead. Statements that raise errors are skipped rather than ending the rebuild.
    ''' </summary>
    Private Sub PopulateList(ByVal objSelectedWorkspace As Workspace)

        Dim objWorkspace As Workspace
        Dim objItem As ListViewItem
        Dim objSelectedItem As ListViewItem = Nothing
        Dim bolLoadingPrevState As Boolean

        ' Turn off error trapping
        On Error Resume Next

        ' The previous flag is restored rather than reset to False, because Load calls this while
        ' already loading and must keep the flag set until it has run PopulateButtons itself.
        bolLoadingPrevState = m_bolLoading
        m_bolLoading = True

        ' Clear the columns
        Me.lstWorkspaces.Columns.Clear()

        ' Add the column headers
        Me.lstWorkspaces.Columns.Add("Name", 125, HorizontalAlignment.Left)
        Me.lstWorkspaces.Columns.Add("Path", 500, HorizontalAlignment.Left)

        ' Clear the display item
        Me.lstWorkspaces.Items.Clear()

        ' Loop through the workspaces
        For Each objWorkspace In m_objWorkspaces

            ' Create a new item for the foler
            objItem = New ListViewItem( _
                                        {objWorkspace.WorkspaceName, _
                                         WorkspaceFileSystem.GetWorkspaceFolder(objWorkspace)})
            ' GetSelectedWorkspace casts this Tag back, so it must hold the Workspace itself.
            objItem.Tag = objWorkspace

            ' Add it
            Me.lstWorkspaces.Items.Add(objItem)

            ' Is this the workspace?
            If objWorkspace.Equals(objSelectedWorkspace) Then

                ' Yes
                objSelectedItem = objItem

            End If

        Next

        ' Set the selected item
        If objSelectedItem IsNot Nothing Then

            objSelectedItem.Selected = True

            Me.lstWorkspaces.FocusedItem = objSelectedItem

            ' Scrolls the list so the chosen row is visible at the top.
            Me.lstWorkspaces.TopItem = objSelectedItem

        Else

            ' Select the 1st item
            If Me.lstWorkspaces.Items.Count > 0 Then

                ' For example, after a removal PopulateList(Nothing) lands here and selects the
                ' first remaining workspace; with an empty list nothing is selected and Edit and
                ' Remove become disabled.
                Me.lstWorkspaces.Items(0).Selected = True
                Me.lstWorkspaces.Items(0).Focused = True

            End If

        End If

        m_bolLoading = bolLoadingPrevState

    End Sub

    ''' <summary>
    ''' Add is always available; Edit and Remove need a selected row. OK is hidden and disabled in
    ''' ManageWorkspaceOnly mode and shown in every other mode.
    ''' </summary>
    Private Sub PopulateButtons()

        Dim bolItemSelected As Boolean

        bolItemSelected = (GetSelectedWorkspace() IsNot Nothing)

        Me.cmdAdd.Enabled = True
        Me.cmdEdit.Enabled = bolItemSelected
        Me.cmdRemove.Enabled = bolItemSelected


        Select Case m_intMode

            Case ManageWorkspaceModeEnum.ManageWorkspaceOnly

                Me.cmdOK.Visible = False
                Me.cmdOK.Enabled = False

            Case Else

                Me.cmdOK.Visible = True
                Me.cmdOK.Enabled = True

        End Select

    End Sub

    ''' <summary>
    ''' Passes a Nothing variable to the add dialog, then selects whatever objWorkspace holds
    ''' afterwards; if it is still Nothing, the first row is selected. Nothing changes when the
    ''' dialog returns False.
    ''' </summary>
    Private Sub AddWorkspace()

        Dim objWorkspace As Workspace = Nothing

        ' Shoe the add dialog and add the workspace
        If Dialogs.ShowAddWorkspace(m_objWorkspaces, objWorkspace) Then

            ' Update the list
            PopulateList(objWorkspace)

            ' Re-populate the buttons
            PopulateButtons()

            ' Set the dirty flag
            m_bolDirty = True

        End If

    End Sub

    ''' <summary>
    ''' A Nothing selection is passed to the edit dialog unchanged; after a successful edit the same
    ''' workspace is reselected in the rebuilt list.
    ''' </summary>
    Private Sub EditWorkspace()

        Dim objWorkspace As Workspace

        objWorkspace = GetSelectedWorkspace()

        ' Shoe the add dialog and add the workspace
        If Dialogs.ShowEditWorkspace(m_objWorkspaces, objWorkspace) Then

            ' Update the list
            PopulateList(objWorkspace)

            ' Re-populate the buttons
            PopulateButtons()

            ' Set the dirty flag
            m_bolDirty = True

        End If

    End Sub

    ''' <summary>
    ''' Offers removing the entry from the list or deleting its data as well. Choosing Help reopens
    ''' the same dialog, and only a completed removal sets bolRemove, which drives the refresh at
    ''' the end.
    ''' </summary>
    Private Sub RemoveWorkspace()

        Dim objWorkspaceDelete As Workspace
        Dim strHelpWebsite As String
        Dim strPath As String
        Dim objDialog As CustomDialog
        Dim bolRemove As Boolean
        Dim bolLoop As Boolean

        ' Get the selected item
        objWorkspaceDelete = GetSelectedWorkspace()

        ' Do we have one
        If objWorkspaceDelete IsNot Nothing Then

            ' Get the documentation website
            strHelpWebsite = ActiveAppSpace.Singleton.InitialisationOptions.ProductHelpWebsite

            ' Load the dialog
            objDialog = New CustomDialog

            ' Setup the dialog
            objDialog.ShowErrorImage = True
            objDialog.ShowInTaskbar = True
            objDialog.Title = "Remove Workspace?"
            objDialog.DialogText = "Do you want to remove the workspace from the list or" & Environment.NewLine & _
                                   "completely delete the workspace and all associated data?"
            objDialog.Button1 = "Remove from List"
            objDialog.Button2 = "Delete All Data"
            objDialog.Button3 = "Cancel"
            ' The Help button and F1 are offered only when a help website is configured, matching
            ' the visibility of cmdHelp.
            If strHelpWebsite.Length > 0 Then
                objDialog.Button4 = "Help"
                objDialog.AllowF1 = True
            End If
            objDialog.DialogHeight = 200
            objDialog.DialogWidth = 600
            objDialog.ButtonWidth = 120

            ' Shown repeatedly until the answer is something other than Help; any result not
            ' listed below ends the loop with bolRemove still False.
            Do 

                ' Clear the loop flag
                bolLoop = False

                ' Show the dialog
                objDialog.Show()

                ' Process the response
                Select Case objDialog.DialogResult

                    ' Removes the entry only; the workspace folder stays on disk.
                    Case CustomDialogResultEnum.Button1

                        ' Remove without deleting folder
                        m_objWorkspaces.Remove(objWorkspaceDelete)

                        ' Remove
                        bolRemove = True

                    ' Declining the warning leaves bolRemove False, so the workspace stays in the
                    ' collection and the list is not refreshed.
                    Case CustomDialogResultEnum.Button2

                        ' Check that the user really wants to do this
                        bolRemove = (MessageBox.Show("Deleting all data will completely remove all data, settings and backup permanently." & Environment.NewLine & Environment.NewLine & _
                                                     "Are you sure you wish to continue?", "Delete All Data?", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.OK)

                        ' Deletes recursively the local folder from WorkspaceFileSystem if it
                        ' exists, otherwise the WorkspaceUNCPath folder if that exists. The entry
                        ' is removed from the collection in either case, even when neither folder
                        ' is found.
                        If bolRemove Then

                            ' Get the workspace folder path
                            strPath = WorkspaceFileSystem.GetWorkspaceFolder(objWorkspaceDelete)

                            ' Does it exist?
                            If FileSystemWrapper.FolderExists(strPath) Then

                                ' Delete the workspace
                                FileSystemWrapper.DeleteFolder(strPath, True)

                            Else

                                ' Does the UNC path exist?
                                If FileSystemWrapper.FolderExists(objWorkspaceDelete.WorkspaceUNCPath) Then

                                    ' Delete the workspace
                                    FileSystemWrapper.DeleteFolder(objWorkspaceDelete.WorkspaceUNCPath, True)

                                End If

                            End If

                            ' Remove the workspace from the list
                            m_objWorkspaces.Remove(objWorkspaceDelete)
                    
                        End If

                    Case CustomDialogResultEnum.Button3

                        ' Do not delete
                        bolRemove = False

                    Case CustomDialogResultEnum.Button4, CustomDialogResultEnum.F1
                
                        ' Uses the address read at Load, while the Help button above was decided
                        ' from the setting read again in this method.
                        WebBrowserWrapper.OpenUrl(m_strHelpWebsite & "HelpID:Workspace004")

                        ' Set the loop flag
                        bolLoop = True

                End Select

            Loop While bolLoop

        Else

            ' Oops
            MessageBox.Show("A workspace must be selected.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

            ' Do not delete
            bolRemove = False

        End If

        ' PopulateList(Nothing) selects the first row, because the removed workspace can no longer
        ' be matched.
        If bolRemove Then

            ' Update the list
            PopulateList(Nothing)

            ' Re-populate the buttons
            PopulateButtons()

            ' Set the dirty flag
            m_bolDirty = True

        End If

    End Sub

    ''' <summary>
    ''' Returns the Workspace in the Tag of the first selected row. Returns Nothing when no row is
    ''' selected or the cast throws, for example if a Tag holds another type.
    ''' </summary>
    Private Function GetSelectedWorkspace() As Workspace

        Try

            If Me.lstWorkspaces.SelectedItems.Count > 0 Then

                Return DirectCast(Me.lstWorkspaces.SelectedItems(0).Tag, Workspace)

            Else

                Return Nothing

            End If

        Catch ex As Exception

            Return Nothing

        End Try

    End Function

    Private Sub SetIcon()

        ' Set our icon
        Me.Icon = ResourcesHandler.GetApplicationIcon()

    End Sub

    ''' <summary>
    ''' Runs from the constructor, before Load, using the user options of the workspace active at
    ''' construction time. For example, a stored height of 0 with a minimum height of 300 gives a
    ''' form height of 300.
    ''' </summary>
    Private Sub SetFormSize()

        Dim objUserOptions As UserOptions

        objUserOptions = ActiveWorkspace.Singleton.UserOptions

        ' Raised to the minimum here, as Windows Forms does (Mono does not and shows a bare title bar).
        Me.Height = Math.Max(objUserOptions.WorkspacesForm_Height, Me.MinimumSize.Height)
        Me.Width = Math.Max(objUserOptions.WorkspacesForm_Width, Me.MinimumSize.Width)

    End Sub

    ''' <summary>
    ''' Stores the current size in the same user options fields that SetFormSize reads when the form
    ''' is next constructed.
    ''' </summary>
    Private Sub SaveFormSize()

        Dim objUserOptions As UserOptions

        objUserOptions = ActiveWorkspace.Singleton.UserOptions

        objUserOptions.WorkspacesForm_Height = Me.Height
        objUserOptions.WorkspacesForm_Width = Me.Width

    End Sub

#End Region

End Class
