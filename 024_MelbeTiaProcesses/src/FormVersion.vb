' Runs a dialog that adds or edits one Version inside a Versions collection; the caller must set
' Versions, Version and Mode before showing it, because Load dereferences all three. Load fills
' every control from the version through the Populate routines. OK validates, copies control
' values back into the same Version object, rebuilds its linked versions, saves through the
' collection, then rewrites the reverse links held by other versions and notifies the VBA side.
' The shared m_bolLoading flag silences event handlers while controls are filled in code and stops
' the ItemCheck handlers from re-entering. Afterwards the caller reads DialogResult and
' RequireGetData.
Imports System.Text

Imports MelbeTia.Core.Dialogs._Constants
Imports MelbeTia.Core.Resources
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Processes.Shared.VBABridge

Public Class FormVersion

  ''' <summary>
  ''' Set to Cancel by the cancel button and to OK only after a successful save; any other way of
  ''' closing leaves the enum's default value.
  ''' </summary>
  Private m_intDialogResult As DialogResultEnum
  ''' <summary>
  ''' Mode drives the title, the name-taken rule, the periods-type warning and whether OK adds the
  ''' version to the collection or only saves and renames it.
  ''' </summary>
  Private m_intMode As VersionEditModeEnum

  ''' <summary>
  ''' Iterated to build the adjustment lists and cash-flow combos, and used for every save, add and
  ''' rename.
  ''' </summary>
  Private m_objVersions As Versions
  ''' <summary>
  ''' Edited in place on OK; if the save fails, only VersionName is put back and the other copied
  ''' fields keep their new values.
  ''' </summary>
  Private m_objVersion As Version

  ''' <summary>
  ''' Its UseAdjustmentVersions flag decides whether the two link lists are filled and enabled at
  ''' all.
  ''' </summary>
  Private m_objEffectiveOptions As EffectiveOptions

  ''' <summary>
  ''' Its UseMonthlyPeriods and UseWeeklyPeriods flags limit which periods types the combo offers.
  ''' </summary>
  Private m_objSystemOptions As SystemOptions

  ''' <summary>
  ''' True while controls are changed in code, so CheckedChanged and ItemCheck ignore those changes;
  ''' each Populate routine saves and restores the previous value, so nesting inside Load keeps it
  ''' True until Load ends.
  ''' </summary>
  Private m_bolLoading As Boolean
  ''' <summary>
  ''' Raised whenever a link is checked, unchecked or edited through the settings dialog; cleared
  ''' again by Cancel.
  ''' </summary>
  Private m_bolRequireGetData As Boolean

  ''' <summary>
  ''' Both option objects are read once here, so later workspace or licensing changes are not seen
  ''' by an open form.
  ''' </summary>
  Public Sub New()
    Me.InitializeComponent()
    m_objSystemOptions = ActiveAppSpace.Singleton.Licensing.EffectiveLicensingOptions
    m_objEffectiveOptions = ActiveWorkspace.Singleton.EffectiveOptions
  End Sub


#Region "Properties"

  Public ReadOnly Property DialogResult() As DialogResultEnum
    Get
      DialogResult = m_intDialogResult
    End Get
  End Property

  Public ReadOnly Property RequireGetData() As Boolean
    Get
      RequireGetData = m_bolRequireGetData
    End Get
  End Property

  ''' <summary>
  ''' Must be assigned before the form loads; nothing here checks Versions, Version or Mode for
  ''' Nothing.
  ''' </summary>
  Public Property Versions() As Versions
    Get
      Versions = m_objVersions
    End Get
    Set(ByVal Value As Versions)
      m_objVersions = Value
    End Set
  End Property

  Public Property Version() As Version
    Get
      Version = m_objVersion
    End Get
    Set(ByVal Value As Version)
      m_objVersion = Value
    End Set
  End Property

  Public Property Mode() As VersionEditModeEnum
    Get
      Mode = m_intMode
    End Get
    Set(ByVal Value As VersionEditModeEnum)
      m_intMode = Value
    End Set
  End Property

#End Region

