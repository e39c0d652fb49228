' Wraps the data file login method enum with a display caption, case-insensitive parsing and
' integer conversion with a fallback. Equality accepts another instance, a raw enum value or the
' caption, and cloning goes through Copy. A default instance is federated, while unknown values
' display and parse as standard.
Option Explicit On
Option Strict On


''' <summary>
''' Method of logging into the data file
''' </summary>
Public Class GALTAREXLoginType
    Implements ICloneable
    ''' <summary>
    ''' These are the only texts that ToString, FromString and string equality recognise.
    ''' </summary>
    Private Const STRING_STANDARD_LOGIN As String = "Use explicit data file USER NAME and PASSWORD"
    Private Const STRING_FEDERATED_LOGIN As String = "Use MY.MYOB account"

    Private m_intValue As GALTAREXLoginTypeEnum

    Public Sub New()
        Me.New(GALTAREXLoginTypeEnum.FederatedGALTAREXLogin)
    End Sub
    Public Sub New(ByVal intValue As GALTAREXLoginTypeEnum)
        m_intValue = intValue
    End Sub

    Public Property Value() As GALTAREXLoginTypeEnum
        Get
            Return m_intValue
        End Get
        Set(ByVal Value As GALTAREXLoginTypeEnum)
            m_intValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Undefined enum values show the standard caption.
    ''' </summary>
    Public Overrides Function ToString() As String
        Select Case m_intValue
            Case GALTAREXLoginTypeEnum.StandardGALTAREXLogin : Return STRING_STANDARD_LOGIN
            Case GALTAREXLoginTypeEnum.FederatedGALTAREXLogin : Return STRING_FEDERATED_LOGIN
            Case Else : Return STRING_STANDARD_LOGIN
        End Select
    End Function

    ''' <summary>
    ''' strText must not be Nothing, and unmatched text gives StandardGALTAREXLogin.
    ''' </summary>
    Public Shared Function FromString(ByVal strText As String) As GALTAREXLoginTypeEnum
        Select Case strText.ToLower
            Case STRING_STANDARD_LOGIN.ToLower : Return GALTAREXLoginTypeEnum.StandardGALTAREXLogin
            Case STRING_FEDERATED_LOGIN.ToLower : Return GALTAREXLoginTypeEnum.FederatedGALTAREXLogin
            Case Else : Return GALTAREXLoginTypeEnum.StandardGALTAREXLogin
        End Select
    End Function

    ''' <summary>
    ''' The Byte conversion throws for values outside 0 to 255; the catch and the undefined-member
    ''' case both return intDefault.
    ''' </summary>
    Public Shared Function FromInt32(ByVal intValue As Integer, ByVal intDefault As GALTAREXLoginTypeEnum) As GALTAREXLoginTypeEnum
        Dim intCast As Byte

        Try
            intCast = CType(intValue, Byte)
            If [Enum].IsDefined(GetType(GALTAREXLoginTypeEnum), intCast) Then
                Return CType(intCast, GALTAREXLoginTypeEnum)
            Else
                Return intDefault
            End If
        Catch ex As Exception
            Return intDefault
        End Try
    End Function

    ''' <summary>
    ''' Checks in this order: Nothing, same reference, another login type, a raw enum value, then a
    ''' caption compared ignoring case; any other type gives False.
    ''' </summary>
    Public Overrides Function Equals(ByVal o As Object) As Boolean
        If o Is Nothing Then
            Return False
        End If
        If o Is Me Then
            Return True
        End If
        If TypeOf o Is GALTAREXLoginType Then
            If (CType(o, GALTAREXLoginType).Value = Value) Then
                Return True
            End If
            Return False
        End If
        If TypeOf o Is GALTAREXLoginTypeEnum Then
            If (CType(o, GALTAREXLoginTypeEnum) = Value) Then
                Return True
            End If
            Return False
        End If
        If TypeOf o Is String Then
            If String.Compare(CStr(o), Me.ToString, True) = 0 Then
                Return True
            End If
            Return False
        End If
        Return False
    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return [Clone]()
    End Function
    ''' <summary>
    ''' Starts from a default federated instance and overwrites its value through Copy.
    ''' </summary>
    Public Function [Clone]() As GALTAREXLoginType
        Dim objTarget As New GALTAREXLoginType
        objTarget.Copy(Me)
        Return objTarget
    End Function
    ''' <summary>
    ''' A Nothing source is ignored.
    ''' </summary>
    Public Sub Copy(ByVal objSource As GALTAREXLoginType)
        If (objSource Is Nothing) Then Return
        Me.Value = objSource.Value
    End Sub

    ''' <summary>
    ''' Returns new instances, federated first and then standard.
    ''' </summary>
    Public Shared Function ToArray() As GALTAREXLoginType()
        Return New GALTAREXLoginType() {New GALTAREXLoginType(GALTAREXLoginTypeEnum.FederatedGALTAREXLogin) _
                                                                    , New GALTAREXLoginType(GALTAREXLoginTypeEnum.StandardGALTAREXLogin) _
                                      }
    End Function
End Class
