' Defines a field record that holds an index, a name, a type and markup text, and a collection
' that keys those records by Index in a SafeSortedList. Add files each field under the Index it
' has at that moment. The default property reads an item through SafeItemByIndex, and enumeration
' walks the list's values. Copy on the collection replaces its list and adds the result of each
' source field's Clone.
Imports MelbeTia.Core

Partial Public Class TableWriteGALTAREXField
    Implements ICloneable

#Region "Constructors / destructors"
    Public Sub New()
    End Sub
#End Region

#Region "Class inlines"

    ''' <summary>
    ''' TableWriteGALTAREXFields keys on Index, so set a distinct Index before adding.
    ''' </summary>
    Private m_intIndex As Integer
    ''' <summary>
    ''' Strings start as empty text, so reading a field that was never set returns "" rather than
    ''' Nothing.
    ''' </summary>
    Private m_strFieldName As String = ""
    Private m_strFieldType As String = ""
    Private m_strMarkup As String = ""

#End Region

#Region "Properties"

    ''' <summary>
    ''' Setting Index after the field is added leaves it under its old key in
    ''' TableWriteGALTAREXFields.
    ''' </summary>
    Public Property Index() As Integer
        Get
            Return m_intIndex
        End Get
        Set(ByVal value As Integer)
            m_intIndex = value
        End Set
    End Property

    Public Property FieldName() As String
        Get
            Return m_strFieldName
        End Get
        Set(ByVal value As String)
            m_strFieldName = value
        End Set
    End Property

    Public Property FieldType() As String
        Get
            Return m_strFieldType
        End Get
        Set(ByVal value As String)
            m_strFieldType = value
        End Set
    End Property

    Public Property Markup() As String
        Get
            Return m_strMarkup
        End Get
        Set(ByVal value As String)
            m_strMarkup = value
        End Set
    End Property

#End Region

#Region "ICloneable"

    Public Shadows Function Clone() As TableWriteGALTAREXField
        Return CType(InternalClone(), TableWriteGALTAREXField)
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        On Error Resume Next

        ' Create clone object
        Dim objClone As New TableWriteGALTAREXField
        objClone.Copy(Me)

        ' Return clone object
        Return objClone
    End Function

    Public Sub Copy(ByVal o As TableWriteGALTAREXField)
        ' The first read of o fails on a Nothing argument and so does each later one, so each
        ' error is resumed and the call returns with no field changed.
        On Error Resume Next

        ' Copy values from original object
        Index = o.Index
        FieldName = o.FieldName
        FieldType = o.FieldType
        Markup = o.Markup

    End Sub

#End Region

End Class

''' <summary>
''' m_objFields is Nothing until Clear runs, which is why the constructor calls Clear before Add can
''' be used.
''' </summary>
Public Class TableWriteGALTAREXFields
    Implements ICloneable
    Implements IEnumerable

#Region "Constructors / destructors"
    Public Sub New()
        Clear()
    End Sub
    ''' <summary>
    ''' The key is read from Index only at this call; a Nothing objField fails here before anything
    ''' is added.
    ''' </summary>
    Public Sub Add(ByVal objField As TableWriteGALTAREXField)
        m_objFields.SafeAdd(objField.Index, objField)
    End Sub
    ''' <summary>
    ''' Replaces the list with a new one rather than emptying it, so an enumerator obtained earlier
    ''' keeps walking the old list.
    ''' </summary>
    Public Sub Clear()
        m_objFields = New SafeSortedList(Of Integer, TableWriteGALTAREXField)
    End Sub
#End Region

#Region "Class Inlines"

    Private m_objFields As SafeSortedList(Of Integer, TableWriteGALTAREXField)

#End Region

#Region "Class functions"
    ''' <summary>
    ''' Default property, so fields(i) calls it; i goes to SafeItemByIndex rather than to a keyed
    ''' lookup such as SafeItem.
    ''' </summary>
    Default Public ReadOnly Property ItemByIndex(ByVal i As Integer) As TableWriteGALTAREXField
        Get
            Return m_objFields.SafeItemByIndex(i)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return m_objFields.Count
        End Get
    End Property

#End Region

#Region "ICloneable"

    Public Shadows Function Clone() As TableWriteGALTAREXFields
        ' Errors raised while copying are resumed here, so the returned clone may hold fewer
        ' fields than the source.
        On Error Resume Next
        Dim objClone As New TableWriteGALTAREXFields
        objClone.Copy(Me)
        Return objClone
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

    Public Sub Copy(ByVal o As TableWriteGALTAREXFields)
        ' Clears first, so copying into a collection replaces its fields; copying a collection
        ' into itself enumerates the new empty list and leaves it empty.
        Clear()
        Dim objField As TableWriteGALTAREXField
        For Each objField In o
            Add(objField.Clone)
        Next
    End Sub

#End Region

#Region "IEnumerable"

    ''' <summary>
    ''' Enumerates the stored field objects themselves, so changes made through the loop variable
    ''' affect the collection's fields.
    ''' </summary>
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return m_objFields.Values.GetEnumerator
    End Function

#End Region

End Class
