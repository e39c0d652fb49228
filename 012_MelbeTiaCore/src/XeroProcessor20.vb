' Wraps the OAuth 2.0 authorization-code flow and REST calls to the Xero identity and accounting
' API on top of HttpWebRequest. A login starts with InitialiseAccessCode, which gets deposit and
' pickup GUIDs from a companion web API. GetAccessCodeUrl then builds the authorize URL, and
' PickupAccessCode later collects the resulting access code. ObtainCloudAccessToken exchanges that
' code for access, refresh and ID tokens held in fields, and RefreshCloudAccessToken,
' RetrieveDataFiles, SendRequest and the revoke calls use those tokens afterwards. Every request
' is built by CreateWebRequest, which sends Bearer auth when an access token is held and Basic
' client credentials otherwise. Each request is read by GetResponse, which records the Last*
' diagnostics and classifies the reply through ParseResult's chain. Outcomes come back as
' XeroProcessorResultEnum values, not exceptions.
Imports System.IO
Imports System.Net
Imports System.Xml
Imports Newtonsoft.Json.Linq

Public Class XeroProcessor20

#Region "Class Constants"

    Private Const OAUTH_RESULT_TOKEN As String = "oauth_token"
    Private Const OAUTH_RESULT_TOKEN_SECRET As String = "oauth_token_secret"
    ''' <summary>
    ''' Body fragments that ParseResponseValue looks for in the percent-decoded, lowercased response
    ''' text, so each one is written lowercase with its JSON quoting exactly as it appears in the
    ''' body, with no spaces after colons or commas.
    ''' </summary>
    Private Const OAUTH_RESULT_PROBLEM_CONSUMER_KEY_UNKNOWN As String = """error"":""invalid_client"""
    Private Const OAUTH_RESULT_PROBLEM_PERMISSION_DENIED_1 As String = """error"":""unauthorized_client"""
    Private Const OAUTH_RESULT_PROBLEM_PERMISSION_DENIED_2 As String = """error"":""invalid_grant"""
    ''' <summary>
    ''' This fragment and the next two stop before the closing quote of the detail value, so a
    ''' detail that continues past the listed prefix still matches.
    ''' </summary>
    Private Const OAUTH_RESULT_PROBLEM_PERMISSION_DENIED_3 As String = """title"":""forbidden"",""status"":403,""detail"":""authenticationunsuccessful"
    Private Const OAUTH_RESULT_PROBLEM_PERMISSION_DENIED_4 As String = """title"":""unauthorized"",""status"":401,""detail"":""authorizationunsuccessful"
    Private Const OAUTH_RESULT_PROBLEM_TOKEN_EXPIRED As String = """title"":""unauthorized"",""status"":401,""detail"":""tokenexpired: token expired"
    ''' <summary>
    ''' Compared by ParseStatusText against the whole lowercased status description, not searched
    ''' for as a substring, so extra words in the description defeat the match.
    ''' </summary>
    Private Const OAUTH_RESULT_PROBLEM_TLS_1_2_PRECONDITION As String = "precondition failed"
    Private Const OAUTH_RESULT_PROBLEM_API_EXCEPTION As String = "apiexception"
    Private Const OAUTH_RESULT_PROBLEM_TLS_1_2_EXCEPTION_XML As String = "<type>tlsversionexception</type>"
    Private Const OAUTH_RESULT_PROBLEM_RUNTIME_EXCEPTION_XML As String = "<type>unknownerrorexception</type>"
    Private Const OAUTH_RESULT_PROBLEM_TLS_1_2_EXCEPTION_JSON As String = "tlsversionexception"
    Private Const OAUTH_RESULT_PROBLEM_RUNTIME_EXCEPTION_JSON_1 As String = "unknownerrorexception"
    ''' <summary>
    ''' A quoted errornumber key anywhere in the body is enough to classify the reply as a runtime
    ''' exception.
    ''' </summary>
    Private Const OAUTH_RESULT_PROBLEM_RUNTIME_EXCEPTION_JSON_2 As String = """errornumber"""

    ''' <summary>
    ''' GetResponse stores either an HTTP status or, when no response arrived, a WebExceptionStatus
    ''' value in one integer, and ParseStatusText switches on these constants.
    ''' </summary>
    Private Const STATUS_ABNORMAL_TERMINATION As Integer = -2147012866
    ''' <summary>
    ''' GetResponse also substitutes 504 when a WebException reports a client-side timeout without a
    ''' response, so a local timeout and a gateway timeout both end as Fail_Timeout.
    ''' </summary>
    Private Const STATUS_TIMEOUT As Integer = 504
    Private Const STATUS_RATE_LIMIT_EXCEEDED As Integer = 429
    ''' <summary>
    ''' ParseStatusText treats 204 as success outright, which suits DELETE calls that return no
    ''' body.
    ''' </summary>
    Private Const STATUS_NO_CONTENT As Integer = 204

    Private Const PARAM_PRODUCT As String = "Product"
    ''' <summary>
    ''' Query-string name under which PickupAccessCode sends the pickup GUID.
    ''' </summary>
    Private Const PARAM_CODE_PICKUP_ID As String = "PickupID"

#End Region

