' Holds a purchased report registration key and converts it to and from a fixed 20-byte array
' through the IRegKey interface. ToByteArray writes the key type to byte 0, the serial number to
' bytes 1 to 4 and the report code to bytes 5 to 8, most significant byte first, then the day,
' month and a two-byte year in bytes 9 to 12. FromByteArray reads the same positions back, so the
' two methods must change together. The other interface members return fixed values for this key
' type.
Imports System.String

Imports MelbeTia.Core


Public Class RegKeyPurchasedReport
    Implements IRegKey

    Private m_intSerialNumber As Integer
    Private m_intReportCode As Integer
    ''' <summary>
    ''' An expiry left at Date's default is written by ToByteArray as four zero bytes, and
    ''' FromByteArray turns four zero bytes back into that default.
    ''' </summary>
    Private m_varExpiryDate As Date = Nothing

#Region "Public Properties for RegKeyPurchasedReport"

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

#End Region

#Region "Implement Interface IRegKey for RegKeyPurchasedReport"

    Private Function _
            fnIRegKey_GetSerialNumbers() As Integer() _
        Implements IRegKey.GetSerialNumbers

        ' This key type holds a single serial number, so the array has exactly one element.
        Return New Integer() {m_intSerialNumber}

    End Function

    'added for trial registration key handling as there can be multiple purchased editions
    Private Function _
            fnIRegKey_RegistrationKeyType() As Byte _
        Implements IRegKey.RegistrationKeyType

        ' ToByteArray writes this same value into byte 0, so a change here must be made there too.
        Return Configuration.RegKeyType.rktPurchasedReport

    End Function

    Private Function _
            fnIRegKey_RegistrationKeyTypeString() As String _
        Implements IRegKey.RegistrationKeyTypeString

        Return "Purchased Upfront Report"

    End Function

    Private Function _
            fnIRegKey_EditionCode() As Integer _
        Implements IRegKey.EditionCode

        ' Edition and profile codes do not apply to a report key, so they return zero; only
        ' ReportCode returns stored data.
        Return 0

    End Function

    Private Function _
            fnIRegKey_ReportCode() As Integer _
        Implements IRegKey.ReportCode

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

        ' Any exception, such as reading past the end of a short array or a day, month and year
        ' that form no valid date, falls into the catch and leaves serial, report code and expiry
        ' all empty rather than half set.
        Try

            ' Multiplying each byte by its place value and combining with Or rebuilds the
            ' big-endian integer; bytes 0, 0, 1, 2 give 1 * 256 + 2 = 258.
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

            ' Four zero bytes mean no expiry was stored, and testing for them avoids passing year,
            ' month and day of zero to the Date constructor, which would throw.
            If intByteArray(9) > 0 Or intByteArray(10) > 0 Or intByteArray(11) > 0 Or intByteArray(12) > 0 Then

                ' Byte 11 is the high byte and byte 12 the low byte of the year, so 7 and 208 give
                ' 7 * 256 + 208 = 2000; byte 10 is the month and byte 9 the day.
                m_varExpiryDate = New Date(intByteArray(11) * &H100 _
                            Or intByteArray(12) * &H1, intByteArray(10), intByteArray(9))
            Else

                m_varExpiryDate = Nothing

            End If

        Catch ex As Exception

            m_intSerialNumber = 0

            m_intReportCode = 0

            m_varExpiryDate = Nothing

        End Try

    End Sub

    Private Function _
            fnIRegKey_ToByteArray() As Byte() _
        Implements IRegKey.ToByteArray

        'This function takes the relevant data and builds an array of bytes that
        '  represents the registration key type
        Dim bytByteArray(20 - 1) As Byte

        ' Bytes 13 to 19 of the 20 are never written and stay zero.
        Try
            bytByteArray(0) = Configuration.RegKeyType.rktPurchasedReport

            ' Masking isolates one byte and dividing by its place value moves it down; a serial of
            ' 258 yields 0, 0, 1 and 2 in bytes 1 to 4.
            bytByteArray(1) = (m_intSerialNumber And &HFF000000) / &H1000000
            bytByteArray(2) = (m_intSerialNumber And &HFF0000) / &H10000
            bytByteArray(3) = (m_intSerialNumber And &HFF00) / &H100
            bytByteArray(4) = (m_intSerialNumber And &HFF) / &H1

            bytByteArray(5) = (m_intReportCode And &HFF000000) / &H1000000
            bytByteArray(6) = (m_intReportCode And &HFF0000) / &H10000
            bytByteArray(7) = (m_intReportCode And &HFF00) / &H100
            bytByteArray(8) = (m_intReportCode And &HFF) / &H1

            ' A default expiry is written as four zero bytes to match the zero test in
            ' FromByteArray.
            If ValidationWrapper.IsDateEqual(m_varExpiryDate, Nothing) = False Then

                bytByteArray(9) = m_varExpiryDate.Day
                bytByteArray(10) = m_varExpiryDate.Month

                bytByteArray(11) = (m_varExpiryDate.Year And &HFF00) / &H100
                bytByteArray(12) = (m_varExpiryDate.Year And &HFF) / &H1

            Else

                bytByteArray(9) = 0
                bytByteArray(10) = 0
                bytByteArray(11) = 0
                bytByteArray(12) = 0

            End If

        Catch ex As Exception

            ' The caller gets Nothing instead of a partly filled array.
            bytByteArray = Nothing

        End Try

        Return bytByteArray

    End Function

#End Region

End Class