#Region "Form Control"

  ''' <summary>
  ''' Order matters: PopulateTabs runs before PopulateVersionType fills the type combo, so its type
  ''' comes from the version itself, and PopulateLockFields must follow everything else it depends
  ''' on because ToggleUnlockPassword blanks the password boxes.
  ''' </summary>
  Private Sub FormVersion_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Me.Load
    m_bolLoading = True

    Call Me.SetIcon()
    Call Me.PopulateFormName()
    Call Me.PopulateTabs()
    Call Me.PopulateVersionName()
    Call Me.PopulateVersionDescription()
    Call Me.PopulateVersionType()
    Call Me.PopulatePeriodsType()
    Call Me.PopulateEarningsCalculationType()
    Call Me.PopulateVersionOpeningBalanceType()
    Call Me.PopulateCashFlowSettings()
    Call Me.PopulateLinkedVersionsAdjusts()
    Call Me.PopulateLinkedVersionsAdjusted()
    Call Me.PopulateLockFields()

    m_bolLoading = False
  End Sub

#End Region

#Region "Protection Tab"

  ''' <summary>
  ''' Clears and re-enables the password boxes when the user toggles the lock; during Load,
  ''' PopulateLockFields does this itself.
  ''' </summary>
  Private Sub chkLocked_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkLocked.CheckedChanged
    If Not m_bolLoading Then
      Call Me.ToggleUnlockPassword()
    End If
  End Sub

#End Region

#Region "Adjusts Tab"

  Private Sub cmdAdjustsSettings_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdAdjustsSettings.Click
    Call Me.ShowVersionAdjustmentSettingsForm(lstAdjusts, cmdAdjustsSettings)
  End Sub

  ''' <summary>
  ''' Enables the settings button only for a checked item; when nothing is selected SelectedIndex is
  ''' -1, GetItemChecked throws, and the catch leaves the button as it was.
  ''' </summary>
  Private Sub lstAdjusts_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles lstAdjusts.SelectedIndexChanged
    Try
      If lstAdjusts.GetItemChecked(lstAdjusts.SelectedIndex) Then
        Me.cmdAdjustsSettings.Enabled = True
      Else
        Me.cmdAdjustsSettings.Enabled = False
      End If
    Catch ex As Exception

    End Try
  End Sub

  ''' <summary>
  ''' ItemCheck fires before the check state changes, so the final state is chosen by writing
  ''' eventArgs.NewValue. Checking runs the circular-reference test and, if it passes, attaches a
  ''' fresh link typed "Increase", discarding any earlier link settings; a failure or an uncheck
  ''' removes the link. The flag blocks re-entry, and Refresh redraws the item text produced by
  ''' VersionLinkDisplay.ToString.
  ''' </summary>
  Private Sub lstAdjusts_ItemCheck(ByVal eventSender As Object, ByVal eventArgs As ItemCheckEventArgs) Handles lstAdjusts.ItemCheck
    Dim objVersionLinkDisplay As VersionLinkDisplay
    Dim objVersionLink As VersionLink

    If Not m_bolLoading Then
      m_bolLoading = True

      objVersionLinkDisplay = lstAdjusts.Items(eventArgs.Index)
      If eventArgs.NewValue = CheckState.Checked Then
        If Me.ValidateAdjustsVersion(objVersionLinkDisplay.Version) Then
          objVersionLink = New VersionLink
          objVersionLink.AdjustmentType = "Increase"
          objVersionLinkDisplay.VersionLink = objVersionLink
          eventArgs.NewValue = CheckState.Checked
        Else
          objVersionLinkDisplay.VersionLink = Nothing
          eventArgs.NewValue = CheckState.Unchecked
        End If
      Else
        objVersionLinkDisplay.VersionLink = Nothing
        eventArgs.NewValue = CheckState.Unchecked
      End If

      lstAdjusts.Refresh()

      m_bolRequireGetData = True

      m_bolLoading = False
    End If
  End Sub

#End Region

