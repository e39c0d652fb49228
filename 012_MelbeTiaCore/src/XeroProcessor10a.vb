' Signs and sends OAuth 1.0a requests, then turns each HTTP reply into a XeroProcessorResultEnum
' value. ObtainTemporaryRequestToken, ObtainAccessToken and SendRequest all follow the same path.
' Each makes a timestamp and nonce, signs them through CreateSignature and CreateBaseString,
' builds an Authorization header from the same values, opens the request with CreateWebRequest,
' and hands it to GetResponse. GetResponse reads the body even on error statuses and runs it
' through the ParseResult chain. On success, GetResponse writes the token fields that the next
' step reads. The calls must therefore run in order: temporary token, then VerificationCode set by
' the caller, then access token, then data requests. The Private method skips both token steps.
Option Strict On
Option Explicit On

Imports System.Net
Imports System.Security.Cryptography
Imports System.Text

Public Class XeroProcessor10a

    Private Const HTTP_METHOD_GET As String = "GET"
    Private Const HTTP_METHOD_POST As String = "POST"
    Private Const HTTP_METHOD_PUT As String = "PUT"

    ''' <summary>
    ''' Set on the request only when a body is written, and no caller in this class passes a body.
    ''' This value therefore reaches CreateSignature but is not sent on the wire.
    ''' </summary>
    Private Const CONTENT_TYPE As String = "application/x-www-form-urlencoded"

    ''' <summary>
    ''' The scheme word that opens every Authorization header built here, followed by a space and
    ''' then the comma-separated quoted parameters.
    ''' </summary>
    Private Const OAUTH_PARAM_PREFIX As String = "OAUTH"
    Private Const OAUTH_PARAM_CALLBACK As String = "oauth_callback"
    Private Const OAUTH_PARAM_CALLBACK_OUT_OF_BAND_VALUE As String = "oob"
    Private Const OAUTH_PARAM_CONSUMER_KEY As String = "oauth_consumer_key"
    Private Const OAUTH_PARAM_NONCE As String = "oauth_nonce"
    Private Const OAUTH_PARAM_SIGNATURE As String = "oauth_signature"
    Private Const OAUTH_PARAM_SIGNATURE_METHOD As String = "oauth_signature_method"
    Private Const OAUTH_PARAM_SIGNATURE_METHOD_HMAC_SHA1 As String = "HMAC-SHA1"
    Private Const OAUTH_PARAM_SIGNATURE_METHOD_RSA_SHA1 As String = "RSA-SHA1"
    Private Const OAUTH_PARAM_TIMESTAMP As String = "oauth_timestamp"
    Private Const OAUTH_PARAM_TOKEN As String = "oauth_token"
    Private Const OAUTH_PARAM_TOKEN_SECRET As String = "oauth_token_secret"
    Private Const OAUTH_PARAM_VERIFIER As String = "oauth_verifier"
    Private Const OAUTH_PARAM_VERSION As String = "oauth_version"

    ''' <summary>
    ''' The next two names are matched against the name side of each name=value pair in a
    ''' form-encoded token reply, inside ParseResponseParameters.
    ''' </summary>
    Private Const OAUTH_RESULT_TOKEN As String = "oauth_token"
    Private Const OAUTH_RESULT_TOKEN_SECRET As String = "oauth_token_secret"
    ''' <summary>
    ''' The values from here down to the permission and signature constants are compared as whole
    ''' strings against a percent-decoded body or oauth_problem value in ParseResponseValue. A
    ''' single extra character therefore stops a match.
    ''' </summary>
    Private Const OAUTH_RESULT_PROBLEM As String = "oauth_problem"
    Private Const OAUTH_RESULT_PROBLEM_RATE_LIMIT_EXCEEDED As String = "rate limit exceeded"
    Private Const OAUTH_RESULT_PROBLEM_TOKEN_REJECTED As String = "token_rejected"
    Private Const OAUTH_RESULT_PROBLEM_CONSUMER_KEY_UNKNOWN As String = "consumer_key_unknown"
    Private Const OAUTH_RESULT_PROBLEM_PERMISSION_DENIED_1 As String = "permission_denied"
    Private Const OAUTH_RESULT_PROBLEM_PERMISSION_DENIED_2 As String = "You do not have permission to access this resource."
    Private Const OAUTH_RESULT_PROBLEM_TOKEN_EXPIRED As String = "token_expired" '-- NB This value has still to be encountered
    Private Const OAUTH_RESULT_PROBLEM_NONCE_USED As String = "nonce_used"
    Private Const OAUTH_RESULT_PROBLEM_TIMESTAMP_REFUSED As String = "timestamp_refused"
    Private Const OAUTH_RESULT_PROBLEM_SIGNATURE_METHOD_REJECTED As String = "signature_method_rejected"
    Private Const OAUTH_RESULT_PROBLEM_SIGNATURE_INVALID As String = "signature_invalid"
    Private Const OAUTH_RESULT_PROBLEM_TLS_1_2_PRECONDITION As String = "Precondition Failed"
    Private Const OAUTH_RESULT_PROBLEM_API_EXCEPTION As String = "apiexception" '-- Deliberately lowercase as it's applied to lowercased string
    Private Const OAUTH_RESULT_PROBLEM_TLS_1_2_EXCEPTION_XML As String = "<type>tlsversionexception</type>" '-- Deliberately lowercase as it's applied to lowercased string
    Private Const OAUTH_RESULT_PROBLEM_RUNTIME_EXCEPTION_XML As String = "<type>unknownerrorexception</type>" '-- Deliberately lowercase as it's applied to lowercased string
    Private Const OAUTH_RESULT_PROBLEM_TLS_1_2_EXCEPTION_JSON As String = "tlsversionexception" '-- Deliberately lowercase as it's applied to lowercased string
    Private Const OAUTH_RESULT_PROBLEM_RUNTIME_EXCEPTION_JSON As String = "unknownerrorexception" '-- Deliberately lowercase as it's applied to lowercased string


    ''' <summary>
    ''' Compared only with the HTTP status code in ParseStatusText, where a match yields
    ''' Fail_ConnectionAbnormallyTerminated.
    ''' </summary>
    Private Const STATUS_ABNORMAL_TERMINATION As Integer = -2147012866
    Private Const STATUS_TIMEOUT As Integer = 504

    ''' <summary>
    ''' Epoch for CalculateTimeStamp, which subtracts it from the system time to count whole
    ''' seconds.
    ''' </summary>
    Private Const TIMESTAMP_OFFSET As DateTime = #1/1/1970#

    ''' <summary>
    ''' With m_strConsumerSecret, these identify the application. The key goes into every header and
    ''' base string, and the secret forms the first half of the HMAC key.
    ''' </summary>
    Private m_strConsumerKey As String = ""
    Private m_strConsumerSecret As String = ""
    Private m_strVersion As String = ""

    ''' <summary>
    ''' Filled by GetResponse after a successful ObtainTemporaryRequestToken, then read by
    ''' ObtainAccessToken as its token and as the second half of its signing key.
    ''' </summary>
    Private m_strTemporaryToken As String = ""
    Private m_strTemporaryTokenSecret As String = ""
    ''' <summary>
    ''' Must be set by the caller between the two token steps. SendRequest clears it for every
    ''' method except XeroPublic.
    ''' </summary>
    Private m_strVerificationCode As String = ""

    ''' <summary>
    ''' Filled by GetResponse after a successful ObtainAccessToken, then used by SendRequest as its
    ''' token and signing-key half.
    ''' </summary>
    Private m_strAccessToken As String = ""
    Private m_strAccessTokenSecret As String = ""

    ''' <summary>
    ''' Applied as HttpWebRequest.Timeout on every request this class creates.
    ''' </summary>
    Private m_intTimeoutLength As Integer = 300000 '-- milliseconds  300000 = five minutes
    ''' <summary>
    ''' Chooses the signature algorithm in both GetSignatureMethod and CreateSignature. For
    ''' XeroPrivate, it also makes both token calls return Success without any network traffic.
    ''' </summary>
    Private m_intAuthenticationMethod As XeroProcessorAuthenticationMethodEnum = XeroProcessorAuthenticationMethodEnum.XeroPublic
    Private m_strRsaSha1PrivateKey As String = ""

    ''' <summary>
    ''' Cleared at the start of each public call and again in ParseResult. It is only filled when
    ''' the final result is plain Fail, in the form "status: description", a newline, then the body.
    ''' </summary>
    Private m_strErrorString As String = ""

    Private m_strLastURL As String = ""
    ''' <summary>
    ''' Holds the raw header text of the most recent response, including error responses, as
    ''' GetResponse saw it.
    ''' </summary>
    Private m_strLastResponseHeaders As String = ""
    Private m_strAuthorisationURL As String = ""

    Public Property Version() As String
        Get
            Return m_strVersion
        End Get
        Set(Value As String)
            m_strVersion = Value
        End Set
    End Property

    ''' <summary>
    ''' Changing this between steps changes both the signature method name sent and the key used. A
    ''' token obtained under one method is then signed differently on the next call.
    ''' </summary>
    Public Property AuthenticationMethod() As XeroProcessorAuthenticationMethodEnum
        Get
            Return m_intAuthenticationMethod
        End Get
        Set(Value As XeroProcessorAuthenticationMethodEnum)
            m_intAuthenticationMethod = Value
        End Set
    End Property

    ''' <summary>
    ''' Used in place of the HMAC key for XeroPartnered and XeroPrivate. It is converted by
    ''' CryptographyWrapper on every signing, so an unreadable key makes CreateSignature return an
    ''' empty signature.
    ''' </summary>
    Public Property RsaSha1PrivateKey() As String '-- should be some form of public/private key in PEM format
        Get
            Return m_strRsaSha1PrivateKey
        End Get
        Set(ByVal Value As String)
            m_strRsaSha1PrivateKey = Value
        End Set
    End Property

    Public Property ConsumerKey() As String
        Get
            Return m_strConsumerKey
        End Get
        Set(ByVal Value As String)
            m_strConsumerKey = Value
        End Set
    End Property

    ''' <summary>
    ''' For XeroPublic, this is percent-encoded and joined with "&amp;" to a token secret to form
    ''' the HMAC-SHA1 key. For example, "abc" with an empty token secret gives the key "abc&amp;".
    ''' </summary>
    Public Property ConsumerSecret() As String
        Get
            Return m_strConsumerSecret
        End Get
        Set(ByVal Value As String)
            m_strConsumerSecret = Value
        End Set
    End Property

    ''' <summary>
    ''' Set by GetResponse on a successful temporary-token reply. Being writable lets a caller
    ''' restore a pending token before calling ObtainAccessToken.
    ''' </summary>
    Public Property TemporaryToken() As String
        Get
            Return m_strTemporaryToken
        End Get
        Set(ByVal Value As String)
            m_strTemporaryToken = Value
        End Set
    End Property

    Public Property TemporaryTokenSecret() As String
        Get
            Return m_strTemporaryTokenSecret
        End Get
        Set(ByVal Value As String)
            m_strTemporaryTokenSecret = Value
        End Set
    End Property

    ''' <summary>
    ''' The verifier the user obtains after authorising the temporary token. It must be set before
    ''' ObtainAccessToken.
    ''' </summary>
    Public Property VerificationCode() As String
        Get
            Return m_strVerificationCode
        End Get
        Set(ByVal Value As String)
            m_strVerificationCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Can be set directly to resume with an access token stored earlier, skipping both token
    ''' steps.
    ''' </summary>
    Public Property AccessToken() As String
        Get
            Return m_strAccessToken
        End Get
        Set(ByVal Value As String)
            m_strAccessToken = Value
        End Set
    End Property

    Public Property AccessTokenSecret() As String
        Get
            Return m_strAccessTokenSecret
        End Get
        Set(ByVal Value As String)
            m_strAccessTokenSecret = Value
        End Set
    End Property

    Public Property AuthorisationURL() As String
        Get
            Return m_strAuthorisationURL
        End Get
        Set(ByVal Value As String)
            m_strAuthorisationURL = Value
        End Set
    End Property

    ''' <summary>
    ''' Empty unless the last parsed reply ended as plain Fail. Specific Fail_ values leave it
    ''' empty.
    ''' </summary>
    Public ReadOnly Property ErrorString() As String
        Get
            Return m_strErrorString
        End Get
    End Property

    ''' <summary>
    ''' Holds the URL given to the last public call, replaced by the request's absolute URI once a
    ''' response is processed.
    ''' </summary>
    Public ReadOnly Property LastURL() As String
        Get
            Return m_strLastURL
        End Get
    End Property

    ''' <summary>
    ''' First OAuth step. It signs a request with no token and an out-of-band callback, and on
    ''' success GetResponse stores the returned oauth_token and oauth_token_secret in the
    ''' temporary-token fields. Any exception in the build turns into Fail.
    ''' </summary>
    Public Function ObtainTemporaryRequestToken(ByVal strHTTPMethod As String,
                                                ByVal strURL As String) As XeroProcessorResultEnum

        Dim strContentType As String
        Dim strTimeStamp As String
        Dim strNOnce As String
        Dim strCallback As String
        Dim strSignatureMethod As String
        Dim strSignature As String
        Dim strAuthorisationHeader As String
        Dim objWebRequest As HttpWebRequest
        Dim strResult As String = ""
        Dim intResult As XeroProcessorResultEnum

        Try

            m_strErrorString = ""

            ' Private mode signs every data request with the RSA key alone, so there is no token
            ' to fetch and the step reports Success at once.
            If m_intAuthenticationMethod = XeroProcessorAuthenticationMethodEnum.XeroPrivate Then

                Return XeroProcessorResultEnum.Success

            Else

                m_strLastURL = strURL
                ' Cleared before the request, so a failed or unparsable reply leaves both fields
                ' empty rather than holding an older token.
                m_strTemporaryToken = ""
                m_strTemporaryTokenSecret = ""

                strCallback = OAUTH_PARAM_CALLBACK_OUT_OF_BAND_VALUE
                strContentType = CONTENT_TYPE
                ' The timestamp and nonce are computed once and used in both the signature and the
                ' header. Computing them again for the header would make the server's recomputed
                ' signature differ.
                strTimeStamp = CalculateTimeStamp()
                strNOnce = CalculateNOnce()
                strSignatureMethod = GetSignatureMethod()
                ' No token exists yet, so the key is the encoded consumer secret followed by "&"
                ' and an encoded empty string, giving for example "abc&".
                strSignature = CreateSignature(strKey:=StringsWrapper.PercentEncode(m_strConsumerSecret) & "&" & StringsWrapper.PercentEncode(""),
                                               strHttpRequestMethod:=strHTTPMethod,
                                               strURL:=strURL,
                                               strContentType:=strContentType,
                                               strTimeStamp:=strTimeStamp,
                                               strNOnce:=strNOnce,
                                               strSignatureMethod:=strSignatureMethod,
                                               strVersion:=m_strVersion,
                                               strCallback:=strCallback,
                                               strToken:="",
                                               strVerificationCode:="")

                ' The header carries the same callback, key, nonce, method, timestamp and version
                ' that went into the base string, plus the signature itself. Every value is passed
                ' through PercentEncode and wrapped in double quotes, Chr(34).
                strAuthorisationHeader = OAUTH_PARAM_PREFIX & " " &
                                         OAUTH_PARAM_CALLBACK & "=" & Chr(34) & StringsWrapper.PercentEncode(strCallback) & Chr(34) & "," &
                                         OAUTH_PARAM_CONSUMER_KEY & "=" & Chr(34) & StringsWrapper.PercentEncode(m_strConsumerKey) & Chr(34) & "," &
                                         OAUTH_PARAM_NONCE & "=" & Chr(34) & StringsWrapper.PercentEncode(strNOnce) & Chr(34) & "," &
                                         OAUTH_PARAM_SIGNATURE & "=" & Chr(34) & StringsWrapper.PercentEncode(strSignature) & Chr(34) & "," &
                                         OAUTH_PARAM_SIGNATURE_METHOD & "=" & Chr(34) & StringsWrapper.PercentEncode(strSignatureMethod) & Chr(34) & "," &
                                         OAUTH_PARAM_TIMESTAMP & "=" & Chr(34) & StringsWrapper.PercentEncode(strTimeStamp) & Chr(34) & "," &
                                         OAUTH_PARAM_VERSION & "=" & Chr(34) & StringsWrapper.PercentEncode(m_strVersion) & Chr(34)

                objWebRequest = Me.CreateWebRequest(strMethod:=strHTTPMethod,
                                                    strURL:=strURL,
                                                    strAuthorisationHeader:=strAuthorisationHeader,
                                                    varModifiedSince:=Nothing)

                ' GetResponse fills intResult, and on Success it writes the temporary token and
                ' secret. strResult receives the raw body and is not used further here.
                GetResponse(objWebRequest:=objWebRequest,
                            intExpectResult:=ParseResultEnum.ExpectTemporaryToken,
                            strResult:=strResult,
                            intResult:=intResult)

                Return intResult

            End If

        Catch ex As System.Exception

            Return XeroProcessorResultEnum.Fail

        End Try

    End Function

    ''' <summary>
    ''' Second OAuth step. It exchanges the temporary token and the caller's verifier for an access
    ''' token, which GetResponse stores in m_strAccessToken and m_strAccessTokenSecret on success.
    ''' </summary>
    Public Function ObtainAccessToken(ByVal strHTTPMethod As String,
                                      ByVal strURL As String) As XeroProcessorResultEnum

        Dim strContentType As String
        Dim strTimeStamp As String
        Dim strNOnce As String
        Dim strSignatureMethod As String
        Dim strSignature As String
        Dim strAuthorisationHeader As String
        Dim objWebRequest As HttpWebRequest
        Dim strResult As String = ""
        Dim intResult As XeroProcessorResultEnum

        Try

            m_strErrorString = ""

            If m_intAuthenticationMethod = XeroProcessorAuthenticationMethodEnum.XeroPrivate Then

                Return XeroProcessorResultEnum.Success

            Else

                m_strLastURL = strURL
                ' Cleared first, so after a failed exchange SendRequest signs with empty access
                ' values instead of a stale pair.
                m_strAccessToken = ""
                m_strAccessTokenSecret = ""

                strContentType = CONTENT_TYPE
                strTimeStamp = CalculateTimeStamp()
                strNOnce = CalculateNOnce()
                strSignatureMethod = GetSignatureMethod()
                ' The signing key pairs the consumer secret with the temporary token secret from
                ' the first step. If that step was skipped or failed, the second half is empty.
                strSignature = CreateSignature(strKey:=StringsWrapper.PercentEncode(m_strConsumerSecret) & "&" & StringsWrapper.PercentEncode(
                                                   m_strTemporaryTokenSecret),
                                               strHttpRequestMethod:=strHTTPMethod,
                                               strURL:=strURL,
                                               strContentType:=strContentType,
                                               strTimeStamp:=strTimeStamp,
                                               strNOnce:=strNOnce,
                                               strSignatureMethod:=strSignatureMethod,
                                               strVersion:=m_strVersion,
                                               strCallback:="",
                                               strToken:=m_strTemporaryToken,
                                               strVerificationCode:=m_strVerificationCode)

                ' Unlike the first step, there is no callback here. The token and verifier are
                ' both included because CreateBaseString added them whenever they are non-empty,
                ' and the header must list what was signed.
                strAuthorisationHeader = OAUTH_PARAM_PREFIX & " " &
                                         OAUTH_PARAM_CONSUMER_KEY & "=" & Chr(34) & StringsWrapper.PercentEncode(
                                                                                                m_strConsumerKey) &
                                         Chr(34) & "," &
                                         OAUTH_PARAM_NONCE & "=" & Chr(34) & StringsWrapper.PercentEncode(strNOnce) & Chr(34) & "," &
                                         OAUTH_PARAM_SIGNATURE & "=" & Chr(34) & StringsWrapper.PercentEncode(strSignature) &
                                         Chr(34) & "," &
                                         OAUTH_PARAM_SIGNATURE_METHOD & "=" & Chr(34) & StringsWrapper.PercentEncode(
                                                                                                     strSignatureMethod) &
                                         Chr(34) & "," &
                                         OAUTH_PARAM_TOKEN & "=" & Chr(34) & StringsWrapper.PercentEncode(m_strTemporaryToken) &
                                         Chr(34) & "," &
                                         OAUTH_PARAM_TIMESTAMP & "=" & Chr(34) & StringsWrapper.PercentEncode(strTimeStamp) & Chr(34) & "," &
                                         OAUTH_PARAM_VERIFIER & "=" & Chr(34) & StringsWrapper.PercentEncode(m_strVerificationCode) &
                                         Chr(34) & "," &
                                         OAUTH_PARAM_VERSION & "=" & Chr(34) & StringsWrapper.PercentEncode(m_strVersion) & Chr(34)

                objWebRequest = Me.CreateWebRequest(strMethod:=strHTTPMethod,
                                                    strURL:=strURL,
                                                    strAuthorisationHeader:=strAuthorisationHeader,
                                                    varModifiedSince:=Nothing)

                GetResponse(objWebRequest:=objWebRequest,
                            intExpectResult:=ParseResultEnum.ExpectAccessToken,
                            strResult:=strResult,
                            intResult:=intResult)

                Return intResult

            End If

        Catch ex As System.Exception

            Return XeroProcessorResultEnum.Fail

        End Try

    End Function

    ''' <summary>
    ''' Signs and sends a data request with the access token. The raw body is returned through
    ''' strResult, and the result code comes from the ParseResult chain, where a body in XML or JSON
    ''' counts as Success when it carries no apiexception. Pass Nothing for varModifiedSince to omit
    ''' If-Modified-Since.
    ''' </summary>
    Public Function SendRequest(ByVal strHTTPMethod As String,
                                ByVal strURL As String,
                                ByVal varModifiedSince As DateTime,
                                ByRef strResult As String) As XeroProcessorResultEnum

        Dim strContentType As String
        Dim strTimeStamp As String
        Dim strNOnce As String
        Dim strSignatureMethod As String
        Dim strSignature As String
        Dim strAuthorisationHeader As String
        Dim objWebRequest As HttpWebRequest

        Dim intResult As XeroProcessorResultEnum

        Try

            m_strErrorString = ""
            m_strLastURL = strURL

            ' For XeroPartnered and XeroPrivate, the verifier is wiped from the field itself, so
            ' it stays out of both the signature and the header from this call on. For XeroPublic,
            ' a verifier left over from the token exchange is still sent.
            If m_intAuthenticationMethod <> XeroProcessorAuthenticationMethodEnum.XeroPublic Then

                m_strVerificationCode = ""

            End If

            strContentType = CONTENT_TYPE
            strTimeStamp = CalculateTimeStamp()
            strNOnce = CalculateNOnce()
            strSignatureMethod = GetSignatureMethod()
            ' Key is consumer secret "&" access token secret. In private mode, CreateSignature
            ' ignores this key and uses the RSA private key instead.
            strSignature = CreateSignature(strKey:=StringsWrapper.PercentEncode(m_strConsumerSecret) & "&" & StringsWrapper.PercentEncode(
                                               m_strAccessTokenSecret),
                                           strHttpRequestMethod:=strHTTPMethod,
                                           strURL:=strURL,
                                           strContentType:=strContentType,
                                           strTimeStamp:=strTimeStamp,
                                           strNOnce:=strNOnce,
                                           strSignatureMethod:=strSignatureMethod,
                                           strVersion:=m_strVersion,
                                           strCallback:="",
                                           strToken:=m_strAccessToken,
                                           strVerificationCode:=m_strVerificationCode)
            ' Built in three pieces so the verifier can be inserted only when present, matching
            ' the base string, which includes it only when non-empty. The header stops at the
            ' trailing comma so the version can close it.
            strAuthorisationHeader = OAUTH_PARAM_PREFIX & " " &
                                     OAUTH_PARAM_CONSUMER_KEY & "=" & Chr(34) & StringsWrapper.PercentEncode(
                                                                                            m_strConsumerKey) & Chr(34) &
                                     "," &
                                     OAUTH_PARAM_NONCE & "=" & Chr(34) & StringsWrapper.PercentEncode(strNOnce) & Chr(34) & "," &
                                     OAUTH_PARAM_SIGNATURE & "=" & Chr(34) & StringsWrapper.PercentEncode(strSignature) & Chr(
                                                                                                            34) & "," &
                                     OAUTH_PARAM_SIGNATURE_METHOD & "=" & Chr(34) & StringsWrapper.PercentEncode(strSignatureMethod) &
                                     Chr(34) & "," &
                                     OAUTH_PARAM_TOKEN & "=" & Chr(34) & StringsWrapper.PercentEncode(m_strAccessToken) & Chr(34) & "," &
                                     OAUTH_PARAM_TIMESTAMP & "=" & Chr(34) & StringsWrapper.PercentEncode(strTimeStamp) & Chr(34) & ","

            If m_strVerificationCode.Length > 0 Then

                strAuthorisationHeader = strAuthorisationHeader & OAUTH_PARAM_VERIFIER & "=" & Chr(34) &
                                                                             StringsWrapper.PercentEncode(m_strVerificationCode) &
                                                                             Chr(34) & ","

            End If

            ' The version goes last with no trailing comma, completing the quoted, comma-separated
            ' list.
            strAuthorisationHeader = strAuthorisationHeader & OAUTH_PARAM_VERSION & "=" & Chr(34) &
                                                                             StringsWrapper.PercentEncode(m_strVersion) & Chr(34)
            objWebRequest = Me.CreateWebRequest(strMethod:=strHTTPMethod,
                                                strURL:=strURL,
                                                strAuthorisationHeader:=strAuthorisationHeader,
                                                varModifiedSince:=varModifiedSince)

            GetResponse(objWebRequest:=objWebRequest,
                        intExpectResult:=ParseResultEnum.ExpectXml, '-- Actually this applies to both ParseResultEnum.ExpectXml or Json
                        strResult:=strResult,
                        intResult:=intResult)

            Return intResult

        Catch ex As System.Exception

            Return XeroProcessorResultEnum.Fail

        End Try

    End Function

    ''' <summary>
    ''' Creates the HttpWebRequest, sets the Authorization header, method and timeout, and adds an
    ''' optional date header and optional body. The request is returned unsent, and GetResponse
    ''' performs the exchange.
    ''' </summary>
    Private Function CreateWebRequest(ByVal strMethod As String,
                                      ByVal strURL As String,
                                      ByVal strAuthorisationHeader As String,
                                      ByVal varModifiedSince As DateTime,
                                      Optional ByVal strContent As String = "",
                                      Optional ByVal strContentType As String = "") As HttpWebRequest

        Dim objRequestWriter As IO.StreamWriter = Nothing
        Dim objWebRequest As HttpWebRequest

        ' These are process-wide ServicePointManager settings. They apply to every later
        ' connection in the application, not just this request, and they force TLS 1.2 only.
        ServicePointManager.Expect100Continue = True
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
        ServicePointManager.DefaultConnectionLimit = 9999

        objWebRequest = CType(WebRequest.Create(strURL), HttpWebRequest)

        objWebRequest.Headers.Add("Authorization", strAuthorisationHeader)

        ' Nothing converts to DateTime.MinValue, so passing Nothing from the token calls skips the
        ' header.
        If Not DateTime.Equals(varModifiedSince, Nothing) Then

            ' The header uses the day before at 23:59:59, so a value on the 15th at 10:00 sends
            ' the 14th at 23:59:59, and changes made on the 15th still qualify. Headers.Add throws
            ' for this restricted header, so the internal AddWithoutValidate is called.
            objWebRequest.Headers.GetType().GetMethod("AddWithoutValidate", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(objWebRequest.Headers, New Object() {"If-Modified-Since", varModifiedSince.AddDays(-1).ToString("yyyy-MM-dd") + "T23:59:59"})

        End If

        objWebRequest.Method = strMethod
        objWebRequest.Timeout = m_intTimeoutLength

        ' The body is written only when both the content and its type are non-null and non-empty.
        ' All three callers in this class pass neither, so their requests carry no body.
        If Not strContent Is Nothing AndAlso Not strContentType Is Nothing AndAlso strContent.Length > 0 AndAlso strContentType.Length > 0 Then

            objWebRequest.ContentType = strContentType
            objWebRequest.ContentLength = CLng(strContent.Length)

            Try

                ' Writing to the request stream opens the connection. Any failure here is
                ' swallowed, and the request is still returned for GetResponse to try.
                objRequestWriter = New IO.StreamWriter(objWebRequest.GetRequestStream)
                objRequestWriter.Write(strContent)
                objRequestWriter.Flush()

            Catch ex As System.Exception

            End Try

            ' The writer is closed in its own Try so that a close error cannot escape either.
            Try

                If Not objRequestWriter Is Nothing Then

                    objRequestWriter.Close()
                    objRequestWriter = Nothing

                End If

            Catch ex As System.Exception

            End Try

        End If

        Return objWebRequest

    End Function

    ''' <summary>
    ''' Performs the exchange and gathers the status, description, headers and body. It delegates
    ''' classification to ParseResult, and on Success stores the token pair that matches
    ''' intExpectResult. It always leaves intResult set, starting from Fail.
    ''' </summary>
    Private Sub GetResponse(ByVal objWebRequest As HttpWebRequest,
                            ByVal intExpectResult As ParseResultEnum,
                            ByRef strResult As String,
                            ByRef intResult As XeroProcessorResultEnum)

        Dim objWebResponse As HttpWebResponse = Nothing
        Dim objResponseReader As IO.StreamReader = Nothing
        Dim objResponseStream As IO.Stream
        Dim intStatusCode As Integer
        Dim strResponseHeaders As String = ""
        Dim strStatusDescription As String = ""
        Dim strToken As String = ""
        Dim strTokenSecret As String = ""

        intResult = XeroProcessorResultEnum.Fail
        strResult = ""

        Try

            ' Error statuses such as 401 raise WebException. The response is then taken from the
            ' exception, so the error body can still be read and classified. When there is no
            ' response at all, such as a failed connection, objWebResponse stays Nothing.
            objWebResponse = CType(objWebRequest.GetResponse, HttpWebResponse)

        Catch ex As WebException

            objWebResponse = CType(ex.Response, HttpWebResponse)

        End Try

        Try

            If Not objWebResponse Is Nothing Then

                ' With no response, intStatusCode stays 0 and the description stays empty.
                ' ParseStatusText then falls through to Fail, and the body checks decide the
                ' result.
                intStatusCode = CInt(objWebResponse.StatusCode)
                strStatusDescription = objWebResponse.StatusDescription

            End If

        Catch ex As WebException

            intStatusCode = CInt(CType(ex.Response, HttpWebResponse).StatusCode)
            strStatusDescription = CType(ex.Response, HttpWebResponse).StatusDescription

        End Try

        Try

            If Not objWebResponse Is Nothing Then

                strResponseHeaders = objWebResponse.Headers.ToString

            Else

                strResponseHeaders = ""

            End If

        Catch ex As WebException

            strResponseHeaders = CType(ex.Response, HttpWebResponse).Headers.ToString

        End Try

        Try

            If Not objWebResponse Is Nothing Then

                objResponseStream = objWebResponse.GetResponseStream
                ' The reader detects the encoding from a byte order mark when one is present. Any
                ' read error leaves strResult empty.
                objResponseReader = New IO.StreamReader(objResponseStream, True)
                strResult = objResponseReader.ReadToEnd()

            Else

                strResult = ""

            End If

        Catch ex As System.Exception

            strResult = ""

        End Try

        Try

            If Not objResponseReader Is Nothing Then

                objResponseReader.Close()
                objResponseReader = Nothing

            End If

        Catch ex As System.Exception

        End Try

        ' Records the request's final absolute URI, which is the server address after any
        ' redirects the request followed.
        m_strLastURL = objWebRequest.RequestUri.AbsoluteUri
        m_strLastResponseHeaders = strResponseHeaders

        ' strToken and strTokenSecret are filled only by ParseResponseParameters, and only when a
        ' token is expected.
        intResult = ParseResult(intStatus:=intStatusCode,
                                strStatusText:=strStatusDescription,
                                strResponseText:=strResult,
                                strResponseHeaders:=strResponseHeaders,
                                intExpectResult:=intExpectResult,
                                strToken:=strToken,
                                strTokenSecret:=strTokenSecret)

        ' ExpectXml results fall into Case Else and store nothing. Data requests therefore never
        ' disturb the token fields.
        If intResult = XeroProcessorResultEnum.Success Then

            Select Case intExpectResult

                Case ParseResultEnum.ExpectAccessToken

                    m_strAccessToken = strToken
                    m_strAccessTokenSecret = strTokenSecret

                Case ParseResultEnum.ExpectTemporaryToken

                    m_strTemporaryToken = strToken
                    m_strTemporaryTokenSecret = strTokenSecret

                Case Else

            End Select

        End If

    End Sub

    ''' <summary>
    ''' Returns the Base64 signature of the base string from CreateBaseString. It uses HMAC-SHA1
    ''' over strKey for XeroPublic, or RSA-SHA1 with the configured private key for XeroPartnered
    ''' and XeroPrivate. Any exception yields an empty string, which is then sent as the signature.
    ''' </summary>
    Private Function CreateSignature(ByVal strKey As String, '-- strKey can differ from m_strConsumerSecret when we supply #temporaryTokenSecret# or #tokenSecret#
                                     ByVal strHttpRequestMethod As String,
                                     ByVal strURL As String,
                                     ByVal strContentType As String,
                                     ByVal strTimeStamp As String,
                                     ByVal strNOnce As String,
                                     ByVal strSignatureMethod As String,
                                     ByVal strVersion As String,
                                     ByVal strCallback As String,
                                     ByVal strToken As String,
                                     ByVal strVerificationCode As String) As String

        Dim strSignatureBaseString As String
        Dim baseString As Byte()
        Dim byteKey As Byte()
        Dim myhmacsha1 As HMACSHA1
        Dim byteHash As Byte()
        Dim strHash As String

        Try

            strSignatureBaseString = CreateBaseString(strHttpRequestMethod:=strHttpRequestMethod,
                                                      strURL:=strURL,
                                                      strContentType:=strContentType,
                                                      strTimeStamp:=strTimeStamp,
                                                      strNOnce:=strNOnce,
                                                      strSignatureMethod:=strSignatureMethod,
                                                      strVersion:=strVersion,
                                                      strCallback:=strCallback,
                                                      strToken:=strToken,
                                                      strVerificationCode:=strVerificationCode)

            ' The base string is hashed as UTF-8 bytes on both branches, so characters outside
            ' ASCII must be handled the same way on the server side.
            baseString = Encoding.UTF8.GetBytes(strSignatureBaseString)

            Select Case m_intAuthenticationMethod

                ' This must agree with GetSignatureMethod, which names RSA-SHA1 for exactly these
                ' two methods. Otherwise the declared method and the actual signature would
                ' differ.
                Case XeroProcessorAuthenticationMethodEnum.XeroPartnered,
                     XeroProcessorAuthenticationMethodEnum.XeroPrivate

                    byteKey = CryptographyWrapper.RSASHA1_KeyStringToByteArray(m_strRsaSha1PrivateKey)
                    byteHash = CryptographyWrapper.RSASHA1(byteKey, baseString)

                Case Else

                    ' Covers XeroPublic and any other value. The key string, for example
                    ' "abc&def", is used byte for byte as the HMAC key.
                    byteKey = Encoding.UTF8.GetBytes(strKey)
                    myhmacsha1 = New HMACSHA1(byteKey)
                    byteHash = myhmacsha1.ComputeHash(baseString)

            End Select

            strHash = Convert.ToBase64String(byteHash)
            byteKey = Nothing

            Return strHash

        Catch ex As System.Exception

            Return ""

        End Try

    End Function

    ''' <summary>
    ''' Names the algorithm that goes into both the base string and the header. XeroPublic and
    ''' unknown values give HMAC-SHA1, while XeroPartnered and XeroPrivate give RSA-SHA1.
    ''' </summary>
    Private Function GetSignatureMethod() As String

        Select Case m_intAuthenticationMethod

            Case XeroProcessorAuthenticationMethodEnum.XeroPublic

                Return OAUTH_PARAM_SIGNATURE_METHOD_HMAC_SHA1

            Case XeroProcessorAuthenticationMethodEnum.XeroPartnered

                Return OAUTH_PARAM_SIGNATURE_METHOD_RSA_SHA1

            Case XeroProcessorAuthenticationMethodEnum.XeroPrivate

                Return OAUTH_PARAM_SIGNATURE_METHOD_RSA_SHA1

            Case Else

                Return OAUTH_PARAM_SIGNATURE_METHOD_HMAC_SHA1

        End Select

    End Function

    ''' <summary>
    ''' Builds the OAuth signature base string. It collects the URL's query parameters and the OAuth
    ''' parameters into one sorted list keyed by name, joins them as encoded name=value pairs with
    ''' "&amp;", and returns METHOD&amp;URL&amp;PARAMS with each part percent-encoded. Any exception
    ''' gives an empty string.
    ''' </summary>
    Private Function CreateBaseString(ByVal strHttpRequestMethod As String,
                                      ByVal strURL As String,
                                      ByVal strContentType As String,
                                      ByVal strTimeStamp As String,
                                      ByVal strNOnce As String,
                                      ByVal strSignatureMethod As String,
                                      ByVal strVersion As String,
                                      ByVal strCallback As String,
                                      ByVal strToken As String,
                                      ByVal strVerificationCode As String) As String

        Dim objParameters As SafeSortedList(Of String, XeroOAuth10AParameter)
        Dim objParameter As XeroOAuth10AParameter
        Dim strNormalisedURL As String
        Dim strNormalisedParameters As String
        Dim intPos As Integer
        Dim strParameters As String
        Dim astrParameters As String()
        Dim i As Integer
        Dim astrPair As String()
        Dim strBaseString As String

        Try

            objParameters = New SafeSortedList(Of String, XeroOAuth10AParameter)

            ' The query is moved out of the URL, so the URL part of the base string has no "?". A
            ' "?" at position 0 is not treated as a query.
            intPos = strURL.IndexOf("?")

            If intPos > 0 Then

                strParameters = strURL.Substring(intPos + 1)
                strURL = strURL.Substring(0, intPos)
                ' Each query pair is split on "&" and then on "=", and the name and value are
                ' percent-decoded here so that they are encoded exactly once later. For example,
                ' "?b=2&a=x%20y" yields b=2 and a="x y".
                astrParameters = ValidationWrapper.SafeSplit(strParameters, "&")

                For i = 0 To astrParameters.Length - 1

                    astrPair = ValidationWrapper.SafeSplit(astrParameters(i), "=")

                    objParameter = New XeroOAuth10AParameter
                    objParameter.Name = StringsWrapper.PercentDecode(astrPair(0))
                    objParameter.Value = ""

                    ' Pieces after the first "=" are rejoined with "=", so "k=a=b" gives name "k"
                    ' and value "a=b". An empty piece before a later one is not rejoined, because
                    ' the test checks the value built so far.
                    For intPos = 1 To CInt(astrPair.GetUpperBound(0))

                        If objParameter.Value.Length > 0 Then objParameter.Value = objParameter.Value & "="

                        objParameter.Value = objParameter.Value & StringsWrapper.PercentDecode(astrPair(CInt(intPos)))

                    Next

                    objParameters.SafeAdd(objParameter.Name, objParameter)

                Next

            End If

            ' Optional parameters are added only when non-empty. This mirrors the headers, which
            ' must list exactly the signed set: the callback only in step one, and the token and
            ' verifier only when present.
            If strCallback.Length > 0 Then

                objParameter = New XeroOAuth10AParameter
                objParameter.Name = OAUTH_PARAM_CALLBACK
                objParameter.Value = strCallback

                objParameters.SafeAdd(objParameter.Name, objParameter)

            End If

            objParameter = New XeroOAuth10AParameter
            objParameter.Name = OAUTH_PARAM_CONSUMER_KEY
            objParameter.Value = m_strConsumerKey

            objParameters.SafeAdd(objParameter.Name, objParameter)

            objParameter = New XeroOAuth10AParameter
            objParameter.Name = OAUTH_PARAM_NONCE
            objParameter.Value = strNOnce

            objParameters.SafeAdd(objParameter.Name, objParameter)

            objParameter = New XeroOAuth10AParameter
            objParameter.Name = OAUTH_PARAM_SIGNATURE_METHOD
            objParameter.Value = strSignatureMethod

            objParameters.SafeAdd(objParameter.Name, objParameter)

            objParameter = New XeroOAuth10AParameter
            objParameter.Name = OAUTH_PARAM_TIMESTAMP
            objParameter.Value = strTimeStamp

            objParameters.SafeAdd(objParameter.Name, objParameter)

            If strToken.Length > 0 Then

                objParameter = New XeroOAuth10AParameter
                objParameter.Name = OAUTH_PARAM_TOKEN
                objParameter.Value = strToken

                objParameters.SafeAdd(objParameter.Name, objParameter)

            End If

            If strVerificationCode.Length > 0 Then

                objParameter = New XeroOAuth10AParameter
                objParameter.Name = OAUTH_PARAM_VERIFIER
                objParameter.Value = strVerificationCode

                objParameters.SafeAdd(objParameter.Name, objParameter)

            End If

            objParameter = New XeroOAuth10AParameter
            objParameter.Name = OAUTH_PARAM_VERSION
            objParameter.Value = strVersion

            objParameters.SafeAdd(objParameter.Name, objParameter)

            strNormalisedURL = strURL
            strNormalisedParameters = ""

            ' The list is walked in its sorted key order, not insertion order. For example,
            ' oauth_consumer_key comes before oauth_nonce, and a query name such as "page" falls
            ' among them by its own spelling.
            For Each objParameter In objParameters.Values

                If strNormalisedParameters.Length > 0 Then strNormalisedParameters = strNormalisedParameters & "&"

                strNormalisedParameters = strNormalisedParameters & StringsWrapper.PercentEncode(objParameter.Name) & "=" & StringsWrapper.PercentEncode(objParameter.Value)

            Next

            ' Each part is encoded again as a whole, so the "&" and "=" inside the parameter
            ' string are escaped. Only the two joining "&" remain literal.
            strBaseString = StringsWrapper.PercentEncode(strHttpRequestMethod) & "&" & StringsWrapper.PercentEncode(strNormalisedURL) & "&" & StringsWrapper.PercentEncode(strNormalisedParameters)

            Return strBaseString

        Catch ex As System.Exception

            Return ""

        End Try

    End Function

    ''' <summary>
    ''' Whole seconds from the epoch to the system time, rounded by CInt. For example, a moment
    ''' 1,000,000.6 seconds after the epoch gives "1000001".
    ''' </summary>
    Private Function CalculateTimeStamp() As String

        Dim dtmNow As DateTime = OperatingSystemWrapper.GetSystemTime

        Return CInt((dtmNow - TIMESTAMP_OFFSET).TotalSeconds).ToString("0")

    End Function

    ''' <summary>
    ''' Builds a 36-character nonce, one character per loop. A new Random is seeded on each call.
    ''' </summary>
    Private Function CalculateNOnce() As String

        Dim objRandomiser As Random
        Dim strNOnce As String = ""
        Dim intCount As Integer
        Dim intRandomNumber As Integer

        objRandomiser = New Random

        For intCount = 1 To 36

            ' Next(1, 36) returns 1 to 35, so the Substring index runs from 0 to 34. Characters
            ' are therefore taken only from the digits and the lowercase letters up to "y".
            intRandomNumber = objRandomiser.Next(1, 36)
            strNOnce = strNOnce & "0123456789abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUIVWXYZ".Substring(intRandomNumber - 1, 1)

        Next

        Return strNOnce

    End Function

    ''' <summary>
    ''' Runs the classifiers in a fixed order: status line, whole-body problem text, XML or JSON
    ''' shape, then form-encoded parameters. Each runs only while the result is still Fail, so the
    ''' first non-Fail answer wins.
    ''' </summary>
    Private Function ParseResult(ByVal intStatus As Integer,
                                 ByVal strStatusText As String,
                                 ByVal strResponseText As String,
                                 ByVal strResponseHeaders As String,
                                 ByVal intExpectResult As ParseResultEnum,
                                 Optional ByRef strToken As String = "",
                                 Optional ByRef strTokenSecret As String = "") As XeroProcessorResultEnum

        Dim intResult As XeroProcessorResultEnum

        m_strErrorString = ""

        intResult = XeroProcessorResultEnum.Fail

        ' Ordinary statuses, including 200, return Fail here. Success can therefore only come from
        ' one of the body checks that follow.
        If intResult = XeroProcessorResultEnum.Fail Then intResult = ParseStatusText(intStatus, strStatusText)

        If intResult = XeroProcessorResultEnum.Fail Then intResult = Me.ParseResponseValue(strResponseText:=strResponseText, strResponseHeaders:=strResponseHeaders)

        If intResult = XeroProcessorResultEnum.Fail Then intResult = Me.ParseResponseXmlOrJson(strResponseText:=strResponseText, strResponseHeaders:=strResponseHeaders, intExpectResult:=intExpectResult)

        If intResult = XeroProcessorResultEnum.Fail Then intResult = Me.ParseResponseParameters(strResponseText:=strResponseText, strResponseHeaders:=strResponseHeaders, intExpectResult:=intExpectResult, strToken:=strToken, strTokenSecret:=strTokenSecret)

        ' Only a plain Fail is recorded. A specific code such as Fail_TLS or Fail_Timeout leaves
        ' ErrorString empty.
        If intResult = XeroProcessorResultEnum.Fail Then m_strErrorString = intStatus & ": " & strStatusText & Environment.NewLine & strResponseText

        Return intResult

    End Function

    ''' <summary>
    ''' Checks the percent-decoded status description first. An exact "Precondition Failed" means
    ''' Fail_TLS, whatever the code. Only otherwise does the numeric status matter, with 504 giving
    ''' Fail_Timeout.
    ''' </summary>
    Private Function ParseStatusText(ByVal intStatus As Integer,
                                     ByVal strStatusText As String) As XeroProcessorResultEnum

        strStatusText = StringsWrapper.PercentDecode(strStatusText)

        Select Case strStatusText

            Case OAUTH_RESULT_PROBLEM_TLS_1_2_PRECONDITION

                Return XeroProcessorResultEnum.Fail_TLS

            Case Else

                Select Case intStatus

                    Case STATUS_ABNORMAL_TERMINATION

                        Return XeroProcessorResultEnum.Fail_ConnectionAbnormallyTerminated

                    Case STATUS_TIMEOUT

                        Return XeroProcessorResultEnum.Fail_Timeout

                    Case Else

                        Return XeroProcessorResultEnum.Fail

                End Select

        End Select

    End Function

    ''' <summary>
    ''' Also called by ParseResponseParameters with a single oauth_problem value. The whole
    ''' percent-decoded text must equal one constant exactly, otherwise the result is Fail.
    ''' </summary>
    Private Function ParseResponseValue(
                                     ByVal strResponseText As String,
                                     ByVal strResponseHeaders As String) As XeroProcessorResultEnum

        strResponseText = StringsWrapper.PercentDecode(strResponseText)

        Select Case strResponseText

            Case OAUTH_RESULT_PROBLEM_CONSUMER_KEY_UNKNOWN

                Return XeroProcessorResultEnum.Fail_ConsumerKeyUnknown

            Case OAUTH_RESULT_PROBLEM_PERMISSION_DENIED_1,
                 OAUTH_RESULT_PROBLEM_PERMISSION_DENIED_2

                Return XeroProcessorResultEnum.Fail_PermissionDenied

            Case OAUTH_RESULT_PROBLEM_RATE_LIMIT_EXCEEDED

                ' The lowercased headers decide which limit applies. A header line
                ' "X-Rate-Limit-Problem: minute" gives the per-minute result, and any other header
                ' set gives the per-day result.
                If strResponseHeaders.ToLower().Contains("x-rate-limit-problem: minute") Then

                    Return XeroProcessorResultEnum.Fail_RateLimitExceeded_60PerMinute

                Else

                    Return XeroProcessorResultEnum.Fail_RateLimitExceeded_5000PerDay

                End If

            Case OAUTH_RESULT_PROBLEM_TOKEN_REJECTED

                Return XeroProcessorResultEnum.Fail_10a_TokenRejected

            Case OAUTH_RESULT_PROBLEM_TOKEN_EXPIRED

                Return XeroProcessorResultEnum.Fail_TokenExpired

            Case OAUTH_RESULT_PROBLEM_NONCE_USED

                Return XeroProcessorResultEnum.Fail_10a_NonceUsed

            Case OAUTH_RESULT_PROBLEM_TIMESTAMP_REFUSED

                Return XeroProcessorResultEnum.Fail_10a_TimestampRefused

            Case OAUTH_RESULT_PROBLEM_SIGNATURE_METHOD_REJECTED

                Return XeroProcessorResultEnum.Fail_10a_SignatureMethodRejected

            Case OAUTH_RESULT_PROBLEM_SIGNATURE_INVALID

                Return XeroProcessorResultEnum.Fail_10a_SignatureInvalid

            Case Else

                Return XeroProcessorResultEnum.Fail

        End Select

    End Function

    ''' <summary>
    ''' Treats a body wrapped in angle brackets as XML and one wrapped in braces as JSON, matching
    ''' markers case-insensitively after lowercasing. Leading or trailing whitespace defeats both
    ''' tests and gives Fail.
    ''' </summary>
    Private Function ParseResponseXmlOrJson(ByVal strResponseText As String,
                                            ByVal strResponseHeaders As String,
                                            ByVal intExpectResult As ParseResultEnum) As XeroProcessorResultEnum

        If strResponseText.StartsWith("<") AndAlso strResponseText.EndsWith(">") Then

            ' Lowercased so that the lowercase marker constants match whatever casing the server
            ' uses.
            strResponseText = strResponseText.ToLower

            If Not strResponseText.Contains(OAUTH_RESULT_PROBLEM_API_EXCEPTION) AndAlso intExpectResult = ParseResultEnum.ExpectXml Then

                '-- This is XML that can be interpreted (or attempted to be interpreted) by the caller e.g. return an array to the User

                Return XeroProcessorResultEnum.Success

            Else

                '-- This is in fact XML but it is not what we're hoping for i.e. XML from which we can extract an array to pass to the User
                '-- OR we're expecting a Token but've got XML data

                If strResponseText.Contains(OAUTH_RESULT_PROBLEM_TLS_1_2_EXCEPTION_XML) Then

                    Return XeroProcessorResultEnum.Fail_TLS

                Else

                    If strResponseText.Contains(OAUTH_RESULT_PROBLEM_RUNTIME_EXCEPTION_XML) Then

                        Return XeroProcessorResultEnum.Fail_RuntimeException

                    Else

                        Return XeroProcessorResultEnum.Fail

                    End If

                End If

            End If

        ElseIf strResponseText.StartsWith("{") AndAlso strResponseText.EndsWith("}") Then

            strResponseText = strResponseText.ToLower

            ' JSON counts as Success without checking intExpectResult, unlike the XML branch,
            ' which demands ExpectXml.
            If Not strResponseText.Contains(OAUTH_RESULT_PROBLEM_API_EXCEPTION) Then

                '-- This is JSON that can be interpreted (or attempted to be interpreted) by the caller e.g. return an array to the User

                Return XeroProcessorResultEnum.Success

            Else

                '-- This is in fact JSON but it is not what we're hoping for i.e. JSON from which we can extract an array to pass to the User

                If strResponseText.Contains(OAUTH_RESULT_PROBLEM_TLS_1_2_EXCEPTION_JSON) Then

                    Return XeroProcessorResultEnum.Fail_TLS

                Else

                    If strResponseText.Contains(OAUTH_RESULT_PROBLEM_RUNTIME_EXCEPTION_JSON) Then

                        Return XeroProcessorResultEnum.Fail_RuntimeException

                    Else

                        Return XeroProcessorResultEnum.Fail

                    End If

                End If

            End If

        Else

            Return XeroProcessorResultEnum.Fail

        End If

    End Function

    ''' <summary>
    ''' Reads a form-encoded body such as "oauth_token=abc&amp;oauth_token_secret=def". Here
    ''' strToken becomes "abc", strTokenSecret becomes "def", and the result is Success. Values are
    ''' not percent-decoded.
    ''' </summary>
    Private Function ParseResponseParameters(ByVal strResponseText As String,
                                             ByVal strResponseHeaders As String,
                                             ByVal intExpectResult As ParseResultEnum,
                                             ByRef strToken As String,
                                             ByRef strTokenSecret As String) As XeroProcessorResultEnum

        Dim astrParameters As String()
        Dim i As Integer
        Dim astrPair As String()
        Dim strName As String
        Dim strValue As String
        Dim intResult As XeroProcessorResultEnum
        Dim blnExpectCategory As Boolean

        Try

            intResult = XeroProcessorResultEnum.Fail
            ' Any token expectation counts, so data requests never take token values from a reply.
            blnExpectCategory = intExpectResult <> ParseResultEnum.ExpectXml

            ' A body without "&", such as a lone "oauth_problem=x", is skipped here and stays
            ' Fail.
            If strResponseText.Contains("&") Then

                astrParameters = ValidationWrapper.SafeSplit(strResponseText, "&")

                For i = 0 To astrParameters.Length - 1

                    astrPair = ValidationWrapper.SafeSplit(astrParameters(i), "=")

                    ' Pairs are processed left to right and each match overwrites intResult. An
                    ' oauth_problem pair after the token pairs therefore replaces their Success.
                    strName = astrPair(0)
                    strValue = astrPair(1)

                    Select Case strName

                        Case OAUTH_RESULT_TOKEN

                            If blnExpectCategory Then

                                strToken = strValue
                                intResult = XeroProcessorResultEnum.Success

                            End If

                        Case OAUTH_RESULT_TOKEN_SECRET

                            If blnExpectCategory Then

                                strTokenSecret = strValue
                                intResult = XeroProcessorResultEnum.Success

                            End If

                        Case OAUTH_RESULT_PROBLEM

                            intResult = Me.ParseResponseValue(strResponseText:=strValue, strResponseHeaders:=strResponseHeaders)

                    End Select

                Next

            End If

            Return intResult

        Catch ex As System.Exception

            Return XeroProcessorResultEnum.Fail

        End Try

    End Function

    ''' <summary>
    ''' Tells GetResponse and the parsers what kind of reply the call needs. ExpectXml is used by
    ''' SendRequest for both XML and JSON data, and the two token values choose which token fields a
    ''' successful reply fills.
    ''' </summary>
    Private Enum ParseResultEnum

        ExpectXml
        ExpectAccessToken
        ExpectTemporaryToken

    End Enum

End Class
