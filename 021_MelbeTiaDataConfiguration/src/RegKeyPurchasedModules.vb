' Stores a serial number, a product code and a SystemOptions object for a purchased key, and
' converts them to and from a variable-length byte array through IRegKey. The header holds the
' type tag 11 at byte 0, the serial number big-endian in bytes 1–4 and the product code at byte 5.
' Bytes 6–12 stay zero and option bytes begin at MODULE_START. Reading passes the array tail to
' SystemOptions.SetFromActiveByteArray. Writing sizes the array from
' SystemOptions.GetActiveByteArray and copies those bytes in with ArrayWrapper.MergeByteArrays.
' The key has no expiry date and reports itself as a license.
Option Explicit On

Imports MelbeTia.Core

''' <remarks>
''' Purchased system options, modeled upon system options trial
''' </remarks>
Public Class RegKeyPurchasedModules
  Implements IRegKey

  ''' <summary>
  ''' The same offset as the trial modules key, so option bytes start at index 13 in both layouts.
  ''' </summary>
  Private Const MODULE_START As Integer = 13
  Private m_intSerialNumber As Integer
  Private m_intProductCode As Byte
  ''' <summary>
  ''' One instance for the key's lifetime; FromByteArray refills it in place and the read-only
  ''' property hands out this same object.
  ''' </summary>
  Private m_objSystemOptions As New SystemOptions

  ' ------------------------------------------------------------ 
  '   CONSTRUCTOR
  ' ------------------------------------------------------------ 
  Public Sub New()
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

  Public ReadOnly Property SystemOptions() As SystemOptions
    Get
      Return m_objSystemOptions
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
    Return 11
  End Function

  Private Function RegistrationKeyTypeString() As String Implements IRegKey.RegistrationKeyTypeString
    Return "Purchased Upfront Modules"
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
    ' Bounds are read before the Try, so a Nothing argument raises its exception to the caller
    ' instead of resetting the fields.
    Dim intMin As Integer = intByteArray.GetLowerBound(0)
    Dim intMax As Integer = intByteArray.GetUpperBound(0)

    Try
      ' Extraction runs first, from 13 past the lower bound to intMax - 1. If it fails, the catch
      ' zeroes the serial number and product code and clears the options.
      bytSubArray = ArrayWrapper.ExtractByteArraySubset(intByteArray, intMin + MODULE_START, intMax - 1)
      ' Bytes are weighted 2^24, 2^16, 2^8 and 1. A byte 1 above 127 overflows Integer and lands
      ' in the catch.
      m_intSerialNumber = (intByteArray(1) * 16777216) Or (intByteArray(2) * 65536) Or (intByteArray(3) * 256) Or (intByteArray(4) * 1)
      m_intProductCode = intByteArray(5)

      m_objSystemOptions.SetFromActiveByteArray(bytSubArray)
    Catch ex As Exception
      m_intSerialNumber = 0
      m_intProductCode = 0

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
      ' The length is 13 plus the option count, never below 20, then rounded up to a multiple of
      ' 5. With 7 option bytes, 20 needs no padding; with 8, 21 becomes 25.
      Dim intByteArrayMax As Integer = Math.Max(MODULE_START + (intSubArrayMax - intSubArrayMin + 1), 20)
      If (intByteArrayMax Mod 5) <> 0 Then intByteArrayMax += (5 - (intByteArrayMax Mod 5))
      ReDim bytByteArray(intByteArrayMax - 1)
      bytByteArray(0) = RegistrationKeyType()
      ' A negative serial number makes this quotient negative, the Byte conversion throws, and the
      ' catch substitutes the zero-filled fallback.
      bytByteArray(1) = (m_intSerialNumber And &HFF000000) / &H1000000
      bytByteArray(2) = (m_intSerialNumber And &HFF0000) / &H10000
      bytByteArray(3) = (m_intSerialNumber And &HFF00) / &H100
      bytByteArray(4) = (m_intSerialNumber And &HFF) / &H1
      bytByteArray(5) = m_intProductCode

      ' copy local option bytes from system options
      ArrayWrapper.MergeByteArrays(bytSubArray, intSubArrayMin, bytByteArray, MODULE_START, intSubArrayLen)
    Catch ex As Exception
      ' A failed build returns 20 zero bytes with no type tag, where the fixed-size keys return
      ' Nothing.
      ReDim bytByteArray(19)
    End Try

    Return bytByteArray
  End Function

End Class
