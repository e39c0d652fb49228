' Wraps a DataFileGetDataStateEnum value and answers two questions about it: IsReadIntoMemory is
' True for any state but Inactive, and IsReadIntoDataWarehouses is True only for ReadIntoCache.
' FromInt32 turns a stored integer into the enum, returning a fallback the caller supplies when
' the number cannot be used. Clone, Copy and Equals let the state be duplicated and compared
' against another wrapper, a raw enum value or a string.
Imports MelbeTia.Core.Xero

''' --------------------------------------------------------------------------------
''' <summary>
''' This records at what stage we are reading information into the cache from the
''' data file
''' </summary>
''' <remarks></remarks>
''' --------------------------------------------------------------------------------
Public Class DataFileGetDataState
    Implements ICloneable

    Private m_intValue As DataFileGetDataStateEnum

    Public Sub New()
        ' Chaining with 0 stores the enum's zero value directly, with no check that a member with
        ' that value is declared.
        Me.New(0)
    End Sub

    Public Sub New(ByVal intValue As DataFileGetDataStateEnum)
        m_intValue = intValue
    End Sub

    Public Property value() As DataFileGetDataStateEnum
        Get
            Return m_intValue
        End Get
        Set(ByVal Value As DataFileGetDataStateEnum)
            m_intValue = Value
        End Set
    End Property

    Public ReadOnly Property IsReadIntoMemory() As Boolean
        Get
            ' Any numeric value with no declared member also counts as read into memory here.
            Select Case m_intValue
                Case DataFileGetDataStateEnum.Inactive : Return False
                Case Else : Return True
            End Select
        End Get
    End Property

    Public ReadOnly Property IsReadIntoDataWarehouses() As Boolean
        Get
            Select Case m_intValue
                ' Inactive and every other state return False.
                Case DataFileGetDataStateEnum.ReadIntoCache : Return True
                Case Else : Return False
            End Select
        End Get
    End Property

    Public Shared Function FromInt32(ByVal intValue As Int32, ByVal intDefault As DataFileGetDataStateEnum) As DataFileGetDataStateEnum
        Try
            ' CShort throws for numbers outside the Short range, such as 40000, and the Catch then
            ' returns intDefault. A number within range that matches no declared member also
            ' returns intDefault.
            Dim int32 As Short = CShort(intValue)

            If System.Enum.IsDefined(GetType(DataFileGetDataStateEnum), int32) Then
                Return CType(int32, DataFileGetDataStateEnum)
            Else
                Return intDefault
            End If
        Catch ex As Exception
            Return intDefault
        End Try
    End Function

    Private Function Clone1() As Object Implements System.ICloneable.Clone
        ' The untyped ICloneable.Clone forwards to the typed Clone, so both give the same copy.
        Return Clone()
    End Function

    Public Function Clone() As DataFileGetDataState
        Dim objCopy As New DataFileGetDataState
        objCopy.Copy(Me)
        Return objCopy
    End Function

    Public Sub Copy(ByVal o As DataFileGetDataState)
        value = o.value
    End Sub

    Public Overrides Function Equals(ByVal o As Object) As Boolean
        If o Is Nothing Then Return False
        If o Is Me Then Return True

        If TypeOf (o) Is DataFileGetDataState Then
            ' Two wrappers are equal when their enum values match, and a raw enum value is
            ' compared the same way.
            If DirectCast(o, DataFileGetDataState).value = value Then
                Return True
            Else
                Return False
            End If
        ElseIf TypeOf (o) Is DataFileGetDataStateEnum Then
            If DirectCast(o, DataFileGetDataStateEnum) = value Then
                Return True
            Else
                Return False
            End If
        ElseIf TypeOf (o) Is String Then
            If String.Compare(CType(o, String), Me.ToString, True) = 0 Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function
End Class
