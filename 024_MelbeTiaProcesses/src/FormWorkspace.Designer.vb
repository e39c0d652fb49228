<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormWorkspace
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
        Me.fraWorkspace = New System.Windows.Forms.GroupBox
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.lblName = New System.Windows.Forms.Label
        Me.fraPath = New System.Windows.Forms.GroupBox
        Me.cmdBrowse = New System.Windows.Forms.Button
        Me.lblBrowseInstruction = New System.Windows.Forms.Label
        Me.txtPath = New System.Windows.Forms.TextBox
        Me.lblPath = New System.Windows.Forms.Label
        Me.fraOptions = New System.Windows.Forms.GroupBox
        Me.chkAutoUploadEnabled = New System.Windows.Forms.CheckBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.fraWorkspace.SuspendLayout()
        Me.fraPath.SuspendLayout()
        Me.fraOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraWorkspace
        '
        Me.fraWorkspace.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraWorkspace.Controls.Add(Me.txtDescription)
        Me.fraWorkspace.Controls.Add(Me.lblDescription)
        Me.fraWorkspace.Controls.Add(Me.txtName)
        Me.fraWorkspace.Controls.Add(Me.lblName)
        Me.fraWorkspace.Location = New System.Drawing.Point(8, 12)
        Me.fraWorkspace.Name = "fraWorkspace"
        Me.fraWorkspace.Size = New System.Drawing.Size(466, 105)
        Me.fraWorkspace.TabIndex = 0
        Me.fraWorkspace.TabStop = False
        Me.fraWorkspace.Text = "Workspace"
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Location = New System.Drawing.Point(106, 41)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(352, 55)
        Me.txtDescription.TabIndex = 3
        '
        'lblDescription
        '
        Me.lblDescription.Location = New System.Drawing.Point(6, 41)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(94, 20)
        Me.lblDescription.TabIndex = 2
        Me.lblDescription.Text = "Description"
        Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(106, 18)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(352, 20)
        Me.txtName.TabIndex = 1
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(6, 18)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(94, 20)
        Me.lblName.TabIndex = 0
        Me.lblName.Text = "Name"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fraPath
        '
        Me.fraPath.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraPath.Controls.Add(Me.cmdBrowse)
        Me.fraPath.Controls.Add(Me.lblBrowseInstruction)
        Me.fraPath.Controls.Add(Me.txtPath)
        Me.fraPath.Controls.Add(Me.lblPath)
        Me.fraPath.Location = New System.Drawing.Point(12, 123)
        Me.fraPath.Name = "fraPath"
        Me.fraPath.Size = New System.Drawing.Size(462, 141)
        Me.fraPath.TabIndex = 1
        Me.fraPath.TabStop = False
        Me.fraPath.Text = "Location"
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowse.Location = New System.Drawing.Point(354, 19)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(100, 30)
        Me.cmdBrowse.TabIndex = 2
        Me.cmdBrowse.Text = "&Move"
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'lblBrowseInstruction
        '
        Me.lblBrowseInstruction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBrowseInstruction.Location = New System.Drawing.Point(99, 111)
        Me.lblBrowseInstruction.Name = "lblBrowseInstruction"
        Me.lblBrowseInstruction.Size = New System.Drawing.Size(357, 20)
        Me.lblBrowseInstruction.TabIndex = 3
        Me.lblBrowseInstruction.Text = "The workspace location will only be changed once you click OK."
        Me.lblBrowseInstruction.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPath
        '
        Me.txtPath.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPath.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtPath.Location = New System.Drawing.Point(102, 19)
        Me.txtPath.Multiline = True
        Me.txtPath.Name = "txtPath"
        Me.txtPath.Size = New System.Drawing.Size(242, 89)
        Me.txtPath.TabIndex = 1
        '
        'lblPath
        '
        Me.lblPath.Location = New System.Drawing.Point(6, 19)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(88, 20)
        Me.lblPath.TabIndex = 0
        Me.lblPath.Text = "Path"
        Me.lblPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fraOptions
        '
        Me.fraOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraOptions.Controls.Add(Me.chkAutoUploadEnabled)
        Me.fraOptions.Location = New System.Drawing.Point(12, 270)
        Me.fraOptions.Name = "fraOptions"
        Me.fraOptions.Size = New System.Drawing.Size(462, 43)
        Me.fraOptions.TabIndex = 2
        Me.fraOptions.TabStop = False
        Me.fraOptions.Text = "Options"
        '
        'chkAutoUploadEnabled
        '
        Me.chkAutoUploadEnabled.Location = New System.Drawing.Point(9, 19)
        Me.chkAutoUploadEnabled.Name = "chkAutoUploadEnabled"
        Me.chkAutoUploadEnabled.Size = New System.Drawing.Size(443, 17)
        Me.chkAutoUploadEnabled.TabIndex = 0
        Me.chkAutoUploadEnabled.Text = "Enable Auto Upload"
        Me.chkAutoUploadEnabled.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(162, 319)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(100, 30)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(268, 319)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(100, 30)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdHelp.Location = New System.Drawing.Point(374, 319)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(100, 30)
        Me.cmdHelp.TabIndex = 7
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'FormWorkspace
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 361)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.fraOptions)
        Me.Controls.Add(Me.fraPath)
        Me.Controls.Add(Me.fraWorkspace)
        Me.DoubleBuffered = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 400)
        Me.Name = "FormWorkspace"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Workspace"
        Me.fraWorkspace.ResumeLayout(False)
        Me.fraWorkspace.PerformLayout()
        Me.fraPath.ResumeLayout(False)
        Me.fraPath.PerformLayout()
        Me.fraOptions.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents txtDescription As System.Windows.Forms.TextBox
    Private WithEvents lblDescription As System.Windows.Forms.Label
    Private WithEvents txtName As System.Windows.Forms.TextBox
    Private WithEvents lblName As System.Windows.Forms.Label
    Private WithEvents cmdBrowse As System.Windows.Forms.Button
    Private WithEvents txtPath As System.Windows.Forms.TextBox
    Private WithEvents lblPath As System.Windows.Forms.Label
    Private WithEvents lblBrowseInstruction As System.Windows.Forms.Label
    Private WithEvents fraOptions As System.Windows.Forms.GroupBox
    Private WithEvents chkAutoUploadEnabled As System.Windows.Forms.CheckBox
    Private WithEvents fraPath As System.Windows.Forms.GroupBox
    Private WithEvents cmdOK As System.Windows.Forms.Button
    Private WithEvents cmdCancel As System.Windows.Forms.Button
    Private WithEvents cmdHelp As System.Windows.Forms.Button
    Private WithEvents fraWorkspace As System.Windows.Forms.GroupBox
End Class
