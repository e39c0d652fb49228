Imports MelbeTia.Core

''' <summary>
''' Stands for a key that is not recognised. It holds no data: every code is 0, the only serial
''' number is 0, and it is neither a licence nor a trial.
''' </summary>
Public Class RegKeyUnknown
    Implements IRegKey

#Region "Implement Interface IRegKey for RegKeyUnknown"

    Private Function _
            fnIRegKey_GetSerialNumbers() As Integer() _
        Implements IRegKey.GetSerialNumbers

        'Should not be calling this function as this object represents something that is not in the database
        ' or is not being processed.
        Return New Integer() {0}

    End Function

    'added for trial registration key handling as there can be multiple purchased editions
    Private Function _
            fnIRegKey_RegistrationKeyType() As Byte _
        Implements IRegKey.RegistrationKeyType

        Return Configuration.RegKeyType.rktUnknown

    End Function

    Private Function _
            fnIRegKey_RegistrationKeyTypeString() As String _
        Implements IRegKey.RegistrationKeyTypeString

        Return "Unknown"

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

        ' The only key type here that reports itself as not a licence.
        Return False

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

        ' Input is ignored, so decoding an unknown key keeps no data.
        Return

    End Sub

    Private Function _
            fnIRegKey_ToByteArray() As Byte() _
        Implements IRegKey.ToByteArray

        'This function takes the relevant data and builds an array of bytes that
        '  represents the registration key type
        Dim bytByteArray(20 - 1) As Byte

        Try
            bytByteArray(0) = Configuration.RegKeyType.rktSubscriptionReport

        Catch ex As Exception

            bytByteArray = Nothing

        End Try

        Return bytByteArray

    End Function

#End Region

End Class
