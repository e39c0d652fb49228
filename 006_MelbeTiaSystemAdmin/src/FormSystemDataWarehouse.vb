' A modal editor for a single system data warehouse record and its links to editions. On load it
' fills the name box, the formatted code box and a checked list of editions, where each check
' shows whether that edition already links to this warehouse. OK runs three checks in order: blank
' name, duplicate name, then duplicate code. It then writes the name and code onto the object and
' saves it through the owning collection. A new record is added after saving, while an existing
' one has its rename or code change passed on; finally each edition's links are brought into line
' with its checkbox. The three collection and record properties are used without null checks when
' OK is clicked, and the caller reads the outcome from the shadowed DialogResult.
Imports MelbeTia.Core
Imports MelbeTia.Core.Dialogs._Constants
Imports MelbeTia.Core.Resources
Imports MelbeTia.Data.Configuration

Friend NotInheritable Class FormSystemDataWarehouse

    ''' <summary>
    ''' Set to True while a Populate method writes a control, then put back to the value saved
    ''' before, so a nested populate call does not clear an outer one's flag.
    ''' </summary>
    Private m_bolLoading As Boolean
    Private m_objSystemDataWarehouses As MelbeTia.Data.Configuration.SystemDataWarehouses
    Private m_objSystemDataWarehouse As MelbeTia.Data.Configuration.SystemDataWarehouse
    Private m_objSystemEditions As MelbeTia.Data.Configuration.SystemEditions
    ''' <summary>
    ''' Set only by the OK path after a successful save and by Cancel, so closing the window any
    ''' other way leaves it at its default.
    ''' </summary>
    Private m_intDialogResult As DialogResultEnum

    Public Property SystemDataWarehouses() As MelbeTia.Data.Configuration.SystemDataWarehouses
        Get
            SystemDataWarehouses = m_objSystemDataWarehouses
        End Get
        Set(ByVal value As MelbeTia.Data.Configuration.SystemDataWarehouses)
            m_objSystemDataWarehouses = value
        End Set
    End Property

    Public Property SystemDataWarehouse() As MelbeTia.Data.Configuration.SystemDataWarehouse
        Get
            SystemDataWarehouse = m_objSystemDataWarehouse
        End Get
        Set(ByVal value As MelbeTia.Data.Configuration.SystemDataWarehouse)
            m_objSystemDataWarehouse = value
        End Set
    End Property

    Public Property SystemEditions() As MelbeTia.Data.Configuration.SystemEditions
        Get
            SystemEditions = m_objSystemEditions
        End Get
        Set(ByVal value As MelbeTia.Data.Configuration.SystemEditions)
            m_objSystemEditions = value
        End Set
    End Property

    ''' <summary>
    ''' Shadows the form's own DialogResult, so callers must read this property through this class
    ''' to get the result.
    ''' </summary>
    Public Shadows ReadOnly Property DialogResult As DialogResultEnum
        Get
            DialogResult = m_intDialogResult
        End Get
    End Property

    Private Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        ' With Resume Next, a failing populate step, such as one that reads an unset warehouse,
        ' leaves that control empty and carries on to the next instead of aborting the load.
        On Error Resume Next

        Icon = ResourcesHandler.GetApplicationIcon()

        PopulateName()
        PopulateCode()
        PopulateEditions()

    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click

        ' Nested so each check runs only when the one before it passed, and the user sees at most
        ' one error message.
        If ValidateNameBlank() Then
            If ValidateNameTaken() Then
                If ValidateReportCodeTaken() Then

                    Dim objSystemEdition As MelbeTia.Data.Configuration.SystemEdition
                    Dim strOldName As String
                    Dim strNewName As String
                    Dim intOldCode As Integer
                    Dim intNewCode As Integer
                    Dim intCount As Integer
                    Dim bolSuccess As Boolean

                    ' The old values are captured before being overwritten so they can be passed
                    ' to the rename and code-change calls and restored if the save fails.
                    strOldName = m_objSystemDataWarehouse.SystemDataWarehouseName
                    strNewName = txtName.Text.Trim()

                    intOldCode = m_objSystemDataWarehouse.SystemDataWarehouseCode
                    ' Text that is not numeric becomes 0. ValidateReportCodeTaken uses the same
                    ' conversion, so the code that was checked is the code that gets saved.
                    intNewCode = ValidationWrapper.SafeInt32(txtCode.Text, 0)

                    m_objSystemDataWarehouse.SystemDataWarehouseName = strNewName
                    m_objSystemDataWarehouse.SystemDataWarehouseCode = intNewCode

                    ' An ID of 0 marks a record not yet saved; it is added to the collection only
                    ' after the save succeeds.
                    If m_objSystemDataWarehouse.SystemDataWarehouseID = 0 Then

                        bolSuccess = m_objSystemDataWarehouses.SaveSystemDataWarehouse(m_objSystemDataWarehouse)

                        If bolSuccess Then
                            m_objSystemDataWarehouses.AddSystemDataWarehouse(m_objSystemDataWarehouse)
                        End If

                    Else

                        bolSuccess = m_objSystemDataWarehouses.SaveSystemDataWarehouse(m_objSystemDataWarehouse)

                        ' Rename and code-change propagation happen only after a successful save
                        ' and only when the value actually differs.
                        If bolSuccess And (strOldName <> strNewName) Then
                            m_objSystemDataWarehouses.RenameSystemDataWarehouse(m_objSystemDataWarehouse, strOldName, strNewName)
                        End If

                        If bolSuccess And (intOldCode <> intNewCode) Then
                            m_objSystemDataWarehouses.ChangeCode(m_objSystemDataWarehouse, intOldCode, intNewCode)
                        End If

                    End If


                    ' Edition links are synced only after the warehouse is saved. An edition is
                    ' saved only when its membership flips, so editions whose link already matches
                    ' the checkbox are not rewritten. The loop uses an index because
                    ' GetItemChecked needs one.
                    If bolSuccess Then

                        For intCount = 0 To lstEditions.Items.Count - 1 Step 1
                            objSystemEdition = CType(lstEditions.Items.Item(intCount), MelbeTia.Data.Configuration.SystemEdition)
                            If Not objSystemEdition Is Nothing Then
                                If lstEditions.GetItemChecked(intCount) Then
                                    If Not objSystemEdition.LinkedLicensedSystemDataWarehouses.Exists(m_objSystemDataWarehouse) Then
                                        objSystemEdition.LinkedLicensedSystemDataWarehouses.AddSystemDataWarehouse(m_objSystemDataWarehouse)
                                        m_objSystemEditions.SaveEdition(objSystemEdition)
                                    End If
                                Else
                                    If objSystemEdition.LinkedLicensedSystemDataWarehouses.Exists(m_objSystemDataWarehouse) Then
                                        objSystemEdition.LinkedLicensedSystemDataWarehouses.RemoveSystemDataWarehouse(m_objSystemDataWarehouse)
                                        m_objSystemEditions.SaveEdition(objSystemEdition)
                                    End If
                                End If
                            End If
                            objSystemEdition = Nothing
                        Next intCount

                    End If


                    ' On failure the in-memory name and code revert to their old values and the
                    ' form stays open so the user can retry.
                    If Not bolSuccess Then
                        m_objSystemDataWarehouse.SystemDataWarehouseName = strOldName
                        m_objSystemDataWarehouse.SystemDataWarehouseCode = intOldCode
                        MessageBox.Show("Errors occurred saving report.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                        Exit Sub
                    End If

                    m_intDialogResult = DialogResultEnum.OK
                    Me.Close()

                End If
            End If
        End If

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        m_intDialogResult = DialogResultEnum.Cancel
        Me.Close()
    End Sub

    Private Sub cmdGenerateNewCode_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdGenerateNewCode.Click
        CreateNewCode(False)
    End Sub

    Private Sub PopulateName()

        On Error Resume Next

        Dim bolOldLoadingValue As Boolean

        bolOldLoadingValue = m_bolLoading
        m_bolLoading = True

        txtName.Text = m_objSystemDataWarehouse.SystemDataWarehouseName

        m_bolLoading = bolOldLoadingValue

    End Sub

    Private Sub PopulateCode()

        On Error Resume Next

        Dim bolOldLoadingValue As Boolean

        bolOldLoadingValue = m_bolLoading
        m_bolLoading = True

        ' Shown through LICENSE_CODE_FORMAT and read back with SafeInt32 on OK.
        txtCode.Text = m_objSystemDataWarehouse.SystemDataWarehouseCode.ToString(LICENSE_CODE_FORMAT)

        m_bolLoading = bolOldLoadingValue

    End Sub

    Private Sub PopulateEditions()

        On Error Resume Next

        Dim objSystemEdition As MelbeTia.Data.Configuration.SystemEdition
        Dim bolChecked As Boolean

        ' Cleared first so that a repeat call does not duplicate entries. Each edition's check
        ' state is set at Count - 1, which is the index of the item just added.
        lstEditions.Items.Clear()

        For Each objSystemEdition In m_objSystemEditions
            lstEditions.Items.Add(objSystemEdition)
            bolChecked = objSystemEdition.LinkedLicensedSystemDataWarehouses.Exists(m_objSystemDataWarehouse)
            lstEditions.SetItemChecked(lstEditions.Items.Count - 1, bolChecked)
        Next objSystemEdition

    End Sub

    Private Function ValidateNameBlank() As Boolean

        Dim bolValid As Boolean

        bolValid = (txtName.Text.Trim().Length <> 0)
        If Not bolValid Then
            MessageBox.Show("The name cannot be blank.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            txtName.Focus()
        End If

        ValidateNameBlank = bolValid

    End Function

    Private Function ValidateNameTaken() As Boolean

        Dim bolValid As Boolean

        ' For a new record any existing name is a clash. For an existing record the lookup matters
        ' only when the name changed ignoring case, so editing "Sales" to "SALES" passes without a
        ' lookup.
        If m_objSystemDataWarehouse.SystemDataWarehouseID = 0 Then
            If m_objSystemDataWarehouses.ExistsByName(txtName.Text.Trim()) Then
                bolValid = False
            Else
                bolValid = True
            End If
        Else
            If (String.Compare(m_objSystemDataWarehouse.SystemDataWarehouseName, txtName.Text.Trim(), True) <> 0) And (m_objSystemDataWarehouses.ExistsByName(txtName.Text.Trim())) Then
                bolValid = False
            Else
                bolValid = True
            End If
        End If

        If Not bolValid Then
            MessageBox.Show("The name is already taken.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            txtName.Focus()
        End If

        ValidateNameTaken = bolValid

    End Function

    Private Function ValidateReportCodeTaken() As Boolean

        Dim bolValid As Boolean
        Dim intCode As Integer

        intCode = ValidationWrapper.SafeInt32(txtCode.Text, 0)

        ' Same split as the name check. An existing record whose code stays 42 passes without a
        ' lookup, while a new record clashes with any existing code.
        If m_objSystemDataWarehouse.SystemDataWarehouseID = 0 Then
            If m_objSystemDataWarehouses.ExistsByCode(intCode) Then
                bolValid = False
            Else
                bolValid = True
            End If
        Else
            If (m_objSystemDataWarehouse.SystemDataWarehouseCode <> intCode) And (m_objSystemDataWarehouses.ExistsByCode(intCode)) Then
                bolValid = False
            Else
                bolValid = True
            End If
        End If

        If Not bolValid Then
            MessageBox.Show("The code is already taken.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            txtCode.Focus()
        End If

        ValidateReportCodeTaken = bolValid

    End Function

    ''' <summary>
    ''' When bolSilent is True the confirmation prompt is skipped; the Generate button always passes
    ''' False. It only fills the text box, so nothing is saved until OK, where the code is checked
    ''' for duplicates.
    ''' </summary>
    Private Sub CreateNewCode(ByVal bolSilent As Boolean)

        Dim bolContinue As Boolean

        If Not bolSilent Then
            bolContinue = (MessageBox.Show("It is recommended not to change the code of a system data warehouse unless absolutely necessary.  Do you want to continue ?", "Question", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes)
        Else
            bolContinue = True
        End If

        If bolContinue Then
            txtCode.Text = m_objSystemDataWarehouses.CreateNewCode().ToString()
        End If

    End Sub

End Class
