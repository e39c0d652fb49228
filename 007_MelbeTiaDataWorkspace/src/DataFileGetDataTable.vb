''' --------------------------------------------------------------------------------
''' <summary>
''' This class holds information about when each table in a data file was last read
''' into cache for a specific file
''' </summary>
''' <remarks></remarks>
''' --------------------------------------------------------------------------------
Public Class DataFileGetDataTable
    ''' <summary>
    ''' Copy and Clone hand the same Table object to the new record instead of duplicating it.
    ''' </summary>
    Private m_objTable As Data.Configuration.Table
    ''' <summary>
    ''' DateTime.MinValue, set in the constructor, marks a table that has not been read yet.
    ''' </summary>
    Private m_dateLastGetDataDateRetrieved As Date                      ' To the nearest minute
    ''' <summary>
    ''' Zero here or in the month field means unknown, and CalculateCurrentFinancialYearStartDate
    ''' then returns no date.
    ''' </summary>
    Private m_intLastGetDataCurrentFinancialYear As Short
    Private m_intLastGetDataLastMonthInFinancialYear As Byte

    Public Sub New(ByVal objTable As Data.Configuration.Table)
        m_objTable = objTable
        m_dateLastGetDataDateRetrieved = DateTime.MinValue
        m_intLastGetDataCurrentFinancialYear = 0
        m_intLastGetDataLastMonthInFinancialYear = 0
    End Sub

    Public ReadOnly Property Table() As Data.Configuration.Table
        Get
            Return m_objTable
        End Get
    End Property

    Public Property LastGetDataDateRetrieved() As Date
        Get
            Return m_dateLastGetDataDateRetrieved
        End Get
        Set(ByVal value As Date)
            m_dateLastGetDataDateRetrieved = value
        End Set
    End Property

    Public Property LastGetDataCurrentFinancialYear() As Short
        Get
            Return m_intLastGetDataCurrentFinancialYear
        End Get
        Set(ByVal value As Short)
            m_intLastGetDataCurrentFinancialYear = value
        End Set
    End Property

    Public Property LastGetDataLastMonthInFinancialYear() As Byte
        Get
            Return m_intLastGetDataLastMonthInFinancialYear
        End Get
        Set(ByVal value As Byte)
            m_intLastGetDataLastMonthInFinancialYear = value
        End Set
    End Property

    Public Function LastGetDataCurrentFinancialYearStartDate() As Date
        Return CalculateCurrentFinancialYearStartDate(m_intLastGetDataCurrentFinancialYear, m_intLastGetDataLastMonthInFinancialYear)
    End Function

    Private Function CalculateCurrentFinancialYearStartDate(ByVal intYear As Short, ByVal intMonth As Byte) As Date
        ' intMonth is the final month of the financial year, so the year starts on the first of
        ' the next month in the previous calendar year. For example, month 6 with year Y gives 1
        ' July of Y-1, while month 12 gives 1 January of Y itself.
        If (intYear <> 0 And intMonth <> 0) Then
            If intMonth = 12 Then
                Return New Date(intYear, 1, 1)
            Else
                Return New Date(intYear - 1, intMonth + 1, 1)
            End If
        Else
            ' Nothing for a Date is Date.MinValue, the same value that marks an unread
            ' LastGetDataDateRetrieved.
            Return Nothing
        End If
    End Function

    Public Sub Copy(ByVal objSource As DataFileGetDataTable)
        m_objTable = objSource.m_objTable
        m_dateLastGetDataDateRetrieved = objSource.m_dateLastGetDataDateRetrieved
        m_intLastGetDataCurrentFinancialYear = objSource.m_intLastGetDataCurrentFinancialYear
        m_intLastGetDataLastMonthInFinancialYear = objSource.m_intLastGetDataLastMonthInFinancialYear
    End Sub

    Public Function Clone() As DataFileGetDataTable
        ' The constructor needs a Table, so the current one is passed, and Copy then overwrites
        ' every field from this record.
        Dim objCopy As New DataFileGetDataTable(Table)
        objCopy.Copy(Me)
        Return objCopy
    End Function

End Class
