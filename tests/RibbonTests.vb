Imports System.Reflection
Imports System.Threading

''' <summary>
''' The workbook customization (003) in the Excel host (excel.exe): its ribbon shown in the host
''' window, the tab toggles, the licence's hidden options and Close.
''' </summary>
Public Class RibbonTests

    ''' <summary>A fresh system folder: the built configuration, the startup workbook and the ribbon workbook with its customization.</summary>
    Private Shared Function NewStartupWorkbook() As String
        Dim strSystem As String = NewTempFolder() & "System/"
        Dim strSource As String = InstallFolder() & "System/Resources/"
        For Each strFile As String In Directory.GetFiles(strSource, "*", SearchOption.AllDirectories)
            Dim strTarget As String = strSystem & "Resources/" & strFile.Substring(strSource.Length)
            Directory.CreateDirectory(Path.GetDirectoryName(strTarget))
            File.Copy(strFile, strTarget)
        Next
        File.Copy(InstallFolder() & "System/MelbeTia.Ribbon.dll", strSystem & "MelbeTia.Ribbon.dll")
        File.Copy(InstallFolder() & "System/MelbeTia.Ribbon.xlam", strSystem & "MelbeTia.Ribbon.xlam")
        File.WriteAllText(strSystem & "Startup.xlsb", "")
        Return strSystem & "Startup.xlsb"
    End Function

    ''' <summary>
    ''' Runs the host on a fresh installation, in an application domain of its own as VSTO gives each
    ''' customization (its Globals take their values once a domain), and unloads it after.
    ''' </summary>
    Private Shared Sub WithHost(ByVal objTest As Action(Of ExcelHostDriver))
        Dim objDomain As AppDomain = AppDomain.CreateDomain("excel", Nothing, New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory})
        Dim objHost As ExcelHostDriver = CType(objDomain.CreateInstanceAndUnwrap(GetType(ExcelHostDriver).Assembly.FullName, GetType(ExcelHostDriver).FullName), ExcelHostDriver)
        Try
            objHost.Start(NewStartupWorkbook())
            objTest(objHost)
        Finally
            objHost.Quit()
            AppDomain.Unload(objDomain)
        End Try
    End Sub

    <Fact>
    Public Sub RibbonAppearsInTheHostWindowWithItsCallbacksRead()
        WithHost(Sub(objHost)
                     Assert.Equal("Excel - Startup.xlsb", objHost.Text(Nothing))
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
                     Assert.Equal("tabMelbeTiaFunctions", objHost.SelectedTab)
                 End Sub)
    End Sub

    <Fact>
    Public Sub OptionNoEditionOffersStaysHidden()
        WithHost(Sub(objHost)
                     If Not objHost.Tabs.Contains("tabMelbeTiaSettings") Then objHost.Click("btnSettingsRibbon")
                     ' The shipped editions offer data warehouses but no multi-currency reporting.
                     Dim strButtons() As String = objHost.ShownButtons("tabMelbeTiaSettings")
                     Assert.Contains("btnManageDataWarehouses", strButtons)
                     Assert.DoesNotContain("btnManageCurrencies", strButtons)
                     ' Read again after a toggle, it stays hidden.
                     objHost.Click("btnDeveloperRibbon")
                     objHost.Click("btnDeveloperRibbon")
                     Assert.DoesNotContain("btnManageCurrencies", objHost.ShownButtons("tabMelbeTiaSettings"))
                 End Sub)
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

    Public Sub Start(ByVal strWorkbook As String)
        Dim objMain As MethodInfo = [Assembly].LoadFrom(InstallFolder() & "System/excel.exe").EntryPoint
        m_objThread = StartUiThread(Sub() objMain.Invoke(Nothing, New Object() {New String() {"/x", strWorkbook}}))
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
        OnForm(m_objForm, Sub()
                              Dim cmdButton As Button = FindControl(Of Button)(m_objForm, strButton)
                              TabStrip.SelectedTab = CType(cmdButton.Parent.Parent.Parent.Parent, TabPage)
                              cmdButton.PerformClick()
                          End Sub)
    End Sub

    Public Function HasExcelApplication() As Boolean
        Return MelbeTia.Core.Excel.ExcelApplication.Current IsNot Nothing
    End Function

    Public Function Ended(ByVal intTimeoutMs As Integer) As Boolean
        Return m_objThread.Join(intTimeoutMs)
    End Function

    Public Sub Quit()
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
