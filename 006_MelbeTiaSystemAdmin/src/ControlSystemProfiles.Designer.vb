<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlSystemProfiles
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.lstProfiles = New System.Windows.Forms.ListView()
        Me.lblProfiles = New System.Windows.Forms.Label()
        Me.cmdRemoveProfile = New System.Windows.Forms.Button()
        Me.cmdEditProfile = New System.Windows.Forms.Button()
        Me.cmdAddProfile = New System.Windows.Forms.Button()
        Me.SuspendLayout
        '
        'lstProfiles
        '
        Me.lstProfiles.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstProfiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  _
                    Or System.Windows.Forms.AnchorStyles.Bottom)  _
                    Or System.Windows.Forms.AnchorStyles.Left)  _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lstProfiles.FullRowSelect = true
        Me.lstProfiles.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstProfiles.HideSelection = false
        Me.lstProfiles.Location = New System.Drawing.Point(13, 32)
        Me.lstProfiles.MultiSelect = false
        Me.lstProfiles.Name = "lstProfiles"
        Me.lstProfiles.Size = New System.Drawing.Size(334, 360)
        Me.lstProfiles.TabIndex = 2
        Me.lstProfiles.UseCompatibleStateImageBehavior = false
        Me.lstProfiles.View = System.Windows.Forms.View.Details
        '
        'lblProfiles
        '
        Me.lblProfiles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
                    Or System.Windows.Forms.AnchorStyles.Left)  _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lblProfiles.BackColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(192,Byte),Integer))
        Me.lblProfiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblProfiles.ForeColor = System.Drawing.Color.White
        Me.lblProfiles.Location = New System.Drawing.Point(13, 11)
        Me.lblProfiles.Margin = New System.Windows.Forms.Padding(8)
        Me.lblProfiles.Name = "lblProfiles"
        Me.lblProfiles.Size = New System.Drawing.Size(334, 22)
        Me.lblProfiles.TabIndex = 1
        Me.lblProfiles.Text = "List of Profiles"
        Me.lblProfiles.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdRemoveProfile
        '
        Me.cmdRemoveProfile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cmdRemoveProfile.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemoveProfile.Location = New System.Drawing.Point(355, 92)
        Me.cmdRemoveProfile.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdRemoveProfile.Name = "cmdRemoveProfile"
        Me.cmdRemoveProfile.Size = New System.Drawing.Size(184, 30)
        Me.cmdRemoveProfile.TabIndex = 5
        Me.cmdRemoveProfile.Text = "&Remove Profile"
        Me.cmdRemoveProfile.UseVisualStyleBackColor = false
        '
        'cmdEditProfile
        '
        Me.cmdEditProfile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cmdEditProfile.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEditProfile.Location = New System.Drawing.Point(355, 62)
        Me.cmdEditProfile.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdEditProfile.Name = "cmdEditProfile"
        Me.cmdEditProfile.Size = New System.Drawing.Size(184, 30)
        Me.cmdEditProfile.TabIndex = 4
        Me.cmdEditProfile.Text = "&Edit Profile"
        Me.cmdEditProfile.UseVisualStyleBackColor = false
        '
        'cmdAddProfile
        '
        Me.cmdAddProfile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cmdAddProfile.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddProfile.Location = New System.Drawing.Point(355, 32)
        Me.cmdAddProfile.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdAddProfile.Name = "cmdAddProfile"
        Me.cmdAddProfile.Size = New System.Drawing.Size(184, 30)
        Me.cmdAddProfile.TabIndex = 3
        Me.cmdAddProfile.Text = "&Add Profile"
        Me.cmdAddProfile.UseVisualStyleBackColor = false
        '
        'ControlSystemProfiles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lstProfiles)
        Me.Controls.Add(Me.lblProfiles)
        Me.Controls.Add(Me.cmdRemoveProfile)
        Me.Controls.Add(Me.cmdEditProfile)
        Me.Controls.Add(Me.cmdAddProfile)
        Me.DoubleBuffered = true
        Me.Name = "ControlSystemProfiles"
        Me.Size = New System.Drawing.Size(550, 400)
        Me.ResumeLayout(false)

End Sub
    Private WithEvents lstProfiles As System.Windows.Forms.ListView
    Private WithEvents lblProfiles As System.Windows.Forms.Label
    Private WithEvents cmdRemoveProfile As System.Windows.Forms.Button
    Private WithEvents cmdEditProfile As System.Windows.Forms.Button
    Private WithEvents cmdAddProfile As System.Windows.Forms.Button

End Class
