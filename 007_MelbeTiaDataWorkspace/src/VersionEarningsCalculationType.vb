''' <summary>
''' Wraps an earnings calculation mode, Automatic or Manual, and converts it to and from text. The
''' string constructor matches case-insensitively against the two constants and falls back to
''' Automatic for any other text, including Nothing. ToString likewise maps an unknown enum value to
''' "Automatic". Equals accepts another instance, a bare enum value, or a string compared
''' case-insensitively with ToString, so Equals("manual") is True when Value is Manual. Clone and
''' Copy transfer only Value, and All returns new instances in the order Automatic, Manual.
''' </summary>
Public Class VersionEarningsCalculationType
    Implements System.ICloneable

    Public Const VERSION_EARNINGS_CALCULATION_TYPE_AUTOMATIC As String = "Automatic"
    Public Const VERSION_EARNINGS_CALCULATION_TYPE_MANUAL As String = "Manual"

    Private m_intValue As VersionEarningsCalculationTypeEnum

    Public Sub New()
        MyBase.New()
        m_intValue = VersionEarningsCalculationTypeEnum.Automatic
    End Sub

    Public Sub New(ByVal intValue As VersionEarningsCalculationTypeEnum)
        MyBase.New()
        m_intValue = intValue
    End Sub

    Public Sub New(ByVal value As String)
        MyBase.New()
        Select Case String.Compare(value, VERSION_EARNINGS_CALCULATION_TYPE_AUTOMATIC, True)
            Case 0 : m_intValue = VersionEarningsCalculationTypeEnum.Automatic
            Case Else
                Select Case String.Compare(value, VERSION_EARNINGS_CALCULATION_TYPE_MANUAL, True)
                    Case 0 : m_intValue = VersionEarningsCalculationTypeEnum.Manual
                    Case Else : m_intValue = VersionEarningsCalculationTypeEnum.Automatic
                End Select
        End Select
    End Sub

    Public Property Value() As VersionEarningsCalculationTypeEnum
        Get
            Return m_intValue
        End Get
        Set(ByVal Value As VersionEarningsCalculationTypeEnum)
            m_intValue = Value
        End Set
    End Property

    Public Overrides Function toString() As String
        Select Case m_intValue
            Case VersionEarningsCalculationTypeEnum.Automatic : Return VERSION_EARNINGS_CALCULATION_TYPE_AUTOMATIC
            Case VersionEarningsCalculationTypeEnum.Manual : Return VERSION_EARNINGS_CALCULATION_TYPE_MANUAL
            Case Else : Return VERSION_EARNINGS_CALCULATION_TYPE_AUTOMATIC
        End Select
    End Function

    Public Overrides Function Equals(ByVal o As Object) As Boolean
        If o Is Nothing Then
            Return False
        End If

        If o Is Me Then
            Return True
        ElseIf TypeOf o Is VersionEarningsCalculationType Then
            If CType(o, VersionEarningsCalculationType).Value = Value Then
                Return True
            End If
            Return False
        ElseIf TypeOf o Is VersionEarningsCalculationTypeEnum Then
            If CType(o, VersionEarningsCalculationTypeEnum) = Value Then
                Return True
            End If
            Return False
        ElseIf TypeOf o Is String Then
            If String.Compare(CType(o, String), toString, True) = 0 Then
                Return True
            End If
            Return False
        Else
            Return False
        End If
    End Function

    Private Function IClonable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function

    Public Function Clone() As VersionEarningsCalculationType
        Dim objOut As VersionEarningsCalculationType

        objOut = New VersionEarningsCalculationType
        objOut.Value = Value
        Return objOut
    End Function

    Public Sub Copy(ByVal o As VersionEarningsCalculationType)
        Value = o.Value
    End Sub

    Public Shared Function All() As VersionEarningsCalculationType()
        Dim objAll(0 To 1) As VersionEarningsCalculationType

        objAll(0) = New VersionEarningsCalculationType(VersionEarningsCalculationTypeEnum.Automatic)
        objAll(1) = New VersionEarningsCalculationType(VersionEarningsCalculationTypeEnum.Manual)

        Return objAll
    End Function

End Class
