''' <summary>
''' Reads the settings for the 20 connection from its own INI file and exposes them as read-only
''' properties grouped by resource. The access code section supplies the access code, initialise and
''' pickup URLs, the redirect URL and the consumer key and secret; the initialise URL gets the
''' product name appended as a query string. The access token, refresh token, tenant and
''' organisation sections each supply a URL and method, and the two token sections also a content
''' type. Unlike XeroConnectionIniFile10a, credentials come from one fixed section with no fallback
''' and pass through EncryptKeySecret after Base64 decoding.
''' </summary>
Public Class XeroConnectionIniFile20

    ''' <summary>
    ''' Section names; there is no product-named section here, so every value sits under one of
    ''' these five.
    ''' </summary>
    Private Const XERO_SECTION_ACCESS_CODE = "XERO ACCESS CODE RESOURCE"
    Private Const XERO_SECTION_ACCESS_TOKEN_RESOURCE = "XERO ACCESS TOKEN RESOURCE"
    Private Const XERO_SECTION_REFRESH_TOKEN_RESOURCE = "XERO REFRESH TOKEN RESOURCE"
    Private Const XERO_SECTION_TENANT_RESOURCE = "XERO TENANT RESOURCE"
    Private Const XERO_SECTION_ORGANISATION_RESOURCE = "XERO ORGANISATION RESOURCE"

    ''' <summary>
    ''' Key names; URL, Method and ContentType repeat across sections, while the access code keys
    ''' are read only from the access code section.
    ''' </summary>
    Private Const XERO_VALUE_METHOD = "Method"
    Private Const XERO_VALUE_URL = "URL"
    Private Const XERO_VALUE_ACCESS_CODE_URL = "AccessCodeURL"
    Private Const XERO_VALUE_INITALISE_ACCESS_CODE_URL = "InitialiseAccessCodeURL"
    Private Const XERO_VALUE_PICKUP_ACCESS_CODE_URL = "PickupAccessCodeURL"
    '   and no value for post response
    Private Const XERO_VALUE_REDIRECT_URL = "RedirectURL"
    ''' <summary>
    ''' ContentType is read only for the access token and refresh token sections.
    ''' </summary>
    Private Const XERO_VALUE_CONTENT_TYPE = "ContentType"
    ''' <summary>
    ''' Consumer credentials are read from the access code section, not from a section named after
    ''' the product.
    ''' </summary>
    Private Const XERO_VALUE_CONSUMER_KEY = "ConsumerKey"
    Private Const XERO_VALUE_CONSUMER_SECRET = "ConsumerSecret"

    ''' <summary>
    ''' Access code endpoints; the initialise URL is stored with the product query already appended.
    ''' </summary>
    Private m_strAccessCodeUrl As String
    Private m_strInitialiseAccessCodeUrl As String
    Private m_strPickupAccessCodeUrl As String
    Private m_strRedirectUrl As String

    ''' <summary>
    ''' Access token values exactly as read, each defaulting to whatever GetValue returns for the
    ''' empty default.
    ''' </summary>
    Private m_strAccessTokenUrl As String
    Private m_strAccessTokenMethod As String
    Private m_strAccessTokenContentType As String

    ''' <summary>
    ''' Refresh token values, read with the same three keys as the access token section but kept
    ''' separately.
    ''' </summary>
    Private m_strRefreshTokenUrl As String
    Private m_strRefreshTokenMethod As String
    Private m_strRefreshTokenContentType As String

    ''' <summary>
    ''' Tenant and organisation resources carry only a URL and method.
    ''' </summary>
    Private m_strTenantResourceUrl As String
    Private m_strTenantResourceMethod As String

    Private m_strOrganisationResourceUrl As String
    Private m_strOrganisationResourceMethod As String

    ''' <summary>
    ''' Hold the EncryptKeySecret output when both entries were present, otherwise empty strings.
    ''' </summary>
    Private m_strConsumerKey As String
    Private m_strConsumerSecret As String

    ''' <summary>
    ''' Read runs during construction, so no property is read before the file has been loaded once.
    ''' </summary>
    Public Sub New()
        Read()
    End Sub

    ''' <summary>
    ''' The product name is used here only to build the initialise URL, not to choose a section;
    ''' every field is overwritten on each call.
    ''' </summary>
    Public Sub Read()

        Dim strFileName As String
        Dim strProductName As String

        strProductName = Data.Configuration.ActiveAppSpace.Singleton.InitialisationOptions.ProductName

        '-----------------------------------------------------------------------------------------------
        ' find the file and check exists
        '-----------------------------------------------------------------------------------------------
        strFileName = Data.Configuration.AppSpaceFileSystem.GetXero20ConnectionFileName()

        '-----------------------------------------------------------------------------------------------
        ' access code resource
        '-----------------------------------------------------------------------------------------------
        m_strAccessCodeUrl = Core.IniFileWrapper.GetValue( _
            strFileName, _
            XERO_SECTION_ACCESS_CODE, _
            XERO_VALUE_ACCESS_CODE_URL, _
            "")
        ' add the product strings to the end of the init url
        m_strInitialiseAccessCodeUrl = Core.IniFileWrapper.GetValue( _
            strFileName, _
            XERO_SECTION_ACCESS_CODE, _
            XERO_VALUE_INITALISE_ACCESS_CODE_URL, _
            "")
        ' Appended even when the entry is empty, so a missing entry leaves just "?Product=" and
        ' the name; e.g. entry X with product P becomes X?Product=P.
        m_strInitialiseAccessCodeUrl = m_strInitialiseAccessCodeUrl & "?" & "Product" & "=" & strProductName

        ' Pickup and redirect URLs are stored as read, with nothing appended.
        m_strPickupAccessCodeUrl = Core.IniFileWrapper.GetValue( _
            strFileName, _
            XERO_SECTION_ACCESS_CODE, _
            XERO_VALUE_PICKUP_ACCESS_CODE_URL, _
            "")
        m_strRedirectUrl = Core.IniFileWrapper.GetValue( _
            strFileName, _
            XERO_SECTION_ACCESS_CODE, _
            XERO_VALUE_REDIRECT_URL, _
            "")

        ' Both credentials must be present for either to be kept; see the check below.
        m_strConsumerKey = Core.IniFileWrapper.GetValue( _
            strFileName, _
            XERO_SECTION_ACCESS_CODE, _
            XERO_VALUE_CONSUMER_KEY, _
            "")
        m_strConsumerSecret = Core.IniFileWrapper.GetValue( _
            strFileName, _
            XERO_SECTION_ACCESS_CODE, _
            XERO_VALUE_CONSUMER_SECRET, _
            "")
        ' With both non-empty each is Base64-decoded and handed to EncryptKeySecret; if either is
        ' empty both are cleared, so a lone key or secret is discarded.
        If m_strConsumerKey.Length <> 0 And m_strConsumerSecret.Length <> 0 Then
            ' The field keeps the EncryptKeySecret result, not the decoded text, so ConsumerKey
            ' and ConsumerSecret return that form.
            m_strConsumerKey = Core.CryptographyWrapper.EncryptKeySecret(Core.StringsWrapper.Base64Decode(m_strConsumerKey))
            m_strConsumerSecret = Core.CryptographyWrapper.EncryptKeySecret(Core.StringsWrapper.Base64Decode(m_strConsumerSecret))
        Else
            ' Clearing both keeps the pair consistent: the two fields are either both
            ' EncryptKeySecret results or both empty.
            m_strConsumerKey = ""
            m_strConsumerSecret = ""
        End If

        '-----------------------------------------------------------------------------------------------
        ' access resource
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
        m_strAccessTokenContentType = Core.IniFileWrapper.GetValue( _
            strFileName, _
            XERO_SECTION_ACCESS_TOKEN_RESOURCE, _
            XERO_VALUE_CONTENT_TYPE, _
            "")
        '-----------------------------------------------------------------------------------------------
        ' refresh resource
        '-----------------------------------------------------------------------------------------------
        m_strRefreshTokenUrl = Core.IniFileWrapper.GetValue( _
            strFileName, _
            XERO_SECTION_REFRESH_TOKEN_RESOURCE, _
            XERO_VALUE_URL, _
            "")
        m_strRefreshTokenMethod = Core.IniFileWrapper.GetValue( _
            strFileName, _
            XERO_SECTION_REFRESH_TOKEN_RESOURCE, _
            XERO_VALUE_METHOD, _
            "")
        m_strRefreshTokenContentType = Core.IniFileWrapper.GetValue( _
           strFileName, _
           XERO_SECTION_REFRESH_TOKEN_RESOURCE, _
           XERO_VALUE_CONTENT_TYPE, _
           "")
        '-----------------------------------------------------------------------------------------------
        ' tenant resource
        '-----------------------------------------------------------------------------------------------
        m_strTenantResourceUrl = Core.IniFileWrapper.GetValue( _
            strFileName, _
            XERO_SECTION_TENANT_RESOURCE, _
            XERO_VALUE_URL, _
            "")
        ' No content type is read for the tenant or organisation sections.
        m_strTenantResourceMethod = Core.IniFileWrapper.GetValue( _
            strFileName, _
            XERO_SECTION_TENANT_RESOURCE, _
            XERO_VALUE_METHOD, _
            "")
        '-----------------------------------------------------------------------------------------------
        ' organisation resource
        '-----------------------------------------------------------------------------------------------
        m_strOrganisationResourceUrl = Core.IniFileWrapper.GetValue( _
            strFileName, _
            XERO_SECTION_ORGANISATION_RESOURCE, _
            XERO_VALUE_URL, _
            "")
        m_strOrganisationResourceMethod = Core.IniFileWrapper.GetValue( _
            strFileName, _
            XERO_SECTION_ORGANISATION_RESOURCE, _
            XERO_VALUE_METHOD, _
            "")

    End Sub

