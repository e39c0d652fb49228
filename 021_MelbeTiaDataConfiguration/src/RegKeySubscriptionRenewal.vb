' Holds a serial number, a product code, an expiry date, an effective expiry date and a
' SystemOptions object for a subscription renewal key. All but the effective date are converted to
' and from a variable-length byte array through IRegKey. The header carries the type tag 17 at
' byte 0, the serial number in bytes 1–4, the product code at byte 5, and the expiry as day, month
' and two-byte year in bytes 6–9. Bytes 10–12 stay zero and option bytes start at MODULE_START.
' FromByteArray ends by copying the expiry into the effective expiry, so a value set on
' EffectiveExpiryDate beforehand is replaced on each load.
Option Explicit On

Imports MelbeTia.Core

''' <remarks>
''' Subscription renewal registration key
''' </remarks>
Public Class RegKeySubscriptionRenewal
  Implements IRegKey

  ''' <summary>
  ''' The first option byte, matching the two modules keys.
  ''' </summary>
  Private Const MODULE_START As Integer = 13
  Private m_intSerialNumber As Integer
  Private m_intProductCode As Byte
  Private m_varExpiryDate As Date
  ''' <summary>
  ''' Never written by ToByteArray. After construction, only FromByteArray and the property setter
  ''' change it.
  ''' </summary>
  Private m_varEffectiveExpiryDate As Date
  ''' <summary>
  ''' One instance for the key's lifetime; FromByteArray refills it in place and SystemOptions hands
  ''' out this same object.
  ''' </summary>
  Private m_objSystemOptions As New SystemOptions

  ' ------------------------------------------------------------ 
  '   CONSTRUCTOR
  ' ------------------------------------------------------------ 
  Public Sub New()
    m_varExpiryDate = Date.MinValue
    m_varEffectiveExpiryDate = Date.MinValue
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

  Public Property ProductCode() As Byte
    Get
      Return m_intProductCode
    End Get
    Set(ByVal Value As Byte)
      m_intProductCode = Value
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

  Public Property EffectiveExpiryDate() As Date
    Get
      Return m_varEffectiveExpiryDate
    End Get
    Set(ByVal Value As Date)
      m_varEffectiveExpiryDate = Value
    End Set
  End Property

  Public ReadOnly Property SystemOptions() As SystemOptions
    Get
      Return m_objSystemOptions
    End Get
  End Property

  Public ReadOnly Property SystemOptionsCount() As Integer
    Get
      ' Delegates to GetActiveCount on every read, so it reflects changes made through the
      ' SystemOptions property.
      Return m_objSystemOptions.GetActiveCount
    End Get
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
    Return 17
  End Function

  Private Function RegistrationKeyTypeString() As String Implements IRegKey.RegistrationKeyTypeString
    Return "Subscription Renewal"
  End Function

  Private Function EditionCode() As Integer Implements IRegKey.EditionCode
    Return 0
  End Function

  Private Function ReportCode() As Integer Implements IRegKey.ReportCode
    Return 0
  End Function

  Private Function ProfileCode() As Integer Implements IRegKey.ProfileCode
    Return 0
  End Function

  Private Function IsLicense() As Boolean Implements IRegKey.IsLicense
    Return True
  End Function

  Private Function IsTrial() As Boolean Implements IRegKey.IsTrial
    Return False
  End Function

  Private Sub FromByteArray(ByRef intByteArray() As Byte) Implements IRegKey.FromByteArray
    Dim bytSubArray() As Byte
    Dim intMin As Integer = intByteArray.GetLowerBound(0)
    ' Bounds are read before the Try, so a Nothing argument throws out to the caller and the
    ' effective date line below never runs.
    Dim intMax As Integer = intByteArray.GetUpperBound(0)

    Try
      ' The option tail is extracted before any header field, from 13 past the lower bound to
      ' intMax - 1. If extraction fails, every field is reset.
      bytSubArray = ArrayWrapper.ExtractByteArraySubset(intByteArray, intMin + MODULE_START, intMax - 1)
      ' Bytes are weighted 2^24, 2^16, 2^8 and 1. A byte 1 above 127 overflows Integer and the
      ' catch runs.
      m_intSerialNumber = (intByteArray(1) * 16777216) Or (intByteArray(2) * 65536) Or (intByteArray(3) * 256) Or (intByteArray(4) * 1)
      m_intProductCode = intByteArray(5)
      ' The date occupies bytes 6–9, as in the trial modules key. An all-zero date throws and
      ' resets every field in the catch.
      m_varExpiryDate = New Date((intByteArray(8) * 256) Or (intByteArray(9) * 1), intByteArray(7), intByteArray(6))

      m_objSystemOptions.SetFromActiveByteArray(bytSubArray)
    Catch ex As Exception
      m_intSerialNumber = 0
      m_intProductCode = 0
      m_varExpiryDate = Date.MinValue

      m_objSystemOptions.Clear()
    End Try

    ' This runs after both the success and the failure path, so a failed load leaves both dates at
    ' Date.MinValue.
    m_varEffectiveExpiryDate = m_varExpiryDate
    End Sub

  Private Function ToByteArray() As Byte() Implements IRegKey.ToByteArray
    Dim bytByteArray() As Byte
    Dim bytSubArray() As Byte
    Try
      bytSubArray = m_objSystemOptions.GetActiveByteArray()
      Dim intSubArrayMin As Integer = bytSubArray.GetLowerBound(0)
      Dim intSubArrayMax As Integer = bytSubArray.GetUpperBound(0)
      Dim intSubArrayLen As Integer = bytSubArray.Length
      ' The length is 13 plus the option count, at least 20, then rounded up to a multiple of 5.
      ' For example, 2 option bytes give 15, raised to 20; 9 give 22, padded to 25.
      Dim intByteArrayMax As Integer = Math.Max(MODULE_START + (intSubArrayMax - intSubArrayMin + 1), 20)
      If (intByteArrayMax Mod 5) <> 0 Then intByteArrayMax += (5 - (intByteArrayMax Mod 5))
      ReDim bytByteArray(intByteArrayMax - 1)
      bytByteArray(0) = RegistrationKeyType()
      ' A negative serial number gives a negative quotient, the Byte conversion throws, and the
      ' fallback below is returned.
      bytByteArray(1) = (m_intSerialNumber And &HFF000000) / &H1000000
      bytByteArray(2) = (m_intSerialNumber And &HFF0000) / &H10000
      bytByteArray(3) = (m_intSerialNumber And &HFF00) / &H100
      bytByteArray(4) = (m_intSerialNumber And &HFF) / &H1
      bytByteArray(5) = m_intProductCode
      ' The expiry is always written with no zero marker. The default Date.MinValue goes out as 1,
      ' 1, 0, 1 and reads back as itself.
      bytByteArray(6) = CByte(m_varExpiryDate.Day)
      bytByteArray(7) = CByte(m_varExpiryDate.Month)
      bytByteArray(8) = (m_varExpiryDate.Year And &HFF00) / &H100
      bytByteArray(9) = (m_varExpiryDate.Year And &HFF) / &H1

      ' copy local option bytes from system options
      ArrayWrapper.MergeByteArrays(bytSubArray, intSubArrayMin, bytByteArray, MODULE_START, intSubArrayLen)
    Catch ex As Exception
      ' On failure the result is 20 zero bytes, so even the type tag at byte 0 is zero.
      ReDim bytByteArray(19)
    End Try

    Return bytByteArray
  End Function

End Class
