' Edits one system edition in a modal-style dialog. The caller must set SystemEditions and
' SystemEdition before the form loads. The SystemEdition setter clones the edition's options and
' licensed links into working copies, and the Set… buttons pass those copies to sub-dialogs. OK
' runs the validators in a fixed order, writes the controls and the working copies back into the
' edition, saves it, and then adds or renames it in the collection. The caller reads DialogResult,
' which OK or Cancel sets before the form closes.
Imports System.Windows.Forms
Imports MelbeTia.Core
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Data.Configuration

Friend NotInheritable Class FormSystemEdition

  Private m_objSystemEditions As SystemEditions
  Private m_objSystemEdition As SystemEdition
  Private m_objSystemOptions As SystemOptions
  ''' <summary>
  ''' Working clones made in the SystemEdition setter; they are written back into the edition only
  ''' when OK passes validation, so Cancel discards any sub-dialog changes.
  ''' </summary>
  Private m_objLinkedLicensedDataFileTypes As LinkedDataFileTypes
  Private m_objLinkedLicensedProfiles As LinkedProfiles
  Private m_objLinkedLicensedReports As LinkedReports
  Private m_objLinkedLicensedSystemDataWarehouses As LinkedSystemDataWarehouses
  ''' <summary>
  ''' Lookup collections taken from m_objSystemEditions; they supply the full set of choices shown
  ''' by the sub-dialogs and the product combo.
  ''' </summary>
  Private m_objSystemProducts As SystemProducts
  Private m_objSystemProfiles As SystemProfiles
  Private m_objSystemDataWarehouses As SystemDataWarehouses
  Private m_objDataFileTypes As DataFileTypes
  Private m_objLicensableReports As LicensableReports
  ''' <summary>
  ''' Assigned only by the OK and Cancel handlers; closing the form any other way leaves it
  ''' unassigned.
  ''' </summary>
  Private m_intDialogResult As Core.Dialogs._Constants.DialogResultEnum

  ''' <summary>
  ''' Each Populate method saves this flag, sets it while filling controls and then restores the
  ''' saved value, so a nested call cannot clear an outer caller's setting.
  ''' </summary>
  Private m_bolLoading As Boolean
  ''' <summary>
  ''' Name captured when the edition is assigned, because EditionName is overwritten on OK; used to
  ''' detect a rename and to let an edition keep its own name.
  ''' </summary>
  Private m_strOldEditionName As String

  Public Property SystemEditions() As SystemEditions
    Get
      Return m_objSystemEditions
    End Get
    Set(ByVal value As SystemEditions)
      ' All lookup caches are read from the new value at once, so the setter needs a non-Nothing
      ' collection.
      m_objSystemEditions = value
      m_objSystemProducts = m_objSystemEditions.SystemProducts
      m_objSystemProfiles = m_objSystemEditions.SystemProfiles
      m_objSystemDataWarehouses = m_objSystemEditions.SystemDataWarehouses
      m_objDataFileTypes = m_objSystemEditions.DataFileTypes
      m_objLicensableReports = m_objSystemEditions.LicensableReports
    End Set
  End Property

  Public Property SystemEdition() As SystemEdition
    Get
      Return m_objSystemEdition
    End Get
    Set(ByVal value As SystemEdition)
      ' Only the options and link lists are cloned; scalar fields are read straight from the
      ' edition at load and written back on OK.
      m_objSystemEdition = value
      m_strOldEditionName = m_objSystemEdition.EditionName
      m_objSystemOptions = m_objSystemEdition.SystemOptions.Clone
      m_objLinkedLicensedDataFileTypes = m_objSystemEdition.LinkedLicensedDataFileTypes.Clone
      m_objLinkedLicensedProfiles = m_objSystemEdition.LinkedLicensedProfiles.Clone
      m_objLinkedLicensedReports = m_objSystemEdition.LinkedLicensedReports.Clone
      m_objLinkedLicensedSystemDataWarehouses = m_objSystemEdition.LinkedLicensedSystemDataWarehouses.Clone
    End Set
  End Property

  Public ReadOnly Property DialogResult() As Core.Dialogs._Constants.DialogResultEnum
    Get
      Return m_intDialogResult
    End Get
  End Property

  Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' If any populate step fails, the error is ignored and execution continues, so the form still
    ' opens with whatever controls were filled.
    On Error Resume Next
    Me.Icon = Resources.ResourcesHandler.GetApplicationIcon

    PopulateSystemEdition()
    PopulateEditionType()
    PopulateProduct()
    PopulateEditionCode()

  End Sub

  Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
    Dim strOldName As String
    Dim strNewName As String
    Dim bolOK As Boolean

    ' The first failing validator shows its message and stops the save, so the user sees one error
    ' at a time; ValidateSystemEditionCode may also rewrite txtEditionCode.
    If ValidateSystemEditionNameBlank() = False Then Exit Sub
    If ValidateSystemEditionNameTooLong() = False Then Exit Sub
    If ValidateSystemEditionNameTaken() = False Then Exit Sub
    If ValidateSystemEditionProductBlank() = False Then Exit Sub
    If ValidateSystemEditionCode() = False Then Exit Sub

    ' Taken from the field captured at assignment, since the edition's own name changes two lines
    ' below.
    strOldName = m_strOldEditionName
    strNewName = txtName.Text.Trim
    m_objSystemEdition.EditionName = strNewName
    m_objSystemEdition.EditionDescription = txtDescription.Text
    m_objSystemEdition.EditionType = cboEditionType.Text
    ' Spaces are stripped before conversion, which mirrors the check in ValidateSystemEditionCode
    ' and the formatted text written by PopulateEditionCode.
    m_objSystemEdition.EditionCode = ValidationWrapper.SafeInt32(txtEditionCode.Text.Replace(" ", ""), 0)
    m_objSystemEdition.SubscribeURL = txtSubscribeURL.Text
    m_objSystemEdition.AutoTrialLength = ValidationWrapper.SafeInt32(cboAutoTrialLength.Text, 0)
    m_objSystemEdition.IsMainEdition = chkIsMainEdition.Checked
    m_objSystemEdition.IsFreeEdition = chkIsFreeEdition.Checked
    m_objSystemEdition.IsFreeEditionAutoLicensed = chkIsFreeEditionAutoLicensed.Checked
    ' Rank is converted as a byte, unlike the other numeric fields.
    m_objSystemEdition.Rank = ValidationWrapper.SafeByte(txtRank.Text, 0)
    m_objSystemEdition.SystemProduct = CType(cboProduct.SelectedItem, SystemProduct)

    ' The working copies are copied back into the edition's own collections only at this point,
    ' after every validator has passed.
    m_objSystemEdition.SystemOptions.Copy(m_objSystemOptions)
    m_objSystemEdition.LinkedLicensedDataFileTypes.Copy(m_objLinkedLicensedDataFileTypes)
    m_objSystemEdition.LinkedLicensedProfiles.Copy(m_objLinkedLicensedProfiles)
    m_objSystemEdition.LinkedLicensedReports.Copy(m_objLinkedLicensedReports)
    m_objSystemEdition.LinkedLicensedSystemDataWarehouses.Copy(m_objLinkedLicensedSystemDataWarehouses)

    ' An ID of 0 marks an edition that has not been saved yet; it joins the collection only if the
    ' save succeeds. The fields above are already assigned, so a failed save leaves the in-memory
    ' edition changed while the form stays open.
    If m_objSystemEdition.SystemEditionID = 0 Then
      bolOK = m_objSystemEditions.SaveEdition(m_objSystemEdition)
      If bolOK = True Then
        m_objSystemEditions.AddEdition(m_objSystemEdition)
      End If
    Else
      bolOK = m_objSystemEditions.SaveEdition(m_objSystemEdition)
      If bolOK = True Then
        ' RenameEdition is called only after a successful save and only when the trimmed name
        ' actually differs from the name captured at load.
        If strOldName <> strNewName Then
          m_objSystemEditions.RenameEdition(m_objSystemEdition, strOldName, strNewName)
        End If
      End If

    End If

    ' On failure the form stays open, so the user can retry or cancel.
    If bolOK = False Then
      MessageBox.Show("Errors occurred saving system edition.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
    Else
      m_intDialogResult = Core.Dialogs._Constants.DialogResultEnum.OK
      Me.Close()
    End If

  End Sub

  Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
    m_intDialogResult = Core.Dialogs._Constants.DialogResultEnum.Cancel
    Me.Close()
  End Sub

  Private Sub cmdGenerateNewEditionCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGenerateNewEditionCode.Click
    CreateNewEditionCode(False)
  End Sub

  Private Sub cmdSetProfiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetProfiles.Click
    ' The sub-dialog receives the full profile list as choices and edits the working clone in
    ' place.
    Dialogs.ShowEditLinkedLicensedProfiles(m_objSystemProfiles, m_objLinkedLicensedProfiles)
  End Sub

  Private Sub cmdSetLinkedLicensedReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetLinkedLicensedReport.Click
    Dialogs.ShowEditLinkedLicensedReport(m_objLicensableReports, m_objLinkedLicensedReports)
  End Sub

  Private Sub cmdSetLinkedLicensedDataFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetLinkedLicensedDataFiles.Click
    Dialogs.ShowEditLinkedLicensedDataFileTypes(m_objDataFileTypes, m_objLinkedLicensedDataFileTypes)
  End Sub

  Private Sub cmdSetDataWarehouses_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetDataWarehouses.Click
    Dialogs.ShowEditLinkedLicensedSystemDataWarehouses(m_objSystemDataWarehouses, m_objLinkedLicensedSystemDataWarehouses)
  End Sub

  Private Sub cmdSetSystemOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetSystemOptions.Click
    ' The final argument is True only when the edition is neither trialling nor licensed.
    Dialogs.ShowEditSystemOptions(m_objSystemOptions, SystemOptionsDialogModeEnum.SetSystemEditionsOptions, m_objSystemEditions, (m_objSystemEdition.IsTrialling = False) And (m_objSystemEdition.IsLicensed = False))
  End Sub

  Private Sub PopulateSystemEdition()
    Dim bolLoading As Boolean
    On Error Resume Next
    bolLoading = m_bolLoading
    m_bolLoading = True

    txtName.Text = m_objSystemEdition.EditionName
    txtDescription.Text = m_objSystemEdition.EditionDescription
    txtRank.Text = m_objSystemEdition.Rank.ToString
    txtSubscribeURL.Text = m_objSystemEdition.SubscribeURL
    ' Fixed choices are 0, 14 and 365. Text is assigned afterwards, so a stored length outside
    ' that list is still displayed and is converted back on OK.
    cboAutoTrialLength.Items.Clear()
    cboAutoTrialLength.Items.Add(0)
    cboAutoTrialLength.Items.Add(14)
    cboAutoTrialLength.Items.Add(365)
    cboAutoTrialLength.Text = m_objSystemEdition.AutoTrialLength.ToString
    chkIsMainEdition.Checked = m_objSystemEdition.IsMainEdition
    chkIsFreeEdition.Checked = m_objSystemEdition.IsFreeEdition
    chkIsFreeEditionAutoLicensed.Checked = m_objSystemEdition.IsFreeEditionAutoLicensed
    
    m_bolLoading = bolLoading

  End Sub

  Private Sub PopulateEditionType()
    Dim bolLoading As Boolean
    On Error Resume Next
    bolLoading = m_bolLoading
    m_bolLoading = True

    ' "Core Edition" is always offered. A special type adds only its own entry and locks the
    ' combo, so its type cannot change. Any other type leaves the combo enabled with "Core
    ' Edition" as the only list item, even though Text still shows the stored type.
    cboEditionType.Items.Clear()
    cboEditionType.Items.Add("Core Edition")
    If m_objSystemEdition.EditionType = "Custom Edition" Then
      cboEditionType.Items.Add("Custom Edition")
      cboEditionType.Enabled = False
    ElseIf m_objSystemEdition.EditionType = "Effective Edition" Then
      cboEditionType.Items.Add("Effective Edition")
      cboEditionType.Enabled = False
    ElseIf m_objSystemEdition.EditionType = "Additional Purchased Modules" Then
      cboEditionType.Items.Add("Additional Purchased Modules")
      cboEditionType.Enabled = False
    ElseIf m_objSystemEdition.EditionType = "Additional Subscription Modules" Then
      cboEditionType.Items.Add("Additional Subscription Modules")
      cboEditionType.Enabled = False
    ElseIf m_objSystemEdition.EditionType = "Additional Trial Modules" Then
      cboEditionType.Items.Add("Additional Trial Modules")
      cboEditionType.Enabled = False
    Else
      cboEditionType.Enabled = True
    End If
    cboEditionType.Text = m_objSystemEdition.EditionType

    m_bolLoading = bolLoading

  End Sub

  Private Sub PopulateProduct()
    Dim objProduct As SystemProduct
    Dim bolLoading As Boolean
    On Error Resume Next
    bolLoading = m_bolLoading
    m_bolLoading = True

    cboProduct.Items.Clear()
    ' Items are the product objects themselves, so OK can cast SelectedItem straight back to
    ' SystemProduct.
    For Each objProduct In m_objSystemProducts
      cboProduct.Items.Add(objProduct)
    Next
    ' The selection depends on the edition's product being found among the listed items. If
    ' nothing ends up selected, OK is rejected by ValidateSystemEditionProductBlank.
    cboProduct.SelectedItem = m_objSystemEdition.SystemProduct

    m_bolLoading = bolLoading

  End Sub

  Private Sub PopulateEditionCode()
    Dim bolLoading As Boolean
    On Error Resume Next
    bolLoading = m_bolLoading
    m_bolLoading = True

    ' The code is displayed with LICENSE_CODE_FORMAT; spaces are removed again whenever the text
    ' is read back.
    txtEditionCode.Text = m_objSystemEdition.EditionCode.ToString(LICENSE_CODE_FORMAT)

    m_bolLoading = bolLoading

  End Sub

  Private Function ValidateSystemEditionNameBlank() As Boolean
    Dim bolOK As Boolean

    bolOK = (txtName.Text.Trim.Length <> 0)
    If bolOK = False Then
      MessageBox.Show("The name cannot be blank.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
      txtName.Focus()
    End If

    Return bolOK

  End Function

  Private Function ValidateSystemEditionNameTooLong() As Boolean
    Dim bolOK As Boolean

    ' The 100-character limit applies after trimming, so surrounding spaces do not count.
    bolOK = (txtName.Text.Trim.Length <= 100)
    If bolOK = False Then
      MessageBox.Show("The name is too long.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
      txtName.Focus()
    End If

    Return bolOK

  End Function

  Private Function ValidateSystemEditionNameTaken() As Boolean
    Dim bolOK As Boolean

    ' A new edition is rejected for any existing name. An existing edition is rejected only when
    ' the trimmed name differs from its loaded name and another edition already has that name, so
    ' saving it unchanged passes.
    If m_objSystemEdition.SystemEditionID = 0 Then
      If m_objSystemEditions.Exists(txtName.Text.Trim) = True Then
        bolOK = False
      Else
        bolOK = True
      End If
    ElseIf m_strOldEditionName <> txtName.Text.Trim And m_objSystemEditions.Exists(txtName.Text.Trim) = True Then
      bolOK = False
    Else
      bolOK = True
    End If
    If bolOK = False Then
      MessageBox.Show("The name is already taken.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
      txtName.Focus()
    End If

    Return bolOK
  End Function

  Private Function ValidateSystemEditionProductBlank() As Boolean
    Dim bolOK As Boolean

    bolOK = (cboProduct.SelectedItem IsNot Nothing)
    If bolOK = False Then
      MessageBox.Show("The product name cannot be blank.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
      cboProduct.Focus()
    End If

    Return bolOK

  End Function

  Private Function ValidateSystemEditionCode() As Boolean
    Dim bolOK As Boolean
    Dim lngEditionCode As Long

    ' The value comes from SafeInt32 and is held in a Long; the digit-count check below works on
    ' its decimal text.
    lngEditionCode = ValidationWrapper.SafeInt32(txtEditionCode.Text.Replace(" ", ""), 0)

    ' The rule follows the type text in the combo. In each special-type branch the text box is
    ' reset to the required code whether or not the check passed. For example, Custom Edition with
    ' 123 shows the error and puts 999999999 in the box, so pressing OK again passes.
    If cboEditionType.Text = "Effective Edition" Then
      If lngEditionCode <> 0 Then
        MessageBox.Show("The effective edition must have an edition code of " & 0 & ".", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        bolOK = False
      Else
        bolOK = True
      End If
      txtEditionCode.Text = 0.ToString

    ElseIf cboEditionType.Text = "Custom Edition" Then
      If lngEditionCode <> 999999999 Then
        MessageBox.Show("The custom edition must have an edition code of " & 999999999 & ".", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        bolOK = False
      Else
        bolOK = True
      End If
      txtEditionCode.Text = 999999999.ToString

    ElseIf cboEditionType.Text = "Additional Purchased Modules" Then
      If lngEditionCode <> 0 Then
        MessageBox.Show("The additional purchased modules edition must have an edition code of " & 0 & ".", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        bolOK = False
      Else
        bolOK = True
      End If
      txtEditionCode.Text = 0.ToString

    ElseIf cboEditionType.Text = "Additional Subscription Modules" Then
      If lngEditionCode <> 0 Then
        MessageBox.Show("The additional subscription modules edition must have an edition code of " & 0 & ".", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        bolOK = False
      Else
        bolOK = True
      End If
      txtEditionCode.Text = 0.ToString

    ElseIf cboEditionType.Text = "Additional Trial Modules" Then
      If lngEditionCode <> 0 Then
        MessageBox.Show("The additional trial modules edition must have an edition code of " & 0 & ".", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        bolOK = False
      Else
        bolOK = True
      End If
      txtEditionCode.Text = 0.ToString

    ElseIf lngEditionCode = 0 Then
      MessageBox.Show("Edition Code is mandatory. It must be numeric and 9 characters long.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
      bolOK = False
    Else
      If lngEditionCode.ToString.Length <> 9 Then
        MessageBox.Show("Edition Code is mandatory. It must be numeric and 9 characters long.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        bolOK = False
      Else
        bolOK = True
      End If
    End If

    Return bolOK
  End Function

  ''' <summary>
  ''' When bolSilent is False, the user must confirm with Yes before the code is replaced; True
  ''' skips the prompt.
  ''' </summary>
  Private Sub CreateNewEditionCode(ByVal bolSilent As Boolean)
    Dim bolOK As Boolean

    If bolSilent = False Then
      bolOK = (MessageBox.Show("It is recommended not to change the edition code of an edition unless absolutely necessary.  Do you want to continue ?", "Question", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes)
    Else
      bolOK = True
    End If

    If bolOK = True Then
      ' The collection generates the code from the current type text. It is only placed in the
      ' text box here and is not checked until OK.
      txtEditionCode.Text = m_objSystemEditions.CreateNewEditionCode(cboEditionType.Text).ToString
    End If

  End Sub

End Class
