' Shows the active workspace's defined versions in a list filtered by a type combo, and lets the
' user create, edit, delete or enable/disable them. Each button or double-click handler calls a
' worker function that returns True only when the action went through, and only then rebuilds the
' list with PopulateList, which reselects the version that was selected before. The m_bolLoading
' flag stops the combo's change event from rebuilding the list while the combo is being filled
' during load. After the form closes, the caller can read two flags: whether an edit needs a get
' data, and whether the user chose Modify Data.
#Region " Imports "

Imports MelbeTia.Processes.Shared
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Core.Resources
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Core

Imports _Constants = MelbeTia.Core.Dialogs._Constants

#End Region

''' <summary>
''' This form is used to add/modify versions.
''' </summary>
Public Class FormVersions

#Region " Constants "

    ''' <summary>
    ''' These texts are both the combo items and the keys ShowVersion matches against
    ''' cboVersionType.Text, so a change here changes both sides together.
    ''' </summary>
    Const LIST_VERSION_TYPE_ALL As String = "All"
    Const LIST_VERSION_TYPE_BUDGETS As String = "Budgets"
    Const LIST_VERSION_TYPE_CASH_FLOW As String = "Cash Flow"

#End Region

#Region " Member Variables "

    ''' <summary>
    ''' Taken from the active workspace singleton in the constructor; list building, creation,
    ''' saving and removal all go through this collection.
    ''' </summary>
    Private m_objVersions As Versions
    Private m_objWorkspaceOptions As WorkspaceOptions
    ''' <summary>
    ''' While True, cboVersionType_SelectedIndexChanged skips the rebuild. Callers save and restore
    ''' the old value instead of setting False, so the nested use in Load and PopulateVersionsType
    ''' keeps the outer True until Load ends.
    ''' </summary>
    Private m_bolLoading As Boolean
    ''' <summary>
    ''' Only ever ORed on by EditSelectedBudgetVersion and never cleared, so one edit that needs
    ''' data keeps it True for the rest of the form's life.
    ''' </summary>
    Private m_bolRequireGetData As Boolean
    ''' <summary>
    ''' Set only by the Modify Data button just before closing.
    ''' </summary>
    Private m_bolShowModifyBudgetData As Boolean

#End Region

#Region " Constructor "

    ''' <summary>
    ''' Constructor for this class.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The shared workspace provides both the version collection and the options object the
        ' form uses.
        Dim objActiveWorkspace As ActiveWorkspace = ActiveWorkspace.Singleton
        m_objVersions = objActiveWorkspace.Versions
        m_objWorkspaceOptions = objActiveWorkspace.WorkspaceOptions

        ' Loads the collection only when it is empty, so opening the form again does not reload
        ' versions that are already present.
        If m_objVersions.Count = 0 Then
            m_objVersions.Populate(Nothing)
        End If
    End Sub

#End Region

#Region " Public Read-only Properties "

    ''' <summary>
    ''' Read by the caller after the form closes; True if any edit dialog opened from this form
    ''' reported that data must be fetched.
    ''' </summary>
    Public ReadOnly Property RequireGetData() As Boolean
        Get
            '========================================
            ' This property returns the get data required flag.
            '----------------------------------------

            Return m_bolRequireGetData
        End Get
    End Property

    ''' <summary>
    ''' True only when the form was closed with Modify Data; closing with the Close button leaves it
    ''' False.
    ''' </summary>
    Public ReadOnly Property ShowModifyBudgetData() As Boolean
        Get
            '========================================
            ' This property returns the show modify budget data flag.
            '----------------------------------------

            Return m_bolShowModifyBudgetData
        End Get
    End Property

#End Region

#Region " Form Events "

    ''' <summary>
    ''' This method is called when the form is loaded.
    ''' </summary>
    Private Sub FormVersions_Load( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles Me.Load

        ' The previous value is kept and restored at the end rather than forcing False, so an
        ' outer caller that was already loading stays in loading mode.
        Dim bolLoading As Boolean = m_bolLoading
        m_bolLoading = True

        Call SetIcon()
        ' Selecting the default filter raises SelectedIndexChanged; because m_bolLoading is True
        ' here, that handler does nothing and the list is built once, by the next line.
        Call PopulateVersionsType()
        Call PopulateList()

        m_bolLoading = bolLoading

    End Sub

    ''' <summary>
    ''' This method is called when the combobox selection changes.
    ''' </summary>
    Private Sub cboVersionType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboVersionType.SelectedIndexChanged
        ' Outside loading, each filter change rebuilds the list for the new type.
        If Not m_bolLoading Then
            Call PopulateList()
        End If
    End Sub

    ''' <summary>
    ''' This method is called when the list version view is double clicked.
    ''' </summary>
    Private Sub lstVersions_DoubleClick( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles lstVersions.DoubleClick

        ' A double-click toggles the selected version's enabled state; the rebuild refreshes the
        ' "X" column only when the toggle was saved.
        If UpdateActiveVersion() Then
            Call PopulateList()
        End If

    End Sub

    ''' <summary>
    ''' This method is called when the create new version button is pressed.
    ''' </summary>
    Private Sub cmdCreateNew_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles cmdCreateNew.Click

        If AddNewVersion() Then
            Call PopulateList()
        End If

    End Sub

    ''' <summary>
    ''' This method is called when the edit version button is pressed.
    ''' </summary>
    Private Sub cmdEdit_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles cmdEdit.Click

        If EditSelectedBudgetVersion() Then
            Call PopulateList()
        End If

    End Sub

    ''' <summary>
    ''' This method is called when the delete version button is pressed.
    ''' </summary>
    Private Sub cmdDelete_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles cmdDelete.Click

        If DeleteSelectedVersion() Then
            Call PopulateList()
        End If

    End Sub

    ''' <summary>
    ''' This method is called when the modify data button is pressed.
    ''' </summary>
    Private Sub cmdModifyData_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles cmdModifyData.Click

        ' The flag must be set before Close so that the caller reading ShowModifyBudgetData after
        ' the dialog returns sees True.
        Me.m_bolShowModifyBudgetData = True
        Me.Close()

    End Sub

    ''' <summary>
    ''' This method is called when the close button is pressed.
    ''' </summary>
    Private Sub cmdClose_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles cmdClose.Click

        Me.Close()

    End Sub

#End Region

#Region " Private Procedures "

    Private Sub PopulateVersionsType()
        '========================================
        ' This procedure populates the versions type filter.
        '----------------------------------------

        Dim bolLoading As Boolean = m_bolLoading
        m_bolLoading = True


        ' Clearing first keeps the three entries from being added twice if this runs again.
        cboVersionType.Items.Clear()
        cboVersionType.Items.Add(FormVersions.LIST_VERSION_TYPE_ALL)
        cboVersionType.Items.Add(FormVersions.LIST_VERSION_TYPE_BUDGETS)
        cboVersionType.Items.Add(FormVersions.LIST_VERSION_TYPE_CASH_FLOW)
        ' Budgets is the starting filter, so at load only Budget versions are listed.
        cboVersionType.SelectedItem = FormVersions.LIST_VERSION_TYPE_BUDGETS

        m_bolLoading = bolLoading

    End Sub

    ''' <summary>
    ''' This method populates the version list.
    ''' </summary>
    Private Sub PopulateList()
        '========================================
        ' This procedure populates the version list.
        '----------------------------------------

        Dim objVersion As Version
        Dim objActiveVersion As Version
        Dim i As Integer
        Dim objItem As ListViewItem
        Dim objSelectItem As ListViewItem
        Dim strStatus As String

        objSelectItem = Nothing
        ' Captured before Items.Clear, because clearing the items loses the selection; it is
        ' matched again by Equals while rebuilding.
        objActiveVersion = Me.GetSelectedVersion()

        With lstVersions
            ' No sorting keeps the rows in DefinedItemByPosition order.
            .Sorting = SortOrder.None
            ' Columns are rebuilt on every call, so they are cleared first to avoid duplicate
            ' headers.
            .Columns.Clear()
            ' This unlabeled narrow column shows "X" for enabled versions and is blank for
            ' disabled ones.
            .Columns.Add("", 25, HorizontalAlignment.Center)
            .Columns.Add("Name", 200, HorizontalAlignment.Left)
            .Columns.Add("Type", 250, HorizontalAlignment.Left)

            .Items.Clear()

            ' Walks positions 0 to DefinedCount - 1; with a count of zero the loop body never runs
            ' and the list stays empty.
            For i = 0 To m_objVersions.DefinedCount - 1
                objVersion = m_objVersions.DefinedItemByPosition(i)

                If Me.ShowVersion(objVersion) Then
                    If objVersion.Enabled Then
                        strStatus = "X"
                    Else
                        strStatus = ""
                    End If

                    ' Each row holds status, name and the version type's ToString text.
                    objItem = New ListViewItem(New String() {strStatus, objVersion.VersionName, objVersion.VersionType.ToString()})
                    ' The Version object rides on Tag so that GetSelectedVersion can read it back
                    ' without a lookup.
                    objItem.Tag = objVersion
                    .Items.Add(objItem)

                    ' If the previous selection was removed or is filtered out, nothing matches
                    ' and the fallback below applies.
                    If objVersion.Equals(objActiveVersion) Then
                        objSelectItem = objItem
                    End If
                End If
            Next
        End With

        ' When found, the previously selected version is selected, focused and scrolled to the
        ' top. Otherwise the first row is selected, and an empty list leaves nothing selected, so
        ' later actions show the "must be selected" message.
        If objSelectItem IsNot Nothing Then
            objSelectItem.Selected = True
            lstVersions.FocusedItem = objSelectItem
            lstVersions.TopItem = objSelectItem
        Else
            If lstVersions.Items.Count > 0 Then
                lstVersions.Items(0).Selected = True
                lstVersions.Items(0).Focused = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' This adds a new version to the collection.
    ''' </summary>
    Private Function AddNewVersion() As Boolean
        '========================================
        ' This procedure creates a new version.
        '----------------------------------------

        Dim objDDD As DropDownDialog
        Dim objVersion As Version
        Dim objVersionTypeSelected As VersionType
        Dim objVersionTypes As VersionType()
        Dim availableDescriptions As String()
        Dim bolOK As Boolean

        ' The three types and the descriptions on the next line are paired by index, so their
        ' order must stay in step.
        objVersionTypes = New VersionType() {New VersionType(VersionTypeEnum.Budget), _
                                            New VersionType(VersionTypeEnum.CashFlow), _
                                            New VersionType(VersionTypeEnum.CashFlowAgeing)}
        availableDescriptions = New String() { _
                                            "Select this to create a new budget.", _
                                            "Select this to create a new cash flow. This version will allow you to nominate what source version to use and what cash flow ageing version to use.", _
                                            "Select this to create a new cash flow ageing. This will allow you enter ageings used in a 'Cash Flow' version."}

        objDDD = New DropDownDialog
        With objDDD
            .Title = "Select Version Type to Create"
            .Instructions = "Select the type of version you wish to create."
            .Items = objVersionTypes
            .Descriptions = availableDescriptions
            ' Budget, at index 0, is preselected in the drop-down.
            .SelectedItem = objVersionTypes(0)
            .Icon = Me.Icon
            .ShowInTaskbar = True
            .Style = ComboBoxStyle.DropDownList
            .DialogWidth = 400
            .DialogHeight = 225
            .ShowDialog()
        End With

        ' The result is compared with the Core.Dialogs DialogResultEnum, not the Windows Forms
        ' enum used for message boxes.
        bolOK = (objDDD.DialogResult = Core.Dialogs._Constants.DialogResultEnum.OK)

        If bolOK Then
            objVersionTypeSelected = DirectCast(objDDD.SelectedItem, VersionType)
        Else
            ' On cancel a Budget type is still assigned, but bolOK is False, so no later step uses
            ' it.
            objVersionTypeSelected = New VersionType(VersionTypeEnum.Budget)
        End If

        'Check that new versions can still be created based on version count
        If bolOK Then
            ' Only Budget creation is checked against the licensed budget version count; the other
            ' types pass this step.
            Select Case objVersionTypeSelected.value
                Case VersionTypeEnum.Budget
                    bolOK = LicensingChecks.CheckBudgetVersionCount(BudgetCountActionEnum.VersionControl, False)
                Case VersionTypeEnum.CashFlow
                    bolOK = True
                Case VersionTypeEnum.CashFlowAgeing
                    bolOK = True
                Case Else
                    bolOK = True
            End Select
        End If

        If bolOK Then
            Select Case objVersionTypeSelected.value
                Case VersionTypeEnum.Budget
                    objVersion = m_objVersions.CreateNewBudgetVersion()

                Case VersionTypeEnum.CashFlow
                    ' Both cash flow types also need CheckTurnOnCashFlow to succeed; if it fails,
                    ' objVersion is Nothing and no editor opens.
                    If Checks.CheckTurnOnCashFlow() Then
                        objVersion = m_objVersions.CreateNewCashFlowVersion()
                    Else
                        objVersion = Nothing
                    End If

                Case VersionTypeEnum.CashFlowAgeing
                    If Checks.CheckTurnOnCashFlow() Then
                        objVersion = m_objVersions.CreateNewCashFlowAgeingVersion()
                    Else
                        objVersion = Nothing
                    End If

                Case Else
                    objVersion = Nothing
            End Select

            If objVersion IsNot Nothing Then
                ' The new version is opened in AddVersion mode against the same collection, and
                ' the function's result becomes whether that dialog returned OK.
                Dim objFormVersion As New FormVersion
                objFormVersion.Versions = m_objVersions
                objFormVersion.Version = objVersion
                objFormVersion.Mode = VersionEditModeEnum.AddVersion
                objFormVersion.ShowDialog()
                bolOK = (objFormVersion.DialogResult = Core.Dialogs._Constants.DialogResultEnum.OK)
            End If
        End If

        Return bolOK

    End Function

    ''' <summary>
    ''' This method edits the selected budget version.
    ''' </summary>
    Private Function EditSelectedBudgetVersion() As Boolean
        '========================================
        ' This procedure edit the selected budget version.
        '----------------------------------------

        Dim objFBV As FormVersion
        Dim objVersion As Version
        Dim bolRVal As Boolean
        Dim ex As Exception

        Try
            ' Opens whichever version is selected; no check on its type is made here.
            objVersion = Me.GetSelectedVersion()
            If objVersion Is Nothing Then
                MessageBox.Show("A version must be selected.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                bolRVal = False
            Else
                bolRVal = True
            End If

            ' validate password
            If bolRVal Then
                ' The version's password has to pass before the editor opens; a failure returns
                ' False and the list is not rebuilt.
                bolRVal = PasswordProcesses.ValidateVersionPassword(objVersion, True)
            End If

            If bolRVal Then
                objFBV = New FormVersion
                objFBV.Versions = m_objVersions
                objFBV.Version = objVersion
                objFBV.Mode = VersionEditModeEnum.EditVersion
                objFBV.ShowDialog()
                bolRVal = (objFBV.DialogResult = Core.Dialogs._Constants.DialogResultEnum.OK)
                ' RequireGetData from the edit dialog is taken whatever its DialogResult was, and
                ' OR keeps an earlier True.
                m_bolRequireGetData = m_bolRequireGetData Or objFBV.RequireGetData
            End If

        Catch ex
            'Error Handler
            bolRVal = False
        End Try

        ' Any exception in the steps above yields False with no message shown.
        Return bolRVal
    End Function

    ''' <summary>
    ''' This method deletes the selected version.
    ''' </summary>
    Private Function DeleteSelectedVersion() As Boolean
        '========================================
        ' This procedure deletes the selected version.
        '----------------------------------------

        Dim objVersion As Version
        Dim bolRVal As Boolean
        Dim ex As Exception

        Try
            objVersion = Me.GetSelectedVersion()
            If objVersion Is Nothing Then
                MessageBox.Show("A version must be selected.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Returning here skips the confirmation and removal and leaves the list unchanged.
                Return False
            End If

            ' Versions marked IsSystem can never be deleted from this form.
            If objVersion.IsSystem Then
                MessageBox.Show("'" & objVersion.VersionName & "' cannot be deleted.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                bolRVal = False
            ElseIf objVersion.Locked AndAlso objVersion.UnlockPassword.Length = 0 Then
                MessageBox.Show("'" & objVersion.VersionName & "' cannot be deleted as it is locked.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                bolRVal = False
            Else
                ' Validate unlock password
                bolRVal = PasswordProcesses.ValidateVersionPassword(objVersion, False)

                If bolRVal Then
                    ' Deletion needs both a valid password and a Yes; any other answer returns
                    ' False.
                    bolRVal = (MessageBox.Show("Are you certain you want to remove the " & _
                        objVersion.VersionType.ToString.ToLower & " version named '" & _
                        objVersion.VersionName & "'?", "Question", _
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question) = _
                        Windows.Forms.DialogResult.Yes)
                End If
            End If

            If bolRVal Then
                ' The version leaves the collection first; its name is then used to remove the
                ' matching node from the VBA data node tree.
                m_objVersions.RemoveVersion(objVersion)
                ' If the version was the data node version then update the VBA treeview
                VBABridge.VBABridge_DataNodeTree_RemoveVersionNode(objVersion.VersionName)
            End If

        Catch ex
            'Error Handler
            MessageBox.Show("Errors occurred removing version.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Any failure during the checks or removal shows one generic message and returns
            ' False.
            bolRVal = False
        End Try

        Return bolRVal
    End Function

    ''' <summary>
    ''' This method enables or disables the selected version.
    ''' </summary>
    Private Function UpdateActiveVersion() As Boolean
        '========================================
        ' This procedure updates the active version.
        '----------------------------------------

        Dim objVersion As Version
        Dim objResult As DialogResult
        Dim bolRVal As Boolean
        Dim bolValue As Boolean
        Dim strMessage As String
        Dim strCaption As String

        ' Starts True, and each step below can turn it False, which skips every later step.
        bolRVal = True

        objVersion = Me.GetSelectedVersion()
        If objVersion Is Nothing Then
            MessageBox.Show("A Budget Version must be selected.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            bolRVal = False
        End If

        If bolRVal Then
            ' Versions marked IsSystem are not toggled here; they return False without a message.
            If Not objVersion.IsSystem Then
                ' The target state is the inverse of the current one, e.g. an enabled version gets
                ' False, meaning a disable.
                bolValue = Not (objVersion.Enabled)

                ' check license limit for budgets
                If bolValue Then
                    ' The budget license count is checked only when enabling; a disable is never
                    ' blocked by the license.
                    bolRVal = LicensingChecks.CheckBudgetVersionCount(BudgetCountActionEnum.VersionControl, False)
                End If

                If bolRVal Then
                    If bolValue Then
                        strCaption = "Enable Version?"
                        strMessage = "Are you sure you wish to enable the " & objVersion.VersionName & " version?"
                    Else
                        strCaption = "Disable Version?"
                        strMessage = "Are you sure you wish to disable the " & objVersion.VersionName & " version?"
                    End If

                    ' The user confirms; any answer other than Yes returns False and nothing
                    ' changes.
                    objResult = MessageBox.Show(strMessage, strCaption, _
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    bolRVal = (objResult = Windows.Forms.DialogResult.Yes)
                End If

                If bolRVal Then
                    ' Enabled is changed in memory before SaveVersion, because the save writes the
                    ' object's current state.
                    objVersion.Enabled = bolValue
                    bolRVal = m_objVersions.SaveVersion(objVersion)
                    If bolValue AndAlso objVersion.IsSystem Then
                        ' When activating or deactivating a system version the user must perform get data first
                        m_objWorkspaceOptions.SetGetDataMandatoryOnce(True)
                    End If
                    ' If the save fails, the in-memory flag is set back so it matches what is
                    ' stored, and the list is not rebuilt.
                    If Not (bolRVal) Then objVersion.Enabled = Not bolValue
                End If
            Else
                bolRVal = False
            End If
        End If

        Return bolRVal
    End Function

    ''' <summary>
    ''' This method gets the selected version in the list.
    ''' </summary>
    Private Function GetSelectedVersion() As Version
        '========================================
        ' This procedure gets the selected version.
        '----------------------------------------

        Dim objVersion As Version

        Try
            ' Uses the first of the selected items, and returns Nothing when none is selected.
            If lstVersions.SelectedItems.Count > 0 Then
                ' A row whose Tag is not a Version makes DirectCast throw; the catch below turns
                ' that into Nothing.
                objVersion = DirectCast(lstVersions.SelectedItems(0).Tag, Version)
            Else
                objVersion = Nothing
            End If

        Catch ex As Exception
            'Error Handler
            objVersion = Nothing
        End Try

        Return objVersion
    End Function

    ''' <summary>
    ''' Decides from the combo's current text whether a version belongs in the list.
    ''' </summary>
    Private Function ShowVersion(ByVal objVersion As Version) As Boolean
        '========================================
        ' This procedure determines whether the specified version is shown.
        '----------------------------------------

        Dim bolVersion As Boolean

        Try
            bolVersion = False

            ' Matched on Text rather than SelectedItem, so the text must equal one of the three
            ' constants exactly.
            Select Case cboVersionType.Text
                Case LIST_VERSION_TYPE_ALL
                    Select Case objVersion.VersionType.value
                        ' "All" hides these internal types and shows every other type, including
                        ' Budget, CashFlow and CashFlowAgeing.
                        Case VersionTypeEnum.System, _
                             VersionTypeEnum.Template, _
                             VersionTypeEnum.LockedCashFlowAgeing, _
                             VersionTypeEnum.Schedule, _
                             VersionTypeEnum.ResourceSchedule
                            bolVersion = False
                        Case Else
                            bolVersion = True
                    End Select

                Case LIST_VERSION_TYPE_BUDGETS
                    Select Case objVersion.VersionType.value
                        Case VersionTypeEnum.Budget
                            bolVersion = True
                        Case Else
                            bolVersion = False
                    End Select

                ' "Cash Flow" shows both cash flow versions and cash flow ageing versions.
                Case LIST_VERSION_TYPE_CASH_FLOW
                    Select Case objVersion.VersionType.value
                        Case VersionTypeEnum.CashFlow, VersionTypeEnum.CashFlowAgeing
                            bolVersion = True
                        Case Else
                            bolVersion = False
                    End Select

                ' Any other text, such as an empty combo, hides every version.
                Case Else
                    bolVersion = False
            End Select

        Catch ex As Exception
            'Error Handler
            bolVersion = False
        End Try

        ' An exception while reading the version's type, for example a Nothing version, hides the
        ' row instead of stopping the list build.
        Return bolVersion
    End Function

    ''' <summary>
    ''' This method sets the form icon.
    ''' </summary>
    Private Sub SetIcon()
        '========================================
        ' This procedure takes the main application icon and
        ' applies it to this form.
        '----------------------------------------

        Me.Icon = ResourcesHandler.GetApplicationIcon()

    End Sub

#End Region

End Class
