' Wraps the choice between reaching a data file by browsing to a path or through a DSN. It
' provides a caption for each choice, parsing from caption text, integer conversion with a
' fallback, equality and cloning. File path is both the default and the fallback for unknown
' values or text.
Option Explicit On
Option Strict On


''' <summary>
''' Indicates the type of connection
''' </summary>
Public Class MYOBConnectionType
    Implements ICloneable
    Private Const STRING_FILE As String = "Connect to data file by BROWSING to file"
    Private Const STRING_DSN As String = "Connect to data file using a DSN"

    Private m_intValue As MYOBConnectionTypeEnum

    Public Sub New()
        Me.New(MYOBConnectionTypeEnum.UseFilePath)
    End Sub
    Public Sub New(ByVal intValue As MYOBConnectionTypeEnum)
        m_intValue = intValue
    End Sub

    Public Property Value() As MYOBConnectionTypeEnum
        Get
            Return m_intValue
        End Get
        Set(ByVal Value As MYOBConnectionTypeEnum)
            m_intValue = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Select Case m_intValue
            Case MYOBConnectionTypeEnum.UseFilePath : Return STRING_FILE
            Case MYOBConnectionTypeEnum.UseDSN : Return STRING_DSN
            Case Else : Return STRING_FILE
        End Select
    End Function

    ''' <summary>
    ''' Compares lower-cased text with each caption, so case is ignored. Unmatched text gives
    ''' UseFilePath, and Nothing throws on ToLower.
    ''' </summary>
    Public Shared Function FromString(ByVal strText As String) As MYOBConnectionTypeEnum
        Select Case strText.ToLower
            Case STRING_FILE.ToLower : Return MYOBConnectionTypeEnum.UseFilePath
            Case STRING_DSN.ToLower : Return MYOBConnectionTypeEnum.UseDSN
            Case Else : Return MYOBConnectionTypeEnum.UseFilePath
        End Select
    End Function

    ''' <summary>
    ''' An overflow for values outside 0 to 255 is caught, so both it and undefined members return
    ''' intDefault; for example, 500 gives intDefault.
    ''' </summary>
    Public Shared Function FromInt32(ByVal intValue As Integer, ByVal intDefault As MYOBConnectionTypeEnum) As MYOBConnectionTypeEnum
        Dim intCast As Byte

        Try
            intCast = CType(intValue, Byte)
            If [Enum].IsDefined(GetType(MYOBConnectionTypeEnum), intCast) Then
                Return CType(intCast, MYOBConnectionTypeEnum)
            Else
                Return intDefault
            End If
        Catch ex As Exception
            Return intDefault
        End Try
    End Function

    ''' <summary>
    ''' A string equals this instance only when it matches the caption from ToString, ignoring case.
    ''' </summary>
    Public Overrides Function Equals(ByVal o As Object) As Boolean
        If o Is Nothing Then
            Return False
        End If
        If o Is Me Then
            Return True
        End If
        If TypeOf o Is MYOBConnectionType Then
            If (CType(o, MYOBConnectionType).Value = Value) Then
                Return True
            End If
            Return False
        End If
        If TypeOf o Is MYOBConnectionTypeEnum Then
            If (CType(o, MYOBConnectionTypeEnum) = Value) Then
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
    ''' Creates a new default instance and overwrites its value through Copy.
    ''' </summary>
    Public Function [Clone]() As MYOBConnectionType
        Dim objTarget As New MYOBConnectionType
        objTarget.Copy(Me)
        Return objTarget
    End Function
    Public Sub Copy(ByVal objSource As MYOBConnectionType)
        If (objSource Is Nothing) Then Return
        Me.Value = objSource.Value
    End Sub

    ''' <summary>
    ''' Lists file path first, then DSN.
    ''' </summary>
    Public Shared Function ToArray() As MYOBConnectionType()
        Return New MYOBConnectionType() {New MYOBConnectionType(MYOBConnectionTypeEnum.UseFilePath) _
                                                                    , New MYOBConnectionType(MYOBConnectionTypeEnum.UseDSN) _
                                      }
    End Function
End Class
