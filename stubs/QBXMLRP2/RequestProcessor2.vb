' Stand-in for the QuickBooks QBXMLRP2 request processor (RequestProcessor2 and its class): the host
' program can't be had here. BeginSession opens a company file that exists, read as an XML document
' holding QBXML Ret elements (CompanyRet, HostRet, AccountRet, ...); ProcessRequest answers each
' XxxQueryRq of a QBXML request with the XxxRet elements of that file. A missing or unreadable file
' raises the COM error "could not open the specified company file".

Public Interface RequestProcessor2
    ReadOnly Property AuthPreferences As AuthPreferences
    Sub OpenConnection2(strAppID As String, strAppName As String, intConnectionType As Integer)
    Function BeginSession(strCompanyFile As String, intMode As QBFileMode) As String
    Function GetCurrentCompanyFileName(strTicket As String) As String
    Function ProcessRequest(strTicket As String, strRequest As String) As String
    Sub EndSession(strTicket As String)
    Sub CloseConnection()
End Interface

Public Class RequestProcessor2Class
    Implements RequestProcessor2

    Private Const E_FAIL As Integer = &H80004005
    Private Const E_COULD_NOT_OPEN_FILE As Integer = &H80040403
    Private Const E_COULD_NOT_START As Integer = &H80040408

    Private m_objAuthPreferences As New AuthPreferences
    Private m_strAppName As String = ""
    Private m_strTicket As String = ""
    Private m_strCompanyFile As String = ""
    Private m_objCompanyFile As XDocument

    Public ReadOnly Property AuthPreferences As AuthPreferences Implements RequestProcessor2.AuthPreferences
        Get
            Return m_objAuthPreferences
        End Get
    End Property

    ''' <summary>
    ''' Only the application name is kept; the application ID and the connection type are ignored
    ''' here.
    ''' </summary>
    Public Sub OpenConnection2(strAppID As String, strAppName As String, intConnectionType As Integer) Implements RequestProcessor2.OpenConnection2
        m_strAppName = strAppName
    End Sub

    Public Function BeginSession(strCompanyFile As String, intMode As QBFileMode) As String Implements RequestProcessor2.BeginSession
        If m_strAppName.Length = 0 Then Throw New COMException("The connection is not open.", E_FAIL)
        ' No company file is open in the host without one named here.
        If strCompanyFile.Length = 0 Then Throw New COMException("Could not start QuickBooks.", E_COULD_NOT_START)
        Try
            m_objCompanyFile = XDocument.Load(strCompanyFile)
        Catch ex As Exception
            Throw New COMException("Could not open the specified QuickBooks company data file.", E_COULD_NOT_OPEN_FILE)
        End Try
        m_strCompanyFile = strCompanyFile
        m_strTicket = Guid.NewGuid.ToString("B")
        Return m_strTicket
    End Function

    Public Function GetCurrentCompanyFileName(strTicket As String) As String Implements RequestProcessor2.GetCurrentCompanyFileName
        CheckTicket(strTicket)
        Return m_strCompanyFile
    End Function

    Public Function ProcessRequest(strTicket As String, strRequest As String) As String Implements RequestProcessor2.ProcessRequest
        Dim objRequest As XDocument
        Dim objMsgsRs As New XElement("QBXMLMsgsRs")
        Dim objRs As XElement
        Dim strName As String
        Dim objRets As List(Of XElement)

        CheckTicket(strTicket)
        objRequest = XDocument.Parse(strRequest)
        For Each objRq As XElement In objRequest.Root.Element("QBXMLMsgsRq").Elements()
            strName = objRq.Name.LocalName
            objRs = New XElement(strName.Substring(0, strName.Length - 2) & "Rs")
            If objRq.Attribute("requestID") IsNot Nothing Then objRs.SetAttributeValue("requestID", objRq.Attribute("requestID").Value)
            ' Every Ret element of the file with the query's name is returned. Filters and limits
            ' inside the query, such as ListID, FullName or MaxReturned, are ignored here, whereas
            ' QuickBooks applies them. Requests other than queries get an error status here
            ' instead of being carried out.
            If strName.EndsWith("QueryRq") Then
                objRets = m_objCompanyFile.Descendants(strName.Substring(0, strName.Length - 7) & "Ret").ToList
                If objRets.Count > 0 Then
                    SetStatus(objRs, "0", "Info", "Status OK")
                    objRs.Add(objRets)
                Else
                    SetStatus(objRs, "1", "Info", "A query request did not find a matching object in QuickBooks")
                End If
            Else
                SetStatus(objRs, "-1", "Error", "Only query requests are answered.")
            End If
            objMsgsRs.Add(objRs)
        Next
        Return "<?xml version=""1.0"" ?>" & vbCrLf & New XElement("QBXML", objMsgsRs).ToString
    End Function

    Public Sub EndSession(strTicket As String) Implements RequestProcessor2.EndSession
        CheckTicket(strTicket)
        m_strTicket = ""
        m_strCompanyFile = ""
        m_objCompanyFile = Nothing
    End Sub

    Public Sub CloseConnection() Implements RequestProcessor2.CloseConnection
        m_strAppName = ""
    End Sub

    Private Sub CheckTicket(strTicket As String)
        If m_strTicket.Length = 0 OrElse strTicket <> m_strTicket Then Throw New COMException("The ticket parameter is invalid.", E_FAIL)
    End Sub

    Private Shared Sub SetStatus(objRs As XElement, strCode As String, strSeverity As String, strMessage As String)
        objRs.SetAttributeValue("statusCode", strCode)
        objRs.SetAttributeValue("statusSeverity", strSeverity)
        objRs.SetAttributeValue("statusMessage", strMessage)
    End Sub
End Class
