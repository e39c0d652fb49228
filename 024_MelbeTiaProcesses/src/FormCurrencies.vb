' Lets the user view, add, edit and remove the workspace's system currencies in a list view, with
' adding and editing done through shared dialogs. The constructor takes the currency collection,
' data files and options from the active workspace and app space singletons, and Load fills the
' list and sets the buttons. After each change succeeds, the list is rebuilt, the affected
' currency is reselected and the button states are refreshed. The form's size is read from the
' user options and written back to them, so the form reopens at the size it was closed at.
Imports MelbeTia.Core
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Processes.Shared

Public Class FormCurrencies

  'Variables
  Dim m_objCurrencies As SystemCurrencies
  ''' <summary>
  ''' Data files are checked on removal, because a currency that any data file refers to cannot be
  ''' removed.
  ''' </summary>
  Dim m_objDataFiles As DataFiles
  Dim m_objWorkspaceOptions As WorkspaceOptions
  Dim m_objUserOptions As UserOptions
  Dim m_objInitialisationOptions As InitialisationOptions
  Dim m_intMode As ManageDataWarehousesModeEnum
  ''' <summary>
  ''' Set to True while the list or buttons are being rebuilt, then restored to its earlier value,
  ''' so nested calls leave it as they found it.
  ''' </summary>
  Dim m_bolLoading As Boolean

  Public Sub New()

    'This call is required by the designer.
    InitializeComponent()

    'Initialisation
    Dim objAppSpace As ActiveAppSpace = ActiveAppSpace.Singleton
    Dim objWorkspace As ActiveWorkspace = ActiveWorkspace.Singleton
    ' The app space is populated before its InitialisationOptions is read, so the help website is
    ' available to PopulateButtons and cmdHelp_Click.
    objAppSpace.Populate()
    m_objInitialisationOptions = objAppSpace.InitialisationOptions
    m_objCurrencies = objWorkspace.Currencies
    m_objDataFiles = objWorkspace.DataFiles
    m_objWorkspaceOptions = objWorkspace.WorkspaceOptions
    m_objUserOptions = objWorkspace.UserOptions

    ' Must follow the assignments above, because SetFormSize reads m_objUserOptions.
    SetFormSize()
    SetIcon()

  End Sub

  Private Sub cmdAdd_Click(sender As Object, e As EventArgs) Handles cmdAdd.Click
    AddCurrency()
  End Sub

  Private Sub cmdEdit_Click(sender As Object, e As EventArgs) Handles cmdEdit.Click
    EditCurrency()
  End Sub

  Private Sub cmdRemove_Click(sender As Object, e As EventArgs) Handles cmdRemove.Click
    RemoveCurrency()
  End Sub

  Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
    Me.Close()
  End Sub

  Private Sub cmdHelp_Click(sender As Object, e As EventArgs) Handles cmdHelp.Click
    ' A missing website becomes an empty string, although PopulateButtons hides and disables this
    ' button in that case anyway.
    WebBrowserWrapper.OpenUrl(If(m_objInitialisationOptions.ProductHelpWebsite, ""))
  End Sub

  Private Sub Form_Load(sender As Object, e As EventArgs) Handles Me.Load
    ' The collection is loaded only when it is empty, so currencies already held in the workspace
    ' are not reloaded.
    If m_objCurrencies.Count = 0 Then
      m_objCurrencies.Clear()
      m_objCurrencies.Populate()
    End If
    ' Nothing means no currency is preferred, so the first row ends up selected.
    Me.PopulateList(Nothing)
    Me.PopulateButtons()
    Me.ResizeControls()
  End Sub

  Private Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    VBABridge.VBABridge_Workspace_EnsureGetData()
    ' The current dimensions are stored so that SetFormSize can restore them the next time the
    ' form opens.
    SaveFormSize()
  End Sub

  Private Sub lstCurrencies_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstCurrencies.SelectedIndexChanged
    PopulateButtons()
  End Sub

  Private Sub PopulateButtons()
    Dim bolPreviousStateLoading As Boolean
    Dim bolEdit As Boolean
    Dim bolRemove As Boolean
    Dim bolHelp As Boolean

    'Get state
    bolPreviousStateLoading = m_bolLoading
    m_bolLoading = True

    'Logic
    bolEdit = GetSelectedCurrency() IsNot Nothing
    ' Both Edit and Remove need a selected currency, so they are enabled together.
    bolRemove = bolEdit
    bolHelp = Not String.IsNullOrEmpty(m_objInitialisationOptions.ProductHelpWebsite)

    'Set
    cmdAdd.Enabled = True
    cmdEdit.Enabled = bolEdit
    cmdRemove.Enabled = bolRemove
    cmdHelp.Enabled = bolHelp
    cmdHelp.Visible = bolHelp

    'Get state
    m_bolLoading = bolPreviousStateLoading

  End Sub

  Private Sub ResizeControls()

    'Logic
    If cmdHelp.Visible Then
      ' Close sits 8 pixels left of Help. For example, with Help at Left 600 and Close 75 wide,
      ' Close moves to 517; when Help is hidden, Close takes its place.
      cmdClose.Left = cmdHelp.Left - cmdClose.Width - 8
    Else
      cmdClose.Left = cmdHelp.Left
    End If

  End Sub

  Private Sub PopulateList(ByVal objSelectedCurrency As SystemCurrency)
    Dim objListViewItem As ListViewItem
    Dim objListViewSelectedItem As ListViewItem = Nothing
    Dim objCurrency As SystemCurrency
    Dim strTextName As String
    Dim bolPreviousStateLoading As Boolean

    'Get state
    bolPreviousStateLoading = m_bolLoading
    m_bolLoading = True

    'Build list view
    With lstCurrencies
      ' Columns are cleared as well as items, so repeated calls do not pile up duplicate columns.
      .Columns.Clear()
      .Columns.Add("Name", 250, HorizontalAlignment.Left)
      .Columns.Add("Code", 50, HorizontalAlignment.Left)
      .Items.Clear()
      For Each objCurrency In m_objCurrencies
        If objCurrency.IsReportingCurrency Then
          strTextName = objCurrency.CurrencyName & " (Reporting Currency)"
        Else
          strTextName = objCurrency.CurrencyName
        End If
        objListViewItem = New ListViewItem(New String() {strTextName, objCurrency.CurrencyCode})
        ' The currency object is kept in the Tag, and GetSelectedCurrency reads it back from
        ' there.
        objListViewItem.Tag = objCurrency
        .Items.Add(objListViewItem)
        ' The row to reselect is found with Equals, so it follows that method's definition of
        ' sameness. If nothing matches, or the argument is Nothing, the first row is selected
        ' below.
        If objCurrency.Equals(objSelectedCurrency) Then
          objListViewSelectedItem = objListViewItem
        End If
      Next
    End With

    'Select first item
    If objListViewSelectedItem IsNot Nothing Then
      objListViewSelectedItem.Selected = True
      lstCurrencies.FocusedItem = objListViewSelectedItem
      lstCurrencies.TopItem = objListViewSelectedItem
    ElseIf lstCurrencies.Items.Count > 0 Then
      lstCurrencies.Items(0).Selected = True
      lstCurrencies.Items(0).Focused = True
    End If

    'Get state
    m_bolLoading = bolPreviousStateLoading

  End Sub

  Private Function AddCurrency() As Boolean
    Dim bolReturnValue As Boolean
    Dim objSystemCurrency As SystemCurrency = Nothing

    'Logic
    objSystemCurrency = SystemCurrencies.CreateNewCurrency()
    bolReturnValue = Dialogs.ShowAddCurrency(Me.m_objCurrencies, objSystemCurrency)
    If bolReturnValue = True Then
      PopulateList(objSystemCurrency)
      PopulateButtons()
    End If

    'Return
    Return bolReturnValue

  End Function

  Private Function EditCurrency() As Boolean
    Dim bolReturnValue As Boolean
    Dim objSystemCurrency As SystemCurrency

    'Logic
    Try
      bolReturnValue = False
      ' Any exception from the dialog is caught below, shown as a message, and reported as False.
      objSystemCurrency = Me.GetSelectedCurrency
      If objSystemCurrency IsNot Nothing Then
        bolReturnValue = Dialogs.ShowEditCurrency(Me.m_objCurrencies, objSystemCurrency)
        If bolReturnValue = True Then
          PopulateList(objSystemCurrency)
          PopulateButtons()
        End If
      Else
        MessageBox.Show("A currency must be selected.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        bolReturnValue = False
      End If
    Catch ex As Exception
      MessageBox.Show("Errors occurred showing currency dialogue.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
      bolReturnValue = False
    End Try

    'Return
    Return bolReturnValue

  End Function

  Private Function RemoveCurrency() As Boolean
    Dim bolReturnValue As Boolean
    Dim objCurrency As SystemCurrency

    'Logic
    objCurrency = Me.GetSelectedCurrency()
    ' The Nothing check must run first, because ValidateRemoveCurrencyCompany calls Equals on the
    ' currency and would fail on Nothing.
    If Me.ValidateRemoveCurrencyNothing(objCurrency) = False Then
      bolReturnValue = False
    ElseIf Me.ValidateRemoveCurrencyCompany(objCurrency) = False Then
      bolReturnValue = False
    Else
      If objCurrency IsNot Nothing Then
        bolReturnValue = (MessageBox.Show("Are you sure you want to remove the selected currency?", "Question", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes)
        If bolReturnValue = True Then
          ' After removal, the list is rebuilt with no preferred currency, so the first remaining
          ' row is selected.
          Me.m_objCurrencies.RemoveCurrency(objCurrency)
          PopulateList(Nothing)
          PopulateButtons()
        End If
      Else
        bolReturnValue = False
      End If
    End If

    'Return
    Return bolReturnValue

  End Function

  Private Function GetSelectedCurrency() As SystemCurrency
    Dim objReturnVal As SystemCurrency
    Try
      ' With several rows selected, only the first is used. A Tag that is not a SystemCurrency
      ' makes DirectCast throw, and that is treated as no selection.
      If Me.lstCurrencies.SelectedItems.Count > 0 Then
        objReturnVal = DirectCast(Me.lstCurrencies.SelectedItems(0).Tag, SystemCurrency)
      Else
        objReturnVal = Nothing
      End If
    Catch ex As Exception
      objReturnVal = Nothing
    End Try
    Return objReturnVal
  End Function

  Private Function ValidateRemoveCurrencyNothing(ByVal objCurrency As SystemCurrency) As Boolean
    Dim bolReturnValue As Boolean
    If objCurrency Is Nothing Then
      MessageBox.Show("A currency must be selected.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
      bolReturnValue = False
    Else
      bolReturnValue = True
    End If
    Return bolReturnValue
  End Function

  Private Function ValidateRemoveCurrencyCompany(ByVal objCurrency As SystemCurrency) As Boolean
    Dim bolReturnValue As Boolean
    Dim objDataFile As DataFile
    bolReturnValue = True
    ' The scan stops at the first data file that uses the currency, so only one message is shown
    ' however many files match.
    For Each objDataFile In Me.m_objDataFiles
      If objCurrency.Equals(objDataFile.Currency) Then
        MessageBox.Show("The currency cannot be removed because it is linked to one or more data file.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        bolReturnValue = False
        Exit For
      End If
    Next
    Return bolReturnValue
  End Function

  Private Sub SetIcon()
    Me.Icon = Resources.ResourcesHandler.GetApplicationIcon
  End Sub

  Private Sub SetFormSize()
    ' Saved sizes below MinimumSize (700 x 400) are raised to that minimum here, as Windows Forms does (Mono does not).
    Me.Height = Math.Max(Me.m_objUserOptions.CurrenciesForm_Height, Me.MinimumSize.Height)
    Me.Width = Math.Max(Me.m_objUserOptions.CurrenciesForm_Width, Me.MinimumSize.Width)
  End Sub

  Private Sub SaveFormSize()
    m_objUserOptions.CurrenciesForm_Height = Me.Height
    m_objUserOptions.CurrenciesForm_Width = Me.Width
  End Sub

End Class
