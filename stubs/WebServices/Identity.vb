''' <summary>
''' Stands for the identity services: the access-code deposit service (initialise, deposit by the
''' redirect, pickup), the Xero identity server (authorize, token, revocation) and the GALTAREX
''' cloud OAuth server (authorize, token, log off). Codes are issued by authorize for one client and
''' redirect address, exchanged once for an access and a refresh token, refresh tokens are replaced
''' on each refresh and revocation or log off ends the grant.
''' </summary>
Public Module Identity

    ''' <summary>What a code or token was issued for.</summary>
    Public Class Grant
        Public Service As String
        Public ClientID As String
        Public RedirectURI As String
        Public Scope As String
        Public BusinessID As String
        Public AccessToken As String
        Public RefreshToken As String
        Public Expires As Date
    End Class

    Private ReadOnly m_objPickups As New Dictionary(Of String, String)
    Private ReadOnly m_objDeposits As New Dictionary(Of String, Dictionary(Of String, String))
    Private ReadOnly m_objCodes As New Dictionary(Of String, Grant)
    Private ReadOnly m_objAccessTokens As New Dictionary(Of String, Grant)
    Private ReadOnly m_objRefreshTokens As New Dictionary(Of String, Grant)

    ''' <summary>The grant of a bearer token still in time, or Nothing.</summary>
    Public Function FindAccessToken(ByVal objRequest As HttpListenerRequest, ByVal strService As String) As Grant
        Dim strHeader As String = If(objRequest.Headers("Authorization"), "")
        Dim objGrant As Grant = Nothing

        If Not strHeader.StartsWith("Bearer ", StringComparison.OrdinalIgnoreCase) Then Return Nothing
        If Not m_objAccessTokens.TryGetValue(strHeader.Substring(7).Trim(), objGrant) Then Return Nothing
        If objGrant.Service <> strService Then Return Nothing
        Return objGrant
    End Function

    Public Function IsExpired(ByVal objGrant As Grant) As Boolean
        Return Date.UtcNow > objGrant.Expires
    End Function

#Region "Deposit service"

    Public Sub HandleDeposit(ByVal objContext As HttpListenerContext, ByVal strName As String)
        Dim objQuery As Dictionary(Of String, String) = ParseForm(objContext.Request.Url.Query)
        Dim objFields As Dictionary(Of String, String) = Nothing
        Dim strDepositID As String = ""
        Dim objReply As JObject

        Select Case strName
            Case "initialiseaccesscode"
                ' One deposit box per login; the pickup ID alone reads it back.
                strDepositID = Guid.NewGuid().ToString()
                Dim strPickupID As String = Guid.NewGuid().ToString()
                m_objPickups(strPickupID) = strDepositID
                m_objDeposits(strDepositID) = Nothing
                Reply(objContext, 200, "application/json", New JObject(New JProperty("DepositID", strDepositID), New JProperty("PickupID", strPickupID)).ToString(Newtonsoft.Json.Formatting.None))

            Case "depositaccesscode"
                ' The redirect after a login: the state names the deposit box.
                If Not objQuery.ContainsKey("state") OrElse Not m_objDeposits.ContainsKey(objQuery("state")) OrElse Not objQuery.ContainsKey("code") Then
                    Reply(objContext, 400, "text/plain", "Unknown login.")
                Else
                    m_objDeposits(objQuery("state")) = objQuery
                    Reply(objContext, 200, "text/html", "<html><body>Authorisation complete. Return to the application.</body></html>")
                End If

            Case "pickupaccesscode"
                If objQuery.ContainsKey("pickupid") AndAlso m_objPickups.TryGetValue(objQuery("pickupid"), strDepositID) Then objFields = m_objDeposits(strDepositID)
                If objFields Is Nothing Then
                    Reply(objContext, 404, "application/json", "{""Error"": ""No access code has been deposited.""}")
                Else
                    ' A code is picked up once.
                    m_objPickups.Remove(objQuery("pickupid"))
                    m_objDeposits.Remove(strDepositID)
                    objReply = New JObject(New JProperty("AccessCode", objFields("code")))
                    If objFields.ContainsKey("businessId") Then
                        Dim objFile As JObject = GALTAREX.FindFile("Cloud", objFields("businessId"))
                        If objFile IsNot Nothing Then
                            objReply.Add("DataFileID", CStr(objFile("Id")))
                            objReply.Add("DataFileName", CStr(objFile("LibraryPath")))
                        End If
                    End If
                    Reply(objContext, 200, "application/json", objReply.ToString(Newtonsoft.Json.Formatting.None))
                End If

            Case Else
                Reply(objContext, 404, "text/plain", "Not found")
        End Select
    End Sub

#End Region

#Region "OAuth 2.0"

    Public Sub HandleIdentity(ByVal objContext As HttpListenerContext, ByVal strPath As String)
        Select Case strPath
            Case "/xero/identity/connect/authorize"
                Authorize(objContext, "Xero")
            Case "/galtarex/oauth2/account/authorize"
                Authorize(objContext, "GALTAREX")
            Case "/xero/identity/connect/token"
                XeroToken(objContext)
            Case "/xero/identity/connect/revocation"
                XeroRevoke(objContext)
            Case "/galtarex/oauth2/v1/authorize"
                GALTAREXToken(objContext)
            Case "/galtarex/oauth2/account/logoff"
                Reply(objContext, 200, "text/html", "<html><body>Logged off.</body></html>")
            Case Else
                Reply(objContext, 404, "text/plain", "Not found")
        End Select
    End Sub

    ''' <summary>
    ''' The login page: the user is taken to have consented. A Xero login connects the client to the
    ''' organisation named by tenantId, or to every organisation; a GALTAREX login may name the
    ''' company file chosen with businessId. The browser is sent on to the redirect address.
    ''' </summary>
    Private Sub Authorize(ByVal objContext As HttpListenerContext, ByVal strService As String)
        Dim objQuery As Dictionary(Of String, String) = ParseForm(objContext.Request.Url.Query)
        Dim objGrant As New Grant
        Dim strCode As String = NewSecret()
        Dim strLocation As String

        If Not objQuery.ContainsKey("client_id") OrElse objQuery("client_id").Length = 0 OrElse Not objQuery.ContainsKey("redirect_uri") OrElse
           Not objQuery.ContainsKey("response_type") OrElse objQuery("response_type") <> "code" Then
            Reply(objContext, 400, "text/plain", "invalid_request")
            Exit Sub
        End If
        ' Any client ID and redirect address are accepted and recorded as given, whereas the real
        ' servers accept only registered apps and the redirect addresses registered for them.
        objGrant.Service = strService
        objGrant.ClientID = objQuery("client_id")
        objGrant.RedirectURI = objQuery("redirect_uri")
        objGrant.Scope = If(objQuery.ContainsKey("scope"), objQuery("scope"), "")
        objGrant.Expires = Date.UtcNow.AddMinutes(5)
        If objQuery.ContainsKey("businessId") Then objGrant.BusinessID = objQuery("businessId")
        m_objCodes(strCode) = objGrant
        If strService = "Xero" Then Xero.Connect(objGrant.ClientID, If(objQuery.ContainsKey("tenantId"), objQuery("tenantId"), ""))

        strLocation = objGrant.RedirectURI & If(objGrant.RedirectURI.Contains("?"), "&", "?") & "code=" & strCode
        If objQuery.ContainsKey("state") Then strLocation &= "&state=" & Uri.EscapeDataString(objQuery("state"))
        If objGrant.BusinessID IsNot Nothing Then strLocation &= "&businessId=" & Uri.EscapeDataString(objGrant.BusinessID)
        objContext.Response.RedirectLocation = strLocation
        Reply(objContext, 302, "text/plain", "")
    End Sub

    ''' <summary>
    ''' Exchanges a code or a refresh token; Nothing with strError set when refused.
    ''' </summary>
    Private Function Exchange(ByVal strService As String, ByVal strClientID As String, ByVal strClientSecret As String,
                              ByVal objForm As Dictionary(Of String, String), ByRef strError As String) As Grant
        Dim objGrant As Grant = Nothing
        Dim strGrantType As String = If(objForm.ContainsKey("grant_type"), objForm("grant_type"), "")

        ' Any non-empty secret is accepted here; it is not compared with a secret registered for
        ' the client, as the real servers do.
        If strClientID.Length = 0 OrElse strClientSecret.Length = 0 Then
            strError = "invalid_client"
            Return Nothing
        End If
        If strGrantType = "authorization_code" Then
            If Not objForm.ContainsKey("code") OrElse Not m_objCodes.TryGetValue(objForm("code"), objGrant) Then
                strError = "invalid_grant"
                Return Nothing
            End If
            ' A code serves one exchange, for the client and redirect address it was issued to.
            m_objCodes.Remove(objForm("code"))
            If objGrant.Service <> strService OrElse objGrant.ClientID <> strClientID OrElse IsExpired(objGrant) OrElse
               Not objForm.ContainsKey("redirect_uri") OrElse objForm("redirect_uri") <> objGrant.RedirectURI Then
                strError = "invalid_grant"
                Return Nothing
            End If
        ElseIf strGrantType = "refresh_token" Then
            If Not objForm.ContainsKey("refresh_token") OrElse Not m_objRefreshTokens.TryGetValue(objForm("refresh_token"), objGrant) OrElse
               objGrant.Service <> strService OrElse objGrant.ClientID <> strClientID Then
                strError = "invalid_grant"
                Return Nothing
            End If
            EndGrant(objGrant)
        Else
            strError = "unsupported_grant_type"
            Return Nothing
        End If

        objGrant.AccessToken = NewSecret()
        ' The lifetime comes from the data set's AccessTokenSeconds rather than from the services'
        ' own fixed lifetimes, such as the 30 minutes of a Xero access token.
        objGrant.Expires = Date.UtcNow.AddSeconds(CInt(Program.Data("AccessTokenSeconds")))
        m_objAccessTokens(objGrant.AccessToken) = objGrant
        ' Xero gives a refresh token only for offline access.
        If strService <> "Xero" OrElse (" " & objGrant.Scope & " ").Contains(" offline_access ") Then
            objGrant.RefreshToken = NewSecret()
            m_objRefreshTokens(objGrant.RefreshToken) = objGrant
        Else
            objGrant.RefreshToken = Nothing
        End If
        Return objGrant
    End Function

    Private Sub EndGrant(ByVal objGrant As Grant)
        If objGrant.AccessToken IsNot Nothing Then m_objAccessTokens.Remove(objGrant.AccessToken)
        If objGrant.RefreshToken IsNot Nothing Then m_objRefreshTokens.Remove(objGrant.RefreshToken)
    End Sub

    ''' <summary>The client ID and secret of a Basic authorisation header.</summary>
    Private Function ReadBasic(ByVal objRequest As HttpListenerRequest, ByRef strSecret As String) As String
        Dim strHeader As String = If(objRequest.Headers("Authorization"), "")
        Dim strPair As String
        Dim intPos As Integer

        strSecret = ""
        If Not strHeader.StartsWith("Basic ", StringComparison.OrdinalIgnoreCase) Then Return ""
        strPair = Encoding.ASCII.GetString(Convert.FromBase64String(strHeader.Substring(6).Trim()))
        intPos = strPair.IndexOf(":"c)
        If intPos < 0 Then Return ""
        strSecret = strPair.Substring(intPos + 1)
        Return strPair.Substring(0, intPos)
    End Function

    Private Sub XeroToken(ByVal objContext As HttpListenerContext)
        Dim strSecret As String = ""
        ' Only clients that send a Basic header with a secret are served. Xero also accepts PKCE
        ' clients that put client_id and code_verifier in the form without a secret; those get
        ' invalid_client here.
        Dim strClientID As String = ReadBasic(objContext.Request, strSecret)
        Dim strError As String = ""
        Dim objGrant As Grant = Exchange("Xero", strClientID, strSecret, ReadForm(objContext.Request), strError)
        Dim objReply As JObject

        If objGrant Is Nothing Then
            Reply(objContext, 400, "application/json", "{""error"":""" & strError & """}")
            Exit Sub
        End If
        objReply = New JObject
        If (" " & objGrant.Scope & " ").Contains(" openid ") Then objReply.Add("id_token", IDToken(objGrant))
        objReply.Add("access_token", objGrant.AccessToken)
        objReply.Add("expires_in", CInt(Program.Data("AccessTokenSeconds")))
        objReply.Add("token_type", "Bearer")
        If objGrant.RefreshToken IsNot Nothing Then objReply.Add("refresh_token", objGrant.RefreshToken)
        objReply.Add("scope", objGrant.Scope)
        Reply(objContext, 200, "application/json", objReply.ToString(Newtonsoft.Json.Formatting.None))
    End Sub

    ''' <summary>An unsigned identity token naming the data set's user.</summary>
    Private Function IDToken(ByVal objGrant As Grant) As String
        Dim objUser As JObject = CType(Program.Data("Xero")("User"), JObject)
        Dim objPayload As New JObject(New JProperty("aud", objGrant.ClientID), New JProperty("given_name", objUser("FirstName")),
                                      New JProperty("family_name", objUser("LastName")), New JProperty("email", objUser("Email")))
        ' The token is unsigned, with the algorithm none and an empty signature part, whereas Xero
        ' signs its identity tokens. It also carries no issuer, subject or time claims, so a
        ' client that verifies the signature or checks those claims will reject it.
        Return Base64Url("{""alg"":""none""}") & "." & Base64Url(objPayload.ToString(Newtonsoft.Json.Formatting.None)) & "."
    End Function

    Private Function Base64Url(ByVal strText As String) As String
        Return Convert.ToBase64String(Encoding.UTF8.GetBytes(strText)).TrimEnd("="c).Replace("+"c, "-"c).Replace("/"c, "_"c)
    End Function

    ''' <summary>Revokes a refresh token of the calling client, ending its grant.</summary>
    Private Sub XeroRevoke(ByVal objContext As HttpListenerContext)
        Dim strSecret As String = ""
        Dim strClientID As String = ReadBasic(objContext.Request, strSecret)
        Dim objForm As Dictionary(Of String, String) = ReadForm(objContext.Request)
        Dim objGrant As Grant = Nothing

        If strClientID.Length = 0 OrElse strSecret.Length = 0 Then
            Reply(objContext, 401, "application/json", "{""error"":""invalid_client""}")
        ElseIf objForm.ContainsKey("token") AndAlso m_objRefreshTokens.TryGetValue(objForm("token"), objGrant) AndAlso objGrant.ClientID <> strClientID Then
            Reply(objContext, 400, "application/json", "{""error"":""invalid_grant""}")
        Else
            If objGrant IsNot Nothing Then EndGrant(objGrant)
            Reply(objContext, 200, "text/plain", "")
        End If
    End Sub

    Private Sub GALTAREXToken(ByVal objContext As HttpListenerContext)
        Dim objForm As Dictionary(Of String, String) = ReadForm(objContext.Request)
        Dim strError As String = ""
        Dim objGrant As Grant
        Dim objReply As JObject

        objGrant = Exchange("GALTAREX", If(objForm.ContainsKey("client_id"), objForm("client_id"), ""),
                            If(objForm.ContainsKey("client_secret"), objForm("client_secret"), ""), objForm, strError)
        If objGrant Is Nothing Then
            Reply(objContext, 400, "application/json", "{""error"": """ & strError & """}")
            Exit Sub
        End If
        objReply = New JObject(New JProperty("access_token", objGrant.AccessToken), New JProperty("token_type", "bearer"),
                               New JProperty("expires_in", CStr(Program.Data("AccessTokenSeconds"))),
                               New JProperty("refresh_token", objGrant.RefreshToken), New JProperty("scope", objGrant.Scope))
        Reply(objContext, 200, "application/json", objReply.ToString())
    End Sub

#End Region

End Module
