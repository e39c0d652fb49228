' Add-or-edit dialog for one system profile: it fills name, description and code boxes, a filtered
' checked list of tables and a checked list of editions from the objects the caller assigns
' through the properties before showing it. On OK it checks the name against the profile
' collection, copies the boxes and table checks onto the profile and saves it. For a new profile
' it then adds it to the collection; for a changed name it renames it there. Only after that save
' succeeds are edition links updated. The caller then reads DialogResult to tell a completed OK
' from Cancel.
Imports MelbeTia.Core
Imports MelbeTia.Core.Dialogs._Constants
Imports MelbeTia.Core.Resources
Imports MelbeTia.Data.Configuration

Friend NotInheritable Class FormSystemProfile

#Region "Member constants"

    Private Const COL_EDITION_ID As Integer = 0
    Private Const COL_EDITION_NAME As Integer = 1
    Private Const COL_EDITION_PRE_SELECTED As Integer = 2
    Private Const COL_EDITION_LBOUND As Integer = COL_EDITION_ID
    Private Const COL_EDITION_UBOUND As Integer = COL_EDITION_PRE_SELECTED

#End Region

#Region "Member variables"

    Private m_objSystemProfiles As SystemProfiles
    Private m_objSystemProfile As SystemProfile
    Private m_objTables As Tables
    Private m_objSystemEditions As SystemEditions
    ''' <summary>
    ''' Set only by the OK and Cancel handlers, so closing the form any other way leaves the enum's
    ''' default value here.
    ''' </summary>
    Private m_intDialogResult As DialogResultEnum

    ''' <summary>
    ''' While True, the filter combo's change handler does nothing. Each populate routine saves the
    ''' previous value and restores it rather than clearing it, so nested calls keep an outer
    ''' caller's setting.
    ''' </summary>
    Private m_bolLoading As Boolean

#End Region

#Region "Constructor"

#End Region

#Region "Public properties"

    Public Property SystemProfiles() As SystemProfiles
        Get
            SystemProfiles = m_objSystemProfiles
        End Get
        Set(ByVal objSystemProfiles As SystemProfiles)
            m_objSystemProfiles = objSystemProfiles
        End Set
    End Property

    Public Property SystemProfile() As SystemProfile
        Get
            SystemProfile = m_objSystemProfile
        End Get
        Set(ByVal objSystemProfile As SystemProfile)
            m_objSystemProfile = objSystemProfile
        End Set
    End Property

    Public Property Tables() As Tables
        Get
            Tables = m_objTables
        End Get
        Set(ByVal objTables As Tables)
            m_objTables = objTables
        End Set
    End Property

    Public Property SystemEditions() As SystemEditions
        Get
            SystemEditions = m_objSystemEditions
        End Get
        Set(ByVal objSystemEditions As SystemEditions)
            m_objSystemEditions = objSystemEditions
        End Set
    End Property

    Public ReadOnly Property DialogResult() As DialogResultEnum
        Get
            DialogResult = m_intDialogResult
        End Get
    End Property

#End Region

#Region "Form event handlers"

    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' An error inside any populate routine abandons that routine and continues with the next
        ' one, so the dialog can still open partly filled.
        On Error Resume Next

        Me.Icon = GetApplicationIcon()

        PopulateProfile()
        ' The filter must be filled before the tables, because PopulateTables reads the combo's
        ' selected item to choose its prefixes.
        PopulateTableFilter()
        PopulateTables()
        PopulateEditions()
    End Sub

#End Region

#Region "Control event handlers - Command Buttons"

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim objLink As SystemEdition
        Dim objLinkedEditions As SystemEditions
        Dim objTable As Table
        Dim lngListIndex As Integer
        Dim bolOK As Boolean
        Dim strOriginalProfileName As String
        Dim strProfileName As String

        ' On failure the validator has already shown its message; nothing is changed and the form
        ' stays open.
        If Me.ValidateProfileName Then

            ' The original name is kept so a rename can be passed to the collection, or the name
            ' put back if the save fails.
            strOriginalProfileName = m_objSystemProfile.ProfileName
            strProfileName = txtProfileName.Text.Trim

            m_objSystemProfile.ProfileName = strProfileName
            m_objSystemProfile.ProfileDesc = txtDescription.Text
            m_objSystemProfile.ProfileCode = SafeInt32(txtProfileCode.Text, 0)

            'Linked tables
            For lngListIndex = 0 To (lstTables.Items.Count - 1)
                ' Only rows visible under the current filter are applied. Tables hidden by the
                ' filter are never linked ones, because linked tables are always listed, so their
                ' state is untouched.
                objTable = lstTables.Items(lngListIndex)
                If lstTables.GetItemChecked(lngListIndex) Then
                    m_objSystemProfile.LinkedTables.AddTable(objTable)
                Else
                    m_objSystemProfile.LinkedTables.RemoveTable(objTable)
                End If
            Next lngListIndex

            'Need to save now to get it tagged
            If (m_objSystemProfile.ProfileID = 0) Then
                ' A new profile (ID 0) joins the collection only after its save succeeds. On
                ' failure, the object still carries the edited description, code and table links.
                bolOK = m_objSystemProfiles.SaveProfile(m_objSystemProfile)
                If bolOK Then
                    m_objSystemProfiles.AddProfile(m_objSystemProfile)
                End If
            Else
                bolOK = m_objSystemProfiles.SaveProfile(m_objSystemProfile)
                ' For example, renaming "Sales" to " Retail " trims to "Retail", which differs, so
                ' the collection is told to rename "Sales" to "Retail". A failed save reverts only
                ' the name, not the other edits.
                If (bolOK = True) And (strOriginalProfileName <> strProfileName) Then
                    Call m_objSystemProfiles.RenameProfile(strOriginalProfileName, strProfileName)
                ElseIf Not bolOK Then
                    m_objSystemProfile.ProfileName = strOriginalProfileName
                End If
            End If

            ' Editions are linked only once the profile save has succeeded, so a new profile is
            ' never attached to an edition before it is saved.
            If bolOK Then

                'Linked editions
                For lngListIndex = 0 To (lstEditions.Items.Count - 1)
                    objLink = lstEditions.Items(lngListIndex)
                    If Not (objLink Is Nothing) Then
                        If lstEditions.GetItemChecked(lngListIndex) Then
                            ' An edition is saved only when its link state actually changes. A
                            ' checked edition already linked, or an unchecked one not linked,
                            ' causes no save.
                            If Not objLink.LinkedLicensedProfiles.Exists(m_objSystemProfile) Then
                                objLink.LinkedLicensedProfiles.AddSystemProfile(m_objSystemProfile)
                                m_objSystemEditions.SaveEdition(objLink)
                            End If
                        Else
                            If objLink.LinkedLicensedProfiles.Exists(m_objSystemProfile) Then
                                objLink.LinkedLicensedProfiles.RemoveSystemProfile(m_objSystemProfile)
                                m_objSystemEditions.SaveEdition(objLink)
                            End If
                        End If
                    End If
                    objLink = Nothing
                Next lngListIndex

            End If

            ' On failure the form stays open with DialogResult unchanged, so the user can correct
            ' and press OK again.
            If bolOK = False Then
                MessageBox.Show("Errors occurred saving profile information.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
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

#End Region

#Region "Control event handlers - Other"

    ''' <summary>
    ''' Rebuilding re-reads check marks from the profile's stored links, so checks changed in the
    ''' list but not yet applied by OK are lost when the filter changes.
    ''' </summary>
    Private Sub cboTableFilter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTableFilter.SelectedIndexChanged
        If Not m_bolLoading Then
            Call PopulateTables()
        End If
    End Sub

    ''' <summary>
    ''' Affects only the tables shown under the current filter.
    ''' </summary>
    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        Dim lngListIndex As Integer

        For lngListIndex = 0 To (lstTables.Items.Count - 1)
            lstTables.SetItemChecked(lngListIndex, True)
        Next lngListIndex

    End Sub

    Private Sub cmdSelectNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectNone.Click
        Dim lngListIndex As Integer

        For lngListIndex = 0 To (lstTables.Items.Count - 1)
            lstTables.SetItemChecked(lngListIndex, False)
        Next lngListIndex

    End Sub

