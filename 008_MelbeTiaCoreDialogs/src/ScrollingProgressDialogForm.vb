' Hosts a scrolling status list for a long-running action and shows product, company and website
' details beside it. Setting the action fills the product label and window caption, and the first
' Load starts the list's run. While an action runs, Close and the log buttons stay disabled. When
' the list reports that its worker has finished, those buttons are enabled and Cancel is hidden.
' The closing handler reads these button states to decide whether a user close counts as a cancel,
' a plain close, or is refused.
Imports System.ComponentModel

Friend Class ScrollingProgressDialogForm

  ''' <summary>
  ''' Set on the first Load so that the list's run is started only once, even if Load is raised
  ''' again.
  ''' </summary>
  Private m_bolLoaded As Boolean
  ''' <summary>
  ''' Read through Cancelled. It becomes True when Cancel is clicked, or when a user close happens
  ''' while Cancel is visible.
  ''' </summary>
  Private m_bolCancelled As Boolean
  Private m_bolClosing As Boolean

  Public Sub New()
    MyBase.New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    lblProduct.Text = ""
    lblCompanyName.Text = ""
    lblCompanyMoto.Text = ""
    lblWebsite.Text = ""
  End Sub

  ''' <summary>
  ''' The action is held by the status list, not by the form. Assigning Nothing also clears the
  ''' product label and the window caption.
  ''' </summary>
  Public Property ScrollingProgressableAction() As IScrollingProgressableAction
    Get
      Return lstStatus.ScrollingProgressableAction
    End Get
    Set(ByVal value As IScrollingProgressableAction)
      lstStatus.ScrollingProgressableAction = value
      If value IsNot Nothing Then
        lblProduct.Text = value.ProductName
        Me.Text = value.ActionName
      Else
        lblProduct.Text = ""
        Me.Text = ""
      End If
    End Set
  End Property

  Public ReadOnly Property Cancelled() As Boolean
    Get
      Return m_bolCancelled
    End Get
  End Property

  Public Property CompanyName() As String
    Get
      Return lblCompanyName.Text
    End Get
    Set(ByVal value As String)
      lblCompanyName.Text = value
    End Set
  End Property

  Public Property CompanyMoto() As String
    Get
      Return lblCompanyMoto.Text
    End Get
    Set(ByVal value As String)
      lblCompanyMoto.Text = Value
    End Set
  End Property

  Public Property WebsiteCaption() As String
    Get
      Return CStr(lblWebsite.Tag)
    End Get
    Set(ByVal value As String)
      Dim intPos As Integer
      lblWebsite.Tag = Value
      intPos = Value.IndexOf("://")
      If intPos >= 0 Then
        lblWebsite.Text = value.Substring(intPos + 3)
      Else
        lblWebsite.Text = value
      End If
    End Set
  End Property

  Public Property FormPicture() As Image
    Get
      Return picLogo.Image
    End Get
    Set(ByVal value As Image)
      ' With a picture, the product label starts 8 pixels to the right of the logo's right edge.
      ' Without one, it moves to the logo's left edge. In both cases the company name and motto
      ' labels are then aligned to the product label.
      If value IsNot Nothing Then
        picLogo.Image = value
        lblProduct.Left = picLogo.Left + picLogo.Width + 8
        picLogo.Visible = True
      Else
        picLogo.Image = Nothing
        lblProduct.Left = picLogo.Left
        picLogo.Visible = False
      End If
      lblCompanyName.Left = lblProduct.Left
      lblCompanyMoto.Left = lblProduct.Left
    End Set
  End Property

  Public Property ColumnWidths() As Integer()
    Get
      Return lstStatus.ColumnWidths
    End Get
    Set(ByVal value As Integer())
      lstStatus.ColumnWidths = Value
    End Set
  End Property

