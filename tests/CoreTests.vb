Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports MelbeTia.Core
Imports MelbeTia.Ribbon.Shared

''' <summary>The core libraries: MelbeTia.Core (001) wrappers and MelbeTia.Ribbon.Shared (013).</summary>
Public Class CoreTests

    <Fact>
    Public Sub IniAndRegistryWrappersReadBackWhatTheyWrote()
        Dim strIni As String = NewTempFolder() & "Settings.ini"
        Assert.True(IniFileWrapper.SetValue(strIni, "Options", "Server", "local"))
        Assert.True(IniFileWrapper.SetValue(strIni, "Options", "Port", "8080"))
        Assert.Equal("local", IniFileWrapper.GetValue(strIni, "options", "SERVER", "none"))
        Assert.Equal("8080", IniFileWrapper.GetValue(strIni, "Options", "Port", "none"))
        Assert.Equal("none", IniFileWrapper.GetValue(strIni, "Options", "Missing", "none"))

        Dim strSubKey As String = "Software\MelbeTiaTests\" & Guid.NewGuid.ToString("N")
        Registry.CurrentUser.CreateSubKey(strSubKey).Close()
        Try
            Assert.True(RegistryWrapper.SetInt32(Registry.CurrentUser, strSubKey, "Count", 42))
            Assert.Equal(42, RegistryWrapper.GetInt32(Registry.CurrentUser, strSubKey, "Count", -1))
            Assert.Equal(-1, RegistryWrapper.GetInt32(Registry.CurrentUser, strSubKey, "Other", -1))
            Assert.Equal("none", RegistryWrapper.GetString(Registry.CurrentUser, strSubKey, "Name", "none"))
            ' A key that does not exist is not created by a write.
            Assert.False(RegistryWrapper.SetInt32(Registry.CurrentUser, strSubKey & "\Missing", "Count", 1))
        Finally
            Registry.CurrentUser.DeleteSubKeyTree(strSubKey)
        End Try
    End Sub

    <Fact>
    Public Sub ValidationAndSqlLiteralHelpersFollowTheirRules()
        ' Safe conversions fall back to the default instead of throwing.
        Assert.Equal(1000, ValidationWrapper.SafeInt32("1 000", 7))
        Assert.Equal(7, ValidationWrapper.SafeInt32("abc", 7))
        Assert.Equal(CByte(6), ValidationWrapper.SafeByte(300, 6))
        Assert.Equal(15.0, ValidationWrapper.SafeDouble("15 %"))
        Assert.Equal("d", ValidationWrapper.SafeString(DBNull.Value, "d"))
        Assert.True(ValidationWrapper.SafeBoolean("YES"))
        Assert.Equal(1, ValidationWrapper.CompareVersionString("1.10", "1.9"))
        Assert.Equal(-1, ValidationWrapper.CompareVersionString("1.2", "1.2.0"))
        Assert.Equal(0, ValidationWrapper.CompareVersionString("1.2.b", "1.2.B"))

        ' SQL literals: quotes doubled after trimming and truncation, Jet dates month first.
        Assert.Equal("'A''B'", ValidationWrapper.SQLString(" A'BCD ", 3))
        Assert.Equal("''", ValidationWrapper.SQLString(CObj(Nothing)))
        Assert.Equal("'a','b'", ValidationWrapper.SQLStringArray("a, b"))
        Assert.Equal("#3/5/2024#", ValidationWrapper.SQLDate(New DateTime(2024, 3, 5)))
        Assert.Equal("#3/5/2024 23:59:59#", ValidationWrapper.SQLEndDate(New DateTime(2024, 3, 5, 8, 0, 0)))
        Assert.Equal("NULL", ValidationWrapper.SQLServerDate(DateTime.MinValue))
        Assert.Equal("'2024-03-05 08:09:10'", ValidationWrapper.SQLServerDateTime(New DateTime(2024, 3, 5, 8, 9, 10)))
        Assert.Equal("'a b'", ValidationWrapper.MYOBSQLString("a" & vbTab & "b"))
    End Sub

    <Fact>
    Public Sub RibbonIniFileWritesAndReadsItsFolders()
        Dim strFolder As String = NewTempFolder() & "Ribbon/"
        Dim objIni As New RibbonIniFile(strFolder)
        Assert.True(Directory.Exists(strFolder))
        ' Before anything is written both folders are the settings folder.
        Assert.Equal(strFolder, objIni.InstallationFolder)

        objIni.InstallationFolder = "/srv/melbetia/System"
        objIni.LocalFolder = "/home/user/melbetia/"
        Dim objReread As New RibbonIniFile(strFolder)
        Assert.Equal("/srv/melbetia/System/", objReread.InstallationFolder)
        Assert.Equal("/home/user/melbetia/", objReread.LocalFolder)
        Assert.True(File.Exists(strFolder & "MelbeTia.Ribbon.ini"))
    End Sub

    <Fact>
    Public Sub FileSystemWrapperSplitsSlashPathsAndFiltersFilesByExtension()
        Dim strExe As String = GetType(FileSystemWrapper).Assembly.Location
        Assert.Equal(Path.GetDirectoryName(strExe) & "/", FileSystemWrapper.GetFolder(strExe))
        Assert.Equal("MelbeTia.Core.dll", FileSystemWrapper.GetFile(strExe))
        Assert.Equal("MelbeTia.Core", FileSystemWrapper.GetFileNoExtension(strExe))
        Assert.Equal("/a/b/", FileSystemWrapper.GetFolder("/a/b/c/"))
        Assert.Equal("c", FileSystemWrapper.GetFolderName("/a/b/c/"))
        Assert.Equal("/a/b/", FileSystemWrapper.GetParentFolder("/a/b/c/"))
        Assert.Equal("/a/b/", FileSystemWrapper.SafeFolder("/a/b"))
        Assert.Equal("C:\a\", FileSystemWrapper.SafeFolder("C:\a\"))
        Assert.Equal("/a/b", FileSystemWrapper.UnsafeFolder("/a/b/"))
        Assert.True(FileSystemWrapper.IsAbsolutePath("/a/b"))
        Assert.Equal("/ws/sub/f.mdb", FileSystemWrapper.CreateAbsolutePath("sub/f.mdb", "/ws"))

        ' The extension comes back without its dot; the filter takes it with or without one.
        Dim strFolder As String = NewTempFolder() & "data.v2/"
        Directory.CreateDirectory(strFolder)
        For Each strName As String In New String() {"b.accdb", "a.MDB", "c.ldb", "README"}
            File.WriteAllText(strFolder & strName, "")
        Next
        Assert.Equal("accdb", FileSystemWrapper.GetFileExtension(strFolder & "b.accdb"))
        Assert.Equal("", FileSystemWrapper.GetFileExtension(strFolder & "README"))
        Assert.Equal(New String() {strFolder & "a.MDB", strFolder & "b.accdb"}, FileSystemWrapper.GetFiles(strFolder, ".mdb", ".accdb"))
        Assert.Equal(New String() {strFolder & "c.ldb"}, FileSystemWrapper.GetFiles(strFolder, New String() {"ldb"}))
        Assert.Equal(4, FileSystemWrapper.GetFiles(strFolder).Length)

        ' Local folders compare equal with or without the separator and are not network paths.
        Assert.True(FileSystemWrapper.IsFolderEqual(strFolder, FileSystemWrapper.UnsafeFolder(strFolder)))
        Assert.False(FileSystemWrapper.IsNetworkPath(strFolder))
        Assert.Equal(strFolder, FileSystemWrapper.GetFirstFolderThatExists(strFolder & "x/y/"))
    End Sub

    <Fact>
    Public Sub CryptographyWrapperSignsWithAPemPrivateKey()
        Dim strPkcs1 As String = String.Join(vbLf,
            "-----BEGIN RSA PRIVATE KEY-----",
            "MIIBOwIBAAJBAO5iOjCdhJL+sHvaBMpLTkWctPjAGIRA0Hcz92KV/AiaBaYu2S51",
            "ayr1QdC5Tb2Sj8MLshOvxkLM00vnK8S7bp0CAwEAAQJBAL6Uw2bYmAQZIKlzzP6a",
            "JBKdTUXN9gvN8ZxLbI1h0aRhS+EG8ScOOMArHUuuWoaep3n5aFNgrUsAHDdMsDow",
            "nEECIQD9SoSQsznBdYP5EOU7dK5mv3t/Wj58mnsOHhJVX+kyEQIhAPDu5Q403lUM",
            "O4bMEwfqtqRho16DcB8gdBfStWsMwefNAiEAx+3T6auugQfTXft6FY4qQywNvR5s",
            "iEofq6sM6ZrFJSECIEFdTp9QEJGaQ/wKGY+oSezG4H+fwSdwso5UCAwG5gRxAiAX",
            "dCiQAhTZGdAAMpVlXEDT1mYXg2M7C/AooQJrtwuGog==",
            "-----END RSA PRIVATE KEY-----")
        Dim strPkcs8 As String = String.Join(vbCrLf,
            "-----BEGIN PRIVATE KEY-----",
            "MIIBVQIBADANBgkqhkiG9w0BAQEFAASCAT8wggE7AgEAAkEA7mI6MJ2Ekv6we9oE",
            "yktORZy0+MAYhEDQdzP3YpX8CJoFpi7ZLnVrKvVB0LlNvZKPwwuyE6/GQszTS+cr",
            "xLtunQIDAQABAkEAvpTDZtiYBBkgqXPM/pokEp1NRc32C83xnEtsjWHRpGFL4Qbx",
            "Jw44wCsdS65ahp6nefloU2CtSwAcN0ywOjCcQQIhAP1KhJCzOcF1g/kQ5Tt0rma/",
            "e39aPnyaew4eElVf6TIRAiEA8O7lDjTeVQw7hswTB+q2pGGjXoNwHyB0F9K1awzB",
            "580CIQDH7dPpq66BB9Nd+3oVjipDLA29HmyISh+rqwzpmsUlIQIgQV1On1AQkZpD",
            "/AoZj6hJ7Mbgf5/BJ3CyjlQIDAbmBHECIBd0KJACFNkZ0AAylWVcQNPWZheDYzsL",
            "8CihAmu3C4ai",
            "-----END PRIVATE KEY-----")
        Const MODULUS As String = "EE623A309D8492FEB07BDA04CA4B4E459CB4F8C0188440D07733F76295FC089A05A62ED92E756B2AF541D0B94DBD928FC30BB213AFC642CCD34BE72BC4BB6E9D"
        Dim bytData As Byte() = Text.Encoding.UTF8.GetBytes("GET&https%3A%2F%2Fapi.example%2F&oauth_nonce%3D1")

        Dim bytSignature As Byte() = CryptographyWrapper.RSASHA1(CryptographyWrapper.RSASHA1_KeyStringToByteArray(strPkcs1), bytData)
        Using objPublic As New RSACryptoServiceProvider
            objPublic.ImportParameters(New RSAParameters With {
                .Modulus = Enumerable.Range(0, MODULUS.Length \ 2).Select(Function(i) Convert.ToByte(MODULUS.Substring(i * 2, 2), 16)).ToArray,
                .Exponent = New Byte() {1, 0, 1}})
            Assert.True(objPublic.VerifyData(bytData, New SHA1CryptoServiceProvider, bytSignature))
            Assert.False(objPublic.VerifyData(Text.Encoding.UTF8.GetBytes("other"), New SHA1CryptoServiceProvider, bytSignature))
        End Using
        ' The same key in its PKCS#8 wrapping signs the same way.
        Assert.Equal(bytSignature, CryptographyWrapper.RSASHA1(CryptographyWrapper.RSASHA1_KeyStringToByteArray(strPkcs8), bytData))
    End Sub

    <Fact>
    Public Sub EmailWrapperWithoutAttachmentsHasAnEmptyFirstAttachment()
        Assert.Equal("", New EmailWrapper().Attachment)
        Assert.Equal("log.txt", New EmailWrapper With {.Attachment = "log.txt"}.Attachment)
    End Sub

End Class
