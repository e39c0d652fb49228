' Holds one field name, trimmed when it is assigned. Option Compare Text makes the string = used
' in Equals ignore case. Equals accepts either another TableUniquenessField or a plain string, so
' a field named "id" equals "ID" in both forms. Cloning copies the name into a new instance
' through Copy.
Option Compare Text

Imports MelbeTia.Core

Partial Public Class TableUniquenessField
    Implements ICloneable

#Region "Class inlines"
    Private m_strFieldName As String = ""
#End Region

#Region "Constructors / destructors"
    Public Sub New()
    End Sub
#End Region

#Region "Properties"
    Public Property FieldName() As String
        Get
            Return m_strFieldName
        End Get
        Set(ByVal value As String)
            ' Trim strips leading and trailing spaces, so " Code " is stored as "Code";
            ' TableUniquenessFields keys each field by FieldName.ToLower when it is added, so
            ' renaming a field after it is added does not move its key.
            m_strFieldName = value.Trim
        End Set
    End Property
#End Region

#Region "Class functions"
    Public Overrides Function ToString() As String
        Return m_strFieldName
    End Function
#End Region

#Region "IComparable"
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        ElseIf obj Is Me Then
            Return True
        ElseIf TypeOf (obj) Is TableUniquenessField Then
            Return (Me.FieldName = CType(obj, TableUniquenessField).FieldName)
        ElseIf TypeOf (obj) Is String Then
            ' The string is compared as given, untrimmed, so " id" does not equal a field named
            ' "id".
            Return (Me.FieldName = CType(obj, String))
        Else
            Return False
        End If
    End Function
#End Region

#Region "ICloneable"
    Public Shadows Function Clone() As TableUniquenessField
        Return CType(InternalClone(), TableUniquenessField)
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        On Error Resume Next
        Dim objClone As New TableUniquenessField
        objClone.Copy(Me)
        Return objClone
    End Function

    Public Sub Copy(ByVal o As TableUniquenessField)
        On Error Resume Next
        ' With On Error Resume Next, a Nothing argument leaves FieldName unchanged instead of
        ' throwing.
        FieldName = o.FieldName
    End Sub
#End Region

End Class
