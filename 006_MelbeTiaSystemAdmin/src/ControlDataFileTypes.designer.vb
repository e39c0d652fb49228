<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlDataFileTypes
    Inherits System.Windows.Forms.UserControl

    'UserControl1 overrides dispose to clean up the component list.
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
        Me.lstDataFileTypes = New System.Windows.Forms.ListView()
        Me.lblList = New System.Windows.Forms.Label()
        Me.cmdRemoveDataFileType = New System.Windows.Forms.Button()
        Me.cmdEditDataFileType = New System.Windows.Forms.Button()
        Me.cmdAddDataFileType = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lstDataFileTypes
        '
        Me.lstDataFileTypes.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstDataFileTypes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstDataFileTypes.FullRowSelect = True
        Me.lstDataFileTypes.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstDataFileTypes.HideSelection = False
        Me.lstDataFileTypes.Location = New System.Drawing.Point(8, 33)
        Me.lstDataFileTypes.MultiSelect = False
        Me.lstDataFileTypes.Name = "lstDataFileTypes"
        Me.lstDataFileTypes.Size = New System.Drawing.Size(346, 314)
        Me.lstDataFileTypes.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstDataFileTypes.TabIndex = 12
        Me.lstDataFileTypes.UseCompatibleStateImageBehavior = False
        Me.lstDataFileTypes.View = System.Windows.Forms.View.Details
        '
        'lblList
        '
        Me.lblList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblList.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblList.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblList.ForeColor = System.Drawing.Color.White
        Me.lblList.Location = New System.Drawing.Point(8, 12)
        Me.lblList.Margin = New System.Windows.Forms.Padding(8)
        Me.lblList.Name = "lblList"
        Me.lblList.Size = New System.Drawing.Size(346, 22)
        Me.lblList.TabIndex = 11
        Me.lblList.Text = "List of Data File Types"
        Me.lblList.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdRemoveDataFileType
        '
        Me.cmdRemoveDataFileType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRemoveDataFileType.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemoveDataFileType.Location = New System.Drawing.Point(362, 93)
        Me.cmdRemoveDataFileType.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdRemoveDataFileType.Name = "cmdRemoveDataFileType"
        Me.cmdRemoveDataFileType.Size = New System.Drawing.Size(184, 30)
        Me.cmdRemoveDataFileType.TabIndex = 15
        Me.cmdRemoveDataFileType.Text = "&Remove Data File Type"
        Me.cmdRemoveDataFileType.UseVisualStyleBackColor = False
        '
        'cmdEditDataFileType
        '
        Me.cmdEditDataFileType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEditDataFileType.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEditDataFileType.Location = New System.Drawing.Point(362, 63)
        Me.cmdEditDataFileType.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdEditDataFileType.Name = "cmdEditDataFileType"
        Me.cmdEditDataFileType.Size = New System.Drawing.Size(184, 30)
        Me.cmdEditDataFileType.TabIndex = 14
        Me.cmdEditDataFileType.Text = "&Edit Data File Type"
        Me.cmdEditDataFileType.UseVisualStyleBackColor = False
        '
        'cmdAddDataFileType
        '
        Me.cmdAddDataFileType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddDataFileType.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddDataFileType.Location = New System.Drawing.Point(362, 33)
        Me.cmdAddDataFileType.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdAddDataFileType.Name = "cmdAddDataFileType"
        Me.cmdAddDataFileType.Size = New System.Drawing.Size(184, 30)
        Me.cmdAddDataFileType.TabIndex = 13
        Me.cmdAddDataFileType.Text = "&Add Data File Type"
        Me.cmdAddDataFileType.UseVisualStyleBackColor = False
        '
        'ControlDataFileTypes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lstDataFileTypes)
        Me.Controls.Add(Me.lblList)
        Me.Controls.Add(Me.cmdRemoveDataFileType)
        Me.Controls.Add(Me.cmdEditDataFileType)
        Me.Controls.Add(Me.cmdAddDataFileType)
        Me.DoubleBuffered = True
        Me.Name = "ControlDataFileTypes"
        Me.Size = New System.Drawing.Size(555, 359)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents lstDataFileTypes As System.Windows.Forms.ListView
    Private WithEvents lblList As System.Windows.Forms.Label
    Private WithEvents cmdRemoveDataFileType As System.Windows.Forms.Button
    Private WithEvents cmdEditDataFileType As System.Windows.Forms.Button
    Private WithEvents cmdAddDataFileType As System.Windows.Forms.Button

End Class
