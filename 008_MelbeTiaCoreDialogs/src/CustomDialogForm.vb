' Shows a configurable message dialog with up to five caption-driven buttons, an optional
' checkbox, an optional error image and optional F1/F12 shortcuts, and records which choice closed
' it. The caller sets the properties before the form loads. The Load handler then calls
' PopulateButtons, which scales sizes from a 640-unit reference width and lays out the text and
' buttons, and only afterwards seeds the result with DefaultDialogResult. Captions fill the five
' physical buttons from the right, so cmdButtonE always holds the highest-numbered caption. Each
' click handler maps its physical button back to a logical CustomButtonN by checking which
' captions are set. The caller reads DialogResult and CheckboxSelected after the form closes; a
' close that goes through no handler leaves the default result in place.
Option Strict On

Imports System.Windows.Forms

Friend Class CustomDialogForm

    ' Easy customisation of the buttons and dialog text
    Private m_strTitle As String
    Private m_strDialogText As String
    Private m_strButton1 As String
    Private m_strButton2 As String
    Private m_strButton3 As String
    Private m_strButton4 As String
    Private m_strButton5 As String
    Private m_strCheckbox As String
    ''' <summary>
    ''' When False, pressing the matching key does nothing and the dialog stays open.
    ''' </summary>
    Private m_bolAllowF1 As Boolean
    Private m_bolAllowF12 As Boolean

    ''' <summary>
    ''' These sizes are in units of a 640-wide reference form and are multiplied by the current
    ''' width ratio in PopulateButtons, so they are not raw pixels.
    ''' </summary>
    Private m_intDialogWidth As Integer
    Private m_intDialogHeight As Integer
    ''' <summary>
    ''' ButtonWidth applies to every button; each non-zero ButtonWidthN then overrides it for the
    ''' logical caption N, wherever that caption lands among the physical buttons.
    ''' </summary>
    Private m_intButtonWidth As Integer
    Private m_intButtonWidth1 As Integer
    Private m_intButtonWidth2 As Integer
    Private m_intButtonWidth3 As Integer
    Private m_intButtonWidth4 As Integer
    Private m_intButtonWidth5 As Integer

    ''' <summary>
    ''' The default is copied into the result on load and also chooses which button gets focus, so
    ''' it also covers closes that go through none of the handlers below.
    ''' </summary>
    Private m_intDefaultDialogResult As CustomDialogResultEnum
    Private m_intDialogResult As CustomDialogResultEnum
    Private m_bolCheckboxSelected As Boolean

    Private m_bolShowErrorImage As Boolean

    ''' <summary>
    ''' True while PopulateButtons is writing to controls, so that change events raised by that code
    ''' are not mistaken for user input.
    ''' </summary>
    Private m_bolLoading As Boolean

    Public Property Title As String
        Get

            Return m_strTitle

        End Get
        Set(ByVal Value As String)

            m_strTitle = Value

        End Set
    End Property

    Public Property DialogText As String
        Get

            Return m_strDialogText

        End Get
        Set(ByVal Value As String)

            m_strDialogText = Value

        End Set
    End Property

    Public Property Button1 As String
        Get

            Return m_strButton1

        End Get
        Set(ByVal Value As String)

            m_strButton1 = Value

        End Set
    End Property

    Public Property Button2 As String
        Get

            Return m_strButton2

        End Get
        Set(ByVal Value As String)

            m_strButton2 = Value

        End Set
    End Property

    Public Property Button3 As String
        Get

            Return m_strButton3

        End Get
        Set(ByVal Value As String)

            m_strButton3 = Value

        End Set
    End Property

    Public Property Button4 As String
        Get

            Return m_strButton4

        End Get
        Set(ByVal Value As String)

            m_strButton4 = Value

        End Set
    End Property

    Public Property Button5 As String
        Get

            Return m_strButton5

        End Get
        Set(ByVal Value As String)

            m_strButton5 = Value

        End Set
    End Property

    Public Property AllowF1 As Boolean
        Get

            Return m_bolAllowF1

        End Get
        Set(ByVal Value As Boolean)

            m_bolAllowF1 = Value

        End Set
    End Property

    Public Property AllowF12 As Boolean
        Get

            Return m_bolAllowF12

        End Get
        Set(ByVal Value As Boolean)

            m_bolAllowF12 = Value

        End Set
    End Property

    Public Property Checkbox As String
        Get

            Return m_strCheckbox

        End Get
        Set(ByVal Value As String)

            m_strCheckbox = Value

        End Set
    End Property

    Public Property CheckboxSelected As Boolean
        Get

            Return m_bolCheckboxSelected

        End Get
        Set(ByVal Value As Boolean)

            m_bolCheckboxSelected = Value

        End Set
    End Property

    Public Property DialogWidth As Integer
        Get

            Return m_intDialogWidth

        End Get
        Set(ByVal Value As Integer)

            m_intDialogWidth = Value

        End Set
    End Property

    Public Property DialogHeight As Integer
        Get

            Return m_intDialogHeight

        End Get
        Set(ByVal Value As Integer)

            m_intDialogHeight = Value

        End Set
    End Property

    Public Property ButtonWidth As Integer
        Get

            Return m_intButtonWidth

        End Get
        Set(ByVal Value As Integer)

            m_intButtonWidth = Value

        End Set
    End Property

    Public Property ButtonWidth1 As Integer
        Get

            Return m_intButtonWidth1

        End Get
        Set(ByVal Value As Integer)

            m_intButtonWidth1 = Value

        End Set
    End Property

    Public Property ButtonWidth2 As Integer
        Get

            Return m_intButtonWidth2

        End Get
        Set(ByVal Value As Integer)

            m_intButtonWidth2 = Value

        End Set
    End Property

    Public Property ButtonWidth3 As Integer
        Get

            Return m_intButtonWidth3

        End Get
        Set(ByVal Value As Integer)

            m_intButtonWidth3 = Value

        End Set
    End Property

    Public Property ButtonWidth4 As Integer
        Get

            Return m_intButtonWidth4

        End Get
        Set(ByVal Value As Integer)

            m_intButtonWidth4 = Value

        End Set
    End Property

    Public Property ButtonWidth5 As Integer
        Get

            Return m_intButtonWidth5

        End Get
        Set(ByVal Value As Integer)

            m_intButtonWidth5 = Value

        End Set
    End Property

    Public Property DefaultDialogResult As CustomDialogResultEnum
        Get

            Return m_intDefaultDialogResult

        End Get
        Set(ByVal Value As CustomDialogResultEnum)

            m_intDefaultDialogResult = Value

        End Set
    End Property

    ''' <summary>
    ''' Written only by Form_Load, the key handler and the click handlers; read it after the form
    ''' has closed.
    ''' </summary>
    Public ReadOnly Property DialogResult() As CustomDialogResultEnum
        Get

            Return m_intDialogResult

        End Get
    End Property

    Public Property ShowErrorImage As Boolean
        Get

            Return m_bolShowErrorImage

        End Get
        Set(ByVal Value As Boolean)

            m_bolShowErrorImage = Value

        End Set
    End Property

    ''' <summary>
    ''' PopulateButtons runs first, and the default result is assigned afterwards, so any close
    ''' before a button is pressed still reports DefaultDialogResult.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        PopulateButtons()

        m_intDialogResult = m_intDefaultDialogResult

    End Sub

    ''' <summary>
    ''' F1 and F12 close the dialog only when allowed; other keys, and disallowed ones, fall through
    ''' unhandled.
    ''' </summary>
    Private Sub Form_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Keys.F1
                If m_bolAllowF1 Then
                    m_intDialogResult = CustomDialogResultEnum.F1
                    Me.Close()
                    e.Handled = True
                End If

            Case Keys.F12
                If m_bolAllowF12 Then
                    m_intDialogResult = CustomDialogResultEnum.F12
                    Me.Close()
                    e.Handled = True
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Setting Checked during PopulateButtons would raise this event, so the loading guard stops
    ''' that write from being echoed back into the field.
    ''' </summary>
    Private Sub chkCheckbox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkCheckbox.CheckedChanged

        If m_bolLoading Then
            Exit Sub
        End If

        m_bolCheckboxSelected = chkCheckbox.Checked

    End Sub

    ''' <summary>
    ''' cmdButtonA is only given text when all five captions are set, so it always stands for
    ''' CustomButton1.
    ''' </summary>
    Private Sub cmdButtonA_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdButtonA.Click

        If Len(m_strButton5) > 0 Then
            m_intDialogResult = CustomDialogResultEnum.CustomButton1
        Else
            m_intDialogResult = CustomDialogResultEnum.CustomButton1
        End If

        Me.Close()

    End Sub

    ''' <summary>
    ''' The physical-to-logical mapping depends on how many captions are set. For example, with four
    ''' captions cmdButtonB shows Button1, so it returns CustomButton1.
    ''' </summary>
    Private Sub cmdButtonB_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdButtonB.Click

        Select Case True
            Case Len(m_strButton5) > 0
                m_intDialogResult = CustomDialogResultEnum.CustomButton2
            Case Len(m_strButton4) > 0
                m_intDialogResult = CustomDialogResultEnum.CustomButton1
            Case Else
                m_intDialogResult = CustomDialogResultEnum.CustomButton1
        End Select

        Me.Close()

    End Sub

    ''' <summary>
    ''' Example: with captions Yes, No and Cancel in Button1 to Button3, cmdButtonC shows Yes.
    ''' Button5 and Button4 are empty and Button3 is set, so this returns CustomButton1.
    ''' </summary>
    Private Sub cmdButtonC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdButtonC.Click

        Select Case True
            Case Len(m_strButton5) > 0
                m_intDialogResult = CustomDialogResultEnum.CustomButton3
            Case Len(m_strButton4) > 0
                m_intDialogResult = CustomDialogResultEnum.CustomButton2
            Case Len(m_strButton3) > 0
                m_intDialogResult = CustomDialogResultEnum.CustomButton1
            Case Else
                m_intDialogResult = CustomDialogResultEnum.CustomButton1
        End Select

        Me.Close()

    End Sub

    ''' <summary>
    ''' With three captions, cmdButtonD shows Button2, so it returns CustomButton2; with two
    ''' captions it shows Button1.
    ''' </summary>
    Private Sub cmdButtonD_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdButtonD.Click

        Select Case True
            Case Len(m_strButton5) > 0
                m_intDialogResult = CustomDialogResultEnum.CustomButton4
            Case Len(m_strButton4) > 0
                m_intDialogResult = CustomDialogResultEnum.CustomButton3
            Case Len(m_strButton3) > 0
                m_intDialogResult = CustomDialogResultEnum.CustomButton2
            Case Len(m_strButton2) > 0
                m_intDialogResult = CustomDialogResultEnum.CustomButton1
            Case Else
                m_intDialogResult = CustomDialogResultEnum.CustomButton1
        End Select

        Me.Close()

    End Sub

    ''' <summary>
    ''' cmdButtonE always holds the highest set caption, so its result equals that caption's number.
    ''' When no caption is set it shows "Close" and reports CustomButton1.
    ''' </summary>
    Private Sub cmdButtonE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdButtonE.Click

        Select Case True
            Case Len(m_strButton5) > 0
                m_intDialogResult = CustomDialogResultEnum.CustomButton5
            Case Len(m_strButton4) > 0
                m_intDialogResult = CustomDialogResultEnum.CustomButton4
            Case Len(m_strButton3) > 0
                m_intDialogResult = CustomDialogResultEnum.CustomButton3
            Case Len(m_strButton2) > 0
                m_intDialogResult = CustomDialogResultEnum.CustomButton2
            Case Len(m_strButton1) > 0
                m_intDialogResult = CustomDialogResultEnum.CustomButton1
            Case Else
                m_intDialogResult = CustomDialogResultEnum.CustomButton1
        End Select

        Me.Close()

    End Sub

    ''' <summary>
    ''' Runs once from Form_Load, before the result is seeded. The ordering within it matters: the
    ''' scale is taken before the form is resized, and widths and enabled states are set before the
    ''' horizontal layout reads them.
    ''' </summary>
    Private Sub PopulateButtons()

        Dim sngScaleWidth As Double
        Dim intHorizontalBorderGap As Integer

        Dim bolLoading As Boolean

        Dim bolMultiLine As Boolean

        ' The ratio uses the form's width before it is resized below. For example, an 800-wide
        ' form gives 1.25, so the gap becomes CInt(8 * 1.25) = 10 and a DialogWidth of 480 becomes
        ' 600.
        sngScaleWidth = (Me.Width / 640.0#)
        intHorizontalBorderGap = CInt(8.0# * sngScaleWidth)

        ' The previous flag is saved and restored at the end rather than reset to False, so an
        ' outer caller that already set it keeps it set.
        bolLoading = m_bolLoading
        m_bolLoading = True

        ' If any caption contains a line break, all buttons are made taller further down so that
        ' both lines fit.
        bolMultiLine = m_strButton1.Contains(Environment.NewLine) Or _
            m_strButton2.Contains(Environment.NewLine) Or _
            m_strButton3.Contains(Environment.NewLine) Or _
            m_strButton4.Contains(Environment.NewLine) Or _
            m_strButton5.Contains(Environment.NewLine)

        ' The height is scaled by the width ratio as well, so the form keeps the aspect of its
        ' reference units.
        Me.Width = CInt(m_intDialogWidth * sngScaleWidth)
        Me.Height = CInt(m_intDialogHeight * sngScaleWidth)

        ' With the image shown, the text starts one gap to the right of it. Without it, the text
        ' takes over the image's left edge.
        If m_bolShowErrorImage Then
            lblText.Left = ErrorImage.Left + ErrorImage.Width + intHorizontalBorderGap
        Else
            lblText.Left = ErrorImage.Left
        End If

        ' The right margin is set equal to the image's left offset, and the height leaves the
        ' label's top offset free both above and below it.
        lblText.Width = fraText.Width - lblText.Left - ErrorImage.Left
        lblText.Height = fraText.Height - (lblText.Top * 2)

        Me.Text = m_strTitle
        lblText.Text = m_strDialogText

        ' Every button first gets the common width. The per-caption overrides in each branch below
        ' only replace it when non-zero.
        cmdButtonA.Width = CInt(m_intButtonWidth * sngScaleWidth)
        cmdButtonB.Width = CInt(m_intButtonWidth * sngScaleWidth)
        cmdButtonC.Width = CInt(m_intButtonWidth * sngScaleWidth)
        cmdButtonD.Width = CInt(m_intButtonWidth * sngScaleWidth)
        cmdButtonE.Width = CInt(m_intButtonWidth * sngScaleWidth)

        ' The highest non-empty caption decides the case. Captions are packed right to left ending
        ' at cmdButtonE, and unused buttons on the left get empty text so they are hidden later. A
        ' gap, such as Button2 empty with Button3 set, leaves an empty middle button that is
        ' hidden in the same way.
        Select Case True
            Case Len(m_strButton5) > 0
                cmdButtonE.Text = m_strButton5
                cmdButtonD.Text = m_strButton4
                cmdButtonC.Text = m_strButton3
                cmdButtonB.Text = m_strButton2
                cmdButtonA.Text = m_strButton1
                If m_intButtonWidth5 <> 0 Then
                    cmdButtonE.Width = CInt(m_intButtonWidth5 * sngScaleWidth)
                End If
                If m_intButtonWidth4 <> 0 Then
                    cmdButtonD.Width = CInt(m_intButtonWidth4 * sngScaleWidth)
                End If
                If m_intButtonWidth3 <> 0 Then
                    cmdButtonC.Width = CInt(m_intButtonWidth3 * sngScaleWidth)
                End If
                If m_intButtonWidth2 <> 0 Then
                    cmdButtonB.Width = CInt(m_intButtonWidth2 * sngScaleWidth)
                End If
                If m_intButtonWidth1 <> 0 Then
                    cmdButtonA.Width = CInt(m_intButtonWidth1 * sngScaleWidth)
                End If
                ' The focused button matches the default result's caption; any other value focuses
                ' the rightmost button.
                Select Case m_intDefaultDialogResult
                    Case CustomDialogResultEnum.CustomButton1
                        cmdButtonA.Focus()
                    Case CustomDialogResultEnum.CustomButton2
                        cmdButtonB.Focus()
                    Case CustomDialogResultEnum.CustomButton3
                        cmdButtonC.Focus()
                    Case CustomDialogResultEnum.CustomButton4
                        cmdButtonD.Focus()
                    Case CustomDialogResultEnum.CustomButton5
                        cmdButtonE.Focus()
                    Case Else
                        cmdButtonE.Focus()
                End Select

            ' With four captions, everything shifts one place to the right, so CustomButton1 lives
            ' on cmdButtonB and cmdButtonA is left blank.
            Case Len(m_strButton4) > 0
                cmdButtonE.Text = m_strButton4
                cmdButtonD.Text = m_strButton3
                cmdButtonC.Text = m_strButton2
                cmdButtonB.Text = m_strButton1
                cmdButtonA.Text = ""
                If m_intButtonWidth4 <> 0 Then
                    cmdButtonE.Width = CInt(m_intButtonWidth4 * sngScaleWidth)
                End If
                If m_intButtonWidth3 <> 0 Then
                    cmdButtonD.Width = CInt(m_intButtonWidth3 * sngScaleWidth)
                End If
                If m_intButtonWidth2 <> 0 Then
                    cmdButtonC.Width = CInt(m_intButtonWidth2 * sngScaleWidth)
                End If
                If m_intButtonWidth1 <> 0 Then
                    cmdButtonB.Width = CInt(m_intButtonWidth1 * sngScaleWidth)
                End If
                Select Case m_intDefaultDialogResult
                    Case CustomDialogResultEnum.CustomButton1
                        cmdButtonB.Focus()
                    Case CustomDialogResultEnum.CustomButton2
                        cmdButtonC.Focus()
                    Case CustomDialogResultEnum.CustomButton3
                        cmdButtonD.Focus()
                    Case CustomDialogResultEnum.CustomButton4
                        cmdButtonE.Focus()
                    Case Else
                        cmdButtonE.Focus()
                End Select

            Case Len(m_strButton3) > 0
                cmdButtonE.Text = m_strButton3
                cmdButtonD.Text = m_strButton2
                cmdButtonC.Text = m_strButton1
                cmdButtonB.Text = ""
                cmdButtonA.Text = ""
                If m_intButtonWidth3 <> 0 Then
                    cmdButtonE.Width = CInt(m_intButtonWidth3 * sngScaleWidth)
                End If
                If m_intButtonWidth2 <> 0 Then
                    cmdButtonD.Width = CInt(m_intButtonWidth2 * sngScaleWidth)
                End If
                If m_intButtonWidth1 <> 0 Then
                    cmdButtonC.Width = CInt(m_intButtonWidth1 * sngScaleWidth)
                End If
                Select Case m_intDefaultDialogResult
                    Case CustomDialogResultEnum.CustomButton1
                        cmdButtonC.Focus()
                    Case CustomDialogResultEnum.CustomButton2
                        cmdButtonD.Focus()
                    Case CustomDialogResultEnum.CustomButton3
                        cmdButtonE.Focus()
                    Case Else
                        cmdButtonE.Focus()
                End Select

            Case Len(m_strButton2) > 0
                cmdButtonE.Text = m_strButton2
                cmdButtonD.Text = m_strButton1
                cmdButtonC.Text = ""
                cmdButtonB.Text = ""
                cmdButtonA.Text = ""
                If m_intButtonWidth2 <> 0 Then
                    cmdButtonE.Width = CInt(m_intButtonWidth2 * sngScaleWidth)
                End If
                If m_intButtonWidth1 <> 0 Then
                    cmdButtonD.Width = CInt(m_intButtonWidth1 * sngScaleWidth)
                End If
                Select Case m_intDefaultDialogResult
                    Case CustomDialogResultEnum.CustomButton1
                        cmdButtonD.Focus()
                    Case CustomDialogResultEnum.CustomButton2
                        cmdButtonE.Focus()
                    Case Else
                        cmdButtonE.Focus()
                End Select

            Case Len(m_strButton1) > 0
                cmdButtonE.Text = m_strButton1
                cmdButtonD.Text = ""
                cmdButtonC.Text = ""
                cmdButtonB.Text = ""
                cmdButtonA.Text = ""
                If m_intButtonWidth1 <> 0 Then
                    cmdButtonE.Width = CInt(m_intButtonWidth1 * sngScaleWidth)
                End If
                Select Case m_intDefaultDialogResult
                    Case Else
                        cmdButtonE.Focus()
                End Select

            ' No captions at all: a single "Close" button is shown, sized by ButtonWidth1 if set,
            ' and clicking it reports CustomButton1.
            Case Else
                cmdButtonE.Text = "Close"
                cmdButtonD.Text = ""
                cmdButtonC.Text = ""
                cmdButtonB.Text = ""
                cmdButtonA.Text = ""
                If m_intButtonWidth1 <> 0 Then
                    cmdButtonE.Width = CInt(m_intButtonWidth1 * sngScaleWidth)
                End If
                Select Case m_intDefaultDialogResult
                    Case 0
                        cmdButtonE.Focus()
                    Case Else
                        cmdButtonE.Focus()
                End Select
        End Select

        ' Setting Checked here can raise CheckedChanged, which the loading flag set above ignores.
        chkCheckbox.Text = m_strCheckbox
        chkCheckbox.Checked = m_bolCheckboxSelected

        ' Visibility follows the text, so a button or checkbox with an empty caption disappears.
        cmdButtonE.Visible = (cmdButtonE.Text.Length > 0)
        cmdButtonD.Visible = (cmdButtonD.Text.Length > 0)
        cmdButtonC.Visible = (cmdButtonC.Text.Length > 0)
        cmdButtonB.Visible = (cmdButtonB.Text.Length > 0)
        cmdButtonA.Visible = (cmdButtonA.Text.Length > 0)
        chkCheckbox.Visible = (chkCheckbox.Text.Length > 0)

        ' Enabled mirrors Visible, and the horizontal layout below uses Enabled to decide which
        ' slots to close up.
        cmdButtonE.Enabled = cmdButtonE.Visible
        cmdButtonD.Enabled = cmdButtonD.Visible
        cmdButtonC.Enabled = cmdButtonC.Visible
        cmdButtonB.Enabled = cmdButtonB.Visible
        cmdButtonA.Enabled = cmdButtonA.Visible
        chkCheckbox.Enabled = chkCheckbox.Visible

        ' Only cmdButtonA's height is scaled; the others copy it, so all buttons end up the same
        ' height even if their designer heights differ.
        If bolMultiLine = True Then
            cmdButtonA.Height = CInt(cmdButtonA.Height * 1.5)
            cmdButtonB.Height = cmdButtonA.Height
            cmdButtonC.Height = cmdButtonA.Height
            cmdButtonD.Height = cmdButtonA.Height
            cmdButtonE.Height = cmdButtonA.Height
        End If

        ' Buttons are centred vertically in the button strip using integer division, and all share
        ' the same top edge.
        cmdButtonA.Top = (fraButtons.Height - cmdButtonA.Height) \ 2
        cmdButtonB.Top = cmdButtonA.Top
        cmdButtonC.Top = cmdButtonA.Top
        cmdButtonD.Top = cmdButtonA.Top
        cmdButtonE.Top = cmdButtonA.Top

        ' Buttons are laid out right to left, each one gap to the left of its neighbour. When a
        ' neighbour is disabled, the button moves right by that neighbour's width plus one gap and
        ' so takes over its slot. Example: with Button2 empty in a three-caption dialog,
        ' cmdButtonD is disabled, so cmdButtonC ends at E.Left - C.Width - gap, directly left of
        ' cmdButtonE.
        cmdButtonE.Left = fraButtons.Width - cmdButtonE.Width - intHorizontalBorderGap
        cmdButtonD.Left = cmdButtonE.Left - cmdButtonD.Width - intHorizontalBorderGap
        If cmdButtonE.Enabled = False Then
            cmdButtonD.Left = cmdButtonD.Left + cmdButtonE.Width + intHorizontalBorderGap
        End If
        cmdButtonC.Left = cmdButtonD.Left - cmdButtonC.Width - intHorizontalBorderGap
        If cmdButtonD.Enabled = False Then
            cmdButtonC.Left = cmdButtonC.Left + cmdButtonD.Width + intHorizontalBorderGap
        End If
        cmdButtonB.Left = cmdButtonC.Left - cmdButtonB.Width - intHorizontalBorderGap
        If cmdButtonC.Enabled = False Then
            cmdButtonB.Left = cmdButtonB.Left + cmdButtonC.Width + intHorizontalBorderGap
        End If
        ' Hidden buttons still get positions, but they stay invisible and disabled, so only the
        ' visible ones appear as a contiguous right-aligned row.
        cmdButtonA.Left = cmdButtonB.Left - cmdButtonA.Width - intHorizontalBorderGap
        If cmdButtonB.Enabled = False Then
            cmdButtonA.Left = cmdButtonA.Left + cmdButtonB.Width + intHorizontalBorderGap
        End If

        ' The checkbox is centred vertically in the button strip, with Maths.Max applying a floor
        ' of 1 to its top.
        chkCheckbox.Top = Maths.Max((fraButtons.Height - chkCheckbox.Height) \ 2, 1)

        If m_bolShowErrorImage Then
            ErrorImage.Visible = True
        Else
            ErrorImage.Visible = False
        End If

        ' Restores the saved flag, so later CheckedChanged events from the user update
        ' CheckboxSelected again.
        m_bolLoading = bolLoading

    End Sub

End Class
