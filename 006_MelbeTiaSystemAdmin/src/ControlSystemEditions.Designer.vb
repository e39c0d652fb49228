<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlSystemEditions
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
        Me.lstEditions = New System.Windows.Forms.ListView()
        Me.lblEditions = New System.Windows.Forms.Label()
        Me.cmdRemoveEdition = New System.Windows.Forms.Button()
        Me.cmdEditEdition = New System.Windows.Forms.Button()
        Me.cmdAddEdition = New System.Windows.Forms.Button()
        Me.cmdEditCustomEdition = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lstEditions
        '
        Me.lstEditions.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstEditions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstEditions.FullRowSelect = True
        Me.lstEditions.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstEditions.HideSelection = False
        Me.lstEditions.Location = New System.Drawing.Point(12, 31)
        Me.lstEditions.MultiSelect = False
        Me.lstEditions.Name = "lstEditions"
        Me.lstEditions.Size = New System.Drawing.Size(334, 360)
        Me.lstEditions.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstEditions.TabIndex = 2
        Me.lstEditions.UseCompatibleStateImageBehavior = False
        Me.lstEditions.View = System.Windows.Forms.View.Details
        '
        'lblEditions
        '
        Me.lblEditions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEditions.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblEditions.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEditions.ForeColor = System.Drawing.Color.White
        Me.lblEditions.Location = New System.Drawing.Point(12, 10)
        Me.lblEditions.Margin = New System.Windows.Forms.Padding(8)
        Me.lblEditions.Name = "lblEditions"
        Me.lblEditions.Size = New System.Drawing.Size(334, 22)
        Me.lblEditions.TabIndex = 1
        Me.lblEditions.Text = "List of Editions"
        Me.lblEditions.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdRemoveEdition
        '
        Me.cmdRemoveEdition.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRemoveEdition.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemoveEdition.Location = New System.Drawing.Point(354, 91)
        Me.cmdRemoveEdition.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdRemoveEdition.Name = "cmdRemoveEdition"
        Me.cmdRemoveEdition.Size = New System.Drawing.Size(184, 30)
        Me.cmdRemoveEdition.TabIndex = 5
        Me.cmdRemoveEdition.Text = "&Remove Edition"
        Me.cmdRemoveEdition.UseVisualStyleBackColor = False
        '
        'cmdEditEdition
        '
        Me.cmdEditEdition.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEditEdition.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEditEdition.Location = New System.Drawing.Point(354, 61)
        Me.cmdEditEdition.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdEditEdition.Name = "cmdEditEdition"
        Me.cmdEditEdition.Size = New System.Drawing.Size(184, 30)
        Me.cmdEditEdition.TabIndex = 4
        Me.cmdEditEdition.Text = "&Edit Edition"
        Me.cmdEditEdition.UseVisualStyleBackColor = False
        '
        'cmdAddEdition
        '
        Me.cmdAddEdition.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddEdition.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddEdition.Location = New System.Drawing.Point(354, 31)
        Me.cmdAddEdition.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdAddEdition.Name = "cmdAddEdition"
        Me.cmdAddEdition.Size = New System.Drawing.Size(184, 30)
        Me.cmdAddEdition.TabIndex = 3
        Me.cmdAddEdition.Text = "&Add Edition"
        Me.cmdAddEdition.UseVisualStyleBackColor = False
        '
        'cmdEditCustomEdition
        '
        Me.cmdEditCustomEdition.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEditCustomEdition.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEditCustomEdition.Location = New System.Drawing.Point(349, 361)
        Me.cmdEditCustomEdition.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdEditCustomEdition.Name = "cmdEditCustomEdition"
        Me.cmdEditCustomEdition.Size = New System.Drawing.Size(184, 30)
        Me.cmdEditCustomEdition.TabIndex = 6
        Me.cmdEditCustomEdition.Text = "Edit &Custom Edition"
        Me.cmdEditCustomEdition.UseVisualStyleBackColor = False
        '
        'ControlSystemEditions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cmdEditCustomEdition)
        Me.Controls.Add(Me.lstEditions)
        Me.Controls.Add(Me.lblEditions)
        Me.Controls.Add(Me.cmdRemoveEdition)
        Me.Controls.Add(Me.cmdEditEdition)
        Me.Controls.Add(Me.cmdAddEdition)
        Me.DoubleBuffered = True
        Me.Name = "ControlSystemEditions"
        Me.Size = New System.Drawing.Size(550, 400)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents lstEditions As System.Windows.Forms.ListView
    Private WithEvents lblEditions As System.Windows.Forms.Label
    Private WithEvents cmdRemoveEdition As System.Windows.Forms.Button
    Private WithEvents cmdEditEdition As System.Windows.Forms.Button
    Private WithEvents cmdAddEdition As System.Windows.Forms.Button
    Private WithEvents cmdEditCustomEdition As System.Windows.Forms.Button

End Class
