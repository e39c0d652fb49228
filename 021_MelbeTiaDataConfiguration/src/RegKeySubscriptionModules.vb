Imports System.String
Imports MelbeTia.Core
''' <summary>
''' Subscription key for a set of modules. Byte 0 is the key type, bytes 1-4 the serial number (high
''' byte first) and byte 5 the product code. Bytes 6-9 hold day, month and a two-byte year, and
''' bytes 10-12 stay zero. Module flag bytes run from byte 13 onward, so the key length varies with
''' the module count.
''' </summary>
Public Class RegKeySubscriptionModules
    Implements IRegKey


    ''' <summary>
    ''' Index of the first module byte. The header must fit below it, and ToByteArray and
    ''' FromByteArray must use the same value.
    ''' </summary>
    Private Const MODULE_START As Integer = 13

    Private m_intSerialNumber As Integer

    ''' <summary>
    ''' Held in a single byte of the key, so product codes range from 0 to 255.
    ''' </summary>
    Private m_intProductCode As Byte

    Private m_varExpiryDate As Date = Nothing

    Private m_varEffectiveExpiryDate As Date = Nothing

    Private m_objSystemOptions As New SystemOptions

#Region "Public Properties for RegKeySubscriptionModules"

    Public Property SerialNumber() As Integer
        Get
            Return m_intSerialNumber
        End Get
        Set(ByVal RHS As Integer)
            m_intSerialNumber = RHS
        End Set
    End Property

    Public Property ProductCode() As Byte
        Get
            Return m_intProductCode
        End Get
        Set(ByVal RHS As Byte)
            m_intProductCode = RHS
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

#Region "Control System Options and array serialisation with propery getter for RegKeySubscriptionModules"

    Public ReadOnly Property SystemOptions() As SystemOptions
        Get
            Return m_objSystemOptions
        End Get
    End Property

    Public ReadOnly Property SystemOptionsCount() As Integer

        Get
            SystemOptionsCount = m_objSystemOptions.GetActiveCount
        End Get
    End Property

#End Region

#Region "Implement Interface IRegKey for RegKeySubscriptionModules"

    Private Function _
            fnIRegKey_GetSerialNumbers() As Integer() _
        Implements IRegKey.GetSerialNumbers

        Return New Integer() {m_intSerialNumber}

    End Function

    'added for trial registration key handling as there can be multiple purchased editions
    Private Function _
            fnIRegKey_RegistrationKeyType() As Byte _
        Implements IRegKey.RegistrationKeyType

        Return Configuration.RegKeyType.rktSubscriptionModules

    End Function

    Private Function _
            fnIRegKey_RegistrationKeyTypeString() As String _
        Implements IRegKey.RegistrationKeyTypeString

        Return "Subscription Modules"

    End Function

    Private Function _
            fnIRegKey_EditionCode() As Integer _
        Implements IRegKey.EditionCode

        Return 0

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

        Dim bytModuleArray() As Byte
        Dim intLoop As Integer
        Dim lngByteArrayLB As Integer
        Dim lngByteArrayUB As Integer

        ' The module bytes are extracted before the header is read. A failure in either step
        ' resets every field and clears the options.
        Try

            lngByteArrayLB = intByteArray.GetLowerBound(0)
            lngByteArrayUB = intByteArray.GetUpperBound(0)

            'Get the system control options from the end of the array.
            bytModuleArray = ArrayWrapper.ExtractByteArraySubset(intByteArray,
                                                           lngByteArrayLB + MODULE_START, lngByteArrayUB - 1)


            intLoop = intByteArray(1) * &H1000000 _
                      Or intByteArray(2) * &H10000 _
                      Or intByteArray(3) * &H100 _
                      Or intByteArray(4) * &H1
            m_intSerialNumber = intLoop
            m_intProductCode = intByteArray(5)

            ' The date sits at bytes 6-9 here, not 9-12 as in the other keys, because the product
            ' code takes only one byte. Bytes 7 and 233 give the year 2025.
            m_varExpiryDate = New Date(intByteArray(8) * &H100 _
                        Or intByteArray(9) * &H1, intByteArray(7), intByteArray(6))

            ' Applied last, so the options change only after the serial number and date have
            ' decoded without error.
            m_objSystemOptions.SetFromActiveByteArray(bytModuleArray)

        Catch ex As Exception

            m_intSerialNumber = 0

            m_intProductCode = 0

            m_varExpiryDate = Nothing

            m_objSystemOptions.Clear()

        End Try

        ' Outside the Try so the effective date also follows a reset to Nothing.
        m_varEffectiveExpiryDate = m_varExpiryDate

    End Sub

    Private Function _
            fnIRegKey_ToByteArray() As Byte() _
        Implements IRegKey.ToByteArray

        'This function takes the relevant data and builds an array of bytes that
        '  represents the registration key type
        Dim bytModuleArray() As Byte
        Dim lngModuleArrayLB As Integer
        Dim lngModuleArrayUB As Integer
        Dim lngModuleArrayLen As Integer
        Dim lngTotalArrayLen As Integer
        Dim bytByteArray() As Byte

        Try


            'Whenever we are dealing with Module Active Positions that represent series of ones and zeroes then simply use
            'a byte array to control the zeros and ones

            bytModuleArray = m_objSystemOptions.GetActiveByteArray()

            'As this is the last bit of variable data we store in the registration key, we can 
            'afford to just add it to the total byte array for the registration key.
            lngModuleArrayLB = bytModuleArray.GetLowerBound(0)
            lngModuleArrayUB = bytModuleArray.GetUpperBound(0)
            lngModuleArrayLen = bytModuleArray.Length

            ' Header plus module bytes. Nine module bytes give 13 + 9 = 22. An empty module array
            ' gives 13, which is then raised to the 20-byte minimum.
            lngTotalArrayLen = MODULE_START + lngModuleArrayUB - lngModuleArrayLB + 1
            lngTotalArrayLen = Math.Max(lngTotalArrayLen, 20)

            'Use a padded length that is divisible by 5 for encoding and convert into and back characters
            If lngTotalArrayLen Mod 5 <> 0 Then
                ' Rounds up to the next multiple of 5. For example, 22 becomes 25, while 20 or 25
                ' are left unchanged.
                lngTotalArrayLen += 5 - lngTotalArrayLen Mod 5
            End If

            ReDim bytByteArray(lngTotalArrayLen - 1)

            bytByteArray(0) = Configuration.RegKeyType.rktSubscriptionModules
            bytByteArray(1) = (m_intSerialNumber And &HFF000000) / &H1000000
            bytByteArray(2) = (m_intSerialNumber And &HFF0000) / &H10000
            bytByteArray(3) = (m_intSerialNumber And &HFF00) / &H100
            bytByteArray(4) = (m_intSerialNumber And &HFF) / &H1

            bytByteArray(5) = m_intProductCode

            bytByteArray(6) = m_varExpiryDate.Day
            bytByteArray(7) = m_varExpiryDate.Month

            bytByteArray(8) = (m_varExpiryDate.Year And &HFF00) / &H100
            bytByteArray(9) = (m_varExpiryDate.Year And &HFF) / &H1

            ' Copies every module byte to index 13 onward; any padding after them stays zero.
            ArrayWrapper.MergeByteArrays(bytModuleArray, lngModuleArrayLB, bytByteArray, MODULE_START, lngModuleArrayLen)

        Catch ex As Exception

            ' Unlike the other key types, a failure returns 20 zero bytes rather than Nothing.
            ' Byte 0 is then zero, not the modules key type.
            ReDim bytByteArray(20 - 1)

        End Try

        Return bytByteArray

    End Function

#End Region

End Class
