' Shuts down the MelbeTia session inside the running Excel instance. Close turns off Excel events
' and then takes two steps. The first closes ordinary workbooks that sit in the system folder. The
' second closes the workbooks named in Close.ini. Finally it either quits Excel or closes only the
' ribbon workbook. Each step swallows its own exceptions, so a failure in one step does not stop
' the later ones. Every workbook is marked as saved before it is closed, so unsaved changes are
' dropped without a prompt.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports MelbeTia.Core
Imports MelbeTia.Core.Excel
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Processes.Shared

Public Class CloseProcess

    Private Sub New()
    End Sub

    Public Shared Sub Close(ByVal bolQuit As Boolean)

        Dim objExcel As Excel.Application = ExcelApplication.Current
        ' The ribbon workbook is fetched before anything is closed. InternalCloseWorkbooks skips
        ' the MelbeTia.Ribbon name, so when Excel is not quitting this reference closes the ribbon
        ' last.
        Dim objRibbon As Excel.Workbook = WorkbookProcessor.GetMelbeTiaRibbonWorkbook

        ' With events off, the close calls below run without raising Excel workbook events. Both
        ' branches turn events back on at the end.
        objExcel.EnableEvents = False

        Try
            CloseProcess.InternalCloseWorkbooks(objExcel)
        Catch ex As Exception
        End Try

        Try
            CloseProcess.InternalCloseAllAddins(objExcel)
        Catch ex As Exception
        End Try

        If bolQuit Then
            Try
                objExcel.EnableEvents = True
                objExcel.Quit()
            Catch ex As Exception
            End Try
        Else
            Try
                ' In a single-line If, both statements after the colon belong to the Then part, so
                ' neither runs when no ribbon workbook was found.
                If objRibbon IsNot Nothing Then objRibbon.Saved = True : objRibbon.Close(False)
            Catch ex As Exception
            End Try
            Try
                objExcel.EnableEvents = True
            Catch ex As Exception
            End Try
        End If

    End Sub

    Private Shared Sub InternalCloseWorkbooks(ByVal objExcel As Excel.Application)

        Dim cllWorkbooks As ArrayList
        Dim objWorkbook As Workbook
        Dim strFile As String
        Dim strName As String
        Dim strFolder As String
        Dim strRoot As String
        Dim strExtension As String
        Dim intIndex As Integer
        Dim strSystemFolder As String = AppSpaceFileSystem.GetSystemFolder()

        cllWorkbooks = New ArrayList

        ' The workbooks are copied into a list first because closing them while enumerating
        ' objExcel.Workbooks would change that collection.
        For Each objWorkbook In objExcel.Workbooks
            cllWorkbooks.Add(objWorkbook)
        Next

        For intIndex = 0 To cllWorkbooks.Count - 1
            Try
                ' Each pass always reads item 0, and the Finally below removes it. With three
                ' workbooks, the passes handle the first, second and third in turn, even when one
                ' of them throws.
                objWorkbook = cllWorkbooks(0)

                strFile = objWorkbook.FullName
                strFolder = FileSystemWrapper.GetFolder(strFile)
                strName = FileSystemWrapper.GetFileNoExtension(strFile)

                ' The names are compared without extension and ignoring case. Only workbooks whose
                ' folder equals the system folder are candidates.
                If String.Compare(strName, "BudgetLink", True) <> 0 AndAlso _
                   String.Compare(strName, "MelbeTia.Ribbon", True) <> 0 AndAlso _
                   FileSystemWrapper.IsFolderEqual(strSystemFolder, strFolder) Then

                    strExtension = FileSystemWrapper.GetFileExtension(strFile).ToLower

                    ' Other extensions, such as xlam, are left open by this method.
                    If strExtension = "xls" OrElse _
                       strExtension = "xlsx" OrElse _
                       strExtension = "xlsm" OrElse _
                       strExtension = "xlsb" Then

                        objWorkbook.Saved = True
                        objWorkbook.Close(False)
                        objWorkbook = Nothing
                    End If
                End If

            Catch ex As Exception
            Finally
                cllWorkbooks.RemoveAt(0)
            End Try
        Next

    End Sub

    Private Shared Sub InternalCloseAllAddins(ByVal objExcel As Excel.Application)

        Dim objWorkbook As Excel.Workbook
        Dim strSystemFolder As String = AppSpaceFileSystem.GetSystemFolder
        Dim strMelbeTiaRibbon As String = AppSpaceFileSystem.GetMelbeTiaRibbonFileName()
        Dim strFile As String
        Dim strFolder As String
        Dim intIndex As Integer
        Dim objCloseIniFile As CloseIniFile = New CloseIniFile
        Dim strIniFile As String
        Dim strIniFolder As String

        strFile = ""

        ' The numbering starts at File1. The scan stops at the first key that reads as empty, so a
        ' gap in the numbering ends it.
        intIndex = 1

        Do
            Try
                strFile = objCloseIniFile.File(intIndex)

                If strFile.Length > 0 Then

                    Try
                        ' The indexer throws when no open workbook has that name. The exception is
                        ' turned into Nothing, and the entry is skipped.
                        objWorkbook = objExcel.Workbooks(strFile)
                    Catch ex As Exception
                        objWorkbook = Nothing
                    End Try

                    If objWorkbook IsNot Nothing Then

                        strIniFile = objWorkbook.FullName
                        strIniFolder = FileSystemWrapper.GetFolder(strIniFile)

                        ' The ribbon file name is compared against the full path, ignoring case. A
                        ' listed workbook is closed only when it is not the ribbon and lives in
                        ' the system folder.
                        If String.Compare(strMelbeTiaRibbon, strIniFile, True) <> 0 AndAlso _
                           FileSystemWrapper.IsFolderEqual(strSystemFolder, strIniFolder) Then

                            objWorkbook.Saved = True
                            objWorkbook.Close(False)
                            objWorkbook = Nothing
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try

            intIndex = intIndex + 1
        Loop While strFile.Length > 0

    End Sub

End Class