#Region "Adjusted By Tab"

  Private Sub cmdAdjustedBySettings_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdAdjustedBySettings.Click
    Call Me.ShowVersionAdjustmentSettingsForm(lstAdjustedBy, cmdAdjustedBySettings)
  End Sub

  Private Sub lstAdjustedBy_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles lstAdjustedBy.SelectedIndexChanged
    Try
      If lstAdjustedBy.GetItemChecked(lstAdjustedBy.SelectedIndex) Then
        Me.cmdAdjustedBySettings.Enabled = True
      Else
        Me.cmdAdjustedBySettings.Enabled = False
      End If
    Catch ex As Exception

    End Try
  End Sub

  ''' <summary>
  ''' Same rules as the Adjusts handler, but the candidate is checked as a version that adjusts this
  ''' one. SetItemChecked raises a nested ItemCheck, which returns at once because m_bolLoading is
  ''' already True.
  ''' </summary>
  Private Sub lstAdjustedBy_ItemCheck(ByVal eventSender As Object, ByVal eventArgs As ItemCheckEventArgs) Handles lstAdjustedBy.ItemCheck
    Dim objVersionLinkDisplay As VersionLinkDisplay
    Dim objVersionLink As VersionLink

    If Not m_bolLoading Then
      m_bolLoading = True

      objVersionLinkDisplay = lstAdjustedBy.Items.Item(eventArgs.Index)
      If eventArgs.NewValue = CheckState.Checked Then
        If Me.ValidateAdjustedByVersion(objVersionLinkDisplay.Version) Then
          objVersionLink = New VersionLink
          objVersionLink.AdjustmentType = "Increase"
          objVersionLinkDisplay.VersionLink = objVersionLink
          eventArgs.NewValue = CheckState.Checked
        Else
          objVersionLinkDisplay.VersionLink = Nothing
          eventArgs.NewValue = CheckState.Unchecked
        End If
      Else
        objVersionLinkDisplay.VersionLink = Nothing
        eventArgs.NewValue = CheckState.Unchecked
      End If

      lstAdjustedBy.SetItemChecked(eventArgs.Index, eventArgs.NewValue = CheckState.Checked)

      lstAdjustedBy.Invalidate()
      lstAdjustedBy.Refresh()

      m_bolRequireGetData = True

      m_bolLoading = False
    End If
  End Sub

#End Region

#Region "OK, Cancel"

  ''' <summary>
  ''' Clears RequireGetData so the caller does not reload, even if links were toggled before
  ''' cancelling.
  ''' </summary>
  Private Sub cmdCancel_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdCancel.Click
    m_bolRequireGetData = False
    m_intDialogResult = DialogResultEnum.Cancel
    Me.Close()
  End Sub

  ''' <summary>
  ''' Commits the dialog. The validators are chained with AndAlso, so only the first failure shows
  ''' its message, and ValidatePeriodsType, which may prompt, runs only after all three name checks
  ''' pass.
  ''' </summary>
  Private Sub cmdOK_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdOK.Click
    Dim bolSaved As Boolean
    Dim bolClearData As Boolean
    Dim strOriginalName As String
    Dim strNewName As String
    Dim objVersionLinkDisplay As VersionLinkDisplay
    Dim i As Integer
    Dim objLinkedVersion As Version
    Dim objVersionLink As VersionLink

    If Me.ValidateVersionNameBlank AndAlso Me.ValidateVersionNameTooLong AndAlso Me.ValidateVersionNameTaken AndAlso Me.ValidatePeriodsType(bolClearData) AndAlso ValidateUnlockPassword() Then

      ' Data is cleared under the current name, before the rename below takes effect.
      If bolClearData Then
        Call VBABridge_Versions_ClearData(m_objVersion.VersionName)
      End If

      ' The original name is needed for the collection and VBA rename and for restoring the name
      ' after a failed save.
      strOriginalName = m_objVersion.VersionName
      strNewName = txtName.Text.Trim

      m_objVersion.VersionName = strNewName
      m_objVersion.VersionDescription = txtDescription.Text
      ' Only the Value of each existing type object is overwritten; the version keeps its own type
      ' instances.
      m_objVersion.PeriodsType.value = CType(cboPeriodsType.SelectedItem, PeriodsType).value
      m_objVersion.EarningsCalculationType.Value = CType(cboEarningsCalculationType.SelectedItem, VersionEarningsCalculationType).Value
      m_objVersion.OpeningBalanceType.Value = CType(cboVersionOpeningBalanceType.SelectedItem, VersionOpeningBalanceType).Value
      m_objVersion.Locked = chkLocked.Checked
      m_objVersion.UnlockPassword = txtUnlockPassword1.Text
      m_objVersion.UnlockedManually = False

      ' Links are rebuilt from nothing: checked Adjusts items first, then the cash-flow links.
      ' When the Adjusts list is disabled, no adjust links are added back after this clear.
      m_objVersion.LinkedVersions.ClearLinkedVersions()

      If lstAdjusts.Enabled Then
        For i = 0 To lstAdjusts.Items.Count - 1
          ' Only checked items that still carry a link are kept; the link receives its target
          ' version here, at commit time.
          If lstAdjusts.GetItemChecked(i) Then
            objVersionLinkDisplay = lstAdjusts.Items(i)
            objVersionLink = objVersionLinkDisplay.VersionLink
            If objVersionLink IsNot Nothing Then
              objVersionLink.Version = objVersionLinkDisplay.Version
              m_objVersion.LinkedVersions.AddLinkedVersion(objVersionLink)
            End If
          End If
        Next
      End If

      ' A cash-flow version gets up to two links tagged "Cash Flow Source" and "Cash Flow Ageing",
      ' each added only when its combo has a selection.
      Select Case m_objVersion.VersionType.value
        Case VersionTypeEnum.CashFlow
          objVersionLink = New VersionLink
          objVersionLink.Version = CType(cboCashFlowSourceVersion.SelectedItem, Version)
          objVersionLink.AdjustmentType = "Cash Flow Source"
          If objVersionLink.Version IsNot Nothing Then
            m_objVersion.LinkedVersions.AddLinkedVersion(objVersionLink)
          End If

          objVersionLink = New VersionLink
          objVersionLink.Version = CType(cboCashFlowAgeingVersion.SelectedItem, Version)
          objVersionLink.AdjustmentType = "Cash Flow Ageing"
          If objVersionLink.Version IsNot Nothing Then
            m_objVersion.LinkedVersions.AddLinkedVersion(objVersionLink)
          End If
      End Select

      ' In Add mode the version joins the collection only after SaveVersion succeeds. In Edit mode
      ' the rename runs only on success, and the case-sensitive <> means a case-only change such
      ' as "Plan" to "PLAN" still renames.
      Select Case m_intMode
        Case VersionEditModeEnum.AddVersion
          bolSaved = m_objVersions.SaveVersion(m_objVersion)
          If bolSaved Then
            m_objVersions.AddVersion(m_objVersion)
          End If

        Case VersionEditModeEnum.EditVersion
          bolSaved = m_objVersions.SaveVersion(m_objVersion)
          If bolSaved And (strOriginalName <> strNewName) Then
            m_objVersions.RenameVersion(m_objVersion, strOriginalName, strNewName)
            Call VBABridge_Versions_RenameVersion(strOriginalName, strNewName)
          End If
      End Select

      ' Reverse links live on the other versions. A checked item replaces any existing link to
      ' this version with the item's link, now pointing at m_objVersion; an unchecked item removes
      ' an existing one. Each changed version is saved on its own. This runs before bolSaved is
      ' examined.
      If lstAdjustedBy.Enabled Then
        For i = 0 To lstAdjustedBy.Items.Count - 1
          objVersionLinkDisplay = lstAdjustedBy.Items(i)
          objLinkedVersion = objVersionLinkDisplay.Version

          If lstAdjustedBy.GetItemChecked(i) Then
            objVersionLink = objVersionLinkDisplay.VersionLink
            If objVersionLink IsNot Nothing Then
              objVersionLink.Version = m_objVersion
              objLinkedVersion.LinkedVersions.RemoveLinkedVersionByID(m_objVersion.VersionID)
              objLinkedVersion.LinkedVersions.AddLinkedVersion(objVersionLink)
              m_objVersions.SaveVersion(objLinkedVersion)
            End If
          Else
            If objLinkedVersion.LinkedVersions.LinkedVersionExists(m_objVersion.VersionID) Then
              objLinkedVersion.LinkedVersions.RemoveLinkedVersionByID(m_objVersion.VersionID)
              m_objVersions.SaveVersion(objLinkedVersion)
            End If
          End If

          ' Clearing both references stops a link from one item being carried to the next item.
          objLinkedVersion = Nothing
          objVersionLink = Nothing
        Next
      End If

      ' The VBA side reloads versions whatever the save result was.
      Call VBABridge_Versions_ReloadVersions()

      ' On success a cash-flow version is processed under its new name. On failure the name is
      ' restored, the form stays open and DialogResult is left unset.
      If bolSaved Then
        If m_objVersion.VersionType.value = VersionTypeEnum.CashFlow Then
          Call VBABridge_Versions_ProcessCashFlow(m_objVersion.VersionName)
        End If
      Else
        MessageBox.Show("Errors occurred saving version.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        m_objVersion.VersionName = strOriginalName
        Exit Sub
      End If

      m_intDialogResult = DialogResultEnum.OK
      Me.Close()
    End If
  End Sub

#End Region

#Region "Populate Controls"

  ''' <summary>
  ''' A mode other than the two cases keeps the designer's title.
  ''' </summary>
  Private Sub PopulateFormName()

    Select Case m_intMode
      Case VersionEditModeEnum.AddVersion
        Me.Text = "Add Version"
      Case VersionEditModeEnum.EditVersion
        Me.Text = "Edit Version"
    End Select

  End Sub

  ''' <summary>
  ''' Removes the tabs that do not apply to the version type. Cash flow keeps the cash-flow tab and
  ''' opens it. Reserved loses budget, cash-flow, Adjusts and Adjusted By and opens Protection.
  ''' Budget keeps budget settings and both link tabs. Every other type keeps the link tabs and
  ''' opens Adjusts. Removing the budget tab before the Select repeats the removal done in the
  ''' non-budget cases.
  ''' </summary>
  Private Sub PopulateTabs()
    Dim objVersionType As VersionType

    objVersionType = Me.GetSelectedVersionType

    If objVersionType.Value <> VersionTypeEnum.Budget Then
      tabs.TabPages.Remove(tabBudgetSettings)
    End If

    Select Case objVersionType.Value
      Case VersionTypeEnum.CashFlow
        tabs.TabPages.Remove(tabBudgetSettings)
        tabs.TabPages.Remove(tabAdjusts)
        tabs.TabPages.Remove(tabAdjustedBy)
        tabs.SelectedTab = tabCashFlowSettings

      Case VersionTypeEnum.Reserved
        tabs.TabPages.Remove(tabBudgetSettings)
        tabs.TabPages.Remove(tabCashFlowSettings)
        tabs.TabPages.Remove(tabAdjusts)
        tabs.TabPages.Remove(tabAdjustedBy)
        tabs.SelectedTab = tabProtection

      Case VersionTypeEnum.Budget
        tabs.TabPages.Remove(tabCashFlowSettings)
        tabs.SelectedTab = tabBudgetSettings

      Case Else
        tabs.TabPages.Remove(tabBudgetSettings)
        tabs.TabPages.Remove(tabCashFlowSettings)
        tabs.SelectedTab = tabAdjusts
    End Select
  End Sub

  ''' <summary>
  ''' System versions show their name but cannot rename it; the same IsSystem rule locks the other
  ''' editable fields below.
  ''' </summary>
  Private Sub PopulateVersionName()
    Dim bolLoading As Boolean

    bolLoading = m_bolLoading
    m_bolLoading = True

    txtName.Text = m_objVersion.VersionName

    If Not m_objVersion.IsSystem Then
      lblName.Enabled = True
      txtName.Enabled = True
    Else
      lblName.Enabled = False
      txtName.Enabled = False
    End If

    m_bolLoading = bolLoading
  End Sub

  Private Sub PopulateVersionDescription()
    Dim bolLoading As Boolean

    bolLoading = m_bolLoading
    m_bolLoading = True

    txtDescription.Text = m_objVersion.VersionDescription

    If Not m_objVersion.IsSystem Then
      lblDescription.Enabled = True
      txtDescription.Enabled = True
    Else
      lblDescription.Enabled = False
      txtDescription.Enabled = False
    End If

    m_bolLoading = bolLoading
  End Sub

  ''' <summary>
  ''' The combo holds only the current type and is always disabled, so the type is fixed in this
  ''' dialog; it is filled so GetSelectedVersionType can read it.
  ''' </summary>
  Private Sub PopulateVersionType()
    Dim bolLoading As Boolean

    bolLoading = m_bolLoading
    m_bolLoading = True

    cboVersionType.Items.Clear()
    cboVersionType.Items.Add(m_objVersion.VersionType)
    cboVersionType.SelectedItem = m_objVersion.VersionType

    lblVersionType.Enabled = False
    cboVersionType.Enabled = False

    m_bolLoading = bolLoading
  End Sub

  ''' <summary>
  ''' NotSet appears only when the version is still NotSet. Monthly or Weekly is offered when
  ''' licensed or already in use, so a version keeps its current value even without the licence.
  ''' Example: weekly-only licence and a Monthly version give Monthly and Weekly. New instances are
  ''' added, so selection depends on the combo's Equals-based lookup.
  ''' </summary>
  Private Sub PopulatePeriodsType()
    Dim bolLoading As Boolean

    bolLoading = m_bolLoading
    m_bolLoading = True

    cboPeriodsType.Items.Clear()

    If m_objVersion.PeriodsType.Value = PeriodsTypeEnum.[NotSet] Then
      cboPeriodsType.Items.Add(New PeriodsType(PeriodsTypeEnum.[NotSet]))
    End If

    If m_objSystemOptions.UseMonthlyPeriods OrElse m_objVersion.PeriodsType.Value = PeriodsTypeEnum.Monthly Then
      cboPeriodsType.Items.Add(New PeriodsType(PeriodsTypeEnum.Monthly))
    End If

    If m_objSystemOptions.UseWeeklyPeriods OrElse m_objVersion.PeriodsType.Value = PeriodsTypeEnum.Weekly Then
      cboPeriodsType.Items.Add(New PeriodsType(PeriodsTypeEnum.Weekly))
    End If

    cboPeriodsType.SelectedItem = m_objVersion.PeriodsType

    If Not m_objVersion.IsSystem Then
      lblPeriodsType.Enabled = True
      cboPeriodsType.Enabled = True
    Else
      lblPeriodsType.Enabled = False
      cboPeriodsType.Enabled = False
    End If

    m_bolLoading = bolLoading
  End Sub

  ''' <summary>
  ''' Offers every value in VersionEarningsCalculationType.All and preselects the version's current
  ''' one.
  ''' </summary>
  Private Sub PopulateEarningsCalculationType()
    Dim bolLoading As Boolean

    bolLoading = m_bolLoading
    m_bolLoading = True

    cboEarningsCalculationType.Items.Clear()
    cboEarningsCalculationType.Items.AddRange(VersionEarningsCalculationType.All)
    cboEarningsCalculationType.SelectedItem = m_objVersion.EarningsCalculationType

    If Not m_objVersion.IsSystem Then
      lblEarningsCalculationType.Enabled = True
      cboEarningsCalculationType.Enabled = True
    Else
      lblEarningsCalculationType.Enabled = False
      cboEarningsCalculationType.Enabled = False
    End If

    m_bolLoading = bolLoading
  End Sub

  ''' <summary>
  ''' Same pattern as the earnings combo, using VersionOpeningBalanceType.All.
  ''' </summary>
  Private Sub PopulateVersionOpeningBalanceType()
    Dim bolLoading As Boolean

    bolLoading = m_bolLoading
    m_bolLoading = True

    cboVersionOpeningBalanceType.Items.Clear()
    cboVersionOpeningBalanceType.Items.AddRange(VersionOpeningBalanceType.All)
    cboVersionOpeningBalanceType.SelectedItem = m_objVersion.OpeningBalanceType

    If Not m_objVersion.IsSystem Then
      lblVersionOpeningBalanceType.Enabled = True
      cboVersionOpeningBalanceType.Enabled = True
    Else
      lblVersionOpeningBalanceType.Enabled = False
      cboVersionOpeningBalanceType.Enabled = False
    End If

    m_bolLoading = bolLoading
  End Sub

  ''' <summary>
  ''' Lists every other version whose CanAdjust is true, excluding the edited object by reference.
  ''' The link is looked up in this version's own LinkedVersions by the candidate's ID. An item is
  ''' checked when the link exists and its AdjustmentType is non-empty. Because nothing is selected
  ''' yet, the settings button follows the last item's checked state.
  ''' </summary>
  Private Sub PopulateLinkedVersionsAdjusts()
    Dim objAdjustsVersion As Version
    Dim objVersionLink As VersionLink
    Dim objVersionLinkDisplay As VersionLinkDisplay
    Dim bolLoading As Boolean

    bolLoading = m_bolLoading
    m_bolLoading = True

    lstAdjusts.Items.Clear()

    If m_objEffectiveOptions.UseAdjustmentVersions Then
      For Each objAdjustsVersion In m_objVersions
        If objAdjustsVersion.CanAdjust And (objAdjustsVersion IsNot m_objVersion) Then
          objVersionLink = m_objVersion.LinkedVersions.LinkedVersionByID(objAdjustsVersion.VersionID)

          objVersionLinkDisplay = New VersionLinkDisplay(objAdjustsVersion, objVersionLink)
          lstAdjusts.Items.Add(objVersionLinkDisplay)

          If (objVersionLink IsNot Nothing) AndAlso (objVersionLink.AdjustmentType.Length > 0) Then
            lstAdjusts.SetItemChecked(lstAdjusts.Items.Count - 1, True)
          Else
            lstAdjusts.SetItemChecked(lstAdjusts.Items.Count - 1, False)
          End If

          objVersionLink = Nothing
        End If
      Next

      lstAdjusts.Enabled = True
      cmdAdjustsSettings.Enabled = (lstAdjusts.Items.Count > 0) AndAlso lstAdjusts.GetItemChecked(lstAdjusts.Items.Count - 1)
    Else
      lstAdjusts.Enabled = False
      cmdAdjustsSettings.Enabled = False
    End If

    m_bolLoading = bolLoading
  End Sub

  ''' <summary>
  ''' Mirror of the Adjusts list: here the link is read from each candidate's LinkedVersions using
  ''' this version's ID, so the list shows who adjusts this version.
  ''' </summary>
  Private Sub PopulateLinkedVersionsAdjusted()
    Dim objAdjustedByVersion As Version
    Dim objVersionLink As VersionLink
    Dim objVersionLinkDisplay As VersionLinkDisplay
    Dim bolLoading As Boolean

    bolLoading = m_bolLoading
    m_bolLoading = True

    lstAdjustedBy.Items.Clear()

    If m_objEffectiveOptions.UseAdjustmentVersions Then
      For Each objAdjustedByVersion In m_objVersions
        If objAdjustedByVersion.CanAdjust And (objAdjustedByVersion IsNot m_objVersion) Then
          objVersionLink = objAdjustedByVersion.LinkedVersions.LinkedVersionByID(m_objVersion.VersionID)

          objVersionLinkDisplay = New VersionLinkDisplay(objAdjustedByVersion, objVersionLink)
          lstAdjustedBy.Items.Add(objVersionLinkDisplay)

          If (objVersionLink IsNot Nothing) AndAlso (objVersionLink.AdjustmentType.Length > 0) Then
            lstAdjustedBy.SetItemChecked(lstAdjustedBy.Items.Count - 1, True)
          Else
            lstAdjustedBy.SetItemChecked(lstAdjustedBy.Items.Count - 1, False)
          End If

          objVersionLink = Nothing
        End If
      Next

      lstAdjustedBy.Enabled = True
      cmdAdjustedBySettings.Enabled = (lstAdjustedBy.Items.Count > 0) AndAlso lstAdjustedBy.GetItemChecked(lstAdjustedBy.Items.Count - 1)
    Else
      lstAdjustedBy.Enabled = False
      cmdAdjustedBySettings.Enabled = False
    End If

    m_bolLoading = bolLoading
  End Sub

  ''' <summary>
  ''' Fills the combos only for cash-flow versions: Budget and Forecast versions are source
  ''' candidates, and Reserved versions are ageing candidates. Any existing source and ageing links
  ''' are preselected; for other types the combos are left untouched.
  ''' </summary>
  Private Sub PopulateCashFlowSettings()
    Dim bolLoading As Boolean
    Dim objVersionType As VersionType
    Dim objVersion As Version
    Dim objSourceVersion As Version
    Dim objAgeingVersion As Version

    bolLoading = m_bolLoading
    m_bolLoading = True

    objVersionType = GetSelectedVersionType()
    Select Case objVersionType.Value
      Case VersionTypeEnum.CashFlow
        cboCashFlowSourceVersion.Items.Clear()
        cboCashFlowAgeingVersion.Items.Clear()

        For Each objVersion In m_objVersions
          Select Case objVersion.VersionType.value
            Case VersionTypeEnum.Budget, VersionTypeEnum.Forecast
              cboCashFlowSourceVersion.Items.Add(objVersion)

            Case VersionTypeEnum.Reserved
              cboCashFlowAgeingVersion.Items.Add(objVersion)

          End Select
        Next

        objSourceVersion = m_objVersion.LinkedVersions.GetLinkedCashFlowSourceVersion()
        If objSourceVersion IsNot Nothing Then
          cboCashFlowSourceVersion.SelectedItem = objSourceVersion
        End If

        objAgeingVersion = m_objVersion.LinkedVersions.GetLinkedCashFlowAgeingVersion()
        If objAgeingVersion IsNot Nothing Then
          cboCashFlowAgeingVersion.SelectedItem = objAgeingVersion
        End If
    End Select

    m_bolLoading = bolLoading
  End Sub

  ''' <summary>
  ''' chkLocked is set while m_bolLoading is True, so its handler stays silent. ToggleUnlockPassword
  ''' is called explicitly before the passwords are written because it blanks both boxes. For
  ''' non-system versions the password boxes are enabled only when the version is locked.
  ''' </summary>
  Private Sub PopulateLockFields()
    Dim bolLoading As Boolean

    bolLoading = m_bolLoading
    m_bolLoading = True

    chkLocked.Checked = m_objVersion.Locked
    Call ToggleUnlockPassword()

    txtUnlockPassword1.Text = m_objVersion.UnlockPassword
    txtUnlockPassword2.Text = m_objVersion.UnlockPassword

    If Not m_objVersion.IsSystem Then
      chkLocked.Enabled = True
      lblUnlockPasswordInstructions.Enabled = m_objVersion.Locked
      txtUnlockPassword1.Enabled = m_objVersion.Locked
      txtUnlockPassword2.Enabled = m_objVersion.Locked
    Else
      chkLocked.Enabled = False
      lblUnlockPasswordInstructions.Enabled = False
      txtUnlockPassword1.Enabled = False
      txtUnlockPassword2.Enabled = False
    End If

    m_bolLoading = bolLoading
  End Sub

  ''' <summary>
  ''' Returns, in order, the combo's selection, the version's own type, or a new Budget type; Budget
  ''' applies only when both earlier sources are Nothing.
  ''' </summary>
  Private Function GetSelectedVersionType() As VersionType
    Dim objVersionType As VersionType

    objVersionType = cboVersionType.SelectedItem
    If (objVersionType Is Nothing) AndAlso (m_objVersion IsNot Nothing) Then
      objVersionType = m_objVersion.VersionType
    End If
    If objVersionType Is Nothing Then
      objVersionType = New VersionType(VersionTypeEnum.Budget)
    End If

    GetSelectedVersionType = objVersionType
  End Function

#End Region

#Region "Validation"

  ''' <summary>
  ''' Each validator shows its own message and returns focus to the name box when it fails.
  ''' </summary>
  Private Function ValidateVersionNameBlank() As Boolean

    ValidateVersionNameBlank = (txtName.Text.Trim.Length <> 0)

    If Not ValidateVersionNameBlank Then
      MessageBox.Show("The version name cannot be blank.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
      txtName.Focus()
    End If

  End Function

  ''' <summary>
  ''' The limit applies after trimming: 52 characters ending in two spaces trims to 50 and passes.
  ''' </summary>
  Private Function ValidateVersionNameTooLong() As Boolean

    ValidateVersionNameTooLong = (txtName.Text.Trim.Length <= 50)

    If Not ValidateVersionNameTooLong Then
      MessageBox.Show("The version name is too long.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
      txtName.Focus()
    End If

  End Function

  ''' <summary>
  ''' Add mode fails on any DefinedExists match. Edit mode looks only when the new name differs
  ''' case-insensitively from the current one, so "budget" to "Budget" skips the lookup. Any other
  ''' mode leaves the default False and shows the message.
  ''' </summary>
  Private Function ValidateVersionNameTaken() As Boolean

    Select Case m_intMode
      Case VersionEditModeEnum.AddVersion
        If m_objVersions.DefinedExists(txtName.Text.Trim) = True Then
          ValidateVersionNameTaken = False
        Else
          ValidateVersionNameTaken = True
        End If

      Case VersionEditModeEnum.EditVersion
        If (String.Compare(m_objVersion.VersionName, txtName.Text.Trim, True) <> 0) AndAlso (m_objVersions.DefinedExists(txtName.Text.Trim) = True) Then
          ValidateVersionNameTaken = False
        Else
          ValidateVersionNameTaken = True
        End If
    End Select

    If Not ValidateVersionNameTaken Then
      MessageBox.Show("The name is already taken.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
      txtName.Focus()
    End If

  End Function

  ''' <summary>
  ''' Compares the combo's text with the version's current PeriodsType.ToString. In Edit mode a
  ''' change prompts: Yes returns True and requests a data clear through the ByRef flag, and No
  ''' cancels the OK. Add mode never clears.
  ''' </summary>
  Private Function ValidatePeriodsType(ByRef bolClearData As Boolean) As Boolean

    If m_intMode = VersionEditModeEnum.EditVersion Then
      If cboPeriodsType.Text <> m_objVersion.PeriodsType.ToString Then
        ValidatePeriodsType = (MessageBox.Show("The periods type has changed.  All data entered previously will be lost.  Do you want to continue?", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes)
        bolClearData = ValidatePeriodsType
      Else
        ValidatePeriodsType = True
        bolClearData = False
      End If
    Else
      ValidatePeriodsType = True
      bolClearData = False
    End If

  End Function

  ''' <summary>
  ''' Checked only when locked; two empty boxes match and pass. Unlike the name checks, a failure
  ''' does not move focus.
  ''' </summary>
  Private Function ValidateUnlockPassword() As Boolean

    If chkLocked.Checked Then
      If txtUnlockPassword1.Text <> txtUnlockPassword2.Text Then
        ValidateUnlockPassword = False
      Else
        ValidateUnlockPassword = True
      End If
    Else
      ValidateUnlockPassword = True
    End If

    If Not ValidateUnlockPassword Then
      MessageBox.Show("The password entered does not match the confirmation password field.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End If

  End Function

#End Region

#Region "Helpers"

  ''' <summary>
  ''' Blanks both boxes on every call, so unticking and re-ticking the lock discards a typed
  ''' password; enabled states mirror the checkbox.
  ''' </summary>
  Private Sub ToggleUnlockPassword()

    txtUnlockPassword1.Text = ""
    txtUnlockPassword2.Text = ""

    lblUnlockPasswordInstructions.Enabled = chkLocked.Checked
    lblUnlockPassword1.Enabled = chkLocked.Checked
    txtUnlockPassword1.Enabled = chkLocked.Checked
    lblUnlockPassword2.Enabled = chkLocked.Checked
    txtUnlockPassword2.Enabled = chkLocked.Checked

  End Sub

#End Region

#Region "Version Link Management"

  ''' <summary>
  ''' The edited version is the source and the candidate is the destination it would adjust.
  ''' </summary>
  Private Function ValidateAdjustsVersion(ByVal objDestinationVersion As Version) As Boolean

    ValidateAdjustsVersion = Me.ValidateAdjustsAdjustedByList(m_objVersion, objDestinationVersion)

    If Not ValidateAdjustsVersion Then
      MessageBox.Show("This version cannot adjust " & objDestinationVersion.VersionName & " as it would create a circular reference.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End If
  End Function

  ''' <summary>
  ''' Two tests. First, the candidate's stored link graph must not reach the edited version. Second,
  ''' every version checked in Adjusted By will adjust this one, so each one must differ from the
  ''' candidate, and the candidate's graph must not reach it. Example: if B is checked in Adjusted
  ''' By, ticking B in Adjusts fails at the Equals test.
  ''' </summary>
  Private Function ValidateAdjustsAdjustedByList(ByVal objSourceVersion As Version, ByVal objDestinationVersion As Version) As Boolean
    Dim i As Integer
    Dim objLinkedVersion As Version

    ValidateAdjustsAdjustedByList = True

    'Check if the objDestinationVersion's linked versions contain the
    'objSourceVersion.  This ensures we don't get into a circular reference.
    If ValidateAdjustsAdjustedByList Then
      ValidateAdjustsAdjustedByList = ValidateAdjustsVersionRecurring(objSourceVersion, objDestinationVersion)
    End If

    'Next we then also need to check the linked versions of this version.
    'if the objSourceVersion is in the array, then we can't add the objDestinationVersion
    If ValidateAdjustsAdjustedByList Then
      For i = 0 To lstAdjustedBy.Items.Count - 1
        If lstAdjustedBy.GetItemChecked(i) Then
          objLinkedVersion = CType(lstAdjustedBy.Items(i), VersionLinkDisplay).Version
          If objLinkedVersion.Equals(objDestinationVersion) Then
            ValidateAdjustsAdjustedByList = False
          Else
            ValidateAdjustsAdjustedByList = ValidateAdjustsAdjustedByList And ValidateAdjustsVersionRecurring(objLinkedVersion, objDestinationVersion)
          End If

          If Not ValidateAdjustsAdjustedByList Then Exit For
        End If
      Next i
    End If
  End Function

  ''' <summary>
  ''' Depth-first walk over saved LinkedVersions starting at the destination; it returns False as
  ''' soon as any level holds the source's ID and stops at the first failure.
  ''' </summary>
  Private Function ValidateAdjustsVersionRecurring(ByVal objSourceVersion As Version, ByVal objDestinationVersion As Version) As Boolean
    Dim i As Integer
    Dim objLinkedVersion As Version

    If Not objDestinationVersion.LinkedVersions.LinkedVersionExists(objSourceVersion.VersionID) Then

      ValidateAdjustsVersionRecurring = True

      For i = 0 To objDestinationVersion.LinkedVersions.LinkedVersionsCount - 1
        objLinkedVersion = objDestinationVersion.LinkedVersions.LinkedVersionByIndex(i).Version
        ValidateAdjustsVersionRecurring = (ValidateAdjustsVersionRecurring And ValidateAdjustsVersionRecurring(objSourceVersion, objLinkedVersion))
        If Not ValidateAdjustsVersionRecurring Then Exit For
      Next i

    Else
      ValidateAdjustsVersionRecurring = False
    End If
  End Function

  ''' <summary>
  ''' Acts only on a selected, checked item; a missing link starts as a default "Increase". The item
  ''' is already checked, so SetItemChecked raises no ItemCheck and the edited link is not replaced.
  ''' RequireGetData is raised even if the dialog returns False.
  ''' </summary>
  Private Sub ShowVersionAdjustmentSettingsForm(ByVal lstList As CheckedListBox, ByVal cmdSettings As Button)
    Dim objVersionLinkDisplay As VersionLinkDisplay
    Dim objVersionLink As VersionLink
    Dim i As Integer

    i = lstList.SelectedIndex
    If i >= 0 AndAlso lstList.GetItemChecked(i) Then
      objVersionLinkDisplay = lstList.Items(i)
      objVersionLink = objVersionLinkDisplay.VersionLink
      If objVersionLink Is Nothing Then
        objVersionLink = New VersionLink
        objVersionLink.AdjustmentType = "Increase"
      End If

      If Dialogs.ShowVersionAdjustmentSettings(objVersionLink) Then
        objVersionLinkDisplay.VersionLink = objVersionLink
        lstList.SetItemChecked(i, True)
        lstList.Refresh()
      End If

      m_bolRequireGetData = True
    End If
  End Sub

  ''' <summary>
  ''' Here the candidate is the source and the edited version is the destination, so this version's
  ''' stored graph must not already reach the candidate.
  ''' </summary>
  Private Function ValidateAdjustedByVersion(ByVal objSourceVersion As Version) As Boolean

    ValidateAdjustedByVersion = Me.ValidateAdjustedByAdjustsList(objSourceVersion, m_objVersion)

    If Not ValidateAdjustedByVersion Then
      MessageBox.Show("This version cannot be adjusted by " & objSourceVersion.VersionName & " as it would create a circular reference.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End If
  End Function

  ''' <summary>
  ''' After the graph test, each version checked in Adjusts is one this version will adjust. Each
  ''' must differ from the candidate, and its own graph must not reach the candidate.
  ''' </summary>
  Private Function ValidateAdjustedByAdjustsList(ByVal objSourceVersion As Version, ByVal objDestinationVersion As Version) As Boolean
    Dim i As Integer
    Dim objLinkedVersion As Version

    ValidateAdjustedByAdjustsList = True

    'Check if the objDestinationVersion's linked versions contain the
    'objSourceVersion.  This ensures we don't get into a circular reference.
    If ValidateAdjustedByAdjustsList Then
      ValidateAdjustedByAdjustsList = ValidateAdjustedByVersionRecurring(objSourceVersion, objDestinationVersion)
    End If

    'Next we then also need to check the linked versions of this version.
    'if the objSourceVersion is in the array, then we can't add the objDestinationVersion
    If ValidateAdjustedByAdjustsList Then
      For i = 0 To lstAdjusts.Items.Count - 1
        If lstAdjusts.GetItemChecked(i) Then
          objLinkedVersion = CType(lstAdjusts.Items(i), VersionLinkDisplay).Version
          If objLinkedVersion.Equals(objSourceVersion) Then
            ValidateAdjustedByAdjustsList = False
          Else
            ValidateAdjustedByAdjustsList = ValidateAdjustedByAdjustsList And ValidateAdjustedByVersionRecurring(objSourceVersion, objLinkedVersion)
          End If

          If Not ValidateAdjustedByAdjustsList Then Exit For
        End If
      Next i
    End If
  End Function

  ''' <summary>
  ''' Same depth-first search as ValidateAdjustsVersionRecurring, kept as a separate copy for the
  ''' Adjusted By direction.
  ''' </summary>
  Private Function ValidateAdjustedByVersionRecurring(ByVal objSourceVersion As Version, ByVal objDestinationVersion As Version) As Boolean
    Dim i As Integer
    Dim objLinkedVersion As Version

    If Not objDestinationVersion.LinkedVersions.LinkedVersionExists(objSourceVersion.VersionID) Then

      ValidateAdjustedByVersionRecurring = True

      For i = 0 To objDestinationVersion.LinkedVersions.LinkedVersionsCount - 1
        objLinkedVersion = objDestinationVersion.LinkedVersions.LinkedVersionByIndex(i).Version
        ValidateAdjustedByVersionRecurring = ValidateAdjustedByVersionRecurring And ValidateAdjustedByVersionRecurring(objSourceVersion, objLinkedVersion)
        If Not ValidateAdjustedByVersionRecurring Then Exit For
      Next i

    Else
      ValidateAdjustedByVersionRecurring = False
    End If
  End Function

  ''' <summary>
  ''' One list item: a candidate version paired with its pending link. The link is edited in place
  ''' and committed only on OK; it is Nothing while the item is unchecked.
  ''' </summary>
  Private Class VersionLinkDisplay
    Private m_objVersion As Version
    Private m_objVersionLink As VersionLink

    Public Sub New(ByVal objVersion As Version, ByVal objVersionLink As VersionLink)
      m_objVersion = objVersion
      m_objVersionLink = objVersionLink
    End Sub

    Public ReadOnly Property Version() As Version
      Get
        Version = m_objVersion
      End Get
    End Property

    Public Property VersionLink() As VersionLink
      Get
        VersionLink = m_objVersionLink
      End Get
      Set(ByVal value As VersionLink)
        m_objVersionLink = value
      End Set
    End Property

    ''' <summary>
    ''' Shows the version name, plus a suffix for Increase, Decrease or Replace links. A year
    ''' appears only when it is non-zero: Decrease with from-year 3 and to-year 0 gives "Name
    ''' (Decrease from 3)". Any other adjustment type shows the name alone.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim stbLine As New StringBuilder

      stbLine.Append(m_objVersion.VersionName)

      If m_objVersionLink IsNot Nothing Then
        Select Case m_objVersionLink.AdjustmentType
          Case "Increase", "Decrease", "Replace"
            stbLine.Append(" (")
            stbLine.Append(m_objVersionLink.AdjustmentType)
            If m_objVersionLink.AdjustmentFromYear <> 0 Then stbLine.Append(" from " & m_objVersionLink.AdjustmentFromYear)
            If m_objVersionLink.AdjustmentToYear <> 0 Then stbLine.Append(" to " & m_objVersionLink.AdjustmentToYear)
            stbLine.Append(")")
        End Select
      End If

      ToString = stbLine.ToString()
    End Function
  End Class

#End Region

#Region "Icon"

    Private Sub SetIcon()
        Me.Icon = ResourcesHandler.GetApplicationIcon
    End Sub

#End Region

End Class
