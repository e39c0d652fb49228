''' <summary>
''' Wraps a single QuickbooksConnectionTypeEnum value and converts it to and from the display texts
''' held in the constants, so a connection choice can be shown as text and read back. ToString and
''' FromString are mirror mappings in which each listed enum member has one text. Unknown shares the
''' background-connection text, so that text reads back as Unknown. Equals accepts another wrapper,
''' a bare enum value or a text, and Clone builds a fresh instance and fills it through Copy.
''' ToArray supplies three preset choices in a fixed order.
''' </summary>
Public Class QuickbooksConnectionType
  Implements ICloneable

#Region " Declarations "

  Private Const STRING_CURRENT_QUICKBOOKS As String = "Connect to QuickBooks data file already opened"
  Private Const STRING_LOCAL_QUICKBOOKS As String = "Connect to QuickBooks data file in background"
  Private Const STRING_LOCAL_QUICKBOOKS_WITH_UI As String = "Run QuickBooks and connect to data file"
  Private Const STRING_REMOTE_QUICKBOOKS As String = "Remote QuickBooks"
  Private Const STRING_QUICKBOOKS_ONLINE As String = "QuickBooks Online"
  Private Const STRING_UNKNOWN As String = "Unknown"

  Private m_intValue As QuickbooksConnectionTypeEnum

#End Region

#Region " Constructor "

  Public Sub New()
    Me.New(QuickbooksConnectionTypeEnum.Unknown)
  End Sub

  Public Sub New(ByVal intValue As QuickbooksConnectionTypeEnum)
    m_intValue = intValue
  End Sub

#End Region

#Region " Public Members "

  Public Property value() As QuickbooksConnectionTypeEnum
    Get
      Return m_intValue
    End Get
    Set(ByVal intValue As QuickbooksConnectionTypeEnum)
      m_intValue = intValue
    End Set
  End Property

  Public Overrides Function ToString() As String

    Select Case m_intValue
      Case QuickbooksConnectionTypeEnum.Unknown
        ' Unknown is shown with the background-connection text; STRING_UNKNOWN is reached only by
        ' values with no case here.
        Return STRING_LOCAL_QUICKBOOKS

      Case QuickbooksConnectionTypeEnum.LocalQuickbooksLaunchUI
        Return STRING_LOCAL_QUICKBOOKS_WITH_UI

      Case QuickbooksConnectionTypeEnum.RemoteQuickbooks
        Return STRING_REMOTE_QUICKBOOKS

      Case QuickbooksConnectionTypeEnum.QuickbooksOnline
        Return STRING_QUICKBOOKS_ONLINE

      Case QuickbooksConnectionTypeEnum.CurrentQuickbooks
        Return STRING_CURRENT_QUICKBOOKS

      Case Else
        Return STRING_UNKNOWN
    End Select

  End Function

  Public Shared Function FromString(ByVal strText As String) As QuickbooksConnectionTypeEnum

    ' Both sides are lowered, so matching ignores case, e.g. "remote quickbooks" gives
    ' RemoteQuickbooks; strText must not be Nothing, since ToLower is called on it directly.
    Select Case strText.ToLower()
      Case STRING_LOCAL_QUICKBOOKS.ToLower()
        Return QuickbooksConnectionTypeEnum.Unknown

      Case STRING_LOCAL_QUICKBOOKS_WITH_UI.ToLower()
        Return QuickbooksConnectionTypeEnum.LocalQuickbooksLaunchUI

      Case STRING_REMOTE_QUICKBOOKS.ToLower()
        Return QuickbooksConnectionTypeEnum.RemoteQuickbooks

      Case STRING_QUICKBOOKS_ONLINE.ToLower()
        Return QuickbooksConnectionTypeEnum.QuickbooksOnline

      Case STRING_CURRENT_QUICKBOOKS.ToLower()
        Return QuickbooksConnectionTypeEnum.CurrentQuickbooks

      ' Unrecognised text, including the text "Unknown" itself, yields Unknown.
      Case Else
        Return QuickbooksConnectionTypeEnum.Unknown
    End Select

  End Function

  Public Shared Function FromInt32(ByVal intValue As Int32, ByVal intDefault As QuickbooksConnectionTypeEnum) As QuickbooksConnectionTypeEnum
    Try
      ' CByte throws for values outside 0 to 255, so 300 or -1 reaches the Catch and returns
      ' intDefault; any exception from the lookup below does the same.
      Dim bytValue As Byte = CByte(intValue)
      ' An in-range number with no defined member also returns intDefault.
      If System.Enum.IsDefined(GetType(QuickbooksConnectionTypeEnum), bytValue) = True Then
        Return CType(bytValue, QuickbooksConnectionTypeEnum)
      Else
        Return intDefault
      End If
    Catch ex As Exception
      Return intDefault
    End Try
  End Function

  Public Overrides Function Equals(ByVal o As Object) As Boolean

    If o Is Nothing Then
      Return False
    ElseIf o Is Me Then
      Return True
    ElseIf TypeOf (o) Is QuickbooksConnectionType Then
      If CType(o, QuickbooksConnectionType).value = Me.value Then
        Return True
      Else
        Return False
      End If
    ElseIf TypeOf (o) Is QuickbooksConnectionTypeEnum Then
      If CType(o, QuickbooksConnectionTypeEnum) = Me.value Then
        Return True
      Else
        Return False
      End If
    ElseIf TypeOf (o) Is String Then
      ' Text is compared with ToString ignoring case, so a wrapper holding Unknown equals the
      ' background-connection text, not "Unknown".
      If String.Compare(CType(o, String), Me.ToString(), True) = 0 Then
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

  Public Function Clone() As QuickbooksConnectionType
    ' The new instance starts as Unknown and then takes this value in Copy.
    Dim objNew As New QuickbooksConnectionType
    objNew.Copy(Me)
    Return objNew
  End Function

  Public Sub Copy(ByVal objSource As QuickbooksConnectionType)
    If objSource IsNot Nothing Then
      Me.value = objSource.value
    End If
  End Sub

  Public Shared Function ToArray() As QuickbooksConnectionType()
    ' Exactly three entries, built fresh on each call in this fixed order.
    Dim aryArray(0 To 2) As QuickbooksConnectionType
    aryArray(0) = New QuickbooksConnectionType(QuickbooksConnectionTypeEnum.LocalQuickbooksLaunchUI)
    aryArray(1) = New QuickbooksConnectionType(QuickbooksConnectionTypeEnum.Unknown)
    aryArray(2) = New QuickbooksConnectionType(QuickbooksConnectionTypeEnum.CurrentQuickbooks)
    Return aryArray
  End Function

#End Region

End Class
