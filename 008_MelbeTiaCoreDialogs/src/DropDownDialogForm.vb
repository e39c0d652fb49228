' A modal picker with a combo box, an instruction label, a description label and OK, Cancel and
' Help buttons. On Load it fills the combo from Items and selects the item equal to SelectedItem,
' or else the first one. It then places the buttons according to whether a HelpAction exists and
' shows the description for the selected index. Later selection changes refresh the description.
' OK copies the combo's selection and sets the OK result; Cancel, Escape and the window's close
' button leave Cancel. Enter and Escape are routed through a KeyCodeHandler to the same click
' handlers.
#Region "Imports"

Imports System.Windows.Forms

#End Region ' Imports

Friend Class DropDownDialogForm

#Region "Members"

    Private m_objItems As Object()
    Private m_objDescriptions As Object()
    Private m_objSelectedItem As Object
    Private m_objHelpAction As IHelpAction
    ''' <summary>
    ''' Starts as Cancel, so closing the window any way other than OK reports Cancel.
    ''' </summary>
    Private m_intDialogResult As _Constants.DialogResultEnum
    ''' <summary>
    ''' Guards Form_Load against running its fill steps re-entrantly.
    ''' </summary>
    Private m_bolLoading As Boolean
    Private m_objKeyCodehandler As KeyCodeHandler

#End Region ' Members

#Region "Constructors"

    Public Sub New()

        InitializeComponent()

        ' The handler turns on KeyPreview, so these keys act even when the combo box has focus.
        m_objKeyCodehandler = New KeyCodeHandler(Me)
        m_objKeyCodehandler.AddKeyCode(New KeyCodeEvent(Keys.Enter, AddressOf cmdOK_Click))
        ' Keys.Return has the same value as Keys.Enter, so AddKeyCode treats this as a duplicate
        ' and keeps the first registration.
        m_objKeyCodehandler.AddKeyCode(New KeyCodeEvent(Keys.Return, AddressOf cmdOK_Click))
        m_objKeyCodehandler.AddKeyCode(New KeyCodeEvent(Keys.Escape, AddressOf cmdCancel_Click))

        m_objHelpAction = Nothing
        m_objItems = Nothing
        m_objDescriptions = Nothing

        ' Reset here only; a reused form keeps the result of its last close until OK or Cancel
        ' sets it again.
        m_intDialogResult = _Constants.DialogResultEnum.Cancel

    End Sub

#End Region ' Constructors

#Region "Properties"

    Public Property Items As Object()
        Get
            Return m_objItems
        End Get
        Set(value As Object())
            m_objItems = value
        End Set
    End Property

    Public Property Descriptions As Object()
        Get
            Return m_objDescriptions
        End Get
        Set(value As Object())
            m_objDescriptions = value
        End Set
    End Property

    Public Property SelectedItem As Object
        Get
            Return m_objSelectedItem
        End Get
        Set(value As Object)
            m_objSelectedItem = value
        End Set
    End Property

    Public Property Title As String
        Get
            Return Me.Text
        End Get
        Set(value As String)
            Me.Text = value
        End Set
    End Property

    Public Property Instructions As String
        Get
            Return lblList.Text
        End Get
        Set(value As String)
            lblList.Text = value
        End Set
    End Property

    Public Property Style As ComboBoxStyle
        Get
            Return cboList.DropDownStyle
        End Get
        Set(value As ComboBoxStyle)
            cboList.DropDownStyle = value
        End Set
    End Property

    Public Property HelpAction As IHelpAction
        Get
            Return m_objHelpAction
        End Get
        Set(value As IHelpAction)
            m_objHelpAction = value
        End Set
    End Property

    Public ReadOnly Property DialogResult As _Constants.DialogResultEnum
        Get
            Return m_intDialogResult
        End Get
    End Property

#End Region ' Properties

