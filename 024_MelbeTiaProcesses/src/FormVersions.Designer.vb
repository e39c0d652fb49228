<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormVersions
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
        Me.lstVersions = New System.Windows.Forms.ListView()
        Me.lblVersions = New System.Windows.Forms.Label()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdEdit = New System.Windows.Forms.Button()
        Me.cmdCreateNew = New System.Windows.Forms.Button()
        Me.fraButtons = New System.Windows.Forms.Panel()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cboVersionType = New System.Windows.Forms.ComboBox()
        Me.cmdModifyData = New System.Windows.Forms.Button()
        Me.lblFilter = New System.Windows.Forms.Label()
        Me.fraButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstVersions
        '
        Me.lstVersions.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstVersions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lstVersions.FullRowSelect = True
        Me.lstVersions.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstVersions.HideSelection = False
        Me.lstVersions.Location = New System.Drawing.Point(8, 50)
        Me.lstVersions.MultiSelect = False
        Me.lstVersions.Name = "lstVersions"
        Me.lstVersions.Size = New System.Drawing.Size(470, 243)
        Me.lstVersions.TabIndex = 103
        Me.lstVersions.UseCompatibleStateImageBehavior = False
        Me.lstVersions.View = System.Windows.Forms.View.Details
        '
        'lblVersions
        '
        Me.lblVersions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVersions.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblVersions.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersions.ForeColor = System.Drawing.Color.White
        Me.lblVersions.Location = New System.Drawing.Point(8, 8)
        Me.lblVersions.Margin = New System.Windows.Forms.Padding(8)
        Me.lblVersions.Name = "lblVersions"
        Me.lblVersions.Size = New System.Drawing.Size(470, 22)
        Me.lblVersions.TabIndex = 101
        Me.lblVersions.Text = "List of Versions"
        Me.lblVersions.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdDelete
        '
        Me.cmdDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelete.Location = New System.Drawing.Point(485, 110)
        Me.cmdDelete.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(150, 30)
        Me.cmdDelete.TabIndex = 105
        Me.cmdDelete.Text = "&Delete Version"
        Me.cmdDelete.UseVisualStyleBackColor = False
        '
        'cmdEdit
        '
        Me.cmdEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEdit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEdit.Location = New System.Drawing.Point(485, 80)
        Me.cmdEdit.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(150, 30)
        Me.cmdEdit.TabIndex = 105
        Me.cmdEdit.Text = "&Edit Version Details"
        Me.cmdEdit.UseVisualStyleBackColor = False
        '
        'cmdCreateNew
        '
        Me.cmdCreateNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCreateNew.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCreateNew.Location = New System.Drawing.Point(485, 50)
        Me.cmdCreateNew.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdCreateNew.Name = "cmdCreateNew"
        Me.cmdCreateNew.Size = New System.Drawing.Size(150, 30)
        Me.cmdCreateNew.TabIndex = 104
        Me.cmdCreateNew.Text = "Create &New Version"
        Me.cmdCreateNew.UseVisualStyleBackColor = False
        '
        'fraButtons
        '
        Me.fraButtons.BackColor = System.Drawing.SystemColors.Control
        Me.fraButtons.Controls.Add(Me.cmdClose)
        Me.fraButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.fraButtons.Location = New System.Drawing.Point(0, 299)
        Me.fraButtons.Name = "fraButtons"
        Me.fraButtons.Size = New System.Drawing.Size(644, 47)
        Me.fraButtons.TabIndex = 200
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdClose.Location = New System.Drawing.Point(535, 8)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(100, 30)
        Me.cmdClose.TabIndex = 201
        Me.cmdClose.Text = "&Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cboVersionType
        '
        Me.cboVersionType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboVersionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVersionType.FormattingEnabled = True
        Me.cboVersionType.Location = New System.Drawing.Point(59, 30)
        Me.cboVersionType.MaxDropDownItems = 20
        Me.cboVersionType.Name = "cboVersionType"
        Me.cboVersionType.Size = New System.Drawing.Size(419, 21)
        Me.cboVersionType.TabIndex = 102
        '
        'cmdModifyData
        '
        Me.cmdModifyData.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdModifyData.BackColor = System.Drawing.SystemColors.Control
        Me.cmdModifyData.Location = New System.Drawing.Point(485, 170)
        Me.cmdModifyData.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdModifyData.Name = "cmdModifyData"
        Me.cmdModifyData.Size = New System.Drawing.Size(150, 30)
        Me.cmdModifyData.TabIndex = 106
        Me.cmdModifyData.Text = "&Modify Data"
        Me.cmdModifyData.UseVisualStyleBackColor = False
        '
        'lblFilter
        '
        Me.lblFilter.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lblFilter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFilter.Location = New System.Drawing.Point(8, 30)
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(53, 21)
        Me.lblFilter.TabIndex = 201
        Me.lblFilter.Text = "Filter"
        Me.lblFilter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormVersions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ClientSize = New System.Drawing.Size(644, 346)
        Me.Controls.Add(Me.lblFilter)
        Me.Controls.Add(Me.cmdModifyData)
        Me.Controls.Add(Me.cboVersionType)
        Me.Controls.Add(Me.lstVersions)
        Me.Controls.Add(Me.lblVersions)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdEdit)
        Me.Controls.Add(Me.cmdCreateNew)
        Me.Controls.Add(Me.fraButtons)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(650, 375)
        Me.Name = "FormVersions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Version Control"
        Me.fraButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents lstVersions As System.Windows.Forms.ListView
    Private WithEvents lblVersions As System.Windows.Forms.Label
    Private WithEvents cmdDelete As System.Windows.Forms.Button
    Private WithEvents cmdEdit As System.Windows.Forms.Button
    Private WithEvents cmdCreateNew As System.Windows.Forms.Button
    Private WithEvents fraButtons As System.Windows.Forms.Panel
    Private WithEvents cmdClose As System.Windows.Forms.Button
    Private WithEvents cboVersionType As System.Windows.Forms.ComboBox
    Private WithEvents cmdModifyData As System.Windows.Forms.Button
    Private WithEvents lblFilter As System.Windows.Forms.Label
End Class
