' Wraps the worksheet-close setting as an enum value and converts it between two text forms: a
' short code stored in the database (All, Single or Prompt) and a display caption. Option Compare
' Text makes every Select Case and string comparison in this file case-insensitive. Text that
' matches neither form falls back to Current, while the parameterless constructor starts at All.
' Equals accepts another instance, a raw enum value or a caption string, and the shared All
' property returns one instance of each choice.
Option Compare Text
Public Class WorksheetCloseMethod
    Public Const DATABASE_OPTION_ALL As String = "All"
    Public Const DATABASE_OPTION_CURRENT As String = "Single"
    Public Const DATABASE_OPTION_PROMPT As String = "Prompt"

    Private Const CAPTION_ALL As String = "Close all Worksheets"
    Private Const CAPTION_CURRENT As String = "Close current worksheet"
    Private Const CAPTION_PROMPT As String = "Prompt"

    ''' <summary>
    ''' The single stored setting; every conversion and comparison reads this field.
    ''' </summary>
    Private m_intValue As WorksheetCloseMethodEnum

    Public Sub New()
        ' The default is All, which differs from the Current fallback used when text cannot be
        ' parsed.
        m_intValue = WorksheetCloseMethodEnum.All
    End Sub

    Public Sub New(ByVal intValue As WorksheetCloseMethodEnum)
        m_intValue = intValue
    End Sub

    Public Sub New(ByVal strValue As String)
        ' Expects the database code rather than the caption; passing a caption such as Close all
        ' Worksheets falls through to Current.
        m_intValue = FromDBString(strValue)
    End Sub

    Public Property Value() As WorksheetCloseMethodEnum
        Get
            Return m_intValue
        End Get
        Set(ByVal Value As WorksheetCloseMethodEnum)
            m_intValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Current is stored as Single rather than Current, and any enum value outside the three known
    ''' ones is written as Single as well.
    ''' </summary>
    Public Function ToDBString() As String
        Dim strValue As String
        Select Case m_intValue
            Case WorksheetCloseMethodEnum.All
                strValue = DATABASE_OPTION_ALL
            Case WorksheetCloseMethodEnum.Current
                strValue = DATABASE_OPTION_CURRENT
            Case WorksheetCloseMethodEnum.Prompt
                strValue = "Prompt"
            Case Else
                strValue = DATABASE_OPTION_CURRENT
        End Select
        Return strValue
    End Function

    Public Shared Function FromDBString(ByVal value As String) As WorksheetCloseMethodEnum
        ' Case-insensitive matching: "ALL" gives All, "single" gives Current, "prompt" gives
        ' Prompt, and "" or any other text gives Current.
        Select Case value
            Case DATABASE_OPTION_ALL
                Return WorksheetCloseMethodEnum.All
            Case DATABASE_OPTION_CURRENT
                Return WorksheetCloseMethodEnum.Current
            Case "Prompt"
                Return WorksheetCloseMethodEnum.Prompt
            Case Else
                Return WorksheetCloseMethodEnum.Current
        End Select
    End Function

    ''' <summary>
    ''' Captions are for display and are not the database codes; only Prompt is spelled the same in
    ''' both forms.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim strValue As String
        Select Case m_intValue
            Case WorksheetCloseMethodEnum.All
                strValue = CAPTION_ALL
            Case WorksheetCloseMethodEnum.Current
                strValue = CAPTION_CURRENT
            Case WorksheetCloseMethodEnum.Prompt
                strValue = "Prompt"
            Case Else
                strValue = CAPTION_CURRENT
        End Select
        Return strValue
    End Function

    Public Shared Function FromString(ByVal value As String) As WorksheetCloseMethodEnum
        ' Inverse of ToString, so FromString(x.ToString()) returns x.Value for each of the three
        ' values; unknown captions map to Current.
        Select Case value
            Case CAPTION_ALL
                Return WorksheetCloseMethodEnum.All
            Case CAPTION_CURRENT
                Return WorksheetCloseMethodEnum.Current
            Case "Prompt"
                Return WorksheetCloseMethodEnum.Prompt
            Case Else
                Return WorksheetCloseMethodEnum.Current
        End Select
    End Function

    Public Overrides Function Equals(ByVal o As Object) As Boolean
        If o Is Nothing Then
            Return False
        ElseIf o Is Me Then
            Return True
        ElseIf TypeOf o Is WorksheetCloseMethod Then
            If CType(o, WorksheetCloseMethod).Value = Me.Value Then
                Return True
            Else
                Return False
            End If
        ElseIf TypeOf o Is WorksheetCloseMethodEnum Then
            If CType(o, WorksheetCloseMethodEnum) = Me.Value Then
                Return True
            Else
                Return False
            End If
        ElseIf TypeOf o Is String Then
            ' Strings are compared against the caption, not the database code. A Current instance
            ' therefore equals "close current WORKSHEET" but not "Single".
            If String.Compare(CType(o, String), Me.ToString, True) = 0 Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    '--------------------------------------------------------------------------------
    ' ** Helper **
    Public Shared ReadOnly Property All() As WorksheetCloseMethod()
        Get
            ' Builds a new three-element array on each call, in the order All, Prompt, Current, so
            ' changing the returned array never affects later calls.
            Dim c(2) As WorksheetCloseMethod
            c(0) = New WorksheetCloseMethod(WorksheetCloseMethodEnum.All)
            c(1) = New WorksheetCloseMethod(WorksheetCloseMethodEnum.Prompt)
            c(2) = New WorksheetCloseMethod(WorksheetCloseMethodEnum.Current)
            Return c
        End Get
    End Property

End Class