#Region "Event Handlers"

    Private Sub Form_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load

        If Not (m_bolLoading) Then

            m_bolLoading = True

            ' The list must be filled first, because PopulateDescription indexes Descriptions by
            ' cboList.SelectedIndex.
            PopulateList()
            PopulateDescription()

            m_bolLoading = False

        End If

    End Sub

    Private Sub cboList_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboList.SelectedIndexChanged

        ' Also fires when PopulateList assigns SelectedIndex, so the description is already set
        ' once before Load's own call.
        PopulateDescription()

    End Sub

    Private Sub cmdOK_Click(sender As Object, e As System.EventArgs) Handles cmdOK.Click

        ' Takes the list's current selection, which is Nothing when no entry is selected.
        m_objSelectedItem = cboList.SelectedItem
        m_intDialogResult = _Constants.DialogResultEnum.OK

        ' A form shown with ShowDialog is hidden on Close rather than disposed, which lets the
        ' wrapper read its properties afterwards.
        Me.Close()

    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As System.EventArgs) Handles cmdCancel.Click

        m_intDialogResult = _Constants.DialogResultEnum.Cancel

        Me.Close()

    End Sub

    Private Sub cmdHelp_Click(sender As Object, e As System.EventArgs) Handles cmdHelp.Click

        ' Help does not close the dialog or change DialogResult.
        If Not (m_objHelpAction Is Nothing) Then m_objHelpAction.ShowHelp()

    End Sub

#End Region ' Event Handlers

#Region "Methods"

    ''' <summary>
    ''' Fills the combo and right-aligns the buttons; the caller's loading flag is saved and
    ''' restored so a nested call cannot clear it early.
    ''' </summary>
    Private Sub PopulateList()

        Dim intButtonGap As Integer
        Dim intIndex As Integer
        Dim bolLoading As Boolean

        bolLoading = m_bolLoading
        m_bolLoading = True

        cboList.Items.Clear()
        cboList.Items.AddRange(m_objItems)

        ' If no item Equals SelectedItem, the loop leaves SelectedIndex at -1 from Clear, and
        ' PopulateDescription then hides the label.
        If Not (m_objSelectedItem Is Nothing) Then

            For intIndex = 0 To cboList.Items.Count - 1
                If (m_objSelectedItem.Equals(cboList.Items(intIndex))) Then
                    cboList.SelectedIndex = intIndex
                    Exit For
                End If
            Next intIndex

        ElseIf (cboList.Items.Count > 0) Then
            ' Index 0 exists only when Items is not empty.
            cboList.SelectedIndex = 0
        End If

        ' The spacing between Cancel and Help in the designer layout is reused for every gap; with
        ' fraButtons 400 wide, 75-wide buttons and a 6 gap, Help goes to 319, Cancel to 238 and OK
        ' to 157.
        intButtonGap = cmdHelp.Left - cmdCancel.Right

        If Not (m_objHelpAction Is Nothing) Then

            cmdHelp.Visible = True
            cmdHelp.Enabled = True

            cmdHelp.Left = fraButtons.Width - cmdHelp.Width - intButtonGap
            cmdCancel.Left = cmdHelp.Left - cmdCancel.Width - intButtonGap
            cmdOK.Left = cmdCancel.Left - cmdOK.Width - intButtonGap

        Else

            cmdHelp.Visible = False
            cmdHelp.Enabled = False

            ' With no Help button, Cancel moves into Help's slot, giving Cancel 319 and OK 238 in
            ' the same example.
            cmdCancel.Left = fraButtons.Width - cmdCancel.Width - intButtonGap
            cmdOK.Left = cmdCancel.Left - cmdOK.Width - intButtonGap

        End If

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateDescription()

        Try

            ' If Descriptions is Nothing, or the selected index is -1 or past its end (e.g. the
            ' third item with two descriptions), the exception is caught and the label is cleared
            ' and hidden.
            If (m_objDescriptions.Length > 0) Then

                lblDescription.Visible = True
                lblDescription.Text = m_objDescriptions(cboList.SelectedIndex).ToString

            Else
                lblDescription.Visible = False
            End If

        Catch objException As Exception
            lblDescription.Text = ""
            lblDescription.Visible = False
        End Try

    End Sub

#End Region ' Methods

End Class
