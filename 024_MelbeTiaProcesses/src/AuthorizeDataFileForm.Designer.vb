<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AuthorizeDataFileForm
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
		Me.fraCurrency = New System.Windows.Forms.GroupBox()
		Me.cmdConfirmPaste = New System.Windows.Forms.Button()
		Me.txtAuthorisationNumber = New System.Windows.Forms.TextBox()
		Me.lblAuthorisationNumber = New System.Windows.Forms.Label()
		Me.txtDataFile = New System.Windows.Forms.TextBox()
		Me.lblDataFile = New System.Windows.Forms.Label()
		Me.fraButtons = New System.Windows.Forms.Panel()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.cmdHelp = New System.Windows.Forms.Button()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.lblAuthorize = New System.Windows.Forms.Label()
		Me.cmdAuthorize = New System.Windows.Forms.Button()
		Me.fraCurrency.SuspendLayout
		Me.fraButtons.SuspendLayout
		Me.SuspendLayout
		'
		'fraCurrency
		'
		Me.fraCurrency.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom  _
					Or System.Windows.Forms.AnchorStyles.Left)  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.fraCurrency.Controls.Add(Me.cmdConfirmPaste)
		Me.fraCurrency.Controls.Add(Me.txtAuthorisationNumber)
		Me.fraCurrency.Controls.Add(Me.lblAuthorisationNumber)
		Me.fraCurrency.Controls.Add(Me.txtDataFile)
		Me.fraCurrency.Controls.Add(Me.lblDataFile)
		Me.fraCurrency.Location = New System.Drawing.Point(8, 134)
		Me.fraCurrency.Name = "fraCurrency"
		Me.fraCurrency.Size = New System.Drawing.Size(524, 84)
		Me.fraCurrency.TabIndex = 102
		Me.fraCurrency.TabStop = false
		'
		'cmdConfirmPaste
		'
		Me.cmdConfirmPaste.Anchor = CType((System.Windows.Forms.AnchorStyles.Top  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.cmdConfirmPaste.ImeMode = System.Windows.Forms.ImeMode.NoControl
		Me.cmdConfirmPaste.Location = New System.Drawing.Point(430, 44)
		Me.cmdConfirmPaste.Name = "cmdConfirmPaste"
		Me.cmdConfirmPaste.Size = New System.Drawing.Size(86, 30)
		Me.cmdConfirmPaste.TabIndex = 107
		Me.cmdConfirmPaste.Text = "&Paste"
		Me.cmdConfirmPaste.UseVisualStyleBackColor = true
		'
		'txtAuthorisationNumber
		'
		Me.txtAuthorisationNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
					Or System.Windows.Forms.AnchorStyles.Left)  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.txtAuthorisationNumber.Location = New System.Drawing.Point(133, 44)
		Me.txtAuthorisationNumber.Name = "txtAuthorisationNumber"
		Me.txtAuthorisationNumber.Size = New System.Drawing.Size(291, 20)
		Me.txtAuthorisationNumber.TabIndex = 106
		'
		'lblAuthorisationNumber
		'
		Me.lblAuthorisationNumber.Location = New System.Drawing.Point(6, 44)
		Me.lblAuthorisationNumber.Name = "lblAuthorisationNumber"
		Me.lblAuthorisationNumber.Size = New System.Drawing.Size(121, 20)
		Me.lblAuthorisationNumber.TabIndex = 105
		Me.lblAuthorisationNumber.Text = "Authorisation Number"
		Me.lblAuthorisationNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'txtDataFile
		'
		Me.txtDataFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
					Or System.Windows.Forms.AnchorStyles.Left)  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.txtDataFile.Location = New System.Drawing.Point(133, 18)
		Me.txtDataFile.Name = "txtDataFile"
		Me.txtDataFile.ReadOnly = true
		Me.txtDataFile.Size = New System.Drawing.Size(383, 20)
		Me.txtDataFile.TabIndex = 104
		'
		'lblDataFile
		'
		Me.lblDataFile.Location = New System.Drawing.Point(6, 18)
		Me.lblDataFile.Name = "lblDataFile"
		Me.lblDataFile.Size = New System.Drawing.Size(94, 20)
		Me.lblDataFile.TabIndex = 103
		Me.lblDataFile.Text = "Data File"
		Me.lblDataFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'fraButtons
		'
		Me.fraButtons.BackColor = System.Drawing.SystemColors.Control
		Me.fraButtons.Controls.Add(Me.cmdOK)
		Me.fraButtons.Controls.Add(Me.cmdHelp)
		Me.fraButtons.Controls.Add(Me.cmdCancel)
		Me.fraButtons.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.fraButtons.Location = New System.Drawing.Point(0, 228)
		Me.fraButtons.Name = "fraButtons"
		Me.fraButtons.Size = New System.Drawing.Size(544, 47)
		Me.fraButtons.TabIndex = 300
		'
		'cmdOK
		'
		Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.cmdOK.ImeMode = System.Windows.Forms.ImeMode.NoControl
		Me.cmdOK.Location = New System.Drawing.Point(226, 8)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(100, 30)
		Me.cmdOK.TabIndex = 302
		Me.cmdOK.Text = "&OK"
		Me.cmdOK.UseVisualStyleBackColor = true
		'
		'cmdHelp
		'
		Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.cmdHelp.ImeMode = System.Windows.Forms.ImeMode.NoControl
		Me.cmdHelp.Location = New System.Drawing.Point(438, 8)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.Size = New System.Drawing.Size(100, 30)
		Me.cmdHelp.TabIndex = 304
		Me.cmdHelp.Text = "&Help"
		Me.cmdHelp.UseVisualStyleBackColor = true
		'
		'cmdCancel
		'
		Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.cmdCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
		Me.cmdCancel.Location = New System.Drawing.Point(332, 8)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(100, 30)
		Me.cmdCancel.TabIndex = 303
		Me.cmdCancel.Text = "&Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = true
		'
		'lblAuthorize
		'
		Me.lblAuthorize.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  _
					Or System.Windows.Forms.AnchorStyles.Bottom)  _
					Or System.Windows.Forms.AnchorStyles.Left)  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.lblAuthorize.Location = New System.Drawing.Point(5, 9)
		Me.lblAuthorize.Name = "lblAuthorize"
		Me.lblAuthorize.Size = New System.Drawing.Size(427, 131)
		Me.lblAuthorize.TabIndex = 100
		Me.lblAuthorize.Text = "Instructions"
		'
		'cmdAuthorize
		'
		Me.cmdAuthorize.Anchor = System.Windows.Forms.AnchorStyles.Right
		Me.cmdAuthorize.ImeMode = System.Windows.Forms.ImeMode.NoControl
		Me.cmdAuthorize.Location = New System.Drawing.Point(438, 59)
		Me.cmdAuthorize.Name = "cmdAuthorize"
		Me.cmdAuthorize.Size = New System.Drawing.Size(100, 30)
		Me.cmdAuthorize.TabIndex = 101
		Me.cmdAuthorize.Text = "&Authorise"
		Me.cmdAuthorize.UseVisualStyleBackColor = true
		'
		'AuthorizeDataFileForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.ControlLightLight
		Me.ClientSize = New System.Drawing.Size(544, 275)
		Me.Controls.Add(Me.cmdAuthorize)
		Me.Controls.Add(Me.lblAuthorize)
		Me.Controls.Add(Me.fraButtons)
		Me.Controls.Add(Me.fraCurrency)
		Me.DoubleBuffered = true
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = false
		Me.MinimizeBox = false
		Me.MinimumSize = New System.Drawing.Size(550, 235)
		Me.Name = "AuthorizeXeroForm"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Authorise Xero"
		Me.fraCurrency.ResumeLayout(false)
		Me.fraCurrency.PerformLayout
		Me.fraButtons.ResumeLayout(false)
		Me.ResumeLayout(false)
	End Sub
	Private WithEvents txtDataFile As System.Windows.Forms.TextBox
	Private WithEvents lblDataFile As System.Windows.Forms.Label
	Private WithEvents fraCurrency As System.Windows.Forms.GroupBox
	Private WithEvents fraButtons As System.Windows.Forms.Panel
	Private WithEvents cmdOK As System.Windows.Forms.Button
	Private WithEvents cmdHelp As System.Windows.Forms.Button
	Private WithEvents cmdCancel As System.Windows.Forms.Button
	Private WithEvents txtAuthorisationNumber As System.Windows.Forms.TextBox
	Private WithEvents lblAuthorisationNumber As System.Windows.Forms.Label
	Private WithEvents lblAuthorize As System.Windows.Forms.Label
	Private WithEvents cmdAuthorize As System.Windows.Forms.Button
	Private WithEvents cmdConfirmPaste As System.Windows.Forms.Button
End Class