#End Region

#Region "Private procedures - Populate sections of the dialog"

    ''' <summary>
    ''' A profile ID of 0 marks a profile not yet saved, which also picks the window title.
    ''' </summary>
    Private Sub PopulateProfile()

        Dim bolLoading As Boolean

        bolLoading = m_bolLoading
        m_bolLoading = True

        If (m_objSystemProfile.ProfileID = 0) Then
            Me.Text = "Add Profile"
        Else
            Me.Text = "Edit Profile"
        End If

        txtProfileName.Text = m_objSystemProfile.ProfileName
        txtDescription.Text = m_objSystemProfile.ProfileDesc
        ' The code is shown in the shared license-code format from the imported dialog constants.
        txtProfileCode.Text = m_objSystemProfile.ProfileCode.ToString(LICENSE_CODE_FORMAT)

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateTableFilter()
        On Error Resume Next

        Dim bolLoading As Boolean

        bolLoading = m_bolLoading
        m_bolLoading = True

        cboTableFilter.Items.Clear()
        cboTableFilter.Items.Add(New TableFilter(TableFilterEnum.All))
        cboTableFilter.Items.Add(New TableFilter(TableFilterEnum.Standard))
        cboTableFilter.Items.Add(New TableFilter(TableFilterEnum.MYOB))
        cboTableFilter.Items.Add(New TableFilter(TableFilterEnum.GALTAREX))
        cboTableFilter.Items.Add(New TableFilter(TableFilterEnum.MYOBExo))
        cboTableFilter.Items.Add(New TableFilter(TableFilterEnum.QuickBooks))
        cboTableFilter.Items.Add(New TableFilter(TableFilterEnum.System))
        cboTableFilter.Items.Add(New TableFilter(TableFilterEnum.Xero))
        ' Selecting Standard raises SelectedIndexChanged. The loading flag set above stops that
        ' from building the table list here, so Form_Load builds it once afterwards.
        cboTableFilter.SelectedItem = New TableFilter(TableFilterEnum.Standard)

        m_bolLoading = bolLoading

    End Sub

    ''' <summary>
    ''' A table is listed when the filter is All, when the profile already links it, or when its
    ''' name begins with one of the filter's prefixes. Each listed table is checked exactly when the
    ''' profile links it.
    ''' </summary>
    Private Sub PopulateTables()
        On Error Resume Next

        Dim bolLoading As Boolean
        Dim objTable As Table
        Dim objTableFilter As TableFilter
        Dim strFilterPrefixes() As String
        Dim strFilterPrefix As String
        Dim bolBypassFilter As Boolean
        Dim bolMatch As Boolean
        Dim bolChecked As Boolean

        bolLoading = m_bolLoading
        m_bolLoading = True

        objTableFilter = cboTableFilter.SelectedItem
        strFilterPrefixes = objTableFilter.GetFilterPrefixes()
        ' The All filter skips the prefix test entirely, so every table is listed.
        bolBypassFilter = (objTableFilter.Value = TableFilterEnum.All)

        lstTables.Items.Clear()
        For Each objTable In m_objTables

            bolMatch = False
            If bolBypassFilter Then
                bolMatch = True
            ElseIf m_objSystemProfile.LinkedTables.IsLinked(objTable) Then
                bolMatch = True
            Else
                For Each strFilterPrefix In strFilterPrefixes
                    If StringBeginsWith(objTable.TableName, strFilterPrefix) Then
                        bolMatch = True
                    End If
                    ' The prefix loop stops at the first prefix that matches.
                    If bolMatch Then Exit For
                Next strFilterPrefix
            End If

            If bolMatch Then
                lstTables.Items.Add(objTable)
                bolChecked = m_objSystemProfile.LinkedTables.IsLinked(objTable)
                ' The new row is the last item, so its index is Count - 1.
                lstTables.SetItemChecked(lstTables.Items.Count - 1, bolChecked)
            End If
        Next objTable

        m_bolLoading = bolLoading

    End Sub

    ''' <summary>
    ''' Lists every edition and checks those whose licensed-profile links already include this
    ''' profile. OK compares these checks against the same links to decide which editions to save.
    ''' </summary>
    Private Sub PopulateEditions()
        On Error Resume Next

        Dim objLink As SystemEdition

        lstEditions.Items.Clear()
        For Each objLink In m_objSystemEditions
            lstEditions.Items.Add(objLink)
            lstEditions.SetItemChecked(lstEditions.Items.Count - 1, objLink.LinkedLicensedProfiles.Exists(m_objSystemProfile))
        Next objLink

    End Sub

    ''' <summary>
    ''' Shows an error and returns False when the trimmed name is already used by another profile.
    ''' For a new profile, any existing match counts, so adding "Retail" when "Retail" exists is
    ''' refused.
    ''' </summary>
    Private Function ValidateProfileName() As Boolean

        Dim bolIsDuplicate As Boolean
        Dim bolIsValid As Boolean

        If (m_objSystemProfile.ProfileID = 0) Then
            bolIsDuplicate = m_objSystemProfiles.Exists(txtProfileName.Text.Trim)
            bolIsValid = Not bolIsDuplicate
        Else
            ' An edited profile keeping its current name is not a duplicate of itself; any other
            ' name already in the collection is refused. This compares the trimmed box text,
            ' as the save on OK does.
            bolIsDuplicate = ((m_objSystemProfile.ProfileName <> txtProfileName.Text.Trim) And m_objSystemProfiles.Exists(txtProfileName.Text.Trim))
            bolIsValid = Not bolIsDuplicate
        End If

        If Not bolIsValid Then
            MessageBox.Show("The profile name is already taken.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        ValidateProfileName = bolIsValid

    End Function

#End Region

End Class
