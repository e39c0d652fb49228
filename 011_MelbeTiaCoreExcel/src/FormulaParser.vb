Option Explicit On
Option Compare Binary

Imports Microsoft.Office.Interop

''' <summary>
''' Helper class used to handle <see cref="System.Runtime.InteropServices.COMException">COM</see> formula parsing.
''' </summary>
''' <remarks></remarks>
Public Class FormulaParser

	#Region "Private Variables"
	''' <summary>
	''' A constant value holding a pointer to a default Lookup Range Name
	''' </summary>
	''' <remarks></remarks>
	Private Const DEF_LOOKUP As String = "DefLookup"

	''' <summary>
	''' Holds a cached copy of the last formula passed to <see cref="FetchParameter">FetchParameter</see>
	''' </summary>
	''' <remarks>This private field is used to to avoid unnecessary parsing of COM formulas for each parameter call</remarks>
	Private m_strCachedFormula As String

	''' <summary>
	''' Holds a cached copy of the last formula's parameters passed and parsed by <see cref="FetchParameter">FetchParameter</see>
	''' </summary>
	''' <remarks>This private field is used to to avoid unnecessary parsing of COM formulas for each parameter call</remarks>
	Private m_strCachedParameters() As String
	#End Region

	#Region "Public Methods"
	''' <summary>
	''' Gets the value of a COM function using the parameter from the specific index of the COM formula
	''' </summary>
	''' <param name="objWorksheet">A reference to the active <see cref="Microsoft.Office.Interop.Excel.Worksheet">Worksheet</see> Object</param>
	''' <param name="strFormula">An escaped <see cref="System.String">String</see> containing the function parameters (usually in the form of "FORMULA(parameters)")</param>
	''' <param name="strFunction">The unescaped function name (usually in the form of '=FORMULA' or simply 'FORMULA')</param>
	''' <param name="intIndex">The index number of the parameter to retrieve. Parameters start at 0.</param>
	''' <returns>Returns the parameter value or the a pointer to the parameter's range</returns>
	''' <remarks>This method is used when the parameter could be a <see cref="Microsoft.Office.Interop.Excel.Range">Range</see></remarks>
	Public Function ReturnParamaterVariant(ByVal objWorksheet As Microsoft.Office.Interop.Excel.Worksheet, ByVal strFormula As String, ByVal strFunction As String, ByVal intIndex As Integer) As Object

		Dim strParameter As String
		Dim objApplication As Microsoft.Office.Interop.Excel.Application
		Dim objParamRange As Microsoft.Office.Interop.Excel.Range = Nothing
		Dim objParamValue As Object = Nothing

		'Hämtar värdet av en formula-parameter

		Try

			If strFunction.Length > 0 Then
				objApplication = objWorksheet.Application
				' Resolution order is sheet range, then application-level range, then the
				' literal text with its quotes stripped. A missing index yields an empty
				' string, which goes through the same steps.
				strParameter = FetchParameter(strFunction, strFormula, intIndex, "")

				'Dynamiskt namngiven område i blad?

				If objParamRange Is Nothing Then
					Try
						objParamRange = objWorksheet.Range(strParameter)
						' For a multi-cell reference Value is a two-dimensional array, so
						' callers may get an array rather than a single value.
						objParamValue = objParamRange.Value()
					Catch ex As Exception
						objParamRange = Nothing
						objParamValue = Nothing
					End Try
				End If

				'Statiskt namngiven område i blad?

				If objParamRange Is Nothing Then
					Try
						objParamRange = objApplication.Range(strParameter)
						objParamValue = objParamRange.Value()
					Catch ex As Exception
						objParamRange = Nothing
						objParamValue = Nothing
					End Try
				End If

				If objParamRange Is Nothing Then
					objParamValue = ParseParameter(strParameter)
				End If

			End If

			Return objParamValue

		Catch ex As Exception
			Return Nothing

		End Try

	End Function

	''' <summary>
	''' Gets the value of a COM function using the parameter from the specific index of the COM formula
	''' </summary>
	''' <param name="objWorksheet">A reference to the active <see cref="Microsoft.Office.Interop.Excel.Worksheet">Worksheet</see> Object</param>
	''' <param name="strFormula">An escaped <see cref="System.String">String</see> containing the function parameters (usually in the form of "FORMULA(parameters)")</param>
	''' <param name="strFunction">The unescaped function name (usually in the form of '=FORMULA' or simply 'FORMULA')</param>
	''' <param name="intIndex">The index number of the parameter to retrieve. Parameters start at 0.</param>
	''' <param name="strDefault">An optional value that will be returned if the parameter is not found.</param>
	''' <returns>Returns the parameter value or the a pointer to the parameter's range</returns>
	''' <remarks>This method is used when the parameter could be a <see cref="Microsoft.Office.Interop.Excel.Range">Range</see></remarks>
	<CLSCompliant(False)>
	Public Function ReturnParamaterString(ByVal objWorksheet As Microsoft.Office.Interop.Excel.Worksheet, ByVal strFormula As String, ByVal strFunction As String, ByVal intIndex As Integer, Optional ByVal strDefault As String = "", Optional ByVal bolUseNamesLookup As Boolean = False) As String

		Dim strParameter As String
		Dim objApplication As Microsoft.Office.Interop.Excel.Application
		Dim objParamRange As Microsoft.Office.Interop.Excel.Range
		Dim strValue As String = ""
		Dim bolEvaluated As Boolean = False

		'Hämtar värdet av en formula-parameter

		If strFunction.Length > 0 Then
			objApplication = objWorksheet.Application
			' strDefault goes through the same resolution steps as a real parameter, so a
			' default that names a range or holds a formula is resolved, not returned as
			' typed.
			strParameter = FetchParameter(strFunction, strFormula, intIndex, strDefault)

			'Kolla om vi ska använda oss av definierade namn
			If bolEvaluated = False Then
				If bolUseNamesLookup = True Then
					Try
						' Only names in this worksheet's Names collection are consulted here;
						' any failure falls through to the next step.
						objParamRange = objWorksheet.Range(objWorksheet.Names.Item(strParameter).RefersToLocal)
						If objParamRange Is Nothing = False Then
							' Under manual calculation the range may hold a stale value, so it
							' is recalculated before being read.
							If objApplication.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationManual Then
								objParamRange.Calculate()
							End If
							' An empty cell has a null Value, so ToString throws and the next
							' resolution step is tried instead of returning an empty string.
							strValue = objParamRange.Value.ToString
							bolEvaluated = True
						End If
					Catch ex As Exception
						strValue = ""
						bolEvaluated = False
					End Try
				End If
			End If

			'Dynamiskt namngiven Område i blad?

			If bolEvaluated = False Then
				Try
					objParamRange = objWorksheet.Range(strParameter)
					If objParamRange Is Nothing = False Then
						If objApplication.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationManual Then
							objParamRange.Calculate()
						End If
						strValue = objParamRange.Value.ToString
						bolEvaluated = True
					End If
				Catch ex As Exception
					strValue = ""
					bolEvaluated = False
				End Try
			End If

			'Statiskt namngiven Område i aktiv arbetsbok?

			If bolEvaluated = False Then
				Try
					objParamRange = objApplication.Range(strParameter)
					If objParamRange Is Nothing = False Then
						If objApplication.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationManual Then
							objParamRange.Calculate()
						End If
						strValue = objParamRange.Value.ToString
						bolEvaluated = True
					End If
				Catch ex As Exception
					strValue = ""
					bolEvaluated = False
				End Try
			End If

			'Evaluera?

			If bolEvaluated = False Then
				Try
					' The check evaluates the text as given, and a second Evaluate call below
					' reads the value, so the expression is evaluated twice. An empty
					' parameter throws on Substring and falls through to the literal text.
					If objApplication.WorksheetFunction.IsError(objApplication.Application.Evaluate(strParameter)) = False Then
						If strParameter.Substring(0, 1) = "=" Then
							strValue = objApplication.Application.Evaluate(strParameter).ToString
						Else
							strValue = objApplication.Application.Evaluate("=" & strParameter).ToString
						End If
						bolEvaluated = True
					End If
				Catch ex As Exception
					strValue = ""
					bolEvaluated = False
				End Try
			End If

			'Använda parameter utan evaluering?

			If bolEvaluated = False Then
				' Last resort: the literal parameter text with a leading and a trailing double
				' quote removed.
				strValue = ParseParameter(strParameter)
			End If

		End If

		Return strValue

	End Function

	''' <summary>
	''' Gets the value of a COM function using the parameter from the specific index of the COM formula
	''' </summary>
	''' <param name="objWorksheet">A reference to the active <see cref="Microsoft.Office.Interop.Excel.Worksheet">Worksheet</see> Object</param>
	''' <param name="strFormula">An escaped <see cref="System.String">String</see> containing the function parameters (usually in the form of "FORMULA(parameters)")</param>
	''' <param name="strFunction">The unescaped function name (usually in the form of '=FORMULA' or simply 'FORMULA')</param>
	''' <param name="index">The index number of the parameter to retrieve. Parameters start at 0.</param>
	''' <param name="bolDefault">An optional value that will be returned if the parameter is not found.</param>
	''' <returns>Returns the parameter's value evaluated as <see cref="System.Boolean">Boolean</see></returns>
	''' <remarks>This method is used when the parameter could be a <see cref="Microsoft.Office.Interop.Excel.Range">Range</see></remarks>
	Public Function ReturnParamaterBoolean(ByVal objWorksheet As Microsoft.Office.Interop.Excel.Worksheet, ByVal strFormula As String, ByVal strFunction As String, ByVal index As Integer, Optional ByVal bolDefault As Boolean = False) As Boolean
		Return ValidationWrapper.SafeBoolean(ReturnParamaterString(objWorksheet, strFormula, strFunction, index, CStr(bolDefault)), bolDefault)
	End Function

	''' <summary>
	''' Returns the range of cells which can be used as a lookup content. Mainly used to evaluate formulas and code relating to individual formulas
	''' </summary>
	''' <param name="objWorksheet">A reference to the active <see cref="Microsoft.Office.Interop.Excel.Worksheet">Worksheet</see> Object</param>
	''' <param name="strLookupRangeName">The name of the Lookup <see cref="Microsoft.Office.Interop.Excel.Range">Range</see></param>
	''' <param name="bolAllowExternalRanges">If the Lookup <see cref="Microsoft.Office.Interop.Excel.Range">Range</see> is not in the currently active <see cref="Microsoft.Office.Interop.Excel.Worksheet">Worksheet</see>, this flag determens wethere the range can be fetched from another 
	''' <see cref="Microsoft.Office.Interop.Excel.Worksheet">Worksheet</see> or not</param>
	''' <returns>Returns the <see cref="Microsoft.Office.Interop.Excel.Range">Range</see> containing the keywords associated to your function.</returns>
	''' <remarks></remarks>
	Public Function ReturnLookupRange(ByVal objWorksheet As Microsoft.Office.Interop.Excel.Worksheet, Optional strLookupRangeName As String = "", Optional ByVal bolAllowExternalRanges As Boolean = True) As Microsoft.Office.Interop.Excel.Range

		Dim objApplication As Microsoft.Office.Interop.Excel.Application
		Dim objRange As Microsoft.Office.Interop.Excel.Range = Nothing
		Dim strFindRanges() As String

		Try

			objRange = Nothing

			If objWorksheet Is Nothing = False Then

				objApplication = objWorksheet.Application

				If strLookupRangeName.Length > 0 Then
					' The requested name is tried first, with DefLookup as fallback; an empty
					' name tries only DefLookup.
					strFindRanges = {strLookupRangeName, DEF_LOOKUP}
				Else
					strFindRanges = {DEF_LOOKUP}
				End If

				'Forsök 1: ActiveWorksheet.Range()
				For Each strName As String In strFindRanges
					' For each name the worksheet is searched before the application, and the
					' first hit ends the loop.
					If objRange Is Nothing Then
						Try
							objRange = objWorksheet.Range(strName, Reflection.Missing.Value)
						Catch ex As Exception
							objRange = Nothing
						End Try
					End If

					'Forsök 2: Application.Range()
					If objRange Is Nothing Then
						Try
							objRange = objApplication.Range(strName, Reflection.Missing.Value)
						Catch ex As Exception
							objRange = Nothing
						End Try
					End If

					If bolAllowExternalRanges = False Then
						If objRange Is Nothing = False Then
							' With external ranges disallowed, a hit on another sheet is
							' discarded so the next name, or Nothing, is used.
							If objRange.Parent IsNot objWorksheet Then objRange = Nothing
						End If
					End If

					If Not objRange Is Nothing Then
						Exit For
					End If

				Next

			End If

			Return objRange

		Catch ex As Exception
			' Any failure gives Nothing, the same result as no name being found.
			Return Nothing

		End Try

	End Function

	''' <summary>
	''' Returns all cells in range 'objRange' that contain the function 'strFunctionName'
	''' </summary>
	''' <param name="objRange">The <see cref="Microsoft.Office.Interop.Excel.Range">Range</see> to fetch from</param>
	''' <param name="strFunctionName">The name of the function to fetch</param>
	''' <returns>Returns an Array of <see cref="Microsoft.Office.Interop.Excel.Range">Ranges</see></returns>
	''' <remarks></remarks>
	Public Function ReturnFunctionCells(ByVal objRange As Microsoft.Office.Interop.Excel.Range, ByVal strFunctionName As String) As Microsoft.Office.Interop.Excel.Range()

		Dim objRangeFormula As Microsoft.Office.Interop.Excel.Range
		Dim objResultArray As Microsoft.Office.Interop.Excel.Range()
		Dim objResultList As ArrayList
		Dim strFormula As String
		Dim intMinLength As Integer
		Dim strSearchKey1 As String
		Dim strSearchKey2 As String
		Dim strSearchKey3 As String

		Try

			'strFunctionName = Uttryck som anger namnet på funktionen vi söker i objRange

			'objRange = En referens till cellerna som ska genomsökas

			If objRange Is Nothing = False Then

				' Shortest formula that can hold the name plus '(' and ')': for SUM, 3 + 2 = 5
				' characters, so shorter cells are skipped without searching.
				intMinLength = strFunctionName.Length + 2

				' Name and formula are both lowercased, so the match ignores case.
				strFunctionName = strFunctionName.ToLower

				strSearchKey1 = "=" & strFunctionName & "("
				strSearchKey2 = "!" & strFunctionName & "("
				' This key is contained in the other two; it counts only where the name is
				' not the tail of a longer name.
				strSearchKey3 = strFunctionName & "("

				objResultList = New ArrayList

				For Each objRangeFormula In objRange

					' Constant cells are tested too, since their Formula is their text; a cell
					' without the key is simply not added.
					strFormula = DirectCast(objRangeFormula.Formula, String).ToLower

					If strFormula.Length >= intMinLength Then
						If strFormula.IndexOf(strSearchKey1) >= 0 OrElse strFormula.IndexOf(strSearchKey2) >= 0 Or ContainsCall(strFormula, strSearchKey3) Then
							objResultList.Add(objRangeFormula)
						End If
					End If

				Next

				objResultArray = CType(objResultList.ToArray(GetType(Microsoft.Office.Interop.Excel.Range)), Microsoft.Office.Interop.Excel.Range())

			Else
				objResultArray = New Microsoft.Office.Interop.Excel.Range() {}
			End If

			Return objResultArray

		Catch ex As Exception
			' Never returns Nothing: a null range or any failure gives an empty array.
			Return New Microsoft.Office.Interop.Excel.Range() {}

		End Try

	End Function
	#End Region

	#Region "Private Methods"
	Private Function FetchParameter(ByVal strFunction As String, ByVal strFormula As String, ByVal intIndex As Integer, ByVal strDefault As String) As String

		Try

			' Parameters are split only when the formula text changes. The comparison is
			' case-sensitive, so formulas differing only in case are split separately. The cache
			' belongs to this instance.
			If String.Compare(m_strCachedFormula, strFormula, False) <> 0 Then
				m_strCachedFormula = strFormula
				If strFunction.Substring(0, 1) <> "=" Then
					strFunction = "=" & strFunction
				End If
				' The text starts at the function's own '(', which is not the first one when the
				' call sits inside another function; a longer name ending in this one is passed
				' over, as in ContainsCall.
				Dim intCall As Integer = FindCall(strFormula.ToLower, strFunction.Substring(1).ToLower & "(")
				If intCall >= 0 Then strFormula = strFormula.Substring(intCall)
				' Takes the text between that '(' and the last ')', so nested calls stay inside;
				' SplitParameters stops at the ')' closing the function, before an outer
				' function's arguments. FOO(A1, "x,y", 3) gives A1, "x,y", 3. A formula with no
				' ')' throws below and the cache is cleared, so every index then returns
				' strDefault.
				strFormula = strFormula.Substring(strFormula.IndexOf("(") + 1)
				strFormula = strFormula.Substring(0, strFormula.LastIndexOf(")"))
				m_strCachedParameters = SplitParameters(strFormula, ",")
			End If

		Catch ex As Exception
			m_strCachedFormula = ""
			m_strCachedParameters = New String() {}
		End Try

		Try
			' Parameters are trimmed here; a negative index or one past the end returns
			' strDefault.
			Return m_strCachedParameters(intIndex).Trim
		Catch ex As Exception
			Return strDefault
		End Try

	End Function

	Private Function SplitParameters(ByVal strFormula As String, ByVal strSplitChar As String) As String()
		On Error Resume Next

		Dim c As String = ""
		Dim t As String = ""
		Dim lastToken As String = ""
		Dim strTemp As String = ""
		Dim intLvl As Integer
		Dim intParen As Integer
		Dim lResult As String = ""
		Dim objArrayList As ArrayList

		objArrayList = New ArrayList

		' Splits on strSplitChar only outside quotes and parentheses. A1, "x,y", 3 gives
		' [A1], [ "x,y"], [ 3]; quotes are kept and the spaces are trimmed later by
		' FetchParameter.
		For i As Integer = 0 To strFormula.Length - 1
			c = strFormula.Substring(i, 1)

			If i > 0 Then
				lastToken = strFormula.Substring(i - 1, 1)
			End If

			If strFormula.Length > i + 1 Then
				t = strFormula.Substring(i + 1, 1)
			Else
				t = ""
			End If

			If strTemp.Length > 0 Then
				' intLvl counts quote characters in the current quoted run. A doubled quote
				' never closes the run; a quote followed by another character closes it once
				' the count is even.
				If c = strTemp Then
					intLvl += 1
					If strTemp <> t Then
						If intLvl Mod 2 <> 1 Then strTemp = ""
					End If
				End If
				lResult &= c
			ElseIf c = "'" Or c = """" Then
				strTemp = c
				intLvl += 1
				lResult &= c
			ElseIf c = "(" Then
				intParen += 1
				lResult &= c
			ElseIf c = ")" Then
				intParen -= 1
				If intParen < 0 Then Exit For
				lResult &= c
			ElseIf c = strSplitChar And intParen = 0 Then
				objArrayList.Add(lResult)
				strTemp = ""
				lResult = ""
				' A split resets the quote state for the next parameter.
				intLvl = 0
			Else
				lResult &= c
			End If
		Next

		' An empty last parameter is dropped: A,B, gives two entries, while an empty middle
		' one, as in A,,B, is kept.
		If lResult.Length > 0 Then
			objArrayList.Add(lResult)
		End If

		Return CType(objArrayList.ToArray(GetType(String)), String())

	End Function

	Private Function ParseParameter(ByVal strParameter As String) As String

		Try

			If strParameter.Length >= 1 Then
				' Leading and trailing double quotes are removed independently, so a quote on
				' only one side is still stripped; inner doubled quotes of a quoted parameter
				' become single quotes.
				If strParameter.Substring(0, 1) = """" Then
					strParameter = strParameter.Substring(1).Replace("""""", """")
				End If
			End If

			If strParameter.Length >= 1 Then
				If strParameter.Substring(strParameter.Length - 1) = """" Then
					strParameter = strParameter.Substring(0, strParameter.Length - 1)
				End If
			End If

		Catch ex As Exception
			'Ignore
		End Try

		Return strParameter

	End Function

	Private Function ContainsCall(ByVal strFormula As String, ByVal strKey As String) As Boolean
		Return FindCall(strFormula, strKey) >= 0
	End Function

	''' <summary>Where strKey first stands as a call of its own, not the end of a longer name; -1 if nowhere.</summary>
	Private Function FindCall(ByVal strFormula As String, ByVal strKey As String) As Integer
		Dim intPos As Integer = strFormula.IndexOf(strKey)
		Do While intPos >= 0
			If intPos = 0 OrElse Not (Char.IsLetterOrDigit(strFormula(intPos - 1)) OrElse strFormula(intPos - 1) = "_"c OrElse strFormula(intPos - 1) = "."c) Then Return intPos
			intPos = strFormula.IndexOf(strKey, intPos + 1)
		Loop
		Return -1
	End Function
	#End Region

End Class
