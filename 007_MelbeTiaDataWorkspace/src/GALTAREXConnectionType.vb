' Wraps a connection location enum value with long and short captions, case-insensitive parsing of
' either form, and integer conversion with a fallback. Equality accepts another instance, a raw
' enum value or the long caption. Clone builds a default instance and copies the value into it,
' giving a separate object with the same value. Values outside the three known cases display and
' parse as local.
Option Explicit On
Option Strict On

Imports System.ComponentModel

''' <summary>
''' Indicates the type of connection
''' </summary>
Public Class GALTAREXConnectionType

    Implements ICloneable

    ''' <summary>
    ''' ToString, FromString and string equality all use these long captions, so editing one changes
    ''' which stored text parses back to which value.
    ''' </summary>
    Private Const STRING_LOCAL As String = "Data file is in the LOCAL library"
    Private Const STRING_SERVER As String = "Data file is in a SERVER library"
    Private Const STRING_CLOUD As String = "Data file is in the CLOUD"

    Private Const SHORT_STRING_LOCAL As String = "Local"
    Private Const SHORT_STRING_SERVER As String = "Server"
    Private Const SHORT_STRING_CLOUD As String = "Cloud"

    Private m_intValue As GALTAREXConnectionTypeEnum

    ''' <summary>
    ''' A new instance with no argument is cloud, unlike the local fallback used for unknown input.
    ''' </summary>
    Public Sub New()
        Me.New(GALTAREXConnectionTypeEnum.CloudGALTAREX)
    End Sub
    Public Sub New(ByVal intValue As GALTAREXConnectionTypeEnum)
        m_intValue = intValue
    End Sub

    Public Property Value() As GALTAREXConnectionTypeEnum
        Get
            Return m_intValue
        End Get
        Set(ByVal Value As GALTAREXConnectionTypeEnum)
            m_intValue = Value
        End Set
    End Property


    ''' <summary>
    ''' Only local and server connections allow a manual API test; cloud and any undefined value
    ''' give False.
    ''' </summary>
    Public ReadOnly Property CanManuallyTestAPI As Boolean
        Get
            Select Case m_intValue
                Case GALTAREXConnectionTypeEnum.LocalGALTAREX, GALTAREXConnectionTypeEnum.ServerGALTAREX
                    Return True
                Case Else
                    Return False
            End Select
        End Get
    End Property

    Public Overrides Function ToString() As String
        Select Case m_intValue
            Case GALTAREXConnectionTypeEnum.LocalGALTAREX : Return STRING_LOCAL
            Case GALTAREXConnectionTypeEnum.ServerGALTAREX : Return STRING_SERVER
            Case GALTAREXConnectionTypeEnum.CloudGALTAREX : Return STRING_CLOUD
            Case Else : Return STRING_LOCAL
        End Select
    End Function

    ''' <summary>
    ''' Matches the long caption ignoring case, and unmatched text gives LocalGALTAREX. strText must
    ''' not be Nothing.
    ''' </summary>
    Public Shared Function FromString(ByVal strText As String) As GALTAREXConnectionTypeEnum
        Select Case strText.ToLower
            Case STRING_LOCAL.ToLower : Return GALTAREXConnectionTypeEnum.LocalGALTAREX
            Case STRING_SERVER.ToLower : Return GALTAREXConnectionTypeEnum.ServerGALTAREX
            Case STRING_CLOUD.ToLower : Return GALTAREXConnectionTypeEnum.CloudGALTAREX
            Case Else : Return GALTAREXConnectionTypeEnum.LocalGALTAREX
        End Select
    End Function

    Public Function ToShortString() As String
        Select Case m_intValue
            Case GALTAREXConnectionTypeEnum.LocalGALTAREX : Return SHORT_STRING_LOCAL
            Case GALTAREXConnectionTypeEnum.ServerGALTAREX : Return SHORT_STRING_SERVER
            Case GALTAREXConnectionTypeEnum.CloudGALTAREX : Return SHORT_STRING_CLOUD
            Case Else : Return SHORT_STRING_LOCAL
        End Select
    End Function

    ''' <summary>
    ''' Follows the same rules as FromString, applied to the short captions: case is ignored,
    ''' unknown text gives LocalGALTAREX, and Nothing throws on ToLower.
    ''' </summary>
    Public Shared Function FromShortString(ByVal strText As String) As GALTAREXConnectionTypeEnum
        Select Case strText.ToLower
            Case SHORT_STRING_LOCAL.ToLower : Return GALTAREXConnectionTypeEnum.LocalGALTAREX
            Case SHORT_STRING_SERVER.ToLower : Return GALTAREXConnectionTypeEnum.ServerGALTAREX
            Case SHORT_STRING_CLOUD.ToLower : Return GALTAREXConnectionTypeEnum.CloudGALTAREX
            Case Else : Return GALTAREXConnectionTypeEnum.LocalGALTAREX
        End Select
    End Function

    ''' <summary>
    ''' Converts to Byte first. A value such as 300 or -1 overflows, is caught and yields
    ''' intDefault, as does an in-range number that matches no enum member.
    ''' </summary>
    Public Shared Function FromInt32(ByVal intValue As Integer, ByVal intDefault As GALTAREXConnectionTypeEnum) As GALTAREXConnectionTypeEnum
        Dim intCast As Byte

        Try
            intCast = CType(intValue, Byte)
            If [Enum].IsDefined(GetType(GALTAREXConnectionTypeEnum), intCast) Then
                Return CType(intCast, GALTAREXConnectionTypeEnum)
            Else
                Return intDefault
            End If
        Catch ex As Exception
            Return intDefault
        End Try
    End Function

    ''' <summary>
    ''' A string matches only the long caption, ignoring case, so "data file is in the cloud" equals
    ''' a cloud instance but "Cloud" does not.
    ''' </summary>
    Public Overrides Function Equals(ByVal o As Object) As Boolean
        If o Is Nothing Then
            Return False
        End If
        If o Is Me Then
            Return True
        End If
        If TypeOf o Is GALTAREXConnectionType Then
            If (CType(o, GALTAREXConnectionType).Value = Value) Then
                Return True
            End If
            Return False
        End If
        If TypeOf o Is GALTAREXConnectionTypeEnum Then
            If (CType(o, GALTAREXConnectionTypeEnum) = Value) Then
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
    Public Function [Clone]() As GALTAREXConnectionType
        Dim objTarget As New GALTAREXConnectionType
        objTarget.Copy(Me)
        Return objTarget
    End Function
    ''' <summary>
    ''' A Nothing source leaves this instance unchanged.
    ''' </summary>
    Public Sub Copy(ByVal objSource As GALTAREXConnectionType)
        If (objSource Is Nothing) Then Return
        Me.Value = objSource.Value
    End Sub

    ''' <summary>
    ''' Builds new instances on every call, in the order cloud, local, server.
    ''' </summary>
    Public Shared Function ToArray() As GALTAREXConnectionType()
        Return New GALTAREXConnectionType() {New GALTAREXConnectionType(GALTAREXConnectionTypeEnum.CloudGALTAREX) _
                                       , New GALTAREXConnectionType(GALTAREXConnectionTypeEnum.LocalGALTAREX) _
                                       , New GALTAREXConnectionType(GALTAREXConnectionTypeEnum.ServerGALTAREX) _
                                      }
    End Function
End Class
