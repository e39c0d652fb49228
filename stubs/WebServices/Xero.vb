Imports System.Security.Cryptography

''' <summary>
''' Stands for Xero's API: the connections of a client (listed, removed) and the Organisation and
''' TrackingCategories resources of a connected organisation, reached with an OAuth 2.0 bearer token
''' and the Xero-tenant-id header, or with an OAuth 1.0a signed header (HMAC-SHA1 for public
''' applications, RSA-SHA1 for private ones) for a token of the data set or one it issued; and the
''' OAuth 1.0a flow of a public application (request token, authorise page, access token) and the
''' private applications' setup page.
''' </summary>
Public Module Xero

    Private ReadOnly m_objConnections As New Dictionary(Of String, List(Of JObject))
    Private ReadOnly m_objNonces As New HashSet(Of String)
    Private ReadOnly m_objRequestTokens As New List(Of JObject)
    Private ReadOnly m_objAccessTokens As New List(Of JObject)

    Private Function Organisations() As JArray
        Return CType(Program.Data("Xero")("Organisations"), JArray)
    End Function

    ''' <summary>Connects a client to one organisation of the data set, or to all of them.</summary>
    Public Sub Connect(ByVal strClientID As String, ByVal strTenantID As String)
        Dim objList As List(Of JObject) = Nothing

        If Not m_objConnections.TryGetValue(strClientID, objList) Then
            objList = New List(Of JObject)
            m_objConnections(strClientID) = objList
        End If
        For Each objOrganisation As JObject In Organisations()
            If strTenantID.Length > 0 AndAlso CStr(objOrganisation("TenantID")) <> strTenantID Then Continue For
            If objList.Exists(Function(o) CStr(o("tenantId")) = CStr(objOrganisation("TenantID"))) Then Continue For
            objList.Add(New JObject(New JProperty("id", Guid.NewGuid().ToString()), New JProperty("authEventId", Guid.NewGuid().ToString()),
                                    New JProperty("tenantId", CStr(objOrganisation("TenantID"))), New JProperty("tenantType", "ORGANISATION"),
                                    New JProperty("tenantName", CStr(objOrganisation("Name"))),
                                    New JProperty("createdDateUtc", Date.UtcNow.ToString("s")), New JProperty("updatedDateUtc", Date.UtcNow.ToString("s"))))
        Next
    End Sub

    Public Sub Handle(ByVal objContext As HttpListenerContext, ByVal strPath As String)
        Dim objRequest As HttpListenerRequest = objContext.Request
        Dim strHeader As String = If(objRequest.Headers("Authorization"), "")
        Dim objGrant As Identity.Grant = Nothing
        Dim objConnections As List(Of JObject) = Nothing
        Dim strTenantID As String
        Dim strProblem As String = ""
        Dim objEntry As JObject

        If strPath.StartsWith("/oauth/") Then
            Handle10aFlow(objContext, strPath)
            Exit Sub
        ElseIf strHeader.StartsWith("OAuth ", StringComparison.OrdinalIgnoreCase) Then
            ' OAuth 1.0a: the token names its organisation.
            objEntry = Check10a(objRequest, strHeader.Substring(6), CType(Program.Data("Xero")("OAuth10a"), JArray).Children(Of JObject)().Concat(m_objAccessTokens), strProblem)
            If objEntry Is Nothing Then
                Refuse10a(objContext, strProblem)
                Exit Sub
            End If
            strTenantID = CStr(objEntry("TenantID"))
        Else
            objGrant = Identity.FindAccessToken(objRequest, "Xero")
            If objGrant Is Nothing Then
                Problem(objContext, 401, "Unauthorized", "AuthorizationUnsuccessful")
                Exit Sub
            ElseIf Identity.IsExpired(objGrant) Then
                Problem(objContext, 401, "Unauthorized", "TokenExpired: token expired at " & objGrant.Expires.ToString("r"))
                Exit Sub
            End If
            If Not m_objConnections.TryGetValue(objGrant.ClientID, objConnections) Then objConnections = New List(Of JObject)

            If strPath = "/connections" AndAlso objRequest.HttpMethod = "GET" Then
                Reply(objContext, 200, "application/json", New JArray(objConnections.ToArray()).ToString(Newtonsoft.Json.Formatting.None))
                Exit Sub
            ElseIf strPath.StartsWith("/connections/") AndAlso objRequest.HttpMethod = "DELETE" Then
                If objConnections.RemoveAll(Function(o) CStr(o("id")) = strPath.Substring(13)) = 0 Then
                    Reply(objContext, 404, "text/plain", "")
                Else
                    Reply(objContext, 204, "text/plain", "")
                End If
                Exit Sub
            End If

            ' An organisation is served only while the client is connected to it.
            strTenantID = If(objRequest.Headers("Xero-tenant-id"), "")
            If Not objConnections.Exists(Function(o) String.Equals(CStr(o("tenantId")), strTenantID, StringComparison.OrdinalIgnoreCase)) Then
                Problem(objContext, 403, "Forbidden", "AuthenticationUnsuccessful")
                Exit Sub
            End If
        End If

        Dim objOrganisation As JObject = Organisations().Children(Of JObject)().FirstOrDefault(Function(o) String.Equals(CStr(o("TenantID")), strTenantID, StringComparison.OrdinalIgnoreCase))
        If objOrganisation Is Nothing Then
            Problem(objContext, 403, "Forbidden", "AuthenticationUnsuccessful")
            Exit Sub
        End If

        Select Case strPath
            Case "/api.xro/2.0/organisation"
                Dim objElement As New XElement("Organisation")
                For Each objProperty As JProperty In objOrganisation.Properties()
                    If TypeOf objProperty.Value Is JValue AndAlso objProperty.Name <> "TenantID" Then objElement.Add(New XElement(objProperty.Name, CStr(objProperty.Value)))
                Next
                ReplyXml(objContext, New XElement("Organisations", objElement))
            Case "/api.xro/2.0/trackingcategories"
                Dim objElement As New XElement("TrackingCategories")
                For Each objCategory As JObject In objOrganisation("TrackingCategories")
                    objElement.Add(New XElement("TrackingCategory",
                                                From objProperty In objCategory.Properties() Select New XElement(objProperty.Name, CStr(objProperty.Value))))
                Next
                ReplyXml(objContext, objElement)
            Case Else
                Reply(objContext, 404, "text/plain", "The resource you're looking for cannot be found")
        End Select
    End Sub

    Private Sub ReplyXml(ByVal objContext As HttpListenerContext, ByVal objContent As XElement)
        Dim objResponse As New XElement("Response",
                                        New XElement("Id", Guid.NewGuid().ToString()), New XElement("Status", "OK"),
                                        New XElement("ProviderName", "MelbeTia"), New XElement("DateTimeUTC", Date.UtcNow.ToString("s")), objContent)
        Reply(objContext, 200, "text/xml", objResponse.ToString(SaveOptions.DisableFormatting))
    End Sub

    ''' <summary>A refusal in the compact JSON form Xero's API gives.</summary>
    Private Sub Problem(ByVal objContext As HttpListenerContext, ByVal intStatus As Integer, ByVal strTitle As String, ByVal strDetail As String)
        Dim objProblem As New JObject(New JProperty("Type", Nothing), New JProperty("Title", strTitle), New JProperty("Status", intStatus),
                                      New JProperty("Detail", strDetail), New JProperty("Instance", Guid.NewGuid().ToString()))
        Reply(objContext, intStatus, "application/json", objProblem.ToString(Newtonsoft.Json.Formatting.None))
    End Sub

    ''' <summary>
    ''' The 1.0a flow of a public application: a request token for a call signed with the consumer
    ''' secret alone; the authorise page, where the user's login gives the authorisation number (the
    ''' verifier) the user types back; and one access token for the request token and its verifier.
    ''' </summary>
    Private Sub Handle10aFlow(ByVal objContext As HttpListenerContext, ByVal strPath As String)
        Dim strHeader As String = If(objContext.Request.Headers("Authorization"), "OAuth ").Substring(6)
        Dim strProblem As String = ""
        Dim objToken As JObject

        Select Case strPath
            Case "/oauth/requesttoken"
                objToken = Check10a(objContext.Request, strHeader, (From o In CType(Program.Data("Xero")("OAuth10a"), JArray).Children(Of JObject)()
                                                                  Where o("ConsumerSecret") IsNot Nothing
                                                                  Select New JObject(New JProperty("ConsumerKey", o("ConsumerKey")), New JProperty("ConsumerSecret", o("ConsumerSecret")),
                                                                                     New JProperty("Token", ""), New JProperty("TokenSecret", ""), New JProperty("TenantID", o("TenantID")))), strProblem)
                If objToken Is Nothing Then Refuse10a(objContext, strProblem) : Exit Sub
                objToken("Token") = NewSecret()
                objToken("TokenSecret") = NewSecret()
                objToken("Verifier") = ""
                m_objRequestTokens.Add(objToken)
                Reply(objContext, 200, "application/x-www-form-urlencoded", "oauth_token=" & CStr(objToken("Token")) & "&oauth_token_secret=" & CStr(objToken("TokenSecret")) & "&oauth_callback_confirmed=true")
            Case "/oauth/authorize"
                objToken = m_objRequestTokens.FirstOrDefault(Function(o) CStr(o("Token")) = ParseForm(objContext.Request.Url.Query).FirstOrDefault(Function(p) p.Key = "oauth_token").Value)
                If objToken Is Nothing Then Reply(objContext, 400, "text/html", "<html><body>This authorisation request is not known.</body></html>") : Exit Sub
                objToken("Verifier") = CStr(New Random().Next(1000000, 10000000))
                Reply(objContext, 200, "text/html", "<html><body>Your authorisation number is <b>" & CStr(objToken("Verifier")) & "</b>. Enter it in the application.</body></html>")
            Case "/oauth/accesstoken"
                objToken = Check10a(objContext.Request, strHeader, m_objRequestTokens, strProblem)
                If objToken Is Nothing Then Refuse10a(objContext, strProblem) : Exit Sub
                ' A request token serves one exchange; the access token lasts AccessTokenSeconds (30 minutes).
                m_objRequestTokens.Remove(objToken)
                objToken.Remove("Verifier")
                objToken("Token") = NewSecret()
                objToken("TokenSecret") = NewSecret()
                objToken("Expires") = Date.UtcNow.AddSeconds(CInt(Program.Data("AccessTokenSeconds")))
                m_objAccessTokens.Add(objToken)
                Reply(objContext, 200, "application/x-www-form-urlencoded", "oauth_token=" & CStr(objToken("Token")) & "&oauth_token_secret=" & CStr(objToken("TokenSecret")) & "&oauth_expires_in=" & CStr(Program.Data("AccessTokenSeconds")))
            Case "/oauth/setup"
                ' The private applications' page: the consumer key of each (its key pair is in the data set).
                Reply(objContext, 200, "text/html", "<html><body>" & String.Join("", From o In CType(Program.Data("Xero")("OAuth10a"), JArray).Children(Of JObject)()
                                                                                       Where o("PublicKey") IsNot Nothing Select "<p>Consumer key: <b>" & CStr(o("ConsumerKey")) & "</b></p>") & "</body></html>")
            Case Else
                Reply(objContext, 404, "text/plain", "Not found")
        End Select
    End Sub

    Private Sub Refuse10a(ByVal objContext As HttpListenerContext, ByVal strProblem As String)
        Reply(objContext, 401, "text/plain", "oauth_problem=" & strProblem & "&oauth_problem_advice=" & Uri.EscapeDataString("The request was refused."))
    End Sub

    ''' <summary>
    ''' Checks an OAuth 1.0a header against the tokens given (a call without a token matches an
    ''' empty one); the entry of the token, or Nothing with the oauth_problem set. A request token
    ''' passes only with the verifier its authorisation gave.
    ''' </summary>
    Private Function Check10a(ByVal objRequest As HttpListenerRequest, ByVal strHeader As String, ByVal objTokens As IEnumerable(Of JObject), ByRef strProblem As String) As JObject
        Dim objParameters As New Dictionary(Of String, String)
        Dim objEntry As JObject
        Dim strSignature As String = ""
        Dim strBase As String
        Dim intPos As Integer
        Dim lngTimestamp As Long

        ' Every comma-separated part that has a name is kept, realm included; OAuth 1.0a leaves
        ' realm out of the signature base, but here it goes in whenever the header carries one.
        For Each strPart As String In strHeader.Split(","c)
            intPos = strPart.IndexOf("="c)
            If intPos > 0 Then objParameters(strPart.Substring(0, intPos).Trim()) = Uri.UnescapeDataString(strPart.Substring(intPos + 1).Trim().Trim(""""c))
        Next
        ' A query parameter overwrites a header parameter of the same name, and form-encoded body
        ' parameters are never read. OAuth 1.0a keeps every parameter, body ones included, and
        ' sorts duplicate names by their values.
        For Each objPair In ParseForm(objRequest.Url.Query)
            objParameters(objPair.Key) = objPair.Value
        Next
        If objParameters.ContainsKey("oauth_signature") Then strSignature = objParameters("oauth_signature") : objParameters.Remove("oauth_signature")
        For Each strName As String In {"oauth_token", "oauth_verifier", "oauth_callback"}
            If objParameters.ContainsKey(strName) AndAlso objParameters(strName).Length = 0 Then objParameters.Remove(strName)
        Next

        objEntry = objTokens.FirstOrDefault(Function(o) CStr(o("Token")) = If(objParameters.ContainsKey("oauth_token"), objParameters("oauth_token"), ""))
        If objEntry Is Nothing Then strProblem = "token_rejected" : Return Nothing
        If objEntry("Expires") IsNot Nothing AndAlso Date.UtcNow > CDate(objEntry("Expires")) Then strProblem = "token_expired" : Return Nothing
        If Not objParameters.ContainsKey("oauth_consumer_key") OrElse CStr(objEntry("ConsumerKey")) <> objParameters("oauth_consumer_key") Then strProblem = "consumer_key_unknown" : Return Nothing
        If Not objParameters.ContainsKey("oauth_timestamp") OrElse Not Long.TryParse(objParameters("oauth_timestamp"), lngTimestamp) OrElse
           Math.Abs(lngTimestamp - CLng((Date.UtcNow - New Date(1970, 1, 1)).TotalSeconds)) > 600 Then strProblem = "timestamp_refused" : Return Nothing
        ' Nonces are remembered for the life of the process across every consumer and token, so a
        ' nonce is refused on any later call. OAuth 1.0a asks uniqueness only among requests with
        ' the same timestamp, consumer and token.
        If Not objParameters.ContainsKey("oauth_nonce") OrElse Not m_objNonces.Add(objParameters("oauth_nonce")) Then strProblem = "nonce_used" : Return Nothing

        ' The signature base: method, address without query, and the sorted parameters.
        strBase = objRequest.HttpMethod & "&" & Uri.EscapeDataString(objRequest.Url.GetLeftPart(UriPartial.Path)) & "&" &
                  Uri.EscapeDataString(String.Join("&", From objPair In objParameters
                                                        Order By objPair.Key
                                                        Select Uri.EscapeDataString(objPair.Key) & "=" & Uri.EscapeDataString(objPair.Value)))
        Select Case If(objParameters.ContainsKey("oauth_signature_method"), objParameters("oauth_signature_method"), "")
            Case "HMAC-SHA1"
                Using objHmac As New HMACSHA1(Encoding.UTF8.GetBytes(Uri.EscapeDataString(CStr(objEntry("ConsumerSecret"))) & "&" & Uri.EscapeDataString(CStr(objEntry("TokenSecret")))))
                    If Convert.ToBase64String(objHmac.ComputeHash(Encoding.UTF8.GetBytes(strBase))) <> strSignature Then strProblem = "signature_invalid" : Return Nothing
                End Using
            Case "RSA-SHA1"
                If objEntry("PublicKey") Is Nothing Then strProblem = "signature_method_rejected" : Return Nothing
                Using objRSA As New RSACryptoServiceProvider
                    objRSA.FromXmlString(CStr(objEntry("PublicKey")))
                    If Not objRSA.VerifyData(Encoding.UTF8.GetBytes(strBase), New SHA1CryptoServiceProvider, Convert.FromBase64String(strSignature)) Then strProblem = "signature_invalid" : Return Nothing
                End Using
            Case Else
                strProblem = "signature_method_rejected" : Return Nothing
        End Select
        If objEntry("Verifier") IsNot Nothing AndAlso (CStr(objEntry("Verifier")).Length = 0 OrElse Not objParameters.ContainsKey("oauth_verifier") OrElse
                                                       objParameters("oauth_verifier") <> CStr(objEntry("Verifier"))) Then strProblem = "permission_denied" : Return Nothing
        Return objEntry
    End Function

End Module
