' Builds a caption for the running Excel instance from licensing and workspace state. Also lists
' the workbooks in the system folder in a fixed order, optionally filtered by whether Excel has
' them open. Both members read ExcelApplication.Current; when it is Nothing the caption is left
' unchanged and the workbook list is returned unfiltered. Configuration, licensing and workspaces
' come from the ActiveAppSpace singleton.
Option Explicit On
Option Strict On

Imports MelbeTia.Core
Imports MelbeTia.Core.Excel
Imports MelbeTia.Data.Configuration
Imports excel = Microsoft.Office.Interop.Excel

Public Class AppSpaceProcessor

    Public Shared Sub SetApplicationName()

        ' With On Error Resume Next a failing statement is skipped and execution continues, so a
        ' failure gives a partial or unchanged caption instead of an exception.
        On Error Resume Next

        Dim xlApp As excel.Application
        Dim objActiveAppSpace As ActiveAppSpace
        Dim objInitialisationOptions As InitialisationOptions
        Dim objLicensing As Licensing
        Dim objWorkspaces As Workspaces
        Dim objSystemEdition As SystemEdition
        Dim strCaption As String
        Dim strProductName As String

        xlApp = ExcelApplication.Current

        If (xlApp Is Nothing) Then

            Exit Sub

        End If

        objActiveAppSpace = Data.Configuration.ActiveAppSpace.Singleton()

        objInitialisationOptions = objActiveAppSpace.InitialisationOptions
        objLicensing = objActiveAppSpace.Licensing
        objWorkspaces = objActiveAppSpace.Workspaces

        If Not (objInitialisationOptions.UpdateExcelCaption) Then

            Exit Sub

        End If

        objSystemEdition = Nothing

        If (objSystemEdition Is Nothing) Then

            objSystemEdition = objLicensing.GetPrimaryActiveEdition()

        End If

        ' When there is no primary active edition, the auto-trial default edition is used only if
        ' the product is neither licensed nor trialling.
        If (objSystemEdition Is Nothing) Then

            If Not (objLicensing.IsLicensed) And Not (objLicensing.IsTrialling) Then

                objSystemEdition = objLicensing.GetAutoTrialDefaultEdition()

            End If

        End If

        strProductName = ""

        If Not (objSystemEdition Is Nothing) Then
            strProductName = objSystemEdition.EditionName
        End If

        ' An edition name is kept only when the product is licensed; otherwise the configured
        ' product name replaces it, and the product name is also the fallback when the edition
        ' name is empty.
        If Not (objLicensing.IsLicensed) Then

            strProductName = objInitialisationOptions.ProductName

        End If

        If (strProductName.Length() = 0) Then

            strProductName = objInitialisationOptions.ProductName

        End If

        ' For example, while trialling with two workspaces the caption is the product name, " v",
        ' the version, " (On Trial) - Workspace: " and the active workspace name.
        strCaption = strProductName & " v" & objInitialisationOptions.ProductVersion

        If (objLicensing.IsTrialling) Then

            strCaption = strCaption & " (On Trial)"

        End If

        If Not (objWorkspaces.ActiveWorkspace Is Nothing) Then

            ' The workspace suffix appears only when more than one workspace exists.
            If (objWorkspaces.Count() > 1) Then

                strCaption = strCaption & " - Workspace: " & objWorkspaces.ActiveWorkspace.WorkspaceName()

            End If

        End If

        xlApp.Caption = strCaption

    End Sub

    Public Shared Function GetWorkbookPaths(ByVal bolIncludeOpened As Boolean, ByVal bolIncludeClosed As Boolean) As String()

        'Data
        Dim xlApp = ExcelApplication.Current
        Dim colPaths As New List(Of String)
        Dim colOpenedPaths As New List(Of String)
        Dim xlWkb As excel.Workbook
        Dim astrFilePaths() As String
        Dim strFilePath As String
        Dim strFileName As String
        Dim strFileNameNoExtension As String
        Dim strDefaultWorkbook = ""
        Dim strMainMenuWorkbook = ""

        astrFilePaths = FileSystemWrapper.GetFiles(AppSpaceFileSystem.GetSystemFolder(), New String() {".xlsb", ".xlsm", ".xlsx", ".xls"})

        For Each strFilePath In astrFilePaths

            Try

                strFileName = FileSystemWrapper.GetFile(strFilePath)

                ' Names starting with "~$" are Excel lock files and are skipped; a name shorter
                ' than two characters makes Substring throw, and the Catch below swallows that, so
                ' the file is left out.
                If Not (strFileName.Substring(0, 2) = "~$") Then

                    strFileNameNoExtension = FileSystemWrapper.GetFileNoExtension(strFileName)

                    ' "Auto Upload" is excluded entirely, while "BudgetLink" and "Menu" are held
                    ' back so they can be placed first.
                    If (strFileNameNoExtension = "Auto Upload") Then

                        Continue For

                    ElseIf (strFileNameNoExtension = "BudgetLink") Then

                        strDefaultWorkbook = strFilePath

                    ElseIf (strFileNameNoExtension = "Menu") Then

                        strMainMenuWorkbook = strFilePath

                    Else

                        colPaths.Add(strFilePath)

                    End If

                End If

            Catch ex As Exception

                ' Usually this error is thrown when assigning a system folder the same name as a workbook

            End Try

        Next

        If (strDefaultWorkbook.Length > 0) Then
            colPaths.Remove(strDefaultWorkbook)
            colPaths.Insert(0, strDefaultWorkbook)
        End If

        ' Menu is inserted at index 0 after BudgetLink, so it ends up first: files A, BudgetLink
        ' and Menu give the order Menu, BudgetLink, A.
        If (strMainMenuWorkbook.Length > 0) Then
            colPaths.Remove(strMainMenuWorkbook)
            colPaths.Insert(0, strMainMenuWorkbook)
        End If

        ' Filtering happens only when at least one flag is False and Excel is running; with both
        ' flags False nothing is added and an empty array is returned.
        If (Not (bolIncludeOpened) Or Not (bolIncludeClosed)) AndAlso Not (xlApp Is Nothing) Then

            For Each strFilePath In colPaths

                Try

                    ' Workbooks is indexed by file name only, and a name that is not open throws,
                    ' which sends that path to the Catch.
                    xlWkb = xlApp.Workbooks(FileSystemWrapper.GetFile(strFilePath))

                    ' Select Case True takes the first case whose condition is True.
                    Select Case True

                        Case bolIncludeOpened And (Not xlWkb Is Nothing)

                            colOpenedPaths.Add(strFilePath)

                        Case bolIncludeClosed And (xlWkb Is Nothing)

                            colOpenedPaths.Add(strFilePath)

                    End Select

                    xlWkb = Nothing

                Catch ex As Exception

                    ' A workbook that is not open cannot be found in the Workbooks collection
                    If (bolIncludeClosed) Then
                        colOpenedPaths.Add(strFilePath)
                    End If

                End Try

            Next

            astrFilePaths = colOpenedPaths.ToArray

        Else

            astrFilePaths = colPaths.ToArray

        End If

        Return astrFilePaths

    End Function

End Class