#Region " Winform Event Handlers " 

  Private Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
    On Error Resume Next

    If m_bolLoaded Then Exit Sub
    m_bolLoaded = True

    lstStatus.Focus()
    BringToFront()

    ' Close and the log buttons are disabled only when an action is attached. They are re-enabled
    ' in the RunWorkerCompleted handler.
    If lstStatus.ScrollingProgressableAction IsNot Nothing Then
      Me.AllowClose = False
    End If
    lstStatus.Run()
  End Sub

  Private Sub Form_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
    ' Only closes with reason UserClosing are filtered. A visible Cancel is checked first, so such
    ' a close during the run is recorded as a cancel. After completion Cancel is hidden and the
    ' Close button's state decides. Otherwise the close is refused.
    If e.CloseReason = CloseReason.UserClosing Then
      If Me.AllowCancel Then
        m_bolCancelled = True
      ElseIf AllowClose Then
        m_bolClosing = True
      Else
        e.Cancel = True
      End If
    End If
  End Sub

  Private Sub Form_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
    On Error Resume Next

    ' Detaches the action from the status list once the window has closed. Going through the list
    ' directly leaves the labels untouched.
    lstStatus.ScrollingProgressableAction = Nothing
  End Sub

  Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
    On Error Resume Next

    m_bolCancelled = True
    m_bolClosing = True
    Me.Close()
  End Sub

  Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click
    On Error Resume Next

    m_bolClosing = True
    Me.Close()
  End Sub

  Private Sub cmdOpenLog_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOpenLog.Click
    OpenLog()
  End Sub

  Private Sub cmdSendLog_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSendLog.Click
    SendLog()
  End Sub

  Private Sub lblWebsite_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblWebsite.Click
    ShowWebsite()
  End Sub


  ''' <summary>
  ''' The status list can ask for the window to close. That request passes through FormClosing like
  ''' any other close.
  ''' </summary>
  Private Sub lstStatus_Close(ByVal sender As Object, ByVal e As EventArgs) Handles lstStatus.Close
    Me.Close()
  End Sub

  ''' <summary>
  ''' Once the background work ends, Close and the log buttons become usable and Cancel disappears.
  ''' This also changes how FormClosing treats a user close.
  ''' </summary>
  Private Sub lstStatus_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles lstStatus.RunWorkerCompleted
    Me.AllowClose = True
    Me.AllowCancel = False
  End Sub

#End Region

#Region " Public Methods "

  ''' <summary>
  ''' Progress output is delegated to the status list; the form keeps no text of its own.
  ''' </summary>
  Public Sub AddProgressText(ByVal strText As String)
    lstStatus.AddProgressText(strText)
  End Sub

  Public Sub AppendProgressText(ByVal strText As String)
    lstStatus.AppendProgressText(strText)
  End Sub

  Public Sub IndentProgressText()
    lstStatus.IndentProgressText()
  End Sub

  Public Sub DisindentProgressText()
    lstStatus.DisindentProgressText()
  End Sub

#End Region

  ''' <summary>
  ''' The getter reads only the Close button. The setter enables or disables the two log buttons
  ''' together with it.
  ''' </summary>
  Public Property AllowClose() As Boolean
    Get
      Return cmdClose.Enabled
    End Get
    Set(ByVal value As Boolean)
      cmdClose.Enabled = value
      cmdOpenLog.Enabled = value
      cmdSendLog.Enabled = value

    End Set
  End Property

  ''' <summary>
  ''' Stored as the Cancel button's visibility rather than its Enabled state. FormClosing relies on
  ''' this when it treats a close as a cancel.
  ''' </summary>
  Public Property AllowCancel() As Boolean
    Get
      Return cmdCancel.Visible
    End Get
    Set(ByVal value As Boolean)
      cmdCancel.Visible = value
    End Set
  End Property

#Region " cmdOpenLog_Click Event Handler "

  Private Sub OpenLog()
    lstStatus.OpenLog()
  End Sub

#End Region

#Region " cmdSendLog_Click Event Handler "

  Private Sub SendLog()
    lstStatus.SendLog()
  End Sub

#End Region

#Region " Show Website "

  Private Sub ShowWebsite()
    Dim strUrl As String

    strUrl = Me.WebsiteCaption
    ' If the stored caption is missing or has no scheme, the displayed label text is used with an
    ' http scheme prefixed.
    If strUrl Is Nothing OrElse Not strUrl.Contains("://") Then
      strUrl = "http://" + lblWebsite.Text
    End If
    WebBrowserWrapper.OpenUrl(strUrl)
  End Sub

#End Region

End Class
