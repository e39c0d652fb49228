' Holds one deprecated table name. Equals compares it as text against another instance or a plain
' String, and Option Compare Text makes that comparison case-insensitive. Clone creates a new
' instance and fills it through Copy, which passes the name through the trimming setter.
Option Compare Text

Public Class TableDeprecatedName
  Implements ICloneable

  Private m_strDeprecatedName As String

  Public Sub New()

    m_strDeprecatedName = ""

  End Sub

  ''' <summary>
  ''' Stores the name exactly as given, without the trimming that the DeprecatedName setter applies.
  ''' </summary>
  Public Sub New(ByVal strDeprecatedName As String)

    m_strDeprecatedName = strDeprecatedName

  End Sub

  Public Property DeprecatedName() As String
    Get
      Return m_strDeprecatedName
    End Get
    Set(ByVal Value As String)
      ' Leading and trailing spaces are removed, so " Orders " is stored as "Orders". A Nothing
      ' value throws.
      m_strDeprecatedName = Value.Trim
    End Set
  End Property

  Public Overrides Function ToString() As String

    Return m_strDeprecatedName

  End Function

  Public Overrides Overloads Function Equals(ByVal obj As Object) As Boolean

    If (obj Is Nothing) Then
      Return False
    ElseIf (obj Is Me) Then
      Return True
    ElseIf (TypeOf obj Is TableDeprecatedName) Then
      Return Me.DeprecatedName = CType(obj, TableDeprecatedName).DeprecatedName
    ElseIf (TypeOf obj Is String) Then
      ' Under Option Compare Text, "ORDERS" equals "orders".
      Return Me.DeprecatedName = CType(obj, String)
    Else
      Return False
    End If

  End Function

#Region " ICloneable "

  Public Function Clone() As TableDeprecatedName

    Return CType(Me.InternalClone(), TableDeprecatedName)

  End Function

  Private Function InternalClone() As Object _
    Implements ICloneable.Clone

    On Error Resume Next

    Dim objCopy As New TableDeprecatedName

    objCopy.Copy(Me)

    Return objCopy

  End Function

  Public Sub Copy(ByVal o As TableDeprecatedName)

    ' If o is Nothing, the assignment fails and is skipped, and the name stays as it was.
    On Error Resume Next

    DeprecatedName = o.DeprecatedName

  End Sub

#End Region

End Class
