<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlSystemDataWarehouses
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
        Me.lstSystemDataWarehouses = New System.Windows.Forms.ListView()
        Me.lblSystemDataWarehouses = New System.Windows.Forms.Label()
        Me.cmdRemoveSystemDataWarehouse = New System.Windows.Forms.Button()
        Me.cmdEditSystemDataWarehouse = New System.Windows.Forms.Button()
        Me.cmdAddSystemDataWarehouse = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lstSystemDataWarehouses
        '
        Me.lstSystemDataWarehouses.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstSystemDataWarehouses.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lstSystemDataWarehouses.FullRowSelect = True
        Me.lstSystemDataWarehouses.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstSystemDataWarehouses.HideSelection = False
        Me.lstSystemDataWarehouses.Location = New System.Drawing.Point(12, 31)
        Me.lstSystemDataWarehouses.MultiSelect = False
        Me.lstSystemDataWarehouses.Name = "lstSystemDataWarehouses"
        Me.lstSystemDataWarehouses.Size = New System.Drawing.Size(334, 360)
        Me.lstSystemDataWarehouses.TabIndex = 7
        Me.lstSystemDataWarehouses.UseCompatibleStateImageBehavior = False
        Me.lstSystemDataWarehouses.View = System.Windows.Forms.View.Details
        '
        'lblSystemDataWarehouses
        '
        Me.lblSystemDataWarehouses.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSystemDataWarehouses.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblSystemDataWarehouses.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSystemDataWarehouses.ForeColor = System.Drawing.Color.White
        Me.lblSystemDataWarehouses.Location = New System.Drawing.Point(12, 10)
        Me.lblSystemDataWarehouses.Margin = New System.Windows.Forms.Padding(8)
        Me.lblSystemDataWarehouses.Name = "lblSystemDataWarehouses"
        Me.lblSystemDataWarehouses.Size = New System.Drawing.Size(334, 22)
        Me.lblSystemDataWarehouses.TabIndex = 6
        Me.lblSystemDataWarehouses.Text = "List of System Data Warehouses"
        Me.lblSystemDataWarehouses.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdRemoveSystemDataWarehouse
        '
        Me.cmdRemoveSystemDataWarehouse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRemoveSystemDataWarehouse.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemoveSystemDataWarehouse.Location = New System.Drawing.Point(354, 91)
        Me.cmdRemoveSystemDataWarehouse.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdRemoveSystemDataWarehouse.Name = "cmdRemoveSystemDataWarehouse"
        Me.cmdRemoveSystemDataWarehouse.Size = New System.Drawing.Size(184, 30)
        Me.cmdRemoveSystemDataWarehouse.TabIndex = 10
        Me.cmdRemoveSystemDataWarehouse.Text = "&Remove"
        Me.cmdRemoveSystemDataWarehouse.UseVisualStyleBackColor = False
        '
        'cmdEditSystemDataWarehouse
        '
        Me.cmdEditSystemDataWarehouse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEditSystemDataWarehouse.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEditSystemDataWarehouse.Location = New System.Drawing.Point(354, 61)
        Me.cmdEditSystemDataWarehouse.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdEditSystemDataWarehouse.Name = "cmdEditSystemDataWarehouse"
        Me.cmdEditSystemDataWarehouse.Size = New System.Drawing.Size(184, 30)
        Me.cmdEditSystemDataWarehouse.TabIndex = 9
        Me.cmdEditSystemDataWarehouse.Text = "&Edit"
        Me.cmdEditSystemDataWarehouse.UseVisualStyleBackColor = False
        '
        'cmdAddSystemDataWarehouse
        '
        Me.cmdAddSystemDataWarehouse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddSystemDataWarehouse.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddSystemDataWarehouse.Location = New System.Drawing.Point(354, 31)
        Me.cmdAddSystemDataWarehouse.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdAddSystemDataWarehouse.Name = "cmdAddSystemDataWarehouse"
        Me.cmdAddSystemDataWarehouse.Size = New System.Drawing.Size(184, 30)
        Me.cmdAddSystemDataWarehouse.TabIndex = 8
        Me.cmdAddSystemDataWarehouse.Text = "&Add"
        Me.cmdAddSystemDataWarehouse.UseVisualStyleBackColor = False
        '
        'ControlSystemDataWarehouses
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lstSystemDataWarehouses)
        Me.Controls.Add(Me.lblSystemDataWarehouses)
        Me.Controls.Add(Me.cmdRemoveSystemDataWarehouse)
        Me.Controls.Add(Me.cmdEditSystemDataWarehouse)
        Me.Controls.Add(Me.cmdAddSystemDataWarehouse)
        Me.DoubleBuffered = True
        Me.Name = "ControlSystemDataWarehouses"
        Me.Size = New System.Drawing.Size(550, 400)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents lstSystemDataWarehouses As System.Windows.Forms.ListView
    Private WithEvents lblSystemDataWarehouses As System.Windows.Forms.Label
    Private WithEvents cmdRemoveSystemDataWarehouse As System.Windows.Forms.Button
    Private WithEvents cmdEditSystemDataWarehouse As System.Windows.Forms.Button
    Private WithEvents cmdAddSystemDataWarehouse As System.Windows.Forms.Button

End Class
