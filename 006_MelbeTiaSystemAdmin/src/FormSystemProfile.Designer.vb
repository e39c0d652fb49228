<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSystemProfile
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
        Me.fraName = New System.Windows.Forms.Panel()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.txtProfileCode = New System.Windows.Forms.TextBox()
        Me.lblProfileCode = New System.Windows.Forms.Label()
        Me.txtProfileName = New System.Windows.Forms.TextBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.tabs = New System.Windows.Forms.TabControl()
        Me.tabTables = New System.Windows.Forms.TabPage()
        Me.cmdSelectNone = New System.Windows.Forms.Button()
        Me.lstTables = New System.Windows.Forms.CheckedListBox()
        Me.cmdSelectAll = New System.Windows.Forms.Button()
        Me.cboTableFilter = New System.Windows.Forms.ComboBox()
        Me.lblTableFilter = New System.Windows.Forms.Label()
        Me.tabEditions = New System.Windows.Forms.TabPage()
        Me.lstEditions = New System.Windows.Forms.CheckedListBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.fraName.SuspendLayout()
        Me.tabs.SuspendLayout()
        Me.tabTables.SuspendLayout()
        Me.tabEditions.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraName
        '
        Me.fraName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraName.Controls.Add(Me.txtDescription)
        Me.fraName.Controls.Add(Me.lblDescription)
        Me.fraName.Controls.Add(Me.txtProfileCode)
        Me.fraName.Controls.Add(Me.lblProfileCode)
        Me.fraName.Controls.Add(Me.txtProfileName)
        Me.fraName.Controls.Add(Me.lblName)
        Me.fraName.Location = New System.Drawing.Point(12, 12)
        Me.fraName.Name = "fraName"
        Me.fraName.Size = New System.Drawing.Size(468, 120)
        Me.fraName.TabIndex = 100
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Location = New System.Drawing.Point(103, 34)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(356, 55)
        Me.txtDescription.TabIndex = 104
        '
        'lblDescription
        '
        Me.lblDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDescription.Location = New System.Drawing.Point(3, 34)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(129, 20)
        Me.lblDescription.TabIndex = 103
        Me.lblDescription.Text = "Description"
        Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtProfileCode
        '
        Me.txtProfileCode.Location = New System.Drawing.Point(103, 92)
        Me.txtProfileCode.MinimumSize = New System.Drawing.Size(200, 4)
        Me.txtProfileCode.Name = "txtProfileCode"
        Me.txtProfileCode.Size = New System.Drawing.Size(200, 20)
        Me.txtProfileCode.TabIndex = 106
        '
        'lblProfileCode
        '
        Me.lblProfileCode.Location = New System.Drawing.Point(3, 92)
        Me.lblProfileCode.Name = "lblProfileCode"
        Me.lblProfileCode.Size = New System.Drawing.Size(100, 20)
        Me.lblProfileCode.TabIndex = 105
        Me.lblProfileCode.Text = "Profile Code"
        Me.lblProfileCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtProfileName
        '
        Me.txtProfileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtProfileName.Location = New System.Drawing.Point(103, 11)
        Me.txtProfileName.Name = "txtProfileName"
        Me.txtProfileName.Size = New System.Drawing.Size(356, 20)
        Me.txtProfileName.TabIndex = 102
        '
        'lblName
        '
        Me.lblName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblName.Location = New System.Drawing.Point(3, 11)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(129, 20)
        Me.lblName.TabIndex = 101
        Me.lblName.Text = "Name"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabs
        '
        Me.tabs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabs.Controls.Add(Me.tabTables)
        Me.tabs.Controls.Add(Me.tabEditions)
        Me.tabs.Location = New System.Drawing.Point(12, 138)
        Me.tabs.Name = "tabs"
        Me.tabs.SelectedIndex = 0
        Me.tabs.Size = New System.Drawing.Size(468, 282)
        Me.tabs.TabIndex = 200
        '
        'tabTables
        '
        Me.tabTables.Controls.Add(Me.cmdSelectNone)
        Me.tabTables.Controls.Add(Me.lstTables)
        Me.tabTables.Controls.Add(Me.cmdSelectAll)
        Me.tabTables.Controls.Add(Me.cboTableFilter)
        Me.tabTables.Controls.Add(Me.lblTableFilter)
        Me.tabTables.Location = New System.Drawing.Point(4, 22)
        Me.tabTables.Name = "tabTables"
        Me.tabTables.Padding = New System.Windows.Forms.Padding(3)
        Me.tabTables.Size = New System.Drawing.Size(460, 256)
        Me.tabTables.TabIndex = 0
        Me.tabTables.Text = "Tables"
        Me.tabTables.UseVisualStyleBackColor = True
        '
        'cmdSelectNone
        '
        Me.cmdSelectNone.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSelectNone.Location = New System.Drawing.Point(355, 70)
        Me.cmdSelectNone.Name = "cmdSelectNone"
        Me.cmdSelectNone.Size = New System.Drawing.Size(100, 30)
        Me.cmdSelectNone.TabIndex = 205
        Me.cmdSelectNone.Text = "Select None"
        Me.cmdSelectNone.UseVisualStyleBackColor = True
        '
        'lstTables
        '
        Me.lstTables.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstTables.CheckOnClick = True
        Me.lstTables.FormattingEnabled = True
        Me.lstTables.IntegralHeight = False
        Me.lstTables.Location = New System.Drawing.Point(6, 34)
        Me.lstTables.Name = "lstTables"
        Me.lstTables.Size = New System.Drawing.Size(343, 214)
        Me.lstTables.TabIndex = 203
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSelectAll.Location = New System.Drawing.Point(355, 34)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(100, 30)
        Me.cmdSelectAll.TabIndex = 204
        Me.cmdSelectAll.Text = "Select All"
        Me.cmdSelectAll.UseVisualStyleBackColor = True
        '
        'cboTableFilter
        '
        Me.cboTableFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTableFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTableFilter.FormattingEnabled = True
        Me.cboTableFilter.Location = New System.Drawing.Point(93, 7)
        Me.cboTableFilter.MaxDropDownItems = 20
        Me.cboTableFilter.Name = "cboTableFilter"
        Me.cboTableFilter.Size = New System.Drawing.Size(256, 21)
        Me.cboTableFilter.TabIndex = 202
        '
        'lblTableFilter
        '
        Me.lblTableFilter.Location = New System.Drawing.Point(3, 8)
        Me.lblTableFilter.Name = "lblTableFilter"
        Me.lblTableFilter.Size = New System.Drawing.Size(93, 20)
        Me.lblTableFilter.TabIndex = 201
        Me.lblTableFilter.Text = "Source Tables"
        Me.lblTableFilter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabEditions
        '
        Me.tabEditions.Controls.Add(Me.lstEditions)
        Me.tabEditions.Location = New System.Drawing.Point(4, 22)
        Me.tabEditions.Name = "tabEditions"
        Me.tabEditions.Padding = New System.Windows.Forms.Padding(3)
        Me.tabEditions.Size = New System.Drawing.Size(460, 256)
        Me.tabEditions.TabIndex = 1
        Me.tabEditions.Text = "Editions"
        Me.tabEditions.UseVisualStyleBackColor = True
        '
        'lstEditions
        '
        Me.lstEditions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstEditions.CheckOnClick = True
        Me.lstEditions.FormattingEnabled = True
        Me.lstEditions.IntegralHeight = False
        Me.lstEditions.Location = New System.Drawing.Point(6, 6)
        Me.lstEditions.Name = "lstEditions"
        Me.lstEditions.Size = New System.Drawing.Size(449, 244)
        Me.lstEditions.TabIndex = 211
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(274, 426)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(100, 30)
        Me.cmdOK.TabIndex = 301
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(380, 426)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(100, 30)
        Me.cmdCancel.TabIndex = 302
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'FormSystemProfile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 461)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.tabs)
        Me.Controls.Add(Me.fraName)
        Me.DoubleBuffered = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 500)
        Me.Name = "FormSystemProfile"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Profile"
        Me.fraName.ResumeLayout(False)
        Me.fraName.PerformLayout()
        Me.tabs.ResumeLayout(False)
        Me.tabTables.ResumeLayout(False)
        Me.tabEditions.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents fraName As System.Windows.Forms.Panel
    Private WithEvents txtDescription As System.Windows.Forms.TextBox
    Private WithEvents lblDescription As System.Windows.Forms.Label
    Private WithEvents txtProfileCode As System.Windows.Forms.TextBox
    Private WithEvents lblProfileCode As System.Windows.Forms.Label
    Private WithEvents txtProfileName As System.Windows.Forms.TextBox
    Private WithEvents lblName As System.Windows.Forms.Label
    Private WithEvents tabTables As System.Windows.Forms.TabPage
    Friend WithEvents tabEditions As System.Windows.Forms.TabPage
    Private WithEvents cmdSelectNone As System.Windows.Forms.Button
    Private WithEvents lstTables As System.Windows.Forms.CheckedListBox
    Private WithEvents cmdSelectAll As System.Windows.Forms.Button
    Private WithEvents cboTableFilter As System.Windows.Forms.ComboBox
    Private WithEvents lblTableFilter As System.Windows.Forms.Label
    Private WithEvents lstEditions As System.Windows.Forms.CheckedListBox
    Private WithEvents cmdOK As System.Windows.Forms.Button
    Private WithEvents cmdCancel As System.Windows.Forms.Button
    Private WithEvents tabs As System.Windows.Forms.TabControl
End Class
