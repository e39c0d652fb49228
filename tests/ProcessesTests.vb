Imports System.Reflection
Imports System.Threading
Imports MelbeTia.Core
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Processes

''' <summary>
''' The processes (024) as the screens join them, in a fresh install layout with the stand-in Excel
''' current: workspaces added, renamed, removed and made active through the manage screen
''' (FormWorkspaces / FormWorkspace), driven by their controls.
''' </summary>
<Collection("ActiveAppSpace")>
Public Class ProcessesTests

    ''' <summary>A fresh system folder holding a copy of the built Resources, made the active one and populated.</summary>
    Friend Shared Function NewInstallation() As ActiveAppSpace
        Dim strSystem As String = NewTempFolder() & "System/"
        Dim strSource As String = InstallFolder() & "System/Resources/"
        For Each strFile As String In Directory.GetFiles(strSource, "*", SearchOption.AllDirectories)
            Dim strTarget As String = strSystem & "Resources/" & strFile.Substring(strSource.Length)
            Directory.CreateDirectory(Path.GetDirectoryName(strTarget))
            File.Copy(strFile, strTarget)
        Next
        AppSpaceFileSystem.SetSystemFolder(strSystem)
        Dim objAppSpace As ActiveAppSpace = ActiveAppSpace.Singleton
        Assert.True(objAppSpace.Populate(True))
        Return objAppSpace
    End Function

    ''' <summary>A fresh install layout, populated, with the licences startup issues itself (free edition, open trial).</summary>
    Friend Shared Function NewAppSpace() As ActiveAppSpace
        Dim objAppSpace As ActiveAppSpace = NewInstallation()
        objAppSpace.Licensing.ConfirmLicensing2()
        MelbeTia.Core.Excel.ExcelApplication.Current = New Microsoft.Office.Interop.Excel.Application
        Return objAppSpace
    End Function

    ''' <summary>A workspace of that name added to the layout, its data warehouses installed, made the active one.</summary>
    Friend Shared Function AddActiveWorkspace(ByVal objAppSpace As ActiveAppSpace, ByVal strName As String) As Workspace
        Dim objWorkspace As Workspace = NewWorkspace(objAppSpace, strName, bolActive:=True)
        Assert.True(WorkspaceProcessor.SetActiveWorkspace(objWorkspace, False, True))
        Return objWorkspace
    End Function

    <Fact>
    Public Sub WorkspaceIsAddedInstalledAndMadeActive()
        Dim objAppSpace As ActiveAppSpace = NewAppSpace()

        ' As CreateDefaultWorkspace adds it once its name is entered.
        Dim objWorkspace As Workspace = AddActiveWorkspace(objAppSpace, "Budgets")

        Assert.True(WorkspaceProcessor.WorkspaceFilesExists(WorkspaceFileSystem.GetWorkspaceFolder(objWorkspace)))
        Assert.Equal(objWorkspace.WorkspaceID, objAppSpace.Workspaces.ActiveWorkspace.WorkspaceID)
        Assert.Equal(objAppSpace.InitialisationOptions.ProductName, ActiveWorkspace.Singleton.WorkspaceInfos.DatabaseProduct)
        Assert.Equal(0, ActiveWorkspace.Singleton.DataFiles.Count)
    End Sub

    ''' <summary>
    ''' A workspace saved in the layout with its folder, as CreateDefaultWorkspace leaves one: made the
    ''' active one when asked, then its data warehouses installed unless told not to.
    ''' </summary>
    Friend Shared Function NewWorkspace(ByVal objAppSpace As ActiveAppSpace, ByVal strName As String, Optional ByVal bolActive As Boolean = False, Optional ByVal bolInstall As Boolean = True) As Workspace
        Dim objWorkspace As Workspace = objAppSpace.Workspaces.CreateNewWorkspace()
        objWorkspace.WorkspaceName = strName
        objWorkspace.WorkspacePath = strName
        objWorkspace.WorkspaceUNCPath = strName
        Assert.True(objAppSpace.Workspaces.Save(objWorkspace))
        objAppSpace.Workspaces.Add(objWorkspace)
        If bolActive Then objAppSpace.Workspaces.ActiveWorkspace = objWorkspace
        Directory.CreateDirectory(WorkspaceFileSystem.GetWorkspaceFolder(objWorkspace))
        If bolInstall Then Assert.True(WorkspaceProcessor.InstallDataWarehouses(objWorkspace))
        Return objWorkspace
    End Function

    Private Shared Function Buttons(ByVal objParent As Control) As IEnumerable(Of Button)
        Return objParent.Controls.OfType(Of Button).Concat(objParent.Controls.Cast(Of Control).SelectMany(Function(c) Buttons(c)))
    End Function

    ''' <summary>Clicks a button of a form without waiting, as the button may open a dialog of its own.</summary>
    Private Shared Sub Click(ByVal objForm As Form, ByVal strButton As String)
        Dim cmdButton As Button = FindControl(Of Button)(objForm, strButton)
        objForm.BeginInvoke(New Action(Sub() cmdButton.PerformClick()))
    End Sub

    ''' <summary>Waits for a dialog, clicks its button of that text and waits for it to go; returns the text it showed.</summary>
    Private Shared Function Answer(ByVal strFormType As String, ByVal strButton As String) As String
        Dim objForm As Form = WaitForForm(strFormType)
        Dim strText As String = ""
        OnForm(objForm, Sub()
                            Dim objField As FieldInfo = objForm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                            strText = If(objField Is Nothing, FindControl(Of Label)(objForm, "lblText").Text, CStr(objField.GetValue(objForm)))
                        End Sub)
        Dim cmdButton As Button = Buttons(objForm).First(Function(b) b.Visible AndAlso b.Text.Replace("&", "") = strButton)
        objForm.BeginInvoke(New Action(Sub() cmdButton.PerformClick()))
        WaitClosed(objForm)
        Return strText
    End Function

    ''' <summary>Runs code on the form's thread and returns its value.</summary>
    Private Shared Function Read(Of T)(ByVal objForm As Form, ByVal objRead As Func(Of T)) As T
        Return CType(objForm.Invoke(objRead), T)
    End Function

    ''' <summary>The names listed by the manage screen and whether Edit and Remove are enabled, once the screen has settled.</summary>
    Private Shared Function ListState(ByVal objForm As Form) As String
        Thread.Sleep(300)
        Return Read(objForm, Function()
                                 Dim lstWorkspaces As ListView = FindControl(Of ListView)(objForm, "lstWorkspaces")
                                 Return String.Join(",", lstWorkspaces.Items.Cast(Of ListViewItem).Select(Function(x) x.Text)) &
                                        " edit=" & FindControl(Of Button)(objForm, "cmdEdit").Enabled & " remove=" & FindControl(Of Button)(objForm, "cmdRemove").Enabled
                             End Function)
    End Function

    ''' <summary>Shows the manage screen as the ribbon's Manage Workspaces does; returns its window.</summary>
    Private Shared Function ShowManage(ByVal objAppSpace As ActiveAppSpace, ByRef objThread As Thread) As Form
        objThread = StartUiThread(Sub() Dialogs.ShowManageWorkspaces(objAppSpace.Workspaces, ManageWorkspaceModeEnum.ManageWorkspaceOnly))
        Return WaitForForm("FormWorkspaces")
    End Function

    ''' <summary>Closes the screen and whatever dialogs a failed step left open above it, innermost first.</summary>
    Private Shared Sub CloseAll(ByVal objThread As Thread)
        For Each objForm As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible).Reverse.ToArray
            objForm.BeginInvoke(New Action(Sub() objForm.Close()))
        Next
        Assert.True(objThread.Join(20000), "the screen did not close")
    End Sub

    Private Shared Sub WaitClosed(ByVal objForm As Form)
        Dim objWatch As Stopwatch = Stopwatch.StartNew
        Do While objForm.Visible AndAlso objWatch.ElapsedMilliseconds < 30000
            Thread.Sleep(100)
        Loop
    End Sub

    ''' <summary>Selects the listed workspace of that name, as a click on it does.</summary>
    Private Shared Sub SelectItem(ByVal objForm As Form, ByVal strName As String)
        OnForm(objForm, Sub() FindControl(Of ListView)(objForm, "lstWorkspaces").Items.Cast(Of ListViewItem).First(Function(x) x.Text = strName).Selected = True)
    End Sub

    <Fact>
    Public Sub WorkspaceIsAddedThroughTheManageScreen()
        Dim objAppSpace As ActiveAppSpace = NewAppSpace()
        Dim objThread As Thread = Nothing
        Dim objForm As Form = ShowManage(objAppSpace, objThread)
        Try
            Assert.Equal(" edit=False remove=False", ListState(objForm))
            Click(objForm, "cmdAdd")
            Answer("CustomDialogForm", "Create New")
            Dim frmWorkspace As Form = WaitForForm("FormWorkspace")
            OnForm(frmWorkspace, Sub() FindControl(Of TextBox)(frmWorkspace, "txtName").Text = "Budgets")
            ' The path of a new workspace follows its name under the workspaces folder.
            Assert.Equal(FileSystemWrapper.SafeFolder(WorkspaceFileSystem.GetWorkspacesFolder() & "Budgets"), Read(frmWorkspace, Function() FindControl(Of TextBox)(frmWorkspace, "txtPath").Text))
            Click(frmWorkspace, "cmdOK")
            WaitClosed(frmWorkspace)
            Assert.Equal("Budgets edit=True remove=True", ListState(objForm))
        Finally
            CloseAll(objThread)
        End Try
        Dim objWorkspace As Workspace = objAppSpace.Workspaces.ItemByName("Budgets")
        Assert.True(WorkspaceProcessor.WorkspaceFilesExists(WorkspaceFileSystem.GetWorkspaceFolder(objWorkspace)))
        ' Saved in the software database: read back from it.
        Assert.True(objAppSpace.Workspaces.Populate())
        Assert.Equal(objWorkspace.WorkspaceID, objAppSpace.Workspaces.ItemByName("Budgets").WorkspaceID)
    End Sub

    <Fact>
    Public Sub WorkspaceFormRefusesABlankOrTakenName()
        Dim objAppSpace As ActiveAppSpace = NewAppSpace()
        NewWorkspace(objAppSpace, "Budgets")
        Dim objWorkspace As Workspace = objAppSpace.Workspaces.CreateNewWorkspace()
        Dim bolResult As Boolean = True
        Dim objThread As Thread = StartUiThread(Sub() bolResult = Dialogs.ShowEditWorkspace(objAppSpace.Workspaces, objWorkspace))
        Try
            Dim frmWorkspace As Form = WaitForForm("FormWorkspace")
            For Each strName As String In New String() {"   ", "budgets "}
                OnForm(frmWorkspace, Sub() FindControl(Of TextBox)(frmWorkspace, "txtName").Text = strName)
                Click(frmWorkspace, "cmdOK")
                Assert.Equal(If(strName.Trim.Length = 0, "The name cannot be blank.", "The name is already taken."), Answer("MessageBoxForm", "OK"))
                Assert.True(frmWorkspace.Visible)
            Next
            Click(frmWorkspace, "cmdCancel")
            Assert.True(objThread.Join(20000))
        Finally
            CloseAll(objThread)
        End Try
        Assert.False(bolResult)
        Assert.Equal(-1, objWorkspace.WorkspaceID)
        Assert.True(objAppSpace.Workspaces.Populate())
        Assert.Equal(1, objAppSpace.Workspaces.Count)
    End Sub

    <Fact>
    Public Sub WorkspaceIsRenamedThroughTheManageScreen()
        Dim objAppSpace As ActiveAppSpace = NewAppSpace()
        Dim objWorkspace As Workspace = NewWorkspace(objAppSpace, "Budgets")
        Dim strOldFolder As String = WorkspaceFileSystem.GetWorkspaceFolder(objWorkspace)
        Dim objThread As Thread = Nothing
        Dim objForm As Form = ShowManage(objAppSpace, objThread)
        Try
            Click(objForm, "cmdEdit")
            Dim frmWorkspace As Form = WaitForForm("FormWorkspace")
            OnForm(frmWorkspace, Sub() FindControl(Of TextBox)(frmWorkspace, "txtName").Text = "Forecasts")
            ' Leaving the name offers to move the workspace's folder to match it.
            frmWorkspace.BeginInvoke(New Action(Sub() FindControl(Of TextBox)(frmWorkspace, "txtDescription").Focus()))
            Assert.Equal("Do you want to move the workspace to match the new workspace name?", Answer("MessageBoxForm", "Yes"))
            Assert.Equal(FileSystemWrapper.SafeFolder(WorkspaceFileSystem.GetWorkspacesFolder() & "Forecasts"), Read(frmWorkspace, Function() FindControl(Of TextBox)(frmWorkspace, "txtPath").Text))
            Click(frmWorkspace, "cmdOK")
            WaitClosed(frmWorkspace)
            Assert.Equal("Forecasts edit=True remove=True", ListState(objForm))
        Finally
            CloseAll(objThread)
        End Try
        Assert.Equal(objWorkspace.WorkspaceID, objAppSpace.Workspaces.ItemByName("Forecasts").WorkspaceID)
        Assert.Null(objAppSpace.Workspaces.ItemByName("Budgets"))
        ' The folder moved with the name, and the database holds both.
        Assert.False(Directory.Exists(strOldFolder))
        Assert.True(objAppSpace.Workspaces.Populate())
        Assert.True(WorkspaceProcessor.WorkspaceFilesExists(WorkspaceFileSystem.GetWorkspaceFolder(objAppSpace.Workspaces.ItemByName("Forecasts"))))
    End Sub

    <Fact>
    Public Sub WorkspaceIsRemovedFromTheListOrDeletedWithItsData()
        Dim objAppSpace As ActiveAppSpace = NewAppSpace()
        Dim strKept As String = WorkspaceFileSystem.GetWorkspaceFolder(NewWorkspace(objAppSpace, "Budgets"))
        Dim strDeleted As String = WorkspaceFileSystem.GetWorkspaceFolder(NewWorkspace(objAppSpace, "Forecasts"))
        Dim objThread As Thread = Nothing
        Dim objForm As Form = ShowManage(objAppSpace, objThread)
        Try
            SelectItem(objForm, "Budgets")
            Click(objForm, "cmdRemove")
            Answer("CustomDialogForm", "Remove from List")
            Assert.Equal("Forecasts edit=True remove=True", ListState(objForm))
            Click(objForm, "cmdRemove")
            Answer("CustomDialogForm", "Delete All Data")
            Answer("MessageBoxForm", "OK")
            Assert.Equal(" edit=False remove=False", ListState(objForm))
        Finally
            CloseAll(objThread)
        End Try
        Assert.True(WorkspaceProcessor.WorkspaceFilesExists(strKept))
        Assert.False(Directory.Exists(strDeleted))
        Assert.True(objAppSpace.Workspaces.Populate())
        Assert.Equal(0, objAppSpace.Workspaces.Count)
    End Sub

    <Fact>
    Public Sub ActiveWorkspaceIsChosenOnTheManageScreen()
        Dim objAppSpace As ActiveAppSpace = NewAppSpace()
        Dim objBudgets As Workspace = NewWorkspace(objAppSpace, "Budgets")
        Dim objForecasts As Workspace = NewWorkspace(objAppSpace, "Forecasts")
        Assert.True(WorkspaceProcessor.SetActiveWorkspace(objBudgets, False, True))
        Dim bolResult As Boolean
        Dim objThread As Thread = StartUiThread(Sub() bolResult = WorkspaceProcessor.PromptSelectActiveWorkspace(PromptSelectActiveWorkspaceModeEnum.Manage, False, False))
        Try
            Dim objForm As Form = WaitForForm("FormWorkspaces")
            SelectItem(objForm, "Forecasts")
            Click(objForm, "cmdOK")
            Answer("MessageBoxForm", "Yes")
            Assert.True(objThread.Join(60000), "PromptSelectActiveWorkspace did not return")
        Finally
            CloseAll(objThread)
        End Try
        Assert.True(bolResult)
        Assert.Equal(objForecasts.WorkspaceID, objAppSpace.Workspaces.ActiveWorkspace.WorkspaceID)
        Assert.Equal("Forecasts", ActiveWorkspace.Singleton.UserOptions.WorkspacesForm_LastWorkspace)
        Assert.Equal(objAppSpace.InitialisationOptions.ProductName, ActiveWorkspace.Singleton.WorkspaceInfos.DatabaseProduct)
    End Sub

End Class
