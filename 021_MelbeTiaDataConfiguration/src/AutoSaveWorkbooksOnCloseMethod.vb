' Holds the choice of what happens to open workbooks on close and converts it between the enum
' value, the text stored in the database and the caption shown to users. Instances are built from
' an enum value, from stored text, or empty, which gives AutoClose. ToDBString and FromDBString
' handle the stored form, and ToString and FromString handle the captions. Every conversion sends
' unrecognised input to AutoClose or its strings. Equals accepts another instance, a bare enum
' value, or either string form. All supplies the three choices for filling a list.
Option Compare Text

Imports MelbeTia.Core

Public Class AutoSaveWorkbooksOnCloseMethod
    Implements ICloneable

    ' **************************************************************************************************************************
    ' DATABASE VALUES
    ' **************************************************************************************************************************
    Public Const DBSTRING_CLOSE As String = "Close"
    ''' <summary>
    ''' These strings are what the database holds, so renaming one makes existing rows fall through
    ''' to AutoClose when read back.
    ''' </summary>
    Public Const DBSTRING_SAVE As String = "Save"
    Public Const DBSTRING_PROMPT As String = "Prompt"

    ' **************************************************************************************************************************
    ' UI CAPTIONS
    ' **************************************************************************************************************************
    Private Const CAPTION_CLOSE As String = DBSTRING_CLOSE & " workbooks without saving"
    Private Const CAPTION_SAVE As String = DBSTRING_SAVE & " workbooks"
    Private Const CAPTION_PROMPT As String = DBSTRING_PROMPT & " to save workbooks"

    ' **************************************************************************************************************************
    ' MEMBER VARIABLES
    ' **************************************************************************************************************************
    Private m_intValue As AutoSaveWorkbooksOnCloseMethodEnum

    ' **************************************************************************************************************************
    ' CONSTRUCTOR
    ' **************************************************************************************************************************
    Public Sub New()
        ' With no argument the choice starts as AutoClose, the same fallback every conversion
        ' uses.
        m_intValue = AutoSaveWorkbooksOnCloseMethodEnum.AutoClose
    End Sub
    Public Sub New(ByVal intValue As AutoSaveWorkbooksOnCloseMethodEnum)
        m_intValue = intValue
    End Sub
    Public Sub New(ByVal strValue As String)
        ' strValue must not be Nothing, because FromDBString calls ToLower on it.
        m_intValue = FromDBString(strValue)
    End Sub

    ' **************************************************************************************************************************
    ' PUBLIC VALUE PROPERTY (VB ENUM)
    ' **************************************************************************************************************************
    Public Property Value() As AutoSaveWorkbooksOnCloseMethodEnum
        Get
            Return m_intValue
        End Get
        Set(ByVal Value As AutoSaveWorkbooksOnCloseMethodEnum)
            m_intValue = Value
        End Set
    End Property

    ' **************************************************************************************************************************
    ' Convert to DB String
    ' **************************************************************************************************************************
    Public Function ToDBString() As String
        ' Case Else covers enum values outside the three known ones, for example an integer cast
        ' to the enum, and writes them as "Close".
        Select Case m_intValue
            Case AutoSaveWorkbooksOnCloseMethodEnum.AutoClose
                Return DBSTRING_CLOSE
            Case AutoSaveWorkbooksOnCloseMethodEnum.AutoSave
                Return DBSTRING_SAVE
            Case AutoSaveWorkbooksOnCloseMethodEnum.Prompt
                Return DBSTRING_PROMPT
            Case Else
                Return DBSTRING_CLOSE
        End Select
    End Function
    Public Shared Function FromDBString(ByVal value As String) As AutoSaveWorkbooksOnCloseMethodEnum
        ' Matching ignores case; for example, "SAVE" lowers to "save" and gives AutoSave, while ""
        ' or any unknown text gives AutoClose.
        Select Case value.ToLower
            Case DBSTRING_CLOSE.ToLower
                Return AutoSaveWorkbooksOnCloseMethodEnum.AutoClose
            Case DBSTRING_SAVE.ToLower
                Return AutoSaveWorkbooksOnCloseMethodEnum.AutoSave
            Case DBSTRING_PROMPT.ToLower
                Return AutoSaveWorkbooksOnCloseMethodEnum.Prompt
            Case Else
                Return AutoSaveWorkbooksOnCloseMethodEnum.AutoClose
        End Select
    End Function

    ' **************************************************************************************************************************
    ' Convert to UI String
    ' **************************************************************************************************************************
    Public Overrides Function ToString() As String
        Select Case m_intValue
            Case AutoSaveWorkbooksOnCloseMethodEnum.AutoClose
                Return CAPTION_CLOSE
            Case AutoSaveWorkbooksOnCloseMethodEnum.AutoSave
                Return CAPTION_SAVE
            Case AutoSaveWorkbooksOnCloseMethodEnum.Prompt
                Return CAPTION_PROMPT
            Case Else
                Return CAPTION_CLOSE
        End Select
    End Function
    ''' <summary>
    ''' Only full captions match; for example, "prompt to save workbooks" gives Prompt, but the
    ''' stored form "Prompt" on its own falls to AutoClose.
    ''' </summary>
    Public Shared Function FromString(ByVal value As String) As AutoSaveWorkbooksOnCloseMethodEnum
        Select Case value.ToLower
            Case CAPTION_CLOSE.ToLower
                Return AutoSaveWorkbooksOnCloseMethodEnum.AutoClose
            Case CAPTION_SAVE.ToLower
                Return AutoSaveWorkbooksOnCloseMethodEnum.AutoSave
            Case CAPTION_PROMPT.ToLower
                Return AutoSaveWorkbooksOnCloseMethodEnum.Prompt
            Case Else
                Return AutoSaveWorkbooksOnCloseMethodEnum.AutoClose
        End Select
    End Function

    ' **************************************************************************************************************************
    ' EQUALS
    ' **************************************************************************************************************************
    Public Overrides Function Equals(ByVal o As Object) As Boolean
        ' A Prompt instance is equal to another Prompt instance, to the enum value Prompt, and to
        ' the strings "prompt" and "Prompt to save workbooks", ignoring case.
        If o Is Nothing Then
            Return False
        ElseIf o Is Me Then
            Return True
        ElseIf TypeOf o Is AutoSaveWorkbooksOnCloseMethod Then
            If CType(o, AutoSaveWorkbooksOnCloseMethod).Value = Me.Value Then
                Return True
            Else
                Return False
            End If
        ElseIf TypeOf o Is AutoSaveWorkbooksOnCloseMethodEnum Then
            If CType(o, AutoSaveWorkbooksOnCloseMethodEnum) = Me.Value Then
                Return True
            Else
                Return False
            End If
        ElseIf TypeOf o Is String Then
            ' A string is compared first with the caption and then with the stored form, so either
            ' representation counts as equal.
            If String.Compare(CStr(o), Me.ToString, True) = 0 Then
                Return True
            ElseIf String.Compare(CStr(o), Me.ToDBString, True) = 0 Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ' **************************************************************************************************************************
    ' ICloneable.Clone
    ' **************************************************************************************************************************
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function
    ''' <summary>
    ''' Builds an instance with the default value and then copies Value across, so the clone starts
    ''' out equal to this one but is separate from it.
    ''' </summary>
    Public Function Clone() As AutoSaveWorkbooksOnCloseMethod
        Dim o As AutoSaveWorkbooksOnCloseMethod = New AutoSaveWorkbooksOnCloseMethod
        o.Copy(Me)
        Return o
    End Function

    ' **************************************************************************************************************************
    ' COPY
    ' **************************************************************************************************************************
    Public Sub Copy(ByVal o As AutoSaveWorkbooksOnCloseMethod)
        Value = o.Value
    End Sub

    Public Shared ReadOnly Property All() As AutoSaveWorkbooksOnCloseMethod()
        Get
            ' A new array of new instances is built on each read, in the order Close, Prompt,
            ' Save, so a caller that changes one does not affect other callers.
            Return New AutoSaveWorkbooksOnCloseMethod() _
            {
              New AutoSaveWorkbooksOnCloseMethod(AutoSaveWorkbooksOnCloseMethodEnum.AutoClose),
              New AutoSaveWorkbooksOnCloseMethod(AutoSaveWorkbooksOnCloseMethodEnum.Prompt),
              New AutoSaveWorkbooksOnCloseMethod(AutoSaveWorkbooksOnCloseMethodEnum.AutoSave)
            }
        End Get
    End Property
End Class
