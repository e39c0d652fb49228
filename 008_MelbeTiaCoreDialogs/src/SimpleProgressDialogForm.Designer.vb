<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SimpleProgressDialogForm
  Inherits System.Windows.Forms.Form

  Private WithEvents lblProgress As System.Windows.Forms.Label
  Private WithEvents BackgroundWorker As System.ComponentModel.BackgroundWorker

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing Then
        If Not (components Is Nothing) Then
          components.Dispose()
        End If
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.lblProgress = New System.Windows.Forms.Label()
    Me.BackgroundWorker = New System.ComponentModel.BackgroundWorker()
    Me.SuspendLayout()
    '
    'lblProgress
    '
    Me.lblProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
    Me.lblProgress.Location = New System.Drawing.Point(12, 9)
    Me.lblProgress.Name = "lblProgress"
    Me.lblProgress.Size = New System.Drawing.Size(406, 104)
    Me.lblProgress.TabIndex = 217
    Me.lblProgress.Text = "..."
    '
    'BackgroundWorker
    '
    Me.BackgroundWorker.WorkerReportsProgress = True
    Me.BackgroundWorker.WorkerSupportsCancellation = True
    '
    'SimpleProgressDialogForm
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(430, 122)
    Me.Controls.Add(Me.lblProgress)
    Me.DoubleBuffered = True
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "SimpleProgressDialogForm"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Progress"
    Me.ResumeLayout(False)

  End Sub

End Class
