<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlRegistrationKeys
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
        Me.lstKeys = New System.Windows.Forms.ListView()
        Me.lblKeys = New System.Windows.Forms.Label()
        Me.cmdRemoveKey = New System.Windows.Forms.Button()
        Me.cmdViewKey = New System.Windows.Forms.Button()
        Me.cmdAddKey = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lstKeys
        '
        Me.lstKeys.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstKeys.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstKeys.FullRowSelect = True
        Me.lstKeys.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstKeys.HideSelection = False
        Me.lstKeys.Location = New System.Drawing.Point(12, 31)
        Me.lstKeys.MultiSelect = False
        Me.lstKeys.Name = "lstKeys"
        Me.lstKeys.Size = New System.Drawing.Size(334, 360)
        Me.lstKeys.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstKeys.TabIndex = 8
        Me.lstKeys.UseCompatibleStateImageBehavior = False
        Me.lstKeys.View = System.Windows.Forms.View.Details
        '
        'lblKeys
        '
        Me.lblKeys.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblKeys.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblKeys.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKeys.ForeColor = System.Drawing.Color.White
        Me.lblKeys.Location = New System.Drawing.Point(12, 10)
        Me.lblKeys.Margin = New System.Windows.Forms.Padding(8)
        Me.lblKeys.Name = "lblKeys"
        Me.lblKeys.Size = New System.Drawing.Size(334, 22)
        Me.lblKeys.TabIndex = 7
        Me.lblKeys.Text = "List of Registration Keys"
        Me.lblKeys.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdRemoveKey
        '
        Me.cmdRemoveKey.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRemoveKey.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemoveKey.Location = New System.Drawing.Point(354, 61)
        Me.cmdRemoveKey.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdRemoveKey.Name = "cmdRemoveKey"
        Me.cmdRemoveKey.Size = New System.Drawing.Size(184, 30)
        Me.cmdRemoveKey.TabIndex = 11
        Me.cmdRemoveKey.Text = "&Remove Key"
        Me.cmdRemoveKey.UseVisualStyleBackColor = False
        '
        'cmdViewKey
        '
        Me.cmdViewKey.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdViewKey.BackColor = System.Drawing.SystemColors.Control
        Me.cmdViewKey.Location = New System.Drawing.Point(354, 137)
        Me.cmdViewKey.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdViewKey.Name = "cmdViewKey"
        Me.cmdViewKey.Size = New System.Drawing.Size(184, 30)
        Me.cmdViewKey.TabIndex = 10
        Me.cmdViewKey.Text = "&View Key"
        Me.cmdViewKey.UseVisualStyleBackColor = False
        '
        'cmdAddKey
        '
        Me.cmdAddKey.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddKey.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddKey.Location = New System.Drawing.Point(354, 31)
        Me.cmdAddKey.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdAddKey.Name = "cmdAddKey"
        Me.cmdAddKey.Size = New System.Drawing.Size(184, 30)
        Me.cmdAddKey.TabIndex = 9
        Me.cmdAddKey.Text = "&Add Key"
        Me.cmdAddKey.UseVisualStyleBackColor = False
        '
        'ControlRegistrationKeys
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lstKeys)
        Me.Controls.Add(Me.lblKeys)
        Me.Controls.Add(Me.cmdRemoveKey)
        Me.Controls.Add(Me.cmdViewKey)
        Me.Controls.Add(Me.cmdAddKey)
        Me.DoubleBuffered = True
        Me.Name = "ControlRegistrationKeys"
        Me.Size = New System.Drawing.Size(550, 400)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents lstKeys As System.Windows.Forms.ListView
    Private WithEvents lblKeys As System.Windows.Forms.Label
    Private WithEvents cmdRemoveKey As System.Windows.Forms.Button
    Private WithEvents cmdViewKey As System.Windows.Forms.Button
    Private WithEvents cmdAddKey As System.Windows.Forms.Button

End Class
