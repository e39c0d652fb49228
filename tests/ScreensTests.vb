Imports System.Threading
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Processes

''' <summary>
''' The currency, version, user-option and registration-key screens (024), each opened from its
''' Dialogs.Show* call in a fresh install layout with an active workspace and the stand-in Excel.
''' </summary>
<Collection("ActiveAppSpace")>
Public Class ScreensTests

    ''' <summary>A fresh install layout with an installed, active workspace.</summary>
    Private Shared Function NewActiveWorkspace() As ActiveAppSpace
        ' Each test gets its own app space from ProcessesTests' helper, so no test sees another's
        ' database. The app space is returned so tests can reach its editions and registration
        ' keys.
        Dim objAppSpace As ActiveAppSpace = ProcessesTests.NewAppSpace()
        ' This makes "Budgets" the active workspace. The saved-version helper reads it through
        ' ActiveWorkspace.Singleton.
        ProcessesTests.AddActiveWorkspace(objAppSpace, "Budgets")
        Return objAppSpace
    End Function

    ''' <summary>Answers the message box now shown with the button of that caption; returns its text (Mono's MessageBoxForm keeps it in msgbox_text).</summary>
    Private Shared Function Answer(ByVal strButton As String) As String
        ' This waits by the box's type name, so callers must have pressed the button with
        ' ClickLater; a direct click would block this thread inside the modal box.
        Dim objBox As Form = WaitForForm("MessageBoxForm")
        Dim strText As String = ""
        OnForm(objBox, Sub()
                           ' The text is read before any button is clicked, because the click
                           ' closes the box and the text can no longer be read. If the field is
                           ' absent, GetField gives Nothing and GetValue throws.
                           strText = CStr(objBox.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(objBox))
                           ' Stripping "&" lets a caption with a mnemonic, such as "&Yes", match
                           ' "Yes". If no button has that caption, First throws and the test
                           ' fails.
                           objBox.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = strButton).PerformClick()
                       End Sub)
        Return strText
    End Function

    ''' <summary>Waits until a condition, checked on the form's thread, holds.</summary>
    Private Shared Sub WaitUntil(ByVal objForm As Form, ByVal objCondition As Func(Of Boolean))
        Dim objWatch As Stopwatch = Stopwatch.StartNew
        ' The condition runs through Invoke on the form's own thread, because the list views and
        ' boxes it reads belong to that thread. Polling every 100 ms gives about 300 checks before
        ' the assert ends the wait at 30 s.
        Do Until CBool(objForm.Invoke(objCondition))
            Assert.True(objWatch.ElapsedMilliseconds < 30000, "timed out on " & objForm.Name)
            Thread.Sleep(100)
        Loop
    End Sub

    Private Shared Sub SetText(ByVal objForm As Form, ByVal strBox As String, ByVal strText As String)
        ' The text is set on the form's thread, like every other change to a control in these
        ' tests.
        OnForm(objForm, Sub() FindControl(Of TextBox)(objForm, strBox).Text = strText)
    End Sub

    ''' <summary>The texts of a list view's rows, sub-items joined by "|".</summary>
    Private Shared Function Rows(ByVal objForm As Form, ByVal strList As String) As String()
        Dim objList As ListView = FindControl(Of ListView)(objForm, strList)
        ' Each row becomes its sub-item texts joined by "|". A currency named Euro with code EUR
        ' reads "Euro|EUR", the exact string the currency test waits for.
        Return CType(objForm.Invoke(New Func(Of String())(Function() objList.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToArray)), String())
    End Function

    Private Shared Sub SelectRow(ByVal objForm As Form, ByVal strList As String, ByVal strText As String)
        OnForm(objForm, Sub()
                            Dim objList As ListView = FindControl(Of ListView)(objForm, strList)
                            ' The selection is cleared first so only the matching row is selected
                            ' for Edit, Remove or Delete. A row matches when any of its sub-items
                            ' equals the text, and First throws if no row does.
                            objList.SelectedItems.Clear()
                            objList.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Any(Function(s) s.Text = strText)).Selected = True
                        End Sub)
    End Sub

    ''' <summary>Closes a form if it is still open; True once its dialog thread has ended.</summary>
    Private Shared Function CloseAndJoin(ByVal objForm As Form, ByVal objThread As Thread) As Boolean
        ' Join(0) tells whether the dialog thread has already ended, for example after Cancel.
        ' Close is posted only while that thread still runs. A False result means the dialog's
        ' loop did not end within 30 s.
        If Not objThread.Join(0) Then objForm.BeginInvoke(New Action(Sub() objForm.Close()))
        CloseAndJoin = objThread.Join(30000)
    End Function

    ''' <summary>A currency as the workspace database holds it.</summary>
    Private Shared Function SavedCurrency(ByVal strName As String) As SystemCurrency
        ' A new collection is filled on each call, so the value comes from the database rather
        ' than the form's list. ItemByName gives Nothing once the currency is removed, which the
        ' final Assert.Null relies on.
        Dim objCurrencies As New SystemCurrencies
        objCurrencies.Populate()
        Return objCurrencies.ItemByName(strName)
    End Function

    <Fact>
    Public Sub CurrencyIsAddedEditedAndRemoved()
        ' Only the side effect is needed here: the fresh layout with its active workspace.
        NewActiveWorkspace()
        Dim bolResult As Boolean
        ' The dialog runs on a UI thread of its own so this thread can drive it. bolResult is
        ' written by that thread and checked only after CloseAndJoin has joined it.
        Dim objThread As Thread = StartUiThread(Sub() bolResult = Dialogs.ShowManageCurrencies())
        Dim bolClosed As Boolean
        Dim objList As Form = WaitForForm("FormCurrencies")
        Try
            ' ClickLater is used because cmdAdd opens the modal FormCurrency, which would block a
            ' click made and awaited on the list's thread.
            ClickLater(objList, "cmdAdd")
            Dim objForm As Form = WaitForForm("FormCurrency")
            SetText(objForm, "txtCurrencyName", "Euro")
            SetText(objForm, "txtCurrencyCode", "EUR")
            ClickLater(objForm, "cmdOK")
            ' OK saves and refreshes the list on the dialog thread, so the test polls for the new
            ' row instead of checking at once.
            WaitUntil(objList, Function() Rows(objList, "lstCurrencies").Contains("Euro|EUR"))

            SelectRow(objList, "lstCurrencies", "Euro")
            ClickLater(objList, "cmdEdit")
            objForm = WaitForForm("FormCurrency")
            SetText(objForm, "txtCurrencyCode", "EUX")
            ClickLater(objForm, "cmdOK")
            WaitUntil(objList, Function() Rows(objList, "lstCurrencies").Contains("Euro|EUX"))
            ' The database is checked as well, not just the list's display.
            Assert.Equal("EUX", SavedCurrency("Euro").CurrencyCode)

            SelectRow(objList, "lstCurrencies", "Euro")
            ClickLater(objList, "cmdRemove")
            ' Removal asks for confirmation, and "Yes" lets it go ahead.
            Answer("Yes")
            WaitUntil(objList, Function() Not Rows(objList, "lstCurrencies").Any(Function(r) r.StartsWith("Euro")))
        Finally
            ' Closing in Finally ends the dialog thread even when a step fails, so no UI thread
            ' outlives the test.
            bolClosed = CloseAndJoin(objList, objThread)
        End Try
        Assert.True(bolClosed)
        Assert.True(bolResult)
        Assert.Null(SavedCurrency("Euro"))
    End Sub

    ''' <summary>The versions as the database holds them.</summary>
    Private Shared Function SavedVersion(ByVal strName As String) As MelbeTia.Data.Workspace.Version
        ' DefinedItemByName gives Nothing once the version is deleted, which the last Assert.Null
        ' relies on.
        Dim objVersions As New Versions(ActiveWorkspace.Singleton.EffectiveOptions)
        objVersions.Populate(Nothing)
        Return objVersions.DefinedItemByName(strName)
    End Function

    <Fact>
    Public Sub VersionIsCreatedLockedUnlockedAndDeleted()
        NewActiveWorkspace()
        ' ShowManageVersions first offers a backup in a CustomDialogForm. Its buttons sit inside
        ' fraButtons and are matched by caption.
        Dim objThread As Thread = StartUiThread(Sub() Dialogs.ShowManageVersions())
        ' No backup first.
        Dim objBackup As Form = WaitForForm("CustomDialogForm")
        OnForm(objBackup, Sub() FindControl(Of Control)(objBackup, "fraButtons").Controls.OfType(Of Button).First(Function(b) b.Text = "No").PerformClick())
        Dim bolClosed As Boolean
        Dim objList As Form = WaitForForm("FormVersions")
        Try
            ClickLater(objList, "cmdCreateNew")
            Dim objType As Form = WaitForForm("DropDownDialogForm")
            ' The version type's default choice is accepted.
            ClickLater(objType, "cmdOK")
            Dim objForm As Form = WaitForForm("FormVersion")
            ' A blank name is refused and the form stays open.
            SetText(objForm, "txtName", " ")
            ClickLater(objForm, "cmdOK")
            Assert.Contains("cannot be blank", Answer("OK"))
            SetText(objForm, "txtName", "Forecast")
            OnForm(objForm, Sub() FindControl(Of CheckBox)(objForm, "chkLocked").Checked = True)
            ' Locking needs the unlock password, typed the same twice.
            SetText(objForm, "txtUnlockPassword1", "pw")
            SetText(objForm, "txtUnlockPassword2", "pw")
            ClickLater(objForm, "cmdOK")
            ' The pipes on both sides match the name as an inner column, not as part of another
            ' column's text.
            WaitUntil(objList, Function() Rows(objList, "lstVersions").Any(Function(r) r.Contains("|Forecast|")))
            Assert.True(SavedVersion("Forecast").Locked)
            ClickLater(objList, "cmdCreateNew")
            ClickLater(WaitForForm("DropDownDialogForm"), "cmdOK")
            objForm = WaitForForm("FormVersion")
            SetText(objForm, "txtName", "Plan")
            ClickLater(objForm, "cmdOK")
            WaitUntil(objList, Function() Rows(objList, "lstVersions").Any(Function(r) r.Contains("|Plan|")))

            ' Unlocking asks for the password; a wrong one keeps the prompt open.
            SelectRow(objList, "lstVersions", "Forecast")
            ClickLater(objList, "cmdEdit")
            Dim objPassword As Form = WaitForForm("OKCancelDialogForm")
            SetText(objPassword, "txtPassword", "wrong")
            ' This click is direct, not ClickLater, so the Visible check that follows sees the
            ' prompt after the wrong password was handled.
            OnForm(objPassword, Sub() FindControl(Of Button)(objPassword, "cmdOK").PerformClick())
            Assert.True(objPassword.Visible)
            SetText(objPassword, "txtPassword", "pw")
            ClickLater(objPassword, "cmdOK")
            objForm = WaitForForm("FormVersion")
            ' Another version's name is refused, with spaces around it too.
            SetText(objForm, "txtName", "Plan ")
            ClickLater(objForm, "cmdOK")
            Assert.Contains("already taken", Answer("OK"))
            SetText(objForm, "txtName", "Forecast")
            OnForm(objForm, Sub() FindControl(Of CheckBox)(objForm, "chkLocked").Checked = False)
            ClickLater(objForm, "cmdOK")
            ' The list row's text does not change here, so the form closing is what shows the save
            ' went through.
            WaitUntil(objList, Function() Not objForm.Visible)
            Assert.False(SavedVersion("Forecast").Locked)

            SelectRow(objList, "lstVersions", "Forecast")
            ClickLater(objList, "cmdDelete")
            ' The delete confirmation names the version it removes.
            Assert.Contains("Forecast", Answer("Yes"))
            WaitUntil(objList, Function() Not Rows(objList, "lstVersions").Any(Function(r) r.Contains("|Forecast|")))
        Finally
            bolClosed = CloseAndJoin(objList, objThread)
        End Try
        Assert.True(bolClosed)
        Assert.Null(SavedVersion("Forecast"))
    End Sub

    ''' <summary>Opens the user options on the Display tab; returns its thread once the form shows.</summary>
    Private Shared Function OpenUserOptions(ByRef objForm As Form) As Thread
        ' SetOptions mode, with the Display tab in front.
        Dim objThread As Thread = StartUiThread(Sub() Dialogs.ShowManageUserOptions(UserOptionsModeEnum.SetOptions, UserOptionsDefaultTabEnum.DisplayTab))
        objForm = WaitForForm("FormUserOptions")
        Return objThread
    End Function

    Private Shared Function GridLines(ByVal objForm As Form) As Boolean
        Return CBool(objForm.Invoke(New Func(Of Boolean)(Function() FindControl(Of CheckBox)(objForm, "chkShowGridLines").Checked)))
    End Function

    ''' <summary>The default row height and column width boxes, "height|width".</summary>
    Private Shared Function RowHeightAndColumnWidth(ByVal objForm As Form) As String
        Return CStr(objForm.Invoke(New Func(Of String)(Function() FindControl(Of TextBox)(objForm, "txtDefaultRowHeight").Text & "|" & FindControl(Of TextBox)(objForm, "txtDefaultColumnWidth").Text)))
    End Function

    Private Shared Function SavedGridLines() As Boolean
        Dim objOptions As New SoftwareOptions
        objOptions.ReadFromDatabase()
        Return objOptions.ShowExcelGridLines
    End Function

    <Fact>
    Public Sub UserOptionChangedIsSeenAfterReopenAndReset()
        Dim objAppSpace As ActiveAppSpace = NewActiveWorkspace()
        ' The edition on trial offers styles, as set on SystemAdmin's edition screen: the default
        ' row height and column width boxes are open to change.
        Dim objEdition As SystemEdition = objAppSpace.SystemEditions.ItemByName("BudgetLink Standard")
        objEdition.SystemOptions.UseStyles = True
        Assert.True(objAppSpace.SystemEditions.SaveEdition(objEdition))
        Dim objForm As Form = Nothing
        Dim bolClosed As Boolean
        Dim bolDefault As Boolean
        Dim objThread As Thread = OpenUserOptions(objForm)
        Try
            ' The test flips whatever the default is, so it holds for either default.
            bolDefault = GridLines(objForm)
            OnForm(objForm, Sub() FindControl(Of CheckBox)(objForm, "chkShowGridLines").Checked = Not bolDefault)
            SetText(objForm, "txtDefaultRowHeight", "20.25")
            SetText(objForm, "txtDefaultColumnWidth", "10.5")
            ClickLater(objForm, "cmdSave")
            ' Saving answers with a message, and then the stored value is checked against the
            ' form.
            Assert.Equal("Options saved.", Answer("OK"))
            Assert.Equal(Not bolDefault, SavedGridLines())
        Finally
            bolClosed = CloseAndJoin(objForm, objThread)
        End Try
        Assert.True(bolClosed)

        ' Reopening on a new thread shows the values come from storage, not from the closed form.
        objThread = OpenUserOptions(objForm)
        Try
            Assert.Equal(Not bolDefault, GridLines(objForm))
            Assert.Equal("20.25|10.5", RowHeightAndColumnWidth(objForm))
            ' Reset asks for confirmation ("Yes") and then reports ("OK"). The form reloads its
            ' defaults afterwards, hence the wait.
            ClickLater(objForm, "cmdReset")
            Answer("Yes")
            Answer("OK")
            WaitUntil(objForm, Function() GridLines(objForm) = bolDefault)
        Finally
            bolClosed = CloseAndJoin(objForm, objThread)
        End Try
        Assert.True(bolClosed)
        ' Reset also puts the stored value back to the default.
        Assert.Equal(bolDefault, SavedGridLines())
    End Sub

    <Fact>
    Public Sub RegistrationKeyThatIsRefusedIsNotAdded()
        Dim objAppSpace As ActiveAppSpace = NewActiveWorkspace()
        Dim intKeys As Integer = objAppSpace.RegistrationKeys.Count
        ' Starting at True means the final assert can only pass if the dialog itself returned
        ' False.
        Dim bolResult As Boolean = True
        Dim bolClosed As Boolean
        Dim objThread As Thread = StartUiThread(Sub() bolResult = Dialogs.ShowAddRegistrationKeyForm())
        Dim objForm As Form = WaitForForm("AddRegistrationKeyForm")
        Try
            ' An empty key is refused, then a key the product did not issue.
            ClickLater(objForm, "cmdOK")
            Assert.Contains("not valid", Answer("OK"))
            ' The key has a well-formed shape but was not issued by the product, so the check
            ' refuses it for that reason.
            SetText(objForm, "txtRegistrationKey", "ABCDE-12345-FGHIJ-67890")
            ClickLater(objForm, "cmdOK")
            Assert.Contains("not valid", Answer("OK"))
            ' After a refusal the form stays open, so the user can retry or cancel.
            Assert.True(objForm.Visible)
            ClickLater(objForm, "cmdCancel")
        Finally
            bolClosed = CloseAndJoin(objForm, objThread)
        End Try
        Assert.True(bolClosed)
        Assert.False(bolResult)
        ' The key count is unchanged, so no refused key was stored.
        Assert.Equal(intKeys, objAppSpace.RegistrationKeys.Count)
    End Sub

    <Fact>
    Public Sub VersionAdjustmentSettingsAreRefusedWithoutTheAdjustmentVersionsFeature()
        NewActiveWorkspace()
        ' This is a precondition: with the feature switched on, no refusal message would appear
        ' and Answer would time out.
        Assert.False(ActiveAppSpace.Singleton.Licensing.EffectiveLicensingOptions.UseAdjustmentVersions)
        Dim bolResult As Boolean = True
        ' No form opens here; the refusal message box is all that is shown, so the thread is
        ' joined directly once it is answered.
        Dim objThread As Thread = StartUiThread(Sub() bolResult = Dialogs.ShowVersionAdjustmentSettings(New VersionLink))
        Assert.Contains("not switched on", Answer("OK"))
        Assert.True(objThread.Join(30000))
        Assert.False(bolResult)
    End Sub

End Class
