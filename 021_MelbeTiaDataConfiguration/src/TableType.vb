' Wraps a TableTypeEnum value in a cloneable object and maps it to and from fixed display texts.
' ToString and FromString are inverses for the nine named kinds. Both fall back to NativeMetaTable
' for values or text they do not recognise, and NativeMetaTable is also the value of a new
' instance. Option Compare Text makes string matching in FromString ignore case. NewTableTypes
' builds one instance per kind, and Equals compares instances by Value.
Option Compare Text

Public Enum TableTypeEnum As Integer
    NativeStaticTable
    NativeMetaTable
    NativeTransactionsTable
    NativeSummarisedTable
    ''' <summary>
    ''' The explicit 11 restarts the numbering, so StandardTransactionsData is 12,
    ''' StandardJournalsData is 13 and StandardTotalsData is 14.
    ''' </summary>
    StandardMetaData = 11
    StandardTransactionsData
    StandardJournalsData
    StandardTotalsData
    InternalIDTable = 99
    ''' <summary>
    ''' DataFile equals NativeTransactionsTable (2), so a TableType holding DataFile prints as
    ''' "Native Transaction Table" and is equal to one holding NativeTransactionsTable.
    ''' </summary>
    DataFile = NativeTransactionsTable
End Enum

Partial Public Class TableType
    Implements ICloneable

#Region "Constants"

    ''' <summary>
    ''' FromString matches on these texts, so changing one stops text produced by the old ToString
    ''' from parsing back to its kind.
    ''' </summary>
    Private Const TYPE_NATIVE_STATIC_TABLE As String = "Native Static Table"
    Private Const TYPE_NATIVE_META_TABLE As String = "Native Meta Table"
    Private Const TYPE_NATIVE_TRANSACTIONS_TABLE As String = "Native Transaction Table"
    Private Const TYPE_NATIVE_SUMMARISED_TABLE As String = "Native Summarised Table"
    Private Const TYPE_STANDARD_META_DATA As String = "Standard Meta Data"
    Private Const TYPE_STANDARD_TRANSACTIONS_DATA As String = "Standard Transactions Data"
    Private Const TYPE_STANDARD_JOURNALS_DATA As String = "Standard Journals Data"
    Private Const TYPE_STANDARD_TOTALS_DATA As String = "Standard Totals Data"
    Private Const TYPE_INTERNAL As String = "Internal"

#End Region

#Region "Class inlines"
    ''' <summary>
    ''' A TableType created with the parameterless constructor therefore reports NativeMetaTable
    ''' until Value is set.
    ''' </summary>
    Private m_intValue As TableTypeEnum = TableTypeEnum.NativeMetaTable
#End Region

#Region "Constructors / destructors"
    Public Sub New()
    End Sub

    Public Sub New(ByVal intValue As TableTypeEnum)
        m_intValue = intValue
    End Sub

    ''' <summary>
    ''' Returns nine fresh instances in enum order; DataFile has no entry of its own because it
    ''' shares NativeTransactionsTable's value.
    ''' </summary>
    Public Shared Function NewTableTypes() As TableType()
        Return New TableType() {New TableType(TableTypeEnum.NativeStaticTable), New TableType(TableTypeEnum.NativeMetaTable), New TableType(TableTypeEnum.NativeTransactionsTable), New TableType(TableTypeEnum.NativeSummarisedTable), New TableType(TableTypeEnum.StandardMetaData), New TableType(TableTypeEnum.StandardTransactionsData), New TableType(TableTypeEnum.StandardJournalsData), New TableType(TableTypeEnum.StandardTotalsData), New TableType(TableTypeEnum.InternalIDTable)}
    End Function

    ''' <summary>
    ''' True only for InternalIDTable (99); every other value, including numbers outside the enum,
    ''' gives False.
    ''' </summary>
    Public ReadOnly Property IsInternal As Boolean
        Get
            Select Case m_intValue
                Case TableTypeEnum.InternalIDTable
                    Return True
                Case Else
                    Return False
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The setter accepts any number cast to TableTypeEnum; values outside the named kinds print as
    ''' the meta-table text.
    ''' </summary>
    Public Property Value As TableTypeEnum
        Get
            Return m_intValue
        End Get
        Set(value As TableTypeEnum)
            m_intValue = value
        End Set
    End Property

