' A plain record for one data warehouse, holding an ID, a name and a numeric code. Equals compares
' by ID when given another instance or an Integer, and by name when given a String. Option Compare
' Text makes that name comparison case-insensitive. Clone creates a new instance and fills it
' through Copy, which copies all three fields.
Option Compare Text

''' <summary>
''' SystemDataWarehouse object.
'''  </summary>

Public Class SystemDataWarehouse
  Implements ICloneable

#Region " Class Property Declarations "

  Private m_intSystemDataWarehouseID As Integer
  Private m_intSystemDataWarehouseName As String
  Private m_intSystemDataWarehouseCode As Integer

#End Region

#Region " Class Constructors "

  Public Sub New()

    MyBase.New()

  End Sub

#End Region

#Region " Class Property Get/Set Methods "

  Public Property SystemDataWarehouseID() As Integer
    Get
      Return m_intSystemDataWarehouseID
    End Get
    Set(ByVal Value As Integer)
      Me.m_intSystemDataWarehouseID = Value
    End Set
  End Property

  Public Property SystemDataWarehouseName() As String
    Get
      Return Me.m_intSystemDataWarehouseName
    End Get
    Set(ByVal Value As String)
      m_intSystemDataWarehouseName = Value
    End Set
  End Property

  Public Property SystemDataWarehouseCode() As Integer
    Get
      Return Me.m_intSystemDataWarehouseCode
    End Get
    Set(ByVal Value As Integer)
      m_intSystemDataWarehouseCode = Value
    End Set
  End Property

#End Region

#Region " Class public Methods "

  Public Overrides Function ToString() As String

    Return Me.m_intSystemDataWarehouseName

  End Function

  ''' <summary>
  ''' Checks are made in order: Nothing, the same reference, then by type. Any type not listed, such
  ''' as a Long, is never equal.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean

    If (obj Is Nothing) Then

      Equals = False

    ElseIf (obj Is Me) Then

      Equals = True

    ElseIf (TypeOf obj Is SystemDataWarehouse) Then

      ' Two distinct instances with the same ID are equal even if their names or codes differ.
      Equals = (Me.SystemDataWarehouseID = CType(obj, SystemDataWarehouse).SystemDataWarehouseID)

    ElseIf (TypeOf obj Is String) Then

      ' Under Option Compare Text, "Sales" equals "SALES" here.
      Equals = (Me.SystemDataWarehouseName = CType(obj, String))

    ElseIf (TypeOf obj Is Integer) Then

      Equals = (Me.SystemDataWarehouseID = CType(obj, Integer))

    Else

      Equals = False

    End If

  End Function

#Region " ICloneable "

  Public Function Clone() As SystemDataWarehouse

    Return CType(Me.InternalClone(), SystemDataWarehouse)

  End Function

  ''' <summary>
  ''' Implements ICloneable.Clone privately, while the public Clone returns the result already
  ''' typed.
  ''' </summary>
  Private Function InternalClone() As Object _
    Implements ICloneable.Clone

    On Error Resume Next

    Dim objCopy As SystemDataWarehouse = New SystemDataWarehouse

    objCopy.Copy(Me)

    Return objCopy

  End Function

  Public Sub Copy(ByVal o As SystemDataWarehouse)

    ' If o is Nothing, each assignment fails and is skipped, leaving this object unchanged.
    On Error Resume Next

    Me.SystemDataWarehouseID = o.SystemDataWarehouseID
    Me.SystemDataWarehouseName = o.SystemDataWarehouseName
    Me.SystemDataWarehouseCode = o.SystemDataWarehouseCode

  End Sub

#End Region

#End Region

End Class
