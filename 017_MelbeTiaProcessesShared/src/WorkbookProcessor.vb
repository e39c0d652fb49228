' Finds, opens and prepares the add-in's system workbooks (the menu and lists workbooks) kept in
' the system folder, and reads or removes a GUID stored on a worksheet as a worksheet-scoped Excel
' name. GetMenuWorkbook first looks for a menu workbook that is already open, and only if there is
' none does it call OpenMenuWorkbook. OpenMenuWorkbook goes through OpenWorkbook and, after a
' fresh open, refreshes the Menu sheet through RefreshSheetProcessor. OpenWorkbook always resolves
' the file inside the system folder, tries the four Excel extensions, and opens with the system
' password first and then without one. Most failures are swallowed and come back as Nothing or an
' empty string.
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Core.Excel.ExcelApplication
Imports MelbeTia.Core.FileSystemWrapper
Imports MelbeTia.Data.Configuration.ActiveAppSpace
Imports MelbeTia.Processes.[Shared].PasswordProcesses
Imports MelbeTia.Processes.[Shared].RefreshSheetProcessor
Imports MelbeTia.Data.Configuration.AppSpaceFileSystem
Imports MelbeTia.Core.Excel.ExcelWorkBook
Imports Microsoft.Office.Interop.Excel
Imports MelbeTia.Data.Configuration
Imports System.Reflection

