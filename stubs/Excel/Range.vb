' Stand-in for Excel's Range (Microsoft.Office.Interop.Excel): a block of cells on one sheet.
' Cells keep their formula text and value; a formula's value is worked out when it is set under
' automatic calculation, or by Calculate.

Imports System.Globalization

Namespace Global.Microsoft.Office.Interop.Excel

    Friend Class Cell
        Public Formula As String = ""
        Public Value As Object
    End Class

    Public Class Range
        Implements IEnumerable

        Private m_objWorksheet As Worksheet
        Private m_intRow1, m_intColumn1, m_intRow2, m_intColumn2 As Integer

        Friend Sub New(ByVal objWorksheet As Worksheet, ByVal intRow1 As Integer, ByVal intColumn1 As Integer, ByVal intRow2 As Integer, ByVal intColumn2 As Integer)
            m_objWorksheet = objWorksheet
            m_intRow1 = Math.Min(intRow1, intRow2)
            m_intRow2 = Math.Max(intRow1, intRow2)
            m_intColumn1 = Math.Min(intColumn1, intColumn2)
            m_intColumn2 = Math.Max(intColumn1, intColumn2)
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return m_objWorksheet.Application
            End Get
        End Property

        Public ReadOnly Property Worksheet As Worksheet
            Get
                Return m_objWorksheet
            End Get
        End Property

        Public ReadOnly Property Parent As Object
            Get
                Return m_objWorksheet
            End Get
        End Property

        ''' <summary>
        ''' A plain string stored as given, with no effect on the cells; Excel's Range.Style gives a
        ''' Style object.
        ''' </summary>
        Public Property Style As Object = "Normal"

        Public ReadOnly Property Count As Integer
            Get
                Return (m_intRow2 - m_intRow1 + 1) * (m_intColumn2 - m_intColumn1 + 1)
            End Get
        End Property

        ''' <summary>
        ''' The formula text (a constant's text, "" when empty); a two-dimensional array for
        ''' several cells.
        ''' </summary>
        Public Property Formula As Object
            Get
                Return Read(Function(objCell) objCell.Formula)
            End Get
            Set(ByVal value As Object)
                Write(Convert.ToString(value, CultureInfo.InvariantCulture))
            End Set
        End Property

        ''' <summary>
        ''' The value (Nothing when empty); a two-dimensional array for several cells. Text
        ''' starting with "=" is taken as a formula.
        ''' </summary>
        Public Property Value(Optional ByVal RangeValueDataType As Object = Nothing) As Object
            Get
                ' RangeValueDataType is ignored in this stub, so every kind of value read gives
                ' the same cell values, unlike Excel, which can return other forms such as XML for
                ' it.
                Return Read(Function(objCell) objCell.Value)
            End Get
            Set(ByVal value As Object)
                If value Is Nothing OrElse TypeOf value Is String Then
                    Write(CStr(value))
                Else
                    ' An array is not spread over the block: every cell gets the whole array as
                    ' its value and the array's ToString text as its formula, unlike Excel, which
                    ' puts each element in its own cell.
                    For Each objCell As Cell In Cells(True)
                        objCell.Formula = Convert.ToString(value, CultureInfo.InvariantCulture)
                        objCell.Value = value
                    Next
                End If
            End Set
        End Property

        Public Sub Calculate()
            For Each objCell As Cell In Cells(False)
                ' Only a literal or a reference is worked out here; any formula with a function or
                ' an operator gets an ErrorWrapper for #NAME?, where Excel calculates it.
                If objCell.Formula.StartsWith("=") Then objCell.Value = Application.EvaluateOn(m_objWorksheet, objCell.Formula)
            Next
        End Sub

        Private Sub Write(ByVal strFormula As String)
            Dim dblValue As Double
            If strFormula Is Nothing Then strFormula = ""
            For Each objCell As Cell In Cells(True)
                objCell.Formula = strFormula
                If strFormula.StartsWith("=") Then
                    If Application.Calculation <> XlCalculation.xlCalculationManual Then objCell.Value = Application.EvaluateOn(m_objWorksheet, strFormula)
                ElseIf strFormula.Length = 0 Then
                    objCell.Value = Nothing
                ElseIf Double.TryParse(strFormula, NumberStyles.Float, CultureInfo.InvariantCulture, dblValue) Then
                    objCell.Value = dblValue
                Else
                    objCell.Value = strFormula
                End If
            Next
        End Sub

        Private Function Read(ByVal fncRead As Func(Of Cell, Object)) As Object
            Dim objCell As Cell = Nothing
            If Count = 1 Then
                If m_objWorksheet.m_dicCells.TryGetValue(Key(m_intRow1, m_intColumn1), objCell) Then Return fncRead(objCell)
                Return fncRead(New Cell)
            End If
            Dim arrValues As Array = Array.CreateInstance(GetType(Object), {m_intRow2 - m_intRow1 + 1, m_intColumn2 - m_intColumn1 + 1}, {1, 1})
            For intRow As Integer = m_intRow1 To m_intRow2
                For intColumn As Integer = m_intColumn1 To m_intColumn2
                    If Not m_objWorksheet.m_dicCells.TryGetValue(Key(intRow, intColumn), objCell) Then objCell = New Cell
                    arrValues.SetValue(fncRead(objCell), intRow - m_intRow1 + 1, intColumn - m_intColumn1 + 1)
                Next
            Next
            Return arrValues
        End Function

        ''' <summary>
        ''' The cells of the block that exist, or all of them, created as needed, when bolCreate.
        ''' </summary>
        Private Iterator Function Cells(ByVal bolCreate As Boolean) As IEnumerable(Of Cell)
            Dim objCell As Cell = Nothing
            For intRow As Integer = m_intRow1 To m_intRow2
                For intColumn As Integer = m_intColumn1 To m_intColumn2
                    If Not m_objWorksheet.m_dicCells.TryGetValue(Key(intRow, intColumn), objCell) Then
                        If Not bolCreate Then Continue For
                        objCell = New Cell
                        m_objWorksheet.m_dicCells.Add(Key(intRow, intColumn), objCell)
                    End If
                    Yield objCell
                Next
            Next
        End Function

        Private Shared Function Key(ByVal intRow As Integer, ByVal intColumn As Integer) As Long
            Return CLng(intRow) * 100000 + intColumn
        End Function

        ''' <summary>
        ''' Each cell of the block as a one-cell Range, row by row.
        ''' </summary>
        Public Iterator Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            For intRow As Integer = m_intRow1 To m_intRow2
                For intColumn As Integer = m_intColumn1 To m_intColumn2
                    Yield New Range(m_objWorksheet, intRow, intColumn, intRow, intColumn)
                Next
            Next
        End Function

    End Class

End Namespace
