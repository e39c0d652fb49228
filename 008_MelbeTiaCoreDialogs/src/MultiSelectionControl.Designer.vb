<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MultiSelectionControl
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
    Me.cmdSelectNone = New System.Windows.Forms.Button
    Me.cmdSelectAll = New System.Windows.Forms.Button
    Me.lstList = New System.Windows.Forms.CheckedListBox
    Me.lblCaption = New System.Windows.Forms.Label
    Me.SuspendLayout()
    '
    'cmdSelectNone
    '
    Me.cmdSelectNone.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdSelectNone.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.cmdSelectNone.Location = New System.Drawing.Point(343, 58)
    Me.cmdSelectNone.Name = "cmdSelectNone"
    Me.cmdSelectNone.Size = New System.Drawing.Size(100, 30)
    Me.cmdSelectNone.TabIndex = 15
    Me.cmdSelectNone.Text = "Select &None"
    Me.cmdSelectNone.UseVisualStyleBackColor = True
    '
    'cmdSelectAll
    '
    Me.cmdSelectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdSelectAll.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.cmdSelectAll.Location = New System.Drawing.Point(343, 22)
    Me.cmdSelectAll.Name = "cmdSelectAll"
    Me.cmdSelectAll.Size = New System.Drawing.Size(100, 30)
    Me.cmdSelectAll.TabIndex = 14
    Me.cmdSelectAll.Text = "Select &All"
    Me.cmdSelectAll.UseVisualStyleBackColor = True
    '
    'lstList
    '
    Me.lstList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lstList.CheckOnClick = True
    Me.lstList.FormattingEnabled = True
    Me.lstList.IntegralHeight = False
    Me.lstList.Location = New System.Drawing.Point(0, 22)
    Me.lstList.Name = "lstList"
    Me.lstList.Size = New System.Drawing.Size(337, 383)
    Me.lstList.TabIndex = 13
    '
    'lblCaption
    '
    Me.lblCaption.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblCaption.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.lblCaption.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
    Me.lblCaption.ForeColor = System.Drawing.Color.White
    Me.lblCaption.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.lblCaption.Location = New System.Drawing.Point(0, 0)
    Me.lblCaption.Margin = New System.Windows.Forms.Padding(8)
    Me.lblCaption.Name = "lblCaption"
    Me.lblCaption.Size = New System.Drawing.Size(337, 22)
    Me.lblCaption.TabIndex = 12
    Me.lblCaption.Text = "List"
    Me.lblCaption.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'MultiSelectionControl
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.cmdSelectNone)
    Me.Controls.Add(Me.cmdSelectAll)
    Me.Controls.Add(Me.lstList)
    Me.Controls.Add(Me.lblCaption)
    Me.Margin = New System.Windows.Forms.Padding(0)
    Me.Name = "MultiSelectionControl"
    Me.Size = New System.Drawing.Size(443, 405)
    Me.ResumeLayout(False)

  End Sub
  Private WithEvents cmdSelectNone As System.Windows.Forms.Button
  Private WithEvents cmdSelectAll As System.Windows.Forms.Button
  Private WithEvents lstList As System.Windows.Forms.CheckedListBox
  Private WithEvents lblCaption As System.Windows.Forms.Label

End Class
