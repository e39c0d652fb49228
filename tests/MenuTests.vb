Imports System.IO.Compression
Imports Excel = Microsoft.Office.Interop.Excel
Imports MelbeTia.Core
Imports MelbeTia.Core.Excel
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Menu
Imports MelbeTia.Processes.Shared

''' <summary>
''' The report menu (016) built from the system folder's workbooks and Menu.ini, and the shared
''' workbook processes (017), with the in-memory Excel as ExcelApplication.Current.
''' </summary>
Public Class MenuTests

    ''' <summary>A workbook file whose document properties hold the shell's Tags (keywords) and Comments (description).</summary>
    Private Shared Sub WriteWorkbook(ByVal strFile As String, ByVal strKeywords As String, ByVal strDescription As String)
        Using objZip As New ZipArchive(File.Create(strFile), ZipArchiveMode.Create)
            Dim objWrite = Sub(strName As String, strText As String)
                               Using objWriter As New StreamWriter(objZip.CreateEntry(strName).Open)
                                   objWriter.Write(strText)
                               End Using
                           End Sub
            objWrite("[Content_Types].xml", "<Types xmlns=""http://schemas.openxmlformats.org/package/2006/content-types""><Default Extension=""rels"" ContentType=""application/vnd.openxmlformats-package.relationships+xml""/><Override PartName=""/docProps/core.xml"" ContentType=""application/vnd.openxmlformats-package.core-properties+xml""/></Types>")
            objWrite("_rels/.rels", "<Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships""><Relationship Id=""rId1"" Type=""http://schemas.openxmlformats.org/package/2006/relationships/metadata/core-properties"" Target=""docProps/core.xml""/></Relationships>")
            objWrite("docProps/core.xml", "<cp:coreProperties xmlns:cp=""http://schemas.openxmlformats.org/package/2006/metadata/core-properties"" xmlns:dc=""http://purl.org/dc/elements/1.1/""><cp:keywords>" & strKeywords & "</cp:keywords><dc:description>" & strDescription & "</dc:description></cp:coreProperties>")
        End Using
    End Sub

    ''' <summary>The menu as level, full name and file!sheet, in MenuItems order.</summary>
    Private Shared Function ReadMenu() As String()
        Dim objMenuItems As MenuItems = MenuWorkspace.Singleton.MenuItems
        Return Enumerable.Range(0, objMenuItems.Count).Select(Function(i) objMenuItems(i).Level & " " & objMenuItems(i).MenuItemFullName & " " & objMenuItems(i).FileName & "!" & objMenuItems(i).WorksheetName).ToArray
    End Function

    <Fact>
    Public Sub MenuIsBuiltFromMenuIniAndTheWorkbooksThenRefreshedAndReset()
        Dim strSystem As String = NewTempFolder() & "System/"
        Directory.CreateDirectory(strSystem)
        WriteWorkbook(strSystem & "Sales.xlsx", "Reports\Monthly", "Data|[Calc]|Report")
        File.WriteAllText(strSystem & "Budget.xlsx", "")
        ' The cached Menu.ini wins over the shell for the files it lists; a file no longer there is skipped.
        File.WriteAllText(strSystem & "Menu.ini", "[File1]" & vbLf & "FileName=Gone.xlsx" & vbLf & "[File2]" & vbLf & "FileName=Sales.xlsx" & vbLf & "MenuItem=Finance" & vbLf & "Sheet1=Data" & vbLf & "Sheet2=[Calc]" & vbLf)
        AppSpaceFileSystem.SetSystemFolder(strSystem)
        ExcelApplication.Current = New Excel.Application
        Dim objMenu As MenuWorkspace = MenuWorkspace.Singleton

        objMenu.Populate()
        Assert.Equal(New String() {"1 \Budget.xlsx\ Budget.xlsx!", "1 \Finance\ !", "2 \Finance\0001 Data Sales.xlsx!Data"}, ReadMenu)
        ' The new file was added to the ini, numbered from 1 in file order.
        Assert.Equal("Budget.xlsx", IniFileWrapper.GetValue(strSystem & "Menu.ini", "File1", "FileName", ""))
        Assert.Equal("[Calc]", IniFileWrapper.GetValue(strSystem & "Menu.ini", "File2", "Sheet2", ""))

        ' A file without known sheets is opened read-only for them, closed, and kept in the ini.
        Assert.True(objMenu.RefreshMenuItem("\Budget.xlsx\"))
        Assert.Equal(0, ExcelApplication.Current.Workbooks.Count)
        Assert.Contains("2 \Budget.xlsx\0001 Sheet1 Budget.xlsx!Sheet1", ReadMenu)
        Assert.False(objMenu.RefreshMenuItem("\Budget.xlsx\"))
        objMenu.Populate()
        Assert.Contains("2 \Budget.xlsx\0001 Sheet1 Budget.xlsx!Sheet1", ReadMenu)

        ' New Tags of an open workbook move it in the menu, and the ini keeps them once it is closed.
        Dim objBudget As Excel.Workbook = ExcelApplication.Current.Workbooks.Open(strSystem & "Budget.xlsx")
        objBudget.BuiltinDocumentProperties("Keywords").Value = "Plans"
        objMenu.Populate()
        objBudget.Close(False)
        objMenu.Populate()
        Assert.Contains("2 \Plans\0001 Sheet1 Budget.xlsx!Sheet1", ReadMenu)

        ' Reset forgets the ini and reads every file's Tags and Comments again.
        objMenu.Reset()
        Assert.Equal(New String() {"1 \Budget.xlsx\ Budget.xlsx!", "1 \Reports\ !", "2 \Reports\Monthly\ !",
                                   "3 \Reports\Monthly\0001 Data Sales.xlsx!Data", "3 \Reports\Monthly\0002 Report Sales.xlsx!Report"}, ReadMenu)
        Assert.Equal("Reports\Monthly", IniFileWrapper.GetValue(strSystem & "Menu.ini", "File2", "MenuItem", ""))

        objMenu.Clear()
        Assert.Equal(0, objMenu.MenuItems.Count)
    End Sub

    <Fact>
    Public Sub WorksheetGUIDIsRemovedOnlyBehindTheSystemPassword()
        ExcelApplication.Current = New Excel.Application
        ExcelApplication.Current.Workbooks.Add()
        Dim objWorksheet As Excel.Worksheet = ExcelApplication.Current.ActiveSheet
        objWorksheet.Names.Add("WorksheetGUID", "=""{0A1B}""")
        Assert.Equal("{0A1B}", WorkbookProcessor.GetWorksheetGUID(objWorksheet))

        For Each strPassword As String In New String() {"wrong", "<system-password>"}
            Dim objThread As Threading.Thread = StartUiThread(Sub() WorkbookProcessor.RemoveWorksheetGUID(objWorksheet))
            Dim objForm As Form = WaitForForm("OKCancelDialogForm")
            OnForm(objForm, Sub()
                                FindControl(Of TextBox)(objForm, "txtPassword").Text = strPassword
                                FindControl(Of Button)(objForm, "cmdOK").PerformClick()
                                ' A wrong password keeps the prompt open until it is cancelled.
                                If strPassword = "wrong" Then FindControl(Of Button)(objForm, "cmdCancel").PerformClick()
                            End Sub)
            Assert.True(objThread.Join(30000))
            Assert.Equal(If(strPassword = "wrong", "{0A1B}", ""), WorkbookProcessor.GetWorksheetGUID(objWorksheet))
        Next
    End Sub

End Class
