' Holds a serial number, a profile code and an optional expiry date for a purchased key, and
' converts them to and from a 20-byte array through IRegKey. The type tag 13 goes to byte 0, the
' serial number big-endian to bytes 1–4, the profile code to bytes 5–8, and the expiry as day,
' month and two-byte year to bytes 9–12. Date.MinValue marks no expiry: it is written as four zero
' bytes, and four zero bytes read back as Date.MinValue. The key reports itself as a license and
' returns its serial number in a one-element array.
Option Explicit On

Imports MelbeTia.Core

''' <remarks>
''' Purchased profile, modeled upon profile trial
''' </remarks>
Public Class RegKeyPurchasedProfile
  Implements IRegKey

  Private m_intSerialNumber As Integer
  Private m_intProfileCode As Integer
  Private m_varExpiryDate As Date

  ' ------------------------------------------------------------ 
  '   CONSTRUCTOR
  ' ------------------------------------------------------------ 
  Public Sub New()
    ' Sets the no-expiry marker explicitly, so a key built without a date writes four zero date
    ' bytes.
    m_varExpiryDate = Date.MinValue
  End Sub

  ' ------------------------------------------------------------ 
  '   PUBLIC PROPERTIES
  ' ------------------------------------------------------------ 
  Public Property SerialNumber() As Integer
    Get
      Return m_intSerialNumber
    End Get
    Set(ByVal Value As Integer)
      m_intSerialNumber = Value
    End Set
  End Property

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

  ' ------------------------------------------------------------ 
  '   INTERFACE IRegKey
  ' ------------------------------------------------------------ 
  Private Function GetSerialNumbers() As Integer() Implements IRegKey.GetSerialNumbers
    ' A one-element array carrying the stored serial number.
    Dim lngTempArray As Integer() = {m_intSerialNumber}
    Return lngTempArray
  End Function

  Private Function RegistrationKeyType() As Byte Implements IRegKey.RegistrationKeyType
    Return 13
  End Function

  Private Function RegistrationKeyTypeString() As String Implements IRegKey.RegistrationKeyTypeString
    Return "Purchased Upfront Profile"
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
    Return True
  End Function

  Private Function IsTrial() As Boolean Implements IRegKey.IsTrial
    Return False
  End Function

  Private Sub FromByteArray(ByRef intByteArray() As Byte) Implements IRegKey.FromByteArray
    Try
      ' The four serial bytes are weighted 2^24 down to 1, so 0, 0, 1, 0 give 256. A byte 1 of 128
      ' or more overflows Integer.
      m_intSerialNumber = (intByteArray(1) * 16777216) Or (intByteArray(2) * 65536) Or (intByteArray(3) * 256) Or (intByteArray(4) * 1)
      m_intProfileCode = (intByteArray(5) * 16777216) Or (intByteArray(6) * 65536) Or (intByteArray(7) * 256) Or (intByteArray(8) * 1)

      ' Any non-zero date byte means a date is present; only all four being zero maps to
      ' Date.MinValue. A day or month of 0 with a year set makes New Date throw.
      If intByteArray(9) > 0 Or intByteArray(10) > 0 Or intByteArray(11) > 0 Or intByteArray(12) > 0 Then
        m_varExpiryDate = New Date((intByteArray(11) * 256) Or (intByteArray(12) * 1), intByteArray(10), intByteArray(9))
      Else
        m_varExpiryDate = Date.MinValue
      End If
    Catch ex As Exception
      ' Every field returns to its constructor state, including the expiry date, whether the
      ' failure came from the codes or from the date.
      m_intSerialNumber = 0
      m_intProfileCode = 0
      m_varExpiryDate = Date.MinValue
    End Try
  End Sub

  Private Function ToByteArray() As Byte() Implements IRegKey.ToByteArray
    Dim bytByteArray(19) As Byte
    Try
      bytByteArray(0) = RegistrationKeyType()
      ' A negative serial number or profile code gives a negative top-byte quotient, the Byte
      ' conversion throws, and the method returns Nothing.
      bytByteArray(1) = (m_intSerialNumber And &HFF000000) / &H1000000
      bytByteArray(2) = (m_intSerialNumber And &HFF0000) / &H10000
      bytByteArray(3) = (m_intSerialNumber And &HFF00) / &H100
      bytByteArray(4) = (m_intSerialNumber And &HFF) / &H1
      bytByteArray(5) = (m_intProfileCode And &HFF000000) / &H1000000
      bytByteArray(6) = (m_intProfileCode And &HFF0000) / &H10000
      bytByteArray(7) = (m_intProfileCode And &HFF00) / &H100
      bytByteArray(8) = (m_intProfileCode And &HFF) / &H1

      ' expiry date
      If Not ValidationWrapper.IsDateEqual(m_varExpiryDate, Date.MinValue) Then
        bytByteArray(9) = CByte(m_varExpiryDate.Day)
        bytByteArray(10) = CByte(m_varExpiryDate.Month)
        bytByteArray(11) = (m_varExpiryDate.Year And &HFF00) / &H100
        bytByteArray(12) = (m_varExpiryDate.Year And &HFF) / &H1
      Else
        bytByteArray(9) = 0
        bytByteArray(10) = 0
        bytByteArray(11) = 0
        bytByteArray(12) = 0
      End If

    Catch ex As Exception
      ' Any conversion failure returns Nothing rather than a partial array.
      bytByteArray = Nothing
    End Try

    Return bytByteArray
  End Function

End Class
