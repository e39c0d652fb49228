' Wraps a XeroConnectionTypeEnum value so that it can be shown in a list, parsed back from its
' display text and mapped to the processor's authentication method. ToArray supplies the three
' selectable choices, ToString gives their texts, and FromString reverses that text
' case-insensitively. Equals accepts another wrapper, a raw enum value or the display text.
' Unknown and unmatched input fall back to the legacy public certificate choice in ToString,
' FromString and ToAuthenticationMethod.
Imports System
Imports MelbeTia.Core
Imports MelbeTia.Core.Xero

Public Class XeroConnectionType
    Implements ICloneable

#Region "Constants"
    ''' <summary>
    ''' Display texts double as parse keys for FromString and for string Equals, so any change in
    ''' their wording changes which stored texts are recognised.
    ''' </summary>
    Private Const STRING_10A_PUBLIC As String = "Connect to XERO using the in-built legacy OAuth 1.0a public certificate"
    Private Const STRING_10A_PRIVATE As String = "Connect to XERO using your own legacy OAuth 1.0a private certificate"
    Private Const STRING_20 As String = "Connect to XERO (default)"
#End Region

#Region "Member variables"
    Private m_intValue As XeroConnectionTypeEnum
#End Region

#Region "Constructors/destructors"
    ''' <summary>
    ''' The parameterless form starts at Xero20; Clone relies on it and then overwrites the value
    ''' through Copy.
    ''' </summary>
    Public Sub New()
        Me.New(XeroConnectionTypeEnum.Xero20)
    End Sub

    Public Sub New(ByVal intValue As XeroConnectionTypeEnum)
        m_intValue = intValue
    End Sub
#End Region

#Region "Properties"
    Public Property Value As XeroConnectionTypeEnum
        Get
            Return m_intValue
        End Get
        Set(ByVal intValue As XeroConnectionTypeEnum)
            m_intValue = intValue
        End Set
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Only the two OAuth 1.0a values are mapped explicitly; every other value, including Xero20
    ''' and Unknown, falls to Else and returns XeroPublic.
    ''' </summary>
    Public Function ToAuthenticationMethod() As XeroProcessorAuthenticationMethodEnum

        Select Case m_intValue
            Case XeroConnectionTypeEnum.Xero10a_Public
                Return XeroProcessorAuthenticationMethodEnum.XeroPublic

            Case XeroConnectionTypeEnum.Xero10a_Private
                Return XeroProcessorAuthenticationMethodEnum.XeroPrivate

            Case Else
                Return XeroProcessorAuthenticationMethodEnum.XeroPublic

        End Select

    End Function

    ''' <summary>
    ''' Unknown, or any other value without a case, is shown with the public certificate text, so
    ''' FromString on that text returns Xero10a_Public, not Unknown.
    ''' </summary>
    Public Overrides Function ToString() As String

        Select Case m_intValue
            Case XeroConnectionTypeEnum.Xero10a_Public
                Return STRING_10A_PUBLIC

            Case XeroConnectionTypeEnum.Xero10a_Private
                Return STRING_10A_PRIVATE

            Case XeroConnectionTypeEnum.Xero20
                Return STRING_20

            Case Else
                Return STRING_10A_PUBLIC

        End Select

    End Function

    ''' <summary>
    ''' Matches by lower-casing both sides, so "connect to xero (default)" gives Xero20; any text
    ''' that matches none of the three gives Xero10a_Public.
    ''' </summary>
    Public Shared Function FromString(ByVal strText As String) As XeroConnectionTypeEnum

        Select Case strText.ToLower
            Case STRING_10A_PUBLIC.ToLower
                Return XeroConnectionTypeEnum.Xero10a_Public

            Case STRING_10A_PRIVATE.ToLower
                Return XeroConnectionTypeEnum.Xero10a_Private

            Case STRING_20.ToLower
                Return XeroConnectionTypeEnum.Xero20

            Case Else
                Return XeroConnectionTypeEnum.Xero10a_Public

        End Select

    End Function

    ''' <summary>
    ''' Returns intDefault for numbers without a member and for numbers outside Int16 range. For
    ''' example, 5 gives intDefault and -1 gives Unknown.
    ''' </summary>
    Public Shared Function FromInt32(ByVal intValue As Integer, ByVal intDefault As XeroConnectionTypeEnum) As XeroConnectionTypeEnum

        Try
            ' Int16 matches the enum's Short base type, which Enum.IsDefined needs; the conversion
            ' throws OverflowException for values such as 40000, and the Catch handles it.
            Dim intEnum As Int16 = CType(intValue, Int16)

            If [Enum].IsDefined(GetType(XeroConnectionTypeEnum), intEnum) Then
                Return CType(intEnum, XeroConnectionTypeEnum)
            Else
                Return intDefault
            End If

        Catch objException As Exception
            Return intDefault
        End Try

    End Function

    ''' <summary>
    ''' Comparing with a string is case-insensitive and uses ToString, so an Unknown value also
    ''' equals the public certificate text.
    ''' </summary>
    Public Overrides Function Equals(ByVal o As Object) As Boolean

        If (o Is Nothing) Then
            Return False
        End If

        If (o Is Me) Then
            Return True
        End If

        If (TypeOf (o) Is XeroConnectionType) Then
            If CType(o, XeroConnectionType).Value = Value Then
                Return True
            Else
                Return False
            End If

        ElseIf (TypeOf (o) Is XeroConnectionTypeEnum) Then
            If CType(o, XeroConnectionTypeEnum) = Value Then
                Return True
            Else
                Return False
            End If

        ElseIf (TypeOf (o) Is String) Then
            If String.Compare(CType(o, String), Me.ToString, True) = 0 Then
                Return True
            Else
                Return False
            End If

        Else
            Return False

        End If

    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.Clone()
    End Function

    ''' <summary>
    ''' Returns a new wrapper with the same enum value; since the value is an enum, the copy shares
    ''' no state with the source.
    ''' </summary>
    Public Shadows Function Clone() As XeroConnectionType
        Dim objClone As New XeroConnectionType

        objClone.Copy(Me)

        Return objClone
    End Function

    Public Sub Copy(ByVal o As XeroConnectionType)
        Me.Value = o.Value
    End Sub
#End Region

#Region "Shared Methods"
    ''' <summary>
    ''' Builds new instances on each call, with the default Xero20 first; Unknown is never offered.
    ''' </summary>
    Public Shared Function ToArray() As XeroConnectionType()
        Return New XeroConnectionType() {
            New XeroConnectionType(XeroConnectionTypeEnum.Xero20),
            New XeroConnectionType(XeroConnectionTypeEnum.Xero10a_Public),
            New XeroConnectionType(XeroConnectionTypeEnum.Xero10a_Private)
        }
    End Function
#End Region

End Class
