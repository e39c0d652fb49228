Imports Newtonsoft.Json.Linq

''' <summary>
''' Built from a JWT ID token string; the raw token is kept unchanged in IDToken, and the name and
''' email claims are read from its decoded payload.
''' </summary>
Public Class XeroIDToken
  Private m_strIDToken As String
  Private m_strFirstName As String
  Private m_strLastName As String
  Private m_strEmail As String

  Public Sub New(strIDToken As String)
    ParseIDToken(strIDToken)
  End Sub

  Public ReadOnly Property IDToken As String
    Get
      Return m_strIDToken
    End Get
  End Property
  Public ReadOnly Property FirstName As String
    Get
      Return m_strFirstName
    End Get
  End Property
  Public ReadOnly Property LastName As String
    Get
      Return m_strLastName
    End Get
  End Property
  Public ReadOnly Property Email As String
    Get
      Return m_strEmail
    End Get
  End Property

  ''' <summary>
  ''' The token is split on its first two dots, so "a.b.c" gives header "a", payload "b" and
  ''' signature "c". The token needs at least two dots, because a missing dot makes IndexOf return
  ''' -1 and the Substring calls then throw.
  ''' </summary>
  Private Sub ParseIDToken(strIDToken As String)
    m_strIDToken = strIDToken
    Dim strHeader As String ' Header part of the JWT
    Dim strPayload As String ' Payload part of the JWT
    Dim strSignature As String ' Signature part of the JWT

    Dim currentDotIndex As Integer = strIDToken.IndexOf(".")
    Dim nextDotIndex As Integer = strIDToken.IndexOf(".", currentDotIndex + 1)

    strHeader = strIDToken.Substring(0, currentDotIndex)

    strPayload = strIDToken.Substring(currentDotIndex + 1, nextDotIndex - currentDotIndex - 1)

    strSignature = strIDToken.Substring(nextDotIndex + 1)

    strHeader = StringsWrapper.Base64Decode(strHeader)
    ' This parse sits outside any Try, so a payload that cannot be decoded or parsed as JSON
    ' raises from the constructor.
    Dim IDTokenPayload As JToken = JToken.Parse(StringsWrapper.Base64Decode(strPayload))
    ' Each claim is read in its own Try. A missing claim makes SelectToken return Nothing, so
    ' ToString throws and that field alone becomes an empty string.
    Try
                m_strFirstName = IDTokenPayload.SelectToken("$.given_name").ToString()
            Catch ex As Exception
                m_strFirstName = ""
            End Try
            Try
                m_strLastName = IDTokenPayload.SelectToken("$.family_name").ToString()
            Catch ex As Exception
                m_strLastName = ""
            End Try
            Try
                m_strEmail = IDTokenPayload.SelectToken("$.email").ToString()
            Catch ex As Exception
                m_strEmail = ""
            End Try
  End Sub
End Class
