' Wraps an AutoHideWorkbooksMethodEnum value with two text forms: a database string and a display
' caption. FromDBString and FromString parse each form back, case-insensitively, and unrecognised
' text maps to None. Equals accepts another instance, a bare enum value or either text form, and
' Clone/Copy duplicate only the value.
Option Compare Text

Public Class AutoHideWorkbooksMethod
    Implements System.ICloneable

    Public Const DBSTRING_NONE As String = "None"
    Public Const DBSTRING_AUTOHIDE As String = "Auto Hide"
    Public Const DBSTRING_AUTOCLOSE As String = "Auto Close"

    Private Const CAPTION_NONE As String = "Leave workbooks open"
    Private Const CAPTION_AUTO_HIDE As String = "Hide workbooks"
    Private Const CAPTION_AUTO_CLOSE As String = "Close workbooks"

    Private m_intValue As AutoHideWorkbooksMethodEnum

    ''' <summary>
    ''' Defaults to AutoClose, although unrecognised strings parse to None.
    ''' </summary>
    Public Sub New()
        m_intValue = AutoHideWorkbooksMethodEnum.AutoClose
    End Sub

    Public Sub New(ByVal intValue As AutoHideWorkbooksMethodEnum)
        m_intValue = intValue
    End Sub

    Public Sub New(ByVal strValue As String)
        m_intValue = FromDBString(strValue)
    End Sub

    Public Property value() As AutoHideWorkbooksMethodEnum
        Get
            Return m_intValue
        End Get
        Set(ByVal Value As AutoHideWorkbooksMethodEnum)
            m_intValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Any enum value outside the three known members is written as "None".
    ''' </summary>
    Public Function ToDBString() As String
        Select Case m_intValue
            Case AutoHideWorkbooksMethodEnum.None
                Return DBSTRING_NONE
            Case AutoHideWorkbooksMethodEnum.AutoClose
                Return DBSTRING_AUTOCLOSE
            Case AutoHideWorkbooksMethodEnum.AutoHide
                Return DBSTRING_AUTOHIDE
            Case Else
                Return DBSTRING_NONE
        End Select
    End Function

    Public Shared Function FromDBString(ByVal value As String) As AutoHideWorkbooksMethodEnum
        ' Both sides are lowercased; "AUTO HIDE" maps to AutoHide, while " Auto Hide" with a
        ' leading space maps to None since no trimming is done.
        Dim local_value As String = value.ToLower
        If local_value = DBSTRING_NONE.ToLower Then
            Return AutoHideWorkbooksMethodEnum.None
        ElseIf local_value = DBSTRING_AUTOCLOSE.ToLower Then
            Return AutoHideWorkbooksMethodEnum.AutoClose
        ElseIf local_value = DBSTRING_AUTOHIDE.ToLower Then
            Return AutoHideWorkbooksMethodEnum.AutoHide
        Else
            Return AutoHideWorkbooksMethodEnum.None
        End If
    End Function

    Public Overrides Function ToString() As String
        Select Case m_intValue
            Case AutoHideWorkbooksMethodEnum.None
                Return CAPTION_NONE
            Case AutoHideWorkbooksMethodEnum.AutoClose
                Return CAPTION_AUTO_CLOSE
            Case AutoHideWorkbooksMethodEnum.AutoHide
                Return CAPTION_AUTO_HIDE
            Case Else
                Return CAPTION_NONE
        End Select
    End Function

    ''' <summary>
    ''' Parses display captions; "close workbooks" maps to AutoClose.
    ''' </summary>
    Public Shared Function FromString(ByVal value As String) As AutoHideWorkbooksMethodEnum
        Dim local_value As String = value.ToLower
        If local_value = CAPTION_NONE.ToLower Then
            Return AutoHideWorkbooksMethodEnum.None
        ElseIf local_value = CAPTION_AUTO_CLOSE.ToLower Then
            Return AutoHideWorkbooksMethodEnum.AutoClose
        ElseIf local_value = CAPTION_AUTO_HIDE.ToLower Then
            Return AutoHideWorkbooksMethodEnum.AutoHide
        Else
            Return AutoHideWorkbooksMethodEnum.None
        End If
    End Function

    ''' <summary>
    ''' Strings match either form ignoring case, so "auto close" and "Close workbooks" both equal an
    ''' AutoClose instance.
    ''' </summary>
    Public Overrides Function Equals(ByVal o As Object) As Boolean
        If o Is Nothing Then Return False
        If o Is Me Then Return True
        If TypeOf o Is AutoHideWorkbooksMethod Then
            If DirectCast(o, AutoHideWorkbooksMethod).value = Me.value Then Return True
            Return False
        ElseIf TypeOf o Is AutoHideWorkbooksMethodEnum Then
            If DirectCast(o, AutoHideWorkbooksMethodEnum) = Me.value Then Return True
            Return False
        ElseIf TypeOf o Is String Then
            If String.Compare(DirectCast(o, String), Me.ToString, True) = 0 Then Return True
            If String.Compare(DirectCast(o, String), Me.ToDBString, True) = 0 Then Return True
            Return False
        End If
        Return False
    End Function


    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

    ''' <summary>
    ''' Built with the default constructor, whose AutoClose value Copy then overwrites.
    ''' </summary>
    Public Function Clone() As AutoHideWorkbooksMethod

        Dim ret As New AutoHideWorkbooksMethod
        ret.Copy(Me)
        Return ret

    End Function

    Public Sub Copy(ByVal o As AutoHideWorkbooksMethod)
        Me.value = o.value
    End Sub

    ''' <summary>
    ''' Returns fresh instances on each call, ordered None, AutoClose, AutoHide, so callers may
    ''' change them freely.
    ''' </summary>
    Public Shared ReadOnly Property All() As AutoHideWorkbooksMethod()
        Get
            Return New AutoHideWorkbooksMethod() {New AutoHideWorkbooksMethod(AutoHideWorkbooksMethodEnum.None), _
            New AutoHideWorkbooksMethod(AutoHideWorkbooksMethodEnum.AutoClose), _
            New AutoHideWorkbooksMethod(AutoHideWorkbooksMethodEnum.AutoHide)}
        End Get
    End Property


End Class
