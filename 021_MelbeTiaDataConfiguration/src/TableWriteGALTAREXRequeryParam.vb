Imports MelbeTia.Core

Partial Public Class TableWriteGALTAREXRequeryParam
    Implements ICloneable

#Region "Class inlines"

    ''' <summary>
    ''' TableWriteGALTAREXRequeryParams keys on Index, so each parameter needs a distinct Index
    ''' before it is added.
    ''' </summary>
    Private m_intIndex As Integer
    Private m_strFieldName As String = ""
    Private m_strFieldType As String = ""
    ''' <summary>
    ''' Formula starts as an empty string, like the other text fields here.
    ''' </summary>
    Private m_strFormula As String = ""

#End Region

#Region "Constructors / destructors"
    ''' <summary>
    ''' Initalizes a new instance of the TableWriteGALTAREXRequeryParam class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Changing Index after the parameter is added does not move its key in
    ''' TableWriteGALTAREXRequeryParams.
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

    Public Property Formula() As String
        Get
            Return m_strFormula
        End Get
        Set(ByVal value As String)
            m_strFormula = value
        End Set
    End Property

#End Region

#Region "ICloneable"
    ''' <summary>
    ''' Create a duplicate.
    ''' </summary>
    ''' <returns>A copy of this object.</returns>
    ''' <remarks></remarks>
    Public Shadows Function Clone() As TableWriteGALTAREXRequeryParam
        Return CType(InternalClone(), TableWriteGALTAREXRequeryParam)
    End Function

    ''' <summary>
    ''' Builds a new parameter and fills it through Copy, so every property set in Copy carries
    ''' over.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        On Error Resume Next

        ' Create clone object
        Dim objClone As New TableWriteGALTAREXRequeryParam
        objClone.Copy(Me)

        ' Return clone object
        Return objClone
    End Function

    ''' <summary>
    ''' Copies the specified object into this object.
    ''' </summary>
    ''' <param name="o">The object to copy from.</param>
    ''' <remarks></remarks>
    Public Sub Copy(ByVal o As TableWriteGALTAREXRequeryParam)
        ' Copies all four values, including Index, so a clone keeps the same key when added to
        ' a collection.
        On Error Resume Next

        ' Copy values from original object
        Index = o.Index
        FieldName = o.FieldName
        FieldType = o.FieldType
        Formula = o.Formula

    End Sub
#End Region

End Class

''' <summary>
''' Collection of requery parameters keyed by each parameter's Index.
''' </summary>
Public Class TableWriteGALTAREXRequeryParams
    Implements ICloneable
    Implements IEnumerable

#Region "Class Inlines"

    Private m_objParams As SafeSortedList(Of Integer, TableWriteGALTAREXRequeryParam)

#End Region

#Region "Constructors / destructors"
    ''' <summary>
    ''' Initalizes a new instance of the TableWriteGALTAREXRequeryParams class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Calling Clear here means m_objParams is never Nothing after construction.
        Clear()
    End Sub

    ''' <summary>
    ''' Clears the existing object.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear()
        ' Replaces the list with a new empty one rather than removing entries.
        m_objParams = New SafeSortedList(Of Integer, TableWriteGALTAREXRequeryParam)
    End Sub
#End Region

#Region "Class functions"
    ''' <summary>
    ''' Adds a TableWriteGALTAREXRequeryParam object to the collection.
    ''' </summary>
    ''' <param name="objField">The TableWriteGALTAREXRequeryParam object to add.</param>
    ''' <remarks></remarks>
    Public Sub Add(ByVal objField As TableWriteGALTAREXRequeryParam)
        ' The key is objField.Index at the time of the call.
        m_objParams.SafeAdd(objField.Index, objField)
    End Sub

    ''' <summary>
    ''' Passes i to SafeItemByIndex as a position. It is not matched against each parameter's
    ''' Index.
    ''' </summary>
    Default Public ReadOnly Property ItemByIndex(ByVal i As Integer) As TableWriteGALTAREXRequeryParam
        Get
            Return m_objParams.SafeItemByIndex(i)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return m_objParams.Count
        End Get
    End Property

#End Region

#Region "ICloneable"

    Public Shadows Function Clone() As TableWriteGALTAREXRequeryParams
        On Error Resume Next
        Dim objClone As New TableWriteGALTAREXRequeryParams
        objClone.Copy(Me)
        Return objClone
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

    ''' <summary>
    ''' Clearing first makes Copy replace the contents rather than merge into them.
    ''' </summary>
    Public Sub Copy(ByVal o As TableWriteGALTAREXRequeryParams)
        On Error Resume Next
        Clear()
        Dim objFIlter As TableWriteGALTAREXRequeryParam
        For Each objFIlter In o
            ' Each entry is added as a clone and keyed by that clone's Index.
            Add(objFIlter.Clone)
        Next
    End Sub

#End Region

#Region "IEnumerable"

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        ' Enumerates the stored parameter objects, not their Index keys.
        Return m_objParams.Values.GetEnumerator
    End Function

#End Region

End Class
