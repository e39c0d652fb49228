' Shows the active app space's system profiles in a three-column list and lets the user add, edit
' or remove them. Setting ActiveAppSpace caches its SystemProfiles collection, which the list,
' add, edit and remove steps all read. RefreshDisplay fills the list and buttons once. Each button
' handler runs its action and rebuilds the list and buttons only when that action reports a
' change. The profile behind each row travels in the row's Tag, which edit and remove read back
' through GetSelectedProfile.
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace

Friend NotInheritable Class ControlSystemProfiles

    Implements ISystemAdminControl

    Private m_objActiveAppSpace As ActiveAppSpace
    ''' <summary>
    ''' Assigning also caches or clears the profile collection, so m_objProfiles always follows the
    ''' current app space.
    ''' </summary>
    Public Property ActiveAppSpace As ActiveAppSpace
        Get
            Return m_objActiveAppSpace
        End Get
        Set(ByVal value As ActiveAppSpace)
            m_objActiveAppSpace = value
            If (m_objActiveAppSpace IsNot Nothing) Then
                m_objProfiles = m_objActiveAppSpace.SystemProfiles
            Else
                m_objProfiles = Nothing
            End If
        End Set
    End Property

    Private m_objProfiles As SystemProfiles

#Region " Overrides "
    Public Overrides Function ToString() As String
        Return "Profiles"
    End Function
    ''' <summary>
    ''' Also returns True when obj is the string "Profiles", because String.Equals(Object) matches
    ''' any String with the same value, so the control can be matched by its ToString name.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If MyBase.Equals(obj) Then Return True
        If Me.ToString.Equals(obj) Then Return True
        Return False
    End Function
#End Region

#Region " Display "
    Private m_bolLoaded As Boolean

    Public Sub RefreshDisplay() Implements ISystemAdminControl.RefreshDisplay
        On Error Resume Next

        ' Loads only once per instance; the flag is set before populating, so a populate whose
        ' errors were skipped is not retried on later calls.
        If m_bolLoaded Then Return
        m_bolLoaded = True

        PopulateList()
        PopulateButtons()

    End Sub
#End Region

    ''' <summary>
    ''' Shadows the base Visible to satisfy the interface; reads and writes go straight to the base
    ''' control.
    ''' </summary>
    Public Shadows Property Visible As Boolean Implements ISystemAdminControl.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            MyBase.Visible = value
        End Set
    End Property

    Private Sub cmdAddProfile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddProfile.Click
        ' The list is rebuilt only when the dialog reports a change.
        If AddNewProfile() Then
            PopulateList()
            PopulateButtons()
            lstProfiles.Focus()
        End If
    End Sub
    Private Sub cmdEditProfile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEditProfile.Click
        If Me.EditSelectedProfile Then
            PopulateList()
            PopulateButtons()
            lstProfiles.Focus()
        End If
    End Sub
    Private Sub cmdRemoveProfile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRemoveProfile.Click
        If RemoveSelectedProfile() Then
            PopulateList()
            PopulateButtons()
            lstProfiles.Focus()
        End If
    End Sub

    Private Sub PopulateButtons()
        cmdAddProfile.Enabled = True
        ' Edit and remove need a row to act on, so both are disabled on an empty list.
        cmdEditProfile.Enabled = (lstProfiles.Items.Count > 0)
        cmdRemoveProfile.Enabled = (lstProfiles.Items.Count > 0)
    End Sub
    Private Sub PopulateList()
        On Error Resume Next
        Dim objProfile As SystemProfile
        Dim objSelectedProfile As SystemProfile
        Dim objProfiles As LinkedProfiles
        Dim objItem As System.Windows.Forms.ListViewItem
        Dim objSelection As System.Windows.Forms.ListViewItem = Nothing
        Dim strExists As String

        ' The selection is read before Clear so it can be restored after the rebuild.
        objSelectedProfile = GetSelectedProfile()
        objProfiles = Me.m_objActiveAppSpace.SystemEditions.EffectiveEdition.LinkedLicensedProfiles

        lstProfiles.Items.Clear()
        ' Columns are cleared and re-added on each call, so repeated refreshes don't stack
        ' duplicate columns.
        lstProfiles.Columns.Clear()

        lstProfiles.Columns.Add("", 25, HorizontalAlignment.Center)
        lstProfiles.Columns.Add("Profile Name", 300, HorizontalAlignment.Left)
        lstProfiles.Columns.Add("Profile Code", 100, HorizontalAlignment.Center)

        Dim objEnumerator As IEnumerator = m_objProfiles.GetEnumerator
        Do While objEnumerator.MoveNext
            objProfile = DirectCast(objEnumerator.Current, SystemProfile)
            ' The first column shows "X" for profiles the effective edition lists among its linked
            ' licensed profiles.
            If (objProfiles.Exists(objProfile)) Then
                strExists = "X"
            Else
                strExists = ""
            End If
            objItem = New System.Windows.Forms.ListViewItem(New String() {strExists, objProfile.ProfileName, objProfile.ProfileCode.ToString(LICENSE_CODE_FORMAT)})
            objItem.Tag = objProfile
            lstProfiles.Items.Add(objItem)
            ' SystemProfile.Equals decides the match, so the earlier selection is restored if an
            ' equal profile is still in the collection.
            If objProfile.Equals(objSelectedProfile) Then objSelection = objItem
        Loop
        If TypeOf objEnumerator Is IDisposable Then DirectCast(objEnumerator, IDisposable).Dispose()

        If (objSelection IsNot Nothing) Then
            objSelection.Selected = True
            lstProfiles.FocusedItem = objSelection
            lstProfiles.TopItem = objSelection
        ElseIf lstProfiles.Items.Count > 0 Then
            lstProfiles.Items(0).Selected = True
            lstProfiles.Items(0).Focused = True
        End If

    End Sub
    Private Function AddNewProfile() As Boolean
        On Error Resume Next
        Dim bolResult As Boolean = False
        ' A fresh SystemProfile goes to the dialog; any error leaves the result False, so nothing
        ' is repopulated.
        bolResult = Dialogs.ShowEditProfile(Me.m_objProfiles, New SystemProfile, m_objActiveAppSpace.Tables, m_objActiveAppSpace.SystemEditions)
        Return bolResult
    End Function
    Private Function EditSelectedProfile() As Boolean
        On Error Resume Next
        Dim objProfile As SystemProfile
        Dim bolResult As Boolean = False
        objProfile = GetSelectedProfile()
        If Not objProfile Is Nothing Then
            bolResult = Dialogs.ShowEditProfile(Me.m_objProfiles, objProfile, m_objActiveAppSpace.Tables, m_objActiveAppSpace.SystemEditions)
        Else
            bolResult = False
        End If
        Return bolResult
    End Function
    Private Function RemoveSelectedProfile() As Boolean
        Dim objProfile As SystemProfile
        Dim bolResult As Boolean
        objProfile = GetSelectedProfile()
        If Not objProfile Is Nothing Then
            ' Removal happens only after a Yes answer, and True tells the caller that the list
            ' changed.
            bolResult = (MessageBox.Show("Are you sure you want to remove the selected profile?", "Question", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes)
            If bolResult Then
                Me.m_objProfiles.RemoveProfile(objProfile)
            End If
        Else
            bolResult = False
        End If
        Return bolResult

    End Function

    Private Function GetSelectedProfile() As SystemProfile
        On Error Resume Next
        Dim objResult As SystemProfile
        ' SelectedItems(0) throws when nothing is selected; On Error Resume Next then skips the
        ' assignment, so Nothing is returned.
        objResult = DirectCast(lstProfiles.SelectedItems(0).Tag, SystemProfile)
        Return objResult
    End Function
End Class
