''' <summary>
''' Record of one Xero organisation the connection can reach, indexed by Name and TenantID in the collection.
''' </summary>
Public Class XeroDataFileInformation

  ''' <summary>
  ''' The three string fields start empty, so their getters return "" rather than Nothing until a
  ''' setter runs; setting Nothing makes the getter return Nothing.
  ''' </summary>
  Private m_strName As String = ""
  Private m_strTenantID As String = ""
  Private m_strOrganisationID As String = ""
  ''' <summary>
  ''' Starts at 0 and keeps it until set; as a Byte it can hold only 0 to 255, and the setter stores
  ''' whatever value it is given.
  ''' </summary>
  Private m_bytLastMonthInFinancialYear As Byte
  ''' <summary>
  ''' Starts at 0 until the setter runs.
  ''' </summary>
  Private m_intCurrentFinancialYear As Integer

  Property Name As String
    Get
      Return m_strName
    End Get
    Set(value As String)
      m_strName = value
    End Set
  End Property

  Property TenantID As String
    Get
      Return m_strTenantID
    End Get
    Set(value As String)
      m_strTenantID = value
    End Set
  End Property

  Property OrganisationID As String
    Get
      Return m_strOrganisationID
    End Get
    Set(value As String)
      m_strOrganisationID = value
    End Set
  End Property

  Property LastMonthInFinancialYear As Byte
    Get
      Return m_bytLastMonthInFinancialYear
    End Get
    Set(value As Byte)
      m_bytLastMonthInFinancialYear = value
    End Set
  End Property

  Property CurrentFinancialYear As Integer
    Get
      Return m_intCurrentFinancialYear
    End Get
    Set(value As Integer)
      m_intCurrentFinancialYear = value
    End Set
  End Property

End Class
