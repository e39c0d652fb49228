''' <summary>
''' Wraps an opening balance type enum value and translates it to and from the text "Actual" or
''' "Manual". The string constructor matches that text while ignoring case and falls back to Actual
''' for anything else, and ToString maps back the same way, so unrecognised text comes back as
''' "Actual". Equals accepts another instance, a boxed enum value or a string, and compares a string
''' to ToString while ignoring case. Clone and Copy move only the enum value, and All builds new
''' instances for both kinds.
''' </summary>
Public Class VersionOpeningBalanceType
    Implements ICloneable
    ''' <summary>
    ''' Version Opening Balance Type constants.
    ''' </summary>
    ''' <remarks>
    ''' These constants MUST be same as the source holding DB.
    ''' </remarks>
    Const VERSION_OPENING_BALANCE_TYPE_ACTUAL = "Actual"
    Const VERSION_OPENING_BALANCE_TYPE_MANUAL = "Manual"

    Private m_intValue As VersionOpeningBalanceTypeEnum

    Sub New()
        ' Default value.
        m_intValue = VersionOpeningBalanceTypeEnum.Actual
    End Sub

    Sub New(ByVal intValue As VersionOpeningBalanceTypeEnum)
        m_intValue = intValue

    End Sub

    ''' <summary>
    ''' For example, "MANUAL" gives Manual, while Nothing, "" or "Budget" all give Actual.
    ''' </summary>
    Sub New(ByVal value As String)
        ' Overloaded Constructor: Used to translate Opening Balance Type from Database.
        Select Case True
            Case String.Compare(value, VERSION_OPENING_BALANCE_TYPE_ACTUAL, True) = 0
                m_intValue = VersionOpeningBalanceTypeEnum.Actual
            Case String.Compare(value, VERSION_OPENING_BALANCE_TYPE_MANUAL, True) = 0
                m_intValue = VersionOpeningBalanceTypeEnum.Manual
            Case Else
                m_intValue = VersionOpeningBalanceTypeEnum.Actual
        End Select
    End Sub

    Public Property Value() As VersionOpeningBalanceTypeEnum
        Get
            Value = m_intValue

        End Get
        Set(ByVal Value As VersionOpeningBalanceTypeEnum)
            m_intValue = Value

        End Set
    End Property

    Public Overrides Function ToString() As String
        ' Allow us to automatically convert this object to a string - needed in SQL Queries.
        Select Case m_intValue
            Case VersionOpeningBalanceTypeEnum.Actual
                ToString = VERSION_OPENING_BALANCE_TYPE_ACTUAL
            Case VersionOpeningBalanceTypeEnum.Manual
                ToString = VERSION_OPENING_BALANCE_TYPE_MANUAL
                ' Default, return the actual.
            Case Else
                ToString = VERSION_OPENING_BALANCE_TYPE_ACTUAL

        End Select
    End Function

    Public Overrides Function Equals(ByVal o As Object) As Boolean
        If o Is Nothing Then
            Return False

        ElseIf o Is Me Then
            Return True

        ElseIf TypeOf o Is VersionOpeningBalanceType Then
            If DirectCast(o, VersionOpeningBalanceType).Value = Value Then
                Return True
            Else
                Return False
            End If

        ElseIf TypeOf o Is VersionOpeningBalanceTypeEnum Then
            ' Only a boxed enum reaches this branch. A boxed Integer with the same number falls
            ' through to the final False.
            If DirectCast(o, VersionOpeningBalanceTypeEnum) = Value Then
                Return True
            Else
                Return False
            End If

        ElseIf TypeOf o Is String Then
            ' For example, "manual" equals an instance holding Manual, but "Manual " with a
            ' trailing space does not.
            If String.Compare(CType(o, String), ToString, True) = 0 Then
                Return True
            Else
                Return False
            End If

        Else
            Return False
        End If
    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function

    Public Function Clone() As VersionOpeningBalanceType
        Dim objNew As VersionOpeningBalanceType
        ' The parameterless constructor sets Actual, and the next line overwrites it.
        objNew = New VersionOpeningBalanceType
        objNew.Value = Value
        Return objNew
    End Function

    Sub Copy(ByVal o As VersionOpeningBalanceType)
        ' o must not be Nothing, because reading its Value would throw.
        Value = o.Value
    End Sub

    Public Shared Function All() As VersionOpeningBalanceType()
        ' Each call builds new objects in the order Actual, Manual, so a caller can change them
        ' without affecting other callers.
        Dim lst As VersionOpeningBalanceType() = { _
                   New VersionOpeningBalanceType(VersionOpeningBalanceTypeEnum.Actual), _
                   New VersionOpeningBalanceType(VersionOpeningBalanceTypeEnum.Manual) _
                   }

        Return lst

    End Function

End Class
