Imports MelbeTia.Core.Resources
Imports MelbeTia.Data.Configuration

''' <summary>The application icons (002), chosen by the installation's product name.</summary>
Public Class ResourcesTests

    <Fact>
    Public Sub ApplicationIconIsFoundForTheProductName()
        ' A fresh system folder holding a copy of the built configuration, made the active one.
        Dim strSystem As String = NewTempFolder() & "System/"
        Dim strSource As String = InstallFolder() & "System/Resources/"
        For Each strFile As String In Directory.GetFiles(strSource, "*", SearchOption.AllDirectories)
            Dim strTarget As String = strSystem & "Resources/" & strFile.Substring(strSource.Length)
            Directory.CreateDirectory(Path.GetDirectoryName(strTarget))
            File.Copy(strFile, strTarget)
        Next
        AppSpaceFileSystem.SetSystemFolder(strSystem)
        Assert.True(ActiveAppSpace.Singleton.Populate(True))
        Assert.Equal("BudgetLink", ActiveAppSpace.Singleton.InitialisationOptions.ProductName)

        Dim objIcon As System.Drawing.Icon = ResourcesHandler.GetApplicationIcon
        Assert.NotNull(objIcon)
        Assert.Equal(16, objIcon.Width)
    End Sub

End Class
