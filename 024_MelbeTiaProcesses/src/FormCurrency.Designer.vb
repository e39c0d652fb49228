Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCurrency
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
        Me.chkIsReportingCurrency = New System.Windows.Forms.CheckBox()
        Me.txtCurrencySymbol = New System.Windows.Forms.TextBox()
        Me.lblCurrencySymbol = New System.Windows.Forms.Label()
        Me.txtCurrencyCode = New System.Windows.Forms.TextBox()
        Me.lblCurrencyCode = New System.Windows.Forms.Label()
        Me.txtCurrencyName = New System.Windows.Forms.TextBox()
        Me.lblCurrencyName = New System.Windows.Forms.Label()
        Me.fraButtons = New System.Windows.Forms.Panel()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.fraCurrency.SuspendLayout()
        Me.fraButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraCurrency
        '
        Me.fraCurrency.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraCurrency.Controls.Add(Me.chkIsReportingCurrency)
        Me.fraCurrency.Controls.Add(Me.txtCurrencySymbol)
        Me.fraCurrency.Controls.Add(Me.lblCurrencySymbol)
        Me.fraCurrency.Controls.Add(Me.txtCurrencyCode)
        Me.fraCurrency.Controls.Add(Me.lblCurrencyCode)
        Me.fraCurrency.Controls.Add(Me.txtCurrencyName)
        Me.fraCurrency.Controls.Add(Me.lblCurrencyName)
        Me.fraCurrency.Location = New System.Drawing.Point(12, 12)
        Me.fraCurrency.Name = "fraCurrency"
        Me.fraCurrency.Size = New System.Drawing.Size(524, 123)
        Me.fraCurrency.TabIndex = 100
        Me.fraCurrency.TabStop = False
        Me.fraCurrency.Text = "Currency"
        '
        'chkIsReportingCurrency
        '
        Me.chkIsReportingCurrency.Location = New System.Drawing.Point(9, 96)
        Me.chkIsReportingCurrency.Name = "chkIsReportingCurrency"
        Me.chkIsReportingCurrency.Size = New System.Drawing.Size(497, 17)
        Me.chkIsReportingCurrency.TabIndex = 106
        Me.chkIsReportingCurrency.Text = "Use this currency as the reporting currency"
        Me.chkIsReportingCurrency.UseVisualStyleBackColor = True
        '
        'txtCurrencySymbol
        '
        Me.txtCurrencySymbol.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCurrencySymbol.Location = New System.Drawing.Point(106, 70)
        Me.txtCurrencySymbol.Name = "txtCurrencySymbol"
        Me.txtCurrencySymbol.Size = New System.Drawing.Size(118, 20)
        Me.txtCurrencySymbol.TabIndex = 105
        '
        'lblCurrencySymbol
        '
        Me.lblCurrencySymbol.Location = New System.Drawing.Point(6, 70)
        Me.lblCurrencySymbol.Name = "lblCurrencySymbol"
        Me.lblCurrencySymbol.Size = New System.Drawing.Size(94, 20)
        Me.lblCurrencySymbol.TabIndex = 104
        Me.lblCurrencySymbol.Text = "Symbol"
        Me.lblCurrencySymbol.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCurrencyCode
        '
        Me.txtCurrencyCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCurrencyCode.Location = New System.Drawing.Point(106, 44)
        Me.txtCurrencyCode.Name = "txtCurrencyCode"
        Me.txtCurrencyCode.Size = New System.Drawing.Size(118, 20)
        Me.txtCurrencyCode.TabIndex = 103
        '
        'lblCurrencyCode
        '
        Me.lblCurrencyCode.Location = New System.Drawing.Point(6, 44)
        Me.lblCurrencyCode.Name = "lblCurrencyCode"
        Me.lblCurrencyCode.Size = New System.Drawing.Size(94, 20)
        Me.lblCurrencyCode.TabIndex = 102
        Me.lblCurrencyCode.Text = "Code"
        Me.lblCurrencyCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCurrencyName
        '
        Me.txtCurrencyName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCurrencyName.Location = New System.Drawing.Point(106, 18)
        Me.txtCurrencyName.Name = "txtCurrencyName"
        Me.txtCurrencyName.Size = New System.Drawing.Size(410, 20)
        Me.txtCurrencyName.TabIndex = 101
        '
        'lblCurrencyName
        '
        Me.lblCurrencyName.Location = New System.Drawing.Point(6, 18)
        Me.lblCurrencyName.Name = "lblCurrencyName"
        Me.lblCurrencyName.Size = New System.Drawing.Size(94, 20)
        Me.lblCurrencyName.TabIndex = 100
        Me.lblCurrencyName.Text = "Name"
        Me.lblCurrencyName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fraButtons
        '
        Me.fraButtons.BackColor = System.Drawing.SystemColors.Control
        Me.fraButtons.Controls.Add(Me.cmdOK)
        Me.fraButtons.Controls.Add(Me.cmdHelp)
        Me.fraButtons.Controls.Add(Me.cmdCancel)
        Me.fraButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.fraButtons.Location = New System.Drawing.Point(0, 159)
        Me.fraButtons.Name = "fraButtons"
        Me.fraButtons.Size = New System.Drawing.Size(544, 47)
        Me.fraButtons.TabIndex = 300
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdOK.Location = New System.Drawing.Point(226, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(100, 30)
        Me.cmdOK.TabIndex = 302
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdHelp.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdHelp.Location = New System.Drawing.Point(438, 8)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(100, 30)
        Me.cmdHelp.TabIndex = 304
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdCancel.Location = New System.Drawing.Point(332, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(100, 30)
        Me.cmdCancel.TabIndex = 303
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'FormCurrency
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ClientSize = New System.Drawing.Size(544, 206)
        Me.Controls.Add(Me.fraButtons)
        Me.Controls.Add(Me.fraCurrency)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(550, 235)
        Me.Name = "FormCurrency"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Currency"
        Me.fraCurrency.ResumeLayout(False)
        Me.fraCurrency.PerformLayout()
        Me.fraButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents txtCurrencyName As System.Windows.Forms.TextBox
    Private WithEvents lblCurrencyName As System.Windows.Forms.Label
    Private WithEvents fraCurrency As System.Windows.Forms.GroupBox
    Private WithEvents fraButtons As System.Windows.Forms.Panel
    Private WithEvents cmdOK As System.Windows.Forms.Button
    Private WithEvents cmdHelp As System.Windows.Forms.Button
    Private WithEvents cmdCancel As System.Windows.Forms.Button
    Private WithEvents txtCurrencySymbol As System.Windows.Forms.TextBox
    Private WithEvents lblCurrencySymbol As System.Windows.Forms.Label
    Private WithEvents txtCurrencyCode As System.Windows.Forms.TextBox
    Private WithEvents lblCurrencyCode As System.Windows.Forms.Label
    Private WithEvents chkIsReportingCurrency As System.Windows.Forms.CheckBox
End Class
