Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Processes

''' <summary>
''' The processes (024) as the screens join them: a workspace added in a fresh install layout, its
''' data warehouses installed and made the active workspace through WorkspaceProcessor, with the
''' stand-in Excel current.
''' </summary>
<Collection("ActiveAppSpace")>
Public Class ProcessesTests

    ''' <summary>A fresh install layout, populated, with the licences startup issues itself (free edition, open trial).</summary>
    Friend Shared Function NewAppSpace() As ActiveAppSpace
        Dim strSystem As String = NewTempFolder() & "System/"
        Dim strSource As String = InstallFolder() & "System/Resources/"
        For Each strFile As String In Directory.GetFiles(strSource, "*", SearchOption.AllDirectories)
            Dim strTarget As String = strSystem & "Resources/" & strFile.Substring(strSource.Length)
            Directory.CreateDirectory(Path.GetDirectoryName(strTarget))
            File.Copy(strFile, strTarget)
        Next
        AppSpaceFileSystem.SetSystemFolder(strSystem)
        Dim objAppSpace As ActiveAppSpace = ActiveAppSpace.Singleton
        Assert.True(objAppSpace.Populate(True))
        objAppSpace.Licensing.ConfirmLicensing2()
        MelbeTia.Core.Excel.ExcelApplication.Current = New Microsoft.Office.Interop.Excel.Application
        Return objAppSpace
    End Function

    <Fact>
    Public Sub WorkspaceIsAddedInstalledAndMadeActive()
        Dim objAppSpace As ActiveAppSpace = NewAppSpace()

        ' As CreateDefaultWorkspace adds it once its name is entered.
        Dim objWorkspace As Workspace = objAppSpace.Workspaces.CreateNewWorkspace()
        objWorkspace.WorkspaceName = "Budgets"
        objWorkspace.WorkspacePath = "Budgets"
        objWorkspace.WorkspaceUNCPath = "Budgets"
        Assert.True(objAppSpace.Workspaces.Save(objWorkspace))
        objAppSpace.Workspaces.Add(objWorkspace)
        objAppSpace.Workspaces.ActiveWorkspace = objWorkspace
        Directory.CreateDirectory(WorkspaceFileSystem.GetWorkspaceFolder(objWorkspace))

        Assert.True(WorkspaceProcessor.InstallDataWarehouses(objWorkspace))
        Assert.True(WorkspaceProcessor.WorkspaceFilesExists(WorkspaceFileSystem.GetWorkspaceFolder(objWorkspace)))

        Assert.True(WorkspaceProcessor.SetActiveWorkspace(objWorkspace, False, True))
        Assert.Equal(objWorkspace.WorkspaceID, objAppSpace.Workspaces.ActiveWorkspace.WorkspaceID)
        Assert.Equal(objAppSpace.InitialisationOptions.ProductName, ActiveWorkspace.Singleton.WorkspaceInfos.DatabaseProduct)
        Assert.Equal(0, ActiveWorkspace.Singleton.DataFiles.Count)
    End Sub

End Class