#Region "Properties - Access Code Resource"
    Public ReadOnly Property AccessCodeUrl() As String
        Get
            Return m_strAccessCodeUrl
        End Get
    End Property

    ''' <summary>
    ''' Already carries the "?Product=" query built in Read, so callers receive the full URL.
    ''' </summary>
    Public ReadOnly Property InitialiseAccessCodeUrl() As String
        Get
            Return m_strInitialiseAccessCodeUrl
        End Get
    End Property

    Public ReadOnly Property PickupAccessCodeUrl() As String
        Get
            Return m_strPickupAccessCodeUrl
        End Get
    End Property

    Public ReadOnly Property RedirectUrl() As String
        Get
            Return m_strRedirectUrl
        End Get
    End Property

    ''' <summary>
    ''' Returns the EncryptKeySecret output or an empty string, never the raw INI entry.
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
#End Region

#Region "Properties - Access Token Resource"
    ''' <summary>
    ''' Access token values reflect the last Read; the properties never reread the file.
    ''' </summary>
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

    Public ReadOnly Property AccessTokenContentType() As String
        Get
            Return m_strAccessTokenContentType
        End Get
    End Property
#End Region

#Region "Properties - Refresh Token Resource"
    Public ReadOnly Property RefreshTokenUrl() As String
        Get
            Return m_strRefreshTokenUrl
        End Get
    End Property

    Public ReadOnly Property RefreshTokenMethod() As String
        Get
            Return m_strRefreshTokenMethod
        End Get
    End Property

    Public ReadOnly Property RefreshTokenContentType() As String
        Get
            Return m_strRefreshTokenContentType
        End Get
    End Property
#End Region

#Region "Properties - Tenant Resource"
    Public ReadOnly Property TenantResourceUrl() As String
        Get
            Return m_strTenantResourceUrl
        End Get
    End Property

    Public ReadOnly Property TenantResourceMethod() As String
        Get
            Return m_strTenantResourceMethod
        End Get
    End Property
#End Region

#Region "Properties - Organisation Resource"
    Public ReadOnly Property OrganisationResourceUrl() As String
        Get
            Return m_strOrganisationResourceUrl
        End Get
    End Property

    Public ReadOnly Property OrganisationResourceMethod() As String
        Get
            Return m_strOrganisationResourceMethod
        End Get
    End Property
#End Region

End Class
