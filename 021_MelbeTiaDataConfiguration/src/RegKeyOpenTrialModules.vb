' Stores a product code, an expiry date, a day count and a SystemOptions object for a trial key,
' and moves them to and from a variable-length byte array through IRegKey. The header puts the
' type tag 26 at byte 0, the product code at byte 5, day, month and two-byte year at bytes 6–9,
' and the day count at bytes 10–11. Option bytes start at MODULE_START. FromByteArray hands that
' tail to SystemOptions.SetFromActiveByteArray. ToByteArray sizes its result from
' SystemOptions.GetActiveByteArray and copies those bytes in with ArrayWrapper.MergeByteArrays.
Option Explicit On

Imports MelbeTia.Core

''' <remarks>
''' Open trial system options
''' </remarks>
Public Class RegKeyOpenTrialModules
  Implements IRegKey

  ''' <summary>
  ''' Index of the first option byte, used for both reading and writing. The header ends at byte 11
  ''' and byte 12 is left zero.
  ''' </summary>
  Private Const MODULE_START As Integer = 13
  Private m_intProductCode As Byte
  Private m_varExpiryDate As Date
  Private m_intNumberOfDays As Integer
  ''' <summary>
  ''' Created with the key and exposed read-only, so callers change options on this one instance and
  ''' FromByteArray refills it in place.
  ''' </summary>
  Private m_objSystemOptions As New SystemOptions

  ' ------------------------------------------------------------ 
  '   CONSTRUCTOR
  ' ------------------------------------------------------------ 
  Public Sub New()
    m_varExpiryDate = Date.MinValue
  End Sub

  ' ------------------------------------------------------------ 
  '   PUBLIC PROPERTIES
  ' ------------------------------------------------------------ 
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

  Public Property NumberOfDays() As Integer
    Get
      Return m_intNumberOfDays
    End Get
    Set(ByVal Value As Integer)
      m_intNumberOfDays = Value
    End Set
  End Property

  Public ReadOnly Property SystemOptions() As SystemOptions
    Get
      Return m_objSystemOptions
    End Get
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
    Return 26
  End Function

  Private Function RegistrationKeyTypeString() As String Implements IRegKey.RegistrationKeyTypeString
    Return "Trial Modules"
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
    Return False
  End Function

  Private Function IsTrial() As Boolean Implements IRegKey.IsTrial
    Return True
  End Function

  Private Sub FromByteArray(ByRef intByteArray() As Byte) Implements IRegKey.FromByteArray
    Dim bytSubArray() As Byte
    ' Bounds are read before the Try, so a Nothing argument throws out to the caller instead of
    ' resetting the fields.
    Dim intMin As Integer = intByteArray.GetLowerBound(0)
    Dim intMax As Integer = intByteArray.GetUpperBound(0)

    Try
      ' The option tail is extracted first, from MODULE_START past the lower bound to intMax - 1.
      ' If extraction throws, no header field is read.
      bytSubArray = ArrayWrapper.ExtractByteArraySubset(intByteArray, intMin + MODULE_START, intMax - 1)
      m_intProductCode = intByteArray(5)
      ' The date sits at bytes 6–9, three places earlier than in the edition trial key, because
      ' the product code takes one byte rather than four. A zero day, month or year throws.
      m_varExpiryDate = New Date((intByteArray(8) * 256) Or (intByteArray(9) * 1), intByteArray(7), intByteArray(6))
      ' Only the low 16 bits of the day count travel, so values above 65535 do not round-trip.
      m_intNumberOfDays = (intByteArray(10) * 256) Or (intByteArray(11) * 1)

      m_objSystemOptions.SetFromActiveByteArray(bytSubArray)
    Catch ex As Exception
      ' A failure at any step zeroes the header fields and empties the options through
      ' SystemOptions.Clear.
      m_intProductCode = 0
      m_varExpiryDate = Date.MinValue
      m_intNumberOfDays = 0

      m_objSystemOptions.Clear()
    End Try
  End Sub

  Private Function ToByteArray() As Byte() Implements IRegKey.ToByteArray
    Dim bytByteArray() As Byte
    Dim bytSubArray() As Byte
    Try
      bytSubArray = m_objSystemOptions.GetActiveByteArray()
      Dim intSubArrayMin As Integer = bytSubArray.GetLowerBound(0)
      Dim intSubArrayMax As Integer = bytSubArray.GetUpperBound(0)
      Dim intSubArrayLen As Integer = bytSubArray.Length
      ' The length is the header plus the option bytes, at least 20, and rounded up to a multiple
      ' of 5. For example, 10 option bytes give 13 + 10 = 23, padded to 25.
      Dim intByteArrayMax As Integer = Math.Max(MODULE_START + (intSubArrayMax - intSubArrayMin + 1), 20)
      If (intByteArrayMax Mod 5) <> 0 Then intByteArrayMax += (5 - (intByteArrayMax Mod 5))
      ' ReDim takes the upper index, hence the minus one.
      ReDim bytByteArray(intByteArrayMax - 1)
      bytByteArray(0) = RegistrationKeyType()
      bytByteArray(5) = m_intProductCode
      bytByteArray(6) = CByte(m_varExpiryDate.Day)
      bytByteArray(7) = CByte(m_varExpiryDate.Month)
      bytByteArray(8) = (m_varExpiryDate.Year And &HFF00) / &H100
      bytByteArray(9) = (m_varExpiryDate.Year And &HFF) / &H1
      bytByteArray(10) = (m_intNumberOfDays And &HFF00) / &H100
      bytByteArray(11) = (m_intNumberOfDays And &HFF) / &H1

      ' copy local option bytes from system options
      ArrayWrapper.MergeByteArrays(bytSubArray, intSubArrayMin, bytByteArray, MODULE_START, intSubArrayLen)
    Catch ex As Exception
      ' On failure the result is 20 zero bytes, so even the type tag at byte 0 is zero.
      ReDim bytByteArray(19)
    End Try

    Return bytByteArray
  End Function

End Class
