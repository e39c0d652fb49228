' The form edits one data file type record and the editions that license it. The caller must set
' DataFileTypes, DataFileType and SystemEditions before showing the form, because Load reads all
' three. Prefix changes go to a separate prefix set taken from Prefixes.Clone, and reach the
' record only when OK is pressed. On OK, the other fields are written straight onto the record and
' saved through the collection. Edition links are then synced, or, if the save fails, every field
' is rolled back. DialogResult tells the caller whether OK or Cancel ended the dialog.
Imports MelbeTia.Core
Imports MelbeTia.Core.Resources
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Data.Configuration

''' <summary>
'''  Provides functionality for viewing and modifying information about the
''' data file type
''' </summary>
Friend NotInheritable Class FormDataFileType
    Private Const COL_EDITION_ID As Integer = 0
    Private Const COL_EDITION_NAME As Integer = 1
    Private Const COL_EDITION_PRE_SELECTED As Integer = 2
    Private Const COL_EDITION_LBOUND As Integer = 0
    Private Const COL_EDITION_UBOUND As Integer = 2

    Private m_objDataFileTypes As Data.Configuration.DataFileTypes
    Private m_objDataFileType As Data.Configuration.DataFileType
    ''' <summary>
    ''' This is the working prefix set. Add, edit, remove and the prefix list box all use it, and it
    ''' is copied onto the record only in cmdOK_Click.
    ''' </summary>
    Private m_objTempPrefixes As Data.Configuration.DataFileTypePrefixes
    Private m_objSystemEditions As Data.Configuration.SystemEditions
    ''' <summary>
    ''' This is set only by a successful OK or by Cancel. If the form is closed any other way, it
    ''' keeps its default value.
    ''' </summary>
    Private m_intDialogResult As Core.Dialogs._Constants.DialogResultEnum
    ''' <summary>
    ''' PopulateDataFileType saves this flag, sets it, and restores the earlier value when it
    ''' finishes.
    ''' </summary>
    Private m_bolLoading As Boolean

    '
    ' *************************** Public Properties ****************************
    '

    Public Property DataFileTypes() As DataFileTypes
        Get
            DataFileTypes = m_objDataFileTypes
        End Get
        Set(ByVal value As DataFileTypes)
            m_objDataFileTypes = value
        End Set
    End Property

    Public Property DataFileType() As DataFileType
        Get
            DataFileType = m_objDataFileType
        End Get
        Set(ByVal value As DataFileType)
            m_objDataFileType = value
            ' Assigning the record replaces the working prefix set with a clone of that record's
            ' prefixes. Any prefix edits not yet applied are lost. Passing Nothing fails on
            ' value.Prefixes.
            m_objTempPrefixes = value.Prefixes.Clone
        End Set
    End Property

    Public Property SystemEditions() As SystemEditions
        Get
            SystemEditions = m_objSystemEditions
        End Get
        Set(ByVal value As SystemEditions)
            m_objSystemEditions = value
        End Set
    End Property

    Public ReadOnly Property DialogResult() As Core.Dialogs._Constants.DialogResultEnum
        Get
            DialogResult = m_intDialogResult
        End Get
    End Property

    '
    ' *************************** Private handlers *****************************
    '

    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' With On Error Resume Next, a failure in any populate step is skipped without a message
        ' and the remaining steps still run.
        On Error Resume Next
        Me.Icon = Resources.ResourcesHandler.GetApplicationIcon
        ' -- Populate controls --
        PopulateDataFileType()
        PopulatePrefixes()
        PopulateEditions()
        PopulatePrefixes()
    End Sub

    Private Sub cmdAddPrefix_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddPrefix.Click
        ' Each prefix button redraws the list only when its helper reports that something changed.
        If AddPrefix() Then PopulatePrefixes()
    End Sub

    Private Sub cmdEditPrefix_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEditPrefix.Click
        If EditSelectedPrefix() Then PopulatePrefixes()
    End Sub

    Private Sub cmdRemovePrefix_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRemovePrefix.Click
        If RemoveSelectedPrefix() Then PopulatePrefixes()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim objItem As Data.Configuration.SystemEdition
        Dim strOldName As String
        Dim strNewName As String
        Dim bytOldOrder As Byte
        Dim bytNewOrder As Byte
        Dim strOldCaption As String
        Dim strOldShortCaption As String
        Dim strOldPublisher As String
        Dim strOldFolderName As String
        Dim strOldDatabaseFileName As String
        Dim bolOldHasSchemaIniFile As Boolean
        Dim objOldPrefixes As Data.Configuration.DataFileTypePrefixes
        Dim bolResult As Boolean
        Dim i As Integer

        ' -- Validate inputs --
        If ValidateName() = False Then Exit Sub
        ' Name is checked before order. If the name fails, the order is not checked, so the user
        ' sees at most one error message.
        If ValidateOrder() = False Then Exit Sub

        ' -- Get current values --
        strOldName = m_objDataFileType.Name
        strNewName = txtName.Text.Trim
        bytOldOrder = m_objDataFileType.Order
        strOldCaption = m_objDataFileType.Caption
        strOldShortCaption = m_objDataFileType.ShortCaption
        strOldPublisher = m_objDataFileType.Publisher
        strOldFolderName = m_objDataFileType.FolderName
        strOldDatabaseFileName = m_objDataFileType.DatabaseFileName
        bolOldHasSchemaIniFile = m_objDataFileType.HasSchemaIniFile
        ' The old prefixes are cloned because the Copy call below overwrites the record's prefix
        ' set in place. Without the clone, the rollback would have nothing to restore.
        objOldPrefixes = m_objDataFileType.Prefixes.Clone
        ' This is the same conversion ValidateOrder uses, so the order that was validated is the
        ' order that gets stored.
        bytNewOrder = ValidationWrapper.SafeByte(txtOrder.Text, 0)

        ' -- Set new values --
        m_objDataFileType.Name = strNewName
        m_objDataFileType.Order = bytNewOrder

        m_objDataFileType.Caption = txtCaption.Text
        m_objDataFileType.ShortCaption = txtShortCaption.Text
        m_objDataFileType.Publisher = txtPublisher.Text
        m_objDataFileType.FolderName = txtFolderName.Text
        m_objDataFileType.DatabaseFileName = txtDatabaseFileName.Text
        m_objDataFileType.HasSchemaIniFile = chkHasSchemaIniFile.Checked
        ' The working set, with all prefix edits made in this dialog, is copied onto the record.
        m_objDataFileType.Prefixes.Copy(m_objTempPrefixes)

        ' -- Save data file type information --
        If m_objDataFileType.DataFileTypeID = 0 Then
            bolResult = m_objDataFileTypes.SaveDataFileTypes(m_objDataFileType)
            If bolResult Then m_objDataFileTypes.AddDataFileType(m_objDataFileType)
        Else
            bolResult = m_objDataFileTypes.SaveDataFileTypes(m_objDataFileType)
            If bolResult And strOldName <> strNewName Then
                m_objDataFileTypes.RenameDataFileType(m_objDataFileType, strOldName, strNewName)
            End If
            If bolResult And bytOldOrder <> bytNewOrder Then
                m_objDataFileTypes.ReorderDataFileType(m_objDataFileType, bytOldOrder, bytNewOrder)
            End If
        End If

        ' -- Update system edition information --
        If bolResult Then
            ' Each listed edition is compared with its stored links. Checked but not linked adds
            ' the link and saves the edition. Unchecked but linked removes the link and saves.
            ' Editions whose state already matches are not saved.
            For i = 0 To lstEditions.Items.Count - 1
                objItem = lstEditions.Items(i)
                If objItem IsNot Nothing Then
                    If lstEditions.GetItemChecked(i) Then
                        ' --- Present ---
                        If objItem.LinkedLicensedDataFileTypes.Exists(m_objDataFileType) = False Then
                            objItem.LinkedLicensedDataFileTypes.AddDataFileType(m_objDataFileType)
                            m_objSystemEditions.SaveEdition(objItem)
                        End If
                    Else
                        ' --- Absent ---
                        If objItem.LinkedLicensedDataFileTypes.Exists(m_objDataFileType) Then
                            objItem.LinkedLicensedDataFileTypes.RemoveDataFileType(m_objDataFileType)
                            m_objSystemEditions.SaveEdition(objItem)
                        End If
                    End If
                End If
                objItem = Nothing
            Next
        End If

        ' -- Verify that save went through fine --
        If bolResult = False Then
            ' The dialog stays open. The fields assigned above are put back to their earlier values.
            m_objDataFileType.Name = strOldName
            m_objDataFileType.Order = bytOldOrder
            m_objDataFileType.Caption = strOldCaption
            m_objDataFileType.ShortCaption = strOldShortCaption
            m_objDataFileType.Publisher = strOldPublisher
            m_objDataFileType.FolderName = strOldFolderName
            m_objDataFileType.DatabaseFileName = strOldDatabaseFileName
            m_objDataFileType.HasSchemaIniFile = bolOldHasSchemaIniFile
            m_objDataFileType.Prefixes.Copy(objOldPrefixes)
            ' The edition loop runs only after a successful save, so no edition has been touched
            ' when this branch runs. A new record has not been added to the collection either.
            MessageBox.Show("Errors occurred saving data file type information.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' -- Finished --
        m_intDialogResult = Core.Dialogs._Constants.DialogResultEnum.OK
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Cancel leaves the record as loaded, because only cmdOK_Click writes its fields. Prefix
        ' edits in the working set are dropped.
        m_intDialogResult = Core.Dialogs._Constants.DialogResultEnum.Cancel
        Me.Close()
    End Sub

    '
    ' *************************** Private functions ****************************
    '

    Private Sub PopulateDataFileType()
        Dim bolLoading As Boolean

        ' The earlier flag is kept and restored at the end, so a nested call does not clear a flag
        ' set by its caller.
        bolLoading = m_bolLoading
        m_bolLoading = True

        ' An ID of 0 means a new record, which chooses the Add title.
        If m_objDataFileType.DataFileTypeID = 0 Then
            Me.Text = "Add Data File Type"
        Else
            Me.Text = "Edit Data File Type"
        End If

        txtName.Text = m_objDataFileType.Name
        txtOrder.Text = m_objDataFileType.Order.ToString

        txtCaption.Text = m_objDataFileType.Caption
        txtShortCaption.Text = m_objDataFileType.ShortCaption
        txtPublisher.Text = m_objDataFileType.Publisher
        txtFolderName.Text = m_objDataFileType.FolderName
        txtDatabaseFileName.Text = m_objDataFileType.DatabaseFileName
        chkHasSchemaIniFile.Checked = m_objDataFileType.HasSchemaIniFile

        m_bolLoading = bolLoading
    End Sub

    Private Sub PopulatePrefixes()
        ' If the working set is Nothing, ToArray fails, the error is skipped, and the list stays
        ' empty after Clear.
        On Error Resume Next

        lstPrefixes.Items.Clear()
        lstPrefixes.Items.AddRange(m_objTempPrefixes.ToArray)
    End Sub

    Private Sub PopulateEditions()
        Dim objItem As Data.Configuration.SystemEdition
        Dim enmEnum As IEnumerator

        ' -- Set up on error resume next statement --
        On Error Resume Next

        ' -- Clear list box --
        lstEditions.Items.Clear()

        ' -- Populate --
        enmEnum = m_objSystemEditions.GetEnumerator
        ' Each edition is listed with its box checked when it already links this record. The
        ' initial checks therefore mirror the stored links that cmdOK_Click later compares
        ' against.
        Do While enmEnum.MoveNext
            objItem = enmEnum.Current
            lstEditions.Items.Add(objItem)
            lstEditions.SetItemChecked(lstEditions.Items.Count - 1, objItem.LinkedLicensedDataFileTypes.Exists(m_objDataFileType))
        Loop
        ' The enumerator is disposed when it supports it, matching what For Each would do.
        If TypeOf enmEnum Is IDisposable Then CType(enmEnum, IDisposable).Dispose()

    End Sub

    Private Function AddPrefix() As Boolean
        ' An empty prefix string is passed here, where EditSelectedPrefix passes the selected
        ' prefix. The Boolean that comes back decides whether the list is redrawn.
        Return Dialogs.ShowEditDataFileTypePrefix(m_objTempPrefixes, "")
    End Function

    Private Function EditSelectedPrefix() As Boolean
        ' With no selection, this returns False without opening the dialog.
        Dim strData As String = GetSelectedPrefix()
        If strData Is Nothing Then
            EditSelectedPrefix = False
        Else
            EditSelectedPrefix = Dialogs.ShowEditDataFileTypePrefix(m_objTempPrefixes, strData)
        End If
    End Function

    Private Function RemoveSelectedPrefix() As Boolean
        Dim strData As String = GetSelectedPrefix()

        ' -- Return false if no name is selected --
        If strData Is Nothing Then
            RemoveSelectedPrefix = False
            Exit Function
        End If

        ' -- Verify action --
        If MessageBox.Show("Are you sure you want to remove the selected prefix?", "Remove Prefix?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
            RemoveSelectedPrefix = False
            Exit Function
        End If

        ' -- Remove prefix --
        m_objTempPrefixes.RemovePrefix(strData)
        RemoveSelectedPrefix = True

    End Function

    Private Function GetSelectedPrefix() As String
        Dim strData As String

        On Error Resume Next

        ' SelectedItem is an Object converted to String here. If there is no selection, or the
        ' conversion raises an error, On Error Resume Next leaves strData as Nothing, and callers
        ' treat that as no selection.
        strData = lstPrefixes.SelectedItem
        GetSelectedPrefix = strData

    End Function

    Private Function ValidateName() As Boolean
        ' -- See if record exists --
        If m_objDataFileType.DataFileTypeID = 0 Then
            ' For a new record, any existing type with the trimmed name rejects the input.
            If m_objDataFileTypes.ExistsByName(txtName.Text.Trim) Then
                ValidateName = False
            Else
                ValidateName = True
            End If
        Else
            ' Parsed as (Name = txtName.Text.Trim) = False, so the duplicate check runs only when an
            ' existing record's name has changed. Keeping its own name is never reported as taken.
            If m_objDataFileType.Name = txtName.Text.Trim = False And m_objDataFileTypes.ExistsByName(txtName.Text.Trim) Then
                ValidateName = False
            Else
                ValidateName = True
            End If
        End If

        ' -- Display message for invalid --
        If ValidateName = False Then
            ' The message is shown here, so callers only need to exit when the result is False.
            MessageBox.Show("The profile name is already taken.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Function

    Private Function ValidateOrder() As Boolean
        ' -- See if record exists --
        If m_objDataFileType.DataFileTypeID = 0 Then
            ' A new record is rejected when any type already uses the converted order.
            If m_objDataFileTypes.ExistsByOrder(ValidationWrapper.SafeByte(txtOrder.Text, 0)) Then
                ValidateOrder = False
            Else
                ValidateOrder = True
            End If
        Else
            ' An existing record is rejected only if its order changed and the new value is taken.
            ' For example, with order 4, the text "4" passes, while "7" fails when another type
            ' uses 7. And evaluates both sides, so ExistsByOrder runs even when the order is
            ' unchanged, but its result only matters when the order differs.
            If m_objDataFileType.Order <> ValidationWrapper.SafeByte(txtOrder.Text, 0) And m_objDataFileTypes.ExistsByOrder(ValidationWrapper.SafeByte(txtOrder.Text, 0)) Then
                ValidateOrder = False
            Else
                ValidateOrder = True
            End If
        End If

        ' -- Display message for invalid --
        If ValidateOrder = False Then
            ' As with the name check, the error is reported here, and cmdOK_Click just exits on
            ' False.
            MessageBox.Show("The order is already taken.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Function

End Class
