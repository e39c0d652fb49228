' Modal form that edits one string. Populate copies the stored TextValue into the text box and
' lays out the buttons. Only an OK that passes the optional ITextValidation copies the box back
' and sets the result to OK. Results are kept in the form's own fields rather than returned by
' ShowDialog, and TextDialog reads them from those fields after the form closes.
Imports System
Imports System.Windows.Forms
Imports System.Drawing

Friend Class TextDialogForm

#Region " Private Members "

  Private m_strTextValue As String
  Private m_intDialogResult As _Constants.DialogResultEnum
  Private m_intDialogWidth As Integer
  Private m_objValidation As ITextValidation
  Private m_objHelpAction As IHelpAction

  Private m_objKeyCodehandler As KeyCodeHandler
  Private m_bolLoading As Boolean

#End Region

#Region " Public Methods "

  Public Sub New()
    MyBase.New()

    Me.InitializeComponent()

    ' Enter, Return and Escape are routed to the same handlers as the buttons, so a keyboard
    ' confirm goes through the same validation.
    m_objKeyCodehandler = New KeyCodeHandler(Me)
    m_objKeyCodehandler.AddKeyCode(New KeyCodeEvent(Keys.Enter, AddressOf cmdOK_Click))
    m_objKeyCodehandler.AddKeyCode(New KeyCodeEvent(Keys.Return, AddressOf cmdOK_Click))
    m_objKeyCodehandler.AddKeyCode(New KeyCodeEvent(Keys.Escape, AddressOf cmdCancel_Click))

    m_objValidation = Nothing
    m_objHelpAction = Nothing

    ' Defaulting to Cancel means any close other than a validated OK, including the title-bar
    ' close, reports Cancel.
    m_intDialogResult = _Constants.DialogResultEnum.Cancel

    m_intDialogWidth = 300

  End Sub

#End Region

#Region " Public Properties - Overrides "

  Public Property Validation() As ITextValidation
    Get
      Return m_objValidation
    End Get
    Set(ByVal Value As ITextValidation)
      m_objValidation = Value
    End Set
  End Property

  Public Property HelpAction() As IHelpAction
    Get
      Return m_objHelpAction
    End Get
    Set(ByVal Value As IHelpAction)
      m_objHelpAction = Value
    End Set
  End Property

  Public Property TextValue() As String
    Get
      Return m_strTextValue
    End Get
    Set(ByVal Value As String)
      m_strTextValue = Value
    End Set
  End Property

  ''' <summary>
  ''' Read by TextDialog after the dialog closes; this is the project's _Constants enum, not the
  ''' Windows Forms result.
  ''' </summary>
  Public ReadOnly Property DialogResult() As _Constants.DialogResultEnum
    Get
      Return m_intDialogResult
    End Get
  End Property

  Public Property Title() As String
    Get
      Return Me.Text
    End Get
    Set(ByVal Title As String)
      Me.Text = Title
    End Set
  End Property

  Public Property Instructions() As String
    Get
      Return Me.lblInstructions.Text
    End Get
    Set(ByVal Instructions As String)
      Me.lblInstructions.Text = Instructions
    End Set
  End Property

  Public Property DialogWidth() As Integer
    Get
      Return m_intDialogWidth
    End Get
    Set(ByVal Value As Integer)
      m_intDialogWidth = Value
    End Set
  End Property

#End Region

#Region " Private Methods - Events "

  Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Populate()
  End Sub

  Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
    On Error Resume Next

    ' TextValue is left untouched, so callers still see the value they set before showing the
    ' dialog.
    m_intDialogResult = _Constants.DialogResultEnum.Cancel

    Me.Close()

  End Sub

  Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
    On Error Resume Next

    Dim bolOK As Boolean

    If Not (m_objValidation Is Nothing) Then
      ' If ValidateText throws, On Error Resume Next skips the assignment, so bolOK stays False
      ' and the dialog stays open.
      bolOK = m_objValidation.ValidateText(txtValue.Text)
    Else
      bolOK = True
    End If

    ' When validation fails, the form stays open and neither the stored text nor the result
    ' changes.
    If (bolOK) Then
      m_strTextValue = txtValue.Text
      m_intDialogResult = _Constants.DialogResultEnum.OK
      Me.Close()
    End If

  End Sub

  Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
    If Not (m_objHelpAction Is Nothing) Then
      m_objHelpAction.ShowHelp()
    End If
  End Sub

#End Region

#Region " Private Methods - Populate "

  Private Sub Populate()
    Dim bolLoading As Boolean
    Dim intButtonGap As Integer

    ' The gap is measured from the designer positions before any button moves. For example, an OK
    ' right edge of 200 and a Cancel left of 210 give a gap of 10.
    intButtonGap = cmdCancel.Left - cmdOK.Right

    ' Saves the previous loading state and restores it at the end, so a nested call does not clear
    ' an outer caller's flag.
    bolLoading = m_bolLoading
    m_bolLoading = True

    txtValue.Text = m_strTextValue

    If Not (m_objHelpAction Is Nothing) Then
      cmdHelp.Visible = True
      cmdHelp.Enabled = True

      ' Buttons are laid out right to left from Help: Cancel one gap left of Help, then OK one gap
      ' left of Cancel.
      cmdCancel.Left = cmdHelp.Left - cmdCancel.Width - intButtonGap
      cmdOK.Left = cmdCancel.Left - cmdOK.Width - intButtonGap

    Else
      cmdHelp.Visible = False
      cmdHelp.Enabled = False

      ' Without Help, Cancel's right edge lines up with the text box's right edge. For example, a
      ' box with Left 12 and Width 300 and a Cancel Width of 75 give Cancel.Left 237; an OK Width
      ' of 75 with a gap of 10 then gives OK.Left 152.
      cmdCancel.Left = txtValue.Left + txtValue.Width - cmdCancel.Width
      cmdOK.Left = cmdCancel.Left - cmdOK.Width - intButtonGap

    End If

    m_bolLoading = bolLoading

  End Sub

#End Region


End Class
