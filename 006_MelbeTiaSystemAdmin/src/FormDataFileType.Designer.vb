<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDataFileType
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
        Me.chkHasSchemaIniFile = New System.Windows.Forms.CheckBox()
        Me.tabEditions = New System.Windows.Forms.TabPage()
        Me.lstEditions = New System.Windows.Forms.CheckedListBox()
        Me.txtFolderName = New System.Windows.Forms.TextBox()
        Me.txtPublisher = New System.Windows.Forms.TextBox()
        Me.txtDatabaseFileName = New System.Windows.Forms.TextBox()
        Me.lblShortCaption = New System.Windows.Forms.Label()
        Me.lblFolderName = New System.Windows.Forms.Label()
        Me.tabGetData = New System.Windows.Forms.TabPage()
        Me.cmdRemovePrefix = New System.Windows.Forms.Button()
        Me.cmdEditPrefix = New System.Windows.Forms.Button()
        Me.cmdAddPrefix = New System.Windows.Forms.Button()
        Me.lstPrefixes = New System.Windows.Forms.ListBox()
        Me.lblPrefixes = New System.Windows.Forms.Label()
        Me.lblDatabaseFileName = New System.Windows.Forms.Label()
        Me.lblPublisher = New System.Windows.Forms.Label()
        Me.tabs = New System.Windows.Forms.TabControl()
        Me.txtShortCaption = New System.Windows.Forms.TextBox()
        Me.txtCaption = New System.Windows.Forms.TextBox()
        Me.fraReport = New System.Windows.Forms.GroupBox()
        Me.lblCaption = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblOrder = New System.Windows.Forms.Label()
        Me.txtOrder = New System.Windows.Forms.TextBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.tabEditions.SuspendLayout()
        Me.tabGetData.SuspendLayout()
        Me.tabs.SuspendLayout()
        Me.fraReport.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkHasSchemaIniFile
        '
        Me.chkHasSchemaIniFile.Location = New System.Drawing.Point(9, 69)
        Me.chkHasSchemaIniFile.Name = "chkHasSchemaIniFile"
        Me.chkHasSchemaIniFile.Size = New System.Drawing.Size(337, 17)
        Me.chkHasSchemaIniFile.TabIndex = 5
        Me.chkHasSchemaIniFile.Text = "Has Schema.ini File"
        Me.chkHasSchemaIniFile.UseVisualStyleBackColor = True
        '
        'tabEditions
        '
        Me.tabEditions.Controls.Add(Me.lstEditions)
        Me.tabEditions.Location = New System.Drawing.Point(4, 22)
        Me.tabEditions.Name = "tabEditions"
        Me.tabEditions.Padding = New System.Windows.Forms.Padding(3)
        Me.tabEditions.Size = New System.Drawing.Size(488, 300)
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
        Me.lstEditions.Size = New System.Drawing.Size(476, 288)
        Me.lstEditions.TabIndex = 1
        '
        'txtFolderName
        '
        Me.txtFolderName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFolderName.Location = New System.Drawing.Point(97, 17)
        Me.txtFolderName.Name = "txtFolderName"
        Me.txtFolderName.Size = New System.Drawing.Size(385, 20)
        Me.txtFolderName.TabIndex = 2
        '
        'txtPublisher
        '
        Me.txtPublisher.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPublisher.Location = New System.Drawing.Point(97, 97)
        Me.txtPublisher.Name = "txtPublisher"
        Me.txtPublisher.Size = New System.Drawing.Size(393, 20)
        Me.txtPublisher.TabIndex = 10
        '
        'txtDatabaseFileName
        '
        Me.txtDatabaseFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDatabaseFileName.Location = New System.Drawing.Point(97, 43)
        Me.txtDatabaseFileName.Name = "txtDatabaseFileName"
        Me.txtDatabaseFileName.Size = New System.Drawing.Size(385, 20)
        Me.txtDatabaseFileName.TabIndex = 4
        '
        'lblShortCaption
        '
        Me.lblShortCaption.Location = New System.Drawing.Point(6, 71)
        Me.lblShortCaption.Name = "lblShortCaption"
        Me.lblShortCaption.Size = New System.Drawing.Size(85, 20)
        Me.lblShortCaption.TabIndex = 7
        Me.lblShortCaption.Text = "Short Caption"
        Me.lblShortCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFolderName
        '
        Me.lblFolderName.Location = New System.Drawing.Point(6, 16)
        Me.lblFolderName.Name = "lblFolderName"
        Me.lblFolderName.Size = New System.Drawing.Size(85, 20)
        Me.lblFolderName.TabIndex = 1
        Me.lblFolderName.Text = "Folder Name"
        Me.lblFolderName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabGetData
        '
        Me.tabGetData.Controls.Add(Me.cmdRemovePrefix)
        Me.tabGetData.Controls.Add(Me.cmdEditPrefix)
        Me.tabGetData.Controls.Add(Me.cmdAddPrefix)
        Me.tabGetData.Controls.Add(Me.lstPrefixes)
        Me.tabGetData.Controls.Add(Me.lblPrefixes)
        Me.tabGetData.Controls.Add(Me.chkHasSchemaIniFile)
        Me.tabGetData.Controls.Add(Me.txtFolderName)
        Me.tabGetData.Controls.Add(Me.txtDatabaseFileName)
        Me.tabGetData.Controls.Add(Me.lblFolderName)
        Me.tabGetData.Controls.Add(Me.lblDatabaseFileName)
        Me.tabGetData.Location = New System.Drawing.Point(4, 22)
        Me.tabGetData.Name = "tabGetData"
        Me.tabGetData.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGetData.Size = New System.Drawing.Size(488, 300)
        Me.tabGetData.TabIndex = 0
        Me.tabGetData.Text = "Get Data"
        Me.tabGetData.UseVisualStyleBackColor = True
        '
        'cmdRemovePrefix
        '
        Me.cmdRemovePrefix.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRemovePrefix.Location = New System.Drawing.Point(382, 202)
        Me.cmdRemovePrefix.Name = "cmdRemovePrefix"
        Me.cmdRemovePrefix.Size = New System.Drawing.Size(100, 30)
        Me.cmdRemovePrefix.TabIndex = 14
        Me.cmdRemovePrefix.Text = "Remove Prefix"
        Me.cmdRemovePrefix.UseVisualStyleBackColor = True
        '
        'cmdEditPrefix
        '
        Me.cmdEditPrefix.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEditPrefix.Location = New System.Drawing.Point(382, 166)
        Me.cmdEditPrefix.Name = "cmdEditPrefix"
        Me.cmdEditPrefix.Size = New System.Drawing.Size(100, 30)
        Me.cmdEditPrefix.TabIndex = 13
        Me.cmdEditPrefix.Text = "Edit Prefix"
        Me.cmdEditPrefix.UseVisualStyleBackColor = True
        '
        'cmdAddPrefix
        '
        Me.cmdAddPrefix.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddPrefix.Location = New System.Drawing.Point(382, 130)
        Me.cmdAddPrefix.Name = "cmdAddPrefix"
        Me.cmdAddPrefix.Size = New System.Drawing.Size(100, 30)
        Me.cmdAddPrefix.TabIndex = 12
        Me.cmdAddPrefix.Text = "Add Prefix"
        Me.cmdAddPrefix.UseVisualStyleBackColor = True
        '
        'lstPrefixes
        '
        Me.lstPrefixes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstPrefixes.FormattingEnabled = True
        Me.lstPrefixes.IntegralHeight = False
        Me.lstPrefixes.Location = New System.Drawing.Point(9, 131)
        Me.lstPrefixes.Name = "lstPrefixes"
        Me.lstPrefixes.Size = New System.Drawing.Size(367, 163)
        Me.lstPrefixes.TabIndex = 11
        '
        'lblPrefixes
        '
        Me.lblPrefixes.Location = New System.Drawing.Point(6, 107)
        Me.lblPrefixes.Name = "lblPrefixes"
        Me.lblPrefixes.Size = New System.Drawing.Size(371, 20)
        Me.lblPrefixes.TabIndex = 10
        Me.lblPrefixes.Text = "Table Prefixes"
        Me.lblPrefixes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDatabaseFileName
        '
        Me.lblDatabaseFileName.Location = New System.Drawing.Point(6, 43)
        Me.lblDatabaseFileName.Name = "lblDatabaseFileName"
        Me.lblDatabaseFileName.Size = New System.Drawing.Size(85, 20)
        Me.lblDatabaseFileName.TabIndex = 3
        Me.lblDatabaseFileName.Text = "Database"
        Me.lblDatabaseFileName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPublisher
        '
        Me.lblPublisher.Location = New System.Drawing.Point(6, 97)
        Me.lblPublisher.Name = "lblPublisher"
        Me.lblPublisher.Size = New System.Drawing.Size(85, 20)
        Me.lblPublisher.TabIndex = 9
        Me.lblPublisher.Text = "Publisher"
        Me.lblPublisher.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabs
        '
        Me.tabs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabs.Controls.Add(Me.tabGetData)
        Me.tabs.Controls.Add(Me.tabEditions)
        Me.tabs.Location = New System.Drawing.Point(12, 152)
        Me.tabs.Name = "tabs"
        Me.tabs.SelectedIndex = 0
        Me.tabs.Size = New System.Drawing.Size(496, 326)
        Me.tabs.TabIndex = 200
        '
        'txtShortCaption
        '
        Me.txtShortCaption.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtShortCaption.Location = New System.Drawing.Point(97, 71)
        Me.txtShortCaption.Name = "txtShortCaption"
        Me.txtShortCaption.Size = New System.Drawing.Size(393, 20)
        Me.txtShortCaption.TabIndex = 8
        '
        'txtCaption
        '
        Me.txtCaption.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCaption.Location = New System.Drawing.Point(97, 45)
        Me.txtCaption.Name = "txtCaption"
        Me.txtCaption.Size = New System.Drawing.Size(393, 20)
        Me.txtCaption.TabIndex = 6
        '
        'fraReport
        '
        Me.fraReport.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraReport.Controls.Add(Me.lblPublisher)
        Me.fraReport.Controls.Add(Me.txtPublisher)
        Me.fraReport.Controls.Add(Me.lblShortCaption)
        Me.fraReport.Controls.Add(Me.txtShortCaption)
        Me.fraReport.Controls.Add(Me.lblCaption)
        Me.fraReport.Controls.Add(Me.txtCaption)
        Me.fraReport.Controls.Add(Me.lblName)
        Me.fraReport.Controls.Add(Me.txtName)
        Me.fraReport.Controls.Add(Me.lblOrder)
        Me.fraReport.Controls.Add(Me.txtOrder)
        Me.fraReport.Location = New System.Drawing.Point(12, 12)
        Me.fraReport.Name = "fraReport"
        Me.fraReport.Size = New System.Drawing.Size(496, 127)
        Me.fraReport.TabIndex = 100
        Me.fraReport.TabStop = False
        '
        'lblCaption
        '
        Me.lblCaption.Location = New System.Drawing.Point(6, 45)
        Me.lblCaption.Name = "lblCaption"
        Me.lblCaption.Size = New System.Drawing.Size(85, 20)
        Me.lblCaption.TabIndex = 5
        Me.lblCaption.Text = "Caption"
        Me.lblCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(6, 16)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(85, 20)
        Me.lblName.TabIndex = 1
        Me.lblName.Text = "Name"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(97, 19)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(267, 20)
        Me.txtName.TabIndex = 2
        '
        'lblOrder
        '
        Me.lblOrder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblOrder.Location = New System.Drawing.Point(370, 19)
        Me.lblOrder.Name = "lblOrder"
        Me.lblOrder.Size = New System.Drawing.Size(39, 20)
        Me.lblOrder.TabIndex = 3
        Me.lblOrder.Text = "Order"
        Me.lblOrder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtOrder
        '
        Me.txtOrder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOrder.Location = New System.Drawing.Point(415, 19)
        Me.txtOrder.MinimumSize = New System.Drawing.Size(75, 20)
        Me.txtOrder.Name = "txtOrder"
        Me.txtOrder.Size = New System.Drawing.Size(75, 20)
        Me.txtOrder.TabIndex = 4
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(302, 483)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(100, 30)
        Me.cmdOK.TabIndex = 301
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(408, 484)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(100, 30)
        Me.cmdCancel.TabIndex = 302
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'FormDataFileType
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(520, 524)
        Me.Controls.Add(Me.tabs)
        Me.Controls.Add(Me.fraReport)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.DoubleBuffered = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormDataFileType"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Data File Type"
        Me.tabEditions.ResumeLayout(False)
        Me.tabGetData.ResumeLayout(False)
        Me.tabGetData.PerformLayout()
        Me.tabs.ResumeLayout(False)
        Me.fraReport.ResumeLayout(False)
        Me.fraReport.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents chkHasSchemaIniFile As System.Windows.Forms.CheckBox
    Private WithEvents tabEditions As System.Windows.Forms.TabPage
    Private WithEvents lstEditions As System.Windows.Forms.CheckedListBox
    Private WithEvents txtFolderName As System.Windows.Forms.TextBox
    Private WithEvents txtPublisher As System.Windows.Forms.TextBox
    Private WithEvents txtDatabaseFileName As System.Windows.Forms.TextBox
    Private WithEvents lblShortCaption As System.Windows.Forms.Label
    Private WithEvents lblFolderName As System.Windows.Forms.Label
    Private WithEvents tabGetData As System.Windows.Forms.TabPage
    Private WithEvents lblDatabaseFileName As System.Windows.Forms.Label
    Private WithEvents lblPublisher As System.Windows.Forms.Label
    Private WithEvents tabs As System.Windows.Forms.TabControl
    Private WithEvents txtShortCaption As System.Windows.Forms.TextBox
    Private WithEvents txtCaption As System.Windows.Forms.TextBox
    Private WithEvents fraReport As System.Windows.Forms.GroupBox
    Private WithEvents lblCaption As System.Windows.Forms.Label
    Private WithEvents lblName As System.Windows.Forms.Label
    Private WithEvents txtName As System.Windows.Forms.TextBox
    Private WithEvents lblOrder As System.Windows.Forms.Label
    Private WithEvents txtOrder As System.Windows.Forms.TextBox
    Private WithEvents cmdOK As System.Windows.Forms.Button
    Private WithEvents cmdCancel As System.Windows.Forms.Button
    Private WithEvents cmdRemovePrefix As System.Windows.Forms.Button
    Private WithEvents cmdEditPrefix As System.Windows.Forms.Button
    Private WithEvents cmdAddPrefix As System.Windows.Forms.Button
    Private WithEvents lstPrefixes As System.Windows.Forms.ListBox
    Private WithEvents lblPrefixes As System.Windows.Forms.Label
End Class
