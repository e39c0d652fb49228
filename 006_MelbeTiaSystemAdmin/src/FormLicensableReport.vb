' Runs a dialog that creates or edits one licensable report: its name, its numeric report code and
' which system editions link to it. The caller must set LicensableReports, LicensableReport and
' SystemEditions before showing the form, because Load reads all three to fill the name box, the
' code box and the checked edition list. OK runs three validations, writes the new values onto the
' report, saves it through the collection, then adds, renames or re-codes it there. After a
' successful save it updates and saves the changed edition links. If the save fails, it puts the
' old name and code back on the report object.
#Region " Imports "

Imports MelbeTia.Data.Configuration
Imports MelbeTia.Core.ValidationWrapper
Imports MelbeTia.Core.Dialogs._Constants
Imports MelbeTia.Core.Resources

#End Region

Friend Class FormLicensableReport

#Region " Class Level Variables "

    Private m_bolLoading As Boolean
    Private m_objLicensableReports As LicensableReports
    Private m_objLicensableReport As LicensableReport
    Private m_objSystemEditions As SystemEditions
    ''' <summary>
    ''' Holds the custom result that the caller reads through DialogResult. Only the OK path after a
    ''' successful save and the Cancel button set it.
    ''' </summary>
    Private m_intDialogResult As DialogResultEnum

#End Region

#Region " Public Properties "

    Public Property LicensableReports() As LicensableReports
        Get
            Return m_objLicensableReports
        End Get
        Set(ByVal value As LicensableReports)
            m_objLicensableReports = value
        End Set
    End Property

    Public Property LicensableReport() As LicensableReport
        Get
            Return m_objLicensableReport
        End Get
        Set(ByVal value As LicensableReport)
            m_objLicensableReport = value
        End Set
    End Property

    Public Property SystemEditions() As SystemEditions
        Get
            Return m_objSystemEditions
        End Get
        Set(ByVal value As SystemEditions)
            m_objSystemEditions = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the custom enum instead of the form's built-in DialogResult, so the caller must read
    ''' this property to learn how the dialog ended.
    ''' </summary>
    Public ReadOnly Property DialogResult() As DialogResultEnum
        Get
            Return m_intDialogResult
        End Get
    End Property

#End Region

