''' <summary>
''' Wraps a SimpleProgressDialogForm created together with each instance, and passes every property
''' straight through to that form. ShowDialog chooses how to show it from the form's action. With an
''' action attached, the form is shown modally. Without one, it is shown modelessly and activated,
''' so the caller keeps running.
''' </summary>
Public Class SimpleProgressDialog

  Private m_strProgressTitle As String
  Private m_strProgressText As String
  Private m_objSimpleProgressableAction As ISimpleProgressableAction
  ''' <summary>
  ''' Created once per wrapper; every property and ShowDialog act on this same form instance.
  ''' </summary>
  Private m_objForm As New SimpleProgressDialogForm()

  Public Sub New()
    m_objSimpleProgressableAction = Nothing
  End Sub

  Public Property Icon() As System.Drawing.Icon
    Get
      Return m_objForm.Icon
    End Get
    Set(ByVal value As System.Drawing.Icon)
      m_objForm.Icon = value
    End Set
  End Property

  Public Property ProgressTitle() As String
    Get
      Return m_objForm.Text
    End Get
    Set(ByVal value As String)
      m_objForm.Text = value
    End Set
  End Property

  Public Property ProgressText() As String
    Get
      Return m_objForm.ProgressText
    End Get
    Set(ByVal value As String)
      m_objForm.ProgressText = value
    End Set
  End Property

  Public Property SimpleProgressableAction() As ISimpleProgressableAction
    Get
      Return m_objForm.SimpleProgressableAction
    End Get
    Set(ByVal value As ISimpleProgressableAction)
      m_objForm.SimpleProgressableAction = value
    End Set
  End Property

  Public Property DialogHeight() As Integer
    Get
      Return m_objForm.Height
    End Get
    Set(ByVal value As Integer)
      m_objForm.Height = value
    End Set
  End Property

  Public Property DialogWidth() As Integer
    Get
      Return m_objForm.Width
    End Get
    Set(ByVal value As Integer)
      m_objForm.Width = value
    End Set
  End Property

  Public Sub ShowDialog()
    On Error Resume Next
    ' With no action, the form is shown without blocking. Activate brings it to the front so the
    ' caller can keep updating ProgressText.
    If m_objForm.SimpleProgressableAction IsNot Nothing Then
      m_objForm.ShowDialog()
    Else
      m_objForm.Show()
      m_objForm.Activate()
    End If
  End Sub

End Class
