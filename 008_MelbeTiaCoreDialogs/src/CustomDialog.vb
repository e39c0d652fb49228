' Holds the settings for a modal message dialog with up to five captioned buttons, an optional
' checkbox, an error-image flag and sizes, and shows them through a CustomDialogForm. Callers set
' the properties first and then call Show. Show copies every setting onto a new form, blocks until
' the form closes, and writes the result and the checkbox state back into this object. After Show
' returns, DialogResult and CheckboxSelected hold the outcome, and a later Show on the same
' instance starts with the checkbox state from the last run.
Option Explicit On

Imports MelbeTia.Core.Functions

Public Class CustomDialog

    Private m_strTitle As String
    Private m_strDialogText As String
    ''' <summary>
    ''' Button captions start as empty strings rather than Nothing, so Show always hands the form a
    ''' string value for each button, even when the caller never sets one.
    ''' </summary>
    Private m_strButton1 As String = ""
    Private m_strButton2 As String = ""
    Private m_strButton3 As String = ""
    Private m_strButton4 As String = ""
    Private m_strButton5 As String = ""
    Private m_strCheckbox As String
    Private m_bolAllowF1 As Boolean
    Private m_bolAllowF12 As Boolean
    Private m_intDialogWidth As Integer
    Private m_intDialogHeight As Integer
    Private m_intButtonWidth As Integer
    ''' <summary>
    ''' The per-button widths default to 0, while the shared m_intButtonWidth is set to 72 in the
    ''' constructor; Show passes both kinds to the form unchanged.
    ''' </summary>
    Private m_intButtonWidth1 As Integer
    Private m_intButtonWidth2 As Integer
    Private m_intButtonWidth3 As Integer
    Private m_intButtonWidth4 As Integer
    Private m_intButtonWidth5 As Integer
    ''' <summary>
    ''' Show stores this value as the result before it reads the form's result, so it is what
    ''' DialogResult reports if that read fails.
    ''' </summary>
    Private m_intDefaultDialogResult As CustomDialogResultEnum = CustomDialogResultEnum.CustomButton1
    ''' <summary>
    ''' This stays at the enum's default value until Show runs; only Show assigns it, and the
    ''' read-only DialogResult property exposes it.
    ''' </summary>
    Private m_intDialogResult As CustomDialogResultEnum
    ''' <summary>
    ''' This is both an input and an output: Show sends it to the form as the starting checkbox
    ''' state and then overwrites it with the form's state after the dialog closes.
    ''' </summary>
    Private m_bolCheckboxSelected As Boolean
    Private m_bolShowInTaskbar As Boolean = False
    Private m_bolShowTopMost As Boolean = False
    Private m_bolShowErrorImage As Boolean

    ''' <summary>
    ''' These defaults give a 335 by 175 dialog with 72-wide buttons. Title, DialogText and Checkbox
    ''' stay Nothing, and the five individual button widths stay 0 until a caller sets them.
    ''' </summary>
    Public Sub New()
        m_intButtonWidth = 72
        m_intDialogWidth = 335
        m_intDialogHeight = 175
    End Sub

    Public Property Title() As String
        Get
            Return m_strTitle
        End Get
        Set(ByVal value As String)
            m_strTitle = value
        End Set
    End Property

    Public Property DialogText() As String
        Get
            Return m_strDialogText
        End Get
        Set(ByVal value As String)
            m_strDialogText = value
        End Set
    End Property

    Public Property Button1() As String
        Get
            Return m_strButton1
        End Get
        Set(ByVal value As String)
            m_strButton1 = value
        End Set
    End Property

    Public Property Button2() As String
        Get
            Return m_strButton2
        End Get
        Set(ByVal value As String)
            m_strButton2 = value
        End Set
    End Property

    Public Property Button3() As String
        Get
            Return m_strButton3
        End Get
        Set(ByVal value As String)
            m_strButton3 = value
        End Set
    End Property

    Public Property Button4() As String
        Get
            Return m_strButton4
        End Get
        Set(ByVal value As String)
            m_strButton4 = value
        End Set
    End Property

    Public Property Button5() As String
        Get
            Return m_strButton5
        End Get
        Set(ByVal value As String)
            m_strButton5 = value
        End Set
    End Property

    Public Property AllowF1() As Boolean
        Get
            Return m_bolAllowF1
        End Get
        Set(ByVal value As Boolean)
            m_bolAllowF1 = value
        End Set
    End Property

    Public Property AllowF12() As Boolean
        Get
            Return m_bolAllowF12
        End Get
        Set(ByVal value As Boolean)
            m_bolAllowF12 = value
        End Set
    End Property

    Public Property Checkbox() As String
        Get
            Return m_strCheckbox
        End Get
        Set(ByVal value As String)
            m_strCheckbox = value
        End Set
    End Property

    Public Property CheckboxSelected() As Boolean
        Get
            Return m_bolCheckboxSelected
        End Get
        Set(ByVal value As Boolean)
            m_bolCheckboxSelected = value
        End Set
    End Property

    Public Property ButtonWidth() As Integer
        Get
            Return m_intButtonWidth
        End Get
        Set(ByVal value As Integer)
            m_intButtonWidth = value
        End Set
    End Property

    Public Property ButtonWidth1() As Integer
        Get
            Return m_intButtonWidth1
        End Get
        Set(ByVal value As Integer)
            m_intButtonWidth1 = value
        End Set
    End Property

    Public Property ButtonWidth2() As Integer
        Get
            Return m_intButtonWidth2
        End Get
        Set(ByVal value As Integer)
            m_intButtonWidth2 = value
        End Set
    End Property

    Public Property ButtonWidth3() As Integer
        Get
            Return m_intButtonWidth3
        End Get
        Set(ByVal value As Integer)
            m_intButtonWidth3 = value
        End Set
    End Property

    Public Property ButtonWidth4() As Integer
        Get
            Return m_intButtonWidth4
        End Get
        Set(ByVal value As Integer)
            m_intButtonWidth4 = value
        End Set
    End Property

    Public Property ButtonWidth5() As Integer
        Get
            Return m_intButtonWidth5
        End Get
        Set(ByVal value As Integer)
            m_intButtonWidth5 = value
        End Set
    End Property

    Public Property DialogWidth() As Integer
        Get
            Return m_intDialogWidth
        End Get
        Set(ByVal value As Integer)
            m_intDialogWidth = value
        End Set
    End Property

    Public Property DialogHeight() As Integer
        Get
            Return m_intDialogHeight
        End Get
        Set(ByVal value As Integer)
            m_intDialogHeight = value
        End Set
    End Property

    Public Property DefaultDialogResult() As CustomDialogResultEnum
        Get
            Return m_intDefaultDialogResult
        End Get
        Set(ByVal value As CustomDialogResultEnum)
            m_intDefaultDialogResult = value
        End Set
    End Property

    ''' <summary>
    ''' There is no setter because the value comes only from the last call to Show.
    ''' </summary>
    Public ReadOnly Property DialogResult() As CustomDialogResultEnum
        Get
            Return m_intDialogResult
        End Get
    End Property

    Public Property ShowErrorImage() As Boolean
        Get
            Return m_bolShowErrorImage
        End Get
        Set(ByVal value As Boolean)
            m_bolShowErrorImage = value
        End Set
    End Property

    ''' <summary>
    ''' This doesn't seem to work. I don't think there is a way to make a stand alone dialog appear top most.
    ''' </summary>
    Public Property ShowTopMost As Boolean
        Get
            Return m_bolShowTopMost
        End Get
        Set(ByVal value As Boolean)
            m_bolShowTopMost = value
        End Set
    End Property

    ''' <summary>
    ''' This may not work either. Not tested.
    ''' </summary>
    Public Property ShowInTaskbar As Boolean
        Get
            Return m_bolShowInTaskbar
        End Get
        Set(ByVal value As Boolean)
            m_bolShowInTaskbar = value
        End Set
    End Property

    ''' <summary>
    ''' Runs the dialog modally and returns the chosen result. The same value is also kept in
    ''' DialogResult, and the checkbox state is copied back into CheckboxSelected.
    ''' </summary>
    Public Function Show() As CustomDialogResultEnum
        ' Because of this, any error while copying settings, showing the form or reading it back
        ' is skipped, and execution moves on to the next statement. The function therefore always
        ' reaches its Return without raising an error.
        On Error Resume Next

        ' A fresh form is created on every call, so no state from an earlier showing carries over
        ' except what this object copies in.
        Dim objCustomDialog As New CustomDialogForm
        objCustomDialog.Title = Me.m_strTitle
        objCustomDialog.DialogText = Me.m_strDialogText
        objCustomDialog.Button1 = Me.m_strButton1
        objCustomDialog.Button2 = Me.m_strButton2
        objCustomDialog.Button3 = Me.m_strButton3
        objCustomDialog.Button4 = Me.m_strButton4
        objCustomDialog.Button5 = Me.m_strButton5
        objCustomDialog.AllowF1 = Me.m_bolAllowF1
        objCustomDialog.AllowF12 = Me.m_bolAllowF12
        objCustomDialog.Checkbox = Me.m_strCheckbox
        objCustomDialog.CheckboxSelected = Me.m_bolCheckboxSelected
        objCustomDialog.DialogWidth = Me.m_intDialogWidth
        objCustomDialog.DialogHeight = Me.m_intDialogHeight
        objCustomDialog.ButtonWidth = Me.m_intButtonWidth
        objCustomDialog.ButtonWidth1 = Me.m_intButtonWidth1
        objCustomDialog.ButtonWidth2 = Me.m_intButtonWidth2
        objCustomDialog.ButtonWidth3 = Me.m_intButtonWidth3
        objCustomDialog.ButtonWidth4 = Me.m_intButtonWidth4
        objCustomDialog.ButtonWidth5 = Me.m_intButtonWidth5
        objCustomDialog.DefaultDialogResult = Me.m_intDefaultDialogResult
        objCustomDialog.ShowErrorImage = Me.m_bolShowErrorImage

        'Note: For some reason, this is not working for a stand alone dialog.
        objCustomDialog.TopMost = Me.m_bolShowTopMost

        'It is possible to set this below, but it may not work.
        objCustomDialog.ShowInTaskbar = Me.m_bolShowInTaskbar


        ' This blocks until the form closes. The return value of ShowDialog is ignored, and the
        ' outcome is read from the form's properties below.
        objCustomDialog.ShowDialog()

        ' Setting the default first makes it the fallback. If reading the form's DialogResult on
        ' the next line raises an error, On Error Resume Next skips that assignment, and the
        ' default stays as the result.
        Me.m_intDialogResult = Me.m_intDefaultDialogResult
        Me.m_intDialogResult = objCustomDialog.DialogResult

        ' The checkbox state is read back before the form is disposed, so the caller sees what the
        ' user left selected.
        Me.m_bolCheckboxSelected = objCustomDialog.CheckboxSelected
        ' The form is disposed only after all values have been read from it. Moving this line
        ' earlier would make the reads above run against a disposed form.
        objCustomDialog.Dispose()
        objCustomDialog = Nothing

        ' This returns the same value that the DialogResult property now reports.
        Return Me.m_intDialogResult
    End Function

End Class
