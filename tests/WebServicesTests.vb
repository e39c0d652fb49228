Imports System.Net
Imports System.Reflection
Imports MelbeTia.Core.GALTAREX

''' <summary>The web stand-in (stubs/WebServices) started on a free loopback port for the class, stopped by /shutdown.</summary>
Public Class WebServicesStandIn
    Implements IDisposable

    Public ReadOnly Port As Integer
    Public ReadOnly BaseURL As String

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
    End Sub

    ''' <summary>A browser's GET, redirects followed.</summary>
    Public Function Get_(ByVal strURL As String) As String
        Using objClient As New WebClient
            Return objClient.DownloadString(If(strURL.StartsWith("/"), BaseURL & strURL, strURL))
        End Using
    End Function

    ''' <summary>A value of one of the stand-in's ini files, laid out with its port as the product reads it.</summary>
    Public Function IniValue(ByVal strFile As String, ByVal strSection As String, ByVal strKey As String) As String
        Dim strPath As String = NewTempFolder() & Path.GetFileName(strFile)
        File.WriteAllText(strPath, File.ReadAllText(InstallFolder() & "../stubs/WebServices/Interfaces/" & strFile).Replace("@PORT@", CStr(Port)))
        Return MelbeTia.Core.IniFileWrapper.GetValue(strPath, strSection, strKey, "")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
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

End Class
