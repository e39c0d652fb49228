Imports Excel = Microsoft.Office.Interop.Excel
Imports MelbeTia.Core.Excel
Imports MelbeTia.Format

''' <summary>
''' Sheet protection (009) and the formula parser (011), on a workbook of the in-memory Excel that
''' the program reaches as ExcelApplication.Current.
''' </summary>
Public Class ExcelTests

    ''' <summary>A new workbook's first sheet, with the given cells set, in the current Excel.</summary>
    Private Shared Function NewSheet(ByVal ParamArray arrCells() As String) As Excel.Worksheet
        ExcelApplication.Current = New Excel.Application
        Dim objWorksheet As Excel.Worksheet = ExcelApplication.Current.Workbooks.Add().Worksheets(1)
        For intCell As Integer = 0 To arrCells.Length - 1 Step 2
            objWorksheet.Range(arrCells(intCell)).Formula = arrCells(intCell + 1)
        Next
        Return objWorksheet
    End Function

    <Fact>
    Public Sub SheetIsProtectedAndUnprotectedFromItsDefinitionCell()
        Dim objWorksheet As Excel.Worksheet = NewSheet("C3", "=ProtectSheetDef(""se,cret"",TRUE,FALSE)")
        objWorksheet.Names.Add("ProtectSheetDefLookup", "=Sheet1!$A$1:$D$10")
        Dim objProcessor As New ProtectSheetProcessor
        Dim bolWasProtected As Boolean

        ' Protect on refresh is on, on publish off.
        Assert.True(objProcessor.ProtectWorksheet(objWorksheet))
        Assert.True(objWorksheet.ProtectContents)
        Assert.True(objProcessor.UnprotectWorksheet(objWorksheet, bolWasProtected))
        Assert.True(bolWasProtected)
        Assert.False(objWorksheet.ProtectContents)
        Assert.True(objProcessor.ProtectWorksheet(objWorksheet, ProtectSheetModeEnum.ProtectPublishing))
        Assert.False(objWorksheet.ProtectContents)
        Assert.True(objProcessor.ProtectWorksheet(objWorksheet, ProtectSheetModeEnum.LeaveAllFigures))
        Assert.True(objWorksheet.ProtectContents)

        ' The definition's password is the quoted text; a sheet locked with another stays locked.
        objProcessor.UnprotectWorksheet(objWorksheet)
        objWorksheet.Protect("se,cret")
        Assert.True(objProcessor.UnprotectWorksheet(objWorksheet))
        objWorksheet.Protect("other")
        Assert.False(objProcessor.UnprotectWorksheet(objWorksheet, bolWasProtected))
        Assert.False(bolWasProtected)
        Assert.True(objWorksheet.ProtectContents)
    End Sub

    <Fact>
    Public Sub SheetWithoutDefinitionIsLeftUnprotected()
        Dim objWorksheet As Excel.Worksheet = NewSheet("C3", "=ProtectSheetDef(""secret"")")
        Dim objProcessor As New ProtectSheetProcessor

        ' The definition cell lies outside every lookup range, so there is nothing to protect.
        Assert.True(objProcessor.ProtectWorksheet(objWorksheet, ProtectSheetModeEnum.ProtectRefreshing))
        Assert.False(objWorksheet.ProtectContents)
        Assert.True(objProcessor.UnprotectWorksheet(objWorksheet))
    End Sub

    <Fact>
    Public Sub FormulaParserFindsFunctionCellsAndReadsTheirParameters()
        Dim objWorksheet As Excel.Worksheet = NewSheet("A1", "=SUM(1,2)",
                                                       "B2", "=protectsheetdef(Pwd, ""a,b"")",
                                                       "C2", "ProtectSheetDef",
                                                       "D2", "=NoProtectSheetDef(1)",
                                                       "C3", "=Format!ProtectSheetDef(FALSE)",
                                                       "D4", "Secret",
                                                       "F6", "=ProtectSheetDef(1)")
        objWorksheet.Names.Add("DefLookup", "=Sheet1!$A$1:$E$5")
        objWorksheet.Names.Add("Pwd", "=Sheet1!$D$4")
        Dim objParser As New FormulaParser

        ' An unknown lookup name falls back to DefLookup; cells outside it, text without "(" and a longer function name are skipped.
        Dim objCells() As Excel.Range = objParser.ReturnFunctionCells(objParser.ReturnLookupRange(objWorksheet, "NoSuchLookup"), "ProtectSheetDef")
        Assert.Equal(New String() {"=protectsheetdef(Pwd, ""a,b"")", "=Format!ProtectSheetDef(FALSE)"}, objCells.Select(Function(c) CStr(c.Formula)).ToArray)

        ' A name parameter gives its cell's value, quoted text its text, a missing index the default.
        Dim strFormula As String = CStr(objCells(0).Formula)
        Assert.Equal("Secret", objParser.ReturnParamaterString(objWorksheet, strFormula, "ProtectSheetDef", 0))
        Assert.Equal("a,b", objParser.ReturnParamaterString(objWorksheet, strFormula, "ProtectSheetDef", 1))
        Assert.Equal("none", objParser.ReturnParamaterString(objWorksheet, strFormula, "ProtectSheetDef", 2, "none"))
        Assert.False(objParser.ReturnParamaterBoolean(objWorksheet, CStr(objCells(1).Formula), "ProtectSheetDef", 0, True))
        Assert.True(objParser.ReturnParamaterBoolean(objWorksheet, CStr(objCells(1).Formula), "ProtectSheetDef", 1, True))

        ' Nested inside another function, the definition's own parameters are read, not the outer function's.
        strFormula = "=IF(TRUE,ProtectSheetDef(""in"",FALSE),0)"
        Assert.Equal("in", objParser.ReturnParamaterString(objWorksheet, strFormula, "ProtectSheetDef", 0))
        Assert.False(objParser.ReturnParamaterBoolean(objWorksheet, strFormula, "ProtectSheetDef", 1, True))
        Assert.Equal("none", objParser.ReturnParamaterString(objWorksheet, strFormula, "ProtectSheetDef", 2, "none"))
    End Sub

End Class
