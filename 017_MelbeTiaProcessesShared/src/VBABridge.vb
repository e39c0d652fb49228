' Forwards calls from .NET code into VBA macros in the BudgetLink.xls workbook, running each one
' through the Run method of the Excel application that ExcelApplication.Current returns. Every
' member is a shared wrapper that builds a macro name of the form workbook!macro, passes its own
' parameters positionally, and wraps the call in a Try block whose Catch discards the exception.
' That workbook must be open in that Excel instance for a call to have any effect. If it is not
' open, or the macro fails, the Sub wrappers return silently and the two Function wrappers return
' False. The class keeps no state of its own, so calls can be made in any order the macros
' themselves allow.
Imports MelbeTia.Core

Imports MelbeTia.Core.Excel
Imports Microsoft.Office.Interop

Public Class VBABridge
    ''' <summary>
    ''' The macro name must match a public macro in BudgetLink.xls exactly. A mismatch raises inside
    ''' Run and is swallowed by the Catch below, so the refresh simply does not happen.
    ''' </summary>
    Public Shared Sub VBABridge_Workspace_RefreshActiveWorksheet()
        Try
            ExcelApplication.Current.Run("BudgetLink.xls!VBABridge_Workspace_RefreshActiveWorksheet")
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The flag is passed through unchanged as the macro's only argument.
    ''' </summary>
    Public Shared Function VBABridge_Workspace_PromptForLogin(ByVal bolAdminOverrideStartup As Boolean) As Boolean
        Try
            ' Run returns the macro's result as Object, and CBool converts it. A result that
            ' cannot become a Boolean throws here and ends in the Catch, giving False just as a
            ' failed call does.
            Return CBool(ExcelApplication.Current.Run("BudgetLink.xls!VBABridge_Workspace_PromptForLogin", bolAdminOverrideStartup))
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' bolSilent is handed to the macro as its first argument, and the VBA code decides how it is
    ''' used.
    ''' </summary>
    Public Shared Sub VBABridge_Workspace_SetupWizard(ByVal bolSilent As Boolean)
        Try
            ExcelApplication.Current.Run("BudgetLink.xls!VBABridge_Workspace_SetupWizard", bolSilent)
        Catch ex As Exception
        End Try
    End Sub
    Public Shared Sub VBABridge_Workspace_GetData()
        Try
            ExcelApplication.Current.Run("BudgetLink.xls!VBABridge_Workspace_GetData")
        Catch ex As Exception
        End Try
    End Sub
    Public Shared Sub VBABridge_Workspace_EnsureGetData()
        Try
            ExcelApplication.Current.Run("BudgetLink.xls!VBABridge_Workspace_EnsureGetData")
        Catch ex As Exception
        End Try
    End Sub
    Public Shared Sub VBABridge_Workspace_ClearMemory()
        Try
            ExcelApplication.Current.Run("BudgetLink.xls!VBABridge_Workspace_ClearMemory")
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern with one Boolean argument, bolMandatory, passed positionally.
    ''' </summary>
    Public Shared Sub VBABridge_Global_RecalculateSystemListsWorkbook(ByVal bolMandatory As Boolean)
        Try
            ExcelApplication.Current.Run("BudgetLink.xls!VBABridge_Global_RecalculateSystemListsWorkbook", bolMandatory)
        Catch ex As Exception
        End Try
    End Sub
    Public Shared Sub VBABridge_Global_RefreshWorksheetOnEnter()
        Try
            ExcelApplication.Current.Run("BudgetLink.xls!VBABridge_Global_RefreshWorksheetOnEnter")
        Catch ex As Exception
        End Try
    End Sub
    Public Shared Sub VBABridge_Global_RefreshFiltersVersions()
        Try
            ExcelApplication.Current.Run("BudgetLink.xls!VBABridge_Global_RefreshFiltersVersions")
        Catch ex As Exception
        End Try
    End Sub
    Public Shared Function VBABridge_Global_PromptForAdministratorLogin() As Boolean
        Try
            ' Unlike PromptForLogin, the result goes through ValidationWrapper.SafeBoolean with
            ' False as its second argument rather than through CBool. Any exception still yields
            ' False.
            Return ValidationWrapper.SafeBoolean(ExcelApplication.Current.Run("BudgetLink.xls!VBABridge_Global_PromptForAdministratorLogin"), False)
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Shared Sub VBABridge_Global_ClearMemory()
        Try
            ExcelApplication.Current.Run("BudgetLink.xls!VBABridge_Global_ClearMemory")
        Catch ex As Exception
        End Try
    End Sub
    Public Shared Sub VBABridge_Global_RecalculateFourWeeklyPeriods()
        Try
            ExcelApplication.Current.Run("BudgetLink.xls!VBABridge_Global_RecalculateFourWeeklyPeriods")
        Catch ex As Exception
        End Try
    End Sub
    Public Shared Sub VBABridge_Global_RecalculateCurrencyConversion()
        Try
            ExcelApplication.Current.Run("BudgetLink.xls!VBABridge_Global_RecalculateCurrencyConversion")
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The workspace name reaches the macro as given, including Nothing or an empty string, because
    ''' no check is made here.
    ''' </summary>
    Public Shared Sub VBABridge_Workspace_SelectActiveWorkspace(ByVal strWorkspaceName As String)
        Try
            ExcelApplication.Current.Run("BudgetLink.xls!VBABridge_Workspace_SelectActiveWorkspace", strWorkspaceName)
        Catch ex As Exception
        End Try
    End Sub
    Public Shared Sub VBABridge_Global_ReloadOptions()
        Try
            ExcelApplication.Current.Run("BudgetLink.xls!VBABridge_Global_ReloadOptions")
        Catch ex As Exception
        End Try
    End Sub
    Public Shared Sub VBABridge_Global_CreateToolbars()
        Try
            ExcelApplication.Current.Run("BudgetLink.xls!VBABridge_Global_CreateToolbars")
        Catch ex As Exception
        End Try
    End Sub
    Public Shared Sub VBABridge_Global_CacheCommentsEvents()
        Try
            ExcelApplication.Current.Run("BudgetLink.xls!VBABridge_Global_CacheCommentsEvents")
        Catch ex As Exception
        End Try
    End Sub
    Public Shared Sub VBABridge_Global_UpdateWorkbookSecurity()
        Try
            ExcelApplication.Current.Run("BudgetLink.xls!VBABridge_Global_UpdateWorkbookSecurity")
        Catch ex As Exception
        End Try
    End Sub
    Public Shared Sub VBABridge_ClearInstallation_BackupWorkspace()
        Try
            ExcelApplication.Current.Run("BudgetLink.xls!VBABridge_ClearInstallation_BackupWorkspace")
        Catch ex As Exception
        End Try
    End Sub
    Public Shared Sub VBABridge_ClearInstallation_CreateDefaultVersions()
        Try
            ExcelApplication.Current.Run("BudgetLink.xls!VBABridge_ClearInstallation_CreateDefaultVersions")
        Catch ex As Exception
        End Try
    End Sub
    Public Shared Sub VBABridge_ManageDataFiles_CheckDisableAccountHierarchiesOnRemoveDataFiles()
        Try
            ExcelApplication.Current.Run("BudgetLink.xls!VBABridge_ManageDataFiles_CheckDisableAccountHierarchiesOnRemoveDataFiles")
        Catch ex As Exception
        End Try
    End Sub
    Public Shared Sub VBABridge_ManageDataFiles_RemoveDataFile(ByVal strDataFileName As String)
        Try
            ExcelApplication.Current.Run("BudgetLink.xls!VBABridge_ManageDataFiles_RemoveDataFile", strDataFileName)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Argument order matters: the old name goes first and the new name second, matching the
    ''' macro's parameter order.
    ''' </summary>
    Public Shared Sub VBABridge_ManageDataFiles_RenameDataFile(ByVal strOldName As String, ByVal strNewName As String)
        Try
            ExcelApplication.Current.Run("BudgetLink.xls!VBABridge_ManageDataFiles_RenameDataFile", strOldName, strNewName)
        Catch ex As Exception
        End Try
    End Sub
    Public Shared Sub VBABridge_Versions_ShowModifyBudgetData()
        Try
            ' This wrapper runs a macro named ShowModifyBudgetData, without the VBABridge_ prefix
            ' the other macro names carry, so it depends on that exact name in the workbook.
            ExcelApplication.Current.Run("BudgetLink.xls!ShowModifyBudgetData")
        Catch ex As Exception
        End Try
    End Sub
    Public Shared Sub VBABridge_Versions_RenameVersion(ByVal strOldName As String, ByVal strNewName As String)
        Try
            ExcelApplication.Current.Run("BudgetLink.xls!VBABridge_Versions_RenameVersion", strOldName, strNewName)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Like the other version wrappers, this one sends only the version name string, and the macro
    ''' decides what a missing or unknown name does.
    ''' </summary>
    Public Shared Sub VBABridge_Versions_ProcessCashFlow(ByVal strVersionName As String)
        Try
            ExcelApplication.Current.Run("BudgetLink.xls!VBABridge_Versions_ProcessCashFlow", strVersionName)
        Catch ex As Exception
        End Try
    End Sub
    Public Shared Sub VBABridge_Versions_ReloadVersions()
        Try
            ExcelApplication.Current.Run("BudgetLink.xls!VBABridge_Versions_ReloadVersions")
        Catch ex As Exception
        End Try
    End Sub
    Public Shared Sub VBABridge_Versions_ClearData(ByVal strVersionName As String)
        Try
            ExcelApplication.Current.Run("BudgetLink.xls!VBABridge_Versions_ClearData", strVersionName)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Like the rest, this wrapper reports nothing back, so a caller cannot tell whether the node
    ''' was removed.
    ''' </summary>
    Public Shared Sub VBABridge_DataNodeTree_RemoveVersionNode(ByVal strVersionName As String)
        Try
            ExcelApplication.Current.Run("BudgetLink.xls!VBABridge_DataNodeTree_RemoveVersionNode", strVersionName)
        Catch ex As Exception
        End Try
    End Sub
End Class