#Region " Form Event Handlers "

    ''' <summary>
    ''' With Resume Next, a failure in one populate step is ignored and the later steps still run,
    ''' so the form can open partly filled.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        On Error Resume Next

        Me.Icon = ResourcesHandler.GetApplicationIcon

        PopulateName()
        PopulateCode()
        PopulateEditions()

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Dim strOldName As String
        Dim strNewName As String
        Dim intOldReportCode As Integer
        Dim intNewReportCode As Integer
        Dim bolSaved As Boolean
        Dim intCount As Integer
        Dim objEdition As SystemEdition

        ' AndAlso stops at the first failing check, so only one error message appears and only one
        ' control takes focus.
        If ValidateNameBlank() AndAlso ValidateNameTaken() AndAlso ValidateReportCodeTaken() Then

            strOldName = m_objLicensableReport.ReportName
            strNewName = txtName.Text.Trim
            intOldReportCode = m_objLicensableReport.ReportCode
            intNewReportCode = SafeInt32(txtReportCode.Text, 0)
            ' The new values go onto the shared report object before saving because
            ' SaveLicensableReport takes the object itself. The failure branch below undoes this.
            m_objLicensableReport.ReportName = strNewName
            m_objLicensableReport.ReportCode = intNewReportCode

            ' A ReportID of 0 marks a report not yet stored. It joins the collection only after it
            ' saves successfully.
            If m_objLicensableReport.ReportID = 0 Then

                bolSaved = m_objLicensableReports.SaveLicensableReport(m_objLicensableReport)
                If bolSaved Then m_objLicensableReports.AddLicensableReport(m_objLicensableReport)

            Else

                bolSaved = m_objLicensableReports.SaveLicensableReport(m_objLicensableReport)
                ' Rename and ChangeReportCode run only when that value actually changed, and they
                ' get both the old and new values.
                If bolSaved And (strOldName <> strNewName) Then m_objLicensableReports.RenameLicensableReport(m_objLicensableReport, strOldName, strNewName)
                If bolSaved And (intOldReportCode <> intNewReportCode) Then m_objLicensableReports.ChangeReportCode(m_objLicensableReport, intOldReportCode, intNewReportCode)

            End If

            If bolSaved Then

                ' Iterate the Editions list and reflect any checks
                For intCount = 0 To lstEditions.Items.Count - 1
                    objEdition = CType(lstEditions.Items(intCount), SystemEdition)
                    If objEdition IsNot Nothing Then
                        If lstEditions.GetItemChecked(intCount) Then
                            If Not objEdition.LinkedLicensedReports.Exists(m_objLicensableReport) Then
                                objEdition.LinkedLicensedReports.AddReport(m_objLicensableReport)
                                m_objSystemEditions.SaveEdition(objEdition)
                            End If
                        Else
                            If objEdition.LinkedLicensedReports.Exists(m_objLicensableReport) Then
                                objEdition.LinkedLicensedReports.RemoveReport(m_objLicensableReport)
                                m_objSystemEditions.SaveEdition(objEdition)
                            End If
                        End If
                    End If
                    objEdition = Nothing
                Next

            End If

            ' Restoring the old name and code keeps the in-memory report matching what is stored.
            ' Edition links are only touched after a successful save, so they need no rollback.
            If Not bolSaved Then
                m_objLicensableReport.ReportName = strOldName
                m_objLicensableReport.ReportCode = intOldReportCode
                MessageBox.Show("Errors occurred saving report.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                m_intDialogResult = DialogResultEnum.OK
                Me.Close()
            End If

        End If

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        m_intDialogResult = DialogResultEnum.Cancel
        Me.Close()

    End Sub

    Private Sub cmdGenerateNewCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGenerateNewCode.Click

        CreateNewCode(False)

    End Sub

    ''' <summary>
    ''' Each populate method saves m_bolLoading, sets it while writing a control, then restores the
    ''' saved value, so a nested call cannot clear a flag that an outer caller set.
    ''' </summary>
    Private Sub PopulateName()

        On Error Resume Next

        Dim bolLoading As Boolean

        bolLoading = m_bolLoading
        m_bolLoading = True

        txtName.Text = m_objLicensableReport.ReportName

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateCode()

        On Error Resume Next

        Dim bolLoading As Boolean

        bolLoading = m_bolLoading
        m_bolLoading = True

        txtReportCode.Text = m_objLicensableReport.ReportCode.ToString(LICENSE_CODE_FORMAT)

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateEditions()

        On Error Resume Next

        Dim objEdition As SystemEdition
        Dim bolChecked As Boolean

        lstEditions.Items.Clear()

        ' Each edition starts checked when its LinkedLicensedReports already contains this report.
        ' The OK handler later compares against this same test.
        For Each objEdition In m_objSystemEditions

            lstEditions.Items.Add(objEdition)

            bolChecked = objEdition.LinkedLicensedReports.Exists(m_objLicensableReport)
            lstEditions.SetItemChecked(lstEditions.Items.Count - 1, bolChecked)

        Next

    End Sub

    Private Function ValidateNameBlank() As Boolean

        Dim bolResult As Boolean

        ' The Integer length converts implicitly to Boolean: 0 becomes False and any nonzero
        ' length becomes True. So a name of "   " trims to length 0 and fails.
        bolResult = txtName.Text.Trim.Length

        If Not bolResult Then
            MessageBox.Show("The name cannot be blank.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtName.Focus()
        End If

        Return bolResult

    End Function

    Private Function ValidateNameTaken() As Boolean

        Dim bolResult As Boolean

        ' A new report conflicts with any existing name. A stored report is checked only when its
        ' name differs from its current name, so keeping "Sales" as "Sales" does not collide with
        ' itself.
        If m_objLicensableReport.ReportID = 0 Then
            If m_objLicensableReports.NameExists(txtName.Text.Trim) Then
                bolResult = False
            Else
                bolResult = True
            End If
        Else
            If (m_objLicensableReport.ReportName <> txtName.Text.Trim) And (m_objLicensableReports.NameExists(txtName.Text.Trim)) Then
                bolResult = False
            Else
                bolResult = True
            End If
        End If

        If Not bolResult Then
            MessageBox.Show("The name is already taken.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtName.Focus()
        End If

        Return bolResult

    End Function

    Private Function ValidateReportCodeTaken() As Boolean

        Dim bolValid As Boolean
        Dim intReportCode As Integer

        ' The code is parsed again from the text box, using the same SafeInt32 call with fallback
        ' 0 that cmdOK_Click uses when it stores the code.
        intReportCode = SafeInt32(txtReportCode.Text, 0)

        If m_objLicensableReport.ReportID = 0 Then
            If m_objLicensableReports.ReportCodeExists(intReportCode) Then
                bolValid = False
            Else
                bolValid = True
            End If
        Else
            ' This follows the same self-exclusion rule as ValidateNameTaken: an unchanged code on
            ' a stored report always passes.
            If (m_objLicensableReport.ReportCode <> intReportCode) And (m_objLicensableReports.ReportCodeExists(intReportCode)) Then
                bolValid = False
            Else
                bolValid = True
            End If
        End If

        If Not bolValid Then
            MessageBox.Show("The report code is already taken.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtReportCode.Focus()
        End If

        Return bolValid

    End Function

    ''' <summary>
    ''' When bolSilent is False, the user must confirm with Yes first; the Generate button passes
    ''' False. The new code only fills the text box. It is validated and stored only when OK
    ''' succeeds, so cancelling discards it.
    ''' </summary>
    Private Sub CreateNewCode(ByVal bolSilent As Boolean)

        Dim bolContinue As Boolean

        If Not bolSilent Then
            bolContinue = (MessageBox.Show("It is recommended not to change the code of a report unless absolutely necessary.  Do you want to continue ?", "Question", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes)
        Else
            bolContinue = True
        End If

        ' The generated code is shown with plain ToString, while PopulateCode formats the stored
        ' code with LICENSE_CODE_FORMAT.
        If bolContinue Then txtReportCode.Text = m_objLicensableReports.CreateNewCode.ToString

    End Sub

#Region " Removed "

    Private Sub lstEditions_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstEditions.SelectedIndexChanged

    End Sub

#End Region

#End Region

End Class
