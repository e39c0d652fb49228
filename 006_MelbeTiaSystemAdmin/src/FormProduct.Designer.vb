Option Explicit On
Option Infer Off
Option Strict On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProduct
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
        Me.txtProductCode = New System.Windows.Forms.TextBox()
        Me.lblProductCode = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdGenerateNewCode = New System.Windows.Forms.Button()
        Me.txtSupportWebsite = New System.Windows.Forms.TextBox()
        Me.lblSupportWebsite = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtProductCode
        '
        Me.txtProductCode.Location = New System.Drawing.Point(103, 34)
        Me.txtProductCode.MinimumSize = New System.Drawing.Size(75, 20)
        Me.txtProductCode.Name = "txtProductCode"
        Me.txtProductCode.Size = New System.Drawing.Size(75, 20)
        Me.txtProductCode.TabIndex = 4
        '
        'lblProductCode
        '
        Me.lblProductCode.Location = New System.Drawing.Point(12, 34)
        Me.lblProductCode.Name = "lblProductCode"
        Me.lblProductCode.Size = New System.Drawing.Size(85, 20)
        Me.lblProductCode.TabIndex = 3
        Me.lblProductCode.Text = "Product Code"
        Me.lblProductCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(103, 8)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(468, 20)
        Me.txtName.TabIndex = 2
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(12, 9)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(85, 20)
        Me.lblName.TabIndex = 1
        Me.lblName.Text = "Name"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(368, 113)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(100, 30)
        Me.cmdOK.TabIndex = 201
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(474, 114)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(100, 30)
        Me.cmdCancel.TabIndex = 202
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdGenerateNewCode
        '
        Me.cmdGenerateNewCode.Location = New System.Drawing.Point(184, 34)
        Me.cmdGenerateNewCode.Name = "cmdGenerateNewCode"
        Me.cmdGenerateNewCode.Size = New System.Drawing.Size(100, 20)
        Me.cmdGenerateNewCode.TabIndex = 5
        Me.cmdGenerateNewCode.Text = "Generate New"
        Me.cmdGenerateNewCode.UseVisualStyleBackColor = True
        '
        'txtSupportWebsite
        '
        Me.txtSupportWebsite.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSupportWebsite.Location = New System.Drawing.Point(103, 83)
        Me.txtSupportWebsite.Name = "txtSupportWebsite"
        Me.txtSupportWebsite.Size = New System.Drawing.Size(468, 20)
        Me.txtSupportWebsite.TabIndex = 7
        '
        'lblSupportWebsite
        '
        Me.lblSupportWebsite.Location = New System.Drawing.Point(12, 84)
        Me.lblSupportWebsite.Name = "lblSupportWebsite"
        Me.lblSupportWebsite.Size = New System.Drawing.Size(85, 20)
        Me.lblSupportWebsite.TabIndex = 6
        Me.lblSupportWebsite.Text = "Support Website"
        Me.lblSupportWebsite.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormProduct
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(583, 151)
        Me.Controls.Add(Me.txtSupportWebsite)
        Me.Controls.Add(Me.lblSupportWebsite)
        Me.Controls.Add(Me.cmdGenerateNewCode)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.txtProductCode)
        Me.Controls.Add(Me.lblProductCode)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblName)
        Me.DoubleBuffered = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 140)
        Me.Name = "FormProduct"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Product"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents txtProductCode As System.Windows.Forms.TextBox
	Private WithEvents lblProductCode As System.Windows.Forms.Label
    Private WithEvents txtName As System.Windows.Forms.TextBox
	Private WithEvents lblName As System.Windows.Forms.Label
    Private WithEvents cmdOK As System.Windows.Forms.Button
    Private WithEvents cmdCancel As System.Windows.Forms.Button
    Private WithEvents cmdGenerateNewCode As System.Windows.Forms.Button
    Private WithEvents txtSupportWebsite As System.Windows.Forms.TextBox
    Private WithEvents lblSupportWebsite As System.Windows.Forms.Label
End Class
