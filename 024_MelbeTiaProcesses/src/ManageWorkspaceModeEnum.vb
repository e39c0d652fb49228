''' <summary>
''' Workspace management either selects a workspace or only manages workspaces.
''' </summary>
Public Enum ManageWorkspaceModeEnum
    SelectWorkspace
    ManageWorkspaceOnly
End Enum
