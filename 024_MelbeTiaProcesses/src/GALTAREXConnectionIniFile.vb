' Reads the cloud connection settings for the running product from an INI file and exposes them as
' read-only properties. The constructor calls Read, and any later call to Read refreshes every
' field from the file. The consumer key and secret are looked up first in the section named after
' the product and then, if either is blank, both are taken from the DEFAULT section. Both are then
' Base64-decoded and passed through CryptographyWrapper.EncryptKeySecret. The URLs, response type
' and scope all come from one fixed section, and the initialise URL has the product name added as
' a query parameter.
Imports MelbeTia.Core
Imports MelbeTia.Data.Configuration

Public Class GALTAREXConnectionIniFile

    ' This retrieves appropriate Registered Information from a special File
    ' The Registered Information is required ONLY for GALTAREX Cloud Operations

    Private Const GALTAREX_SECTION_AUTHORIZE_RESOURCE As String = "GALTAREX AUTHORIZE RESOURCE"
    ''' <summary>
    ''' Only the consumer key and secret fall back to this section; the URL values are never read
    ''' from it.
    ''' </summary>
    Private Const GALTAREX_SECTION_DEFAULT_PRODUCT As String = "DEFAULT"

    ''' <summary>
    ''' Key names below are all read from the GALTAREX_SECTION_AUTHORIZE_RESOURCE section, whatever
    ''' the product.
    ''' </summary>
    Private Const GALTAREX_VALUE_CLOUD_LOGOUT_URL As String = "CloudLogoutURL"
    Private Const GALTAREX_VALUE_CLOUD_ACCESS_CODE_URL As String = "CloudAccessCodeURL"
    Private Const GALTAREX_VALUE_CLOUD_INITIALISE_ACCESS_CODE_URL As String = "CloudInitialiseAccessCodeURL"
    Private Const GALTAREX_VALUE_CLOUD_PICKUP_ACCESS_CODE_URL As String = "CloudPickupAccessCodeURL"
    Private Const GALTAREX_VALUE_CLOUD_REDIRECT_URL As String = "CloudRedirectURL"
    Private Const GALTAREX_VALUE_CLOUD_RESPONSE_TYPE As String = "CloudResponseType"
    Private Const GALTAREX_VALUE_CLOUD_SCOPE As String = "CloudScope"
    Private Const GALTAREX_VALUE_CLOUD_URL As String = "CloudURL"
    Private Const GALTAREX_VALUE_CLOUD_ACCESS_TOKEN_URL As String = "CloudAccessTokenURL"

    ''' <summary>
    ''' These two keys are looked up under the product's own section first and under DEFAULT second.
    ''' </summary>
    Private Const GALTAREX_VALUE_CLOUD_CONSUMER_KEY As String = "CloudConsumerKey"
    Private Const GALTAREX_VALUE_CLOUD_CONSUMER_SECRET As String = "CloudConsumerSecret"

    ''' <summary>
    ''' After Read these hold the decoded and EncryptKeySecret-transformed values, not the raw text
    ''' from the file.
    ''' </summary>
    Private m_strCloudConsumerKey As String
    Private m_strCloudConsumerSecret As String

    Private m_strCloudLogoutURL As String
    Private m_strCloudAccessCodeURL As String
    Private m_strCloudInitialiseAccessCodeURL As String
    Private m_strCloudPickupAccessCodeURL As String
    Private m_strCloudRedirectURL As String
    Private m_strCloudResponseType As String
    Private m_strCloudScope As String
    Private m_strCloudURL As String
    Private m_strCloudAccessTokenURL As String

    ''' <summary>
    ''' Reading at construction means every property is filled as soon as the object exists; no
    ''' separate call is needed.
    ''' </summary>
    Public Sub New()
        Read()
    End Sub

    Public Sub Read()
        Dim strProduct As String
        Dim strFileName As String

        ' The product name serves twice: as the INI section for the key and secret, and as the
        ' Product query value on the initialise URL.
        strProduct = ActiveAppSpace.Singleton.InitialisationOptions.ProductName
        strFileName = AppSpaceFileSystem.GetGALTAREXConnectionFileName()

        m_strCloudConsumerKey = ""
        m_strCloudConsumerSecret = ""

        ' Missing entries come back as the empty default, which is what the blank check below
        ' tests for.
        m_strCloudConsumerKey = INIFileWrapper.GetValue(strFileName, strProduct, GALTAREX_VALUE_CLOUD_CONSUMER_KEY, "")
        m_strCloudConsumerSecret = INIFileWrapper.GetValue(strFileName, strProduct, GALTAREX_VALUE_CLOUD_CONSUMER_SECRET, "")

        ' Check for Blank Consumer Key and Consumer Secret
        ' We allow GALTAREX to store some settings in the DEFAULT product

        If m_strCloudConsumerKey.Length = 0 OrElse m_strCloudConsumerSecret.Length = 0 Then

            ' Both values are replaced together, even when only one was blank. For example, a
            ' product section with a key but no secret gives the key and secret from DEFAULT. A
            ' product key is therefore never paired with a DEFAULT secret.
            m_strCloudConsumerKey = INIFileWrapper.GetValue(strFileName, GALTAREX_SECTION_DEFAULT_PRODUCT, GALTAREX_VALUE_CLOUD_CONSUMER_KEY, "")
            m_strCloudConsumerSecret = INIFileWrapper.GetValue(strFileName, GALTAREX_SECTION_DEFAULT_PRODUCT, GALTAREX_VALUE_CLOUD_CONSUMER_SECRET, "")

        End If

        ' These values are stored in the .INI file as Base64Encoded
        ' We use running, dynamic decoding here so that these strings aren't hardcoded in source

        m_strCloudConsumerKey = CryptographyWrapper.EncryptKeySecret(StringsWrapper.Base64Decode(m_strCloudConsumerKey))
        ' The secret goes through the same decode-then-transform step as the key, so the
        ' properties return the transformed form of both.
        m_strCloudConsumerSecret = CryptographyWrapper.EncryptKeySecret(StringsWrapper.Base64Decode(m_strCloudConsumerSecret))

        m_strCloudLogoutURL = INIFileWrapper.GetValue(strFileName, GALTAREX_SECTION_AUTHORIZE_RESOURCE, GALTAREX_VALUE_CLOUD_LOGOUT_URL, "")
        m_strCloudAccessCodeURL = INIFileWrapper.GetValue(strFileName, GALTAREX_SECTION_AUTHORIZE_RESOURCE, GALTAREX_VALUE_CLOUD_ACCESS_CODE_URL, "")
        m_strCloudInitialiseAccessCodeURL = INIFileWrapper.GetValue(strFileName, GALTAREX_SECTION_AUTHORIZE_RESOURCE, GALTAREX_VALUE_CLOUD_INITIALISE_ACCESS_CODE_URL, "")

        ' Do not store the Product Name within the BudgetLink.INI file ... always get it from the Main Thread

        ' (03-Aug-2016)

        m_strCloudInitialiseAccessCodeURL &= "?Product=" & strProduct

        m_strCloudPickupAccessCodeURL = INIFileWrapper.GetValue(strFileName, GALTAREX_SECTION_AUTHORIZE_RESOURCE, GALTAREX_VALUE_CLOUD_PICKUP_ACCESS_CODE_URL, "")
        m_strCloudRedirectURL = INIFileWrapper.GetValue(strFileName, GALTAREX_SECTION_AUTHORIZE_RESOURCE, GALTAREX_VALUE_CLOUD_REDIRECT_URL, "")
        m_strCloudResponseType = INIFileWrapper.GetValue(strFileName, GALTAREX_SECTION_AUTHORIZE_RESOURCE, GALTAREX_VALUE_CLOUD_RESPONSE_TYPE, "")
        m_strCloudScope = INIFileWrapper.GetValue(strFileName, GALTAREX_SECTION_AUTHORIZE_RESOURCE, GALTAREX_VALUE_CLOUD_SCOPE, "")
        m_strCloudURL = INIFileWrapper.GetValue(strFileName, GALTAREX_SECTION_AUTHORIZE_RESOURCE, GALTAREX_VALUE_CLOUD_URL, "")
        ' Each URL value is stored exactly as read, with no checks, and is empty when its key is
        ' absent.
        m_strCloudAccessTokenURL = INIFileWrapper.GetValue(strFileName, GALTAREX_SECTION_AUTHORIZE_RESOURCE, GALTAREX_VALUE_CLOUD_ACCESS_TOKEN_URL, "")
    End Sub

    ''' <summary>
    ''' Returns the transformed key, never the Base64 text stored in the file.
    ''' </summary>
    ReadOnly Property CloudConsumerKey() As String
        Get
            Return m_strCloudConsumerKey
        End Get
    End Property

    ReadOnly Property CloudConsumerSecret() As String
        Get
            Return m_strCloudConsumerSecret
        End Get
    End Property

    ReadOnly Property CloudLogoutURL() As String
        Get
            Return m_strCloudLogoutURL
        End Get
    End Property

    ReadOnly Property CloudAccessCodeURL() As String
        Get
            Return m_strCloudAccessCodeURL
        End Get
    End Property

    ''' <summary>
    ''' Already includes the "?Product=" suffix added in Read.
    ''' </summary>
    ReadOnly Property CloudInitialiseAccessCodeURL() As String
        Get
            Return m_strCloudInitialiseAccessCodeURL
        End Get
    End Property

    ReadOnly Property CloudPickupAccessCodeURL() As String
        Get
            Return m_strCloudPickupAccessCodeURL
        End Get
    End Property

    ReadOnly Property CloudRedirectURL() As String
        Get
            Return m_strCloudRedirectURL
        End Get
    End Property

    ReadOnly Property CloudResponseType() As String
        Get
            Return m_strCloudResponseType
        End Get
    End Property

    ReadOnly Property CloudScope() As String
        Get
            Return m_strCloudScope
        End Get
    End Property

    ReadOnly Property CloudURL() As String
        Get
            Return m_strCloudURL
        End Get
    End Property

    ReadOnly Property CloudAccessTokenURL() As String
        Get
            Return m_strCloudAccessTokenURL
        End Get
    End Property

End Class
