<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlTables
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
        Me.cmdRemoveTable = New System.Windows.Forms.Button()
        Me.cmdEditTable = New System.Windows.Forms.Button()
        Me.cmdAddTable = New System.Windows.Forms.Button()
        Me.lstTables = New System.Windows.Forms.ListBox()
        Me.cboTableFilter = New System.Windows.Forms.ComboBox()
        Me.lblList = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdRemoveTable
        '
        Me.cmdRemoveTable.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRemoveTable.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemoveTable.Location = New System.Drawing.Point(390, 108)
        Me.cmdRemoveTable.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdRemoveTable.Name = "cmdRemoveTable"
        Me.cmdRemoveTable.Size = New System.Drawing.Size(184, 30)
        Me.cmdRemoveTable.TabIndex = 6
        Me.cmdRemoveTable.Text = "&Remove Table"
        Me.cmdRemoveTable.UseVisualStyleBackColor = False
        '
        'cmdEditTable
        '
        Me.cmdEditTable.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEditTable.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEditTable.Location = New System.Drawing.Point(390, 78)
        Me.cmdEditTable.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdEditTable.Name = "cmdEditTable"
        Me.cmdEditTable.Size = New System.Drawing.Size(184, 30)
        Me.cmdEditTable.TabIndex = 5
        Me.cmdEditTable.Text = "&Edit Table"
        Me.cmdEditTable.UseVisualStyleBackColor = False
        '
        'cmdAddTable
        '
        Me.cmdAddTable.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddTable.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddTable.Location = New System.Drawing.Point(390, 48)
        Me.cmdAddTable.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdAddTable.Name = "cmdAddTable"
        Me.cmdAddTable.Size = New System.Drawing.Size(184, 30)
        Me.cmdAddTable.TabIndex = 4
        Me.cmdAddTable.Text = "&Add Table"
        Me.cmdAddTable.UseVisualStyleBackColor = False
        '
        'lstTables
        '
        Me.lstTables.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstTables.FormattingEnabled = True
        Me.lstTables.IntegralHeight = False
        Me.lstTables.Location = New System.Drawing.Point(8, 48)
        Me.lstTables.Margin = New System.Windows.Forms.Padding(8)
        Me.lstTables.Name = "lstTables"
        Me.lstTables.Size = New System.Drawing.Size(374, 320)
        Me.lstTables.TabIndex = 3
        '
        'cboTableFilter
        '
        Me.cboTableFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTableFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTableFilter.FormattingEnabled = True
        Me.cboTableFilter.Location = New System.Drawing.Point(8, 28)
        Me.cboTableFilter.MaxDropDownItems = 20
        Me.cboTableFilter.Name = "cboTableFilter"
        Me.cboTableFilter.Size = New System.Drawing.Size(374, 21)
        Me.cboTableFilter.TabIndex = 2
        '
        'lblList
        '
        Me.lblList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblList.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblList.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblList.ForeColor = System.Drawing.Color.White
        Me.lblList.Location = New System.Drawing.Point(8, 8)
        Me.lblList.Margin = New System.Windows.Forms.Padding(8)
        Me.lblList.Name = "lblList"
        Me.lblList.Size = New System.Drawing.Size(374, 20)
        Me.lblList.TabIndex = 1
        Me.lblList.Text = "List of tables"
        Me.lblList.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ControlTables
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblList)
        Me.Controls.Add(Me.cboTableFilter)
        Me.Controls.Add(Me.lstTables)
        Me.Controls.Add(Me.cmdRemoveTable)
        Me.Controls.Add(Me.cmdEditTable)
        Me.Controls.Add(Me.cmdAddTable)
        Me.DoubleBuffered = True
        Me.Name = "ControlTables"
        Me.Size = New System.Drawing.Size(580, 376)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents cmdRemoveTable As System.Windows.Forms.Button
    Private WithEvents cmdEditTable As System.Windows.Forms.Button
    Private WithEvents cmdAddTable As System.Windows.Forms.Button
    Private WithEvents lstTables As System.Windows.Forms.ListBox
    Private WithEvents cboTableFilter As System.Windows.Forms.ComboBox
    Private WithEvents lblList As System.Windows.Forms.Label

End Class
