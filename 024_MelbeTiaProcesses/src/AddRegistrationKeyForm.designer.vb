<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddRegistrationKeyForm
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
        txtRegistrationKey = New TextBox()
        lblRegistrationKey = New Label()
        lblInstructions = New Label()
        cmdOK = New Button()
        cmdCancel = New Button()
        txtSerialNumber = New TextBox()
        lblSerialNumber = New Label()
        SuspendLayout()
        ' 
        ' txtRegistrationKey
        ' 
        txtRegistrationKey.Location = New Point(102, 57)
        txtRegistrationKey.Name = "txtRegistrationKey"
        txtRegistrationKey.Size = New Size(343, 20)
        txtRegistrationKey.TabIndex = 5
        ' 
        ' lblRegistrationKey
        ' 
        lblRegistrationKey.Location = New Point(11, 58)
        lblRegistrationKey.Name = "lblRegistrationKey"
        lblRegistrationKey.Size = New Size(85, 20)
        lblRegistrationKey.TabIndex = 4
        lblRegistrationKey.Text = "Registration Key"
        lblRegistrationKey.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' lblInstructions
        ' 
        lblInstructions.Location = New Point(11, 9)
        lblInstructions.Name = "lblInstructions"
        lblInstructions.Size = New Size(434, 20)
        lblInstructions.TabIndex = 1
        lblInstructions.Text = "Please enter the key received."
        lblInstructions.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' cmdOK
        ' 
        cmdOK.Location = New Point(239, 83)
        cmdOK.Name = "cmdOK"
        cmdOK.Size = New Size(100, 30)
        cmdOK.TabIndex = 6
        cmdOK.Text = "OK"
        cmdOK.UseVisualStyleBackColor = True
        ' 
        ' cmdCancel
        ' 
        cmdCancel.Location = New Point(345, 84)
        cmdCancel.Name = "cmdCancel"
        cmdCancel.Size = New Size(100, 30)
        cmdCancel.TabIndex = 7
        cmdCancel.Text = "Cancel"
        cmdCancel.UseVisualStyleBackColor = True
        ' 
        ' txtSerialNumber
        ' 
        txtSerialNumber.BackColor = SystemColors.Control
        txtSerialNumber.Location = New Point(102, 32)
        txtSerialNumber.Name = "txtSerialNumber"
        txtSerialNumber.ReadOnly = True
        txtSerialNumber.Size = New Size(136, 20)
        txtSerialNumber.TabIndex = 3
        ' 
        ' lblSerialNumber
        ' 
        lblSerialNumber.Location = New Point(11, 32)
        lblSerialNumber.Name = "lblSerialNumber"
        lblSerialNumber.Size = New Size(85, 20)
        lblSerialNumber.TabIndex = 2
        lblSerialNumber.Text = "Serial Number"
        lblSerialNumber.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' AddRegistrationKeyForm
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(457, 126)
        Controls.Add(txtRegistrationKey)
        Controls.Add(lblRegistrationKey)
        Controls.Add(lblInstructions)
        Controls.Add(cmdOK)
        Controls.Add(cmdCancel)
        Controls.Add(txtSerialNumber)
        Controls.Add(lblSerialNumber)
        DoubleBuffered = True
        MaximizeBox = False
        MinimizeBox = False
        Name = "AddRegistrationKeyForm"
        SizeGripStyle = SizeGripStyle.Hide
        StartPosition = FormStartPosition.CenterParent
        Text = "Registration"
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Private WithEvents txtRegistrationKey As TextBox
    Private WithEvents lblRegistrationKey As Label
    Private WithEvents lblInstructions As Label
    Private WithEvents cmdOK As Button
    Private WithEvents cmdCancel As Button
    Private WithEvents txtSerialNumber As TextBox
    Private WithEvents lblSerialNumber As Label
End Class
