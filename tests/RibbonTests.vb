Imports System.Reflection
Imports System.Threading
Imports MelbeTia.Data.Configuration

''' <summary>
''' The workbook customization (003) in the Excel host (excel.exe): its ribbon shown in the host
''' window, the tab toggles, the licence's hidden options and Close.
''' </summary>
Public Class RibbonTests

    ''' <summary>A fresh system folder: the built configuration, the startup and ribbon workbooks with the customization and the e-mail sender; on request the product's and the menu workbook and the system admin guide.</summary>
    Private Shared Function NewStartupWorkbook(ByVal bolProductWorkbooks As Boolean) As String
        Dim strSystem As String = NewTempFolder() & "System/"
        Dim strSource As String = InstallFolder() & "System/Resources/"
        For Each strFile As String In Directory.GetFiles(strSource, "*", SearchOption.AllDirectories)
            Dim strTarget As String = strSystem & "Resources/" & strFile.Substring(strSource.Length)
            Directory.CreateDirectory(Path.GetDirectoryName(strTarget))
            File.Copy(strFile, strTarget)
        Next
        For Each strFile As String In {"MelbeTia.Ribbon.dll", "MelbeTia.Email.exe", "MelbeTia.Core.dll"}.Concat(If(bolProductWorkbooks, {"BudgetLink.xls", "Menu.xlsm", "Help/SystemAdmin.pdf"}, {}))
            Directory.CreateDirectory(Path.GetDirectoryName(strSystem & strFile))
            File.Copy(InstallFolder() & "System/" & strFile, strSystem & strFile)
        Next
        File.Copy(InstallFolder() & "System/MelbeTia.Ribbon.xlam", strSystem & "MelbeTia.Ribbon.xlam")
        File.WriteAllText(strSystem & "Startup.xlsb", "")
        File.WriteAllText(strSystem & "Sales.xlsx", "")
        File.WriteAllText(strSystem & "Menu.ini", "[File1]" & vbLf & "FileName=Sales.xlsx" & vbLf & "MenuItem=Finance" & vbLf & "Sheet1=Data" & vbLf)
        Return strSystem & "Startup.xlsb"
    End Function

    ''' <summary>
    ''' Runs the host on a fresh installation, in an application domain of its own as VSTO gives each
    ''' customization (its Globals take their values once a domain), and unloads it after.
    ''' </summary>
    Private Shared Sub WithHost(ByVal objTest As Action(Of ExcelHostDriver), Optional ByVal bolProductWorkbooks As Boolean = False)
        Dim objDomain As AppDomain = AppDomain.CreateDomain("excel", Nothing, New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory})
        Dim objHost As ExcelHostDriver = CType(objDomain.CreateInstanceAndUnwrap(GetType(ExcelHostDriver).Assembly.FullName, GetType(ExcelHostDriver).FullName), ExcelHostDriver)
        Try
            objHost.Start(NewStartupWorkbook(bolProductWorkbooks))
            objTest(objHost)
        Finally
            objHost.Quit()
            AppDomain.Unload(objDomain)
        End Try
    End Sub

    <Fact>
    Public Sub RibbonAppearsInTheHostWindowWithItsCallbacksRead()
        WithHost(Sub(objHost)
                     ' The caption names the licence Startup issued: the automatic trial of the standard edition.
                     Assert.Matches("^BudgetLink Standard v[0-9.]+ \(On Trial\) - Startup\.xlsb$", objHost.Text(Nothing))
                     ' ThisWorkbook's Startup handed the customization the Excel application.
                     Assert.True(objHost.HasExcelApplication)
                     ' Ribbon_Load activates the functions tab, labelled with the product's short name.
                     Assert.Equal("tabMelbeTiaFunctions", objHost.SelectedTab)
                     Assert.Equal("BudgetLink", objHost.Text("tabMelbeTiaFunctions"))
                     Assert.Contains("btnGetData", objHost.ShownButtons("tabMelbeTiaFunctions"))
                     Assert.Equal("Get Data", objHost.Text("btnGetData"))
                     ' Help is shown only when the installation names a help address; it names none.
                     Assert.DoesNotContain("btnHelp", objHost.ShownButtons("tabMelbeTiaFunctions"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub TabTogglesShowAndHideTheirTabAndFlipTheirLabel()
        WithHost(Sub(objHost)
                     Dim bolShown As Boolean = objHost.Tabs.Contains("tabMelbeTiaUtilities")
                     objHost.Click("btnUtilitiesRibbon")
                     Assert.Equal(Not bolShown, objHost.Tabs.Contains("tabMelbeTiaUtilities"))
                     Assert.Equal(If(bolShown, "tabMelbeTiaFunctions", "tabMelbeTiaUtilities"), objHost.SelectedTab)
                     Assert.Equal(If(bolShown, "Show Utilities Ribbon", "Hide Utilities Ribbon"), objHost.Text("btnUtilitiesRibbon"))
                     objHost.Click("btnUtilitiesRibbon")
                     Assert.Equal(bolShown, objHost.Tabs.Contains("tabMelbeTiaUtilities"))
                     Assert.Equal(If(bolShown, "tabMelbeTiaUtilities", "tabMelbeTiaFunctions"), objHost.SelectedTab)
                 End Sub)
    End Sub

    <Fact>
    Public Sub OptionNoEditionOffersStaysHidden()
        WithHost(Sub(objHost)
                     If Not objHost.Tabs.Contains("tabMelbeTiaSettings") Then objHost.Click("btnSettingsRibbon")
                     ' The shipped editions offer data warehouses and currencies but no company groups.
                     Dim strButtons() As String = objHost.ShownButtons("tabMelbeTiaSettings")
                     Assert.Contains("btnManageDataWarehouses", strButtons)
                     Assert.DoesNotContain("btnManageCompanyGroups", strButtons)
                     ' Read again after a toggle, it stays hidden.
                     objHost.Click("btnDeveloperRibbon")
                     objHost.Click("btnDeveloperRibbon")
                     Assert.DoesNotContain("btnManageCompanyGroups", objHost.ShownButtons("tabMelbeTiaSettings"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub ManageWorkspacesOpensItsScreen()
        WithHost(Sub(objHost)
                     If Not objHost.Tabs.Contains("tabMelbeTiaSettings") Then objHost.Click("btnSettingsRibbon")
                     Assert.Equal({"RibbonForm"}, objHost.OpenAndClose("btnManageWorkspaces", "FormWorkspaces.cmdCancel"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub SettingsScreensOpenFromTheRibbonAndCloseByTheirButtons()
        WithHost(Sub(objHost)
                     If Not objHost.Tabs.Contains("tabMelbeTiaSettings") Then objHost.Click("btnSettingsRibbon")
                     ' With no data file, or no data warehouse of the user's own, the screen first offers to add one.
                     Assert.Equal({"RibbonForm"}, objHost.OpenAndClose("btnManageDataFiles", "FormDataFile.cmdCancel", "FormDataFiles.cmdClose"))
                     Assert.Equal({"RibbonForm"}, objHost.OpenAndClose("btnManageDataWarehouses", "FormDataWarehouse.cmdCancel", "FormDataWarehouses.cmdClose"))
                     Assert.Equal({"RibbonForm"}, objHost.OpenAndClose("btnUserOptions", "FormUserOptions.cmdClose"))
                     ' The trial edition offers currencies and versions.
                     Assert.Equal({"RibbonForm"}, objHost.OpenAndClose("btnManageCurrencies", "FormCurrencies.cmdClose"))
                     Assert.Contains("btnManageVersions", objHost.ShownButtons("tabMelbeTiaSettings"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub SendGetDataLogsLeavesAMessageWithTheChosenLogAttached()
        Dim strMail As String = NewTempFolder()
        Environment.SetEnvironmentVariable("MELBETIA_MAIL_FOLDER", strMail)
        WithHost(Sub(objHost)
                     objHost.WriteLogs("GetData 1.log", "AutoUpload 1.log")
                     If Not objHost.Tabs.Contains("tabMelbeTiaUtilities") Then objHost.Click("btnUtilitiesRibbon")
                     ' Logs of both folders are offered, the last by name ticked; the user picks the other.
                     Assert.Equal({"RibbonForm"}, objHost.OpenAndClose("btnSendGetDataLogs", "OKCancelDialogForm.lstList=AutoUpload 1.log", "OKCancelDialogForm.cmdOK"))
                 End Sub)
        ' The e-mail sender runs as a program of its own: its message is awaited.
        Dim objWatch As Stopwatch = Stopwatch.StartNew
        Do While Directory.GetFiles(strMail, "message.txt", SearchOption.AllDirectories).Length = 0 AndAlso objWatch.ElapsedMilliseconds < 20000
            Thread.Sleep(100)
        Loop
        Dim strMessage As String = Directory.GetFiles(strMail, "message.txt", SearchOption.AllDirectories).Single
        Assert.Equal({"AutoUpload 1.log", "message.txt"}, Directory.GetFiles(Path.GetDirectoryName(strMessage)).Select(Function(x) Path.GetFileName(x)).OrderBy(Function(x) x).ToArray)
        Assert.Equal("AutoUpload 1.log", File.ReadAllText(Path.Combine(Path.GetDirectoryName(strMessage), "AutoUpload 1.log")))
        Assert.Matches("Subject: .* Get Data Log", File.ReadAllText(strMessage))
    End Sub

    <Fact>
    Public Sub WorkbookFunctionsAnswerWithTheMenuAndTheWorkspaces()
        WithHost(Sub(objHost)
                     Dim strSession As String = CStr(objHost.CallWorkbook("MenuSessionID"))
                     Assert.NotEqual("", strSession)
                     ' The macros count from 1: item 1 is the menu item Menu.ini names, item 2 its sheet.
                     Assert.Equal("Finance", objHost.CallWorkbook("MenuItemName", strSession, 1))
                     Assert.Equal(1, objHost.CallWorkbook("MenuItemLevel", strSession, 1))
                     Assert.Equal("", objHost.CallWorkbook("MenuItemFileName", strSession, 1))
                     Assert.Equal(2, objHost.CallWorkbook("MenuItemLevel", strSession, 2))
                     Assert.Equal("Sales.xlsx", objHost.CallWorkbook("MenuItemFileName", strSession, 2))
                     Assert.Equal("Data", objHost.CallWorkbook("MenuItemWorksheetName", strSession, 2))
                     Assert.Equal("", objHost.CallWorkbook("MenuItemName", strSession, 99))
                     Assert.Equal(1, objHost.CallWorkbook("WorkspaceCount", ""))
                     Assert.Equal("Budgets", objHost.CallWorkbook("WorkspaceName", "", 1))
                     Assert.Equal("", objHost.CallWorkbook("WorkspaceName", "", 2))
                     Assert.Equal("Budgets", objHost.CallWorkbook("ActiveWorkspaceName", ""))
                 End Sub)
    End Sub

    <Fact>
    Public Sub ReportsOpensTheMenuWorkbookOfTheSystemFolderAtItsMenuSheet()
        WithHost(Sub(objHost)
                     Assert.Equal({"RibbonForm"}, objHost.OpenAndClose("btnReports"))
                     Assert.Equal("Menu.xlsm!Menu", objHost.ActiveSheet)
                 End Sub, True)
    End Sub

    <Fact>
    Public Sub SystemAdminGuideOpensTheGuideOfTheSystemFolderOrSaysItFailed()
        Dim strAddresses As String = NewTempFolder() & "addresses.txt"
        ' The desktop's opener (xdg-open) hands a file it has no application for to $BROWSER: the browser stand-in.
        Environment.SetEnvironmentVariable("BROWSER", "mono " & InstallFolder() & "System/MelbeTia.Browser.StandIn.exe")
        Environment.SetEnvironmentVariable("MELBETIA_BROWSER_FILE", strAddresses)
        WithHost(Sub(objHost)
                     Assert.Equal({"RibbonForm"}, objHost.OpenAndClose("btnSystemAdminGuide"))
                     Dim strGuide As String = WebServicesTests.LastAddress(strAddresses)
                     Assert.Matches("/System/Help/SystemAdmin\.pdf$", strGuide)
                     ' Without the guide the button says so.
                     File.Delete(strGuide)
                     Assert.Equal("Error: Failed to open file.", objHost.AnswerMessage("btnSystemAdminGuide"))
                 End Sub, True)
    End Sub

    <Fact>
    Public Sub CloseEndsTheHost()
        WithHost(Sub(objHost)
                     objHost.Click("btnClose")
                     Assert.True(objHost.Ended(20000))
                     ' The host shut the customization down, which let go of the Excel application.
                     Assert.False(objHost.HasExcelApplication)
                 End Sub)
    End Sub

End Class

''' <summary>
''' Runs excel.exe's Main in the application domain it is made in, and reads and drives its window
''' for a test in another domain.
''' </summary>
Public Class ExcelHostDriver
    Inherits MarshalByRefObject

    Private m_objThread As Thread
    Private m_objForm As Form

    ''' <summary>
    ''' Starts the host as Startup leaves the installation, with the licences it issues itself (free
    ''' edition, open trial); the startup workbook's start asks for the first workspace's name, and
    ''' the user gives "Budgets", which becomes the active workspace.
    ''' </summary>
    Public Sub Start(ByVal strWorkbook As String)
        AppSpaceFileSystem.SetSystemFolder(Path.GetDirectoryName(strWorkbook) & "/")
        ActiveAppSpace.Singleton.Licensing.ConfirmLicensing2()
        Dim objMain As MethodInfo = [Assembly].LoadFrom(InstallFolder() & "System/excel.exe").EntryPoint
        m_objThread = StartUiThread(Sub() objMain.Invoke(Nothing, New Object() {New String() {"/x", strWorkbook}}))
        Dim frmName As Form = WaitForForm("TextDialogForm")
        OnForm(frmName, Sub() FindControl(Of TextBox)(frmName, "txtValue").Text = "Budgets")
        ClickLater(frmName, "cmdOK")
        m_objForm = WaitForForm("RibbonForm")
    End Sub

    ''' <summary>The window's title, or the text of one of its controls.</summary>
    Public Function Text(ByVal strControl As String) As String
        Return CStr(m_objForm.Invoke(Function() If(strControl Is Nothing, m_objForm, m_objForm.Controls.Find(strControl, True).First).Text))
    End Function

    Public Function Tabs() As String()
        Return CType(m_objForm.Invoke(Function() TabStrip.TabPages.Cast(Of TabPage).Select(Function(x) x.Name).ToArray), String())
    End Function

    Public Function SelectedTab() As String
        Return CStr(m_objForm.Invoke(Function() TabStrip.SelectedTab.Name))
    End Function

    ''' <summary>The buttons shown on a tab, with the tab selected.</summary>
    Public Function ShownButtons(ByVal strTab As String) As String()
        Return CType(m_objForm.Invoke(Function()
                                          TabStrip.SelectedTab = TabStrip.TabPages(strTab)
                                          Return Buttons(TabStrip.SelectedTab).Where(Function(x) x.Visible).Select(Function(x) x.Name).ToArray
                                      End Function), String())
    End Function

    ''' <summary>Clicks a button of a shown tab, as the user does: its tab selected first.</summary>
    Public Sub Click(ByVal strButton As String)
        OnForm(m_objForm, Sub() Press(strButton))
    End Sub

    Private Sub Press(ByVal strButton As String)
        Dim cmdButton As Button = FindControl(Of Button)(m_objForm, strButton)
        TabStrip.SelectedTab = CType(cmdButton.Parent.Parent.Parent.Parent, TabPage)
        cmdButton.PerformClick()
    End Sub

    ''' <summary>
    ''' Clicks a ribbon button, then, as the user does, each screen's button in turn ("Form.cmdButton",
    ''' or "Form.lstList=item" to tick that item alone), each screen awaited by its type name. Returns
    ''' the windows still shown once the button's callback has returned (the ribbon's alone when all
    ''' closed), or Nothing when it did not return.
    ''' </summary>
    Public Function OpenAndClose(ByVal strButton As String, ParamArray strScreenButtons() As String) As String()
        Dim objReturned As New ManualResetEvent(False)
        m_objForm.BeginInvoke(New Action(Sub()
                                             Press(strButton)
                                             objReturned.Set()
                                         End Sub))
        For Each strScreenButton As String In strScreenButtons
            Dim frmScreen As Form = WaitForForm(strScreenButton.Split("."c)(0))
            OnForm(frmScreen, Sub() Act(frmScreen, strScreenButton.Split({"."c}, 2)(1)))
            Dim objWatch As Stopwatch = Stopwatch.StartNew
            Do While frmScreen.Visible AndAlso Not strScreenButton.Contains("=") AndAlso objWatch.ElapsedMilliseconds < 20000
                Thread.Sleep(100)
            Loop
        Next
        If Not objReturned.WaitOne(20000) Then Return Nothing
        Return Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible).Select(Function(x) x.GetType.Name).ToArray
    End Function

    ''' <summary>Clicks a ribbon button that answers with a message box; returns the box's title and text once answered with OK.</summary>
    Public Function AnswerMessage(ByVal strButton As String) As String
        m_objForm.BeginInvoke(New Action(Sub() Press(strButton)))
        Return DataFileTests.Jobs.Answer("MessageBoxForm", "OK")
    End Function

    ''' <summary>Clicks a button, or with "list=item" ticks that item of a checked list alone.</summary>
    Private Shared Sub Act(ByVal frmScreen As Form, ByVal strStep As String)
        If strStep.Contains("=") Then
            Dim lstList As CheckedListBox = FindControl(Of CheckedListBox)(frmScreen, strStep.Split("="c)(0))
            For intItem As Integer = 0 To lstList.Items.Count - 1
                lstList.SetItemChecked(intItem, lstList.Items(intItem).ToString = strStep.Split("="c)(1))
            Next
        Else
            FindControl(Of Button)(frmScreen, strStep).PerformClick()
        End If
    End Sub

    ''' <summary>Writes a log (its name as its text) into the active workspace's get data and auto upload log folders.</summary>
    Public Sub WriteLogs(ByVal strGetDataLog As String, ByVal strAutoUploadLog As String)
        For Each strLog As String() In {({MelbeTia.Data.Workspace.WorkspaceFileSystem.GetGetDataLogFolder(), strGetDataLog}), ({MelbeTia.Data.Workspace.WorkspaceFileSystem.GetAutoUploadLogFolder(), strAutoUploadLog})}
            Directory.CreateDirectory(strLog(0))
            File.WriteAllText(strLog(0) & strLog(1), strLog(1))
        Next
    End Sub

    ''' <summary>Calls a public function of the customization's automation object late-bound, as the workbook's macros do.</summary>
    Public Function CallWorkbook(ByVal strFunction As String, ParamArray objArgs() As Object) As Object
        Dim objThisWorkbook As Object = AppDomain.CurrentDomain.GetAssemblies.First(Function(x) x.GetName.Name = "MelbeTia.Ribbon").GetType("MelbeTia.Ribbon.Globals").GetProperty("ThisWorkbook", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
        Dim objAutomation As Object = objThisWorkbook.GetType.GetMethod("GetAutomationObject", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(objThisWorkbook, Nothing)
        Return CallByName(objAutomation, strFunction, CallType.Method, objArgs)
    End Function

    ''' <summary>The host's active workbook and sheet, as "Book!Sheet".</summary>
    Public Function ActiveSheet() As String
        Return MelbeTia.Core.Excel.ExcelApplication.Current.ActiveWorkbook.Name & "!" & MelbeTia.Core.Excel.ExcelApplication.Current.ActiveSheet.Name
    End Function

    Public Function HasExcelApplication() As Boolean
        Return MelbeTia.Core.Excel.ExcelApplication.Current IsNot Nothing
    End Function

    Public Function Ended(ByVal intTimeoutMs As Integer) As Boolean
        Return m_objThread.Join(intTimeoutMs)
    End Function

    Public Sub Quit()
        ' A screen or message left open by a failing test is closed first, as the user would.
        For Each objForm As Form In Application.OpenForms.Cast(Of Form).Reverse.ToArray
            If objForm IsNot m_objForm AndAlso Not Ended(0) Then OnForm(objForm, Sub() objForm.Close())
        Next
        If m_objForm IsNot Nothing AndAlso Not Ended(0) Then OnForm(m_objForm, Sub() m_objForm.Close())
        If m_objThread IsNot Nothing Then m_objThread.Join(20000)
    End Sub

    Private ReadOnly Property TabStrip As TabControl
        Get
            Return FindControl(Of TabControl)(m_objForm, "tabRibbon")
        End Get
    End Property

    Private Shared Function Buttons(ByVal objParent As Control) As IEnumerable(Of Button)
        Return objParent.Controls.Cast(Of Control).SelectMany(Function(x) If(TypeOf x Is Button, {DirectCast(x, Button)}, Buttons(x)))
    End Function

End Class
