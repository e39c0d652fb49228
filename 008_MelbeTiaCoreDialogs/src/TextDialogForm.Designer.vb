<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TextDialogForm
  Inherits System.Windows.Forms.Form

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
    Me.cmdOK = New System.Windows.Forms.Button()
    Me.cmdCancel = New System.Windows.Forms.Button()
    Me.txtValue = New System.Windows.Forms.TextBox()
    Me.lblInstructions = New System.Windows.Forms.Label()
    Me.cmdHelp = New System.Windows.Forms.Button()
    Me.SuspendLayout()
    '
    'cmdOK
    '
    Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdOK.Location = New System.Drawing.Point(78, 93)
    Me.cmdOK.Name = "cmdOK"
    Me.cmdOK.Size = New System.Drawing.Size(100, 30)
    Me.cmdOK.TabIndex = 218
    Me.cmdOK.Text = "OK"
    Me.cmdOK.UseVisualStyleBackColor = True
    '
    'cmdCancel
    '
    Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdCancel.Location = New System.Drawing.Point(184, 93)
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.Size = New System.Drawing.Size(100, 30)
    Me.cmdCancel.TabIndex = 219
    Me.cmdCancel.Text = "Cancel"
    Me.cmdCancel.UseVisualStyleBackColor = True
    '
    'txtValue
    '
    Me.txtValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtValue.Location = New System.Drawing.Point(12, 51)
    Me.txtValue.Name = "txtValue"
    Me.txtValue.Size = New System.Drawing.Size(375, 20)
    Me.txtValue.TabIndex = 217
    '
    'lblInstructions
    '
    Me.lblInstructions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblInstructions.Location = New System.Drawing.Point(9, 9)
    Me.lblInstructions.Name = "lblInstructions"
    Me.lblInstructions.Size = New System.Drawing.Size(378, 39)
    Me.lblInstructions.TabIndex = 216
    Me.lblInstructions.TextAlign = System.Drawing.ContentAlignment.BottomLeft
    '
    'cmdHelp
    '
    Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdHelp.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.cmdHelp.Location = New System.Drawing.Point(287, 93)
    Me.cmdHelp.Name = "cmdHelp"
    Me.cmdHelp.Size = New System.Drawing.Size(100, 30)
    Me.cmdHelp.TabIndex = 220
    Me.cmdHelp.Text = "&Help"
    Me.cmdHelp.UseVisualStyleBackColor = True
    '
    'TextDialogForm
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(399, 133)
    Me.Controls.Add(Me.cmdHelp)
    Me.Controls.Add(Me.cmdOK)
    Me.Controls.Add(Me.cmdCancel)
    Me.Controls.Add(Me.txtValue)
    Me.Controls.Add(Me.lblInstructions)
    Me.DoubleBuffered = True
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "TextDialogForm"
    Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Title"
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

  Private WithEvents cmdOK As System.Windows.Forms.Button
  Private WithEvents cmdCancel As System.Windows.Forms.Button
  Private WithEvents txtValue As System.Windows.Forms.TextBox
  Private WithEvents lblInstructions As System.Windows.Forms.Label
  Private WithEvents cmdHelp As System.Windows.Forms.Button

End Class
