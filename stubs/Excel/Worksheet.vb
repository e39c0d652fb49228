' Stand-in for Excel's Sheets, Worksheet, Names and Hyperlinks (Microsoft.Office.Interop.Excel):
' sheets hold their cells, defined names and protection in memory.

Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Namespace Global.Microsoft.Office.Interop.Excel

    Public Class Sheets
        Implements IEnumerable

        Private m_objWorkbook As Workbook
        Friend m_lstSheets As New List(Of Worksheet)

        Friend Sub New(ByVal objWorkbook As Workbook)
            m_objWorkbook = objWorkbook
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_lstSheets.Count
            End Get
        End Property

        ''' <summary>
        ''' By 1-based position or by name (case-insensitive); throws when there is none.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Object
            Get
                Dim objWorksheet As Worksheet = Nothing
                If TypeOf Index Is String Then
                    objWorksheet = Find(CStr(Index))
                ElseIf CInt(Index) >= 1 AndAlso CInt(Index) <= m_lstSheets.Count Then
                    objWorksheet = m_lstSheets(CInt(Index) - 1)
                End If
                If objWorksheet Is Nothing Then Throw New COMException("Subscript out of range.", &H8002000B)
                Return objWorksheet
            End Get
        End Property

        Friend Function Find(ByVal strName As String) As Worksheet
            Return m_lstSheets.Find(Function(x) String.Compare(x.Name, strName, True) = 0)
        End Function

        Friend Function AddSheet(ByVal strName As String) As Worksheet
            Dim objWorksheet As New Worksheet(m_objWorkbook, strName)
            m_lstSheets.Add(objWorksheet)
            Return objWorksheet
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New List(Of Worksheet)(m_lstSheets).GetEnumerator
        End Function

    End Class

    Public Class Worksheet

        Private Shared ReadOnly s_objA1 As New Regex("^\$?([A-Za-z]{1,3})\$?(\d+)(?::\$?([A-Za-z]{1,3})\$?(\d+))?$")

        Private m_objWorkbook As Workbook
        Private m_strName As String
        Private m_objNames As Names
        Private m_objHyperlinks As New Hyperlinks
        Private m_strPassword As String = ""
        Private m_bolProtectContents As Boolean
        Friend m_dicCells As New Dictionary(Of Long, Cell)

        Public Property Visible As XlSheetVisibility = XlSheetVisibility.xlSheetVisible
        Public Property EnableOutlining As Boolean

        Friend Sub New(ByVal objWorkbook As Workbook, ByVal strName As String)
            m_objWorkbook = objWorkbook
            m_strName = strName
            m_objNames = New Names
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return m_objWorkbook.Application
            End Get
        End Property

        Public ReadOnly Property Parent As Object
            Get
                Return m_objWorkbook
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return m_strName
            End Get
        End Property

        Public ReadOnly Property Index As Integer
            Get
                Return m_objWorkbook.Sheets.m_lstSheets.IndexOf(Me) + 1
            End Get
        End Property

        ''' <summary>
        ''' Names defined at sheet level.
        ''' </summary>
        Public ReadOnly Property Names As Names
            Get
                Return m_objNames
            End Get
        End Property

        Public ReadOnly Property Hyperlinks As Hyperlinks
            Get
                Return m_objHyperlinks
            End Get
        End Property

        Public ReadOnly Property ProtectContents As Boolean
            Get
                Return m_bolProtectContents
            End Get
        End Property

        ''' <summary>
        ''' An A1 reference ("B2", "$A$1:$C$5"), "Sheet!Ref", "Book!Name", or a defined name: sheet
        ''' names first, then workbook names. Throws when nothing matches.
        ''' </summary>
        Public ReadOnly Property Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
            Get
                ' Cell2 is ignored, so Range("A1", "C5") gives only A1, unlike Excel, which
                ' returns the block spanning both cells.
                If TypeOf Cell1 Is Range Then Return DirectCast(Cell1, Range)
                Return Resolve(CStr(Cell1))
            End Get
        End Property

        Private Function Resolve(ByVal strReference As String) As Range
            Dim objMatch As Match
            Dim objName As Name
            Dim intBang As Integer
            Dim strQualifier As String
            Dim objWorksheet As Worksheet
            Dim objWorkbook As Workbook

            strReference = strReference.Trim
            If strReference.StartsWith("=") Then strReference = strReference.Substring(1).Trim

            intBang = strReference.LastIndexOf("!")
            If intBang > 0 Then
                strQualifier = strReference.Substring(0, intBang).Trim("'"c)
                objWorksheet = m_objWorkbook.Sheets.Find(strQualifier)
                If objWorksheet IsNot Nothing Then Return objWorksheet.Resolve(strReference.Substring(intBang + 1))
                objWorkbook = Application.Workbooks.m_lstWorkbooks.Find(Function(x) String.Compare(x.Name, strQualifier, True) = 0)
                If objWorkbook IsNot Nothing Then
                    objName = objWorkbook.Names.Find(strReference.Substring(intBang + 1))
                    If objName IsNot Nothing Then Return objWorkbook.m_objActiveSheet.Resolve(objName.RefersTo)
                End If
            Else
                ' Any one to three letters and any row number are accepted here, even columns past
                ' XFD or rows past 1048576, which Excel rejects as references.
                objMatch = s_objA1.Match(strReference)
                If objMatch.Success Then
                    If objMatch.Groups(3).Success Then
                        Return New Range(Me, CInt(objMatch.Groups(2).Value), ColumnNumber(objMatch.Groups(1).Value), CInt(objMatch.Groups(4).Value), ColumnNumber(objMatch.Groups(3).Value))
                    End If
                    Return New Range(Me, CInt(objMatch.Groups(2).Value), ColumnNumber(objMatch.Groups(1).Value), CInt(objMatch.Groups(2).Value), ColumnNumber(objMatch.Groups(1).Value))
                End If
                objName = m_objNames.Find(strReference)
                If objName Is Nothing Then objName = m_objWorkbook.Names.Find(strReference)
                If objName IsNot Nothing Then Return Resolve(objName.RefersTo)
            End If
            Throw New COMException("Method 'Range' failed.", Application.XL_E_FAIL)
        End Function

        Private Shared Function ColumnNumber(ByVal strColumn As String) As Integer
            Dim intColumn As Integer
            For Each chrLetter As Char In strColumn.ToUpperInvariant
                intColumn = intColumn * 26 + (AscW(chrLetter) - AscW("A"c) + 1)
            Next
            Return intColumn
        End Function

        Public Sub Protect(Optional ByVal Password As Object = Nothing, Optional ByVal DrawingObjects As Object = Nothing, Optional ByVal Contents As Object = Nothing,
                           Optional ByVal Scenarios As Object = Nothing, Optional ByVal UserInterfaceOnly As Object = Nothing, Optional ByVal AllowFormattingCells As Object = Nothing,
                           Optional ByVal AllowFormattingColumns As Object = Nothing, Optional ByVal AllowFormattingRows As Object = Nothing, Optional ByVal AllowInsertingColumns As Object = Nothing,
                           Optional ByVal AllowInsertingRows As Object = Nothing, Optional ByVal AllowInsertingHyperlinks As Object = Nothing, Optional ByVal AllowDeletingColumns As Object = Nothing,
                           Optional ByVal AllowDeletingRows As Object = Nothing, Optional ByVal AllowSorting As Object = Nothing, Optional ByVal AllowFiltering As Object = Nothing,
                           Optional ByVal AllowUsingPivotTables As Object = Nothing)
            If m_bolProtectContents Then Exit Sub
            ' Only Password and Contents are used. DrawingObjects, Scenarios, UserInterfaceOnly
            ' and every Allow flag are ignored, while Excel applies each of them to the sheet's
            ' protection.
            m_strPassword = PasswordText(Password)
            m_bolProtectContents = (Contents Is Nothing OrElse TypeOf Contents Is System.Reflection.Missing OrElse CBool(Contents))
        End Sub

        ''' <summary>
        ''' Throws when the password does not match the one the sheet was protected with.
        ''' </summary>
        Public Sub Unprotect(Optional ByVal Password As Object = Nothing)
            If Not m_bolProtectContents Then Exit Sub
            ' Excel prompts the user for the password when none is passed to a sheet protected
            ' with one. Here an omitted password is compared like any other and throws.
            If PasswordText(Password) <> m_strPassword Then Throw New COMException("The password you supplied is not correct.", Application.XL_E_FAIL)
            m_bolProtectContents = False
            m_strPassword = ""
        End Sub

        Private Shared Function PasswordText(ByVal objPassword As Object) As String
            If objPassword Is Nothing OrElse TypeOf objPassword Is System.Reflection.Missing Then Return ""
            Return CStr(objPassword)
        End Function

        Public Sub Activate()
            m_objWorkbook.Activate()
            m_objWorkbook.m_objActiveSheet = Me
        End Sub

        Public Sub Delete()
            Dim lstSheets As List(Of Worksheet) = m_objWorkbook.Sheets.m_lstSheets
            ' This check counts every sheet, hidden or not, whereas Excel refuses to delete the
            ' last visible sheet even when hidden ones remain. Excel's confirmation prompt is not
            ' shown either.
            If lstSheets.Count = 1 Then Throw New COMException("A workbook must contain at least one visible worksheet.", Application.XL_E_FAIL)
            lstSheets.Remove(Me)
            If m_objWorkbook.m_objActiveSheet Is Me Then m_objWorkbook.m_objActiveSheet = lstSheets(0)
        End Sub

    End Class

    ''' <summary>
    ''' Defined names of a workbook or of one sheet.
    ''' </summary>
    Public Class Names
        Implements IEnumerable

        Friend m_lstNames As New List(Of Name)

        Public ReadOnly Property Count As Integer
            Get
                Return m_lstNames.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object, Optional ByVal IndexLocal As Object = Nothing, Optional ByVal RefersTo As Object = Nothing) As Name
            Get
                Dim objName As Name = Nothing
                ' IndexLocal and RefersTo are ignored, unlike Excel, which can look a name up by
                ' either.
                If TypeOf Index Is String Then
                    objName = Find(CStr(Index))
                ElseIf CInt(Index) >= 1 AndAlso CInt(Index) <= m_lstNames.Count Then
                    objName = m_lstNames(CInt(Index) - 1)
                End If
                If objName Is Nothing Then Throw New COMException("Subscript out of range.", &H8002000B)
                Return objName
            End Get
        End Property

        ''' <summary>
        ''' Adds or redefines a name; RefersTo is a formula such as "=Sheet1!$A$1:$C$5" or "=""text""".
        ''' </summary>
        Public Function Add(ByVal Name As String, ByVal RefersTo As Object) As Name
            Dim objName As Name = Find(Name)
            If objName Is Nothing Then
                objName = New Name(Me, Name)
                m_lstNames.Add(objName)
            End If
            objName.RefersTo = CStr(RefersTo)
            Return objName
        End Function

        Friend Function Find(ByVal strName As String) As Name
            Return m_lstNames.Find(Function(x) String.Compare(x.Name, strName, True) = 0)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New List(Of Name)(m_lstNames).GetEnumerator
        End Function

    End Class

    Public Class Name

        Private m_objNames As Names
        Private m_strName As String

        Public Property RefersTo As String = ""

        Friend Sub New(ByVal objNames As Names, ByVal strName As String)
            m_objNames = objNames
            m_strName = strName
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return m_strName
            End Get
        End Property

        Public ReadOnly Property RefersToLocal As String
            Get
                Return RefersTo
            End Get
        End Property

        Public ReadOnly Property Value As String
            Get
                Return RefersTo
            End Get
        End Property

        Public Sub Delete()
            m_objNames.m_lstNames.Remove(Me)
        End Sub

    End Class

    Public Class Hyperlinks
        Implements IEnumerable

        ''' <summary>
        ''' There is no Add here, so the collection stays empty unless m_lstHyperlinks is filled
        ''' directly, whereas Excel's Hyperlinks.Add creates links on cells.
        ''' </summary>
        Friend m_lstHyperlinks As New List(Of Hyperlink)

        Public ReadOnly Property Count As Integer
            Get
                Return m_lstHyperlinks.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New List(Of Hyperlink)(m_lstHyperlinks).GetEnumerator
        End Function

    End Class

    Public Class Hyperlink
        Public Property Address As String
        Public Property SubAddress As String
        Public Property Range As Range
    End Class

End Namespace