#Region "Private Enumeration Definitions, Constants"

    ''' <summary>
    ''' Tells GetResponse how to decode the body, where only ExpectPDF switches to a byte-preserving
    ''' encoding. ParseResult uses it to pick the final parser for token, deposit/pickup,
    ''' access-code, PDF and no-body replies.
    ''' </summary>
    Private Enum ParseResultEnum
        ExpectDepositPickupIDs
        ExpectAccessCode
        ExpectAccessRefreshToken
        ExpectXml
        ExpectJson
        ExpectPDF
        ExpectNone
    End Enum

#End Region

#Region "Fields"

    ''' <summary>
    ''' Filled by a successful InitialiseAccessCode and reset to Guid.Empty on every failure.
    ''' GetAccessCodeUrl uses the deposit id as the OAuth state when no explicit state is given, and
    ''' PickupAccessCode sends the pickup id.
    ''' </summary>
    Private m_intDepositID As Guid
    Private m_intPickupID As Guid

    Private m_strScope As String = ""
    Private m_strConsumerKey As String = ""
    Private m_strConsumerSecret As String = ""
    ''' <summary>
    ''' Default endpoints; each one can be replaced through its matching property before the call
    ''' that uses it.
    ''' </summary>
    Private m_strAccessCodeURL As String = "https://login.xero.com/identity/connect/authorize"
    Private m_strInitialiseAccessCodeURL As String = "https://app.example/api/InitialiseAccessCode"
    Private m_strPickupAccessCodeURL As String = "https://app.example/api/PickupAccessCode"
    Private m_strRedirectURL As String = ""

    Private m_strAccessTokenUrl As String = "https://identity.xero.com/connect/token"
    Private m_strAccessTokenMethod As String = "POST"
    Private m_strAccessTokenContentType As String = "application/x-www-form-urlencoded"
    Private m_strRefreshTokenUrl As String = "https://identity.xero.com/connect/token"
    Private m_strRefreshTokenMethod As String = "POST"
    Private m_strRefreshTokenContentType As String = "application/x-www-form-urlencoded"

    Private m_strTenantResourceURL As String = "https://api.xero.com/connections"
    Private m_strTenantResourceMethod As String = "GET"

    Private m_strOrganisationResourceURL As String = "https://api.xero.com/api.xro/2.0/Organisation"
    Private m_strOrganisationResourceMethod As String = "GET"

    ''' <summary>
    ''' m_strAccessCode is the input to ObtainCloudAccessToken. The three tokens are replaced
    ''' together by ParseResponseParameters_AccessRefreshTokens. Whether m_strAccessToken is empty
    ''' decides between Bearer and Basic auth in CreateWebRequest.
    ''' </summary>
    Private m_strAccessCode As String = ""
    Private m_strAccessToken As String = ""
    Private m_strRefreshToken As String = ""
    Private m_strIDToken As String = ""

    ''' <summary>
    ''' Milliseconds, applied to HttpWebRequest.Timeout; 300000 is five minutes.
    ''' </summary>
    Private m_intTimeoutLength As Integer = 300000

    ''' <summary>
    ''' Diagnostics for the most recent request. Most public calls clear them first and GetResponse
    ''' fills them. ParseResult resets the error string and sets it only when the final result is
    ''' plain Fail.
    ''' </summary>
    Private m_strErrorString As String = ""
    Private m_strLastURL As String = ""
    Private m_strLastStatusText As String = ""
    Private m_strLastResponseHeaders As String = ""
    Private m_strLastResponseResult As String = ""

    ''' <summary>
    ''' Written only when a 429 reply is classified; no other path resets it, so it keeps the value
    ''' from the last rate-limited reply.
    ''' </summary>
    Private m_intRetryAfterMillisecondsLength As Integer

#End Region

#Region "Properties"

    Public Property AccessCodeURL() As String
        Get
            Return m_strAccessCodeURL
        End Get
        Set(ByVal value As String)
            m_strAccessCodeURL = value
        End Set
    End Property

    Public Property InitialiseAccessCodeURL() As String
        Get
            Return m_strInitialiseAccessCodeURL
        End Get
        Set(ByVal value As String)
            m_strInitialiseAccessCodeURL = value
        End Set
    End Property

    Public Property PickupAccessCodeURL() As String
        Get
            Return m_strPickupAccessCodeURL
        End Get
        Set(ByVal value As String)
            m_strPickupAccessCodeURL = value
        End Set
    End Property

    Public Property RedirectURL() As String
        Get
            Return m_strRedirectURL
        End Get
        Set(ByVal value As String)
            m_strRedirectURL = value
        End Set
    End Property

    Public Property AccessTokenURL() As String
        Get
            Return m_strAccessTokenUrl
        End Get
        Set(ByVal value As String)
            m_strAccessTokenUrl = value
        End Set
    End Property

    Public Property AccessTokenMethod() As String
        Get
            Return m_strAccessTokenMethod
        End Get
        Set(ByVal value As String)
            m_strAccessTokenMethod = value
        End Set
    End Property

    Public Property AccessTokenContentType() As String
        Get
            Return m_strAccessTokenContentType
        End Get
        Set(ByVal value As String)
            m_strAccessTokenContentType = value
        End Set
    End Property

    Public Property RefreshTokenURL() As String
        Get
            Return m_strRefreshTokenUrl
        End Get
        Set(ByVal value As String)
            m_strRefreshTokenUrl = value
        End Set
    End Property

    Public Property RefreshTokenMethod() As String
        Get
            Return m_strRefreshTokenMethod
        End Get
        Set(ByVal value As String)
            m_strRefreshTokenMethod = value
        End Set
    End Property

    Public Property RefreshTokenContentType() As String
        Get
            Return m_strRefreshTokenContentType
        End Get
        Set(ByVal value As String)
            m_strRefreshTokenContentType = value
        End Set
    End Property

    Public Property TenantResourceURL() As String
        Get
            Return m_strTenantResourceURL
        End Get
        Set(ByVal value As String)
            m_strTenantResourceURL = value
        End Set
    End Property

    Public Property TenantResourceMethod() As String
        Get
            Return m_strTenantResourceMethod
        End Get
        Set(ByVal value As String)
            m_strTenantResourceMethod = value
        End Set
    End Property

    Public Property OrganisationResourceURL() As String
        Get
            Return m_strOrganisationResourceURL
        End Get
        Set(ByVal value As String)
            m_strOrganisationResourceURL = value
        End Set
    End Property

    Public Property OrganisationResourceMethod() As String
        Get
            Return m_strOrganisationResourceMethod
        End Get
        Set(ByVal value As String)
            m_strOrganisationResourceMethod = value
        End Set
    End Property

    Public Property Scope() As String
        Get
            Return m_strScope
        End Get
        Set(ByVal value As String)
            m_strScope = value
        End Set
    End Property

    Public Property ConsumerKey() As String
        Get
            Return m_strConsumerKey
        End Get
        Set(ByVal value As String)
            m_strConsumerKey = value
        End Set
    End Property

    Public Property ConsumerSecret() As String
        Get
            Return m_strConsumerSecret
        End Get
        Set(ByVal value As String)
            m_strConsumerSecret = value
        End Set
    End Property

    ''' <summary>
    ''' Callers can set the code directly instead of running PickupAccessCode;
    ''' ObtainCloudAccessToken reads whatever is held here.
    ''' </summary>
    Public Property AccessCode() As String
        Get
            Return m_strAccessCode
        End Get
        Set(ByVal value As String)
            m_strAccessCode = value
        End Set
    End Property

    ''' <summary>
    ''' A non-empty value switches every later request to Bearer auth; an empty value makes them
    ''' send the consumer key and secret as Basic auth.
    ''' </summary>
    Public Property AccessToken() As String
        Get
            Return m_strAccessToken
        End Get
        Set(ByVal value As String)
            m_strAccessToken = value
        End Set
    End Property

    Public Property RefreshToken() As String
        Get
            Return m_strRefreshToken
        End Get
        Set(ByVal value As String)
            m_strRefreshToken = value
        End Set
    End Property

    Public Property IDToken() As String
        Get
            Return m_strIDToken
        End Get
        Set(ByVal value As String)
            m_strIDToken = value
        End Set
    End Property

    ''' <summary>
    ''' Milliseconds, copied onto each request as it is created.
    ''' </summary>
    Public Property TimeoutLength() As Integer
        Get
            Return m_intTimeoutLength
        End Get
        Set(ByVal value As Integer)
            m_intTimeoutLength = value
        End Set
    End Property

    Public ReadOnly Property LastURL() As String
        Get
            Return m_strLastURL
        End Get
    End Property

    Public ReadOnly Property LastStatusText() As String
        Get
            Return m_strLastStatusText
        End Get
    End Property

    Public ReadOnly Property LastResponseHeaders() As String
        Get
            Return m_strLastResponseHeaders
        End Get
    End Property

    Public ReadOnly Property LastResponseResult() As String
        Get
            Return m_strLastResponseResult
        End Get
    End Property

    Public ReadOnly Property ErrorString() As String
        Get
            Return m_strErrorString
        End Get
    End Property

    ''' <summary>
    ''' 1000 for the concurrent limit, 0 for the daily limit or an unrecognised 429, and otherwise
    ''' the Retry-After header converted to milliseconds.
    ''' </summary>
    Public ReadOnly Property RetryAfterMillisecondsLength() As Integer
        Get
            Return m_intRetryAfterMillisecondsLength
        End Get
    End Property

#End Region

