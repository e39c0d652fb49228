<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScrollingProgressDialogForm
  Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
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
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.Panel1 = New System.Windows.Forms.Panel
    Me.cmdCancel = New System.Windows.Forms.Button
    Me.cmdSendLog = New System.Windows.Forms.Button
    Me.cmdOpenLog = New System.Windows.Forms.Button
    Me.cmdClose = New System.Windows.Forms.Button
    Me.picLogo = New System.Windows.Forms.PictureBox
    Me.lblProduct = New System.Windows.Forms.Label
    Me.lblCompanyName = New System.Windows.Forms.Label
    Me.lblCompanyMoto = New System.Windows.Forms.Label
    Me.lblWebsite = New System.Windows.Forms.Label
    Me.lstStatus = New MelbeTia.Core.Dialogs.ScrollingProgressControl
    Me.Panel1.SuspendLayout()
    CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'Panel1
    '
    Me.Panel1.BackColor = System.Drawing.SystemColors.Control
    Me.Panel1.Controls.Add(Me.cmdCancel)
    Me.Panel1.Controls.Add(Me.cmdSendLog)
    Me.Panel1.Controls.Add(Me.cmdOpenLog)
    Me.Panel1.Controls.Add(Me.cmdClose)
    Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.Panel1.Location = New System.Drawing.Point(0, 421)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(694, 50)
    Me.Panel1.TabIndex = 116
    '
    'cmdCancel
    '
    Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.cmdCancel.Location = New System.Drawing.Point(582, 10)
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.Size = New System.Drawing.Size(100, 30)
    Me.cmdCancel.TabIndex = 123
    Me.cmdCancel.Text = "&Cancel"
    Me.cmdCancel.UseVisualStyleBackColor = True
    '
    'cmdSendLog
    '
    Me.cmdSendLog.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.cmdSendLog.Location = New System.Drawing.Point(116, 10)
    Me.cmdSendLog.Name = "cmdSendLog"
    Me.cmdSendLog.Size = New System.Drawing.Size(100, 30)
    Me.cmdSendLog.TabIndex = 122
    Me.cmdSendLog.Text = "&SendLog"
    Me.cmdSendLog.UseVisualStyleBackColor = True
    '
    'cmdOpenLog
    '
    Me.cmdOpenLog.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.cmdOpenLog.Location = New System.Drawing.Point(10, 10)
    Me.cmdOpenLog.Name = "cmdOpenLog"
    Me.cmdOpenLog.Size = New System.Drawing.Size(100, 30)
    Me.cmdOpenLog.TabIndex = 121
    Me.cmdOpenLog.Text = "&Open Log"
    Me.cmdOpenLog.UseVisualStyleBackColor = True
    '
    'cmdClose
    '
    Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdClose.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.cmdClose.Location = New System.Drawing.Point(582, 10)
    Me.cmdClose.Name = "cmdClose"
    Me.cmdClose.Size = New System.Drawing.Size(100, 30)
    Me.cmdClose.TabIndex = 120
    Me.cmdClose.Text = "&Close"
    Me.cmdClose.UseVisualStyleBackColor = True
    '
    'picLogo
    '
    Me.picLogo.Location = New System.Drawing.Point(10, 10)
    Me.picLogo.Name = "picLogo"
    Me.picLogo.Size = New System.Drawing.Size(100, 100)
    Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
    Me.picLogo.TabIndex = 117
    Me.picLogo.TabStop = False
    '
    'lblProduct
    '
    Me.lblProduct.Font = New System.Drawing.Font("Tahoma", 23.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblProduct.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(170, Byte), Integer))
    Me.lblProduct.Location = New System.Drawing.Point(120, 10)
    Me.lblProduct.Name = "lblProduct"
    Me.lblProduct.Size = New System.Drawing.Size(563, 37)
    Me.lblProduct.TabIndex = 118
    Me.lblProduct.Text = "<Product>"
    Me.lblProduct.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblCompanyName
    '
    Me.lblCompanyName.Font = New System.Drawing.Font("Tahoma", 20.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblCompanyName.ForeColor = System.Drawing.Color.Red
    Me.lblCompanyName.Location = New System.Drawing.Point(120, 45)
    Me.lblCompanyName.Name = "lblCompanyName"
    Me.lblCompanyName.Size = New System.Drawing.Size(563, 40)
    Me.lblCompanyName.TabIndex = 119
    Me.lblCompanyName.Text = "<Company>"
    Me.lblCompanyName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblCompanyMoto
    '
    Me.lblCompanyMoto.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblCompanyMoto.ForeColor = System.Drawing.Color.Red
    Me.lblCompanyMoto.Location = New System.Drawing.Point(116, 85)
    Me.lblCompanyMoto.Name = "lblCompanyMoto"
    Me.lblCompanyMoto.Size = New System.Drawing.Size(255, 23)
    Me.lblCompanyMoto.TabIndex = 120
    Me.lblCompanyMoto.Text = "<Moto>"
    Me.lblCompanyMoto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblWebsite
    '
    Me.lblWebsite.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblWebsite.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblWebsite.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(204, Byte), Integer))
    Me.lblWebsite.Location = New System.Drawing.Point(377, 87)
    Me.lblWebsite.Name = "lblWebsite"
    Me.lblWebsite.Size = New System.Drawing.Size(306, 23)
    Me.lblWebsite.TabIndex = 121
    Me.lblWebsite.Text = "<Moto>"
    Me.lblWebsite.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'lstStatus
    '
    Me.lstStatus.ColumnWidths = New Integer(-1) {}
    Me.lstStatus.Location = New System.Drawing.Point(12, 116)
    Me.lstStatus.Name = "lstStatus"
    Me.lstStatus.ScrollingProgressableAction = Nothing
    Me.lstStatus.Size = New System.Drawing.Size(675, 300)
    Me.lstStatus.TabIndex = 123
    '
    'ScrollingProgressDialogForm
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.SystemColors.ControlLightLight
    Me.ClientSize = New System.Drawing.Size(694, 471)
    Me.Controls.Add(Me.lstStatus)
    Me.Controls.Add(Me.lblWebsite)
    Me.Controls.Add(Me.lblCompanyMoto)
    Me.Controls.Add(Me.lblCompanyName)
    Me.Controls.Add(Me.lblProduct)
    Me.Controls.Add(Me.picLogo)
    Me.Controls.Add(Me.Panel1)
    Me.DoubleBuffered = True
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "ScrollingProgressDialogForm"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "<title>"
    Me.Panel1.ResumeLayout(False)
    CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Private WithEvents cmdSendLog As System.Windows.Forms.Button
  Private WithEvents cmdOpenLog As System.Windows.Forms.Button
  Private WithEvents cmdClose As System.Windows.Forms.Button
  Private WithEvents Panel1 As System.Windows.Forms.Panel
  Private WithEvents picLogo As System.Windows.Forms.PictureBox
  Private WithEvents lblProduct As System.Windows.Forms.Label
  Friend WithEvents lblCompanyName As System.Windows.Forms.Label
  Private WithEvents lblCompanyMoto As System.Windows.Forms.Label
  Private WithEvents lblWebsite As System.Windows.Forms.Label
  Private WithEvents cmdCancel As System.Windows.Forms.Button
  Friend WithEvents lstStatus As MelbeTia.Core.Dialogs.ScrollingProgressControl
End Class
