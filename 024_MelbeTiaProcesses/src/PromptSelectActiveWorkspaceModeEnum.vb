''' <summary>
''' Three prompt modes; the four later names are aliases sharing their values.
''' </summary>
Public Enum PromptSelectActiveWorkspaceModeEnum
    Startup
    Manage
    Check
    ManageWorkspaces = Manage
    ModeSetActive = Manage
    ModeGetDataCurrentOrDefault = Check
    ModeStartup = Startup
End Enum
