' Registers a folder as an Excel trusted location in the current user's registry for each listed
' Office version. For each version it adds the next free LocationN subkey, unless an existing
' subkey already holds the same path. Versions whose key is missing are skipped. Any exception
' ends the whole run with False, so entries already written for earlier versions stay in place.
Imports Microsoft.Win32
Public Class ExcelWrapper

#Region " Constructors "

    Private Sub New()
    End Sub

#End Region

#Region " Public Methods "

    Public Shared Function AddTrustedLocation(ByVal strPath As String) As Boolean

        Dim objRegKey As Microsoft.Win32.RegistryKey
        Dim strVersion As String
        Dim strRegKey As String
        Dim strRegSubKey As String
        Dim strRegSubKeyPath As String
        Dim intMaxLocationIndex As Integer
        Dim intLocationIndex As Integer
        Dim bolFound As Boolean

        Try

            Dim astrVersionNumbers() As String = {"12.0", "14.0", "15.0", "16.0"}
            'Office 12 = 2007
            'Office 14 = 2010
            'Office 15 = 2013
            'Office 16 = 2016

            For Each strVersion In astrVersionNumbers

                'Build the Reg Key e.g. HKEY_CURRENT_USER\Software\Microsoft\Office\15.0\Excel\Security\Trusted Locations\ 
                strRegKey = "Software\Microsoft\Office\" & strVersion & "\Excel\Security\Trusted Locations\"

                ' The key is opened writable because a new subkey may be created under it.
                objRegKey = Registry.CurrentUser.OpenSubKey(strRegKey, True)

                If objRegKey Is Nothing Then
                    Continue For
                End If

                Dim ary() As String = objRegKey.GetSubKeyNames

                bolFound = False
                intMaxLocationIndex = 0
                For Each strRegSubKey In ary
                    If strRegSubKey.Length > 0 Then

                        Using objSubKey As RegistryKey = objRegKey.OpenSubKey(strRegSubKey)
                            strRegSubKeyPath = CStr(objSubKey.GetValue("Path", ""))
                        End Using

                        ' Paths are compared case-insensitively but otherwise exactly, so a path
                        ' that differs only by a trailing slash is added as a new location.
                        If String.Compare(strPath, strRegSubKeyPath, True) = 0 Then
                            bolFound = True
                        End If

                        If bolFound Then
                            Exit For
                        End If

                        ' The text after the "Location" prefix sets the next index, with 0 passed
                        ' as SafeInt32's default. For example, Location0, Location3 and Location7
                        ' lead to a new Location8.
                        intLocationIndex = ValidationWrapper.SafeInt32(strRegSubKey.Substring("Location".Length), 0)

                        If intLocationIndex > intMaxLocationIndex Then
                            intMaxLocationIndex = intLocationIndex
                        End If
                    End If
                Next

                If Not bolFound Then
                    ' With no existing subkeys the maximum stays 0, so the first entry created is
                    ' Location1.
                    intLocationIndex = intMaxLocationIndex + 1
                    strRegSubKey = "Location" & intLocationIndex

                    With objRegKey.CreateSubKey(strRegSubKey)
                        .SetValue("AllowSubfolders", 1)
                        .SetValue("Description", strPath)

                        'Should be specified with a a trailing slash, to indicate to excel
                        .SetValue("Path", strPath)
                        .Close()
                    End With
                End If

                objRegKey.Close()

            Next

            ' True only means the loop finished, even when no version key existed and nothing was
            ' written.
            Return True

        Catch ex As Exception

            Return False

        End Try

    End Function

#End Region

End Class
