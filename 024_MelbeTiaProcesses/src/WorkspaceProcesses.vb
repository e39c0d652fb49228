' Resets the software options, the workspace options and the four-weekly period settings after an
' administrator login and a Yes confirmation. The steps are cleared and persisted one group at a
' time.
Imports MelbeTia.Core
Imports MelbeTia.Processes.Shared
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace

Public Class WorkspaceProcesses
    Public Shared Sub ClearOptions()
        Dim appspace As ActiveAppSpace
        Dim bPromptAdminSucceeded As Boolean = VBABridge.VBABridge_Global_PromptForAdministratorLogin
        ' The confirmation dialog appears only after the administrator login succeeds. Its answer
        ' then replaces the flag, so both must pass.
        If bPromptAdminSucceeded Then
            bPromptAdminSucceeded = System.Windows.Forms.MessageBox.Show( _
                                                    "This will reset all options.  Are you sure wish to reset the options?", _
                                                    "Reset Options", _
                                                    System.Windows.Forms.MessageBoxButtons.YesNo, _
                                                    System.Windows.Forms.MessageBoxIcon.Question _
                                                    ) = System.Windows.Forms.DialogResult.Yes
        End If


        If bPromptAdminSucceeded Then
            appspace = ActiveAppSpace.Singleton
            ' Inside the nested With, the members .WorkspaceOptions and .FourWeeklyPeriodsSettings
            ' resolve to ActiveWorkspace.Singleton, not to appspace. Nothing here catches
            ' exceptions, so a failure partway leaves the earlier groups already cleared and
            ' written.
            With ActiveWorkspace.Singleton
                With appspace.SoftwareOptions
                    .Clear()
                    .WriteToDatabase()
                End With
                With .WorkspaceOptions
                    .Clear()
                    .WriteToDatabase()
                End With
                ' The four-weekly period settings are stored with Save, while the two option sets
                ' are written with WriteToDatabase.
                With .FourWeeklyPeriodsSettings
                    .Clear()
                    .Save()
                End With
            End With
            System.Windows.Forms.MessageBox.Show( _
                "Clearing options completed successfully.", _
                "Note", _
                System.Windows.Forms.MessageBoxButtons.OK, _
                System.Windows.Forms.MessageBoxIcon.Information _
                )
        End If
    End Sub
End Class
