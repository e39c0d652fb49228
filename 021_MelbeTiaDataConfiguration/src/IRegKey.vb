''' <summary>
''' Declares what a registration key object must expose: a byte-array round trip through
''' FromByteArray and ToByteArray, licence and trial checks, type and product codes, and serial
''' numbers.
''' </summary>
Public Interface IRegKey
    Sub FromByteArray(ByRef intByteArray() As Byte)
    Function ToByteArray() As Byte()
    Function IsLicense() As Boolean
    Function IsTrial() As Boolean
    Function RegistrationKeyType() As Byte
    Function RegistrationKeyTypeString() As String
    Function EditionCode() As Integer
    Function ReportCode() As Integer
    Function ProfileCode() As Integer
    Function GetSerialNumbers() As Integer()
End Interface