#Region "Public Routines"

    ''' <summary>
    ''' Returns a fixed address and reads none of the configured URL fields.
    ''' </summary>
    Public Function GetWebLoginURL() As String

        Return "https://portal.example/xero/Setup.aspx"

    End Function

    ''' <summary>
    ''' Concatenates the configured values as they are; only the state is escaped. For example,
    ''' ConsumerKey K, RedirectURL R and Scope S give AccessCodeURL followed by
    ''' "?response_type=code&amp;client_id=K&amp;redirect_uri=R&amp;scope=S". A state parameter may
    ''' then be appended.
    ''' </summary>
    Public Function GetAccessCodeUrl(Optional strState As String = "") As String

        Dim strURL As String

        strURL = m_strAccessCodeURL + "?response_type=code" +
                 "&client_id=" + m_strConsumerKey +
                 "&redirect_uri=" + m_strRedirectURL +
                 "&scope=" + m_strScope

        ' An explicit state wins. Otherwise the deposit id from InitialiseAccessCode is used in
        ' lowercase hyphenated form, and when that is Guid.Empty no state parameter is added.
        If strState IsNot Nothing AndAlso strState.Length > 0 Then
            strURL += "&state=" + Uri.EscapeUriString(strState)
        ElseIf m_intDepositID <> Guid.Empty Then
            strURL += "&state=" + m_intDepositID.ToString()
        End If

        Return strURL

    End Function

#Region "Web Login Properties"

    Public Property DepositID As Guid
        Get
            Return m_intDepositID
        End Get
        Set(value As Guid)
            m_intDepositID = value
        End Set
    End Property

    Public Property PickupID As Guid
        Get
            Return m_intPickupID
        End Get
        Set(value As Guid)
            m_intPickupID = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Both ids are cleared before the request, so a failed call never leaves ids from an earlier
    ''' login behind. On success ParseResponseParameters_DepositPickupIDs sets both from the JSON
    ''' reply.
    ''' </summary>
    Public Function InitialiseAccessCode() As XeroProcessorResultEnum

        Dim objWebRequest As HttpWebRequest
        Dim strURL As String

        Dim strGenerateResult As String = ""
        Dim intGenerateResult As XeroProcessorResultEnum

        Try

            m_intDepositID = Guid.Empty
            m_intPickupID = Guid.Empty

            strURL = m_strInitialiseAccessCodeURL

            ' Seven-argument overload: "text/json" becomes the Accept header, and no tenant,
            ' If-Modified-Since header or body is sent. Auth is Bearer if a token is still held,
            ' otherwise Basic.
            objWebRequest = CreateWebRequest("GET", strURL, "text/json", Nothing, Date.MinValue, Nothing, Nothing)
            ' GetResponse sets intGenerateResult through its ByRef argument.
            GetResponse(objWebRequest, ParseResultEnum.ExpectDepositPickupIDs, strGenerateResult, intGenerateResult)

        Catch ex As Exception

            ' Any exception, such as WebRequest.Create rejecting a malformed URL, maps to
            ' Fail_20_InitialiseAccessCode and clears both ids again.
            intGenerateResult = XeroProcessorResultEnum.Fail_20_InitialiseAccessCode
            m_intDepositID = Guid.Empty
            m_intPickupID = Guid.Empty

        End Try

        Return intGenerateResult

    End Function

    ''' <summary>
    ''' Needs the pickup id from InitialiseAccessCode and sends it in lowercase hyphenated form as
    ''' the query value. A successful reply stores the code in m_strAccessCode for
    ''' ObtainCloudAccessToken.
    ''' </summary>
    Public Function PickupAccessCode() As XeroProcessorResultEnum

        Dim objWebRequest As HttpWebRequest
        Dim strURL As String

        Dim strGenerateResult As String = ""
        Dim intGenerateResult As XeroProcessorResultEnum

        Try

            ' Cleared first so that a failed pickup can never leave an older code in place.
            m_strAccessCode = ""

            strURL = m_strPickupAccessCodeURL
            strURL += "?" + PARAM_CODE_PICKUP_ID + "=" + m_intPickupID.ToString().ToLower()

            objWebRequest = CreateWebRequest("GET", strURL, "text/json", Nothing, Date.MinValue, Nothing, Nothing)
            GetResponse(objWebRequest, ParseResultEnum.ExpectAccessCode, strGenerateResult, intGenerateResult)

        Catch ex As Exception

            intGenerateResult = XeroProcessorResultEnum.Fail_20_PickupAccessCode
            m_strAccessCode = ""

        End Try

        Return intGenerateResult

    End Function

#Region "Access Tokens"

    ''' <summary>
    ''' Sends the authorization-code grant to the token endpoint. On success the parsed access,
    ''' refresh and ID tokens replace the fields; otherwise they remain empty.
    ''' </summary>
    Public Function ObtainCloudAccessToken() As XeroProcessorResultEnum

        Dim strContent As String
        Dim objWebRequest As HttpWebRequest

        Dim strGenerateResult As String = ""
        Dim intGenerateResult As XeroProcessorResultEnum

        Try

            ' Clearing the access token before CreateWebRequest matters: with it empty, the token
            ' request carries Basic client credentials rather than a leftover Bearer header.
            m_strAccessToken = ""
            m_strRefreshToken = ""
            m_strIDToken = ""

            m_strLastURL = ""
            m_strLastStatusText = ""
            m_strLastResponseHeaders = ""
            m_strLastResponseResult = ""

            ' Only the redirect URI is percent-encoded; the access code is inserted as received.
            strContent = "grant_type=authorization_code" + _
                         "&code=" + m_strAccessCode + _
                         "&redirect_uri=" + StringsWrapper.PercentEncode(m_strRedirectURL)

            strContent = If(strContent, "")

            objWebRequest = CreateWebRequest(m_strAccessTokenMethod, m_strAccessTokenUrl, strContent, m_strAccessTokenContentType)
            GetResponse(objWebRequest, ParseResultEnum.ExpectAccessRefreshToken, strGenerateResult, intGenerateResult)

        Catch ex As Exception

            ' The exception text goes into LastResponseResult so that a caller can see why the
            ' exchange failed.
            m_strLastResponseResult = ex.ToString()
            intGenerateResult = XeroProcessorResultEnum.Fail

        End Try

        Return intGenerateResult

    End Function

    ''' <summary>
    ''' Only the access token is cleared, which makes CreateWebRequest use Basic client credentials
    ''' while the refresh token is still available for the body. If the reply matches a named
    ''' failure such as invalid_grant, the token parser is skipped and the stored refresh token
    ''' survives. If the reply ends as plain Fail, the parser runs and clears all three tokens.
    ''' </summary>
    Public Function RefreshCloudAccessToken() As XeroProcessorResultEnum

        Dim strContent As String = ""
        Dim objWebRequest As HttpWebRequest

        Dim strGenerateResult As String = ""
        Dim intGenerateResult As XeroProcessorResultEnum

        Try

            m_strAccessToken = ""
            m_strLastURL = ""
            m_strLastStatusText = ""
            m_strLastResponseHeaders = ""
            m_strLastResponseResult = ""

            strContent = "grant_type=refresh_token" + _
                         "&refresh_token=" + m_strRefreshToken

            strContent = If(strContent, "")

            objWebRequest = CreateWebRequest(m_strRefreshTokenMethod, m_strRefreshTokenUrl, strContent, m_strRefreshTokenContentType)
            GetResponse(objWebRequest, ParseResultEnum.ExpectAccessRefreshToken, strGenerateResult, intGenerateResult)

        Catch ex As Exception

            m_strLastResponseResult = ex.ToString()
            intGenerateResult = XeroProcessorResultEnum.Fail

        End Try

        Return intGenerateResult

    End Function

    ''' <summary>
    ''' Lists the connections with the current token and finds the entry whose tenantId equals
    ''' strTenantID. It then deletes that connection by its own id. When no entry matches, no DELETE
    ''' is sent and the result of the listing stands.
    ''' </summary>
    Public Function RevokeXeroAccess(strTenantID As String) As XeroProcessorResultEnum

        Dim objWebRequest As HttpWebRequest

        Dim objTokens As JToken = Nothing
        Dim objValues As IEnumerable(Of JToken) = Nothing
        Dim objItem As JToken = Nothing
        Dim objValue As JValue = Nothing

        Dim strTenantConnectionID As String = ""
        Dim strResult As String = ""
        Dim intGenerateResult As XeroProcessorResultEnum

        m_strLastURL = ""
        m_strLastStatusText = ""
        m_strLastResponseHeaders = ""
        m_strLastResponseResult = ""

        Try

            intGenerateResult = XeroProcessorResultEnum.Success

            objWebRequest = CreateWebRequest("GET", m_strTenantResourceURL)
            GetResponse(objWebRequest, ParseResultEnum.ExpectJson, strResult, intGenerateResult)

            If intGenerateResult = XeroProcessorResultEnum.Success Then

                objTokens = JToken.Parse(strResult)
                If objTokens IsNot Nothing Then
                    objValues = objTokens.SelectTokens("$..tenantId")
                End If

                If objValues IsNot Nothing Then

                    For Each objItem In objValues

                        If TypeOf objItem Is JValue Then
                            objValue = DirectCast(objItem, JValue)

                            ' The tenant id is compared exactly and case-sensitively. A Guid value
                            ' is compared through Guid.ToString(), so the caller's id must be in
                            ' lowercase hyphenated form to match it.
                            If (TypeOf objValue.Value Is String AndAlso DirectCast(objValue.Value, String) = strTenantID) OrElse
                                    (TypeOf objValue.Value Is Guid AndAlso DirectCast(objValue.Value, Guid).ToString() = strTenantID) Then
                                ' objItem.Parent is the tenantId property and its Parent is the
                                ' connection object, whose id member is read. A connection without
                                ' an id throws, and the catch turns that into Fail.
                                strTenantConnectionID = DirectCast(DirectCast(objItem.Parent.Parent.SelectToken("id"), JValue).Value, String)
                            End If
                        End If

                        ' Stops at the first matching connection.
                        If strTenantConnectionID.Length > 0 Then
                            Exit For
                        End If

                    Next

                End If

            End If

            If strTenantConnectionID IsNot Nothing AndAlso strTenantConnectionID.Length > 0 Then
                ' The DELETE result replaces the listing result; a 204 reply is classified as
                ' Success by ParseStatusText.
                objWebRequest = CreateWebRequest("DELETE", m_strTenantResourceURL + "/" + strTenantConnectionID)
                GetResponse(objWebRequest, ParseResultEnum.ExpectJson, strResult, intGenerateResult)
            End If

        Catch ex As Exception

            intGenerateResult = XeroProcessorResultEnum.Fail

        End Try

        Return intGenerateResult

    End Function

    ''' <summary>
    ''' Posts the refresh token to the revocation endpoint. The access token is moved aside first so
    ''' the request authenticates with Basic client credentials. It is put back if revocation does
    ''' not succeed, so the caller can keep using it; the refresh token field is left as it was
    ''' either way.
    ''' </summary>
    Public Function RevokeXeroTokens() As XeroProcessorResultEnum

        Dim objWebRequest As HttpWebRequest

        Dim strContent As String
        Dim strAcceptContentType As String
        Dim strGenerateResult As String = ""
        Dim intGenerateResult As XeroProcessorResultEnum

        Dim strAccessToken As String = ""

        m_strLastURL = ""
        m_strLastStatusText = ""
        m_strLastResponseHeaders = ""
        m_strLastResponseResult = ""

        Try

            intGenerateResult = XeroProcessorResultEnum.Success
            strAccessToken = m_strAccessToken
            m_strAccessToken = ""

            strAcceptContentType = "application/x-www-form-urlencoded"

            strContent = "token=" + m_strRefreshToken
            objWebRequest = CreateWebRequest("POST", "https://identity.xero.com/connect/revocation", strContent, strAcceptContentType)

            ' With ExpectNone only HTTP 200 yields Success. A 204 is first classified as Success,
            ' then re-checked by the ExpectNone case in ParseResult, where any status other than
            ' 200 becomes Fail.
            GetResponse(objWebRequest, ParseResultEnum.ExpectNone, strGenerateResult, intGenerateResult)

        Catch ex As Exception

            intGenerateResult = XeroProcessorResultEnum.Fail

        End Try

        If intGenerateResult <> XeroProcessorResultEnum.Success Then
            m_strAccessToken = strAccessToken
        End If

        Return intGenerateResult

    End Function

