' Runs an ISimpleProgressableAction on the form's BackgroundWorker while the dialog is shown, and
' closes the dialog when the action is done. The action must be assigned through
' SimpleProgressableAction before the form loads. Form_Load then subscribes to the action's
' CodeEvent and FinishedEvent and starts the worker. FinishedEvent becomes a progress report
' carrying a BackgroundWorkerProgress_Close marker, and either that report or the worker's
' completion reaches InternalClose.
Imports System.ComponentModel
Imports MelbeTia.Core.PluralResources

''' <summary>
''' Runs the action's Run on a BackgroundWorker and closes itself when the action signals it is
''' finished or the worker completes. Until then the user cannot close it; without an action the
''' user closes it.
''' </summary>
Friend Class SimpleProgressDialogForm

  Private m_strProgressTitle As String
  Private m_strProgressText As String
  Private m_objSimpleProgressableAction As ISimpleProgressableAction
  Private WithEvents m_objCodeEvent As CodeEvent
  Private WithEvents m_objFinishedEvent As SimpleEvent
  ''' <summary>
  ''' Becomes true only in InternalClose; while it is false and an action is assigned, FormClosing
  ''' cancels user closes.
  ''' </summary>
  Private m_bolInternalAllowClose As Boolean

  Public Sub New()
    MyBase.New()

    Me.InitializeComponent()

    m_strProgressTitle = "Progress"

    m_strProgressText = "Please Wait!"

    m_bolInternalAllowClose = False
  End Sub

  ''' <summary>
  ''' Runs on a worker thread, so UI work from the action goes through CodeEvent, which the handler
  ''' below marshals with Invoke.
  ''' </summary>
  Private Sub BackgroundWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker.DoWork
    m_objSimpleProgressableAction.Run()
  End Sub

  Private Sub BackgroundWorker_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker.ProgressChanged
    ' Only the close marker is acted on; reports with any other user state, or none, are ignored.
    ' ProgressChanged is raised on the thread that started the worker, here the UI thread from
    ' Form_Load.
    If TypeOf (e.UserState) Is BackgroundWorkerProgress_Close Then
      Try
        InternalClose()
      Catch ex As Exception
      End Try
    End If
  End Sub

  Private Sub BackgroundWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker.RunWorkerCompleted
    ' Fires after Run returns or throws, so the dialog still closes if the action never raised
    ' FinishedEvent. If the progress report already closed it, an exception from the repeated
    ' close is swallowed.
    Try
      'Note: even if this doesn't happen we can kick out anyway as it means we are done!
      InternalClose()
    Catch ex As Exception
    End Try
  End Sub

  Private Sub m_objCodeEvent_EventRaised(sender As Object, e As CodeEventArgs) Handles m_objCodeEvent.EventRaised
    ' Invoke runs the supplied delegate with its parameter on the form's UI thread and blocks the
    ' raising thread until the delegate returns.
    Me.Invoke(e.CodeEventDelegate, e.Parameter)
  End Sub

  Private Sub m_objFinishedEvent_EventRaised(sender As Object, e As System.EventArgs) Handles m_objFinishedEvent.EventRaised
    ' This does not close from whatever thread raised the event; ReportProgress carries the marker
    ' to ProgressChanged instead.
    BackgroundWorker.ReportProgress(0, New BackgroundWorkerProgress_Close())
  End Sub

  Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Try
      ' With no action the worker never starts and nothing closes the form internally, so the
      ' FormClosing guard leaves closing to the user.
      If Not m_objSimpleProgressableAction Is Nothing Then
        m_objCodeEvent = m_objSimpleProgressableAction.CodeEvent
        m_objFinishedEvent = m_objSimpleProgressableAction.FinishedEvent

        'Start background worker...
        BackgroundWorker.RunWorkerAsync()
      End If
    Catch ex As Exception
    End Try
  End Sub

  Private Sub Form_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    Select Case e.CloseReason
      Case System.Windows.Forms.CloseReason.UserClosing
        ' For example, with an action assigned and no internal close yet, Cancel is True; after
        ' InternalClose, or with no action, Cancel is False.
        e.Cancel = Not m_bolInternalAllowClose AndAlso m_objSimpleProgressableAction IsNot Nothing
    End Select
  End Sub

#Region " Public Properties "

  Public Property ProgressText() As String
    Get
      Return lblProgress.Text
    End Get
    Set(ByVal Progress As String)
      lblProgress.Text = Progress
    End Set
  End Property

  Public Property SimpleProgressableAction() As ISimpleProgressableAction
    Get
      Return m_objSimpleProgressableAction
    End Get
    Set(value As ISimpleProgressableAction)
      m_objSimpleProgressableAction = value
    End Set
  End Property

#End Region

#Region " BackgroundWorkerProgress Types "

  ''' <summary>
  ''' Empty marker; ProgressChanged checks only its type.
  ''' </summary>
  Private Class BackgroundWorkerProgress_Close

  End Class

#End Region

#Region " Helper Methods "

  Private Sub InternalClose()
    ' The flag must be set before Close so the FormClosing guard lets this close through.
    m_bolInternalAllowClose = True
    Me.Close()
  End Sub

#End Region

End Class
