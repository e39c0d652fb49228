<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Friend NotInheritable Partial Class FormLicensableReport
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
        Me.cmdGenerateNewCode = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.txtReportCode = New System.Windows.Forms.TextBox
        Me.lblReportCode = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.lblName = New System.Windows.Forms.Label
        Me.fraReport = New System.Windows.Forms.GroupBox
        Me.fraEditions = New System.Windows.Forms.GroupBox
        Me.lstEditions = New System.Windows.Forms.CheckedListBox
        Me.fraReport.SuspendLayout()
        Me.fraEditions.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdGenerateNewCode
        '
        Me.cmdGenerateNewCode.Location = New System.Drawing.Point(178, 41)
        Me.cmdGenerateNewCode.Name = "cmdGenerateNewCode"
        Me.cmdGenerateNewCode.Size = New System.Drawing.Size(100, 20)
        Me.cmdGenerateNewCode.TabIndex = 15
        Me.cmdGenerateNewCode.Text = "Generate New"
        Me.cmdGenerateNewCode.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(270, 419)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(100, 30)
        Me.cmdOK.TabIndex = 201
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(376, 420)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(100, 30)
        Me.cmdCancel.TabIndex = 202
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'txtReportCode
        '
        Me.txtReportCode.Location = New System.Drawing.Point(97, 41)
        Me.txtReportCode.MinimumSize = New System.Drawing.Size(75, 20)
        Me.txtReportCode.Name = "txtReportCode"
        Me.txtReportCode.Size = New System.Drawing.Size(75, 20)
        Me.txtReportCode.TabIndex = 14
        '
        'lblReportCode
        '
        Me.lblReportCode.Location = New System.Drawing.Point(6, 41)
        Me.lblReportCode.Name = "lblReportCode"
        Me.lblReportCode.Size = New System.Drawing.Size(85, 20)
        Me.lblReportCode.TabIndex = 13
        Me.lblReportCode.Text = "Product Code"
        Me.lblReportCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(97, 15)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(361, 20)
        Me.txtName.TabIndex = 12
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(6, 16)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(85, 20)
        Me.lblName.TabIndex = 11
        Me.lblName.Text = "Name"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fraReport
        '
        Me.fraReport.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraReport.Controls.Add(Me.lblName)
        Me.fraReport.Controls.Add(Me.cmdGenerateNewCode)
        Me.fraReport.Controls.Add(Me.txtName)
        Me.fraReport.Controls.Add(Me.lblReportCode)
        Me.fraReport.Controls.Add(Me.txtReportCode)
        Me.fraReport.Location = New System.Drawing.Point(8, 0)
        Me.fraReport.Name = "fraReport"
        Me.fraReport.Size = New System.Drawing.Size(464, 69)
        Me.fraReport.TabIndex = 10
        Me.fraReport.TabStop = False
        '
        'fraEditions
        '
        Me.fraEditions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraEditions.Controls.Add(Me.lstEditions)
        Me.fraEditions.Location = New System.Drawing.Point(8, 75)
        Me.fraEditions.Name = "fraEditions"
        Me.fraEditions.Size = New System.Drawing.Size(464, 338)
        Me.fraEditions.TabIndex = 20
        Me.fraEditions.TabStop = False
        Me.fraEditions.Text = "Editions"
        '
        'lstEditions
        '
        Me.lstEditions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstEditions.CheckOnClick = True
        Me.lstEditions.FormattingEnabled = True
        Me.lstEditions.IntegralHeight = False
        Me.lstEditions.Location = New System.Drawing.Point(9, 19)
        Me.lstEditions.Name = "lstEditions"
        Me.lstEditions.Size = New System.Drawing.Size(449, 313)
        Me.lstEditions.TabIndex = 21
        '
        'FormLicensableReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 461)
        Me.Controls.Add(Me.fraEditions)
        Me.Controls.Add(Me.fraReport)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.DoubleBuffered = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 500)
        Me.Name = "FormLicensableReport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Report"
        Me.fraReport.ResumeLayout(False)
        Me.fraReport.PerformLayout()
        Me.fraEditions.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents cmdGenerateNewCode As System.Windows.Forms.Button
    Private WithEvents cmdOK As System.Windows.Forms.Button
    Private WithEvents cmdCancel As System.Windows.Forms.Button
    Private WithEvents txtReportCode As System.Windows.Forms.TextBox
    Private WithEvents lblReportCode As System.Windows.Forms.Label
    Private WithEvents txtName As System.Windows.Forms.TextBox
    Private WithEvents lblName As System.Windows.Forms.Label
    Private WithEvents lstEditions As System.Windows.Forms.CheckedListBox
    Private WithEvents fraReport As System.Windows.Forms.GroupBox
    Private WithEvents fraEditions As System.Windows.Forms.GroupBox
End Class
