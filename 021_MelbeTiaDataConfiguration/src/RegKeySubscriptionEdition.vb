' Holds a subscription edition registration key and converts it to and from a fixed 20-byte array
' through IRegKey. Byte 0 holds the key type, bytes 1 to 4 the serial number and bytes 5 to 8 the
' edition code, most significant byte first, then the day, month and a two-byte year in bytes 9 to
' 12. FromByteArray must read exactly the positions ToByteArray writes. EffectiveExpiryDate can be
' set on its own, but each FromByteArray call resets it to the decoded expiry date.
Imports System.String

Imports MelbeTia.Core

Public Class RegKeySubscriptionEdition
    Implements IRegKey

    Private m_intSerialNumber As Integer

    Private m_intEditionCode As Integer

    Private m_varExpiryDate As Date = Nothing

    ''' <summary>
    ''' Settable through its property, but overwritten with the expiry date every time FromByteArray
    ''' runs.
    ''' </summary>
    Private m_varEffectiveExpiryDate As Date = Nothing

#Region "Public Properties for RegKeySubscriptionEdition"

    Public Property SerialNumber() As Integer
        Get
            Return m_intSerialNumber
        End Get
        Set(ByVal RHS As Integer)
            m_intSerialNumber = RHS
        End Set
    End Property

    Public Property EditionCode() As Integer
        Get
            Return m_intEditionCode
        End Get
        Set(ByVal RHS As Integer)
            m_intEditionCode = RHS
        End Set
    End Property

    Public Property ExpiryDate() As Date
        Get
            Return m_varExpiryDate
        End Get
        Set(ByVal RHS As Date)
            m_varExpiryDate = RHS
        End Set
    End Property

    Public Property EffectiveExpiryDate() As Date
        Get
            Return m_varEffectiveExpiryDate
        End Get
        Set(ByVal RHS As Date)
            m_varEffectiveExpiryDate = RHS
        End Set
    End Property

#End Region

#Region "Implement Interface IRegKey for RegKeySubscriptionEdition"

    Private Function _
            fnIRegKey_GetSerialNumbers() As Integer() _
        Implements IRegKey.GetSerialNumbers

        Return New Integer() {m_intSerialNumber}

    End Function

    'added for trial registration key handling as there can be multiple purchased editions
    Private Function _
            fnIRegKey_RegistrationKeyType() As Byte _
        Implements IRegKey.RegistrationKeyType

        ' Must match the value ToByteArray writes to byte 0.
        Return Configuration.RegKeyType.rktSubscriptionEdition

    End Function

    Private Function _
            fnIRegKey_RegistrationKeyTypeString() As String _
        Implements IRegKey.RegistrationKeyTypeString

        Return "Subscription Edition"

    End Function

    Private Function _
            fnIRegKey_EditionCode() As Integer _
        Implements IRegKey.EditionCode

        ' The edition code is this key's one type-specific value; ReportCode and ProfileCode
        ' return zero.
        Return m_intEditionCode

    End Function

    Private Function _
            fnIRegKey_ReportCode() As Integer _
        Implements IRegKey.ReportCode

        Return 0

    End Function

    Private Function _
            fnIRegKey_ProfileCode() As Integer _
        Implements IRegKey.ProfileCode

        Return 0

    End Function

    Private Function _
            fnIRegKey_IsLicense() As Boolean _
        Implements IRegKey.IsLicense

        Return True 'If we are still processing the registration key then it is active and therefore a license

    End Function

    Private Function _
                                fnIRegKey_IsTrial() As Boolean _
                        Implements IRegKey.IsTrial

        Return False

    End Function

    Private Sub _
            fnIRegKey_FromByteArray(
                                   ByRef intByteArray() As Byte) _
        Implements IRegKey.FromByteArray

        'we assume that the intByteArray bytes are ordered starting at zero and 
        '  that they were returned by the RegKey.ToByteArray function

        Dim intLoop As Integer

        ' Any exception, such as a short array or bytes that form no valid date, resets serial,
        ' edition code and expiry to their empty values.
        Try

            ' Each byte times its place value, combined with Or, rebuilds a big-endian integer;
            ' bytes 0, 0, 1, 2 become 258.
            intLoop = intByteArray(1) * &H1000000 _
                      Or intByteArray(2) * &H10000 _
                      Or intByteArray(3) * &H100 _
                      Or intByteArray(4) * &H1
            m_intSerialNumber = intLoop

            intLoop = intByteArray(5) * &H1000000 _
                      Or intByteArray(6) * &H10000 _
                      Or intByteArray(7) * &H100 _
                      Or intByteArray(8) * &H1
            m_intEditionCode = intLoop

            ' There is no zero check here, so four zero date bytes make the Date constructor throw
            ' and the catch clears every field, the serial and edition code included.
            m_varExpiryDate = New Date(intByteArray(11) * &H100 _
                        Or intByteArray(12) * &H1, intByteArray(10), intByteArray(9))

        Catch ex As Exception

            m_intSerialNumber = 0

            m_intEditionCode = 0

            m_varExpiryDate = Nothing

        End Try

        ' This sits after the Try, so after a failed read the effective expiry becomes the empty
        ' date as well.
        m_varEffectiveExpiryDate = m_varExpiryDate

    End Sub

    Private Function _
            fnIRegKey_ToByteArray() As Byte() _
        Implements IRegKey.ToByteArray

        'This function takes the relevant data and builds an array of bytes that
        '  represents the registration key type
        Dim bytByteArray(20 - 1) As Byte

        ' Bytes 13 to 19 of the 20 are never written and stay zero.
        Try
            bytByteArray(0) = Configuration.RegKeyType.rktSubscriptionEdition

            ' Masking keeps one byte and dividing by its place value shifts it down; a serial of
            ' 258 gives 0, 0, 1 and 2.
            bytByteArray(1) = (m_intSerialNumber And &HFF000000) / &H1000000
            bytByteArray(2) = (m_intSerialNumber And &HFF0000) / &H10000
            bytByteArray(3) = (m_intSerialNumber And &HFF00) / &H100
            bytByteArray(4) = (m_intSerialNumber And &HFF) / &H1

            bytByteArray(5) = (m_intEditionCode And &HFF000000) / &H1000000
            bytByteArray(6) = (m_intEditionCode And &HFF0000) / &H10000
            bytByteArray(7) = (m_intEditionCode And &HFF00) / &H100
            bytByteArray(8) = (m_intEditionCode And &HFF) / &H1

            ' An unset expiry is Date's minimum value, day 1, month 1, year 1, so it encodes as 1,
            ' 1, 0, 1 and decodes back to the same value.
            bytByteArray(9) = m_varExpiryDate.Day
            bytByteArray(10) = m_varExpiryDate.Month

            bytByteArray(11) = (m_varExpiryDate.Year And &HFF00) / &H100
            bytByteArray(12) = (m_varExpiryDate.Year And &HFF) / &H1

        Catch ex As Exception

            ' Any failure returns Nothing instead of a partial array.
            bytByteArray = Nothing

        End Try

        Return bytByteArray

    End Function

#End Region

End Class
