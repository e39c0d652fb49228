Option Compare Text
''' <summary>
''' Maps the clear-on-update choice between its stored value, its display caption and the enum. Any
''' unrecognised input becomes Always.
''' </summary>
Public Class WorkbookClearOnUpdateMethod
    ''' <summary>
    ''' These are the stored forms that ToDBString writes and FromDBString reads back. Changing one
    ''' means values already stored under the old text no longer match and load as Always.
    ''' </summary>
    Public Const DATABASE_OPTION_ALWAYS As String = "Always"
    Public Const DATABASE_OPTION_PROMPT As String = "Prompt"
    Public Const DATABASE_OPTION_NEVER As String = "Never"

    ''' <summary>
    ''' The captions are the display forms used by ToString, FromString and the string case of
    ''' Equals. They differ from the stored forms, so the two sets of strings can't be swapped
    ''' between the two pairs of methods.
    ''' </summary>
    Private Const CAPTION_ALWAYS As String = "Always clear worksheets"
    Private Const CAPTION_NEVER As String = "Never clear worksheets"
    Private Const CAPTION_PROMPT As String = "Prompt to clear worksheets"

    ''' <summary>
    ''' This is the only state. The Value property reads and writes it without any check, so any
    ''' number of the enum type can end up here.
    ''' </summary>
    Private m_intValue As WorkbookClearOnUpdateMethodEnum

    ''' <summary>
    ''' Defaults to Always, the same value that unknown stored strings map to.
    ''' </summary>
    Public Sub New()
        m_intValue = WorkbookClearOnUpdateMethodEnum.Always
    End Sub

    Public Sub New(ByVal intValue As WorkbookClearOnUpdateMethodEnum)
        m_intValue = intValue
    End Sub

    ''' <summary>
    ''' This constructor parses the stored form, not the caption. For example, "Never clear
    ''' worksheets" matches no case in FromDBString and gives Always.
    ''' </summary>
    Public Sub New(ByVal strValue As String)
        m_intValue = FromDBString(strValue)
    End Sub

    Public Property Value() As WorkbookClearOnUpdateMethodEnum
        Get
            Return m_intValue
        End Get
        Set(ByVal Value As WorkbookClearOnUpdateMethodEnum)
            m_intValue = Value
        End Set
    End Property

    Public Function ToDBString() As String
        Dim strValue As String
        Select Case m_intValue
            Case WorkbookClearOnUpdateMethodEnum.Always
                strValue = DATABASE_OPTION_ALWAYS
            Case WorkbookClearOnUpdateMethodEnum.Never
                strValue = DATABASE_OPTION_NEVER
            Case WorkbookClearOnUpdateMethodEnum.Prompt
                strValue = DATABASE_OPTION_PROMPT
            ' This is reached only for an enum number outside the three named members. For
            ' example, a Value of 99 is written as "Always", and FromDBString then reads it back
            ' as Always, so the odd number is not kept.
            Case Else
                strValue = DATABASE_OPTION_ALWAYS
        End Select
        Return strValue
    End Function

    ''' <summary>
    ''' Option Compare Text makes these cases case-insensitive, so "always" also maps to Always. A
    ''' Nothing or empty value falls to Always.
    ''' </summary>
    Public Shared Function FromDBString(ByVal value As String) As WorkbookClearOnUpdateMethodEnum
        Select Case value
            Case DATABASE_OPTION_ALWAYS
                Return WorkbookClearOnUpdateMethodEnum.Always
            Case DATABASE_OPTION_NEVER
                Return WorkbookClearOnUpdateMethodEnum.Never
            Case DATABASE_OPTION_PROMPT
                Return WorkbookClearOnUpdateMethodEnum.Prompt
            Case Else
                Return WorkbookClearOnUpdateMethodEnum.Always
        End Select
    End Function

    ''' <summary>
    ''' This returns the caption. FromString is its reverse, and Equals compares strings against
    ''' this caption.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim strValue As String
        Select Case m_intValue
            Case WorkbookClearOnUpdateMethodEnum.Always
                strValue = CAPTION_ALWAYS
            Case WorkbookClearOnUpdateMethodEnum.Never
                strValue = CAPTION_NEVER
            Case WorkbookClearOnUpdateMethodEnum.Prompt
                strValue = CAPTION_PROMPT
            ' An unnamed enum number shows the Always caption, which matches what ToDBString would
            ' store for it.
            Case Else
                strValue = CAPTION_ALWAYS
        End Select
        Return strValue
    End Function

    ''' <summary>
    ''' Matches the display captions, not the stored values. Passing a stored value such as "Never"
    ''' here returns Always.
    ''' </summary>
    Public Shared Function FromString(ByVal value As String) As WorkbookClearOnUpdateMethodEnum
        Select Case value
            Case CAPTION_ALWAYS
                Return WorkbookClearOnUpdateMethodEnum.Always
            Case CAPTION_NEVER
                Return WorkbookClearOnUpdateMethodEnum.Never
            Case CAPTION_PROMPT
                Return WorkbookClearOnUpdateMethodEnum.Prompt
            Case Else
                Return WorkbookClearOnUpdateMethodEnum.Always
        End Select
    End Function

    Public Overrides Function Equals(ByVal o As Object) As Boolean
        If o Is Nothing Then
            Return False
        ElseIf o Is Me Then
            Return True
        ElseIf TypeOf o Is WorkbookClearOnUpdateMethod Then
            ' Equality goes by enum value, so two separate instances that both hold Never are
            ' equal.
            If CType(o, WorkbookClearOnUpdateMethod).Value = Me.Value Then
                Return True
            Else
                Return False
            End If
        ElseIf TypeOf o Is WorkbookClearOnUpdateMethodEnum Then
            ' A boxed enum compares directly. A boxed Integer of the same number is a different
            ' runtime type and falls to the final False.
            If CType(o, WorkbookClearOnUpdateMethodEnum) = Me.Value Then
                Return True
            Else
                Return False
            End If
        ElseIf TypeOf o Is String Then
            ' A string is compared with the caption, ignoring case. "never clear worksheets"
            ' equals a Never instance, but the stored form "Never" does not.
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
    Public Shared ReadOnly Property All() As WorkbookClearOnUpdateMethod()
        Get
            ' The order is Prompt, Never, Always, which is the order list controls receive them
            ' in.
            Dim c(2) As WorkbookClearOnUpdateMethod
            ' Each read of All builds new instances, so a caller that changes Value on one of them
            ' does not affect later calls.
            c(0) = New WorkbookClearOnUpdateMethod(WorkbookClearOnUpdateMethodEnum.Prompt)
            c(1) = New WorkbookClearOnUpdateMethod(WorkbookClearOnUpdateMethodEnum.Never)
            c(2) = New WorkbookClearOnUpdateMethod(WorkbookClearOnUpdateMethodEnum.Always)
            Return c
        End Get
    End Property

End Class
