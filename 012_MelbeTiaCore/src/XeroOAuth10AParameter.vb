''' <summary>
''' One name and value of an OAuth 1.0a request, kept sorted by name for the signature base string.
''' </summary>
Public Class XeroOAuth10AParameter

  Private m_strName As String = ""
  Private m_strValue As String = ""

  Property Name As String
    Get
      Return m_strName
    End Get
    Set(value As String)
      m_strName = value
    End Set
  End Property

  Property Value As String
    Get
      Return m_strValue
    End Get
    Set(value As String)
      m_strValue = value
    End Set
  End Property

End Class
