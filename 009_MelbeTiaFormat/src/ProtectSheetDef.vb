' Holds one worksheet's protection settings: a password and separate switches for protecting
' during refresh and during publish. Populate reads them from the ProtectSheetDef formula in a
' definition cell. PopulateDefaults gives a configuration with no cell, no password and both
' switches off. Each of the two assigns all five fields, so whichever runs last decides the state.
Imports MelbeTia.Core.Excel
Imports Microsoft.Office.Interop


Friend Class ProtectSheetDef

	''' <summary>
	''' The processor uses this lookup name to bound its search for definition cells, while
	''' PROTECT_SHEET_DEF is the function name that is both searched for and parsed.
	''' </summary>
	Public Const PROTECT_SHEET_DEF_LOOKUP As String = "ProtectSheetDefLookup"
	Public Const PROTECT_SHEET_DEF As String = "ProtectSheetDef"

	Private m_objWorksheet As Excel.Worksheet = Nothing
	Private m_objDefCell As Excel.Range = Nothing
	Private m_strPassword As String = ""
	Private m_bolProtectOnRefresh As Boolean = False
	Private m_bolProtectOnPublish As Boolean = False

	'-------------------------------------------------------------------------------
	'	Properties



	Public ReadOnly Property Worksheet As Excel.Worksheet
		Get
			Return m_objWorksheet
		End Get
	End Property
	Public ReadOnly Property DefCell As Excel.Range
		Get
			Return m_objDefCell
		End Get
	End Property
   Public ReadOnly Property Password As String
     Get
       Return m_strPassword
     End Get
   End Property
   Public ReadOnly Property ProtectOnRefresh As Boolean
     Get
       Return m_bolProtectOnRefresh
     End Get
   End Property
   Public ReadOnly Property ProtectOnPublish As Boolean
     Get
       Return m_bolProtectOnPublish
     End Get
   End Property
   '-------------------------------------------------------------------------------
   '	Methods
   '
   Public Sub Populate(objDefCell As Excel.Range)

		m_objDefCell = objDefCell
     m_objWorksheet = objDefCell.Worksheet

     ' Under manual calculation the definition cell is recalculated before its formula is parsed,
     ' because Excel would not otherwise refresh it.
     If objDefCell.Application.Calculation = Excel.XlCalculation.xlCalculationManual Then
       m_objDefCell.Calculate()
     End If

     Dim strFormula As String = DirectCast(m_objDefCell.Formula, String)

     Dim objParser As FormulaParser = New FormulaParser()
     ' Parameter positions 0, 1 and 2 of the ProtectSheetDef call supply the password, the refresh
     ' switch and the publish switch.
     m_strPassword = objParser.ReturnParamaterString(m_objWorksheet, strFormula, PROTECT_SHEET_DEF, 0, "", False)

     m_bolProtectOnRefresh = objParser.ReturnParamaterBoolean(m_objWorksheet, strFormula, PROTECT_SHEET_DEF, 1, True)
     m_bolProtectOnPublish = objParser.ReturnParamaterBoolean(m_objWorksheet, strFormula, PROTECT_SHEET_DEF, 2, True)

   End Sub

   Public Sub PopulateDefaults(objWorksheet As Excel.Worksheet)
     ' Errors are skipped so that the remaining resets still run.
     On Error Resume Next

     m_objWorksheet = objWorksheet
     m_objDefCell = Nothing
     m_strPassword = ""
     m_bolProtectOnPublish = False
     m_bolProtectOnRefresh = False

   End Sub


 End Class
