' Reads and writes per-user registry values under Software\Accounting Addons\<ProductName>, with
' ProductName taken from the initialisation options. Option Compare Text makes the string =
' comparisons below case-insensitive. Populate picks a numbered installation slot for this program
' folder and stores its key. The trial key and start date are written both to that installation
' key and to a shared Last Version key but are read only from Last Version. Populate must
' therefore run before either setter, or the installation write lacks its slot path.
Option Compare Text

Public Class AppSpaceOptions

    Private Const REGISTRY_KEY_SOFTWARE As String = "Software"
    Private Const REGISTRY_KEY_ACCOUNTING_ADDONS As String = "Accounting Addons"
    Private Const REGISTRY_KEY_NAME_INSTALLATION As String = "Installation"
    Private Const REGISTRY_KEY_NAME_LAST_VERSION As String = "Last Version"

    Public Const REGISTRY_FIELD_NAME_PRODUCT_NAME As String = "ProductName"
    Public Const REGISTRY_FIELD_NAME_PRODUCT_VERSION As String = "ProductVersion"
    Public Const REGISTRY_FIELD_NAME_PRODUCT_PATH As String = "ProductPath"
    Private Const REGISTRY_FIELD_NAME_TRIAL_KEY As String = "TrialKey"
    Private Const REGISTRY_FIELD_NAME_TRIAL_START_DATE As String = "TrialStartDate"

    Private m_objInitialisationOptions As InitialisationOptions
    ''' <summary>
    ''' Set only by Populate and returned unchanged by GetInstallationKey.
    ''' </summary>
    Private m_strInstallationKey As String

    Public Sub New(ByVal objInitialisationOptions As InitialisationOptions)
        m_objInitialisationOptions = objInitialisationOptions
    End Sub

    Public Sub Populate()
        m_strInstallationKey = MakeInstallationKey(Me.GetInstallationIndex)
    End Sub

    Public Property TrialKey() As String
        Get
            ' Yields an empty string when the key or value is absent.
            Return GetValue(Microsoft.Win32.Registry.CurrentUser, LastProductRegistryKey & "\" & REGISTRY_KEY_NAME_INSTALLATION, REGISTRY_FIELD_NAME_TRIAL_KEY, "")
        End Get
        Set(ByVal Value As String)
            ' Written to the slot and to Last Version so both hold the same key.
            SetStringValue(Microsoft.Win32.Registry.CurrentUser, GetInstallationKey & "\" & REGISTRY_KEY_NAME_INSTALLATION, REGISTRY_FIELD_NAME_TRIAL_KEY, Value)
            SetStringValue(Microsoft.Win32.Registry.CurrentUser, LastProductRegistryKey & "\" & REGISTRY_KEY_NAME_INSTALLATION, REGISTRY_FIELD_NAME_TRIAL_KEY, Value)
        End Set
    End Property

    Public Property TrialStartDate() As Date
        Get
            ' The value is stored as a DWORD; a missing value gives the default 0, which
            ' FromOADate turns into 30 December 1899.
            Return Date.FromOADate(CInt(GetValue(Microsoft.Win32.Registry.CurrentUser, LastProductRegistryKey & "\" & REGISTRY_KEY_NAME_INSTALLATION, REGISTRY_FIELD_NAME_TRIAL_START_DATE, 0)))
        End Get
        Set(ByVal Value As Date)
            ' The Int32 from DateToInt32 is what both DWORD writes store.
            Dim intDateValue As Integer = Core.ValidationWrapper.DateToInt32(Value)
            SetInt32Value(Microsoft.Win32.Registry.CurrentUser, GetInstallationKey & "\" & REGISTRY_KEY_NAME_INSTALLATION, REGISTRY_FIELD_NAME_TRIAL_START_DATE, intDateValue)
            SetInt32Value(Microsoft.Win32.Registry.CurrentUser, LastProductRegistryKey & "\" & REGISTRY_KEY_NAME_INSTALLATION, REGISTRY_FIELD_NAME_TRIAL_START_DATE, intDateValue)
        End Set
    End Property
    Private ReadOnly Property LastProductRegistryKey() As String
        Get
            ' For a product named P this gives Software\Accounting Addons\P\Last Version.
            LastProductRegistryKey = REGISTRY_KEY_SOFTWARE & "\" & REGISTRY_KEY_ACCOUNTING_ADDONS & "\" & m_objInitialisationOptions.ProductName & "\" & REGISTRY_KEY_NAME_LAST_VERSION
        End Get
    End Property
    Private ReadOnly Property InstallationsRegistryKeys() As String
        Get
            InstallationsRegistryKeys = REGISTRY_KEY_SOFTWARE & "\" & REGISTRY_KEY_ACCOUNTING_ADDONS & "\" & m_objInitialisationOptions.ProductName
        End Get
    End Property
    Private Function MakeInstallationKey(ByVal Index As Integer) As String
        ' For index 3 this gives Software\Accounting Addons\<ProductName>\Installation 3.
        MakeInstallationKey = InstallationsRegistryKeys & "\" & REGISTRY_KEY_NAME_INSTALLATION & " " & Index
    End Function

    ''' <summary>
    ''' Scans Installation 1, 2, ... and stops at the first slot whose ProductPath equals the main
    ''' folder or is empty; if slot 1 holds another folder and slot 2 is missing, it returns 2. If
    ''' all 100 slots hold other folders, the loop ends with 101.
    ''' </summary>
    Private Function GetInstallationIndex() As Integer
        Dim objKey As Microsoft.Win32.RegistryKey
        Dim intIndex As Integer
        Dim strProductRegistryKey As String
        Dim strProductPath As String
        Dim strCurrentProductPath As String
        strCurrentProductPath = AppSpaceFileSystem.GetMainFolder

        intIndex = 1

        Do
            strProductRegistryKey = MakeInstallationKey(intIndex)
            ' Reads the nested Installation subkey of the slot, read-only.
            objKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strProductRegistryKey & "\" & REGISTRY_KEY_NAME_INSTALLATION, False)

            If Not objKey Is Nothing Then
                Try
                    ' A failed read leaves the path empty, so the slot is treated as free.
                    strProductPath = objKey.GetValue(REGISTRY_FIELD_NAME_PRODUCT_PATH, "")
                Catch ex As Exception
                    strProductPath = ""
                End Try

                objKey.Close()
            Else
                strProductPath = ""
            End If

            ' An empty path marks an unused slot, which this installation then claims.
            If strProductPath = strCurrentProductPath OrElse strProductPath.Length = 0 Then
                Exit Do
            End If

            intIndex = intIndex + 1
        Loop Until intIndex > 100
        Return intIndex
    End Function

    Public Function GetInstallationKey() As String
        GetInstallationKey = m_strInstallationKey
    End Function

    ''' <summary>
    ''' Returns varDefault when the subkey is missing or any exception occurs; it never creates
    ''' keys, and the subkey is closed in Finally.
    ''' </summary>
    Public Function GetValue(ByVal objKey As Microsoft.Win32.RegistryKey, ByVal strSubKey As String, ByVal strValueName As String, ByVal varDefault As Object) As Object
        Dim objSubKey As Microsoft.Win32.RegistryKey = Nothing

        Try
            objSubKey = objKey.OpenSubKey(strSubKey, False)
            If Not objSubKey Is Nothing Then
                GetValue = objSubKey.GetValue(strValueName, varDefault)
            Else
                GetValue = varDefault
            End If
        Catch ex As Exception
            GetValue = varDefault
        Finally
            If Not objSubKey Is Nothing Then
                objSubKey.Close()
                objSubKey.Dispose()
                objSubKey = Nothing
            End If
        End Try
    End Function

    Public Sub SetStringValue(ByVal objKey As Microsoft.Win32.RegistryKey, ByVal strSubKey As String, ByVal strValueName As String, ByVal varValue As String)
        Call SetValue(objKey, strSubKey, strValueName, varValue, Microsoft.Win32.RegistryValueKind.String)
    End Sub

    Public Sub SetInt32Value(ByVal objKey As Microsoft.Win32.RegistryKey, ByVal strSubKey As String, ByVal strValueName As String, ByVal varValue As Int32)
        Call SetValue(objKey, strSubKey, strValueName, varValue, Microsoft.Win32.RegistryValueKind.DWord)
    End Sub

    ''' <summary>
    ''' CreateSubKey creates the whole path when missing; exceptions are swallowed, so a failed
    ''' write gives no sign to the caller.
    ''' </summary>
    Public Sub SetValue(ByVal objKey As Microsoft.Win32.RegistryKey, ByVal strSubKey As String, ByVal strValueName As String, ByVal varValue As Object, ByVal intValueKind As Microsoft.Win32.RegistryValueKind)
        Dim objSubKey As Microsoft.Win32.RegistryKey = Nothing

        Try
            objSubKey = objKey.CreateSubKey(strSubKey)
            If Not objSubKey Is Nothing Then objSubKey.SetValue(strValueName, varValue, intValueKind)
        Catch ex As Exception

        Finally
            If Not objSubKey Is Nothing Then
                objSubKey.Close()
                objSubKey.Dispose()
                objSubKey = Nothing
            End If
        End Try

    End Sub

End Class
