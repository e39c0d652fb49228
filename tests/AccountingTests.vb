Imports MelbeTia.Core.QBXML
Imports MelbeTia.Core.GALTAREX

''' <summary>The accounting connectors: QuickBooks (015) through its request processor, GALTAREX (020).</summary>
Public Class AccountingTests

    ''' <summary>
    ''' A qbXML 13.0 CompanyQuery with stopOnError. It is reused after the close and against a file
    ''' that failed to open, so the same request shows the difference between a live session and
    ''' none.
    ''' </summary>
    Private Const COMPANY_QUERY As String = "<?xml version=""1.0"" ?><?qbxml version=""13.0""?><QBXML><QBXMLMsgsRq onError=""stopOnError""><CompanyQueryRq requestID=""1"" /></QBXMLMsgsRq></QBXML>"

    <Fact>
    Public Sub QBXMLProcessorOpensAnExistingCompanyFileAndAnswersRequests()
        ' The company file holds a CompanyRet in plain text. The name asserted below can only come
        ' from this content, so the test shows the processor answers from the opened file.
        Dim strFile As String = NewTempFolder() & "Sample Company.QBW"
        File.WriteAllText(strFile, "<QBXML><CompanyRet><CompanyName>Sample Company</CompanyName></CompanyRet></QBXML>")
        Dim strResult As String = ""

        Using objProcessor As New QBXMLProcessor
            Assert.Equal(QBXMLResultEnum.Success, objProcessor.OpenConnection(strFile, QBXMLConnectionTypeEnum.LocalQuickbooks, False))
            Assert.Equal(QBXMLResultEnum.Success, objProcessor.ProcessRequest(COMPANY_QUERY, strResult))
            ' The reply is walked as QBXML, QBXMLMsgsRs, CompanyQueryRs. A statusCode of "0" is
            ' the qbXML success status, checked before the company data itself.
            Dim objRs As XElement = XDocument.Parse(strResult).Root.Element("QBXMLMsgsRs").Element("CompanyQueryRs")
            Assert.Equal("0", objRs.Attribute("statusCode").Value)
            Assert.Equal("Sample Company", objRs.Element("CompanyRet").Element("CompanyName").Value)

            ' Once closed, a request fails and hands back no stale reply.
            objProcessor.CloseConnection()
            Assert.Equal(QBXMLResultEnum.Invalid_Unknown, objProcessor.ProcessRequest(COMPANY_QUERY, strResult))
            Assert.Equal("", strResult)
        End Using
    End Sub

    <Fact>
    Public Sub QBXMLProcessorReportsAMissingCompanyFileAndKeepsNoSession()
        Dim strResult As String = ""

        Using objProcessor As New QBXMLProcessor
            ' The temp folder exists but the file does not, so the open fails with its own result
            ' rather than creating a file.
            Assert.Equal(QBXMLResultEnum.Invalid_Cant_Open_Connection, objProcessor.OpenConnection(NewTempFolder() & "Missing.QBW", QBXMLConnectionTypeEnum.LocalQuickbooks, False))
            ' The failed open left no session behind, so a request still fails as it does after a
            ' close.
            Assert.Equal(QBXMLResultEnum.Invalid_Unknown, objProcessor.ProcessRequest(COMPANY_QUERY, strResult))
        End Using
    End Sub

    ''' <summary>The company file list the GALTAREX screen shows: newest version first, found by path or UID in any case.</summary>
    <Fact>
    Public Sub GALTAREXDataFilesListNewestVersionFirst()
        Dim objFiles As New GALTAREXDataFileInformations
        ' Entries are added oldest, newest, middle, and the UIDs mix letter case, so neither
        ' ordering nor lookup can rely on insertion order or case.
        For Each strEntry As String() In {New String() {"a1", "C:\Files\Older.myox", "2019.1"}, New String() {"B2", "C:\Files\Newer.myox", "2021.3"}, New String() {"c3", "C:\Files\Middle.myox", "2020.2"}}
            objFiles.Add(New GALTAREXDataFileInformation With {.UID = strEntry(0), .Path = strEntry(1), .Version = strEntry(2)})
        Next

        ' Versions come back 2021.3, 2020.2, 2019.1, reversing the insertion order for the first
        ' two, so the collection sorts on adding.
        Assert.Equal(New String() {"2021.3", "2020.2", "2019.1"}, objFiles.Cast(Of GALTAREXDataFileInformation).Select(Function(o) o.Version).ToArray)
        Assert.Equal("2019.1", objFiles.ItemByPath("c:\files\OLDER.myox").Version)
        Assert.Equal("C:\Files\Newer.myox", objFiles.ItemByUID("b2").Path)
    End Sub

    ''' <summary>A GALTAREX connection with no server or no file named fails with its own result before any web call.</summary>
    <Fact>
    Public Sub GALTAREXConnectDataFileNeedsAServerAndAFile()
        ' A file path is given and the server is empty, so only the missing server can cause this
        ' result.
        Dim objProcessor As New GALTAREXProcessor With {.LocalServerName = "", .DataFilePath = "C:\Files\Sample.myox"}
        Assert.Equal(GALTAREXProcessorResultEnum.Invalid_GALTAREX_Server_Not_Specified, objProcessor.ConnectDataFile())

        ' Only the file is left empty here. The server keeps whatever default the processor has.
        objProcessor = New GALTAREXProcessor With {.DataFilePath = ""}
        Assert.Equal(GALTAREXProcessorResultEnum.Invalid_GALTAREX_File_Not_Specified, objProcessor.ConnectDataFile())
        ' LastURL still empty is the evidence that neither failed connect reached a web address.
        Assert.Equal("", objProcessor.LastURL)
    End Sub

End Class