#End Region

#Region "Retrieve Data Files"

    ''' <summary>
    ''' Two stages sharing the current access token: collect every connected tenant id, then fetch
    ''' each tenant's organisation. The ByRef output is replaced by a new collection up front and
    ''' again on any exception, so a failure never returns partial data from an earlier call.
    ''' </summary>
    Public Function RetrieveDataFiles(ByRef objXeroDataFileInformations As XeroDataFileInformations) As XeroProcessorResultEnum

        Dim intGenerateResult As XeroProcessorResultEnum

        objXeroDataFileInformations = New XeroDataFileInformations()

        Dim strTenantIDs() As String = New String() {}

        m_strLastURL = ""
        m_strLastStatusText = ""
        m_strLastResponseHeaders = ""
        m_strLastResponseResult = ""

        Try

            intGenerateResult = XeroProcessorResultEnum.Success

            If intGenerateResult = XeroProcessorResultEnum.Success Then
                intGenerateResult = ObtainTenantIDs(strTenantIDs)
            End If

            If intGenerateResult = XeroProcessorResultEnum.Success Then
                intGenerateResult = ObtainXeroDataFileInformations(strTenantIDs, objXeroDataFileInformations)
            End If

        Catch ex As Exception

            intGenerateResult = XeroProcessorResultEnum.Fail
            objXeroDataFileInformations = New XeroDataFileInformations()

        End Try

        Return intGenerateResult

    End Function

    ''' <summary>
    ''' Queries the connections resource with the configured method and collects every tenantId
    ''' found anywhere in the JSON, in document order, via the recursive-descent path. On a
    ''' non-success reply the ByRef array stays empty. A JSON parse error is not caught here and
    ''' reaches RetrieveDataFiles' catch.
    ''' </summary>
    Private Function ObtainTenantIDs(ByRef strTenantIDs() As String) As XeroProcessorResultEnum

        Dim objWebRequest As HttpWebRequest

        Dim objTokens As JToken = Nothing
        Dim objValues As IEnumerable(Of JToken) = Nothing
        Dim objItem As JToken = Nothing

        Dim strGenerateResult As String = ""
        Dim intGenerateResult As XeroProcessorResultEnum = XeroProcessorResultEnum.Success
        Dim listTenantIDs As New List(Of String)

        ReDim strTenantIDs(-1)

        objWebRequest = CreateWebRequest(m_strTenantResourceMethod, m_strTenantResourceURL)
        GetResponse(objWebRequest, ParseResultEnum.ExpectJson, strGenerateResult, intGenerateResult)

        If intGenerateResult = XeroProcessorResultEnum.Success Then

            objTokens = JToken.Parse(strGenerateResult)
            If objTokens IsNot Nothing Then
                objValues = objTokens.SelectTokens("$..tenantId")
            End If

            If objValues IsNot Nothing Then
                For Each objItem In objValues
                    ' Value(Of String) converts each token; a null tenantId adds Nothing to the
                    ' list.
                    listTenantIDs.Add(objItem.Value(Of String)())
                Next
            End If

            strTenantIDs = listTenantIDs.ToArray()

        End If

        Return intGenerateResult

    End Function

    ''' <summary>
    ''' All-or-nothing: the first tenant whose request fails discards everything collected so far
    ''' and stops the loop. A tenant whose reply holds no usable organisation simply adds nothing.
    ''' With an empty tenant array the loop never assigns the result, and the enum's default value
    ''' is returned.
    ''' </summary>
    Private Function ObtainXeroDataFileInformations(ByVal strTenantIDs() As String,
                                                    ByRef objXeroDataFileInformations As XeroDataFileInformations) As XeroProcessorResultEnum

        Dim strTenantID As String
        Dim intGenerateResult As XeroProcessorResultEnum

        Dim objXeroDataFileInformation As XeroDataFileInformation = Nothing

        objXeroDataFileInformations = New XeroDataFileInformations()

        For Each strTenantID In strTenantIDs
            objXeroDataFileInformation = Nothing
            intGenerateResult = ObtainXeroDataFileInformation(strTenantID, objXeroDataFileInformation)

            If objXeroDataFileInformation IsNot Nothing Then
                objXeroDataFileInformations.Add(objXeroDataFileInformation)
            End If

            If intGenerateResult <> XeroProcessorResultEnum.Success Then
                objXeroDataFileInformations = New XeroDataFileInformations()
                Exit For
            End If

        Next

        Return intGenerateResult

    End Function

    ''' <summary>
    ''' GETs the organisation resource with Accept text/xml and the tenant id header. The ByRef
    ''' output is set only when an Organisation element yields a named record. If the XML cannot be
    ''' loaded or has no such element, the output keeps the caller's value while the result is still
    ''' Success.
    ''' </summary>
    Public Function ObtainXeroDataFileInformation(ByVal strTenantID As String,
                                                  ByRef objXeroDataFileInformation As XeroDataFileInformation) As XeroProcessorResultEnum

        Dim strResult As String = ""
        Dim intGenerateResult As XeroProcessorResultEnum

        Dim objXmlDocument As XmlDocument
        Dim objXmlNodes As XmlNodeList
        Dim objXmlNode As XmlNode

        intGenerateResult = Me.SendRequest(m_strOrganisationResourceMethod, m_strOrganisationResourceURL,
                                           XeroAccceptContentTypeEnum.AcceptXml, strTenantID, Date.MinValue, strResult)

        If intGenerateResult = XeroProcessorResultEnum.Success Then

            objXmlDocument = CreateXmlDocument(strResult)

            ' descendant:: is evaluated from the document element and excludes that element
            ' itself, so only nested Organisation elements are found.
            objXmlNodes = GetXmlNodes(objXmlDocument, {"descendant::Organisation"})
            If objXmlNodes IsNot Nothing Then

                ' Each matching element overwrites the output, so with several Organisation
                ' elements the last one wins, including a Nothing from an unnamed record.
                For Each objXmlNode In objXmlNodes
                    objXeroDataFileInformation = CreateXeroDataFileInformationFromXmlNode(strTenantID, objXmlNode)
                Next

            End If

        End If

        Return intGenerateResult

    End Function

    ''' <summary>
    ''' Copies name, organisation id and financial-year-end month from the element's children,
    ''' matching tag names case-insensitively and ignoring all others. It then derives the current
    ''' financial year from today's date. Any exception yields Nothing rather than a half-built
    ''' record.
    ''' </summary>
    Private Function CreateXeroDataFileInformationFromXmlNode(ByVal strTenantID As String,
                                                              ByVal objXmlNode As XmlNode) As XeroDataFileInformation
        Dim objXeroDataFileInformation As XeroDataFileInformation

        Try

            Dim strTag As String
            Dim strValue As String
            Dim intCurrentMonth As Short = Date.Now().Month
            Dim intCurrentYear As Short = Date.Now().Year

            objXeroDataFileInformation = New XeroDataFileInformation()
            objXeroDataFileInformation.TenantID = strTenantID

            For Each objXmlChildNode As XmlNode In objXmlNode.ChildNodes

                strTag = ValidationWrapper.SafeString(objXmlChildNode.LocalName, "").ToLower()

                strValue = ValidationWrapper.SafeString(objXmlChildNode.InnerText, "")

                If strTag = "name" Then
                    objXeroDataFileInformation.Name = strValue
                ElseIf strTag = "organisationid" Then
                    objXeroDataFileInformation.OrganisationID = strValue
                ElseIf strTag = "financialyearendmonth" Then
                    ' 6 is passed as the fallback used when the month text does not convert.
                    objXeroDataFileInformation.LastMonthInFinancialYear = ValidationWrapper.SafeByte(strValue, 6)
                End If

            Next

            ' The financial year is labelled by the calendar year in which it ends. With an end
            ' month of 6 in calendar year Y, month 7 gives Y+1, while month 6 gives Y because 6 is
            ' not greater than 6.
            If intCurrentMonth > objXeroDataFileInformation.LastMonthInFinancialYear Then
                objXeroDataFileInformation.CurrentFinancialYear = intCurrentYear + 1
            Else
                objXeroDataFileInformation.CurrentFinancialYear = intCurrentYear
            End If

            ' Records without a name are discarded, so callers only receive named organisations.
            If objXeroDataFileInformation.Name.Length = 0 Then
                objXeroDataFileInformation = Nothing
            End If

        Catch ex As Exception
            objXeroDataFileInformation = Nothing
        End Try

        Return objXeroDataFileInformation

    End Function

#End Region

#Region "Generic Get Request"

    ''' <summary>
    ''' Generic request helper used for API resources. Xml and Json map to their Accept types and
    ''' parse modes, and every other enum value is treated as PDF. Date.MinValue suppresses the
    ''' If-Modified-Since header. No body is ever sent, so it only suits requests without content.
    ''' </summary>
    Public Function SendRequest(ByVal strHTTPMethod As String, ByVal strURL As String,
                                ByVal intAcceptContentType As XeroAccceptContentTypeEnum,
                                ByVal strTenantID As String, ByVal varModifiedSince As Date,
                                ByRef strResult As String) As XeroProcessorResultEnum

        Dim objWebRequest As HttpWebRequest
        Dim strAcceptContentType As String
        Dim intParseResultAs As ParseResultEnum
        Dim intResult As XeroProcessorResultEnum

        ' A PDF comes back in strResult one character per byte (ISO-8859-1), so
        ' Encoding.GetEncoding(28591).GetBytes(strResult) gives the file.
        Select Case intAcceptContentType
            Case XeroAccceptContentTypeEnum.AcceptXml
                strAcceptContentType = "text/xml"
                intParseResultAs = ParseResultEnum.ExpectXml
            Case XeroAccceptContentTypeEnum.AcceptJson
                strAcceptContentType = "application/json"
                intParseResultAs = ParseResultEnum.ExpectJson
            Case Else
                strAcceptContentType = "application/pdf"
                intParseResultAs = ParseResultEnum.ExpectPDF
        End Select

        m_strLastURL = ""
        m_strLastStatusText = ""
        m_strLastResponseHeaders = ""
        m_strLastResponseResult = ""

        ' Empty content and content type here mean CreateWebRequest writes no body even if
        ' strHTTPMethod is POST or PUT.
        objWebRequest = CreateWebRequest(strHTTPMethod, strURL, strAcceptContentType, strTenantID, varModifiedSince, "", "")
        GetResponse(objWebRequest, intParseResultAs, strResult, intResult)

        Return intResult

    End Function

