Imports System.Threading
Imports MelbeTia.Core
Imports MelbeTia.Core.Dialogs

''' <summary>The dialogs (008), shown as the programs show them and driven by their controls.</summary>
Public Class DialogTests

    ''' <summary>Shows a dialog on a UI thread, waits for its form, drives it there and waits for it to close.</summary>
    Private Shared Sub Drive(ByVal objShow As Action, ByVal strFormType As String, ByVal objDrive As Action(Of Form))
        ' The dialog is shown on a thread of its own, so its message loop does not block the test
        ' thread that waits for it.
        Dim objThread As Thread = StartUiThread(objShow)
        Dim objForm As Form = WaitForForm(strFormType)
        ' The driver goes through OnForm rather than being called directly, because the form
        ' belongs to the UI thread started above.
        OnForm(objForm, Sub() objDrive(objForm))
        ' The driver must close the dialog; if it does not, the join times out after 30 seconds
        ' and the test fails instead of hanging.
        Assert.True(objThread.Join(30000), strFormType & " did not close")
    End Sub

    Private Shared Sub Click(ByVal objForm As Form, ByVal strButton As String)
        ' PerformClick raises the button's Click handling as a user's click would, including the
        ' dialog's own checks.
        FindControl(Of Button)(objForm, strButton).PerformClick()
    End Sub

    Private Class NotEmpty
        Implements ITextValidation
        Public Function ValidateText(ByVal strValue As String) As Boolean Implements ITextValidation.ValidateText
            ' Only an empty string is refused, which lets the test show a refused entry and then
            ' an accepted one.
            Return strValue.Length > 0
        End Function
    End Class

    Private Class SimpleAction
        Implements ISimpleProgressableAction
        Public CodeParameter As String
        Public ReadOnly Property CodeEvent As New CodeEvent Implements ICodeable.CodeEvent
        Public ReadOnly Property FinishedEvent As New SimpleEvent Implements ISimpleProgressableAction.FinishedEvent
        Public Sub Run() Implements ISimpleProgressableAction.Run
            ' The lambda sent with "checked" is what sets CodeParameter; RunSimple returns that
            ' field to show the action's code ran.
            CodeEvent.FireEvent(Sub(o) CodeParameter = CStr(o), "checked")
            ' Finished is fired after the code event, so CodeParameter is already set when the
            ' dialog reacts to the end.
            FinishedEvent.FireEvent()
        End Sub
    End Class

    Private Class ScrollingAction
        Implements IScrollingProgressableAction
        Public ReadOnly Property ProductName As String = "Product" Implements IScrollingProgressableAction.ProductName
        Public ReadOnly Property ActionName As String = "Action" Implements IScrollingProgressableAction.ActionName
        Public ReadOnly Property IsModal As Boolean = True Implements IScrollingProgressableAction.IsModal
        ''' <summary>
        ''' Each instance logs into its own temporary folder, and RunScrolling reads that file back.
        ''' </summary>
        Public ReadOnly Property LogFilePath As String = NewTempFolder() & "Logs/Action.log" Implements IScrollingProgressableAction.LogFilePath
        Public ReadOnly Property Events As New ScrollingProgressEvents Implements IScrollingProgressableAction.Events
        Public Sub Run() Implements IScrollingProgressableAction.Run
            ' These four events produce the text checked in
            ' ScrollingProgressDialogRunsItsActionAndLogsIt: the success result is appended to
            ' "Copying files ..." as "Done.", and the indent puts "Report.xls" on a new line after
            ' five spaces.
            Events.AddProgressTextEvent.FireEvent("Copying files ...")
            Events.AppendProgressTextSuccessOrFailureEvent.FireEvent(True)
            Events.IndentProgressTextEvent.FireEvent()
            Events.AddProgressTextEvent.FireEvent("Report.xls")
        End Sub
    End Class

    <Fact>
    Public Sub CustomDialogReturnsTheButtonClickedAndShowsItsErrorImage()
        Dim objDialog As New CustomDialog With {.Title = "Backup", .DialogText = "Back up first?", .Button1 = "Yes", .Button2 = "No", .ShowErrorImage = True}
        Drive(Sub() objDialog.Show(), "CustomDialogForm",
              Sub(objForm)
                  ' ShowErrorImage is True, so the ErrorImage box must hold an image.
                  Assert.NotNull(FindControl(Of PictureBox)(objForm, "ErrorImage").Image)
                  ' The buttons are found inside fraButtons by caption; "No" was given as Button2,
                  ' so clicking it must give that result.
                  FindControl(Of Control)(objForm, "fraButtons").Controls.OfType(Of Button).First(Function(b) b.Text = "No").PerformClick()
              End Sub)
        Assert.Equal(CustomDialogResultEnum.Button2, objDialog.DialogResult)
    End Sub

    <Fact>
    Public Sub TextDialogRefusesWhatItsValidationRefuses()
        Dim objDialog As New TextDialog With {.Title = "Table Prefix", .TextValue = "old", .Validation = New NotEmpty}
        Drive(Sub() objDialog.ShowDialog(), "TextDialogForm",
              Sub(objForm)
                  ' An empty value fails NotEmpty, so OK must leave the form open.
                  FindControl(Of TextBox)(objForm, "txtValue").Text = ""
                  Click(objForm, "cmdOK")
                  Assert.True(objForm.Visible)
                  FindControl(Of TextBox)(objForm, "txtValue").Text = "new"
                  Click(objForm, "cmdOK")
              End Sub)
        ' Once a non-empty value is accepted, OK closes the dialog and TextValue changes from
        ' "old" to "new".
        Assert.Equal(DialogResultEnum.OK, objDialog.DialogResult)
        Assert.Equal("new", objDialog.TextValue)
    End Sub

    <Fact>
    Public Sub DropDownDialogReturnsThePickedItem()
        ' Descriptions pair with Items by position, so picking index 1 must show "Two".
        Dim objDialog As New DropDownDialog With {.Title = "Select the edition", .Items = New Object() {"Standard", "Professional"}, .Descriptions = New Object() {"One", "Two"}, .Style = ComboBoxStyle.DropDownList}
        Drive(Sub() objDialog.ShowDialog(), "DropDownDialogForm",
              Sub(objForm)
                  FindControl(Of ComboBox)(objForm, "cboList").SelectedIndex = 1
                  Assert.Equal("Two", FindControl(Of Label)(objForm, "lblDescription").Text)
                  Click(objForm, "cmdOK")
              End Sub)
        Assert.Equal(DialogResultEnum.OK, objDialog.DialogResult)
        Assert.Equal("Professional", objDialog.SelectedItem)
    End Sub

    ''' <summary>
    ''' Runs the progress dialogs in a domain of their own: Mono posts every BackgroundWorker
    ''' callback to the thread that made the domain's first control, which in the test run is an
    ''' earlier test's thread, long ended. A program makes its first control on its main thread.
    ''' </summary>
    Public Class ProgressJobs
        Inherits MarshalByRefObject

        Public Shared Function InNewDomain() As ProgressJobs
            ' The new domain reuses the current domain's setup, so it can load this test assembly.
            Dim objDomain As AppDomain = AppDomain.CreateDomain("ProgressJobs", Nothing, AppDomain.CurrentDomain.SetupInformation)
            ' ProgressJobs derives from MarshalByRefObject, so a proxy comes back and each Run
            ' call executes inside the new domain.
            Return CType(objDomain.CreateInstanceAndUnwrap(GetType(ProgressJobs).Assembly.FullName, GetType(ProgressJobs).FullName), ProgressJobs)
        End Function

        ''' <summary>The parameter the action's code was given, once the dialog has closed itself.</summary>
        Public Function RunSimple() As String
            Dim objAction As New SimpleAction
            ' Nothing drives this dialog: it has to close itself once the action fires Finished,
            ' or the join times out.
            Dim objThread As Thread = StartUiThread(Sub() Call New SimpleProgressDialog With {.ProgressTitle = "Testing", .SimpleProgressableAction = objAction}.ShowDialog())
            Assert.True(objThread.Join(30000), "SimpleProgressDialogForm did not close")
            Return objAction.CodeParameter
        End Function

        ''' <summary>The log written, once the action has ended and Close was clicked.</summary>
        Public Function RunScrolling() As String
            Dim objAction As New ScrollingAction
            Dim objDialog As ScrollingProgressDialog = Nothing
            Dim objThread As Thread = StartUiThread(Sub()
                                                        ' The dialog is made on the UI thread that shows it;
                                                        ' AllowCancel is False, so finishing is the only way
                                                        ' for the action to end.
                                                        objDialog = New ScrollingProgressDialog With {.ScrollingProgressableAction = objAction, .AllowCancel = False}
                                                        objDialog.Show()
                                                    End Sub)
            Dim objForm As Form = WaitForForm("ScrollingProgressDialogForm")
            Dim cmdClose As Button = FindControl(Of Button)(objForm, "cmdClose")
            Dim objWatch As Stopwatch = Stopwatch.StartNew
            ' Close is enabled when the worker has finished the action.
            Do Until CBool(objForm.Invoke(New Func(Of Boolean)(Function() cmdClose.Enabled))) OrElse objWatch.ElapsedMilliseconds > 30000
                Thread.Sleep(100)
            Loop
            ' Close is clicked on the form's thread, which ends the dialog and lets the UI thread
            ' exit.
            OnForm(objForm, Sub() cmdClose.PerformClick())
            Assert.True(objThread.Join(30000), "ScrollingProgressDialogForm did not close")
            ' Cancelled must be False, since the action ran to its end and was not stopped.
            Assert.False(objDialog.Cancelled)
            ' The log is read only after the dialog has closed.
            Return File.ReadAllText(objAction.LogFilePath)
        End Function

    End Class

    <Fact>
    Public Sub SimpleProgressDialogRunsItsActionToTheEndAndCloses()
        ' Each call to InNewDomain makes a separate domain, so this test does not share one with
        ' the scrolling test.
        Assert.Equal("checked", ProgressJobs.InNewDomain.RunSimple())
    End Sub

    <Fact>
    Public Sub SimpleProgressDialogWithoutAnActionCanBeClosed()
        Drive(Sub()
                  ' ShowDialog returns here while the form stays open, so Application.Run on that
                  ' form keeps its messages pumped until the driver closes it.
                  Call New SimpleProgressDialog With {.ProgressTitle = "Testing"}.ShowDialog()
                  Application.Run(Application.OpenForms.Cast(Of Form).First(Function(f) f.GetType.Name = "SimpleProgressDialogForm"))
              End Sub, "SimpleProgressDialogForm", Sub(objForm) objForm.Close())
    End Sub

    <Fact>
    Public Sub ScrollingProgressDialogRunsItsActionAndLogsIt()
        Assert.Equal("Copying files ...Done." & Environment.NewLine & "     Report.xls", ProgressJobs.InNewDomain.RunScrolling())
    End Sub

    <Fact>
    Public Sub MultiSelectionDialogReturnsTheTickedItemsAndMustSelectRefusesNone()
        ' MustSelect refuses OK when nothing is ticked; the list starts with only a.log ticked.
        Dim objDialog As New MultiSelectionDialog With {.Title = "Select the log files to send", .MustSelect = True, .DialogWidth = 500, .Items = New Object() {"a.log", "b.log", "c.log"}, .SelectedItems = New Object() {"a.log"}}
        Drive(Sub() objDialog.ShowDialog(), "OKCancelDialogForm",
              Sub(objForm)
                  ' Select None clears every tick, so the OK that follows must be refused and the
                  ' form must stay visible.
                  Click(objForm, "cmdSelectNone")
                  Click(objForm, "cmdOK")
                  Assert.True(objForm.Visible)
                  Dim lstList As CheckedListBox = FindControl(Of CheckedListBox)(objForm, "lstList")
                  ' Ticking the second and third items makes the selection b.log and c.log.
                  lstList.SetItemChecked(1, True)
                  lstList.SetItemChecked(2, True)
                  Click(objForm, "cmdOK")
              End Sub)
        Assert.Equal(DialogResultEnum.OK, objDialog.DialogResult)
        ' SelectedItems comes back as a String array of the ticked items in list order.
        Assert.Equal(New String() {"b.log", "c.log"}, CType(objDialog.SelectedItems, String()))
    End Sub

    <Fact>
    Public Sub PasswordDialogIsOKOnlyForEitherPassword()
        Dim objDialog As New PasswordDialog With {.Password = "secret", .AlternatePassword = "other", .Instructions = "Enter the password."}
        Drive(Sub() objDialog.ShowDialog(), "OKCancelDialogForm",
              Sub(objForm)
                  ' A password matching neither value must leave the form open; Cancel then ends
                  ' it with Cancel.
                  FindControl(Of TextBox)(objForm, "txtPassword").Text = "wrong"
                  Click(objForm, "cmdOK")
                  Assert.True(objForm.Visible)
                  Click(objForm, "cmdCancel")
              End Sub)
        Assert.Equal(DialogResultEnum.Cancel, objDialog.DialogResult)
        For Each strPassword As String In New String() {"secret", "other"}
            ' The same dialog object is shown again for each accepted password, and each must end
            ' with OK.
            Drive(Sub() objDialog.ShowDialog(), "OKCancelDialogForm",
                  Sub(objForm)
                      FindControl(Of TextBox)(objForm, "txtPassword").Text = strPassword
                      Click(objForm, "cmdOK")
                  End Sub)
            Assert.Equal(DialogResultEnum.OK, objDialog.DialogResult)
        Next
        ' Without an alternate password an empty entry matches nothing.
        objDialog = New PasswordDialog With {.Password = "secret"}
        Drive(Sub() objDialog.ShowDialog(), "OKCancelDialogForm",
              Sub(objForm)
                  ' OK with an empty box is refused, and closing the form directly ends the dialog
                  ' as Cancel.
                  Click(objForm, "cmdOK")
                  Assert.True(objForm.Visible)
                  objForm.Close()
              End Sub)
        Assert.Equal(DialogResultEnum.Cancel, objDialog.DialogResult)
    End Sub

    <Fact>
    Public Sub ListDialogReturnsThePickedRowAndKeepsItsColumns()
        Dim objColumns As ColumnHeader() = {ListDialog.NewColumnHeader("Path", 400, HorizontalAlignment.Left), ListDialog.NewColumnHeader("Version", 60, HorizontalAlignment.Left)}
        ' Each row carries a Tag, so the picked row can be checked by its Tag.
        Dim objItems As ListViewItem() = {New ListViewItem(New String() {"Cloud/A.myox", "2023.1"}) With {.Tag = "A"}, New ListViewItem(New String() {"Cloud/B.myox", "2024.2"}) With {.Tag = "B"}}
        Dim objDialog As New ListDialog With {.Title = "Select the location of your MYOB data file", .Instructions = "Select the location.", .Columns = objColumns, .Items = objItems, .SelectedItem = objItems(0)}
        Drive(Sub() objDialog.ShowDialog(), "OKCancelDialogForm",
              Sub(objForm)
                  Dim lvwList As ListView = FindControl(Of ListView)(objForm, "lvwList")
                  ' The SelectedItem given beforehand must be selected when the dialog opens.
                  Assert.Equal("A", lvwList.SelectedItems(0).Tag)
                  lvwList.Items(1).Selected = True
                  ' The new width must be written back to the ColumnHeader objects passed in, as
                  ' the last assertion checks with 350.
                  lvwList.Columns(0).Width = 350
                  Click(objForm, "cmdOK")
              End Sub)
        Assert.Equal(DialogResultEnum.OK, objDialog.DialogResult)
        ' SelectedItem now holds the second row, whose Tag is "B".
        Assert.Equal("B", objDialog.SelectedItem.Tag)
        Assert.Equal(350, objColumns(0).Width)
    End Sub

End Class
