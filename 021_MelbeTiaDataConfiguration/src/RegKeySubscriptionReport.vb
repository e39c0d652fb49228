' Holds a subscription report registration key and converts it to and from a fixed 20-byte array
' through IRegKey. The serial number goes in bytes 1 to 4 and the report code in bytes 5 to 8,
' high byte first, after the key type in byte 0, then the day, month and a two-byte year in bytes
' 9 to 12. ToByteArray writes this layout and FromByteArray reads it, so they must change
' together. FromByteArray also copies the decoded expiry into EffectiveExpiryDate, replacing any
' value set earlier.
Imports System.String

Imports MelbeTia.Core

Public Class RegKeySubscriptionReport
    Implements IRegKey

    Private m_intSerialNumber As Integer
    Private m_intReportCode As Integer
    Private m_varExpiryDate As Date = Nothing
    ''' <summary>
    ''' Replaced with the expiry date whenever FromByteArray runs.
    ''' </summary>
    Private m_varEffectiveExpiryDate As Date = Nothing

#Region "Public Properties for RegKeySubscriptionReport"

    Public Property SerialNumber() As Integer
        Get
            Return m_intSerialNumber
        End Get
        Set(ByVal RHS As Integer)
            m_intSerialNumber = RHS
        End Set
    End Property

    Public Property ReportCode() As Integer
        Get
            Return m_intReportCode
        End Get
        Set(ByVal RHS As Integer)
            m_intReportCode = RHS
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

#Region "Implement Interface IRegKey for RegKeySubscriptionReport"

    Private Function _
            fnIRegKey_GetSerialNumbers() As Integer() _
        Implements IRegKey.GetSerialNumbers

        ' One serial number per key, returned as a one-element array.
        Return New Integer() {m_intSerialNumber}

    End Function

    'added for trial registration key handling as there can be multiple purchased editions
    Private Function _
            fnIRegKey_RegistrationKeyType() As Byte _
        Implements IRegKey.RegistrationKeyType

        ' Must equal the value ToByteArray writes into byte 0.
        Return Configuration.RegKeyType.rktSubscriptionReport

    End Function

    Private Function _
            fnIRegKey_RegistrationKeyTypeString() As String _
        Implements IRegKey.RegistrationKeyTypeString

        Return "Subscription Report"

    End Function

    Private Function _
            fnIRegKey_EditionCode() As Integer _
        Implements IRegKey.EditionCode

        Return 0

    End Function

    Private Function _
            fnIRegKey_ReportCode() As Integer _
        Implements IRegKey.ReportCode

        ' The report code is the stored value here; EditionCode and ProfileCode return zero.
        Return m_intReportCode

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

        ' Any failure, such as a short array or date bytes that form no valid date, clears serial,
        ' report code and expiry together in the catch.
        Try

            ' Place values combined with Or rebuild a big-endian integer, so bytes 0, 0, 1, 2 give
            ' 258.
            intLoop = intByteArray(1) * &H1000000 _
                      Or intByteArray(2) * &H10000 _
                      Or intByteArray(3) * &H100 _
                      Or intByteArray(4) * &H1
            m_intSerialNumber = intLoop

            intLoop = intByteArray(5) * &H1000000 _
                      Or intByteArray(6) * &H10000 _
                      Or intByteArray(7) * &H100 _
                      Or intByteArray(8) * &H1
            m_intReportCode = intLoop

            ' Year from bytes 11 and 12, month from byte 10, day from byte 9; zero bytes throw
            ' here because there is no zero check, which resets the whole key.
            m_varExpiryDate = New Date(intByteArray(11) * &H100 _
                        Or intByteArray(12) * &H1, intByteArray(10), intByteArray(9))

        Catch ex As Exception

            m_intSerialNumber = 0

            m_intReportCode = 0

            m_varExpiryDate = Nothing

        End Try

        ' After the Try, so an empty expiry from a failed read also becomes the effective expiry.
        m_varEffectiveExpiryDate = m_varExpiryDate

    End Sub

    Private Function _
            fnIRegKey_ToByteArray() As Byte() _
        Implements IRegKey.ToByteArray

        'This function takes the relevant data and builds an array of bytes that
        '  represents the registration key type
        Dim bytByteArray(20 - 1) As Byte

        ' Bytes 13 to 19 of the 20 are left at zero.
        Try
            bytByteArray(0) = Configuration.RegKeyType.rktSubscriptionReport

            bytByteArray(1) = (m_intSerialNumber And &HFF000000) / &H1000000
            bytByteArray(2) = (m_intSerialNumber And &HFF0000) / &H10000
            bytByteArray(3) = (m_intSerialNumber And &HFF00) / &H100
            bytByteArray(4) = (m_intSerialNumber And &HFF) / &H1

            ' Split high byte first like the serial, so a report code of 258 becomes 0, 0, 1, 2.
            bytByteArray(5) = (m_intReportCode And &HFF000000) / &H1000000
            bytByteArray(6) = (m_intReportCode And &HFF0000) / &H10000
            bytByteArray(7) = (m_intReportCode And &HFF00) / &H100
            bytByteArray(8) = (m_intReportCode And &HFF) / &H1

            ' An unset expiry is Date's minimum value, so bytes 9 to 12 become 1, 1, 0, 1 and
            ' decode back to that value.
            bytByteArray(9) = m_varExpiryDate.Day
            bytByteArray(10) = m_varExpiryDate.Month

            bytByteArray(11) = (m_varExpiryDate.Year And &HFF00) / &H100
            bytByteArray(12) = (m_varExpiryDate.Year And &HFF) / &H1

        Catch ex As Exception

            ' Returns Nothing on failure rather than a partial array.
            bytByteArray = Nothing

        End Try

        Return bytByteArray

    End Function

#End Region

End Class
