Imports System.Net
Imports System.Xml
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json.Linq

Public Class GALTAREXProcessor

    'Standard MYOB error processing
    Private Const ERROR_GALTAREX_ACCESS_DENIED1 = """Message"": ""Access denied"""
    Private Const ERROR_GALTAREX_ACCESS_DENIED1_XML = "<Message>Access denied</Message>"
    Private Const ERROR_GALTAREX_ACCESS_DENIED2 = """Message"": ""You are not authorised to access this resource"""
    Private Const ERROR_GALTAREX_ACCESS_DENIED2_XML = "<Message>You are not authorised to access this resource</Message>"
    Private Const ERROR_GALTAREX_ACCESS_DENIED3 = """ErrorCode"": ""AccessDenied"""
    Private Const ERROR_GALTAREX_ACCESS_DENIED3_XML = "<ErrorCode>AccessDenied</ErrorCode>"
    Private Const ERROR_GALTAREX_INVALID_FILE_VERSION = """Message"": ""The Company File version is not supported."""
    Private Const ERROR_GALTAREX_INVALID_FILE_VERSION_XML = "<Message>The Company File version is not supported.</Message>"
    Private Const ERROR_GALTAREX_API_REQUIRED = """Message"": ""The version of AccountRight required to service this request is not installed. Please inform your Administrator to install all required versions."""
    Private Const ERROR_GALTAREX_API_REQUIRED_XML = "<Message>The version of AccountRight required to service this request is not installed. Please inform your Administrator to install all required versions.</Message>"
    Private Const ERROR_GALTAREX_API_EXCEPTION = """Message"": ""An exception was thrown that was not handled correctly. If this situation persists please contact developers@myob.com for further assistance."""
    Private Const ERROR_GALTAREX_API_EXCEPTION_XML = "<Message>An exception was thrown that was not handled correctly. If this situation persists please contact developers@myob.com for further assistance.</Message>"
    Private Const ERROR_GALTAREX_API_EXCEPTION_HTML_1 = "<title>Runtime Error</title>"
    Private Const ERROR_GALTAREX_API_EXCEPTION_HTML_2 = "<h2> <i>Runtime Error</i> </h2></span>"
    Private Const ERROR_GALTAREX_DEVELOPER_INACTIVE = """Name"": ""DeveloperInactive"""
    Private Const ERROR_GALTAREX_DEVELOPER_INACTIVE_XML = "<Name>DeveloperInactive</Name>"
    Private Const ERROR_GALTAREX_INTERNAL_SERVER_ERROR_HTML_1 = "<h1>Server Error</h1>"
    Private Const ERROR_GALTAREX_INTERNAL_SERVER_ERROR_HTML_2 = "<h2>500 - Internal server error.</h2>"

    'Rate limit errors
    Private Const ERROR_GALTAREX_RATE_LIMIT_PER_SECOND = """Message""[ ]*:[ ]*""API key has exceeded the per-second rate limit"""
    Private Const ERROR_GALTAREX_RATE_LIMIT_PER_DAY = """Message""[ ]*:[ ]*""API key has exceeded the daily rate limit"""

    'Cloud specific error processing
    Private Const ERROR_GALTAREX_ACCESS_REAUTHORISE = """Name"": ""OAuthTokenIsInvalid"""
    Private Const ERROR_GALTAREX_ACCESS_REAUTHORISE_2 = """Message"": ""The supplied OAuth token (Bearer) is not valid"""
    Private Const ERROR_GALTAREX_ACCESS_CODE_ERROR_JSON = """Error"": """

    'Result status codes
    Private Const ERROR_GALTAREX_RESPONSE_STATUS_SUCCESS = 200
    Private Const ERROR_GALTAREX_RESPONSE_STATUS_CREATED_OK = 201
    Private Const ERROR_GALTAREX_RESPONSE_STATUS_ACCEPTED = 202
    Private Const ERROR_GALTAREX_RESPONSE_STATUS_NOT_MODIFIED = 304
    Private Const ERROR_GALTAREX_RESPONSE_STATUS_BAD_REQUEST = 400
    Private Const ERROR_GALTAREX_RESPONSE_STATUS_UNAUTHORISED = 401
    Private Const ERROR_GALTAREX_RESPONSE_STATUS_FORBIDDEN = 403
    Private Const ERROR_GALTAREX_RESPONSE_STATUS_RESOURCE_NOT_FOUND = 404
    Private Const ERROR_GALTAREX_RESPONSE_STATUS_CONFLICT = 409
    Private Const ERROR_GALTAREX_RESPONSE_STATUS_RESOURCE_REMOVED = 410
    Private Const ERROR_GALTAREX_RESPONSE_STATUS_INTERNAL_SERVER_ERROR = 500
    Private Const ERROR_GALTAREX_RESPONSE_STATUS_NOT_IMPLEMENTED = 501
    Private Const ERROR_GALTAREX_RESPONSE_STATUS_TIMEOUT = 504

    'Invalid server
    Private Const ERROR_GALTAREX_INVALID_SERVER = -2147012889

    ''' <summary>
    ''' It ends with "/" because SendRequest appends the GUID straight after it.
    ''' RetrieveLatestVersionNumber and ConnectDataFile strip that slash before formatting.
    ''' </summary>
    Private Const DEFAULT_CLOUD_URL = "https://api.myob.com/accountright/"

    ''' <summary>
    ''' The values are bit flags tested with And, so WithNone (0) never matches WithLogin.
    ''' </summary>
    Private Enum CreateWebRequestTypeEnum
        WithNone = 0
        WithLogin = 1
    End Enum

    'Variables
    Private m_bolUseCloud As Boolean = False
    Private m_bolUseCloudFederatedLogin As Boolean = False
    Private m_strCloudURL As String = DEFAULT_CLOUD_URL
    Private m_strApiVersion As String = "v2"
    Private m_strLocalServerName As String = "localhost"
    Private m_intLocalServerPort As Integer = 8080
    Private m_intDepositID As System.Guid
    Private m_intPickupID As System.Guid
    Private m_strAccessCodeState As String

    'OAuth Web Address
    Private m_strCloudInitialiseAccessCodeURL As String = "https://app.vendor.example/api/InitialiseAccessCode"
    Private m_strCloudPickupAccessCodeURL As String = "https://app.vendor.example/api/PickupAccessCode"
    Private m_strCloudAccessCodeURL As String = "https://secure.myob.com/oauth2/account/authorize"
    Private m_strCloudAccessTokenURL As String = "https://secure.myob.com/oauth2/v1/authorize"
    Private m_strCloudRefreshTokenURL As String = "https://secure.myob.com/oauth2/v1/authorize"
    Private m_strCloudLogoutURL As String = "https://secure.myob.com/oauth2/Account/LogOff"
    Private m_strCloudAccessTokenMethod As String = "POST"
    Private m_strCloudRefreshTokenMethod As String = "POST"
    Private m_strCloudConsumerKey As String = ""
    Private m_strCloudConsumerSecret As String = ""
    Private m_strCloudRedirectURL As String = ""
    Private m_strCloudResponseType As String = "code"
    Private m_strCloudScope As String = "CompanyFile"
    Private m_strCloudAccessCode As String = ""
    Private m_strCloudAccessToken As String = ""
    Private m_strCloudRefreshToken As String = ""

    'Data file details
    Private m_strDataFilePath As String = ""
    Private m_strDataFileGUID As String = ""
    Private m_strDataFileCompanyName As String = ""
    Private m_strDataFileSerialNumber As String = ""
    Private m_strDataFileVersionNumber As String = ""
    ''' <summary>
    ''' Must end with "/" when set, because SendRequest and ConnectDataFile append the GUID
    ''' directly. The values produced by ParseDataFileServerURL and the local form both do.
    ''' </summary>
    Private m_strDataFileServerURL As String = ""
    ''' <summary>
    ''' Stays 0 until ConnectDataFile reads a positive value.
    ''' </summary>
    Private m_intDataFileCurrentFinancialYear As Short
    Private m_intDataFileLastMonthInFinancialYear As Byte

    'Login Credentials
    Private m_strUserName As String = ""
    Private m_strPassword As String = ""

    'Connection Properties
    Private m_intTimeoutLength As Integer = 60000
    ''' <summary>
    ''' Sent as $top, and also the step for $skip between pages.
    ''' </summary>
    Private m_intRecordsPerPage As Integer = 400
    ''' <summary>
    ''' Retries after the first attempt, so 5 allows up to 6 calls in total.
    ''' </summary>
    Private m_intRetryOnTimeout As Integer = 5
    Private m_intRetryOnException As Integer = 5

    'Details about last call
    Private m_strLastURL As String = ""
    Private m_strErrorString As String = ""
    Private m_strLastStatusText As String = ""
    Private m_strLastResponseHeaders As String = ""
    Private m_strLastEtag As String = ""

    'Properties - Connection
    Public Property UseCloud As Boolean
        Set(value As Boolean)
            m_bolUseCloud = value
        End Set
        Get
            Return m_bolUseCloud
        End Get
    End Property
    Public Property UseCloudFederatedLogin As Boolean
        Set(value As Boolean)
            m_bolUseCloudFederatedLogin = value
        End Set
        Get
            Return m_bolUseCloudFederatedLogin
        End Get
    End Property
    Public Property ApiVersion As String
        Set(value As String)
            m_strApiVersion = value
        End Set
        Get
            Return m_strApiVersion
        End Get
    End Property
    Public Property LocalServerName As String
        Set(value As String)
            m_strLocalServerName = value
        End Set
        Get
            Return m_strLocalServerName
        End Get
    End Property
    Public Property LocalServerPort As Integer
        Set(value As Integer)
            m_intLocalServerPort = value
        End Set
        Get
            Return m_intLocalServerPort
        End Get
    End Property

    'Properties - Data file
    Public Property DataFilePath As String
        Set(value As String)
            m_strDataFilePath = value
        End Set
        Get
            Return m_strDataFilePath
        End Get
    End Property
    Public Property DataFileGUID As String
        Set(value As String)
            m_strDataFileGUID = value
        End Set
        Get
            Return m_strDataFileGUID
        End Get
    End Property
    Public ReadOnly Property DataFileCompanyName As String
        Get
            Return m_strDataFileCompanyName
        End Get
    End Property
    Public ReadOnly Property DataFileSerialNumber As String
        Get
            Return m_strDataFileSerialNumber
        End Get
    End Property
    Public ReadOnly Property DataFileVersionNumber As String
        Get
            Return m_strDataFileVersionNumber
        End Get
    End Property
    Public Property DataFileServerURL As String
        Set(value As String)
            m_strDataFileServerURL = value
        End Set
        Get
            Return m_strDataFileServerURL
        End Get
    End Property
    Public ReadOnly Property DataFileCurrentFinancialYear As Short
        Get
            Return m_intDataFileCurrentFinancialYear
        End Get
    End Property
    Public ReadOnly Property DataFileLastMonthInFinancialYear As Byte
        Get
            Return m_intDataFileLastMonthInFinancialYear
        End Get
    End Property

    ''' <summary>
    ''' The cloud API's base address, ending in "/"; DEFAULT_CLOUD_URL unless set.
    ''' </summary>
    Public Property CloudURL As String
        Set(value As String)
            m_strCloudURL = value
        End Set
        Get
            Return m_strCloudURL
        End Get
    End Property

    'Cloud properties - OAuth URLs
    Public Property CloudInitialiseAccessCodeURL As String
        Set(value As String)
            m_strCloudInitialiseAccessCodeURL = value
        End Set
        Get
            Return m_strCloudInitialiseAccessCodeURL
        End Get
    End Property
    Public Property CloudPickupAccessCodeURL As String
        Set(value As String)
            m_strCloudPickupAccessCodeURL = value
        End Set
        Get
            Return m_strCloudPickupAccessCodeURL
        End Get
    End Property
    Public Property CloudAccessCodeURL As String
        Set(value As String)
            m_strCloudAccessCodeURL = value
        End Set
        Get
            Return m_strCloudAccessCodeURL
        End Get
    End Property
    Public Property CloudAccessCode As String
        Set(value As String)
            m_strCloudAccessCode = value
        End Set
        Get
            Return m_strCloudAccessCode
        End Get
    End Property
    Public Property DepositID As System.Guid
        Set(value As System.Guid)
            m_intDepositID = value
        End Set
        Get
            Return m_intDepositID
        End Get
    End Property
    Public Property PickupID As System.Guid
        Set(value As System.Guid)
            m_intPickupID = value
        End Set
        Get
            Return m_intPickupID
        End Get
    End Property
    Public Property AccessCodeState As String
        Set(value As String)
            m_strAccessCodeState = value
        End Set
        Get
            Return m_strAccessCodeState
        End Get
    End Property
    Public Property CloudAccessTokenURL As String
        Set(value As String)
            m_strCloudAccessTokenURL = value
        End Set
        Get
            Return m_strCloudAccessTokenURL
        End Get
    End Property
    Public Property CloudRefreshTokenURL As String
        Set(value As String)
            m_strCloudRefreshTokenURL = value
        End Set
        Get
            Return m_strCloudRefreshTokenURL
        End Get
    End Property
    Public Property CloudLogoutURL As String
        Set(value As String)
            m_strCloudLogoutURL = value
        End Set
        Get
            Return m_strCloudLogoutURL
        End Get
    End Property
    Public Property CloudAccessTokenMethod As String
        Set(value As String)
            m_strCloudAccessTokenMethod = value
        End Set
        Get
            Return m_strCloudAccessTokenMethod
        End Get
    End Property
    Public Property CloudRefreshTokenMethod As String
        Set(value As String)
            m_strCloudRefreshTokenMethod = value
        End Set
        Get
            Return m_strCloudRefreshTokenMethod
        End Get
    End Property
    Public Property CloudConsumerKey As String
        Set(value As String)
            m_strCloudConsumerKey = value
        End Set
        Get
            Return m_strCloudConsumerKey
        End Get
    End Property
    Public Property CloudConsumerSecret As String
        Set(value As String)
            m_strCloudConsumerSecret = value
        End Set
        Get
            Return m_strCloudConsumerSecret
        End Get
    End Property
    Public Property CloudRedirectURL As String
        Set(value As String)
            m_strCloudRedirectURL = value
        End Set
        Get
            Return m_strCloudRedirectURL
        End Get
    End Property
    Public Property CloudResponseType As String
        Set(value As String)
            m_strCloudResponseType = value
        End Set
        Get
            Return m_strCloudResponseType
        End Get
    End Property
    Public Property CloudScope As String
        Set(value As String)
            m_strCloudScope = value
        End Set
        Get
            Return m_strCloudScope
        End Get
    End Property
    Public Property CloudAccessToken As String
        Set(value As String)
            m_strCloudAccessToken = value
        End Set
        Get
            Return m_strCloudAccessToken
        End Get
    End Property
    Public Property CloudRefreshToken As String
        Set(value As String)
            m_strCloudRefreshToken = value
        End Set
        Get
            Return m_strCloudRefreshToken
        End Get
    End Property

    'Properties - Login Credentials
    Public Property UserName As String
        Set(value As String)
            m_strUserName = value
        End Set
        Get
            Return m_strUserName
        End Get
    End Property
    Public Property Password As String
        Set(value As String)
            m_strPassword = value
        End Set
        Get
            Return m_strPassword
        End Get
    End Property

    'Properties - Connection
    Public Property TimeoutLength As Integer
        Set(value As Integer)
            m_intTimeoutLength = value
        End Set
        Get
            Return m_intTimeoutLength
        End Get
    End Property
    Public Property RecordsPerPage As Integer
        Set(value As Integer)
            m_intRecordsPerPage = value
        End Set
        Get
            Return m_intRecordsPerPage
        End Get
    End Property
    Public Property RetryOnTimeout As Integer
        Set(value As Integer)
            m_intRetryOnTimeout = value
        End Set
        Get
            Return m_intRetryOnTimeout
        End Get
    End Property
    Public Property RetryOnException As Integer
        Set(value As Integer)
            m_intRetryOnException = value
        End Set
        Get
            Return m_intRetryOnException
        End Get
    End Property

    'Properties - Most recent call information
    Public ReadOnly Property LastURL As String
        Get
            Return m_strLastURL
        End Get
    End Property
    Public ReadOnly Property LastStatusText As String
        Get
            Return m_strLastStatusText
        End Get
    End Property
    Public ReadOnly Property LastResponseHeaders As String
        Get
            Return m_strLastResponseHeaders
        End Get
    End Property
    Public ReadOnly Property LastEtag As String
        Get
            Return m_strLastEtag
        End Get
    End Property
    Public ReadOnly Property ErrorString As String
        Get
            Return m_strErrorString
        End Get
    End Property

    ''' <summary>
    ''' Retrieves a list of available data files in the AccountRight application.
    ''' </summary>
    ''' <param name="bolForceLogout">Boolean to indicate if all current instances of the data file should be closed before the connection is attempted.</param>
    ''' <param name="objGALTAREXDataFileInformations">OUT: GALTAREXDataFileInformations collection containing information about any available data files.</param>
    ''' <returns>GALTAREXProcessorResultEnum</returns>
    Public Function RetrieveDataFiles(ByVal bolForceLogout As Boolean, ByRef objGALTAREXDataFileInformations As GALTAREXDataFileInformations) As GALTAREXProcessorResultEnum

        'Declare variables
        Dim objJsonRoot As JToken
        Dim objJsonIterator As JToken
        Dim objJsonLibraryPaths As JToken
        Dim objWebRequest As System.Net.HttpWebRequest
        Dim strURL As String
        Dim strResult As String
        Dim objGALTAREXDataFileInformation As GALTAREXDataFileInformation
        Dim bolResult As Boolean
        Dim intResult As GALTAREXProcessorResultEnum

        'Initialise
        strResult = ""
        objGALTAREXDataFileInformations = New GALTAREXDataFileInformations
        bolResult = True
        m_strLastURL = ""
        m_strLastStatusText = ""
        m_strLastResponseHeaders = ""
        m_strLastEtag = ""
        Try

            'Retrieve the listing of data files from the remote self hosted application
            If bolResult = True Then

                'Compose the URL string
                If m_bolUseCloud = True Then
                    ' In cloud mode the listing is requested for the current data file GUID.
                    strURL = String.Format(m_strCloudURL & "{0}/?format=json", m_strDataFileGUID)
                Else
                    strURL = "http://" + m_strLocalServerName + ":" + CStr(m_intLocalServerPort) + "/AccountRight/?format=json"
                End If

                'Initialise the web request
                objWebRequest = CreateWebRequest("GET", strURL, CreateWebRequestTypeEnum.WithLogin)

                'Get the response
                bolResult = GetResponse(objWebRequest, strResult, intResult)

            End If

            'Parse the json results
            If bolResult = True Then

                'Try parse the json response
                Try
                    ' An unparsable body leaves the collection empty and returns the status from
                    ' GetResponse.
                    objJsonRoot = JToken.Parse(strResult)
                Catch ex As Exception
                    objJsonRoot = Nothing
                End Try

                'Check if this is the AccountRight Cloud API
                Try
                    If m_bolUseCloud = True Then
                        ' SelectToken must find exactly one ProductVersion value. Three Parent
                        ' steps then climb from value to property, to file object, to the array
                        ' that holds the file objects, so the loop below walks file entries. If
                        ' there is no match, more than one match (SelectToken throws then) or
                        ' shallower nesting, the Catch runs and objJsonRoot stays as parsed.
                        objJsonLibraryPaths = objJsonRoot.SelectToken("$..ProductVersion").Parent.Parent.Parent
                        If objJsonLibraryPaths Is Nothing = False Then objJsonRoot = objJsonLibraryPaths
                    End If
                Catch ex As Exception
                    objJsonLibraryPaths = Nothing
                End Try
                objJsonLibraryPaths = Nothing

                'Validate the json content
                If Not objJsonRoot Is Nothing Then

                    'Iterate through all data file elements
                    For Each objJsonIterator In objJsonRoot
                        objGALTAREXDataFileInformation = CreateGALTAREXDataFileInformationFromJsonToken(objJsonIterator)
                        objGALTAREXDataFileInformations.Add(objGALTAREXDataFileInformation)
                    Next

                End If

            End If

        Catch ex As Exception
            ' Any exception returns an empty collection and Invalid_Unknown.
            intResult = GALTAREXProcessorResultEnum.Invalid_Unknown
            objGALTAREXDataFileInformations = New GALTAREXDataFileInformations
        End Try

        'Return the result
        Return intResult

    End Function

    ''' <summary>
    ''' Creates the default WebRequest object used for communication with the MYOB API
    ''' </summary>
    ''' <param name="strMethod">String. GET or POST</param>
    ''' <param name="strURL">String. The remote URL to interact with</param>
    ''' <param name="intType">CreateWebRequestTypeEnum. Indicates the type of WebRequest needed to be created</param>
    ''' <param name="strContent">Optional String. Content to post for POST requests</param>
    ''' <param name="strContentType">Optional String. Content MIME type to include in the request</param>
    ''' <returns>HttpWebRequest</returns>
    Private Function CreateWebRequest(ByVal strMethod As String, _
                                      ByVal strURL As String, _
                                      ByVal intType As CreateWebRequestTypeEnum, _
                                      Optional ByVal strContent As String = "", _
                                      Optional ByVal strContentType As String = "", _
                                      Optional ByVal strETag As String = "") As System.Net.HttpWebRequest

        'Declaration
        Dim objHttpWebRequest As System.Net.HttpWebRequest
        Dim streamOutput As IO.Stream
        Dim streamWriter As IO.StreamWriter = Nothing

        'Increase max connection timeout and connection limit before the connection
        'Enable TLS v1.2 for ssl connection
        ServicePointManager.Expect100Continue = True
        ' This assigns rather than adds, so only TLS 1.1 and 1.2 stay enabled for all later
        ' connections.
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12
        ' DefaultConnectionLimit applies only to service points created after it is set.
        ServicePointManager.DefaultConnectionLimit = 9999

        'Create and configure the HttpWebRequest object
        objHttpWebRequest = CType(WebRequest.Create(strURL), HttpWebRequest)

        'Process login
        If CBool(intType And CreateWebRequestTypeEnum.WithLogin) = True Then

            'Configure the HTTP request based on using cloud or AccountRight API
            If m_bolUseCloud = False Then

                'Add the company file login
                objHttpWebRequest.Headers.Add("x-myobapi-cftoken", StringsWrapper.Base64Encode(m_strUserName & ":" & m_strPassword))

            Else

                'Add tokens
                objHttpWebRequest.Headers.Add("Authorization", "Bearer " + m_strCloudAccessToken)
                ' With federated login the company file credentials are left out, and the bearer
                ' token and key alone identify the caller.
                If m_bolUseCloudFederatedLogin = False Then objHttpWebRequest.Headers.Add("x-myobapi-cftoken", StringsWrapper.Base64Encode(m_strUserName & ":" & m_strPassword))
                objHttpWebRequest.Headers.Add("x-myobapi-key", m_strCloudConsumerKey)

            End If

        End If
        ' The version header is sent only when ApiVersion is non-empty. Setting it to "" omits the
        ' header.
        If m_strApiVersion Is Nothing = False AndAlso m_strApiVersion.Length > 0 Then objHttpWebRequest.Headers.Add("x-myobapi-version", m_strApiVersion)
        ' Sending If-None-Match lets the server answer 304, which ParseResponse maps to
        ' Success_NotModified.
        If Not strETag Is Nothing AndAlso strETag.Length > 0 Then objHttpWebRequest.Headers.Add("if-none-match", strETag)

        objHttpWebRequest.Method = strMethod
        ' Timeout bounds the wait for the response and request stream. ReadWriteTimeout bounds
        ' each read or write on them. Both use the same value: 60000 ms (60 s) by default.
        objHttpWebRequest.Timeout = m_intTimeoutLength
        objHttpWebRequest.ReadWriteTimeout = m_intTimeoutLength

        'Set the content-type and body content
        If Not strContent Is Nothing AndAlso Not strContentType Is Nothing Then
            If strContent.Length > 0 AndAlso strContentType.Length > 0 Then

                'Add the content
                objHttpWebRequest.ContentType = strContentType
                ' ContentLength has to be set before the request stream is opened and must equal
                ' the bytes written. The StreamWriter below writes UTF-8 without a byte-order
                ' mark, so this count matches; for example "café" is 4 characters but 5 bytes.
                objHttpWebRequest.ContentLength = System.Text.Encoding.UTF8.GetByteCount(strContent)

                'Write the content to the stream
                Try
                    ' Opening the request stream starts sending, so the body goes out here, before
                    ' GetResponse is called. Write failures are swallowed and left for GetResponse
                    ' to report.
                    streamOutput = objHttpWebRequest.GetRequestStream
                    streamWriter = New IO.StreamWriter(streamOutput)
                    streamWriter.Write(strContent)
                    streamWriter.Flush()
                Catch ex As Exception
                    'No action necessary - at any point in the process if this fails it is most likely a server related issues
                Finally
                    Try
                        If Not streamWriter Is Nothing Then
                            streamWriter.Close()
                            streamWriter = Nothing
                            streamOutput = Nothing
                        End If
                    Catch ex As Exception
                        'No action required
                    End Try
                End Try

            End If
        End If

        'Return the web request object
        Return objHttpWebRequest

    End Function

    ''' <summary>
    ''' Retrieves the response to an HttpWebRequest
    ''' </summary>
    ''' <param name="objWebRequest">HttpWebRequest to process</param>
    ''' <param name="strResult">OUT: String containing the response text</param>
    ''' <param name="intResult">OUT: GALTAREXProcessorResultEnum with the processing status</param>
    ''' <returns>Boolean. True if the request was successful, false if an error occurred</returns>
    Private Function GetResponse(ByVal objWebRequest As HttpWebRequest, ByRef strResult As String, ByRef intResult As GALTAREXProcessorResultEnum) As Boolean

        'Declaration
        Dim objHttpWebResponse As HttpWebResponse = Nothing
        Dim streamInput As IO.Stream
        Dim streamReader As IO.StreamReader = Nothing
        Dim objResponseWebHeaders As WebHeaderCollection
        Dim intStatusCode As Integer
        Dim strStatusDescription As String = ""
        Dim bolResult As Boolean

        'Initialise
        intResult = GALTAREXProcessorResultEnum.Invalid_Unknown
        strResult = ""

        Try

            'Get the full response
            objHttpWebResponse = CType(objWebRequest.GetResponse(), HttpWebResponse)

        Catch wex As WebException

            'Extract data
            objHttpWebResponse = CType(wex.Response, HttpWebResponse)

            'Extract any potential error information
            Select Case wex.Status

                Case WebExceptionStatus.Timeout
                    ' A client-side timeout is given the 504 code, so it and a gateway timeout
                    ' both become Invalid_GALTAREX_Timeout, the result SendRequestRetry retries.
                    intStatusCode = ERROR_GALTAREX_RESPONSE_STATUS_TIMEOUT
                    strStatusDescription = wex.Message

                Case Else
                    ' With no response this is the WebExceptionStatus number, not an HTTP status.
                    ' It is replaced below when a response exists; otherwise ParseResponse reaches
                    ' its unknown branch and records the exception message.
                    intStatusCode = wex.Status
                    strStatusDescription = wex.Message

            End Select

        End Try

        'Extract the status code and description
        Try
            If Not objHttpWebResponse Is Nothing Then
                intStatusCode = objHttpWebResponse.StatusCode
                strStatusDescription = objHttpWebResponse.StatusDescription
            End If
        Catch wex As WebException
            'Extract data
            objHttpWebResponse = CType(wex.Response, HttpWebResponse)
            intStatusCode = objHttpWebResponse.StatusCode
            strStatusDescription = objHttpWebResponse.StatusDescription
        End Try

        'Extract the response headers and Etag
        Try

            If Not objHttpWebResponse Is Nothing Then

                objResponseWebHeaders = objHttpWebResponse.Headers

            Else

                objResponseWebHeaders = Nothing

            End If

        Catch wex As WebException

            'Extract data
            Try
                objResponseWebHeaders = CType(wex.Response, HttpWebResponse).Headers
            Catch ex As Exception
                objResponseWebHeaders = Nothing
            End Try

        Catch ex As Exception
            objResponseWebHeaders = Nothing
        End Try

        'Extract the status as text
        Try
            m_strLastStatusText = CStr(intStatusCode) & ": " & strStatusDescription
        Catch ex As Exception
            m_strLastStatusText = ""
        End Try

        'Get the response
        Try

            'Get the response text
            If Not objHttpWebResponse Is Nothing Then
                streamInput = objHttpWebResponse.GetResponseStream()
                ' The reader detects the encoding from a byte-order mark and otherwise reads
                ' UTF-8.
                streamReader = New IO.StreamReader(streamInput, True)
                strResult = streamReader.ReadToEnd()
            Else
                strResult = ""
            End If

        Catch ex As Exception
            ' If the body cannot be read, strResult is ""; the status code still goes to
            ' ParseResponse, so the result falls back to the code alone.
            strResult = ""
        End Try


        'Close the stream object
        Try

            If Not streamReader Is Nothing Then
                streamReader.Close()
                streamReader = Nothing
            End If

        Catch ex As Exception
            'No action necessary
        End Try

        'Extract the URL
        m_strLastURL = objWebRequest.RequestUri.AbsoluteUri

        'Update the response headers and Etag
        If Not objResponseWebHeaders Is Nothing Then

            'Get the headers
            Try
                m_strLastResponseHeaders = objResponseWebHeaders.ToString()
                If m_strLastResponseHeaders Is Nothing Then m_strLastResponseHeaders = ""
            Catch ex As Exception
                m_strLastResponseHeaders = ""
            End Try

            'Get the Etag
            Try
                ' Item returns Nothing when the header is absent. It is turned into "" so callers
                ' can test Length.
                m_strLastEtag = objResponseWebHeaders.Item("ETag")
                If m_strLastEtag Is Nothing Then m_strLastEtag = ""
            Catch ex As Exception
                m_strLastEtag = ""
            End Try

        Else
            m_strLastResponseHeaders = ""
            m_strLastEtag = ""
        End If

        'Process the result
        intResult = ParseResponse(bolResult, intStatusCode, strStatusDescription, strResult)

        'Return the result
        Return bolResult

    End Function

    Private Function GetResponsePDF(ByVal objWebRequest As HttpWebRequest, ByRef strResult As Byte(), ByRef intResult As GALTAREXProcessorResultEnum) As Boolean

        'Declaration
        Dim objHttpWebResponse As HttpWebResponse = Nothing
        Dim objInputStream As IO.BinaryReader = Nothing
        Dim streamInput As IO.Stream
        Dim byData As Byte
        Dim lstBytes As List(Of Byte)
        Dim objResponseWebHeaders As WebHeaderCollection
        Dim intStatusCode As Integer
        Dim strStatusDescription As String = ""
        Dim bolResult As Boolean
        Dim bolContinueReading As Boolean

        'Initialise
        intResult = GALTAREXProcessorResultEnum.Invalid_Unknown
        strResult = New Byte() {}

        Try

            'Get the full response
            objHttpWebResponse = CType(objWebRequest.GetResponse(), HttpWebResponse)

        Catch wex As WebException

            'Extract data
            objHttpWebResponse = CType(wex.Response, HttpWebResponse)

            'Extract any potential error information
            Select Case wex.Status

                Case WebExceptionStatus.Timeout
                    intStatusCode = ERROR_GALTAREX_RESPONSE_STATUS_TIMEOUT
                    strStatusDescription = wex.Message

                Case Else
                    intStatusCode = wex.Status
                    strStatusDescription = wex.Message

            End Select

        End Try

        'Extract the status code and description
        Try
            If Not objHttpWebResponse Is Nothing Then
                intStatusCode = objHttpWebResponse.StatusCode
                strStatusDescription = objHttpWebResponse.StatusDescription
            End If
        Catch wex As WebException
            'Extract data
            objHttpWebResponse = CType(wex.Response, HttpWebResponse)
            intStatusCode = objHttpWebResponse.StatusCode
            strStatusDescription = objHttpWebResponse.StatusDescription
        End Try

        'Extract the response headers and Etag
        Try

            If Not objHttpWebResponse Is Nothing Then

                objResponseWebHeaders = objHttpWebResponse.Headers

            Else

                objResponseWebHeaders = Nothing

            End If

        Catch wex As WebException

            'Extract data
            Try
                objResponseWebHeaders = CType(wex.Response, HttpWebResponse).Headers
            Catch ex As Exception
                objResponseWebHeaders = Nothing
            End Try

        Catch ex As Exception

            objResponseWebHeaders = Nothing

        End Try

        'Extract the status as text
        Try
            m_strLastStatusText = CStr(intStatusCode) & ": " & strStatusDescription
        Catch ex As Exception
            m_strLastStatusText = ""
        End Try

        'Get the response
        Try

            'Get the response bytes
            If Not objHttpWebResponse Is Nothing Then

                streamInput = objHttpWebResponse.GetResponseStream()
                objInputStream = New IO.BinaryReader(streamInput)

                'Read all of the bytes from the stream
                lstBytes = New List(Of Byte)
                bolContinueReading = True
                ' Bytes are read one at a time until EndOfStreamException ends the loop. Any other
                ' read exception is passed to the outer Catch, which empties the result.
                Do
                    Try
                        byData = objInputStream.ReadByte
                        lstBytes.Add(byData)
                        bolContinueReading = True
                    Catch nex As IO.EndOfStreamException
                        bolContinueReading = False
                    End Try
                Loop While bolContinueReading

                'Extract the final array
                strResult = lstBytes.ToArray

            Else
                strResult = New Byte() {}
            End If

        Catch ex As Exception
            strResult = New Byte() {}
        End Try

        'Close the stream object
        Try

            If Not objInputStream Is Nothing Then
                objInputStream.Close()
                objInputStream = Nothing
            End If

        Catch ex As Exception
            'No action necessary
        End Try

        'Extract the URL
        m_strLastURL = objWebRequest.RequestUri.AbsoluteUri

        'Update the response headers and Etag
        If Not objResponseWebHeaders Is Nothing Then

            'Get the headers
            Try
                m_strLastResponseHeaders = objResponseWebHeaders.ToString()
                If m_strLastResponseHeaders Is Nothing Then m_strLastResponseHeaders = ""
            Catch ex As Exception
                m_strLastResponseHeaders = ""
            End Try

            'Get the Etag
            Try
                m_strLastEtag = objResponseWebHeaders.Item("ETag")
                If m_strLastEtag Is Nothing Then m_strLastEtag = ""
            Catch ex As Exception
                m_strLastEtag = ""
            End Try

        Else
            m_strLastResponseHeaders = ""
            m_strLastEtag = ""
        End If

        'Process the result
        intResult = ParseResponse(bolResult, intStatusCode, strStatusDescription, "")

        'Return the result
        Return bolResult

    End Function

    ''' <summary>
    ''' Parses the response headers to identify all possible error codes returned by the MYOB API
    ''' </summary>
    ''' <param name="bolResult">OUT: Boolean. True if there are no errors, and false if errors exist</param>
    ''' <param name="intStatus">Integer. The status of the latest API call</param>
    ''' <param name="strStatusText">String. Any status response information</param>
    ''' <param name="strResponse">String. The text returned by the API call</param>
    ''' <returns>GALTAREXProcessorResultEnum indicating the type of error that occurred</returns>
    Private Function ParseResponse(ByRef bolResult As Boolean, _
                                   ByVal intStatus As Integer, _
                                   ByVal strStatusText As String, _
                                   ByVal strResponse As String) As GALTAREXProcessorResultEnum

        'Declaration
        Dim intResult As GALTAREXProcessorResultEnum

        'Clear class variables
        m_strErrorString = ""

        'Check the response for known errors
        Select Case True

            ' Select Case True takes the first branch whose test is true. Body text is checked
            ' before the status code, so an access-denied body fails the call even with a 200
            ' status. These denial texts also win over the rate-limit checks below.
            Case strResponse.Contains(ERROR_GALTAREX_ACCESS_REAUTHORISE) = True OrElse _
                 strResponse.Contains(ERROR_GALTAREX_ACCESS_REAUTHORISE_2) = True OrElse _
                 strResponse.Contains(ERROR_GALTAREX_ACCESS_DENIED1) = True OrElse _
                 strResponse.Contains(ERROR_GALTAREX_ACCESS_DENIED1_XML) = True OrElse _
                 strResponse.Contains(ERROR_GALTAREX_ACCESS_DENIED2) = True OrElse _
                 strResponse.Contains(ERROR_GALTAREX_ACCESS_DENIED2_XML) = True OrElse _
                 strResponse.Contains(ERROR_GALTAREX_ACCESS_DENIED3) = True OrElse _
                 strResponse.Contains(ERROR_GALTAREX_ACCESS_DENIED3_XML) = True

                'Check API access denied
                intResult = GALTAREXProcessorResultEnum.Invalid_GALTAREX_Access_Denied
                bolResult = False
                ' The whole response body is kept in ErrorString for the caller to inspect.
                m_strErrorString = strResponse

            ' Rate-limit bodies count only together with a 403 status. The daily limit is tested
            ' before the per-second one. A 403 with any other body falls through to
            ' Invalid_GALTAREX_App_Forbidden.
            Case (intStatus = ERROR_GALTAREX_RESPONSE_STATUS_FORBIDDEN AndAlso CheckResponseTextRegex(strResponse, ERROR_GALTAREX_RATE_LIMIT_PER_DAY))

                'Rate per day
                intResult = GALTAREXProcessorResultEnum.Invalid_GALTAREX_RateLimitPerDay
                bolResult = False
                m_strErrorString = strResponse

            Case (intStatus = ERROR_GALTAREX_RESPONSE_STATUS_FORBIDDEN AndAlso CheckResponseTextRegex(strResponse, ERROR_GALTAREX_RATE_LIMIT_PER_SECOND))

                'Rate per second
                intResult = GALTAREXProcessorResultEnum.Invalid_GALTAREX_RateLimitPerSecond
                bolResult = False
                m_strErrorString = strResponse

            Case strResponse.Contains(ERROR_GALTAREX_INVALID_FILE_VERSION) = True OrElse _
                 strResponse.Contains(ERROR_GALTAREX_INVALID_FILE_VERSION_XML) = True

                'Check data file version support
                intResult = GALTAREXProcessorResultEnum.Invalid_GALTAREX_File_Version
                bolResult = False
                m_strErrorString = strResponse

            Case strResponse.Contains(ERROR_GALTAREX_API_REQUIRED) = True OrElse _
                 strResponse.Contains(ERROR_GALTAREX_API_REQUIRED_XML) = True

                'API version not installed
                intResult = GALTAREXProcessorResultEnum.Invalid_GALTAREX_API_Required
                bolResult = False
                m_strErrorString = strResponse

            Case strResponse.Contains(ERROR_GALTAREX_API_EXCEPTION) = True OrElse _
                 strResponse.Contains(ERROR_GALTAREX_API_EXCEPTION_XML) = True OrElse _
                 strResponse.Contains(ERROR_GALTAREX_API_EXCEPTION_HTML_1) = True OrElse _
                 strResponse.Contains(ERROR_GALTAREX_API_EXCEPTION_HTML_2) = True

                'API exception error
                intResult = GALTAREXProcessorResultEnum.Invalid_GALTAREX_API_Exception
                bolResult = False
                m_strErrorString = strResponse

            Case InStr(1, strResponse, ERROR_GALTAREX_INTERNAL_SERVER_ERROR_HTML_1) > 0 Or _
                 InStr(1, strResponse, ERROR_GALTAREX_INTERNAL_SERVER_ERROR_HTML_2) > 0

                'API server error
                intResult = GALTAREXProcessorResultEnum.Invalid_GALTAREX_API_Server_Error
                bolResult = False
                m_strErrorString = strResponse

            Case strResponse.Contains(ERROR_GALTAREX_DEVELOPER_INACTIVE) = True OrElse _
                 strResponse.Contains(ERROR_GALTAREX_DEVELOPER_INACTIVE_XML) = True

                'Check inactive developer
                intResult = GALTAREXProcessorResultEnum.Invalid_GALTAREX_Developer_Inactive
                bolResult = False
                m_strErrorString = strResponse

            ' Any body containing "Error": " that matched none of the specific texts above fails
            ' as Invalid_Unknown, with the full body kept in ErrorString.
            Case strResponse.Contains(ERROR_GALTAREX_ACCESS_CODE_ERROR_JSON)

                'Check generic access code error
                intResult = GALTAREXProcessorResultEnum.Invalid_Unknown
                bolResult = False
                m_strErrorString = strResponse

            Case Else

                'Check for HTTP status codes
                Select Case intStatus

                    Case ERROR_GALTAREX_INVALID_SERVER

                        intResult = GALTAREXProcessorResultEnum.Invalid_GALTAREX_Server
                        bolResult = False

                    ' 200, 201 and 202 all count as plain success.
                    Case ERROR_GALTAREX_RESPONSE_STATUS_SUCCESS, _
                         ERROR_GALTAREX_RESPONSE_STATUS_CREATED_OK, _
                         ERROR_GALTAREX_RESPONSE_STATUS_ACCEPTED

                        intResult = GALTAREXProcessorResultEnum.Success
                        bolResult = True

                    ' 304 counts as success and bolResult is True, so callers must check for
                    ' Success_NotModified themselves before using the body.
                    Case ERROR_GALTAREX_RESPONSE_STATUS_NOT_MODIFIED

                        intResult = GALTAREXProcessorResultEnum.Success_NotModified
                        bolResult = True

                    Case ERROR_GALTAREX_RESPONSE_STATUS_BAD_REQUEST

                        intResult = GALTAREXProcessorResultEnum.Invalid_GALTAREX_Bad_Request
                        bolResult = False

                    Case ERROR_GALTAREX_RESPONSE_STATUS_UNAUTHORISED

                        ' 401 gives the same result as the access-denied texts, which is what
                        ' makes SendRequest try a single token refresh.
                        intResult = GALTAREXProcessorResultEnum.Invalid_GALTAREX_Access_Denied
                        bolResult = False

                    Case ERROR_GALTAREX_RESPONSE_STATUS_FORBIDDEN

                        intResult = GALTAREXProcessorResultEnum.Invalid_GALTAREX_App_Forbidden
                        bolResult = False

                    Case ERROR_GALTAREX_RESPONSE_STATUS_RESOURCE_NOT_FOUND

                        intResult = GALTAREXProcessorResultEnum.Invalid_GALTAREX_Item_Not_Found
                        bolResult = False

                    Case ERROR_GALTAREX_RESPONSE_STATUS_CONFLICT

                        intResult = GALTAREXProcessorResultEnum.Invalid_GALTAREX_Item_Conflict
                        bolResult = False

                    Case ERROR_GALTAREX_RESPONSE_STATUS_RESOURCE_REMOVED

                        intResult = GALTAREXProcessorResultEnum.Invalid_GALTAREX_Item_Removed
                        bolResult = False

                    Case ERROR_GALTAREX_RESPONSE_STATUS_INTERNAL_SERVER_ERROR

                        intResult = GALTAREXProcessorResultEnum.Invalid_GALTAREX_API_Server_Error
                        bolResult = False

                    ' 501 is reported as Invalid_GALTAREX_API_Required.
                    Case ERROR_GALTAREX_RESPONSE_STATUS_NOT_IMPLEMENTED

                        intResult = GALTAREXProcessorResultEnum.Invalid_GALTAREX_API_Required
                        bolResult = False

                    Case ERROR_GALTAREX_RESPONSE_STATUS_TIMEOUT

                        intResult = GALTAREXProcessorResultEnum.Invalid_GALTAREX_Timeout
                        bolResult = False

                    Case Else

                        'Unknown
                        intResult = GALTAREXProcessorResultEnum.Invalid_Unknown
                        bolResult = False
                        ' Only this branch builds ErrorString from the status: "code:
                        ' description", then the body on a new line when there is one.
                        m_strErrorString = CStr(intStatus) & ": " & strStatusText
                        If strResponse.Length > 0 Then m_strErrorString &= Environment.NewLine & strResponse

                End Select

        End Select

        'Return the result
        Return intResult

    End Function

    Private Function CheckResponseTextRegex(ByVal strResponseText As String, ByVal strRegex As String) As Boolean

        Try

            ' For a Nothing or empty text no Return runs, and the Boolean function returns its
            ' default, False.
            If strResponseText Is Nothing = False AndAlso strResponseText.Length > 0 Then
                ' A new Regex is built from the pattern on every call, and a single match is
                ' enough.
                Dim objRegex As New Regex(strRegex)
                If objRegex.Matches(strResponseText).Count > 0 Then

                    Return True

                Else

                    Return False

                End If
            End If

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Reads the two IDs from a flat JSON object by splitting text rather than with a JSON parser.
    ''' Both IDs must be present and valid GUIDs, or both are reset to Guid.Empty.
    ''' </summary>
    Private Function ParseResponseParameters_DepositPickupIDs(ByVal strResponseText As String) As GALTAREXProcessorResultEnum
        Dim strDepositID As String = ""
        Dim strPickupID As String = ""
        Dim strResponseArray() As String
        Dim intStatus As GALTAREXProcessorResultEnum = GALTAREXProcessorResultEnum.Invalid_GALTAREX_InitialiseAccessCode

        Try
            intStatus = GALTAREXProcessorResultEnum.Invalid_GALTAREX_InitialiseAccessCode

            'Remove braces
            If strResponseText.Length > 2 Then
                ' The text is not trimmed here, so leading or trailing whitespace hides the braces
                ' and the result is Invalid_GALTAREX_InitialiseAccessCode.
                If strResponseText.StartsWith("{") = True AndAlso strResponseText.EndsWith("}") Then
                    strResponseText = strResponseText.Substring(1, strResponseText.Length - 2)

                    'Split the fields
                    Dim strParameters() As String = ValidationWrapper.SafeSplit(strResponseText, ",")

                    For Each strParameter As String In strParameters

                        'Split out the token name and value
                        strResponseArray = ValidationWrapper.SafeSplit(strParameter, ":")
                        ' Keys are compared lower-cased with their quotes, so "DepositID" and
                        ' "depositId" both match but an unquoted key does not. Missing text after
                        ' a colon throws, and the Catch below handles it.
                        Select Case strResponseArray(0).Trim.ToLower
                            Case """depositid"""

                                'Deposit ID
                                strDepositID = strResponseArray(1).Trim
                                ' Quotes are stripped only from values longer than 2. Worked:
                                ' "abc" (length 5) becomes abc, while "" stays as two quote marks
                                ' and later fails Guid.Parse.
                                If strDepositID.Length > 2 Then
                                    If strDepositID.StartsWith("""") = True AndAlso strDepositID.EndsWith("""") = True Then
                                        strDepositID = strDepositID.Substring(1, strDepositID.Length - 2)
                                    End If
                                End If

                                'Indicate the success of this step
                                intStatus = GALTAREXProcessorResultEnum.Success

                            Case """pickupid"""

                                'Pickup ID
                                strPickupID = strResponseArray(1).Trim
                                If strPickupID.Length > 2 Then
                                    If strPickupID.StartsWith("""") = True AndAlso strPickupID.EndsWith("""") = True Then
                                        strPickupID = strPickupID.Substring(1, strPickupID.Length - 2)
                                    End If
                                End If

                                'Indicate the success of this step
                                intStatus = GALTAREXProcessorResultEnum.Success

                            Case Else

                                'Ignore the line

                        End Select

                    Next

                End If
            End If

        Catch ex As Exception
            intStatus = GALTAREXProcessorResultEnum.Invalid_GALTAREX_InitialiseAccessCode
        End Try

        Try
            ' Either key alone sets Success above, so this check is what requires both IDs. A
            ' Guid.Parse failure lands in the Catch and clears both.
            If intStatus = GALTAREXProcessorResultEnum.Success AndAlso strDepositID.Length > 0 AndAlso strPickupID.Length > 0 Then
                m_intDepositID = System.Guid.Parse(strDepositID)
                m_intPickupID = System.Guid.Parse(strPickupID)
            Else
                intStatus = GALTAREXProcessorResultEnum.Invalid_GALTAREX_InitialiseAccessCode
                m_intDepositID = System.Guid.Empty
                m_intPickupID = System.Guid.Empty
            End If
        Catch ex As Exception
            intStatus = GALTAREXProcessorResultEnum.Invalid_GALTAREX_InitialiseAccessCode
            m_intDepositID = System.Guid.Empty
            m_intPickupID = System.Guid.Empty
        End Try

        'Return the status
        Return intStatus

    End Function

    ''' <summary>
    ''' Reads the access code and optional data file details from a flat JSON object using the same
    ''' split-based parsing as the deposit and pickup IDs.
    ''' </summary>
    Private Function ParseResponseParameters_AccessCode(ByVal strResponseText As String) As GALTAREXProcessorResultEnum
        Dim strAccessCode As String = ""
        Dim strDataFileGUID As String = ""
        Dim strDataFileCompanyName As String = ""
        Dim strResponseArray() As String
        Dim intStatus As GALTAREXProcessorResultEnum = GALTAREXProcessorResultEnum.Invalid_GALTAREX_PickupAccessCode

        Try
            intStatus = GALTAREXProcessorResultEnum.Invalid_GALTAREX_PickupAccessCode

            'Remove braces
            strResponseText = strResponseText.Trim
            If strResponseText.Length > 2 Then
                If strResponseText.StartsWith("{") = True AndAlso strResponseText.EndsWith("}") Then
                    strResponseText = strResponseText.Substring(1, strResponseText.Length - 2)

                    'Split the fields
                    Dim strParameters() As String = ValidationWrapper.SafeSplit(strResponseText, ",")

                    For Each strParameter As String In strParameters

                        'Split out the token name and value
                        strResponseArray = ValidationWrapper.SafeSplit(strParameter, ":")
                        Select Case strResponseArray(0).Trim.ToLower
                            Case """accesscode"""

                                'Access code
                                strAccessCode = strResponseArray(1).Trim
                                If strAccessCode.Length > 2 Then
                                    If strAccessCode.StartsWith("""") = True AndAlso strAccessCode.EndsWith("""") = True Then
                                        strAccessCode = strAccessCode.Substring(1, strAccessCode.Length - 2)
                                    End If
                                End If

                                'Indicate the success of this step
                                intStatus = GALTAREXProcessorResultEnum.Success

                            Case """datafileid"""

                                'Data file ID
                                strDataFileGUID = strResponseArray(1).Trim
                                If strDataFileGUID.Length > 2 Then
                                    If strDataFileGUID.StartsWith("""") = True AndAlso strDataFileGUID.EndsWith("""") = True Then
                                        strDataFileGUID = strDataFileGUID.Substring(1, strDataFileGUID.Length - 2)
                                    End If
                                End If

                                'Indicate the success of this step
                                intStatus = GALTAREXProcessorResultEnum.Success

                            Case """datafilename"""

                                'Data file company name
                                strDataFileCompanyName = strResponseArray(1).Trim
                                If strDataFileCompanyName.Length > 2 Then
                                    If strDataFileCompanyName.StartsWith("""") = True AndAlso strDataFileCompanyName.EndsWith("""") = True Then
                                        strDataFileCompanyName = strDataFileCompanyName.Substring(1, strDataFileCompanyName.Length - 2)
                                    End If
                                End If

                                'Indicate the success of this step
                                intStatus = GALTAREXProcessorResultEnum.Success

                            Case Else

                                'Ignore the line

                        End Select

                    Next

                End If
            End If

        Catch ex As Exception
            intStatus = GALTAREXProcessorResultEnum.Invalid_GALTAREX_PickupAccessCode
        End Try

        ' Only the access code is required; the data file ID and name may be empty. The company
        ' name is also stored as DataFilePath, which ConnectDataFile first matches against
        ' LibraryPath before falling back to the GUID.
        If intStatus = GALTAREXProcessorResultEnum.Success AndAlso strAccessCode.Length > 0 Then
            m_strCloudAccessCode = strAccessCode
            m_strDataFileGUID = strDataFileGUID
            m_strDataFileCompanyName = strDataFileCompanyName
            m_strDataFilePath = strDataFileCompanyName
        Else
            intStatus = GALTAREXProcessorResultEnum.Invalid_GALTAREX_PickupAccessCode
            m_strCloudAccessCode = ""
            m_strDataFileGUID = ""
            m_strDataFileCompanyName = ""
            m_strDataFilePath = ""
        End If

        'Return the status
        Return intStatus

    End Function

    ''' <summary>
    ''' Builds one data file entry from a JSON object. Returns Nothing on any exception or when Name
    ''' or LibraryPath is empty.
    ''' </summary>
    Private Function CreateGALTAREXDataFileInformationFromJsonToken(ByVal objJsonToken As JToken) As GALTAREXDataFileInformation

        'Declaration
        Dim objGALTAREXDataFileInformation As GALTAREXDataFileInformation

        'Attempt to extract all relevant information
        Try

            'Iterate through the Json token
            objGALTAREXDataFileInformation = New GALTAREXDataFileInformation
            For Each objItem As JToken In objJsonToken
                If TypeOf objItem Is JProperty Then
                    Dim objJsonProperty As JProperty = CType(objItem, JProperty)

                    ' Names are lower-cased, so property matching ignores case. Children that are
                    ' not JProperty are skipped.
                    Dim strValueName As String = ValidationWrapper.SafeString(objJsonProperty.Name, "").ToLower
                    Dim strValueParameter As String = ValidationWrapper.SafeString(objJsonProperty.Value, "")

                    Select Case strValueName
                        Case "id"
                            objGALTAREXDataFileInformation.UID = strValueParameter
                        Case "name"
                            objGALTAREXDataFileInformation.Name = strValueParameter
                        Case "librarypath"
                            objGALTAREXDataFileInformation.Path = strValueParameter
                        Case "productversion"
                            objGALTAREXDataFileInformation.Version = strValueParameter
                    End Select

                End If
            Next

            'Set the data file server URL
            If m_bolUseCloud = True Then
                ' In the cloud each file can name its own server, so the base URL comes from that
                ' entry's Uri.
                objGALTAREXDataFileInformation.DataFileServerURL = ParseDataFileServerURL(GetJsonValue(objJsonToken, "Uri"))
            Else
                objGALTAREXDataFileInformation.DataFileServerURL = "http://" + m_strLocalServerName + ":" + CStr(m_intLocalServerPort) + "/AccountRight/"
            End If

            'Invalid responses
            If objGALTAREXDataFileInformation.Name.Length = 0 Or
               objGALTAREXDataFileInformation.Path.Length = 0 Then
                objGALTAREXDataFileInformation = Nothing
            End If

        Catch ex As Exception
            objGALTAREXDataFileInformation = Nothing
        End Try

        'Return the result
        Return objGALTAREXDataFileInformation

    End Function

    ''' <summary>
    ''' strLatestVersionNumber must arrive non-Nothing; its incoming value is the starting maximum.
    ''' On exception it is set to "" and Invalid_Unknown is returned.
    ''' </summary>
    Public Function RetrieveLatestVersionNumber(ByRef strLatestVersionNumber As String) As GALTAREXProcessorResultEnum

        'Declare variables
        Dim objJsonRoot As JToken
        Dim objJsonIterator As JToken
        Dim objJsonIterations As IEnumerable(Of JToken)
        Dim objWebRequest As System.Net.HttpWebRequest
        Dim strDataFileServerURL As String
        Dim strURL As String
        Dim strResult As String
        Dim strDataFileLibraryPath As String
        Dim bolResult As Boolean
        Dim intResult As GALTAREXProcessorResultEnum

        'Initialise
        strResult = ""
        Try
            bolResult = True
            m_strLastURL = ""
            m_strLastStatusText = ""
            m_strLastResponseHeaders = ""
            m_strLastEtag = ""

            'Load the data set
            If bolResult = True Then

                'Compose the URL string
                If m_bolUseCloud = True Then
                    If Not m_strDataFileServerURL Is Nothing AndAlso m_strDataFileServerURL.Length > 0 Then
                        strDataFileServerURL = m_strDataFileServerURL
                    Else
                        strDataFileServerURL = m_strCloudURL
                    End If
                    ' The slash is removed because the format below adds one between the base URL
                    ' and the GUID.
                    If strDataFileServerURL.EndsWith("/") Then strDataFileServerURL = strDataFileServerURL.Substring(0, strDataFileServerURL.Length - 1)
                    strURL = String.Format("{0}/{1}/?format=json", strDataFileServerURL, m_strDataFileGUID)
                Else
                    strURL = "http://" + m_strLocalServerName + ":" + CStr(m_intLocalServerPort) + "/AccountRight/?format=json"
                End If

                'Initialise the web request
                objWebRequest = CreateWebRequest("GET", strURL, CreateWebRequestTypeEnum.WithLogin)

                'Get the response
                bolResult = GetResponse(objWebRequest, strResult, intResult)

                'Parse the json result
                If bolResult = True Then

                    'Try parse the json response
                    Try
                        objJsonRoot = JToken.Parse(strResult)
                    Catch ex As Exception
                        objJsonRoot = Nothing
                    End Try

                    'Attempt to extract the version number
                    If Not objJsonRoot Is Nothing Then

                        ' A deep scan that collects every ProductVersion in the response, one per
                        ' listed file.
                        objJsonIterations = objJsonRoot.SelectTokens("$..ProductVersion")

                        'Extract the token number
                        For Each objJsonIterator In objJsonIterations
                            If TypeOf objJsonIterator Is JValue Then
                                strDataFileLibraryPath = ValidationWrapper.SafeString(CType(objJsonIterator, JValue).Value, "")
                                ' Values are compared as text with case ignored, not as numbers,
                                ' and the largest by String.Compare is kept. Passing "" in means
                                ' the first value found is taken.
                                If strLatestVersionNumber.Length = 0 Or String.Compare(strDataFileLibraryPath, strLatestVersionNumber, True) > 0 Then strLatestVersionNumber = strDataFileLibraryPath
                                strDataFileLibraryPath = ""
                            End If
                        Next

                    End If

                End If

            End If

        Catch ex As Exception
            intResult = GALTAREXProcessorResultEnum.Invalid_Unknown
            strLatestVersionNumber = ""
        End Try

        'Was this call successful
        Return intResult

    End Function

    Public Function ConnectLocalServer() As GALTAREXProcessorResultEnum

        'Declaration
        Dim objWebRequest As System.Net.HttpWebRequest
        Dim strURL As String
        Dim strResult As String = ""
        Dim intStatus As GALTAREXProcessorResultEnum = GALTAREXProcessorResultEnum.Success

        'Validate that the local server hasn't already been handled
        If intStatus = GALTAREXProcessorResultEnum.Success Then
            ' In cloud mode ValidateServer always succeeds; in local mode it only requires a
            ' non-empty server name.
            intStatus = ValidateServer()
        End If

        'Validate that a local AccountRight server has been specified
        If intStatus = GALTAREXProcessorResultEnum.Success Then

            Try

                'Initialise
                m_strLastURL = ""
                m_strLastStatusText = ""
                m_strLastResponseHeaders = ""
                m_strLastEtag = ""

                'Retrieve authentication from the remote self hosted application
                strURL = "http://" + m_strLocalServerName + ":" + CStr(m_intLocalServerPort) + "/AccountRight/?format=json"
                objWebRequest = CreateWebRequest("GET", strURL, CreateWebRequestTypeEnum.WithLogin)

                'Get the response
                GetResponse(objWebRequest, strResult, intStatus)

            Catch ex As Exception
                intStatus = GALTAREXProcessorResultEnum.Invalid_Unknown
            End Try

        End If

        'Was this call successful
        Return intStatus

    End Function

    ''' <summary>
    ''' Connects and extracts data regarding a specific data file
    ''' </summary>
    ''' <returns>GALTAREXProcessorResultEnum</returns>
    Public Function ConnectDataFile() As GALTAREXProcessorResultEnum

        'Declaration
        Dim objWebRequest As System.Net.HttpWebRequest
        Dim objJsonRoot As JToken
        Dim objJsonLibraryPaths As JToken
        Dim strURL As String
        Dim strResult As String = ""
        Dim strDataFileID As String
        Dim strDataFileServerURL As String
        Dim bolResult As Boolean
        Dim intStatus As GALTAREXProcessorResultEnum = GALTAREXProcessorResultEnum.Invalid_Unknown

        'Attempt to connect to local server
        Try

            'Initialise
            bolResult = True
            m_strLastURL = ""
            m_strLastStatusText = ""
            m_strLastResponseHeaders = ""
            m_strLastEtag = ""
            m_strDataFileCompanyName = ""
            m_strDataFileSerialNumber = ""
            m_strDataFileVersionNumber = ""
            ' Assigning Nothing to a value type sets 0, so a failed connect leaves both financial
            ' year fields at 0.
            m_intDataFileCurrentFinancialYear = Nothing
            m_intDataFileLastMonthInFinancialYear = Nothing

            'Validate the server specification
            If bolResult = True Then
                intStatus = ValidateServer()
                bolResult = (intStatus = GALTAREXProcessorResultEnum.Success)
            End If

            'Validate the data file path specification
            If bolResult = True Then
                ' A path is required even when a GUID is already set, so the GUID lookup below
                ' runs only when the path matches no LibraryPath.
                intStatus = ValidateDataFilePath()
                bolResult = (intStatus = GALTAREXProcessorResultEnum.Success)
            End If

            'Get the data file GUID and version number from the available list of data files
            If bolResult = True Then

                'Retrieve information for this specific data file
                If m_bolUseCloud = True Then
                    If Not m_strDataFileServerURL Is Nothing AndAlso m_strDataFileServerURL.Length > 0 Then
                        strDataFileServerURL = m_strDataFileServerURL
                    Else
                        strDataFileServerURL = m_strCloudURL
                    End If
                    If strDataFileServerURL.EndsWith("/") Then strDataFileServerURL = strDataFileServerURL.Substring(0, strDataFileServerURL.Length - 1)
                    strURL = String.Format("{0}/{1}/?format=json", strDataFileServerURL, m_strDataFileGUID)
                Else
                    strURL = "http://" + m_strLocalServerName + ":" + CStr(m_intLocalServerPort) + "/AccountRight/?format=json"
                End If

                'Initialise the web request
                objWebRequest = CreateWebRequest("GET", strURL, CreateWebRequestTypeEnum.WithLogin)

                'Get the response
                bolResult = GetResponse(objWebRequest, strResult, intStatus)

                'Create the json document from the result
                If bolResult = True Then

                    'Try parse the json response
                    Try
                        objJsonRoot = JToken.Parse(strResult)
                    Catch ex As Exception
                        objJsonRoot = Nothing
                    End Try

                    'Check if this is the AccountRight Cloud API
                    Try
                        If m_bolUseCloud = True Then
                            ' Same climb as in RetrieveDataFiles: from the one ProductVersion
                            ' value up to the array of file objects. If there is no match, several
                            ' matches or a different shape, objJsonRoot stays as parsed and the
                            ' lookups below query it directly.
                            objJsonLibraryPaths = objJsonRoot.SelectToken("$..ProductVersion").Parent.Parent.Parent
                            If objJsonLibraryPaths Is Nothing = False Then objJsonRoot = objJsonLibraryPaths
                        End If
                    Catch ex As Exception
                        objJsonLibraryPaths = Nothing
                    End Try
                    objJsonLibraryPaths = Nothing

                    'Attempt to extract the data file guid
                    bolResult = False
                    If bolResult = False Then
                        If m_strDataFilePath.Length > 0 Then

                            'Process the JSON tree until we get the correct library path tag
                            strDataFileID = GetDataFileJsonValue(objJsonRoot, "LibraryPath", m_strDataFilePath, "Id")
                            If strDataFileID.Length > 0 Then
                                m_strDataFileGUID = strDataFileID
                                bolResult = True
                            End If

                        End If
                    End If

                    'Attempt to get the library path by the data file GUID
                    If bolResult = False Then
                        If m_strDataFileGUID.Length > 0 Then

                            'Process the JSON tree until we get the correct library path tag
                            strDataFileID = GetDataFileJsonValue(objJsonRoot, "Id", m_strDataFileGUID, "LibraryPath")
                            If strDataFileID.Length > 0 Then
                                m_strDataFilePath = strDataFileID
                                bolResult = True
                            End If

                        End If
                    End If

                    'If the library path has been obtained then assume everything is set up
                    If bolResult = True Then

                        'Get the data file version number
                        m_strDataFileVersionNumber = GetDataFileJsonValue(objJsonRoot, "Id", m_strDataFileGUID, "ProductVersion")

                        'MYOB CloudPath
                        If m_bolUseCloud = True Then
                            m_strDataFileServerURL = ParseDataFileServerURL(GetDataFileJsonValue(objJsonRoot, "Id", m_strDataFileGUID, "Uri"))
                        Else
                            m_strDataFileServerURL = "http://" + m_strLocalServerName + ":" + CStr(m_intLocalServerPort) + "/AccountRight/"
                        End If

                    End If

                    'Process the bResult logic check again
                    If bolResult = False Then
                        intStatus = GALTAREXProcessorResultEnum.Invalid_GALTAREX_File_Not_Found
                        bolResult = False
                    Else
                        ' A file found with no ProductVersion is reported as an incompatible
                        ' version rather than as success.
                        If m_strDataFileVersionNumber.Length = 0 Then
                            intStatus = GALTAREXProcessorResultEnum.Invalid_GALTAREX_File_Version_Not_Compatible
                            bolResult = False
                        Else
                            intStatus = GALTAREXProcessorResultEnum.Success
                            bolResult = True
                        End If
                    End If

                    'Clear all unnecessary variables
                    objJsonRoot = Nothing

                End If

            End If

            'Read the GeneralLedger/AccountingProperties information
            If bolResult = True Then

                'Initialise the web request
                strURL = m_strDataFileServerURL & m_strDataFileGUID & "/GeneralLedger/AccountingProperties/?format=json"
                objWebRequest = CreateWebRequest("GET", strURL, CreateWebRequestTypeEnum.WithLogin)

                'Get the response
                bolResult = GetResponse(objWebRequest, strResult, intStatus)

                'Create the json document from the result
                If bolResult = True Then

                    'Try parse the json response
                    Try
                        objJsonRoot = JToken.Parse(strResult)
                    Catch ex As Exception
                        objJsonRoot = Nothing
                    End Try

                    'Get the financial year settings
                    m_intDataFileCurrentFinancialYear = ValidationWrapper.SafeInt16(GetJsonValue(objJsonRoot, "CurrentFinancialYear"), Nothing)
                    m_intDataFileLastMonthInFinancialYear = ValidationWrapper.SafeByte(GetJsonValue(objJsonRoot, "LastMonthFinancialYear"), Nothing)

                    'The financial year settings must have content
                    If m_intDataFileCurrentFinancialYear <= 0 Then
                        intStatus = GALTAREXProcessorResultEnum.Invalid_GALTAREX_App_Unauthorised
                        bolResult = False
                    ElseIf m_intDataFileLastMonthInFinancialYear <= 0 Then
                        intStatus = GALTAREXProcessorResultEnum.Invalid_GALTAREX_App_Unauthorised
                        bolResult = False
                    Else
                        intStatus = GALTAREXProcessorResultEnum.Success
                        bolResult = True
                    End If

                    'Clear all unnecessary variables
                    objJsonRoot = Nothing

                End If

            End If

            'Read the company serial number
            If bolResult = True Then

                'Initialise the web request
                strURL = m_strDataFileServerURL & m_strDataFileGUID & "/Company/?format=json"
                objWebRequest = CreateWebRequest("GET", strURL, CreateWebRequestTypeEnum.WithLogin)

                'Get the response
                bolResult = GetResponse(objWebRequest, strResult, intStatus)

                'Create the json document from the result
                If bolResult = True Then

                    'Try parse the json response
                    Try
                        objJsonRoot = JToken.Parse(strResult)
                    Catch ex As Exception
                        objJsonRoot = Nothing
                    End Try

                    'Get the new serial number and company name
                    m_strDataFileCompanyName = GetJsonValue(objJsonRoot, "CompanyName")
                    ' GetJsonValue deep-scans the document, so the first level of nesting does not
                    ' matter, but a name found more than once gives "".
                    m_strDataFileSerialNumber = GetJsonValue(objJsonRoot, "SerialNumber")

                    'Check if the serial number is empty - this could indicate a security issue
                    If m_strDataFileSerialNumber.Length = 0 Then
                        ' "N/A" keeps the serial number non-empty for callers even when the
                        ' company record has none.
                        m_strDataFileSerialNumber = "N/A"
                    End If

                    'All company names must have content
                    If m_strDataFileCompanyName.Length <= 0 Then
                        intStatus = GALTAREXProcessorResultEnum.Invalid_GALTAREX_App_Unauthorised
                        bolResult = False
                    Else
                        intStatus = GALTAREXProcessorResultEnum.Success
                        bolResult = True
                    End If

                    'Clear all unnecessary variables
                    objJsonRoot = Nothing

                End If

            End If

        Catch ex As Exception
            intStatus = GALTAREXProcessorResultEnum.Invalid_Unknown
        End Try

        'Was this call successful
        Return intStatus

    End Function

    Public Function GetCloudAccessCodeURL() As String
        Dim strStateID As String
        If Not m_strAccessCodeState Is Nothing AndAlso m_strAccessCodeState.Length > 0 Then
            strStateID = m_strAccessCodeState
        Else
            ' With no explicit state, the deposit ID is sent as state. Guid.ToString gives the
            ' lower-case hyphenated form.
            strStateID = m_intDepositID.ToString
        End If
        ' Only the redirect URL is percent-encoded. Consumer key, response type, scope and state
        ' are inserted as they stand, so they must already be URL-safe.
        Return m_strCloudAccessCodeURL & "?client_id=" & m_strCloudConsumerKey & "&redirect_uri=" & StringsWrapper.PercentEncode(m_strCloudRedirectURL) & "&response_type=" & m_strCloudResponseType & "&scope=" & m_strCloudScope & "&prompt=consent&state=" & strStateID
    End Function

    Public Function InitialiseAccessCode() As GALTAREXProcessorResultEnum
        Dim objWebRequest As HttpWebRequest
        Dim strURL As String
        Dim strResult As String = ""

        Try

            'Clear the existing data
            m_intDepositID = System.Guid.Empty
            m_intPickupID = System.Guid.Empty

            'Initialise the web request
            strURL = m_strCloudInitialiseAccessCodeURL
            ' Sent without credential headers and with no body.
            objWebRequest = CreateWebRequest("GET", strURL, CreateWebRequestTypeEnum.WithNone, "", "")

            'Get the response
            GetResponse(objWebRequest, strResult, InitialiseAccessCode)

            'Processes the success and return
            If InitialiseAccessCode = GALTAREXProcessorResultEnum.Success Then
                InitialiseAccessCode = ParseResponseParameters_DepositPickupIDs(strResult)
            Else
                InitialiseAccessCode = GALTAREXProcessorResultEnum.Invalid_GALTAREX_InitialiseAccessCode
                m_intDepositID = System.Guid.Empty
                m_intPickupID = System.Guid.Empty
            End If

        Catch ex As Exception
            InitialiseAccessCode = GALTAREXProcessorResultEnum.Invalid_GALTAREX_InitialiseAccessCode
            m_intDepositID = System.Guid.Empty
            m_intPickupID = System.Guid.Empty
        End Try

    End Function

    Public Function PickupAccessCode() As GALTAREXProcessorResultEnum
        Dim objWebRequest As HttpWebRequest
        Dim strURL As String
        Dim strResult As String = ""

        Try

            'Clear the existing data
            m_strCloudAccessCode = ""

            'Initialise the web request
            strURL = m_strCloudPickupAccessCodeURL & "?PickupID=" & m_intPickupID.ToString.ToLower
            objWebRequest = CreateWebRequest("GET", strURL, CreateWebRequestTypeEnum.WithNone, "", "")

            'Get the response
            GetResponse(objWebRequest, strResult, PickupAccessCode)

            'Processes the success and return
            If PickupAccessCode = GALTAREXProcessorResultEnum.Success Then
                PickupAccessCode = ParseResponseParameters_AccessCode(strResult)
            Else
                PickupAccessCode = GALTAREXProcessorResultEnum.Invalid_GALTAREX_PickupAccessCode
                m_strCloudAccessCode = ""
            End If

        Catch ex As Exception
            PickupAccessCode = GALTAREXProcessorResultEnum.Invalid_GALTAREX_PickupAccessCode
            m_strCloudAccessCode = ""
        End Try

    End Function

    Public Function ObtainCloudAccessToken() As GALTAREXProcessorResultEnum
        Dim objWebRequest As HttpWebRequest
        Dim strFormContent As String
        Dim strResultText As String = ""
        Dim objSecurityResult As JObject
        Dim strError As String

        Try

            'Clear all variables
            m_strCloudAccessToken = ""
            m_strCloudRefreshToken = ""
            m_strLastURL = ""
            m_strLastStatusText = ""
            m_strLastResponseHeaders = ""
            m_strLastEtag = ""

            'Process WebRequest
            If True Then

                'Configure
                strFormContent = "client_id=" + m_strCloudConsumerKey + _
                                 "&client_secret=" + m_strCloudConsumerSecret + _
                                 "&scope=" + m_strCloudScope + _
                                 "&code=" + m_strCloudAccessCode + _
                                 "&redirect_uri=" + StringsWrapper.PercentEncode(m_strCloudRedirectURL) + _
                                 "&grant_type=" + "authorization_code"

                'Form WebRequest
                objWebRequest = CreateWebRequest(m_strCloudAccessTokenMethod, m_strCloudAccessTokenURL, CreateWebRequestTypeEnum.WithNone, strFormContent, "application/x-www-form-urlencoded")

                'Process response
                If GetResponse(objWebRequest, strResultText, ObtainCloudAccessToken) = True Then

                    'We have got the response correctly back - parse Json
                    Try
                        objSecurityResult = JObject.Parse(strResultText)

                        'Check access_token
                        Try
                            ' A deep scan for the token. If it is missing, SelectToken gives
                            ' Nothing, Value throws, and the Catch stores "". Finding either token
                            ' sets Success.
                            m_strCloudAccessToken = objSecurityResult.SelectToken("$..access_token").Value(Of String)
                            ObtainCloudAccessToken = GALTAREXProcessorResultEnum.Success
                        Catch ex As Exception
                            m_strCloudAccessToken = ""
                        End Try

                        'Check refresh_token
                        Try
                            m_strCloudRefreshToken = objSecurityResult.SelectToken("$..refresh_token").Value(Of String)
                            ObtainCloudAccessToken = GALTAREXProcessorResultEnum.Success
                        Catch ex As Exception
                            m_strCloudRefreshToken = ""
                        End Try

                        'Check error
                        Try
                            ' A non-empty error field overrides the Success set above. With no
                            ' error field the Catch runs and the status stays as it was.
                            strError = objSecurityResult.SelectToken("$..error").Value(Of String)
                            If Not strError Is Nothing AndAlso strError.Length > 0 Then
                                ObtainCloudAccessToken = GALTAREXProcessorResultEnum.Invalid_Unknown
                            End If
                        Catch ex As Exception
                            strError = ""
                        End Try

                    Catch ex As Exception
                        ObtainCloudAccessToken = GALTAREXProcessorResultEnum.Invalid_Unknown
                        objSecurityResult = Nothing
                    End Try

                End If

            End If

        Catch ex As Exception
            ObtainCloudAccessToken = GALTAREXProcessorResultEnum.Invalid_Unknown
        End Try

    End Function

    Public Function RefreshCloudAccessToken() As GALTAREXProcessorResultEnum
        Dim objWebRequest As HttpWebRequest
        Dim strFormContent As String
        Dim strResultText As String = ""
        Dim objSecurityResult As JObject
        Dim strError As String

        Try

            'Clear the last URL
            m_strLastURL = ""
            m_strLastStatusText = ""
            m_strLastResponseHeaders = ""
            m_strLastEtag = ""

            'Configure
            strFormContent = "client_id=" + m_strCloudConsumerKey + _
                             "&client_secret=" + m_strCloudConsumerSecret + _
                             "&refresh_token=" + m_strCloudRefreshToken + _
                             "&grant_type=" + "refresh_token"

            'Form WebRequest
            objWebRequest = CreateWebRequest(m_strCloudAccessTokenMethod, m_strCloudAccessTokenURL, CreateWebRequestTypeEnum.WithNone, strFormContent, "application/x-www-form-urlencoded")

            'Process response
            If GetResponse(objWebRequest, strResultText, RefreshCloudAccessToken) = True Then

                'We have got the response correctly back - parse Json
                Try
                    objSecurityResult = JObject.Parse(strResultText)

                    'Check access_token
                    Try
                        m_strCloudAccessToken = objSecurityResult.SelectToken("$..access_token").Value(Of String)
                        RefreshCloudAccessToken = GALTAREXProcessorResultEnum.Success
                    Catch ex As Exception
                        m_strCloudAccessToken = ""
                    End Try

                    'Check refresh_token
                    Try
                        ' A refresh response without refresh_token blanks the stored refresh
                        ' token, even when a new access token was received.
                        m_strCloudRefreshToken = objSecurityResult.SelectToken("$..refresh_token").Value(Of String)
                        RefreshCloudAccessToken = GALTAREXProcessorResultEnum.Success
                    Catch ex As Exception
                        m_strCloudRefreshToken = ""
                    End Try

                    'Check error
                    Try
                        strError = objSecurityResult.SelectToken("$..error").Value(Of String)
                        If Not strError Is Nothing AndAlso strError.Length > 0 Then
                            RefreshCloudAccessToken = GALTAREXProcessorResultEnum.Invalid_Unknown
                        End If
                    Catch ex As Exception
                        strError = ""
                    End Try

                Catch ex As Exception
                    RefreshCloudAccessToken = GALTAREXProcessorResultEnum.Invalid_Unknown
                    objSecurityResult = Nothing
                End Try

            End If

        Catch ex As Exception
            RefreshCloudAccessToken = GALTAREXProcessorResultEnum.Invalid_Unknown
        End Try

        'Clear the local variables if an error occurred
        If RefreshCloudAccessToken <> GALTAREXProcessorResultEnum.Success And
           Not RefreshCloudAccessToken = GALTAREXProcessorResultEnum.Invalid_GALTAREX_TLS Then
            m_strCloudAccessToken = ""
            m_strCloudRefreshToken = ""
        End If

    End Function

    ''' <summary>
    ''' Processes a request against the MYOB API
    ''' </summary>
    ''' <param name="strMethod">String either containing GET or POST</param>
    ''' <param name="strURLFragment">String containing the URL fragment to process against the server or data file</param>
    ''' <param name="strContent">String. Optional content to add to the request</param>
    ''' <param name="strContentType">String. Optional content-type to specify in the request</param>
    ''' <param name="intNextPage">OUT: Integer. Indicates the next data page to process, 0 if finished</param>
    ''' <param name="strResult">OUT: String output from the MYOB API call</param>
    ''' <returns>GALTAREXProcessorResultEnum</returns>
    Public Function SendRequest(ByVal strMethod As String,
                                ByVal strURLFragment As String,
                                ByVal strContent As String,
                                ByVal strContentType As String,
                                ByRef intNextPage As Integer,
                                ByRef strResult As String) As GALTAREXProcessorResultEnum

        'Declaration
        Dim objWebRequest As HttpWebRequest
        Dim strURL As String
        Dim strResultText As String
        Dim bolTokenRefreshed As Boolean
        Dim bolContinue As Boolean
        Dim bolLogin As Boolean
        Dim intStatus As GALTAREXProcessorResultEnum

        Try

            'Clean output variables
            m_strLastURL = ""
            m_strLastStatusText = ""
            m_strLastResponseHeaders = ""
            m_strLastEtag = ""
            m_strErrorString = ""

            'Enter the main processing loop
            Do

                'Each iteration we stop unless we specifically want to continue
                bolContinue = False

                'Only do paging for the GET requests
                If strMethod = "GET" Then

                    'We must have received a next page for us to process further
                    bolLogin = (intNextPage > 0)

                Else

                    'Assume we can login to the remote server
                    bolLogin = True

                End If

                'Initialise the web request
                If bolLogin = True Then

                    'Create the first part of the URL
                    If m_bolUseCloud = True Then
                        ' A non-empty server URL must end with "/", because the GUID is appended
                        ' straight after it.
                        If m_strDataFileServerURL.Length > 0 Then
                            strURL = m_strDataFileServerURL
                        Else
                            strURL = m_strCloudURL
                        End If
                    Else
                        strURL = "http://" + m_strLocalServerName + ":" + CStr(m_intLocalServerPort) + "/AccountRight/"
                    End If

                    'Add the data file GUID portion
                    strURL &= m_strDataFileGUID

                    'Add a trailing "/" if required
                    If Not strURLFragment.StartsWith("/") Then strURL &= "/"

                    'Add the URL fragment
                    strURL &= strURLFragment

                    'For GET operations we request more than one page at a time setting the maximum number of records at a time
                    'Add the next page fragment if required
                    If String.Compare(strMethod, "GET", True) = 0 AndAlso
                       intNextPage >= 1 AndAlso
                       strURLFragment.Contains("$top") = False AndAlso
                       strURLFragment.Contains("$skip") = False Then
                        If strURLFragment.Contains("?") = False Then
                            strURL &= "?"
                        Else
                            strURL &= "&"
                        End If
                        ' Worked: with 400 records per page, page 1 gives $top=400&$skip=0 and
                        ' page 3 gives $top=400&$skip=800.
                        strURL &= "$top=" & CStr(m_intRecordsPerPage) & "&$skip=" & CStr(m_intRecordsPerPage * (intNextPage - 1))
                    End If

                    'Initialise the web request
                    objWebRequest = CreateWebRequest(strMethod, strURL, CreateWebRequestTypeEnum.WithLogin, strContent, strContentType)

                    'Get the response
                    bolLogin = GetResponse(objWebRequest, strResult, intStatus)

                    'If this is a login and there was no issue with the login
                    Select Case intStatus

                        Case GALTAREXProcessorResultEnum.Success

                            'By default, return blank value - 0 is only tollerated when included during pagination
                            'Otherwise assume API is not multi-record if 0 is specified
                            strResultText = strResult.ToLower
                            ' Matching is done on a lower-cased copy. A nil link in XML (with
                            ' either quote style) or null in JSON (written with exactly one space
                            ' after the colon) ends paging. Any other NextPageLink moves to the
                            ' next page. No link at all means the resource is not paged, and 0 is
                            ' returned.
                            If strResultText.Contains("<nextpagelink i:nil=""true""") Then

                                'Next page is nil - no next page for XML
                                intNextPage = 0

                            ElseIf strResultText.Contains("<nextpagelink i:nil='true'") Then

                                'Next page is nil - no next page for XML
                                intNextPage = 0

                            ElseIf strResultText.Contains("""nextpagelink"": null") Then

                                'Next page is null - no next page for JSON
                                intNextPage = 0

                            ElseIf strResultText.Contains("<nextpagelink") Then

                                'Add logic to increment next page
                                intNextPage += 1

                            ElseIf strResultText.Contains("""nextpagelink") Then

                                'Add logic to increment next page
                                intNextPage += 1

                            Else

                                'Next page is not found - pagination is not supported
                                intNextPage = 0

                            End If

                            'Remove looping
                            bolContinue = False

                        Case GALTAREXProcessorResultEnum.Invalid_GALTAREX_Access_Denied

                            ' Only one refresh is allowed per call. The request is resent whatever
                            ' the refresh returned, and a second denial is returned as
                            ' Invalid_GALTAREX_Access_Denied. The refresh runs whatever UseCloud is
                            ' set to.
                            If bolTokenRefreshed = False Then

                                'Refresh the cloud access token
                                intStatus = RefreshCloudAccessToken()

                                'Set the token refresh
                                bolTokenRefreshed = True
                                bolContinue = True

                            Else

                                'Token already refreshed
                                intStatus = GALTAREXProcessorResultEnum.Invalid_GALTAREX_Access_Denied
                                bolContinue = False

                            End If

                        ' Success_NotModified, timeouts and all other failures end the loop with
                        ' the status unchanged.
                        Case Else

                            'Invalid status
                            bolContinue = False

                    End Select

                End If

            Loop While bolContinue = True

        Catch ex As Exception
            intStatus = GALTAREXProcessorResultEnum.Invalid_Unknown
        End Try

        'Was this call successful
        Return intStatus

    End Function

    ''' <summary>
    ''' Fetches a binary body with no paging and no request content. Like SendRequest, it allows one
    ''' token refresh and resend.
    ''' </summary>
    Public Function SendRequestPDF(ByVal strMethod As String,
                                ByVal strURLFragment As String,
                                ByRef strResult As Byte()) As GALTAREXProcessorResultEnum

        'Declaration
        Dim objWebRequest As HttpWebRequest
        Dim strURL As String
        Dim bolTokenRefreshed As Boolean
        Dim bolContinue As Boolean
        Dim intStatus As GALTAREXProcessorResultEnum

        Try

            'Clean output variables
            m_strLastURL = ""
            m_strLastStatusText = ""
            m_strLastResponseHeaders = ""
            m_strLastEtag = ""
            m_strErrorString = ""

            'Enter the main processing loop
            Do

                'Each iteration we stop unless we specifically want to continue
                bolContinue = False

                'Create the first part of the URL
                If m_bolUseCloud = True Then
                    If m_strDataFileServerURL.Length > 0 Then
                        strURL = m_strDataFileServerURL
                    Else
                        strURL = m_strCloudURL
                    End If
                Else
                    strURL = "http://" + m_strLocalServerName + ":" + CStr(m_intLocalServerPort) + "/AccountRight/"
                End If

                'Add the data file GUID portion
                strURL &= m_strDataFileGUID

                'Add a trailing "/" if required
                If Not strURLFragment.StartsWith("/") Then strURL &= "/"

                'Add the URL fragment
                strURL &= strURLFragment

                'Initialise the web request
                objWebRequest = CreateWebRequest(strMethod, strURL, CreateWebRequestTypeEnum.WithLogin)

                'Get the response
                GetResponsePDF(objWebRequest, strResult, intStatus)

                'If this is a login and there was no issue with the login
                Select Case intStatus

                    Case GALTAREXProcessorResultEnum.Success

                        'Remove looping
                        bolContinue = False

                    Case GALTAREXProcessorResultEnum.Invalid_GALTAREX_Access_Denied

                        If bolTokenRefreshed = False Then

                            'Refresh the cloud access token
                            intStatus = RefreshCloudAccessToken()

                            'Set the token refresh
                            bolTokenRefreshed = True
                            bolContinue = True

                        Else

                            'Token already refreshed
                            intStatus = GALTAREXProcessorResultEnum.Invalid_GALTAREX_Access_Denied
                            bolContinue = False

                        End If

                    Case Else

                        'Invalid status
                        bolContinue = False

                End Select

            Loop While bolContinue = True

        Catch ex As Exception
            intStatus = GALTAREXProcessorResultEnum.Invalid_Unknown
        End Try

        'Was this call successful
        Return intStatus

    End Function

    ''' <summary>
    ''' Sends a conditional request with no paging. strETag goes out as If-None-Match and on Success
    ''' is replaced by the response ETag.
    ''' </summary>
    Public Function SendRequest(ByVal strMethod As String, _
                                ByVal strURLFragment As String, _
                                ByVal strContent As String, _
                                ByVal strContentType As String, _
                                ByRef strETag As String, _
                                ByRef strResult As String) As GALTAREXProcessorResultEnum

        'Declaration
        Dim objWebRequest As HttpWebRequest
        Dim strURL As String
        Dim bolTokenRefreshed As Boolean
        Dim bolContinue As Boolean
        Dim intStatus As GALTAREXProcessorResultEnum

        Try

            'Clean output variables
            m_strLastURL = ""
            m_strLastStatusText = ""
            m_strLastResponseHeaders = ""
            m_strLastEtag = ""
            m_strErrorString = ""

            'Enter the main processing loop
            Do

                'Each iteration we stop unless we specifically want to continue
                bolContinue = False

                'Create the first part of the URL
                If m_bolUseCloud = True Then
                    If m_strDataFileServerURL.Length > 0 Then
                        strURL = m_strDataFileServerURL
                    Else
                        strURL = m_strCloudURL
                    End If
                Else
                    strURL = "http://" + m_strLocalServerName + ":" + CStr(m_intLocalServerPort) + "/AccountRight/"
                End If

                'Add the data file GUID portion
                strURL &= m_strDataFileGUID

                'Add a trailing "/" if required
                If Not strURLFragment.StartsWith("/") Then strURL &= "/"

                'Add the URL fragment
                strURL &= strURLFragment

                'Initialise the web request
                objWebRequest = CreateWebRequest(strMethod, strURL, CreateWebRequestTypeEnum.WithLogin, strContent, strContentType, strETag)

                'Get the response
                GetResponse(objWebRequest, strResult, intStatus)

                'If this is a login and there was no issue with the login
                Select Case intStatus

                    Case GALTAREXProcessorResultEnum.Success

                        'Set the Etag
                        strETag = m_strLastEtag

                        'Remove looping
                        strResult.ToLower()
                        bolContinue = False

                    Case GALTAREXProcessorResultEnum.Invalid_GALTAREX_Access_Denied

                        If bolTokenRefreshed = False Then

                            'Refresh the cloud access token
                            intStatus = RefreshCloudAccessToken()

                            'Set the token refresh
                            bolTokenRefreshed = True
                            bolContinue = True

                        Else

                            'Token already refreshed
                            intStatus = GALTAREXProcessorResultEnum.Invalid_GALTAREX_Access_Denied
                            bolContinue = False

                        End If

                    Case Else

                        'Invalid status
                        bolContinue = False

                End Select

            Loop While bolContinue = True

        Catch ex As Exception
            intStatus = GALTAREXProcessorResultEnum.Invalid_Unknown
        End Try

        'Was this call successful
        Return intStatus

    End Function

    ''' <summary>
    ''' Executes a SendRequest using the same parameters, but in the instance of connection timeout failure will retry the calll
    ''' </summary>
    ''' <param name="strMethod">String either containing GET or POST</param>
    ''' <param name="strURLFragment">String containing the URL fragment to process against the server or data file</param>
    ''' <param name="strContent">String. Optional content to add to the request</param>
    ''' <param name="strContentType">String. Optional content-type to specify in the request</param>
    ''' <param name="intNextPage">OUT: Integer. Indicates the next data page to process, 0 if finished</param>
    ''' <param name="strResult">OUT: String output from the MYOB API call</param>
    ''' <returns>GALTAREXProcessorResultEnum</returns>
    Public Function SendRequestRetry(ByVal strMethod As String, _
                                     ByVal strURLFragment As String, _
                                     ByVal strContent As String, _
                                     ByVal strContentType As String, _
                                     ByRef intNextPage As Integer, _
                                     ByRef strResult As String) As GALTAREXProcessorResultEnum

        'Declaration
        Dim bolContinue As Boolean = False
        Dim intTimeoutIteration As Integer = 0
        Dim intExceptionIteration As Integer = 0
        Dim intStatus As GALTAREXProcessorResultEnum

        'Attempt then retry
        Do

            'Attempt the process
            intStatus = SendRequest(strMethod, strURLFragment, strContent, strContentType, intNextPage, strResult)

            'Check the status code to find out if we should retry
            Select Case intStatus

                Case GALTAREXProcessorResultEnum.Success

                    'Exit the loop
                    bolContinue = False

                Case GALTAREXProcessorResultEnum.Invalid_GALTAREX_Timeout

                    'Retry mode for connection timeout
                    intTimeoutIteration += 1
                    ' The count excludes the first attempt. Worked: RetryOnTimeout 5 allows up to
                    ' 6 calls, and 0 allows one. Attempts follow each other with no delay between
                    ' them.
                    bolContinue = (intTimeoutIteration <= m_intRetryOnTimeout)

                ' API exception pages and server errors are retried under their own counter,
                ' separate from the timeout counter.
                Case GALTAREXProcessorResultEnum.Invalid_GALTAREX_API_Exception, _
                     GALTAREXProcessorResultEnum.Invalid_GALTAREX_API_Server_Error

                    'Retry mode for data file timeout
                    intExceptionIteration += 1
                    bolContinue = (intExceptionIteration <= m_intRetryOnException)

                Case Else

                    'Exit on all other conditions
                    bolContinue = False

            End Select

        Loop While bolContinue = True

        'Return the result
        Return intStatus

    End Function

    Private Function ValidateDataFilePath() As GALTAREXProcessorResultEnum
        If m_strDataFilePath.Length = 0 Then
            Return GALTAREXProcessorResultEnum.Invalid_GALTAREX_File_Not_Specified
        Else
            Return GALTAREXProcessorResultEnum.Success
        End If
    End Function

    Private Function ValidateServer() As GALTAREXProcessorResultEnum
        'Ensure a local server is specified
        If m_bolUseCloud = False Then
            If m_strLocalServerName.Length = 0 Then
                Return GALTAREXProcessorResultEnum.Invalid_GALTAREX_Server_Not_Specified
            Else
                Return GALTAREXProcessorResultEnum.Success
            End If
        Else
            Return GALTAREXProcessorResultEnum.Success
        End If
    End Function

    Private Function CreateXmlDocument(ByVal strResult As String) As XmlDocument

        'Declarations
        Dim objXmlDocument As XmlDocument
        Dim objXmlNamespaceManager As XmlNamespaceManager

        'Create the XML document
        Try
            objXmlDocument = New XmlDocument
            ' With no resolver, external DTDs and entities are not fetched while loading.
            objXmlDocument.XmlResolver = Nothing
            objXmlDocument.LoadXml(strResult)
            objXmlNamespaceManager = New XmlNamespaceManager(objXmlDocument.NameTable)
            objXmlNamespaceManager.AddNamespace("myob", "http://schemas.datacontract.org/2004/07/MYOB.AccountRight.API.Core.Interfaces")
        Catch ex As Exception
            objXmlDocument = Nothing
        End Try

        'Return the result
        Return objXmlDocument

    End Function

    ''' <summary>
    ''' XPath expressions are tried in order and the first non-empty result wins. An empty list or
    ''' an invalid expression moves on to the next one, and Nothing is returned when none match.
    ''' </summary>
    Private Function GetXmlNodes(ByVal objXmlDocument As XmlDocument, ByVal strTags() As String) As XmlNodeList

        'Declaration
        Dim objXmlNodeList As XmlNodeList = Nothing

        'Attempt to retrieve each record
        For Each strTag As String In strTags
            Try
                If objXmlNodeList Is Nothing = True Then

                    'Try to load the XML
                    objXmlNodeList = objXmlDocument.DocumentElement.SelectNodes(strTag)

                    'Remove any blank node results
                    If Not objXmlNodeList Is Nothing AndAlso objXmlNodeList.Count = 0 Then
                        objXmlNodeList = Nothing
                    End If

                End If
            Catch ex As Exception
                objXmlNodeList = Nothing
            End Try

            'Exit if we've successfully loaded something
            If Not objXmlNodeList Is Nothing Then Exit For

        Next

        'Return the result
        Return objXmlNodeList

    End Function

    ''' <summary>
    ''' Finds the file object whose strKey equals strKeyValue and returns its strResultName value as
    ''' text, or "" when there is no single match.
    ''' </summary>
    Private Function GetDataFileJsonValue(ByVal objJsonDocument As JToken, ByVal strKey As String, ByVal strKeyValue As String, ByVal strResultName As String) As String
        Dim strQuery As String
        Dim objResult As Object
        Try
            ' Backslashes are escaped before quotes, so the backslash added for a quote is not
            ' doubled. Worked: a key value of A'B\C becomes 'A\'B\\C' inside the filter.
            strQuery = "$.[?(@" & strKey & " == '" & strKeyValue.Replace("\", "\\").Replace("'", "\'") & "')]." & strResultName
            ' Newtonsoft's SelectToken throws when the path matches more than one token, so
            ' duplicate keys give "" here. A match that is an object or array rather than a JValue
            ' also gives "".
            objResult = objJsonDocument.SelectToken(strQuery)
        Catch ex As Exception
            objResult = Nothing
        End Try
        If TypeOf (objResult) Is JValue Then
            Return ValidationWrapper.SafeString(CType(objResult, JValue).Value, "")
        Else
            Return ""
        End If
    End Function

    Private Function GetJsonValue(ByVal objJsonDocument As JToken, ByVal strValueName As String) As String
        Dim objResult As Object
        Dim strQuery As String
        Try
            ' "$.." searches every level of the document. Property names are matched
            ' case-sensitively.
            strQuery = "$.." & strValueName
            objResult = objJsonDocument.SelectToken(strQuery)
        Catch ex As Exception
            objResult = Nothing
        End Try
        If TypeOf (objResult) Is JValue Then
            Return ValidationWrapper.SafeString(CType(objResult, JValue).Value, "")
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Reduces a file's Uri to its server base ending in "accountright/". Empty input, or input
    ''' with no "/accountright" after the first character, gives the default cloud URL.
    ''' </summary>
    Private Function ParseDataFileServerURL(ByVal strInput As String) As String
        If strInput.Length > 0 Then
            strInput = strInput.ToLower
            ' The whole URL is lower-cased before the search. Worked: X/AccountRight/abc, where X
            ' is the scheme and host, becomes lower-cased X followed by "/accountright/".
            Dim intIndex = strInput.IndexOf("/accountright")
            If intIndex > 0 Then
                strInput = strInput.Substring(0, intIndex + 1)
                If strInput.EndsWith("/") = False Then strInput &= "/"
                strInput &= "accountright/"
            Else
                strInput = m_strCloudURL
            End If
        Else
            strInput = m_strCloudURL
        End If
        Return strInput
    End Function

End Class
