''' <summary>
''' Reads the settings for the 10a connection from an INI file and exposes them as read-only
''' properties. The constructor calls Read, so a new instance already holds every value, and calling
''' Read again rereads the file and overwrites all fields. Each resource section supplies a URL and,
''' for the token and test sections, a request method. The consumer key and secret come from a
''' section named after the active product, fall back as a pair to a DEFAULT section, and are
''' decoded only when both are present.
''' </summary>
Public Class XeroConnectionIniFile10a

    ''' <summary>
    ''' Section names; the setup, token, authorize and test sections are fixed, while the
    ''' credentials section is named at run time by the product name.
    ''' </summary>
    Private Const XERO_SECTION_SETUP_RESOURCE = "XERO SETUP RESOURCE"
    Private Const XERO_SECTION_TEMPORARY_REQUEST_TOKEN_RESOURCE = "XERO TEMPORARY REQUEST TOKEN RESOURCE"
    Private Const XERO_SECTION_AUTHORIZE_RESOURCE = "XERO AUTHORIZE RESOURCE"
    Private Const XERO_SECTION_ACCESS_TOKEN_RESOURCE = "XERO ACCESS TOKEN RESOURCE"
    Private Const XERO_SECTION_DEFAULT_PRODUCT = "DEFAULT"
    Private Const XERO_SECTION_TEST_URL = "XERO TEST URL"

    ''' <summary>
    ''' Key names; URL and Method repeat across sections, so each value is addressed by its section
    ''' plus key.
    ''' </summary>
    Private Const XERO_VALUE_METHOD = "Method"
    Private Const XERO_VALUE_URL = "URL"
    Private Const XERO_VALUE_CONSUMER_KEY = "ConsumerKey"
    Private Const XERO_VALUE_CONSUMER_SECRET = "ConsumerSecret"
    Private Const XERO_VALUE_PARAMETER_OAUTHTOKEN = "ParameterToken"
    Private Const XERO_VALUE_PARAMETER_SCOPE = "ParameterScope"

    ''' <summary>
    ''' Every field is set only by Read and holds the entry as read, except the consumer pair, which
    ''' Read may decode.
    ''' </summary>
    Private m_strSetupURL As String

    Private m_strTemporaryTokenUrl As String
    Private m_strTemporaryTokenMethod As String

    Private m_strAuthoriseURL As String
    Private m_strAuthoriseParameterOAuthToken As String
    Private m_strAuthoriseParameterScope As String

    Private m_strAccessTokenUrl As String
    Private m_strAccessTokenMethod As String

    Private m_strTestUrl As String
    Private m_strTestMethod As String

    ''' <summary>
    ''' Hold decoded text when both entries were found, otherwise the text exactly as read.
    ''' </summary>
    Private m_strConsumerKey As String
    Private m_strConsumerSecret As String

    Public Sub New()
        Read()
    End Sub

    ''' <summary>
    ''' Resolves the product name and the file name afresh on every call, then reads each entry with
    ''' an empty default passed to GetValue.
    ''' </summary>
    Public Sub Read()

        Dim strFileName As String
        Dim strProductName As String

        ' The product name is used as the INI section name for the consumer key and secret further
        ' down.
        strProductName = Data.Configuration.ActiveAppSpace.Singleton.InitialisationOptions.ProductName

        '-----------------------------------------------------------------------------------------------
        ' find the file and check exists
        '-----------------------------------------------------------------------------------------------
        strFileName = Data.Configuration.AppSpaceFileSystem.GetXero10AConnectionFileName()

        '-----------------------------------------------------------------------------------------------
        m_strSetupURL = Core.IniFileWrapper.GetValue( _
            strFileName, _
            XERO_SECTION_SETUP_RESOURCE, _
            XERO_VALUE_URL, _
            "")
        '-----------------------------------------------------------------------------------------------
        m_strTemporaryTokenUrl = Core.IniFileWrapper.GetValue( _
            strFileName, _
            XERO_SECTION_TEMPORARY_REQUEST_TOKEN_RESOURCE, _
            XERO_VALUE_URL, _
            "")
        m_strTemporaryTokenMethod = Core.IniFileWrapper.GetValue( _
            strFileName, _
            XERO_SECTION_TEMPORARY_REQUEST_TOKEN_RESOURCE, _
            XERO_VALUE_METHOD, _
            "")
        '-----------------------------------------------------------------------------------------------
        m_strAuthoriseURL = Core.IniFileWrapper.GetValue( _
           strFileName, _
           XERO_SECTION_AUTHORIZE_RESOURCE, _
           XERO_VALUE_URL, _
           "")
        ' The token and scope parameter entries come from the authorize section alongside its URL
        ' and are stored as read; nothing here joins them to the URL.
        m_strAuthoriseParameterOAuthToken = Core.IniFileWrapper.GetValue( _
           strFileName, _
           XERO_SECTION_AUTHORIZE_RESOURCE, _
           XERO_VALUE_PARAMETER_OAUTHTOKEN, _
           "")
        m_strAuthoriseParameterScope = Core.IniFileWrapper.GetValue( _
           strFileName, _
           XERO_SECTION_AUTHORIZE_RESOURCE, _
           XERO_VALUE_PARAMETER_SCOPE, _
           "")
        '-----------------------------------------------------------------------------------------------
        m_strAccessTokenUrl = Core.IniFileWrapper.GetValue( _
            strFileName, _
            XERO_SECTION_ACCESS_TOKEN_RESOURCE, _
            XERO_VALUE_URL, _
            "")
        m_strAccessTokenMethod = Core.IniFileWrapper.GetValue( _
            strFileName, _
            XERO_SECTION_ACCESS_TOKEN_RESOURCE, _
            XERO_VALUE_METHOD, _
            "")
        '-----------------------------------------------------------------------------------------------
        m_strTestUrl = Core.IniFileWrapper.GetValue( _
            strFileName, _
            XERO_SECTION_TEST_URL, _
            XERO_VALUE_URL, _
            "")
        m_strTestMethod = Core.IniFileWrapper.GetValue( _
            strFileName, _
            XERO_SECTION_TEST_URL, _
            XERO_VALUE_METHOD, _
            "")
        '-----------------------------------------------------------------------------------------------
        ' get consumer key and secret
        '-----------------------------------------------------------------------------------------------
        m_strConsumerKey = Core.IniFileWrapper.GetValue( _
            strFileName, _
            strProductName, _
            XERO_VALUE_CONSUMER_KEY, _
            "")
        m_strConsumerSecret = Core.IniFileWrapper.GetValue( _
            strFileName, _
            strProductName, _
            XERO_VALUE_CONSUMER_SECRET, _
            "")
        ' If either entry is empty, both are reread from DEFAULT, so a product section holding
        ' only one of them loses it; e.g. product key present but secret empty yields the DEFAULT
        ' key and secret.
        If m_strConsumerKey.Length = 0 OrElse m_strConsumerSecret.Length = 0 Then
            m_strConsumerKey = Core.IniFileWrapper.GetValue( _
                strFileName, _
                XERO_SECTION_DEFAULT_PRODUCT, _
                XERO_VALUE_CONSUMER_KEY, _
                "")
            m_strConsumerSecret = Core.IniFileWrapper.GetValue( _
                strFileName, _
                XERO_SECTION_DEFAULT_PRODUCT, _
                XERO_VALUE_CONSUMER_SECRET, _
                "")
        End If


        ' Decoding runs only when both are non-empty; if either is still empty after the fallback,
        ' both stay exactly as read.
        If m_strConsumerKey.Length <> 0 And m_strConsumerSecret.Length <> 0 Then
            ' Base64 decoding comes first and percent decoding is applied to its result, so the
            ' INI entry is treated as Base64 of percent-encoded text.
            m_strConsumerKey = Core.StringsWrapper.PercentDecode(Core.StringsWrapper.Base64Decode(m_strConsumerKey))
            m_strConsumerSecret = Core.StringsWrapper.PercentDecode(Core.StringsWrapper.Base64Decode(m_strConsumerSecret))
        End If

    End Sub

    ''' <summary>
    ''' Each property returns the field from the last Read without touching the file.
    ''' </summary>
    Public ReadOnly Property SetupURL() As String
        Get
            Return m_strSetupURL
        End Get
    End Property
    ''' <summary>
    ''' Decoded key when Read found both key and secret; otherwise the entry as read, possibly
    ''' empty.
    ''' </summary>
    Public ReadOnly Property ConsumerKey() As String
        Get
            Return m_strConsumerKey
        End Get
    End Property
    Public ReadOnly Property ConsumerSecret() As String
        Get
            Return m_strConsumerSecret
        End Get
    End Property

    Public ReadOnly Property TemporaryTokenUrl() As String
        Get
            Return m_strTemporaryTokenUrl
        End Get
    End Property

    Public ReadOnly Property TemporaryTokenMethod() As String
        Get
            Return m_strTemporaryTokenMethod
        End Get
    End Property

    Public ReadOnly Property AuthoriseUrl() As String
        Get
            Return m_strAuthoriseURL
        End Get
    End Property

    Public ReadOnly Property AuthoriseParameterOAuthToken() As String
        Get
            Return m_strAuthoriseParameterOAuthToken
        End Get
    End Property

    Public ReadOnly Property AuthoriseParameterScope() As String
        Get
            Return m_strAuthoriseParameterScope
        End Get
    End Property

    Public ReadOnly Property AccessTokenUrl() As String
        Get
            Return m_strAccessTokenUrl
        End Get
    End Property

    Public ReadOnly Property AccessTokenMethod() As String
        Get
            Return m_strAccessTokenMethod
        End Get
    End Property

    Public ReadOnly Property TestUrl() As String
        Get
            Return m_strTestUrl
        End Get
    End Property

    Public ReadOnly Property TestMethod() As String
        Get
            Return m_strTestMethod
        End Get
    End Property

End Class