#End Region

#Region "Web Request Handling"

    ''' <summary>
    ''' Bare request with no Accept, tenant, date or body; used for the connections calls.
    ''' </summary>
    Private Function CreateWebRequest(ByVal strMethod As String, ByVal strURL As String) As HttpWebRequest
        Return CreateWebRequest(strMethod, strURL, "", "", Date.MinValue, "", "")
    End Function

    ''' <summary>
    ''' Body-carrying overload used for the token endpoints; it sends no Accept header and no tenant
    ''' id.
    ''' </summary>
    Private Function CreateWebRequest(ByVal strMethod As String, ByVal strURL As String,
                                      ByVal strContent As String, ByVal strContentType As String) As HttpWebRequest
        Return CreateWebRequest(strMethod, strURL, "", "", Date.MinValue, strContent, strContentType)
    End Function

    ''' <summary>
    ''' Every request passes through here, and the ServicePointManager settings below are
    ''' process-wide, so each call also changes them for every other HttpWebRequest in the process.
    ''' The body, when present, is written immediately, so the returned request must next go to
    ''' GetResponse.
    ''' </summary>
    Private Function CreateWebRequest(ByVal strMethod As String, ByVal strURL As String,
                                      ByVal strAcceptContentType As String, ByVal strTenantID As String,
                                      ByVal varModifiedSince As Date,
                                      ByVal strContent As String, ByVal strContentType As String) As HttpWebRequest

        Dim objWebStream As Stream
        Dim objWebWriter As StreamWriter = Nothing
        Dim objWebRequest As HttpWebRequest

        System.Net.ServicePointManager.Expect100Continue = True
        System.Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
        System.Net.ServicePointManager.DefaultConnectionLimit = 9999

        objWebRequest = DirectCast(WebRequest.Create(strURL), HttpWebRequest)

        ' Bearer when a token is held; otherwise Basic with base64 of "key:secret", which the
        ' token and revocation endpoints accept as client authentication.
        If m_strAccessToken IsNot Nothing AndAlso m_strAccessToken.Length > 0 Then
            objWebRequest.Headers.Add("Authorization", "Bearer " + m_strAccessToken)
        Else
            objWebRequest.Headers.Add("Authorization", "Basic " + StringsWrapper.Base64Encode(m_strConsumerKey + ":" + m_strConsumerSecret))
        End If

        If strAcceptContentType IsNot Nothing AndAlso strAcceptContentType.Length > 0 Then
            objWebRequest.Accept = strAcceptContentType
        End If

        If Not Date.Equals(varModifiedSince, Date.MinValue) Then
            ' If-Modified-Since is a restricted header that WebHeaderCollection.Add rejects, so
            ' the non-public AddWithoutValidate is invoked by reflection. The date is formatted as
            ' local time with a literal T and no zone suffix.
            objWebRequest.Headers.GetType().GetMethod("AddWithoutValidate", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(objWebRequest.Headers, New Object() {"If-Modified-Since", varModifiedSince.ToString("yyyy-MM-ddTHH:mm:ss")})
        End If

        'when passing a non existing or not accessible tenant id, json will be returned. As an XML file and a PDF file are not supported in such a case,
        'a 403 will be returned, but this is now captured.
        If strTenantID IsNot Nothing AndAlso strTenantID.Length > 0 Then
            objWebRequest.Headers.Add("Xero-tenant-id", strTenantID)
        End If

        objWebRequest.Method = strMethod
        ' Also bounds GetRequestStream below as well as GetResponse.
        objWebRequest.Timeout = m_intTimeoutLength

        ' A body is written only when both the content and its type are non-empty.
        If strContent IsNot Nothing AndAlso
        strContentType IsNot Nothing AndAlso
        strContent.Length > 0 AndAlso
        strContentType.Length > 0 Then

            objWebRequest.ContentType = strContentType
            ' The declared length counts characters while StreamWriter writes UTF-8, so the two
            ' agree only when the content is ASCII.
            objWebRequest.ContentLength = strContent.Length

            Try
                ' Any failure while opening or writing the stream is swallowed here, and the
                ' request is still returned.
                objWebStream = objWebRequest.GetRequestStream()
                objWebWriter = New StreamWriter(objWebStream)
                objWebWriter.Write(strContent)
                objWebWriter.Flush()

            Catch ex As Exception

            End Try

            ' Closing the writer also closes the request stream, which completes the body before
            ' GetResponse reads the reply.
            Try
                If objWebWriter IsNot Nothing Then
                    objWebWriter.Close()
                    objWebWriter = Nothing
                    objWebStream = Nothing
                End If

            Catch ex As Exception

            End Try
        End If

        Return objWebRequest

    End Function

    ''' <summary>
    ''' Turns a request into a body string and a classified result. Error statuses arrive as
    ''' WebException, whose Response still carries the status, headers and body, so error replies
    ''' are read and parsed like successful ones. Exceptions other than WebException from the
    ''' initial GetResponse call propagate to the caller.
    ''' </summary>
    Private Sub GetResponse(ByVal objWebRequest As HttpWebRequest, ByVal intExpectResult As ParseResultEnum,
                            ByRef strResult As String, ByRef intResult As XeroProcessorResultEnum)

        Dim objWebResponse As HttpWebResponse = Nothing
        Dim objWebReader As StreamReader = Nothing
        Dim intStatus As Integer
        Dim strStatusText As String = ""
        Dim strResponseHeaders As String = ""

        ' Defaults seen by the caller if a later step throws before ParseResult runs.
        intResult = XeroProcessorResultEnum.Fail
        strResult = ""

        Try
            objWebResponse = DirectCast(objWebRequest.GetResponse(), HttpWebResponse)

        Catch objWebException As WebException
            ' Nothing when no response arrived at all, such as a name resolution or connection
            ' failure.
            objWebResponse = DirectCast(objWebException.Response, HttpWebResponse)

            Select Case objWebException.Status
                Case WebExceptionStatus.Timeout
                    intStatus = STATUS_TIMEOUT
                    strStatusText = objWebException.Message
                Case Else
                    ' Without a response, the numeric WebExceptionStatus stands in for the HTTP
                    ' status and the exception message for the status text.
                    intStatus = objWebException.Status
                    strStatusText = objWebException.Message
            End Select
        End Try

        Try
            ' When a response exists, its real HTTP status and description replace whatever the
            ' catch above chose, including the 504 substitution.
            If objWebResponse IsNot Nothing Then
                intStatus = objWebResponse.StatusCode
                strStatusText = objWebResponse.StatusDescription
            End If

        Catch objWebException As WebException
            objWebResponse = DirectCast(objWebException.Response, HttpWebResponse)
            intStatus = objWebResponse.StatusCode
            strStatusText = objWebResponse.StatusDescription
        End Try

        Try
            If objWebResponse IsNot Nothing Then
                strResponseHeaders = objWebResponse.Headers.ToString()
            Else
                strResponseHeaders = ""
            End If

        Catch objWebException As WebException
            objWebResponse = DirectCast(objWebException.Response, HttpWebResponse)
            strResponseHeaders = objWebResponse.Headers.ToString()
        End Try

        Try
            If objWebResponse IsNot Nothing Then
                If intExpectResult = ParseResultEnum.ExpectPDF Then
                    objWebReader = New StreamReader(objWebResponse.GetResponseStream(), System.Text.Encoding.GetEncoding(28591))
                Else
                    ' Other replies are decoded from their byte-order mark, falling back to UTF-8.
                    objWebReader = New StreamReader(objWebResponse.GetResponseStream(), True)
                End If
                ' Any read failure leaves an empty body rather than throwing.
                strResult = objWebReader.ReadToEnd()

            Else
                strResult = ""
            End If

        Catch ex As Exception
            strResult = ""
        End Try

        Try
            If objWebReader IsNot Nothing Then
                objWebReader.Close()
                objWebReader = Nothing
            End If

        Catch ex As Exception
            ' No action.
        End Try

        Try
            ' Formatted as status and text, for example "401: Unauthorized".
            m_strLastStatusText = CStr(intStatus) + ": " + strStatusText
        Catch ex As Exception
            m_strLastStatusText = ""
        End Try

        ' RequestUri is the address the request was created with.
        m_strLastURL = objWebRequest.RequestUri.AbsoluteUri
        m_strLastResponseHeaders = strResponseHeaders
        m_strLastResponseResult = strResult

        ' Parse result.
        intResult = ParseResult(intStatus, strStatusText, strResult, strResponseHeaders, intExpectResult)

    End Sub

    ''' <summary>
    ''' Runs the classifiers in a fixed order, each only while the result is still plain Fail, so
    ''' the first specific outcome wins. For example, a 401 whose body contains the token-expired
    ''' detail passes ParseStatusText as Fail and stops at ParseResponseValue with
    ''' Fail_TokenExpired. A 200 JSON array for ExpectJson reaches ParseResponseXmlOrJson and
    ''' becomes Success.
    ''' </summary>
    Private Function ParseResult(ByVal intStatus As Integer, ByVal strStatusText As String,
                                 ByVal strResponseText As String, ByVal strResponseHeaders As String,
                                 ByVal intExpectResult As ParseResultEnum) As XeroProcessorResultEnum

        m_strErrorString = ""
        Dim intResult As XeroProcessorResultEnum = XeroProcessorResultEnum.Fail

        If intResult = XeroProcessorResultEnum.Fail Then
            intResult = ParseStatusText(intStatus, strStatusText, strResponseHeaders)
        End If

        If intResult = XeroProcessorResultEnum.Fail Then
            intResult = ParseResponseValue(strResponseText, strResponseHeaders)
        End If

        If intResult = XeroProcessorResultEnum.Fail Then
            intResult = ParseResponseXmlOrJson(strResponseText, strResponseHeaders, intExpectResult)
        End If

        If intResult = XeroProcessorResultEnum.Fail Then
            intResult = ParseResponseParameters_Error(strResponseText)
        End If

        ' The specific parsers below run only when the chain ended in plain Fail or Success,
        ' and they replace that result. Named failures such as Fail_TokenExpired or a rate
        ' limit pass through untouched. ExpectXml and ExpectJson have no case here, so their
        ' result stands as the chain left it. A PDF body is binary, so its 200 status alone
        ' tells success.
        If intResult = XeroProcessorResultEnum.Fail OrElse intResult = XeroProcessorResultEnum.Success Then

            Select Case intExpectResult

                Case ParseResultEnum.ExpectAccessRefreshToken
                    intResult = ParseResponseParameters_AccessRefreshTokens(strResponseText)

                Case ParseResultEnum.ExpectDepositPickupIDs
                    intResult = ParseResponseParameters_DepositPickupIDs(strResponseText)

                Case ParseResultEnum.ExpectAccessCode
                    intResult = ParseResponseParameters_AccessCode(strResponseText)

                Case ParseResultEnum.ExpectPDF
                    If intStatus = 200 Then
                        intResult = XeroProcessorResultEnum.Success
                    Else
                        intResult = XeroProcessorResultEnum.Fail
                    End If

                Case ParseResultEnum.ExpectNone
                    If intStatus = 200 Then
                        intResult = XeroProcessorResultEnum.Success
                    Else
                        intResult = XeroProcessorResultEnum.Fail
                    End If

            End Select

        End If

        ' Only plain Fail fills the error string; named failures leave it empty after the reset at
        ' the top.
        If intResult = XeroProcessorResultEnum.Fail Then
            m_strErrorString = CStr(intStatus) + ": " + strStatusText + Environment.NewLine + strResponseText
        End If

        Return intResult

    End Function

    ''' <summary>
    ''' Status-level classification. A status description equal to "precondition failed" gives
    ''' Fail_TLS whatever the code. 204 is Success, 429 is split by the rate-limit problem header,
    ''' and 504 and the abnormal-termination value map to their failures. Every other status,
    ''' including 200, returns plain Fail so that the body-based stages decide.
    ''' </summary>
    Private Function ParseStatusText(ByVal intStatus As Integer, ByVal strStatusText As String, ByVal strResponseHeaders As String) As XeroProcessorResultEnum

        Dim intResult As XeroProcessorResultEnum

        strStatusText = StringsWrapper.PercentDecode(strStatusText).ToLower()

        If String.Compare(strStatusText, OAUTH_RESULT_PROBLEM_TLS_1_2_PRECONDITION) = 0 Then
            intResult = XeroProcessorResultEnum.Fail_TLS

        Else

            Select Case intStatus

                Case STATUS_ABNORMAL_TERMINATION
                    intResult = XeroProcessorResultEnum.Fail_ConnectionAbnormallyTerminated

                Case STATUS_NO_CONTENT
                    intResult = XeroProcessorResultEnum.Success

                Case STATUS_RATE_LIMIT_EXCEEDED
                    ' WebHeaderCollection.ToString renders lines as "Name: value", so lowercasing
                    ' lets the name-plus-value checks below ignore case.
                    strResponseHeaders = strResponseHeaders.ToLower()

                    If strResponseHeaders.Contains("x-rate-limit-problem: minute") Then
                        intResult = XeroProcessorResultEnum.Fail_RateLimitExceeded_60PerMinute
                        m_intRetryAfterMillisecondsLength = GetRetryAfterMillisecondsLength(strResponseHeaders)

                    ElseIf strResponseHeaders.Contains("x-rate-limit-problem: concurrent") Then
                        intResult = XeroProcessorResultEnum.Fail_RateLimitExceeded_5Concurrent
                        ' A concurrency limit gets a fixed one-second wait rather than a header
                        ' value.
                        m_intRetryAfterMillisecondsLength = 1000

                    ElseIf strResponseHeaders.Contains("x-rate-limit-problem: day") Then
                        intResult = XeroProcessorResultEnum.Fail_RateLimitExceeded_5000PerDay
                        m_intRetryAfterMillisecondsLength = 0

                    ElseIf strResponseHeaders.Contains("x-rate-limit-problem: app") Then
                        intResult = XeroProcessorResultEnum.Fail_RateLimitExceeded_10KAppPerMinute
                        m_intRetryAfterMillisecondsLength = GetRetryAfterMillisecondsLength(strResponseHeaders)

                    Else
                        intResult = XeroProcessorResultEnum.Fail_RateLimitExceeded_5000PerDay
                        m_intRetryAfterMillisecondsLength = 0
                    End If

                Case STATUS_TIMEOUT
                    intResult = XeroProcessorResultEnum.Fail_Timeout

                Case Else
                    intResult = XeroProcessorResultEnum.Fail
            End Select

        End If

        Return intResult

    End Function

    ''' <summary>
    ''' Scans bodies under 1 MiB (1,048,576 characters) for the known error fragments after
    ''' percent-decoding and lowercasing. The first case in listed order wins, so a body holding
    ''' both invalid_client and invalid_grant gives Fail_ConsumerKeyUnknown. For larger bodies no
    ''' case runs and the enum's default value is returned.
    ''' </summary>
    Private Function ParseResponseValue(ByVal strResponseText As String, ByVal strResponseHeaders As String) As XeroProcessorResultEnum

        Dim intResult As XeroProcessorResultEnum

        If strResponseText.Length < 1024 * 1024 Then

            strResponseText = StringsWrapper.PercentDecode(strResponseText).ToLower()

            Select Case True

                Case strResponseText.Contains(OAUTH_RESULT_PROBLEM_CONSUMER_KEY_UNKNOWN)
                    intResult = XeroProcessorResultEnum.Fail_ConsumerKeyUnknown

                Case strResponseText.Contains(OAUTH_RESULT_PROBLEM_PERMISSION_DENIED_1)
                    intResult = XeroProcessorResultEnum.Fail_PermissionDenied

                Case strResponseText.Contains(OAUTH_RESULT_PROBLEM_PERMISSION_DENIED_2)
                    intResult = XeroProcessorResultEnum.Fail_PermissionDenied

                Case strResponseText.Contains(OAUTH_RESULT_PROBLEM_PERMISSION_DENIED_3)
                    intResult = XeroProcessorResultEnum.Fail_PermissionDenied

                Case strResponseText.Contains(OAUTH_RESULT_PROBLEM_PERMISSION_DENIED_4)
                    intResult = XeroProcessorResultEnum.Fail_PermissionDenied

                Case strResponseText.Contains(OAUTH_RESULT_PROBLEM_TOKEN_EXPIRED)
                    intResult = XeroProcessorResultEnum.Fail_TokenExpired

                Case strResponseText.Contains(OAUTH_RESULT_PROBLEM_TLS_1_2_EXCEPTION_XML)
                    intResult = XeroProcessorResultEnum.Fail_TLS

                Case strResponseText.Contains(OAUTH_RESULT_PROBLEM_RUNTIME_EXCEPTION_XML)
                    intResult = XeroProcessorResultEnum.Fail_RuntimeException

                Case strResponseText.Contains(OAUTH_RESULT_PROBLEM_TLS_1_2_EXCEPTION_JSON)
                    intResult = XeroProcessorResultEnum.Fail_TLS

                Case strResponseText.Contains(OAUTH_RESULT_PROBLEM_RUNTIME_EXCEPTION_JSON_1)
                    intResult = XeroProcessorResultEnum.Fail_RuntimeException

                Case strResponseText.Contains(OAUTH_RESULT_PROBLEM_RUNTIME_EXCEPTION_JSON_2)
                    intResult = XeroProcessorResultEnum.Fail_RuntimeException

                Case Else
                    intResult = XeroProcessorResultEnum.Fail

            End Select

        End If

        Return intResult

    End Function

    ''' <summary>
    ''' Structural check only: XML or JSON of the expected kind counts as Success unless the
    ''' lowercased text contains "apiexception" anywhere. Any other expectation, or a body of the
    ''' wrong shape, stays Fail.
    ''' </summary>
    Private Function ParseResponseXmlOrJson(ByVal strResponseText As String, ByVal strResponseHeaders As String, ByVal intExpectResult As ParseResultEnum) As XeroProcessorResultEnum

        Dim intResult As XeroProcessorResultEnum

        If strResponseText.Length < 1024 * 1024 Then
            ' A text wrapped in braces or brackets takes the second branch only for
            ' ExpectJson. No trimming is done, so leading or trailing whitespace makes
            ' either check fail.
            If intExpectResult = ParseResultEnum.ExpectXml AndAlso strResponseText.StartsWith("<") AndAlso strResponseText.EndsWith(">") Then
                strResponseText = strResponseText.ToLower()

                If Not strResponseText.Contains(OAUTH_RESULT_PROBLEM_API_EXCEPTION) Then
                    intResult = XeroProcessorResultEnum.Success
                Else
                    intResult = XeroProcessorResultEnum.Fail
                End If

            ElseIf intExpectResult = ParseResultEnum.ExpectJson AndAlso ((strResponseText.StartsWith("[") AndAlso strResponseText.EndsWith("]")) OrElse
               (strResponseText.StartsWith("{") AndAlso strResponseText.EndsWith("}"))) Then
                strResponseText = strResponseText.ToLower()

                If Not strResponseText.Contains(OAUTH_RESULT_PROBLEM_API_EXCEPTION) Then
                    intResult = XeroProcessorResultEnum.Success
                Else
                    intResult = XeroProcessorResultEnum.Fail
                End If

            Else
                intResult = XeroProcessorResultEnum.Fail
            End If

        Else
            ' Bodies of 1 MiB or more are treated as Success without inspection.
            intResult = XeroProcessorResultEnum.Success
        End If

        Return intResult

    End Function

    ''' <summary>
    ''' Splits a flat JSON object at commas and colons and, when it finds an error member, copies
    ''' that member's text into LastResponseResult in place of the full body. Every path returns
    ''' Fail, so this only refines diagnostics. For example, {"error":"invalid_request"} leaves
    ''' "error":"invalid_request" as the last response result.
    ''' </summary>
    Private Function ParseResponseParameters_Error(ByVal strResponseText As String) As XeroProcessorResultEnum

        Dim intResult As XeroProcessorResultEnum
        Dim strPortion As String

        Try
            intResult = XeroProcessorResultEnum.Fail ' ...don't assume bad token, at this stage.

            If strResponseText.Length > 2 AndAlso strResponseText.StartsWith("{") AndAlso strResponseText.EndsWith("}") Then
                strResponseText = strResponseText.Substring(1, strResponseText.Length - 2)
                Dim strPortions() As String = ValidationWrapper.SafeSplit(strResponseText, ",")
                For Each strPortion In strPortions
                    Dim strFieldParts() As String = ValidationWrapper.SafeSplit(strPortion, ":")
                    ' An empty split result makes this index throw, and the catch keeps Fail.
                    Dim strName As String = strFieldParts(0).Trim().ToLower()

                    Select Case strName
                        Case """error"""

                            m_strLastResponseResult = strPortion
                            intResult = XeroProcessorResultEnum.Fail
                    End Select
                Next
            End If

        Catch ex As Exception
            intResult = XeroProcessorResultEnum.Fail
        End Try

        Return intResult

    End Function

    ''' <summary>
    ''' Reads id_token, access_token and refresh_token from a flat JSON object by splitting at
    ''' commas and colons. It therefore relies on those values containing neither character, and
    ''' other members such as expires_in are ignored. Finding any one of the three keys counts as
    ''' Success. On Success all three fields are replaced together, and a key that was absent
    ''' becomes empty; on failure all three are cleared.
    ''' </summary>
    Private Function ParseResponseParameters_AccessRefreshTokens(ByVal strResponseText As String) As XeroProcessorResultEnum

        Dim strPortion As String
        Dim strFieldParts() As String
        Dim intResult As XeroProcessorResultEnum = XeroProcessorResultEnum.Fail

        Dim strAccessToken As String = ""
        Dim strRefreshToken As String = ""
        Dim strIDToken As String = ""

        Try
            intResult = XeroProcessorResultEnum.Fail

            If strResponseText.Length > 2 AndAlso strResponseText.StartsWith("{") AndAlso strResponseText.EndsWith("}") Then
                strResponseText = strResponseText.Substring(1, strResponseText.Length - 2)
                Dim strPortions() As String = ValidationWrapper.SafeSplit(strResponseText, ",")
                For Each strPortion In strPortions
                    strFieldParts = ValidationWrapper.SafeSplit(strPortion, ":")
                    Dim strName As String = strFieldParts(0).Trim().ToLower()

                    Select Case strName
                        Case """id_token"""
                            strIDToken = strFieldParts(1).Trim()

                            ' Quotes are stripped only when the value is longer than two
                            ' characters; an empty JSON string therefore stays as two quote
                            ' characters.
                            If strIDToken.Length > 2 AndAlso strIDToken.StartsWith("""") AndAlso strIDToken.EndsWith("""") Then
                                strIDToken = strIDToken.Substring(1, strIDToken.Length - 2)
                            End If

                            intResult = XeroProcessorResultEnum.Success

                        Case """access_token"""
                            strAccessToken = strFieldParts(1).Trim()

                            If strAccessToken.Length > 2 AndAlso strAccessToken.StartsWith("""") AndAlso strAccessToken.EndsWith("""") Then
                                strAccessToken = strAccessToken.Substring(1, strAccessToken.Length - 2)
                            End If

                            intResult = XeroProcessorResultEnum.Success

                        Case """refresh_token"""
                            strRefreshToken = strFieldParts(1).Trim()

                            If strRefreshToken.Length > 2 AndAlso strRefreshToken.StartsWith("""") AndAlso strRefreshToken.EndsWith("""") Then
                                strRefreshToken = strRefreshToken.Substring(1, strRefreshToken.Length - 2)
                            End If

                            intResult = XeroProcessorResultEnum.Success
                    End Select
                Next
            End If

        Catch ex As Exception
            intResult = XeroProcessorResultEnum.Fail
        End Try

        ' For example, {"access_token":"A","refresh_token":"R"} stores A and R and leaves the ID
        ' token empty.
        If intResult = XeroProcessorResultEnum.Success Then
            m_strAccessToken = strAccessToken
            m_strRefreshToken = strRefreshToken
            m_strIDToken = strIDToken
        Else
            m_strAccessToken = ""
            m_strRefreshToken = ""
            m_strIDToken = ""
        End If

        Return intResult

    End Function

    ''' <summary>
    ''' Keys are matched after lowercasing, so DepositID and depositId both work. Both values must
    ''' be present and both must parse as GUIDs; otherwise both ids are reset to Guid.Empty and
    ''' Fail_20_InitialiseAccessCode is returned.
    ''' </summary>
    Private Function ParseResponseParameters_DepositPickupIDs(ByVal strResponseText As String) As XeroProcessorResultEnum

        Dim strPortion As String
        Dim intResult As XeroProcessorResultEnum = XeroProcessorResultEnum.Fail_20_InitialiseAccessCode

        Dim strXeroDepositID As String = ""
        Dim strXeroPickupID As String = ""

        Try
            intResult = XeroProcessorResultEnum.Fail_20_InitialiseAccessCode

            If strResponseText.Length > 2 AndAlso strResponseText.StartsWith("{") AndAlso strResponseText.EndsWith("}") Then
                strResponseText = strResponseText.Substring(1, strResponseText.Length - 2)
                Dim strPortions() As String = ValidationWrapper.SafeSplit(strResponseText, ",")
                For Each strPortion In strPortions
                    Dim strFieldParts() As String = ValidationWrapper.SafeSplit(strPortion, ":")
                    Dim strName As String = strFieldParts(0).Trim().ToLower()

                    Select Case strName
                        Case """depositid"""
                            strXeroDepositID = strFieldParts(1).Trim()

                            If strXeroDepositID.Length > 2 AndAlso strXeroDepositID.StartsWith("""") AndAlso strXeroDepositID.EndsWith("""") Then
                                strXeroDepositID = strXeroDepositID.Substring(1, strXeroDepositID.Length - 2)
                            End If

                            intResult = XeroProcessorResultEnum.Success

                        Case """pickupid"""
                            strXeroPickupID = strFieldParts(1).Trim()

                            If strXeroPickupID.Length > 2 AndAlso strXeroPickupID.StartsWith("""") AndAlso strXeroPickupID.EndsWith("""") Then
                                strXeroPickupID = strXeroPickupID.Substring(1, strXeroPickupID.Length - 2)
                            End If

                            intResult = XeroProcessorResultEnum.Success
                    End Select
                Next
            End If

        Catch ex As Exception
            intResult = XeroProcessorResultEnum.Fail_20_InitialiseAccessCode
        End Try


        Try
            If intResult = XeroProcessorResultEnum.Success AndAlso strXeroDepositID.Length > 0 AndAlso strXeroPickupID.Length > 0 Then
                ' Guid.Parse throws on malformed text, and the catch below resets both ids, so a
                ' success never leaves one id set and the other empty.
                m_intDepositID = Guid.Parse(strXeroDepositID)
                m_intPickupID = Guid.Parse(strXeroPickupID)
            Else
                intResult = XeroProcessorResultEnum.Fail_20_InitialiseAccessCode
                m_intDepositID = Guid.Empty
                m_intPickupID = Guid.Empty
            End If

        Catch ex As Exception
            intResult = XeroProcessorResultEnum.Fail_20_InitialiseAccessCode
            m_intDepositID = Guid.Empty
            m_intPickupID = Guid.Empty
        End Try

        Return intResult

    End Function

    ''' <summary>
    ''' Looks for an accesscode key, matched case-insensitively, in a flat JSON object. Only a
    ''' non-empty code is stored, and any other outcome clears m_strAccessCode and returns
    ''' Fail_20_PickupAccessCode.
    ''' </summary>
    Private Function ParseResponseParameters_AccessCode(ByVal strResponseText As String) As XeroProcessorResultEnum

        Dim strPortion As String
        Dim intResult As XeroProcessorResultEnum = XeroProcessorResultEnum.Fail_20_PickupAccessCode

        Dim strXeroAccessCode As String = ""

        Try
            intResult = XeroProcessorResultEnum.Fail_20_PickupAccessCode

            If strResponseText.Length > 2 AndAlso strResponseText.StartsWith("{") AndAlso strResponseText.EndsWith("}") Then
                strResponseText = strResponseText.Substring(1, strResponseText.Length - 2)
                Dim strPortions() As String = ValidationWrapper.SafeSplit(strResponseText, ",")
                For Each strPortion In strPortions
                    Dim strFieldParts() As String = ValidationWrapper.SafeSplit(strPortion, ":")
                    Dim strName As String = strFieldParts(0).Trim().ToLower()

                    Select Case strName
                        Case """accesscode"""
                            strXeroAccessCode = strFieldParts(1).Trim()

                            If strXeroAccessCode.Length > 2 AndAlso strXeroAccessCode.StartsWith("""") AndAlso strXeroAccessCode.EndsWith("""") Then
                                strXeroAccessCode = strXeroAccessCode.Substring(1, strXeroAccessCode.Length - 2)
                            End If

                            intResult = XeroProcessorResultEnum.Success

                    End Select
                Next
            End If

        Catch ex As Exception
            intResult = XeroProcessorResultEnum.Fail_20_PickupAccessCode
        End Try

        If intResult = XeroProcessorResultEnum.Success AndAlso strXeroAccessCode.Length > 0 Then
            m_strAccessCode = strXeroAccessCode
        Else
            intResult = XeroProcessorResultEnum.Fail_20_PickupAccessCode
            m_strAccessCode = ""
        End If

        Return intResult

    End Function

    ''' <summary>
    ''' Finds the Retry-After header, reads the text after its colon up to the line end, and
    ''' converts the seconds to milliseconds. For example, "retry-after: 37" followed by a newline
    ''' gives 37000. If the header is absent, the search starts at position 0 and reads the first
    ''' header line's value instead, falling back to 0 when that is not a number. Any index error
    ''' also yields 0.
    ''' </summary>
    Private Function GetRetryAfterMillisecondsLength(ByVal strResponseHeaders As String) As Integer

        Dim intPos1 As Integer
        Dim intPos2 As Integer
        Dim intRetryAfterSeconds As Integer

        Try
            strResponseHeaders = strResponseHeaders.ToLower()
            intPos1 = strResponseHeaders.IndexOf("retry-after")
            ' The colon search starts at the header name, so the value is taken from the first
            ' colon after it.
            intPos1 = strResponseHeaders.IndexOf(":", Math.Max(intPos1, 0)) + 1
            intPos2 = strResponseHeaders.IndexOf(Environment.NewLine, intPos1) - 1
            intRetryAfterSeconds = ValidationWrapper.SafeInt32(strResponseHeaders.Substring(intPos1, intPos2 - intPos1 + 1).Trim(), 0) * 1000
        Catch ex As Exception
            intRetryAfterSeconds = 0
        End Try

        Return intRetryAfterSeconds

    End Function

    Private Function CreateXmlDocumentFromJSON(ByVal strResult As String) As XmlDocument

        Dim objXmlDocument As XmlDocument

        Try
            objXmlDocument = JsonWrapper.JsonToXmlDocument(strResult)
        Catch ex As Exception
            objXmlDocument = Nothing
        End Try

        Return objXmlDocument

    End Function

    ''' <summary>
    ''' Clearing XmlResolver stops external DTDs and entities from being fetched while loading.
    ''' Malformed text yields Nothing, which GetXmlNodes then treats as having no matches.
    ''' </summary>
    Private Function CreateXmlDocument(ByVal strResult As String) As XmlDocument

        Dim objXmlDocument As XmlDocument

        Try
            objXmlDocument = New XmlDocument()
            objXmlDocument.XmlResolver = Nothing
            objXmlDocument.LoadXml(strResult)

        Catch ex As Exception
            objXmlDocument = Nothing
        End Try

        Return objXmlDocument

    End Function

    ''' <summary>
    ''' Tries each XPath in order against the document element and returns the first list with at
    ''' least one node. It returns Nothing when nothing matches or the document is Nothing, because
    ''' the resulting NullReferenceException is caught. Callers can therefore treat a non-Nothing
    ''' result as non-empty.
    ''' </summary>
    Private Function GetXmlNodes(ByVal objXmlDocument As XmlDocument, ByVal strTags() As String) As XmlNodeList

        Dim objXmlNodes As XmlNodeList = Nothing
        Dim strTag As String

        For Each strTag In strTags

            Try
                If objXmlNodes Is Nothing Then
                    objXmlNodes = objXmlDocument.DocumentElement.SelectNodes(strTag)
                    If objXmlNodes IsNot Nothing AndAlso objXmlNodes.Count = 0 Then
                        objXmlNodes = Nothing
                    End If
                End If
            Catch ex As Exception
                objXmlNodes = Nothing
            End Try

            If objXmlNodes IsNot Nothing Then
                Exit For
            End If

        Next

        Return objXmlNodes

    End Function

#End Region

#End Region

End Class
