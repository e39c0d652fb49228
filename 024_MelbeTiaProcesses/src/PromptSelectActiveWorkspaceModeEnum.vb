''' <summary>
''' Startup is 0, so an unassigned mode reads as Startup.
''' </summary>
Public Enum PromptSelectActiveWorkspaceModeEnum
    Startup
    Manage
    Check
    ManageWorkspaces = Manage
End Enum
