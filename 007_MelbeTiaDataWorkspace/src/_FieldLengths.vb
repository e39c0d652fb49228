''' <summary>
''' Maximum character lengths for the company name, currency code, currency symbol and version name
''' fields.
''' </summary>
Public Module _FieldLengths
#Region "Core workspace module fields"

	Public Const FIELD_LENGTH_COMPANY_NAME As Long = 50
	Public Const FIELD_LENGTH_CURRENCY_CODE As Long = 3
	Public Const FIELD_LENGTH_CURRENCY_SYMBOL As Long = 3
       Public Const FIELD_LENGTH_VERSION_NAME As Long = 50

#End Region

End Module
