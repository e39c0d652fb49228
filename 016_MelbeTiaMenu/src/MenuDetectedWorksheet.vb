''' <summary>
''' Describes one worksheet found in a file: its name, its position in the workbook and whether it
''' is visible. SortedName combines position and name into a key that orders worksheets by position
''' when used as a string sort key.
''' </summary>
Public Class MenuDetectedWorksheet

    Private m_strWorksheetName As String = ""
    Private m_intWorksheetIndex As Short = 0
    Private m_bolVisible As Boolean = True


    Public ReadOnly Property SortedName() As String
        Get
            ' Zero-padding to four digits makes string order match numeric order from 0 to 9999;
            ' for example, index 3 with name "Data" gives "0003 Data", which sorts before "0012
            ' Summary".
            Return m_intWorksheetIndex.ToString("0000") & " " & m_strWorksheetName
        End Get
    End Property

    Public Property WorksheetName() As String
        Get
            Return m_strWorksheetName
        End Get
        Set(ByVal value As String)
            m_strWorksheetName = value
        End Set
    End Property


    Public Property WorksheetIndex() As Short
        Get
            Return m_intWorksheetIndex
        End Get
        Set(ByVal value As Short)
            m_intWorksheetIndex = value
        End Set
    End Property


    Public Property Visible() As Boolean
        Get
            Return m_bolVisible
        End Get
        Set(ByVal value As Boolean)
            m_bolVisible = value
        End Set
    End Property

End Class
