'------------------------------------------------------------------------------------------
' Purpose	:	The other half of the partial classes whose typed Clone calls InternalClone:
'				each hands on to its own ICloneable.Clone, which builds the copy.
'------------------------------------------------------------------------------------------
Partial Public Class DataFileType
    ''' <summary>
    ''' Casting Me to ICloneable reaches whichever method implements ICloneable.Clone, even when
    ''' that method is private or has another name. The copy comes back typed as Object, so the
    ''' typed Clone must cast it back to the class.
    ''' </summary>
    Private Function InternalClone() As Object
        Return CType(Me, ICloneable).Clone()
    End Function
End Class

Partial Public Class DataFileTypePrefixes
    ''' <summary>
    ''' Same hand-off as DataFileType. The class's ICloneable implementation alone decides how deep
    ''' the copy goes.
    ''' </summary>
    Private Function InternalClone() As Object
        Return CType(Me, ICloneable).Clone()
    End Function
End Class

Partial Public Class TableType
    Private Function InternalClone() As Object
        Return CType(Me, ICloneable).Clone()
    End Function
End Class

Partial Public Class TableUniquenessField
    Private Function InternalClone() As Object
        Return CType(Me, ICloneable).Clone()
    End Function
End Class

Partial Public Class TableWriteGALTAREXField
    Private Function InternalClone() As Object
        Return CType(Me, ICloneable).Clone()
    End Function
End Class

Partial Public Class TableWriteGALTAREXRequeryParam
    Private Function InternalClone() As Object
        Return CType(Me, ICloneable).Clone()
    End Function
End Class

Partial Public Class TableWriteGALTAREXRequeryResult
    Private Function InternalClone() As Object
        Return CType(Me, ICloneable).Clone()
    End Function
End Class

Partial Public Class TableWriteGALTAREXSettings
    Private Function InternalClone() As Object
        Return CType(Me, ICloneable).Clone()
    End Function
End Class
