Imports System.Text.RegularExpressions
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Processes

''' <summary>
''' Xero OAuth 1.0a data files (public and private applications) added from FormDataFile against the
''' web stand-in: Browse tests the connection, which for a public file first runs the three-legged
''' authorisation through AuthorizeDataFileForm. Each job runs in an AppDomain of its own, where the
''' test's progress dialog completes under Mono.
''' </summary>
Public Class XeroOAuth10aTests
    Implements IClassFixture(Of WebServicesStandIn)

    Private ReadOnly m_objStandIn As WebServicesStandIn

    Public Sub New(ByVal objStandIn As WebServicesStandIn)
        m_objStandIn = objStandIn
    End Sub

    ''' <summary>FormDataFile opened to add a Xero file, the connection type picked; the browser's record file is returned.</summary>
    Private Function OpenXeroDataFile(ByVal intConnectionType As XeroConnectionTypeEnum, ByRef objForm As Form) As String
        Dim strAddresses As String = New WebServicesTests(m_objStandIn).NewWorkspace()
        Dim objDataFile As DataFile = Nothing
        StartUiThread(Sub() Dialogs.ShowAddDataFile(objDataFile))
        objForm = DataFileTests.WaitForLoadedDataFileForm()
        WebServicesTests.Choose(objForm, "cboDatafileType", "DataFileTypeID", DataFileTypeEnum.XERO)
        WebServicesTests.Choose(objForm, "cboXeroConnectionType", "Value", intConnectionType)
        Return strAddresses
    End Function

    ''' <summary>
    ''' AuthorizeDataFileForm as the user runs it for 1.0a: Authorise opens the login page in the
    ''' browser, the user logs in there and types the authorisation number it shows (or another), OK.
    ''' </summary>
    Private Sub Authorise(ByVal strAddresses As String, ByVal bolRightNumber As Boolean)
        Dim objForm As Form = WaitForForm("AuthorizeDataFileForm")
        OnForm(objForm, Sub() FindControl(Of Button)(objForm, "cmdAuthorize").PerformClick())
        Assert.StartsWith(m_objStandIn.BaseURL & "/xero/oauth/Authorize?oauth_token=", WebServicesTests.LastAddress(strAddresses))
        Dim strNumber As String = Regex.Match(m_objStandIn.Get_(WebServicesTests.LastAddress(strAddresses)), "<b>(\d+)</b>").Groups(1).Value
        OnForm(objForm, Sub() FindControl(Of TextBox)(objForm, "txtAuthorisationNumber").Text = If(bolRightNumber, strNumber, "0000000"))
        ClickLater(objForm, "cmdOK")
        WaitClosed(objForm)
    End Sub

    ''' <summary>The connection test's success box, the offer of the organisation's name, and the details that came into the form.</summary>
    Private Shared Sub AssertConnected(ByVal objForm As Form, ByVal strName As String, ByVal intLastMonth As Integer, ByVal strMonth As String)
        Assert.StartsWith("Data File Connection Successful", DataFileTests.Jobs.Answer("MessageBoxForm", "OK"))
        Assert.StartsWith("Assign Company Name", DataFileTests.Jobs.Answer("MessageBoxForm", "Yes"))
        Assert.Equal(strName, WebServicesTests.Text(objForm, "txtDataFileName"))
        Assert.Equal(strName, WebServicesTests.Text(objForm, "txtXeroDataFileCompanyName"))
        Assert.Equal(CStr(If(Today.Month > intLastMonth, Today.Year + 1, Today.Year)) & " " & strMonth,
                     WebServicesTests.Text(objForm, "txtXeroCurrentFinancialYear") & " " & WebServicesTests.Text(objForm, "txtXeroLastMonthInFinancialYear"))
    End Sub

    ''' <summary>A public file: Browse authorises it (request token, the user's number, access token) and connects to the organisation of the login.</summary>
    <Fact>
    Public Sub PublicDataFileIsAuthorisedAndConnects()
        WebServicesTests.RunInDomain(m_objStandIn, GetType(XeroOAuth10aTests), NameOf(AuthoriseAndConnectPublicDataFile))
    End Sub

    Private Sub AuthoriseAndConnectPublicDataFile()
        Try
            Dim objForm As Form = Nothing
            Dim strAddresses As String = OpenXeroDataFile(XeroConnectionTypeEnum.Xero10a_Public, objForm)
            ClickLater(objForm, "cmdBrowseXeroDataFile")
            Authorise(strAddresses, True)
            AssertConnected(objForm, "Harbour Bakery Pty Ltd", 6, "June")
        Finally
            WebServicesTests.CloseAll()
        End Try
    End Sub

    ''' <summary>A private application: its consumer key from the setup page and its RSA key pasted in, Browse connects with RSA-SHA1 signed calls.</summary>
    <Fact>
    Public Sub PrivateApplicationDataFileConnects()
        WebServicesTests.RunInDomain(m_objStandIn, GetType(XeroOAuth10aTests), NameOf(ConnectPrivateApplicationDataFile))
    End Sub

    Private Sub ConnectPrivateApplicationDataFile()
        Try
            Dim objForm As Form = Nothing
            Dim strAddresses As String = OpenXeroDataFile(XeroConnectionTypeEnum.Xero10a_Private, objForm)
            OnForm(objForm, Sub() FindControl(Of Button)(objForm, "cmdXeroSetupPrivateApplication").PerformClick())
            Dim strKey As String = Regex.Match(m_objStandIn.Get_(WebServicesTests.LastAddress(strAddresses)), "<b>(\w+)</b>").Groups(1).Value
            Dim strPem As String = Regex.Match(File.ReadAllText(InstallFolder() & "System/MelbeTia.WebServices.StandIn.json"), """PrivateKey"": ""([^""]+)""").Groups(1).Value.Replace("\n", vbLf)
            OnForm(objForm, Sub()
                                FindControl(Of TextBox)(objForm, "txtXeroConsumerKey").Text = strKey
                                FindControl(Of TextBox)(objForm, "txtXeroRsaSha1PrivateKey").Text = strPem
                            End Sub)
            ClickLater(objForm, "cmdBrowseXeroDataFile")
            AssertConnected(objForm, "Ridgeway Consulting Ltd", 3, "March")
        Finally
            WebServicesTests.CloseAll()
        End Try
    End Sub

    ''' <summary>A number other than the one the login gave is refused for the access token: the error dialog asks for the right number and nothing comes into the form.</summary>
    <Fact>
    Public Sub WrongAuthorisationNumberIsPermissionDenied()
        WebServicesTests.RunInDomain(m_objStandIn, GetType(XeroOAuth10aTests), NameOf(EnterWrongAuthorisationNumber))
    End Sub

    Private Sub EnterWrongAuthorisationNumber()
        Try
            Dim objForm As Form = Nothing
            Dim strAddresses As String = OpenXeroDataFile(XeroConnectionTypeEnum.Xero10a_Public, objForm)
            Dim strBefore As String = WebServicesTests.Text(objForm, "txtXeroDataFileCompanyName")
            ClickLater(objForm, "cmdBrowseXeroDataFile")
            Authorise(strAddresses, False)
            Assert.Contains("Permission denied. Ensure you entered in the correct authorisation number", DataFileTests.Jobs.Answer("CustomDialogForm", "Cancel"))
            Assert.Equal(strBefore, WebServicesTests.Text(objForm, "txtXeroDataFileCompanyName"))
        Finally
            WebServicesTests.CloseAll()
        End Try
    End Sub

End Class
