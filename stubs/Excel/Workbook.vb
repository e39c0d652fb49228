' Stand-in for Excel's Workbooks, Workbook, Windows and document properties
' (Microsoft.Office.Interop.Excel). Open takes the named file as an empty in-memory workbook: its
' sheets named as in the file where it is an Office Open XML workbook, else one sheet; nothing else
' is read from the file and nothing is written to it.

Imports System.Runtime.InteropServices

Namespace Global.Microsoft.Office.Interop.Excel

    Public Class Workbooks
        Implements IEnumerable

        Private m_objApplication As Application
        Private m_intAdded As Integer
        Friend m_lstWorkbooks As New List(Of Workbook)

        Friend Sub New(ByVal objApplication As Application)
            m_objApplication = objApplication
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_lstWorkbooks.Count
            End Get
        End Property

        ''' <summary>
        ''' By 1-based position or by name (case-insensitive); throws when there is none.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Workbook
            Get
                Dim objWorkbook As Workbook = Nothing
                If TypeOf Index Is String Then
                    objWorkbook = m_lstWorkbooks.Find(Function(x) String.Compare(x.Name, CStr(Index), True) = 0)
                ElseIf CInt(Index) >= 1 AndAlso CInt(Index) <= m_lstWorkbooks.Count Then
                    objWorkbook = m_lstWorkbooks(CInt(Index) - 1)
                End If
                If objWorkbook Is Nothing Then Throw New COMException("Subscript out of range.", &H8002000B)
                Return objWorkbook
            End Get
        End Property

        Public Function Add(Optional ByVal Template As Object = Nothing) As Workbook
            ' Template is ignored here, so the new workbook starts empty, where Excel would base
            ' it on the template given.
            m_intAdded += 1
            Return AddWorkbook("Book" & m_intAdded)
        End Function

        ''' <summary>
        ''' A workbook already open under the file's name is returned as it is.
        ''' </summary>
        Public Function Open(ByVal Filename As String, Optional ByVal UpdateLinks As Object = Nothing, Optional ByVal [ReadOnly] As Object = Nothing,
                             Optional ByVal Format As Object = Nothing, Optional ByVal Password As Object = Nothing, Optional ByVal WriteResPassword As Object = Nothing,
                             Optional ByVal IgnoreReadOnlyRecommended As Object = Nothing, Optional ByVal Origin As Object = Nothing, Optional ByVal Delimiter As Object = Nothing,
                             Optional ByVal Editable As Object = Nothing, Optional ByVal Notify As Object = Nothing, Optional ByVal Converter As Object = Nothing,
                             Optional ByVal AddToMru As Object = Nothing, Optional ByVal Local As Object = Nothing, Optional ByVal CorruptLoad As Object = Nothing) As Workbook
            Dim strName As String = Filename.Substring(Filename.LastIndexOfAny("\/".ToCharArray) + 1)
            Dim objWorkbook As Workbook = m_lstWorkbooks.Find(Function(x) String.Compare(x.Name, strName, True) = 0)
            ' The match is by file name alone: a different file with the same name gets the open
            ' workbook back, and that workbook is not activated, whereas Excel never has two
            ' workbooks of one name open.
            If objWorkbook IsNot Nothing Then Return objWorkbook
            If Not System.IO.File.Exists(Filename) Then Throw New COMException("'" & Filename & "' could not be found.", Application.XL_E_FAIL)
            Return AddWorkbook(Filename)
        End Function

        Private Function AddWorkbook(ByVal strFullName As String) As Workbook
            Dim objWorkbook As New Workbook(m_objApplication, strFullName)
            m_lstWorkbooks.Add(objWorkbook)
            objWorkbook.Activate()
            Return objWorkbook
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New List(Of Workbook)(m_lstWorkbooks).GetEnumerator
        End Function

    End Class

    Public Class Workbook

        Private m_objApplication As Application
        Private m_strFullName As String
        Private m_objSheets As Sheets
        Private m_objNames As Names
        Private m_objWindows As New Windows
        Private m_objBuiltinDocumentProperties As New DocumentProperties
        Friend m_objActiveSheet As Worksheet

        Public Property Saved As Boolean = True
        Public Property EnableAutoRecover As Boolean = True

        Friend Sub New(ByVal objApplication As Application, ByVal strFullName As String)
            m_objApplication = objApplication
            m_strFullName = strFullName
            m_objNames = New Names
            m_objSheets = New Sheets(Me)
            m_objWindows.m_lstWindows.Add(New Window)
            For Each strSheet As String In SheetNames(strFullName)
                m_objSheets.AddSheet(strSheet)
            Next
            ' The first sheet is always the active one, whichever sheet was active when the file
            ' was saved.
            m_objActiveSheet = m_objSheets.m_lstSheets(0)
        End Sub

        ''' <summary>
        ''' The sheets an Office Open XML workbook names in xl/workbook.xml; any other file (an empty
        ''' placeholder) or a new workbook has one, Sheet1.
        ''' </summary>
        Private Shared Function SheetNames(ByVal strFile As String) As String()
            Try
                Using objPackage As System.IO.Compression.ZipArchive = System.IO.Compression.ZipFile.OpenRead(strFile)
                    Using objStream As System.IO.Stream = objPackage.GetEntry("xl/workbook.xml").Open
                        Return XDocument.Load(objStream).Descendants.Where(Function(x) x.Name.LocalName = "sheet").Select(Function(x) x.@name).ToArray
                    End Using
                End Using
            Catch ex As Exception
                Return {"Sheet1"}
            End Try
        End Function

        Public ReadOnly Property Application As Application
            Get
                Return m_objApplication
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return m_strFullName.Substring(m_strFullName.LastIndexOfAny("\/".ToCharArray) + 1)
            End Get
        End Property

        Public ReadOnly Property FullName As String
            Get
                Return m_strFullName
            End Get
        End Property

        Public ReadOnly Property Sheets As Sheets
            Get
                Return m_objSheets
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return m_objSheets
            End Get
        End Property

        Public ReadOnly Property Names As Names
            Get
                Return m_objNames
            End Get
        End Property

        Public ReadOnly Property Windows As Windows
            Get
                Return m_objWindows
            End Get
        End Property

        Public ReadOnly Property BuiltinDocumentProperties As Object
            Get
                Return m_objBuiltinDocumentProperties
            End Get
        End Property

        Public Sub Activate()
            m_objApplication.m_objActiveWorkbook = Me
        End Sub

        Public Sub Save()
            Saved = True
        End Sub

        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing, Optional ByVal Filename As Object = Nothing, Optional ByVal RouteWorkbook As Object = Nothing)
            Dim lstWorkbooks As List(Of Workbook) = m_objApplication.Workbooks.m_lstWorkbooks
            ' SaveChanges, Filename and RouteWorkbook are ignored and nothing is saved, whereas
            ' Excel saves when SaveChanges is True.
            lstWorkbooks.Remove(Me)
            If m_objApplication.m_objActiveWorkbook Is Me Then
                m_objApplication.m_objActiveWorkbook = If(lstWorkbooks.Count > 0, lstWorkbooks(lstWorkbooks.Count - 1), Nothing)
            End If
        End Sub

    End Class

    Public Class Windows
        Implements IEnumerable

        Friend m_lstWindows As New List(Of Window)

        Public ReadOnly Property Count As Integer
            Get
                Return m_lstWindows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Window
            Get
                ' Only a 1-based number works here: a window caption, which Excel also accepts,
                ' fails in CInt, and a number out of range throws ArgumentOutOfRangeException
                ' rather than a COMException.
                Return m_lstWindows(CInt(Index) - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_lstWindows.GetEnumerator
        End Function

    End Class

    Public Class Window
        Public Property Visible As Boolean = True
        Public Property WindowState As XlWindowState = XlWindowState.xlNormal
    End Class

    ''' <summary>
    ''' Built-in document properties by name; a property never set has no value.
    ''' </summary>
    Public Class DocumentProperties

        Private m_dicProperties As New Dictionary(Of String, DocumentProperty)(StringComparer.OrdinalIgnoreCase)

        Default Public ReadOnly Property Item(ByVal Index As Object) As DocumentProperty
            Get
                ' Any name is accepted, and its property is made on first use with Value Nothing,
                ' whereas Excel raises an error for a name that is not a built-in property.
                If Not m_dicProperties.ContainsKey(CStr(Index)) Then m_dicProperties.Add(CStr(Index), New DocumentProperty With {.Name = CStr(Index)})
                Return m_dicProperties(CStr(Index))
            End Get
        End Property

    End Class

    Public Class DocumentProperty
        Public Property Name As String
        Public Property Value As Object
    End Class

End Namespace
