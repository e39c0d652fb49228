' Holds a report code, an expiry date and a day count for a trial key, and converts them to and
' from a 20-byte array through IRegKey. Byte 0 carries the type tag 27, bytes 5–8 the report code
' big-endian, bytes 9–12 the expiry as day, month and two-byte year, and bytes 13–14 the day
' count. FromByteArray reads the same offsets and zeroes every field if any step throws. Edition
' and profile codes and the serial number are fixed at zero, and the key reports itself as a
' trial.
Option Explicit On

''' <remarks>
''' Open trial report
''' </remarks>
Public Class RegKeyOpenTrialReport
  Implements IRegKey

  Private m_intReportCode As Integer
  Private m_varExpiryDate As Date
  Private m_intNumberOfDays As Integer

  ' ------------------------------------------------------------ 
  '   CONSTRUCTOR
  ' ------------------------------------------------------------ 
  Public Sub New()
    ' Date.MinValue serializes as 1, 1, 0, 1 and reads back as itself, so an unloaded key
    ' round-trips.
    m_varExpiryDate = Date.MinValue
  End Sub

  ' ------------------------------------------------------------ 
  '   PUBLIC PROPERTIES
  ' ------------------------------------------------------------ 
  Public Property ReportCode() As Integer
    Get
      Return m_intReportCode
    End Get
    Set(ByVal Value As Integer)
      m_intReportCode = Value
    End Set
  End Property

  Public Property ExpiryDate() As Date
    Get
      Return m_varExpiryDate
    End Get
    Set(ByVal Value As Date)
      m_varExpiryDate = Value
    End Set
  End Property

  Public Property NumberOfDays() As Integer
    Get
      Return m_intNumberOfDays
    End Get
    Set(ByVal Value As Integer)
      m_intNumberOfDays = Value
    End Set
  End Property

  ' ------------------------------------------------------------ 
  '   INTERFACE IRegKey
  ' ------------------------------------------------------------ 
  Private Function GetSerialNumbers() As Integer() Implements IRegKey.GetSerialNumbers
    ' A one-element array holding zero, since this key stores no serial number.
    Dim lngTempArray As Integer() = {0}
    Return lngTempArray
  End Function

  Private Function RegistrationKeyType() As Byte Implements IRegKey.RegistrationKeyType
    Return 27
  End Function

  Private Function RegistrationKeyTypeString() As String Implements IRegKey.RegistrationKeyTypeString
    Return "Trial Report"
  End Function

  Private Function EditionCode() As Integer Implements IRegKey.EditionCode
    Return 0
  End Function

  Private Function IRegKey_ReportCode() As Integer Implements IRegKey.ReportCode
    Return m_intReportCode
  End Function

  Private Function ProfileCode() As Integer Implements IRegKey.ProfileCode
    Return 0
  End Function

  Private Function IsLicense() As Boolean Implements IRegKey.IsLicense
    Return False
  End Function

  Private Function IsTrial() As Boolean Implements IRegKey.IsTrial
    Return True
  End Function

  Private Sub FromByteArray(ByRef intByteArray() As Byte) Implements IRegKey.FromByteArray
    Try
      ' The four bytes are weighted 2^24 down to 1, so 0, 0, 1, 0 give 256. A first byte of 128 or
      ' more overflows Integer and the catch runs.
      m_intReportCode = (intByteArray(5) * 16777216) Or (intByteArray(6) * 65536) Or (intByteArray(7) * 256) Or (intByteArray(8) * 1)
      ' New Date takes year, month, day, so the bytes are read in reverse order of storage. A zero
      ' month or day throws.
      m_varExpiryDate = New Date((intByteArray(11) * 256) Or (intByteArray(12) * 1), intByteArray(10), intByteArray(9))
      m_intNumberOfDays = (intByteArray(13) * 256) Or (intByteArray(14) * 1)
    Catch ex As Exception
      ' Every field is reset together, so a bad date also discards a report code that was already
      ' decoded.
      m_intReportCode = 0
      m_varExpiryDate = Date.MinValue
      m_intNumberOfDays = 0
    End Try
  End Sub

  Private Function ToByteArray() As Byte() Implements IRegKey.ToByteArray
    ' A fixed 20 bytes; indexes 1–4 and 15–19 are never written and stay zero.
    Dim bytByteArray(19) As Byte
    Try
      bytByteArray(0) = RegistrationKeyType()
      ' The masked value divided by 2^24 is a whole number. For a negative code it is negative,
      ' the Byte conversion throws, and the method returns Nothing.
      bytByteArray(5) = (m_intReportCode And &HFF000000) / &H1000000
      bytByteArray(6) = (m_intReportCode And &HFF0000) / &H10000
      bytByteArray(7) = (m_intReportCode And &HFF00) / &H100
      bytByteArray(8) = (m_intReportCode And &HFF) / &H1
      bytByteArray(9) = CByte(m_varExpiryDate.Day)
      bytByteArray(10) = CByte(m_varExpiryDate.Month)
      bytByteArray(11) = (m_varExpiryDate.Year And &HFF00) / &H100
      bytByteArray(12) = (m_varExpiryDate.Year And &HFF) / &H1
      ' Only the low 16 bits are written, so day counts above 65535 lose their higher bits on the
      ' way out.
      bytByteArray(13) = (m_intNumberOfDays And &HFF00) / &H100
      bytByteArray(14) = (m_intNumberOfDays And &HFF) / &H1
    Catch ex As Exception
      ' A failed conversion returns Nothing rather than a partly filled array.
      bytByteArray = Nothing
    End Try

    Return bytByteArray
  End Function

End Class
