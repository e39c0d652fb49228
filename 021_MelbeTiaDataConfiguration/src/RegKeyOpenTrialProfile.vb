' Holds a profile code, an expiry date and a day count for a trial key, and converts them to and
' from a 20-byte array through IRegKey. The type tag 28 goes to byte 0, the profile code
' big-endian to bytes 5–8, the expiry as day, month and two-byte year to bytes 9–12, and the day
' count to bytes 13–14. FromByteArray reads those offsets back and resets everything to zero if
' any step fails. Edition and report codes and the serial number are fixed at zero, and the key
' reports itself as a trial.
Option Explicit On

''' <remarks>
''' Open trial profile
''' </remarks>
Public Class RegKeyOpenTrialProfile
  Implements IRegKey

  Private m_intProfileCode As Integer
  Private m_varExpiryDate As Date
  Private m_intNumberOfDays As Integer

  ' ------------------------------------------------------------ 
  '   CONSTRUCTOR
  ' ------------------------------------------------------------ 
  Public Sub New()
    ' The default Date.MinValue is written as 1, 1, 0, 1, a valid date, so a fresh key survives a
    ' round trip.
    m_varExpiryDate = Date.MinValue
  End Sub

  ' ------------------------------------------------------------ 
  '   PUBLIC PROPERTIES
  ' ------------------------------------------------------------ 
  Public Property ProfileCode() As Integer
    Get
      Return m_intProfileCode
    End Get
    Set(ByVal Value As Integer)
      m_intProfileCode = Value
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
    Return 28
  End Function

  Private Function RegistrationKeyTypeString() As String Implements IRegKey.RegistrationKeyTypeString
    Return "Trial Profile"
  End Function

  Private Function EditionCode() As Integer Implements IRegKey.EditionCode
    Return 0
  End Function

  Private Function ReportCode() As Integer Implements IRegKey.ReportCode
    Return 0
  End Function

  Private Function IRegKey_ProfileCode() As Integer Implements IRegKey.ProfileCode
    Return m_intProfileCode
  End Function

  Private Function IsLicense() As Boolean Implements IRegKey.IsLicense
    Return False
  End Function

  Private Function IsTrial() As Boolean Implements IRegKey.IsTrial
    Return True
  End Function

  Private Sub FromByteArray(ByRef intByteArray() As Byte) Implements IRegKey.FromByteArray
    Try
      ' Bytes 0, 1, 0, 0 give 65536. A byte 5 above 127 overflows Integer and sends control to the
      ' catch.
      m_intProfileCode = (intByteArray(5) * 16777216) Or (intByteArray(6) * 65536) Or (intByteArray(7) * 256) Or (intByteArray(8) * 1)
      ' Year from bytes 11–12, month from 10, day from 9. An invalid combination, such as all
      ' zeros, throws.
      m_varExpiryDate = New Date((intByteArray(11) * 256) Or (intByteArray(12) * 1), intByteArray(10), intByteArray(9))
      m_intNumberOfDays = (intByteArray(13) * 256) Or (intByteArray(14) * 1)
    Catch ex As Exception
      ' The profile code is zeroed even when only the later date conversion failed, because the
      ' catch resets every field.
      m_intProfileCode = 0
      m_varExpiryDate = Date.MinValue
      m_intNumberOfDays = 0
    End Try
  End Sub

  Private Function ToByteArray() As Byte() Implements IRegKey.ToByteArray
    ' Twenty bytes, 0 to 19; bytes 1–4 and 15–19 are never written and stay zero.
    Dim bytByteArray(19) As Byte
    Try
      bytByteArray(0) = RegistrationKeyType()
      ' Each line masks one byte and divides it down. A negative profile code gives a negative
      ' top-byte quotient, the Byte conversion throws, and Nothing is returned.
      bytByteArray(5) = (m_intProfileCode And &HFF000000) / &H1000000
      bytByteArray(6) = (m_intProfileCode And &HFF0000) / &H10000
      bytByteArray(7) = (m_intProfileCode And &HFF00) / &H100
      bytByteArray(8) = (m_intProfileCode And &HFF) / &H1
      bytByteArray(9) = CByte(m_varExpiryDate.Day)
      bytByteArray(10) = CByte(m_varExpiryDate.Month)
      bytByteArray(11) = (m_varExpiryDate.Year And &HFF00) / &H100
      bytByteArray(12) = (m_varExpiryDate.Year And &HFF) / &H1
      ' The day count keeps only its low 16 bits, so 70000 goes out as 17, 112 and reads back as
      ' 4464.
      bytByteArray(13) = (m_intNumberOfDays And &HFF00) / &H100
      bytByteArray(14) = (m_intNumberOfDays And &HFF) / &H1
    Catch ex As Exception
      ' Any conversion failure yields Nothing instead of a partial array.
      bytByteArray = Nothing
    End Try

    Return bytByteArray
  End Function

End Class
