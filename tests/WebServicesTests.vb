Imports System.Net
Imports System.Reflection
Imports System.Threading
Imports MelbeTia.Core.GALTAREX
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Processes

''' <summary>
''' The web stand-in (stubs/WebServices) started on a free loopback port for the class, stopped by
''' /shutdown; and the browser stand-in (stubs/Browser) made the machine's http handler while no
''' other one is set.
''' Serializable, so a job run in an AppDomain of its own reaches the same stand-in.
''' </summary>
<Serializable>
Public Class WebServicesStandIn
    Implements IDisposable

    Private Const HTTP_HANDLER As String = "http\shell\open\command"

    Public ReadOnly Port As Integer
    Public ReadOnly BaseURL As String
    Private ReadOnly m_bolBrowserRegistered As Boolean

    Public Sub New()
        Dim objProbe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        objProbe.Start()
        Port = CType(objProbe.LocalEndpoint, IPEndPoint).Port
        objProbe.Stop()
        BaseURL = "http://127.0.0.1:" & CStr(Port)
        Process.Start(New ProcessStartInfo("mono", """" & InstallFolder() & "System/MelbeTia.WebServices.StandIn.exe"" " & CStr(Port)) With {
                      .UseShellExecute = False, .RedirectStandardOutput = True}).BeginOutputReadLine()
        Dim objWatch As Stopwatch = Stopwatch.StartNew
        Do
            Try
                Get_("/version.txt")
                Exit Do
            Catch ex As WebException When objWatch.ElapsedMilliseconds < 20000
                Threading.Thread.Sleep(200)
            End Try
        Loop
        If Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("http") Is Nothing Then
            Using objKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.CreateSubKey(HTTP_HANDLER)
                objKey.SetValue("", """" & InstallFolder() & "System/MelbeTia.Browser.StandIn.exe"" ""%1""")
            End Using
            m_bolBrowserRegistered = True
        End If
    End Sub

    ''' <summary>A browser's GET, redirects followed.</summary>
    Public Function Get_(ByVal strURL As String) As String
        Using objClient As New WebClient
            Return objClient.DownloadString(If(strURL.StartsWith("/"), BaseURL & strURL, strURL))
        End Using
    End Function

    ''' <summary>The stand-in's ini files laid into the data file interfaces folder, with its port, as the product reads them.</summary>
    Public Shared Sub LayOutInterfaces(ByVal intPort As Integer)
        Dim strSource As String = InstallFolder() & "../stubs/WebServices/Interfaces/"
        For Each strFile As String In Directory.GetFiles(strSource, "*.ini", SearchOption.AllDirectories)
            Dim strTarget As String = AppSpaceFileSystem.GetDataFileInterfacesFolder().Replace("\", "/") & strFile.Substring(strSource.Length)
            Directory.CreateDirectory(Path.GetDirectoryName(strTarget))
            File.WriteAllText(strTarget, File.ReadAllText(strFile).Replace("@PORT@", CStr(intPort)))
        Next
    End Sub

    ''' <summary>A value of one of the stand-in's ini files, laid out with its port as the product reads it.</summary>
    Public Function IniValue(ByVal strFile As String, ByVal strSection As String, ByVal strKey As String) As String
        Dim strPath As String = NewTempFolder() & Path.GetFileName(strFile)
        File.WriteAllText(strPath, File.ReadAllText(InstallFolder() & "../stubs/WebServices/Interfaces/" & strFile).Replace("@PORT@", CStr(Port)))
        Return MelbeTia.Core.IniFileWrapper.GetValue(strPath, strSection, strKey, "")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_bolBrowserRegistered Then Microsoft.Win32.Registry.ClassesRoot.DeleteSubKeyTree("http")
        Try
            Get_("/shutdown")
        Catch ex As WebException
        End Try
    End Sub

End Class

''' <summary>The accounting web connectors (020 GALTAREX, 012 Xero 2.0) against the web stand-in.</summary>
Public Class WebServicesTests
    Implements IClassFixture(Of WebServicesStandIn)

    Private Const LOCAL_FILE As String = "Clearwater Plumbing"
    Private ReadOnly m_objStandIn As WebServicesStandIn

    Public Sub New(ByVal objStandIn As WebServicesStandIn)
        m_objStandIn = objStandIn
    End Sub

    Private Function NewLocalProcessor(ByVal strPassword As String) As GALTAREXProcessor
        Return New GALTAREXProcessor With {.LocalServerName = "127.0.0.1", .LocalServerPort = m_objStandIn.Port,
                                           .UserName = "Accounts", .Password = strPassword, .DataFilePath = LOCAL_FILE}
    End Function

    <Fact>
    Public Sub GALTAREXLocalServerListsCompanyFilesAndConnectsOne()
        Dim objFiles As GALTAREXDataFileInformations = Nothing
        Dim objProcessor As GALTAREXProcessor = NewLocalProcessor("ledger7")

        Assert.Equal(GALTAREXProcessorResultEnum.Success, objProcessor.RetrieveDataFiles(False, objFiles))
        Assert.Equal({LOCAL_FILE}, (From objFile As GALTAREXDataFileInformation In objFiles Select objFile.Path).ToArray())

        Assert.Equal(GALTAREXProcessorResultEnum.Success, objProcessor.ConnectLocalServer())
        Assert.Equal(GALTAREXProcessorResultEnum.Success, objProcessor.ConnectDataFile())
        Assert.Equal("Clearwater Plumbing Pty Ltd", objProcessor.DataFileCompanyName)
        Assert.Equal("2023.4", objProcessor.DataFileVersionNumber)
        Assert.Equal(6, CInt(objProcessor.DataFileLastMonthInFinancialYear))
        Assert.Equal("http://127.0.0.1:" & CStr(m_objStandIn.Port) & "/AccountRight/", objProcessor.DataFileServerURL)
    End Sub

    <Fact>
    Public Sub GALTAREXWrongCompanyFileLoginIsAccessDenied()
        Dim objProcessor As GALTAREXProcessor = NewLocalProcessor("wrong")

        Assert.Equal(GALTAREXProcessorResultEnum.Invalid_GALTAREX_Access_Denied, objProcessor.ConnectDataFile())
        Assert.Equal("", objProcessor.DataFileCompanyName)
    End Sub

    ''' <summary>SendRequest walks the pages by NextPageLink until it is null.</summary>
    <Fact>
    Public Sub GALTAREXSendRequestPagesThroughACollection()
        Dim objProcessor As GALTAREXProcessor = NewLocalProcessor("ledger7")
        Dim intNextPage As Integer = 1
        Dim intPages As Integer = 0
        Dim strResult As String = ""
        Dim objNames As New List(Of String)

        objProcessor.RecordsPerPage = 3
        Assert.Equal(GALTAREXProcessorResultEnum.Success, objProcessor.ConnectDataFile())
        Do While intNextPage > 0
            Assert.Equal(GALTAREXProcessorResultEnum.Success, objProcessor.SendRequest("GET", "GeneralLedger/Account", "", "", intNextPage, strResult))
            intPages += 1
            objNames.AddRange(From objItem In Newtonsoft.Json.Linq.JObject.Parse(strResult)("Items") Select CStr(objItem("Name")))
        Loop
        Assert.Equal(3, intPages)
        Assert.Equal(7, objNames.Count)
        Assert.Equal("Materials", objNames.Last())
    End Sub

    ''' <summary>Xero 2.0 login as AuthorizeDataFileForm and FormDataFile run it: code picked up, exchanged, organisations listed, token refreshed.</summary>
    <Fact>
    Public Sub XeroProcessor20ExchangesTokensAndListsOrganisations()
        Const INI As String = "XERO/Xero_20.ini"
        Const SECTION As String = "XERO ACCESS CODE RESOURCE"
        Dim objProcessor As Object = Activator.CreateInstance(Assembly.LoadFrom(InstallFolder() & "System/MelbeTia.Core.Xero.dll").GetType("MelbeTia.Core.XeroProcessor20"))
        Dim objFiles As Object = Nothing
        Dim strOldRefreshToken As String

        With m_objStandIn
            objProcessor.ConsumerKey = MelbeTia.Core.StringsWrapper.Base64Decode(.IniValue(INI, SECTION, "ConsumerKey"))
            objProcessor.ConsumerSecret = MelbeTia.Core.StringsWrapper.Base64Decode(.IniValue(INI, SECTION, "ConsumerSecret"))
            objProcessor.Scope = "offline_access accounting.settings"
            objProcessor.AccessCodeURL = .IniValue(INI, SECTION, "AccessCodeURL")
            objProcessor.InitialiseAccessCodeURL = .IniValue(INI, SECTION, "InitialiseAccessCodeURL") & "?Product=BudgetLink"
            objProcessor.PickupAccessCodeURL = .IniValue(INI, SECTION, "PickupAccessCodeURL")
            objProcessor.RedirectURL = .IniValue(INI, SECTION, "RedirectURL")
            objProcessor.AccessTokenURL = .IniValue(INI, "XERO ACCESS TOKEN RESOURCE", "URL")
            objProcessor.RefreshTokenURL = .IniValue(INI, "XERO REFRESH TOKEN RESOURCE", "URL")
            objProcessor.TenantResourceURL = .IniValue(INI, "XERO TENANT RESOURCE", "URL")
            objProcessor.OrganisationResourceURL = .IniValue(INI, "XERO ORGANISATION RESOURCE", "URL")
        End With

        Assert.Equal(0, CInt(objProcessor.InitialiseAccessCode())) ' Success
        ' No code is left before the user has logged in.
        Assert.Equal("Fail_20_PickupAccessCode", objProcessor.PickupAccessCode().ToString())
        m_objStandIn.Get_(objProcessor.GetAccessCodeUrl(""))
        Assert.Equal(0, CInt(objProcessor.PickupAccessCode())) ' Success

        Assert.Equal(0, CInt(objProcessor.ObtainCloudAccessToken())) ' Success
        Assert.Equal(0, CInt(objProcessor.RetrieveDataFiles(objFiles))) ' Success
        Assert.Equal({"Harbour Bakery Pty Ltd", "Ridgeway Consulting Ltd"}, (From objFile In CType(objFiles, IEnumerable).Cast(Of Object)() Select CStr(objFile.Name)).ToArray())
        Assert.Equal(3, CInt((From objFile In CType(objFiles, IEnumerable).Cast(Of Object)() Where objFile.Name = "Ridgeway Consulting Ltd" Select objFile.LastMonthInFinancialYear).Single()))

        ' A refresh replaces both tokens; the old refresh token is refused afterwards.
        strOldRefreshToken = objProcessor.RefreshToken
        Assert.Equal(0, CInt(objProcessor.RefreshCloudAccessToken())) ' Success
        Assert.NotEqual(strOldRefreshToken, CStr(objProcessor.RefreshToken))
        Assert.Equal(0, CInt(objProcessor.RetrieveDataFiles(objFiles))) ' Success
        objProcessor.RefreshToken = strOldRefreshToken
        Assert.Equal("Fail_PermissionDenied", objProcessor.RefreshCloudAccessToken().ToString())
    End Sub

    ''' <summary>A PDF asked of Xero 2.0 SendRequest and sent with status 200 is Success, its bytes kept one character each.</summary>
    <Fact>
    Public Sub XeroProcessor20SendRequestReadsAPdf()
        Dim bytPdf As Byte() = {&H25, &H50, &H44, &H46, &H2D, &H31, &H2E, &H34, &HA, &H25, &HE2, &HE3, &HCF, &HD3, &HA}
        Dim objProbe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        objProbe.Start()
        Dim strURL As String = "http://127.0.0.1:" & CStr(CType(objProbe.LocalEndpoint, IPEndPoint).Port) & "/"
        objProbe.Stop()
        Dim strResult As String = ""
        Using objListener As New HttpListener
            objListener.Prefixes.Add(strURL)
            objListener.Start()
            objListener.BeginGetContext(Sub(objAsync)
                                            Dim objContext As HttpListenerContext = objListener.EndGetContext(objAsync)
                                            objContext.Response.ContentType = "application/pdf"
                                            objContext.Response.OutputStream.Write(bytPdf, 0, bytPdf.Length)
                                            objContext.Response.Close()
                                        End Sub, Nothing)
            Assert.Equal(MelbeTia.Core.XeroProcessorResultEnum.Success, New MelbeTia.Core.XeroProcessor20().SendRequest("GET", strURL & "api.xro/2.0/Invoices/1", MelbeTia.Core.XeroAccceptContentTypeEnum.AcceptPDF, "tenant", Date.MinValue, strResult))
        End Using
        Assert.Equal(bytPdf, System.Text.Encoding.GetEncoding(28591).GetBytes(strResult))
    End Sub

#Region "Jobs of the screens"

    ''' <summary>
    ''' A fresh installation with an active workspace and the stand-in's connection ini files laid
    ''' in with its port; the browser stand-in records into a file of the test's own, returned.
    ''' </summary>
    Friend Function NewWorkspace() As String
        Dim strAddresses As String = NewTempFolder() & "addresses.txt"
        ProcessesTests.AddActiveWorkspace(ProcessesTests.NewAppSpace(), "Web")
        WebServicesStandIn.LayOutInterfaces(m_objStandIn.Port)

        Environment.SetEnvironmentVariable("MELBETIA_BROWSER_FILE", strAddresses)
        Return strAddresses
    End Function

    ''' <summary>The last address the browser stand-in recorded, once there is one: the file exists before its line is written.</summary>
    Friend Shared Function LastAddress(ByVal strAddresses As String) As String
        Dim strLines As String() = Nothing
        Assert.True(SpinWait.SpinUntil(Function()
                                           Try
                                               strLines = File.ReadAllLines(strAddresses)
                                           Catch ex As IOException
                                           End Try
                                           Return strLines IsNot Nothing AndAlso strLines.Length > 0
                                       End Function, 20000), "the browser was not opened")
        Return strLines.Last()
    End Function

    ''' <summary>Presses the button of that caption on the window of that type now shown; returns the window's title.</summary>
    Private Shared Function Answer(ByVal strButton As String, Optional ByVal strForm As String = "MessageBoxForm") As String
        Dim objBox As Form = WaitForForm(strForm)
        Dim strTitle As String = Nothing
        Dim objButtons As New List(Of Button)
        Dim objFind As Action(Of Control) = Sub(objParent)
                                               objButtons.AddRange(objParent.Controls.OfType(Of Button))
                                               For Each objChild As Control In objParent.Controls
                                                   objFind(objChild)
                                               Next
                                           End Sub
        OnForm(objBox, Sub()
                           strTitle = objBox.Text
                           objFind(objBox)
                       End Sub)
        objBox.BeginInvoke(New Action(Sub() objButtons.First(Function(b) b.Text.Replace("&", "") = strButton).PerformClick()))
        WaitClosed(objBox)
        Return strTitle
    End Function

    Friend Shared Sub CloseAll()
        For Each objForm As Form In Application.OpenForms.Cast(Of Form).Reverse.ToArray
            Try
                objForm.Invoke(New Action(Sub() objForm.Close()))
            Catch ex As Exception
            End Try
            ' A modal form hides only once its loop has ended: wait, so the next test cannot find it.
            WaitClosed(objForm)
        Next
    End Sub

    Friend Shared Function Text(ByVal objForm As Form, ByVal strControl As String) As String
        Dim strText As String = Nothing
        OnForm(objForm, Sub() strText = FindControl(Of Control)(objForm, strControl).Text)
        Return strText
    End Function

    ''' <summary>FormDataFile once loaded and shown: a pick made while it still loads is ignored.</summary>
    Private Shared Function WaitForDataFileForm() As Form
        Return DataFileTests.WaitForLoadedDataFileForm()
    End Function

    ''' <summary>Picks the item of a combo box whose property has the value.</summary>
    Friend Shared Sub Choose(ByVal objForm As Form, ByVal strCombo As String, ByVal strProperty As String, ByVal objValue As Object)
        OnForm(objForm, Sub()
                            Dim objCombo As ComboBox = FindControl(Of ComboBox)(objForm, strCombo)
                            objCombo.SelectedItem = objCombo.Items.Cast(Of Object).First(Function(o) CInt(CallByName(o, strProperty, CallType.Get)) = CInt(objValue))
                        End Sub)
    End Sub

    ''' <summary>
    ''' Runs AuthorizeDataFileForm as the user does: Authorise opens the login page in the browser,
    ''' the user logs in there, Confirm picks the code up and OK hands it back.
    ''' </summary>
    Private Sub Authorise(ByVal strAddresses As String, ByVal strLoginPage As String)
        Dim objForm As Form = WaitForForm("AuthorizeDataFileForm")
        OnForm(objForm, Sub() FindControl(Of Button)(objForm, "cmdAuthorize").PerformClick())
        Assert.StartsWith(m_objStandIn.BaseURL & strLoginPage & "?", LastAddress(strAddresses))
        m_objStandIn.Get_(LastAddress(strAddresses))
        OnForm(objForm, Sub() FindControl(Of Button)(objForm, "cmdConfirmPaste").PerformClick())
        Assert.Equal("Authorisation Successful", Text(objForm, "txtAuthorisationNumber"))
        ClickLater(objForm, "cmdOK")
        WaitClosed(objForm)
    End Sub

    ''' <summary>Picks a row of the list dialog now shown, after checking the rows, and confirms it.</summary>
    Private Shared Sub PickFromList(ByVal strRow As String, ByVal strRows As String)
        Dim objForm As Form = WaitForForm("OKCancelDialogForm")
        Dim objList As ListView = FindControl(Of ListView)(objForm, "lvwList")
        Dim strShown As String = Nothing
        OnForm(objForm, Sub()
                            strShown = String.Join(";", objList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                            objList.Items.Cast(Of ListViewItem).First(Function(i) i.Text = strRow).Selected = True
                        End Sub)
        Assert.Equal(strRows, strShown)
        ClickLater(objForm, "cmdOK")
        WaitClosed(objForm)
    End Sub

    ''' <summary>FormDataFile opened to add a Xero 2.0 file, authorised, and Ridgeway picked from the organisations served.</summary>
    Private Function PickXeroOrganisation() As Form
        Dim strAddresses As String = NewWorkspace()
        Dim objDataFile As DataFile = Nothing
        StartUiThread(Sub() Dialogs.ShowAddDataFile(objDataFile))
        Dim objForm As Form = WaitForDataFileForm()
        Choose(objForm, "cboDatafileType", "DataFileTypeID", DataFileTypeEnum.XERO)
        Choose(objForm, "cboXeroConnectionType", "Value", XeroConnectionTypeEnum.Xero20)
        ClickLater(objForm, "cmdBrowseXeroDataFile")

        Authorise(strAddresses, "/xero/identity/connect/authorize")
        PickFromList("Ridgeway Consulting Ltd", "Harbour Bakery Pty Ltd;Ridgeway Consulting Ltd")
        Return objForm
    End Function

    ''' <summary>Runs a screen job in an AppDomain of its own, where the progress dialog's BackgroundWorker completes under Mono.</summary>
    Public Class DomainJobs
        Inherits MarshalByRefObject

        Public Sub Run(ByVal objStandIn As WebServicesStandIn, ByVal objTests As Type, ByVal strJob As String)
            Try
                objTests.GetMethod(strJob, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Activator.CreateInstance(objTests, objStandIn), Nothing)
            Catch ex As TargetInvocationException
                ' xunit's assertion exceptions cannot cross the domain's edge.
                Throw New Exception(ex.InnerException.Message)
            End Try
        End Sub
    End Class

    ''' <summary>Runs the private job of that test class, made with the stand-in, in an AppDomain of its own.</summary>
    Friend Shared Sub RunInDomain(ByVal objStandIn As WebServicesStandIn, ByVal objTests As Type, ByVal strJob As String)
        Dim objDomain As AppDomain = AppDomain.CreateDomain("WebServicesJobs", Nothing, AppDomain.CurrentDomain.SetupInformation)
        CType(objDomain.CreateInstanceAndUnwrap(GetType(DomainJobs).Assembly.FullName, GetType(DomainJobs).FullName), DomainJobs).Run(objStandIn, objTests, strJob)
    End Sub

    ''' <summary>Once the organisation is picked the connection is tested: its name and financial year come into the form.</summary>
    <Fact>
    Public Sub XeroDataFileConnectsAfterItsOrganisationIsPicked()
        RunInDomain(m_objStandIn, GetType(WebServicesTests), NameOf(ConnectPickedXeroDataFile))
    End Sub

    Private Sub ConnectPickedXeroDataFile()
        Try
            Dim objForm As Form = PickXeroOrganisation()
            Assert.Equal("Test Data File Connection", Answer("Yes"))
            Assert.Equal("Data File Connection Successful", Answer("OK"))
            Assert.Equal("Assign Company Name", Answer("Yes"))
            Assert.Equal("Ridgeway Consulting Ltd", Text(objForm, "txtDataFileName"))
            Assert.Equal("Ridgeway Consulting Ltd", Text(objForm, "txtXeroDataFileCompanyName"))
            Assert.Contains("9ba63cd4-ac1f-468c-8c51-67844e0e1096", Text(objForm, "txtXeroDataFileGUID"))
            ' Ridgeway's year ends in March: after March the current year is the next one.
            Assert.Equal(CStr(If(Today.Month > 3, Today.Year + 1, Today.Year)) & " March", Text(objForm, "txtXeroCurrentFinancialYear") & " " & Text(objForm, "txtXeroLastMonthInFinancialYear"))
        Finally
            CloseAll()
        End Try
    End Sub

    ''' <summary>
    ''' The cloud company file list comes from the address GALTAREX.ini names, with the token the
    ''' login gave; once a file is picked the connection test refreshes that token and opens the file.
    ''' </summary>
    <Fact>
    Public Sub GALTAREXCloudDataFileConnectsAfterItsCompanyFileIsPicked()
        RunInDomain(m_objStandIn, GetType(WebServicesTests), NameOf(ConnectPickedGALTAREXCloudDataFile))
    End Sub

    Private Sub ConnectPickedGALTAREXCloudDataFile()
        Dim strAddresses As String = NewWorkspace()
        Dim objDataFile As DataFile = Nothing
        Try
            StartUiThread(Sub() Dialogs.ShowAddDataFile(objDataFile))
            Dim objForm As Form = WaitForDataFileForm()
            Choose(objForm, "cboDatafileType", "DataFileTypeID", DataFileTypeEnum.GALTAREX)
            Choose(objForm, "cboGALTAREXConnectionType", "Value", GALTAREXConnectionTypeEnum.CloudGALTAREX)
            ClickLater(objForm, "cmdBrowseGALTAREXDatafilePath")

            Authorise(strAddresses, "/galtarex/oauth2/account/authorize")
            PickFromList("Summit Joinery", "Northside Florist;Summit Joinery")
            Assert.Equal("Test Data File Connection", Answer("Yes"))
            Assert.Equal("Data File Connection Successful", Answer("OK"))
            Assert.Equal("Assign Company Name", Answer("Yes"))
            Assert.Equal("Summit Joinery Pty Ltd", Text(objForm, "txtDataFileName"))
            Assert.Equal("Summit Joinery|Summit Joinery Pty Ltd|2023.4|2026|June",
                         String.Join("|", {"txtGALTAREXDatafilePath", "txtGALTAREXDataFileCompanyName", "txtGALTAREXDataFileVersionNumber", "txtGALTAREXCurrentFinancialYear", "txtGALTAREXLastMonthInFinancialYear"}.Select(Function(n) Text(objForm, n))))
            Assert.Contains("c93b91c5-44cd-48d8-8199-3916add2fade", Text(objForm, "txtGALTAREXDataFileGUID"))
            Assert.Equal(m_objStandIn.BaseURL & "/accountright/", Text(objForm, "txtGALTAREXDataFileServerURL"))
        Finally
            CloseAll()
        End Try
    End Sub

    ''' <summary>AuthorizeDataFileForm refuses OK until Confirm has picked a code up, and Cancel drops a code picked up, so the screen goes no further.</summary>
    <Fact>
    Public Sub AuthorisationNeedsAConfirmedCodeAndCancelDropsIt()
        Dim strAddresses As String = NewWorkspace()
        Dim objDataFile As DataFile = ActiveWorkspace.Singleton.DataFiles.CreateNewDataFile()
        Dim objConnection As New DataFileConnection
        Try
            objDataFile.GALTAREXConnectionType.Value = GALTAREXConnectionTypeEnum.CloudGALTAREX
            objConnection.PrepareGALTAREXProcessor(objDataFile)
            StartUiThread(Sub() Call New AuthorizeDataFileDialog(objDataFile, objConnection.GALTAREXProcessor).ShowDialog())
            Dim objForm As Form = WaitForForm("AuthorizeDataFileForm")

            ClickLater(objForm, "cmdOK")
            Assert.Equal("Authorisation Number Invalid", Answer("OK"))
            Assert.True(objForm.Visible)

            OnForm(objForm, Sub() FindControl(Of Button)(objForm, "cmdAuthorize").PerformClick())
            m_objStandIn.Get_(LastAddress(strAddresses))
            OnForm(objForm, Sub() FindControl(Of Button)(objForm, "cmdConfirmPaste").PerformClick())
            Assert.NotEqual("", objConnection.GALTAREXProcessor.CloudAccessCode)
            ClickLater(objForm, "cmdCancel")
            WaitClosed(objForm)
            Assert.Equal("", objConnection.GALTAREXProcessor.CloudAccessCode)
        Finally
            CloseAll()
        End Try
    End Sub

    ''' <summary>A login of the Xero 2.0 processor as DataFileConnection prepares it for the data file, the user consenting in the browser.</summary>
    Private Function XeroLogin(ByVal objDataFile As DataFile) As MelbeTia.Core.XeroProcessor20
        Dim objConnection As New DataFileConnection
        objConnection.PrepareXeroProcessor20(objDataFile)
        With objConnection.XeroProcessor20
            Assert.Equal(MelbeTia.Core.XeroProcessorResultEnum.Success, .InitialiseAccessCode())
            m_objStandIn.Get_(.GetAccessCodeUrl(""))
            Assert.Equal(MelbeTia.Core.XeroProcessorResultEnum.Success, .PickupAccessCode())
            Assert.Equal(MelbeTia.Core.XeroProcessorResultEnum.Success, .ObtainCloudAccessToken())
        End With
        Return objConnection.XeroProcessor20
    End Function

    ''' <summary>The organisations a bearer token's application is connected to.</summary>
    Private Function XeroConnections(ByVal strAccessToken As String) As String
        Using objClient As New WebClient
            objClient.Headers("Authorization") = "Bearer " & strAccessToken
            Return objClient.DownloadString(m_objStandIn.BaseURL & "/xero/connections")
        End Using
    End Function

    <Fact>
    Public Sub RemovingAXeroDataFileRevokesItsAccess()
        Const TENANT As String = "9ba63cd4-ac1f-468c-8c51-67844e0e1096"
        NewWorkspace()
        Dim objDataFiles As DataFiles = ActiveWorkspace.Singleton.DataFiles
        Dim objDataFile As DataFile = objDataFiles.CreateNewDataFile()
        Dim strWatcher As String
        Try
            ' A Xero 2.0 data file as the screen saves it once authorised, and a second login that
            ' watches the application's connections.
            objDataFile.DataFileName = "Ridgeway"
            objDataFile.DataFileType = ActiveAppSpace.Singleton.DataFileTypes.ItemByID(DataFileTypeEnum.XERO)
            objDataFile.XeroConnectionType.Value = XeroConnectionTypeEnum.Xero20
            objDataFile.XeroTenantID = TENANT
            objDataFile.XeroRefreshToken = XeroLogin(objDataFile).RefreshToken
            Assert.True(objDataFiles.SaveDataFile(objDataFile))
            objDataFiles.AddDataFile(objDataFile)
            strWatcher = XeroLogin(objDataFile).AccessToken
            Assert.Contains(TENANT, XeroConnections(strWatcher))

            StartUiThread(Sub() Call New FormDataFiles().ShowDialog())
            Dim objForm As Form = WaitForForm("FormDataFiles")
            OnForm(objForm, Sub() FindControl(Of ListView)(objForm, "lstDataFiles").Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(1).Text.StartsWith("Ridgeway")).Selected = True)
            ClickLater(objForm, "cmdRemove")
            Answer("Remove", "CustomDialogForm")
            Answer("Revoke Access", "CustomDialogForm")

            Dim objWatch As Stopwatch = Stopwatch.StartNew
            Do While XeroConnections(strWatcher).Contains(TENANT)
                Assert.True(objWatch.ElapsedMilliseconds < 20000, "the connection was not removed")
                Thread.Sleep(100)
            Loop
            Assert.Contains("d76a9f52-fd8f-4982-8a4d-544ef588f7ff", XeroConnections(strWatcher))
            Assert.Equal(0, objDataFiles.Count)
        Finally
            CloseAll()
        End Try
    End Sub

    ''' <summary>CheckForUpgrade against the version file the product's ini names: a newer version offers the download, an equal one says it is the latest.</summary>
    <Fact>
    Public Sub UpgradeIsOfferedForANewerVersionOnly()
        Dim objAppSpace As ActiveAppSpace = ProcessesTests.NewAppSpace()
        Dim strConfiguration As String = AppSpaceFileSystem.GetSystemFolder() & "Resources/Configuration/"
        Dim bolUpgrade As Boolean = True
        Try
            MelbeTia.Core.IniFileWrapper.SetValue(strConfiguration & "BudgetLink.ini", "Product", "CheckLatestVersionWebsite", m_objStandIn.BaseURL & "/version.txt")
            MelbeTia.Core.IniFileWrapper.SetValue(strConfiguration & "BudgetLink.ini", "Product", "DownloadLatestVersionWebsite", m_objStandIn.BaseURL & "/download")
            objAppSpace.InitialisationOptions.ReadFromFile()
            Assert.True(Checks.CheckForUpgrade(True)) ' 1.0.0 installed, 1.1.0 served

            StartUiThread(Sub() bolUpgrade = Checks.CheckForUpgrade(False))
            Assert.Equal("Download BudgetLink?", Answer("No"))
            WaitFor(Function() Not bolUpgrade)

            MelbeTia.Core.IniFileWrapper.SetValue(strConfiguration & "Platform.ini", "Product", "ProductVersion", "1.1.0")
            objAppSpace.InitialisationOptions.ReadFromFile()
            Assert.False(Checks.CheckForUpgrade(True))
            StartUiThread(Sub() Checks.CheckForUpgrade(False))
            Assert.Equal("Latest version of BudgetLink", Answer("OK"))
        Finally
            CloseAll()
        End Try
    End Sub

    ''' <summary>The default browser (OpenUrl) and Internet Explorer's automation object (Navigate) both reach the browser.</summary>
    <Fact>
    Public Sub BrowserWrappersOpenTheAddressInTheBrowser()
        Dim strAddresses As String = NewWorkspace()

        Assert.True(MelbeTia.Core.WebBrowserWrapper.OpenUrl("127.0.0.1/help?topic=1&page=2"))
        Assert.Equal("http://127.0.0.1/help?topic=1&page=2", LastAddress(strAddresses))

        Dim objBrowser As New MelbeTia.Core.InternetExplorerWrapper(False)
        Assert.True(objBrowser.Created)
        Assert.True(objBrowser.Navigate("http://127.0.0.1/page", "", 0))
        Assert.Equal("http://127.0.0.1/page", File.ReadAllLines(strAddresses).Last())
    End Sub

    Private Shared Sub WaitFor(ByVal objCondition As Func(Of Boolean))
        Dim objWatch As Stopwatch = Stopwatch.StartNew
        Do Until objCondition()
            Assert.True(objWatch.ElapsedMilliseconds < 20000, "timed out")
            Thread.Sleep(100)
        Loop
    End Sub

#End Region

End Class
