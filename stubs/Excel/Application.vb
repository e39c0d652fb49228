' Stand-in for Excel's Application object (Microsoft.Office.Interop.Excel): a plain in-memory
' spreadsheet application holding the workbooks, sheets, names and values the code puts there.
' CreateObject("Excel.Application") finds it by its ProgId. Macros of workbooks (Run) can't be
' executed here: a login prompt answers as a workbook with security off does (logged in), any
' other macro does nothing and returns Nothing. Of the functions of the product's VBA workbook,
' "Book.xls!GetSystemFolder()" answers the folder that the open workbook it names lies in.

Imports System.Globalization
Imports System.Runtime.InteropServices

Namespace Global.Microsoft.Office.Interop.Excel

    Public Enum XlCalculation
        xlCalculationAutomatic = -4105
        xlCalculationManual = -4135
        xlCalculationSemiautomatic = 2
    End Enum

    Public Enum XlSheetVisibility
        xlSheetVisible = -1
        xlSheetHidden = 0
        xlSheetVeryHidden = 2
    End Enum

    Public Enum XlWindowState
        xlMaximized = -4137
        xlMinimized = -4140
        xlNormal = -4143
    End Enum

    <ProgId("Excel.Application")>
    Public Class Application

        '  Error values as Excel hands them to .NET (#NAME?, #N/A) and its general failure code
        Friend Const XL_ERR_NAME As Integer = &H800A07DD
        Friend Const XL_ERR_NA As Integer = &H800A07FA
        Friend Const XL_E_FAIL As Integer = &H800A03EC

        Private m_objWorkbooks As Workbooks
        Private m_objWorksheetFunction As New WorksheetFunction
        Friend m_objActiveWorkbook As Workbook

        Public Property DisplayAlerts As Boolean = True
        Public Property ScreenUpdating As Boolean = True
        Public Property EnableEvents As Boolean = True
        Public Property Visible As Boolean = False
        Public Property Caption As String = "Excel"
        Public Property Calculation As XlCalculation = XlCalculation.xlCalculationAutomatic

        Public Sub New()
            m_objWorkbooks = New Workbooks(Me)
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property Version As String
            Get
                Return "16.0"
            End Get
        End Property

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return m_objWorkbooks
            End Get
        End Property

        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return m_objActiveWorkbook
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Object
            Get
                If m_objActiveWorkbook Is Nothing Then Return Nothing
                Return m_objActiveWorkbook.m_objActiveSheet
            End Get
        End Property

        Public ReadOnly Property WorksheetFunction As WorksheetFunction
            Get
                Return m_objWorksheetFunction
            End Get
        End Property

        ''' <summary>
        ''' Every window of every open workbook.
        ''' </summary>
        Public ReadOnly Property Windows As Windows
            Get
                Dim objWindows As New Windows
                For Each objWorkbook As Workbook In m_objWorkbooks
                    objWindows.m_lstWindows.AddRange(objWorkbook.Windows.m_lstWindows)
                Next
                Return objWindows
            End Get
        End Property

        ''' <summary>
        ''' A reference or name, resolved on the active sheet.
        ''' </summary>
        Public ReadOnly Property Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
            Get
                Dim objWorksheet As Worksheet = TryCast(ActiveSheet, Worksheet)
                If objWorksheet Is Nothing Then Throw New COMException("No active sheet.", XL_E_FAIL)
                Return objWorksheet.Range(Cell1, Cell2)
            End Get
        End Property

        Public Function Evaluate(ByVal Name As Object) As Object
            Dim objMatch As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(CStr(Name), "^'?(.+?)'?!GetSystemFolder\(\)$", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim objWorkbook As Workbook = If(objMatch.Success, m_objWorkbooks.m_lstWorkbooks.Find(Function(x) String.Compare(x.Name, objMatch.Groups(1).Value, True) = 0), Nothing)
            If objWorkbook IsNot Nothing Then Return objWorkbook.FullName.Substring(0, Math.Max(0, objWorkbook.FullName.Length - objWorkbook.Name.Length - 1))
            Return EvaluateOn(TryCast(ActiveSheet, Worksheet), CStr(Name))
        End Function

        ''' <summary>
        ''' Runs a macro given as "Book.xls!Macro" or "'Book.xls'!Macro".
        ''' </summary>
        Public Function Run(ByVal Macro As Object, ParamArray Args() As Object) As Object
            Dim strMacro As String = CStr(Macro)
            strMacro = strMacro.Substring(strMacro.LastIndexOf("!") + 1)
            If strMacro.EndsWith("Login", StringComparison.OrdinalIgnoreCase) Then Return True
            Return Nothing
        End Function

        Public Sub Quit()
            For Each objWorkbook As Workbook In New ArrayList(m_objWorkbooks.m_lstWorkbooks)
                objWorkbook.Close(False)
            Next
        End Sub

        '-------------------------------------------------------------------------------
        '	Formula evaluation: literals, references and names; anything else is #NAME?
        '
        Friend Shared Function EvaluateOn(ByVal objWorksheet As Worksheet, ByVal strExpression As String) As Object
            Dim dblValue As Double
            strExpression = strExpression.Trim
            If strExpression.StartsWith("=") Then strExpression = strExpression.Substring(1).Trim
            If strExpression.Length >= 2 AndAlso strExpression.StartsWith("""") AndAlso strExpression.EndsWith("""") Then
                Return strExpression.Substring(1, strExpression.Length - 2).Replace("""""", """")
            End If
            If String.Compare(strExpression, "TRUE", True) = 0 Then Return True
            If String.Compare(strExpression, "FALSE", True) = 0 Then Return False
            If Double.TryParse(strExpression, NumberStyles.Float, CultureInfo.InvariantCulture, dblValue) Then Return dblValue
            If objWorksheet IsNot Nothing Then
                Try
                    Return objWorksheet.Range(strExpression).Value
                Catch ex As COMException
                End Try
            End If
            Return New ErrorWrapper(XL_ERR_NAME)
        End Function

    End Class

    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Class WorksheetFunction

        Public Function IsError(ByVal Arg1 As Object) As Boolean
            Return TypeOf Arg1 Is ErrorWrapper
        End Function

        Public Function IsNA(ByVal Arg1 As Object) As Boolean
            Return TypeOf Arg1 Is ErrorWrapper AndAlso DirectCast(Arg1, ErrorWrapper).ErrorCode = Application.XL_ERR_NA
        End Function

    End Class

End Namespace