#End Region

#Region "Class functions"
    Public Overrides Function ToString() As String
        Select Case m_intValue
            Case TableTypeEnum.NativeStaticTable
                Return TYPE_NATIVE_STATIC_TABLE
            Case TableTypeEnum.NativeMetaTable
                Return TYPE_NATIVE_META_TABLE
            Case TableTypeEnum.NativeTransactionsTable
                Return TYPE_NATIVE_TRANSACTIONS_TABLE
            Case TableTypeEnum.NativeSummarisedTable
                Return TYPE_NATIVE_SUMMARISED_TABLE
            Case TableTypeEnum.StandardMetaData
                Return TYPE_STANDARD_META_DATA
            Case TableTypeEnum.StandardTransactionsData
                Return TYPE_STANDARD_TRANSACTIONS_DATA
            Case TableTypeEnum.StandardJournalsData
                Return TYPE_STANDARD_JOURNALS_DATA
            Case TableTypeEnum.StandardTotalsData
                Return TYPE_STANDARD_TOTALS_DATA
            Case TableTypeEnum.InternalIDTable
                Return TYPE_INTERNAL
            ' A value with no case, for example CType(50, TableTypeEnum), prints as the meta-table
            ' text, so FromString on that text returns NativeMetaTable and the original number is
            ' lost.
            Case Else
                Return TYPE_NATIVE_META_TABLE
        End Select
    End Function

    ''' <summary>
    ''' Shared, and it returns the enum rather than a TableType, so wrap the result in New
    ''' TableType(...) when an object is needed; Nothing is compared as empty text and returns
    ''' NativeMetaTable.
    ''' </summary>
    Public Shared Function FromString(ByVal strText As String) As TableTypeEnum
        Select Case strText
            Case TYPE_NATIVE_STATIC_TABLE
                Return TableTypeEnum.NativeStaticTable
            Case TYPE_NATIVE_META_TABLE
                Return TableTypeEnum.NativeMetaTable
            Case TYPE_NATIVE_TRANSACTIONS_TABLE
                Return TableTypeEnum.NativeTransactionsTable
            Case TYPE_NATIVE_SUMMARISED_TABLE
                Return TableTypeEnum.NativeSummarisedTable
            Case TYPE_STANDARD_META_DATA
                Return TableTypeEnum.StandardMetaData
            Case TYPE_STANDARD_TRANSACTIONS_DATA
                Return TableTypeEnum.StandardTransactionsData
            Case TYPE_STANDARD_JOURNALS_DATA
                Return TableTypeEnum.StandardJournalsData
            Case TYPE_STANDARD_TOTALS_DATA
                Return TableTypeEnum.StandardTotalsData
            Case TYPE_INTERNAL
                Return TableTypeEnum.InternalIDTable
            Case Else
                Return TableTypeEnum.NativeMetaTable
        End Select
    End Function

#End Region

#Region "ICloneable"

    Public Function Clone() As TableType
        Return CType(InternalClone(), TableType)
    End Function

    ''' <summary>
    ''' Builds a new instance and copies Value into it; Value is an enum, so changing the copy
    ''' leaves the source unchanged.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Dim objClone As New TableType
        objClone.Copy(Me)
        Return objClone
    End Function

    ''' <summary>
    ''' Value is the only state copied; there is no error handler here, so a Nothing argument throws
    ''' NullReferenceException.
    ''' </summary>
    Public Sub Copy(ByVal o As TableType)
        Value = o.Value
    End Sub

#End Region

#Region "IComparable"

    ''' <summary>
    ''' Two TableTypes are equal when their Values match, so DataFile and NativeTransactionsTable
    ''' compare equal; any object that is not a TableType, including a bare TableTypeEnum, is
    ''' unequal.
    ''' </summary>
    Public Overrides Function Equals(ByVal o As Object) As Boolean

        On Error Resume Next

        If o Is Nothing Then
            Equals = False
        ElseIf TypeOf o Is TableType Then
            If o Is Me Then
                Equals = True
            ElseIf Value = CType(o, TableType).Value Then
                Equals = True
            Else
                Equals = False
            End If
        Else
            Equals = False
        End If

    End Function

#End Region

End Class
