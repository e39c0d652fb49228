Option Explicit On
Option Compare Binary

Imports Microsoft.Office.Interop

''' <summary>
''' Provides the current instance of the <see cref="Microsoft.Office.Interop.Excel.Application">Excel Application Object</see>
''' </summary>
''' <remarks></remarks>
Public Class ExcelApplication

	''' <summary>
	''' The current instance of the <see cref="Microsoft.Office.Interop.Excel.Application">Excel Applictaion Object</see>
	''' </summary>
	''' <remarks></remarks>
	Private Shared m_objApplication As Microsoft.Office.Interop.Excel.Application

	''' <summary>
	''' The current instance of the <see cref="Microsoft.Office.Interop.Excel.Application">Excel Application Object</see>
	''' </summary>
	''' <value>An existing object reference to <see cref="Microsoft.Office.Interop.Excel.Application">Excel Application Object</see></value>
	''' <returns>Returns the current instance of the <see cref="Microsoft.Office.Interop.Excel.Application">Excel Application Object</see></returns>
	''' <remarks></remarks>
	Public Shared Property [Current]() As Microsoft.Office.Interop.Excel.Application
		Get
			Return m_objApplication
		End Get
		Set(ByVal value As Microsoft.Office.Interop.Excel.Application)
			' Shared, so one application instance serves every caller; IsApplicable reads it,
			' so set this before calling IsApplicable.
			m_objApplication = value
		End Set
	End Property

	''' <summary>
	''' Returns the value of a <see cref="Microsoft.Office.Interop.Excel.Workbook">Workbook</see> Build-in Property
	''' </summary>
	''' <param name="objWorkbook">An existing object reference to an existing <see cref="Microsoft.Office.Interop.Excel.Workbook">Workbook</see></param>
	''' <param name="strPropertyName">The name of the Built-in property to fetch.</param>
	''' <returns>A the value of the Built-in property as <paramref name="String"/></returns>
	''' <remarks></remarks>
	Public Shared Function GetBuiltinDocumentProperty(ByVal objWorkbook As Microsoft.Office.Interop.Excel.Workbook, ByVal strPropertyName As String) As String

		'returnerar en textsträng innehållande värdet av en endel Excel dokument properties

		Try
			' A missing property name, an unset property value or a null workbook all end in
			' the catch and give an empty string.
			Return objWorkbook.BuiltinDocumentProperties.item(strPropertyName).Value.ToString

		Catch ex As Exception
			Return ""
		End Try

	End Function

	''' <summary>
	''' Returns True only when every check below passes; any exception, including one raised
	''' when Current was never set, gives False.
	''' </summary>
	Public Shared Function IsApplicable(ByVal varValue As Object) As Boolean

		'Denna funktion returnerar ett booleanskt värde som indikerar huruvida det inmatade värdet kan tolkas som ett giltigt värde

		Dim strCellContents As String

		Try

			'Fel = Ogiltigt
			If m_objApplication.WorksheetFunction.IsError(varValue) Then Return False

			'#N/A = Ogiltigt
			If m_objApplication.WorksheetFunction.IsNA(varValue) = True Then Return False

			'Tomt = Ogiltigt
			If IsDBNull(varValue) Then Return False

			'Kan inte evalura = Ogiltigt
			If IsNothing(varValue) Then Return False

			' A value of Nothing is already reported as not usable above. The text checks
			' below catch error strings that arrive as plain text.
			strCellContents = varValue.ToString

			'#N/A = Ogiltigt
			If strCellContents = "#N/A" Then Return False

			'#ERROR = Ogiltigt
			If strCellContents = "#ERROR" Then Return False

			'#DIV/0! = Ogiltigt
			If strCellContents = "#DIV/0!" Then Return False

			'Alla andra värden = OK!
			Return True

		Catch ex As Exception
			Return False

		End Try

	End Function

End Class
