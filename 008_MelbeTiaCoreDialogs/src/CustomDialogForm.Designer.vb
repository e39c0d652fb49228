Imports System.Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomDialogForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CustomDialogForm))
        Me.fraButtons = New System.Windows.Forms.Panel()
        Me.cmdButtonE = New System.Windows.Forms.Button()
        Me.cmdButtonD = New System.Windows.Forms.Button()
        Me.cmdButtonC = New System.Windows.Forms.Button()
        Me.cmdButtonB = New System.Windows.Forms.Button()
        Me.chkCheckbox = New System.Windows.Forms.CheckBox()
        Me.cmdButtonA = New System.Windows.Forms.Button()
        Me.ErrorImage = New System.Windows.Forms.PictureBox()
        Me.fraText = New System.Windows.Forms.Panel()
        Me.lblText = New System.Windows.Forms.Label()
        Me.fraButtons.SuspendLayout()
        CType(Me.ErrorImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraText.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraButtons
        '
        Me.fraButtons.BackColor = System.Drawing.SystemColors.Control
        Me.fraButtons.Controls.Add(Me.cmdButtonE)
        Me.fraButtons.Controls.Add(Me.cmdButtonD)
        Me.fraButtons.Controls.Add(Me.cmdButtonC)
        Me.fraButtons.Controls.Add(Me.cmdButtonB)
        Me.fraButtons.Controls.Add(Me.chkCheckbox)
        Me.fraButtons.Controls.Add(Me.cmdButtonA)
        Me.fraButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.fraButtons.Location = New System.Drawing.Point(0, 263)
        Me.fraButtons.Name = "fraButtons"
        Me.fraButtons.Size = New System.Drawing.Size(624, 47)
        Me.fraButtons.TabIndex = 0
        '
        'cmdButtonE
        '
        Me.cmdButtonE.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdButtonE.Location = New System.Drawing.Point(516, 8)
        Me.cmdButtonE.Name = "cmdButtonE"
        Me.cmdButtonE.Size = New System.Drawing.Size(100, 30)
        Me.cmdButtonE.TabIndex = 7
        Me.cmdButtonE.Text = "Button E"
        Me.cmdButtonE.UseVisualStyleBackColor = True
        '
        'cmdButtonD
        '
        Me.cmdButtonD.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdButtonD.Location = New System.Drawing.Point(410, 8)
        Me.cmdButtonD.Name = "cmdButtonD"
        Me.cmdButtonD.Size = New System.Drawing.Size(100, 30)
        Me.cmdButtonD.TabIndex = 6
        Me.cmdButtonD.Text = "Button D"
        Me.cmdButtonD.UseVisualStyleBackColor = True
        '
        'cmdButtonC
        '
        Me.cmdButtonC.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdButtonC.Location = New System.Drawing.Point(304, 8)
        Me.cmdButtonC.Name = "cmdButtonC"
        Me.cmdButtonC.Size = New System.Drawing.Size(100, 30)
        Me.cmdButtonC.TabIndex = 5
        Me.cmdButtonC.Text = "Button C"
        Me.cmdButtonC.UseVisualStyleBackColor = True
        '
        'cmdButtonB
        '
        Me.cmdButtonB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdButtonB.Location = New System.Drawing.Point(198, 8)
        Me.cmdButtonB.Name = "cmdButtonB"
        Me.cmdButtonB.Size = New System.Drawing.Size(100, 30)
        Me.cmdButtonB.TabIndex = 4
        Me.cmdButtonB.Text = "Button B"
        Me.cmdButtonB.UseVisualStyleBackColor = True
        '
        'chkCheckbox
        '
        Me.chkCheckbox.AutoSize = True
        Me.chkCheckbox.Location = New System.Drawing.Point(12, 16)
        Me.chkCheckbox.Name = "chkCheckbox"
        Me.chkCheckbox.Size = New System.Drawing.Size(74, 17)
        Me.chkCheckbox.TabIndex = 2
        Me.chkCheckbox.Text = "Checkbox"
        Me.chkCheckbox.UseVisualStyleBackColor = True
        '
        'cmdButtonA
        '
        Me.cmdButtonA.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdButtonA.Location = New System.Drawing.Point(92, 8)
        Me.cmdButtonA.Name = "cmdButtonA"
        Me.cmdButtonA.Size = New System.Drawing.Size(100, 30)
        Me.cmdButtonA.TabIndex = 3
        Me.cmdButtonA.Text = "Button A"
        Me.cmdButtonA.UseVisualStyleBackColor = True
        '
        'ErrorImage
        '
        Me.ErrorImage.Image = CType(resources.GetObject("ErrorImage.Image"), System.Drawing.Image)
        Me.ErrorImage.InitialImage = CType(resources.GetObject("ErrorImage.InitialImage"), System.Drawing.Image)
        Me.ErrorImage.Location = New System.Drawing.Point(12, 13)
        Me.ErrorImage.Name = "ErrorImage"
        Me.ErrorImage.Size = New System.Drawing.Size(40, 40)
        Me.ErrorImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ErrorImage.TabIndex = 2
        Me.ErrorImage.TabStop = False
        '
        'fraText
        '
        Me.fraText.Controls.Add(Me.lblText)
        Me.fraText.Controls.Add(Me.ErrorImage)
        Me.fraText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraText.Location = New System.Drawing.Point(0, 0)
        Me.fraText.Name = "fraText"
        Me.fraText.Size = New System.Drawing.Size(624, 263)
        Me.fraText.TabIndex = 3
        '
        'lblText
        '
        Me.lblText.Location = New System.Drawing.Point(60, 13)
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(552, 237)
        Me.lblText.TabIndex = 3
        Me.lblText.Text = "Text"
        '
        'CustomDialogForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ClientSize = New System.Drawing.Size(624, 310)
        Me.Controls.Add(Me.fraText)
        Me.Controls.Add(Me.fraButtons)
        Me.DoubleBuffered = True
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CustomDialogForm"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CustomDialog"
        Me.fraButtons.ResumeLayout(False)
        Me.fraButtons.PerformLayout
        CType(Me.ErrorImage,System.ComponentModel.ISupportInitialize).EndInit
        Me.fraText.ResumeLayout(False)
        Me.fraText.PerformLayout
        Me.ResumeLayout(False)

End Sub

    Friend WithEvents fraButtons As System.Windows.Forms.Panel
    Private WithEvents cmdButtonE As System.Windows.Forms.Button
    Private WithEvents cmdButtonD As System.Windows.Forms.Button
    Private WithEvents cmdButtonC As System.Windows.Forms.Button
    Private WithEvents cmdButtonB As System.Windows.Forms.Button
    Friend WithEvents chkCheckbox As System.Windows.Forms.CheckBox
    Private WithEvents cmdButtonA As System.Windows.Forms.Button
    Friend WithEvents ErrorImage As System.Windows.Forms.PictureBox
    Friend WithEvents fraText As System.Windows.Forms.Panel
    Private WithEvents lblText As System.Windows.Forms.Label

End Class
