<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormVersionAdjustmentSettings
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
        Me.fraButtons = New System.Windows.Forms.Panel()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.fraSettings = New System.Windows.Forms.GroupBox()
        Me.cboToYear = New System.Windows.Forms.ComboBox()
        Me.lblToYear = New System.Windows.Forms.Label()
        Me.cboFromYear = New System.Windows.Forms.ComboBox()
        Me.cboAdjustmentType = New System.Windows.Forms.ComboBox()
        Me.lblFromYear = New System.Windows.Forms.Label()
        Me.lblAdjustmentType = New System.Windows.Forms.Label()
        Me.fraButtons.SuspendLayout()
        Me.fraSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraButtons
        '
        Me.fraButtons.BackColor = System.Drawing.SystemColors.Control
        Me.fraButtons.Controls.Add(Me.cmdOK)
        Me.fraButtons.Controls.Add(Me.cmdCancel)
        Me.fraButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.fraButtons.Location = New System.Drawing.Point(0, 99)
        Me.fraButtons.Name = "fraButtons"
        Me.fraButtons.Size = New System.Drawing.Size(397, 47)
        Me.fraButtons.TabIndex = 301
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdOK.Location = New System.Drawing.Point(179, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(100, 30)
        Me.cmdOK.TabIndex = 302
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdCancel.Location = New System.Drawing.Point(285, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(100, 30)
        Me.cmdCancel.TabIndex = 303
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'fraSettings
        '
        Me.fraSettings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraSettings.Controls.Add(Me.cboToYear)
        Me.fraSettings.Controls.Add(Me.lblToYear)
        Me.fraSettings.Controls.Add(Me.cboFromYear)
        Me.fraSettings.Controls.Add(Me.cboAdjustmentType)
        Me.fraSettings.Controls.Add(Me.lblFromYear)
        Me.fraSettings.Controls.Add(Me.lblAdjustmentType)
        Me.fraSettings.Location = New System.Drawing.Point(8, 8)
        Me.fraSettings.Name = "fraSettings"
        Me.fraSettings.Size = New System.Drawing.Size(377, 77)
        Me.fraSettings.TabIndex = 100
        Me.fraSettings.TabStop = False
        Me.fraSettings.Text = "Settings"
        '
        'cboToYear
        '
        Me.cboToYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboToYear.FormattingEnabled = True
        Me.cboToYear.Location = New System.Drawing.Point(273, 45)
        Me.cboToYear.MaxDropDownItems = 20
        Me.cboToYear.Name = "cboToYear"
        Me.cboToYear.Size = New System.Drawing.Size(98, 21)
        Me.cboToYear.TabIndex = 106
        '
        'lblToYear
        '
        Me.lblToYear.Location = New System.Drawing.Point(210, 44)
        Me.lblToYear.Name = "lblToYear"
        Me.lblToYear.Size = New System.Drawing.Size(57, 20)
        Me.lblToYear.TabIndex = 105
        Me.lblToYear.Text = "To Year"
        Me.lblToYear.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboFromYear
        '
        Me.cboFromYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFromYear.FormattingEnabled = True
        Me.cboFromYear.Location = New System.Drawing.Point(106, 45)
        Me.cboFromYear.MaxDropDownItems = 20
        Me.cboFromYear.Name = "cboFromYear"
        Me.cboFromYear.Size = New System.Drawing.Size(98, 21)
        Me.cboFromYear.TabIndex = 104
        '
        'cboAdjustmentType
        '
        Me.cboAdjustmentType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAdjustmentType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAdjustmentType.FormattingEnabled = True
        Me.cboAdjustmentType.Location = New System.Drawing.Point(106, 17)
        Me.cboAdjustmentType.MaxDropDownItems = 20
        Me.cboAdjustmentType.Name = "cboAdjustmentType"
        Me.cboAdjustmentType.Size = New System.Drawing.Size(265, 21)
        Me.cboAdjustmentType.TabIndex = 102
        '
        'lblFromYear
        '
        Me.lblFromYear.Location = New System.Drawing.Point(6, 44)
        Me.lblFromYear.Name = "lblFromYear"
        Me.lblFromYear.Size = New System.Drawing.Size(94, 20)
        Me.lblFromYear.TabIndex = 103
        Me.lblFromYear.Text = "From Year"
        Me.lblFromYear.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAdjustmentType
        '
        Me.lblAdjustmentType.Location = New System.Drawing.Point(6, 18)
        Me.lblAdjustmentType.Name = "lblAdjustmentType"
        Me.lblAdjustmentType.Size = New System.Drawing.Size(94, 20)
        Me.lblAdjustmentType.TabIndex = 101
        Me.lblAdjustmentType.Text = "Adjustment Type"
        Me.lblAdjustmentType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormVersionAdjustmentSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ClientSize = New System.Drawing.Size(397, 146)
        Me.Controls.Add(Me.fraSettings)
        Me.Controls.Add(Me.fraButtons)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(400, 175)
        Me.Name = "FormVersionAdjustmentSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Adjustment Settings"
        Me.fraButtons.ResumeLayout(False)
        Me.fraSettings.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents fraButtons As System.Windows.Forms.Panel
    Private WithEvents cmdOK As System.Windows.Forms.Button
    Private WithEvents cmdCancel As System.Windows.Forms.Button
    Private WithEvents fraSettings As System.Windows.Forms.GroupBox
    Private WithEvents lblFromYear As System.Windows.Forms.Label
    Private WithEvents lblAdjustmentType As System.Windows.Forms.Label
    Private WithEvents cboToYear As System.Windows.Forms.ComboBox
    Private WithEvents lblToYear As System.Windows.Forms.Label
    Private WithEvents cboFromYear As System.Windows.Forms.ComboBox
    Private WithEvents cboAdjustmentType As System.Windows.Forms.ComboBox
End Class
