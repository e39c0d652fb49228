' Exposes TextDialogForm through a public class that owns a single form instance, created in the
' constructor and released by Dispose. Every property reads or writes straight through to that
' form. Callers set Title, Instructions, TextValue, Validation and HelpAction, call ShowDialog,
' and then read DialogResult and TextValue.
Imports System
Imports System.Windows.Forms

Public Class TextDialog
  Implements IDisposable

  Private m_objForm As TextDialogForm

#Region " Constructors "

  Public Sub New()
    MyBase.New()

    ' If creating the form fails, the error is swallowed and m_objForm stays Nothing. Of the
    ' properties, only HelpAction and DialogResult, which also resume on error, then return
    ' default values instead of raising.
    On Error Resume Next

    m_objForm = New TextDialogForm()

  End Sub

#End Region

#Region " Implements IDisposable "

  Private disposedValue As Boolean 'To detect redundant calls

  'IDisposable 
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    ' The form is disposed once and the reference cleared, so later calls skip it.
    If Not Me.disposedValue Then
      If disposing Then
        If Not (Me.m_objForm Is Nothing) Then
          m_objForm.Dispose()
          m_objForm = Nothing
        End If
      End If
    End If
    Me.disposedValue = True
  End Sub

#Region " IDisposable Support "

  ' This code added by Visual Basic to correctly implement the disposable pattern.
  Public Sub Dispose() Implements IDisposable.Dispose
    ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

#End Region

#End Region

#Region " Public Properties "

  Public Property Title() As String
    Get
      Return m_objForm.Title
    End Get
    Set(Title As String)
      m_objForm.Title = Title
    End Set
  End Property

  Public Property Instructions() As String
    Get
      Return m_objForm.Instructions
    End Get
    Set(ByVal Instructions As String)
      m_objForm.Instructions = Instructions
    End Set
  End Property

  Public Property TextValue() As String
    Get
      Return m_objForm.TextValue
    End Get
    Set(ByVal Value As String)
      m_objForm.TextValue = Value
    End Set
  End Property

  Public Property Validation() As ITextValidation
    Get
      Return m_objForm.Validation
    End Get
    Set(ByVal Validation As ITextValidation)
      m_objForm.Validation = Validation
    End Set
  End Property

  Public Property HelpAction() As IHelpAction
    Get
      On Error Resume Next

      HelpAction = m_objForm.HelpAction

    End Get
    Set(ByVal Value As IHelpAction)
      On Error Resume Next

      m_objForm.HelpAction = Value

    End Set
  End Property

  Public Property Icon() As System.Drawing.Icon
    Get
      Return m_objForm.Icon
    End Get
    Set(value As System.Drawing.Icon)
      m_objForm.Icon = value
    End Set
  End Property

  Public ReadOnly Property DialogResult() As _Constants.DialogResultEnum
    Get
      On Error Resume Next

      ' Returns the form's own result enum, which stays Cancel unless OK passed validation.
      DialogResult = m_objForm.DialogResult

    End Get
  End Property

  Public Property DialogWidth() As Integer
    Get
      Return m_objForm.DialogWidth
    End Get
    Set(ByVal Value As Integer)
      m_objForm.DialogWidth = Value
    End Set
  End Property

#End Region

#Region " Public Methods "

  Public Sub ShowDialog()
    ' Blocks until the form closes; a later call shows the same form instance again.
    m_objForm.ShowDialog()
  End Sub

#End Region

End Class
