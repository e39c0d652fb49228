''' <summary>
''' Holds a currency's ID, name, code, symbol and reporting-currency flag, and builds a short
''' display label from the symbol and code. Identity is by name: ToString returns the name and
''' Equals compares names, so two records with different IDs but the same name are equal. Clone
''' creates an empty instance and fills every field through Copy.
''' </summary>
Public Class SystemCurrency
  Implements ICloneable

#Region " Declarations "

  Private m_intCurrencyID As Int32
  Private m_strCurrencyName As String = ""
  Private m_strCurrencyCode As String = ""
  Private m_strCurrencySymbol As String = ""
  Private m_bolIsReportingCurrency As Boolean

#End Region

#Region " Public Members "

  Public Property CurrencyID() As Integer
    Get
      Return m_intCurrencyID
    End Get
    Set(ByVal Value As Integer)
      m_intCurrencyID = Value
    End Set
  End Property

  Public Property CurrencyName() As String
    Get
      Return m_strCurrencyName
    End Get
    Set(ByVal Value As String)
      m_strCurrencyName = Value
    End Set
  End Property

  Public Property CurrencyCode() As String
    Get
      Return m_strCurrencyCode
    End Get
    Set(ByVal Value As String)
      m_strCurrencyCode = Value
    End Set
  End Property

  Public Property CurrencySymbol() As String
    Get
      Return m_strCurrencySymbol
    End Get
    Set(ByVal Value As String)
      m_strCurrencySymbol = Value
    End Set
  End Property

  Public Property IsReportingCurrency() As Boolean
    Get
      Return m_bolIsReportingCurrency
    End Get
    Set(ByVal Value As Boolean)
      m_bolIsReportingCurrency = Value
    End Set
  End Property

  ' Get the label used when referring to this currency.
  Public ReadOnly Property GetCurrencyLabel() As String
    Get
      ' If this currency has a symbol and code defined.
      If m_strCurrencySymbol.Length <> 0 AndAlso m_strCurrencyCode.Length <> 0 Then
        ' With both parts set the label is the symbol followed by the code in parentheses, e.g.
        ' symbol "€" with code "EUR" yields "€ (EUR)".
        Return m_strCurrencySymbol & " (" & m_strCurrencyCode & ")"
      ElseIf m_strCurrencySymbol.Length <> 0 Then  ' If this currency only has a simble defined.
        Return m_strCurrencySymbol
      ElseIf m_strCurrencyCode.Length <> 0 Then  ' If this currency only has a code defined.
        Return m_strCurrencyCode
      Else
        ' With neither part set the label falls back to a dollar sign rather than an empty string.
        Return "$"
      End If
    End Get
  End Property

  Public Overrides Function ToString() As String
    Return m_strCurrencyName
  End Function

  Public Overrides Function Equals(ByVal o As Object) As Boolean

    If o Is Nothing Then
      Return False
    ElseIf o Is Me Then
      Return True
    ElseIf TypeOf (o) Is SystemCurrency Then
      ' Comparison with another SystemCurrency is case-sensitive, while comparison with a String
      ' below ignores case, so the text "euro" equals a currency named "Euro" but a currency named
      ' "euro" does not.
      If CType(o, SystemCurrency).CurrencyName = Me.CurrencyName Then
        Return True
      Else
        Return False
      End If
    ElseIf TypeOf (o) Is String Then
      If String.Compare(CType(o, String), Me.CurrencyName, True) = 0 Then
        Return True
      Else
        Return False
      End If
    Else
      Return False
    End If

  End Function

  Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
    Return Me.Clone()
  End Function

  Public Function Clone() As SystemCurrency
    Dim objNew As New SystemCurrency
    objNew.Copy(Me)
    Return objNew
  End Function

  ''' <summary>
  ''' objSource must not be Nothing, since its properties are read without a check; the ID is copied
  ''' too, so a clone keeps the same CurrencyID as its source.
  ''' </summary>
  Public Sub Copy(ByVal objSource As SystemCurrency)
    Me.CurrencyID = objSource.CurrencyID
    Me.CurrencyName = objSource.CurrencyName
    Me.CurrencyCode = objSource.CurrencyCode
    Me.CurrencySymbol = objSource.CurrencySymbol
    Me.IsReportingCurrency = objSource.IsReportingCurrency
  End Sub

#End Region

End Class