Public Class WorkbookProcessor

    ''' <summary>
    ''' Name defined on each worksheet (not on the workbook) whose value holds that sheet's GUID
    ''' text.
    ''' </summary>
    Private Const NAME_WORKSHEET_GUID As String = "WorksheetGUID"

    ''' <summary>
    ''' GetWorkbook strips any of the four extensions and retries them all, so each variant below
    ''' finds the same open menu workbook whatever its real extension.
    ''' </summary>
    Public Const SYSTEM_WORKBOOK_MENU_ANY As String = "Menu"
    Public Const SYSTEM_WORKBOOK_MENU_XLS As String = SYSTEM_WORKBOOK_MENU_ANY & ".xls"
    Public Const SYSTEM_WORKBOOK_MENU_XLSM As String = SYSTEM_WORKBOOK_MENU_ANY & ".xlsm"
    Public Const SYSTEM_WORKBOOK_MENU_XLSX As String = SYSTEM_WORKBOOK_MENU_ANY & ".xlsx"
    Public Const SYSTEM_WORKBOOK_MENU_XLSB As String = SYSTEM_WORKBOOK_MENU_ANY & ".xlsb"
    Public Const SYSTEM_WORKSHEET_MENU As String = "Menu"

    ''' <summary>
    ''' OpenWorkbook compares a workbook's base name with this, case-insensitively, to decide
    ''' whether to hide its window.
    ''' </summary>
    Public Const SYSTEM_WORKBOOK_LISTS_ANY As String = "MelbeTia Lists"
    Public Const SYSTEM_WORKBOOK_LISTS_XLS As String = SYSTEM_WORKBOOK_LISTS_ANY & ".xls"
    Public Const SYSTEM_WORKBOOK_LISTS_XLSM As String = SYSTEM_WORKBOOK_LISTS_ANY & ".xlsm"
    Public Const SYSTEM_WORKBOOK_LISTS_XLSX As String = SYSTEM_WORKBOOK_LISTS_ANY & ".xlsx"
    Public Const SYSTEM_WORKBOOK_LISTS_XLSB As String = SYSTEM_WORKBOOK_LISTS_ANY & ".xlsb"

    ''' <summary>
    ''' Tried as the open password on the first attempt in OpenWorkbook; if that attempt throws, the
    ''' file is opened again with no password.
    ''' </summary>
    Public Const SYSTEM_WORKBOOK_PASSWORD As String = "<SYSTEM_WORKBOOK_PASSWORD>"

    ''' <summary>
    ''' Deletes the GUID name only after PromptForSystemPassword returns True; any COM error,
    ''' including a missing name, is swallowed so the caller is never told whether anything was
    ''' removed.
    ''' </summary>
    Public Shared Sub RemoveWorksheetGUID(objWorksheet As Worksheet)
        Try
            If PromptForSystemPassword("") Then
                Dim objName = objWorksheet.Names.Item(NAME_WORKSHEET_GUID, Missing.Value, Missing.Value)
                If objName IsNot Nothing Then
                    objName.Delete()
                End If
            Else
                Exit Sub
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the stored GUID without its formula wrapping, or "" when the name is missing,
    ''' unreadable or too short.
    ''' </summary>
    Public Shared Function GetWorksheetGUID(objWorksheet As Worksheet) As String
        Try
            ' Names.Item throws when no such name exists on the sheet; the Catch below turns that
            ' into "".
            Dim objName = objWorksheet.Names.Item(NAME_WORKSHEET_GUID, Missing.Value, Missing.Value)
            If objName IsNot Nothing Then
                GetWorksheetGUID = objName.Value
                Dim GUIDLength As Integer = GetWorksheetGUID.Length
                ' A name holding text reports its value as a formula such as ="abc" (6
                ' characters); Substring(2, 6 - 3) drops the leading two characters and the
                ' closing quote, giving abc. Values of four characters or fewer give "".
                If GUIDLength > 4 Then
                    GetWorksheetGUID = GetWorksheetGUID.Substring(2, GUIDLength - 3)
                Else
                    GetWorksheetGUID = ""
                End If
            Else
                GetWorksheetGUID = ""
            End If
        Catch ex As Exception
            GetWorksheetGUID = ""
        End Try
    End Function

    ''' <summary>
    ''' The check for an open workbook comes first, so a menu the user already has open is reused
    ''' and not opened a second time.
    ''' </summary>
    Public Shared Function GetMenuWorkbook(objExcel As Application) As Workbook
        GetMenuWorkbook = Nothing
        '------------------------------------------------------------------------------------------------------
        '                           GET MENU IN ACTIVE INSTANCE IF IT EXISTS
        '------------------------------------------------------------------------------------------------------
        If GetMenuWorkbook Is Nothing Then GetMenuWorkbook = GetWorkbook(objExcel, SYSTEM_WORKBOOK_MENU_XLS)
        '------------------------------------------------------------------------------------------------------
        '                           OPEN MENU WORKBOOK IF IT EXISTS
        '------------------------------------------------------------------------------------------------------
        If GetMenuWorkbook Is Nothing Then GetMenuWorkbook = OpenMenuWorkbook(objExcel)
    End Function

    ''' <summary>
    ''' Returns the menu workbook even when the Menu sheet is missing; in that case the workbook is
    ''' still activated, but no sheet is selected and no refresh runs.
    ''' </summary>
    Private Shared Function OpenMenuWorkbook(objExcel As Application) As Workbook
        OpenMenuWorkbook = Nothing
        Dim objWorksheet As Worksheet = Nothing
        Try
            ' The flag is shared application state, so other code can tell that a menu open is in
            ' progress while this runs.
            Dim TemporaryOptions = ActiveAppSpace.Singleton.TemporaryOptions
            Dim IsOpeningMenu As Boolean = TemporaryOptions.IsOpeningMenuWorkbook
            ' The flag is set while the menu is opened, and the earlier value is put back once
            ' the menu is selected or the open fails.
            TemporaryOptions.IsOpeningMenuWorkbook = True
            Try
            '------------------------------------------------------------------------------------------------------
            '                           GET ALREADY OPENED MENU WORKBOOK
            '------------------------------------------------------------------------------------------------------
            Dim JustOpened As Boolean = False

            OpenMenuWorkbook = Nothing
            ' Rechecks the open workbooks because this method can be called directly, without
            ' going through GetMenuWorkbook.
            If OpenMenuWorkbook Is Nothing Then OpenMenuWorkbook = GetWorkbook(objExcel, SYSTEM_WORKBOOK_MENU_XLSB)
            '------------------------------------------------------------------------------------------------------
            '                           GET MENU DEPENDING ON APPLICATION VERSION
            '------------------------------------------------------------------------------------------------------
            If OpenMenuWorkbook Is Nothing Then
                OpenMenuWorkbook = OpenWorkbook(objExcel, SYSTEM_WORKBOOK_MENU_XLSB)
                ' JustOpened is set True only on this path. It controls the refresh below.
                JustOpened = True
            End If
            '------------------------------------------------------------------------------------------------------
            '                           SELECT MENU
            '------------------------------------------------------------------------------------------------------
            If OpenMenuWorkbook IsNot Nothing Then
                Try
                    ' Worksheets(name) throws when the sheet does not exist, which is why it is
                    ' wrapped and mapped to Nothing.
                    objWorksheet = OpenMenuWorkbook.Worksheets(SYSTEM_WORKSHEET_MENU)
                Catch ex As Exception
                    objWorksheet = Nothing
                End Try

                ' The workbook is activated before the sheet, because a sheet can only be
                ' activated in the active workbook.
                OpenMenuWorkbook.Activate()
                If objWorksheet IsNot Nothing Then
                    objWorksheet.Activate()

                    ' A menu that was already open is left as it is; only a freshly loaded menu
                    ' gets an internal refresh.
                    If JustOpened Then
                        Dim RefreshProcessor As New RefreshSheetProcessor
                        RefreshProcessor.RefreshWorksheet(objWorksheet, True, False, True, RefreshReasonEnum.Internal)
                    End If
                End If
            End If
            Finally
                TemporaryOptions.IsOpeningMenuWorkbook = IsOpeningMenu
            End Try
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Only the file name of strOriginalPath is used, so any folder it contains is ignored. For
    ''' example, C:\x\Menu.xls becomes the system folder plus Menu.xls.
    ''' </summary>
    Public Shared Function OpenWorkbook(objExcel As Application, strOriginalPath As String) As Workbook
        OpenWorkbook = Nothing
        Dim UpdateState As Boolean
        Dim DisplayState As Boolean
        Try
            ' The current ScreenUpdating and DisplayAlerts values are saved here and restored
            ' after the Try block, even when opening fails, so the user's settings survive.
            UpdateState = objExcel.ScreenUpdating
            DisplayState = objExcel.DisplayAlerts
            objExcel.ScreenUpdating = False
            objExcel.DisplayAlerts = False
            '------------------------------------------------------------------------------------------------------
            '                           GET WORKBOOK NAME
            '------------------------------------------------------------------------------------------------------
            Dim strProtectedPath As String = GetSystemFolder()
            ' The base name is taken from the rebuilt path and is used both for the extension
            ' fallback and for the lists-workbook check.
            Dim strPath As String = strProtectedPath & GetFile(strOriginalPath)
            Dim strWorkbook As String = GetFileNoExtension(strPath)
            '------------------------------------------------------------------------------------------------------
            '                           GET WORKBOOK NAME
            '------------------------------------------------------------------------------------------------------
            Dim Extensions() As String = {
                ".xlsb",
                ".xlsm",
                ".xlsx",
                ".xls"
            }
            Dim [ReadOnly] = ActiveAppSpace.Singleton.SoftwareOptions.OpenWorkbooksAsReadOnly
            Dim WorkbookExists As Boolean = FileExists(strPath)
            ' If the exact file is missing, the same base name is tried with .xlsb, .xlsm, .xlsx
            ' and .xls, and the first one found wins. If none is found, WorkbookExists stays False
            ' and the method returns Nothing.
            If Not WorkbookExists Then
                Dim strExtension As String
                For Each strExtension In Extensions
                    strPath = strProtectedPath & strWorkbook & strExtension
                    WorkbookExists = FileExists(strPath)
                    If WorkbookExists Then Exit For
                Next
            End If
            '------------------------------------------------------------------------------------------------------
            '                           OPEN WORKBOOKS IF THEY EXIST AND ARE NOT ALREADY OPEN
            '------------------------------------------------------------------------------------------------------
            If WorkbookExists Then
                '------------------------------------------------------------------------------------------------------
                '                           OPEN WORKBOOK IF FILE EXISTS AND IS NOT ALREADY OPEN
                '------------------------------------------------------------------------------------------------------
                OpenWorkbook = Nothing
                If OpenWorkbook Is Nothing Then
                    Try
                        ' Links are not updated on open (the second argument is False). ReadOnly
                        ' follows the software option.
                        OpenWorkbook = objExcel.Workbooks.Open(strPath, False, [ReadOnly], Missing.Value, SYSTEM_WORKBOOK_PASSWORD, Missing.Value, Missing.Value, Missing.Value, Missing.Value, Missing.Value, False, Missing.Value, Missing.Value, Missing.Value, Missing.Value)
                    Catch ex As Exception
                        OpenWorkbook = Nothing
                    End Try
                End If
                ' Second attempt without a password, used when the password open threw.
                If OpenWorkbook Is Nothing Then
                    Try
                        OpenWorkbook = objExcel.Workbooks.Open(strPath, False, [ReadOnly], Missing.Value, Missing.Value, Missing.Value, Missing.Value, Missing.Value, Missing.Value, Missing.Value, False, Missing.Value, Missing.Value, Missing.Value, Missing.Value)
                    Catch ex As Exception
                        OpenWorkbook = Nothing
                    End Try
                End If
                If OpenWorkbook IsNot Nothing Then
                    ' The lists workbook is opened hidden. Every other system workbook is made
                    ' visible and taken out of maximized state.
                    If String.Compare(strWorkbook, SYSTEM_WORKBOOK_LISTS_ANY, True) = 0 Then
                        OpenWorkbook.Windows(1).Visible = False
                    Else
                        OpenWorkbook.Windows(1).Visible = True
                        If OpenWorkbook.Windows(1).WindowState = XlWindowState.xlMaximized Then OpenWorkbook.Windows(1).WindowState = XlWindowState.xlNormal
                    End If
                    '------------------------------------------------------------------------------------------------------
                    '                           SET WORKBOOKS AUTORECOVER OPTION
                    '------------------------------------------------------------------------------------------------------
                    SetAutoRecover(OpenWorkbook)
                    ' Marks the workbook as unchanged, so the window changes above do not cause a
                    ' save prompt when it is closed.
                    OpenWorkbook.Saved = True
                End If
            End If
        Catch ex As Exception

        End Try

        objExcel.ScreenUpdating = UpdateState
        objExcel.DisplayAlerts = DisplayState
    End Function

    ''' <summary>
    ''' Looks only among workbooks already open in the current Excel instance; it never opens the
    ''' ribbon file.
    ''' </summary>
    Public Shared Function GetMelbeTiaRibbonWorkbook() As Workbook
        Return GetWorkbook(MelbeTia.Core.Excel.ExcelApplication.Current, GetFile(GetMelbeTiaRibbonFileName()))
    End Function

    ''' <summary>
    ''' Returns the first open workbook that matches. When strWorkbook has one of the four
    ''' extensions, the extension is removed and each extension is tried in turn (Menu.xls tries
    ''' Menu.xlsb, Menu.xlsm, Menu.xlsx, Menu.xls). Any other name must match an open workbook
    ''' exactly.
    ''' </summary>
    Public Shared Function GetWorkbook(objExcel As Application, strWorkbook As String) As Workbook
        GetWorkbook = Nothing
        Dim objWorkbooks As Workbooks = objExcel.Workbooks
        Dim Extensions() As String = {
            ".xlsb",
            ".xlsm",
            ".xlsx",
            ".xls"
        }

        If IsFileExtensionValid(strWorkbook, Extensions) Then
            strWorkbook = GetFileNoExtension(strWorkbook)
            Dim strExtension As String
            For Each strExtension In Extensions
                Try
                    ' Workbooks.Item throws for a name that is not open; the Catch turns that into
                    ' a miss and the loop goes on.
                    GetWorkbook = objWorkbooks.Item(strWorkbook & strExtension)
                Catch ex As Exception
                    GetWorkbook = Nothing
                End Try
                If GetWorkbook IsNot Nothing Then Exit For
            Next
        Else
            Try
                GetWorkbook = objWorkbooks.Item(strWorkbook)
            Catch ex As Exception
                GetWorkbook = Nothing
            End Try
        End If
    End Function

    ''' <summary>
    ''' Applies the EnableAutoRecover software option to every open workbook that lives in the
    ''' system folder; workbooks elsewhere are left untouched.
    ''' </summary>
    Private Shared Sub SetAutoRecover(objExcel As Application)
        Dim EnableAutoRecover As Boolean
        If ActiveAppSpace.Singleton.SoftwareOptions.EnableAutoRecover Then
            EnableAutoRecover = True
        Else
            EnableAutoRecover = False
        End If

        Dim objWorkbook As Workbook
        For Each objWorkbook In objExcel.Workbooks
            If IsWorkbook(objWorkbook) Then objWorkbook.EnableAutoRecover = EnableAutoRecover
        Next
    End Sub

    ''' <summary>
    ''' Same rule as the overload above, but for a single workbook, as used right after OpenWorkbook
    ''' opens one.
    ''' </summary>
    Private Shared Sub SetAutoRecover(objWorkbook As Workbook)
        Dim EnableAutoRecover As Boolean
        If ActiveAppSpace.Singleton.SoftwareOptions.EnableAutoRecover Then
            EnableAutoRecover = True
        Else
            EnableAutoRecover = False
        End If

        If IsWorkbook(objWorkbook) Then objWorkbook.EnableAutoRecover = EnableAutoRecover
    End Sub

    ''' <summary>
    ''' True when the workbook's folder matches the system folder as judged by IsFolderEqual; any
    ''' error reading FullName or comparing the folders gives False.
    ''' </summary>
    Private Shared Function IsWorkbook(objWorkbook As Workbook) As Boolean
        Try
            Dim WorkbookFolder As String = GetFolder(objWorkbook.FullName)
            Dim ProtectedFolder As String = GetSystemFolder()
            IsWorkbook = IsFolderEqual(WorkbookFolder, ProtectedFolder)
        Catch ex As Exception
            IsWorkbook = False
        End Try
    End Function
End Class
