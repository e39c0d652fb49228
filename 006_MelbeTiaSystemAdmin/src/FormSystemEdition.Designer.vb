<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSystemEdition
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
        Me.fraName = New System.Windows.Forms.Panel
        Me.txtSubscribeURL = New System.Windows.Forms.TextBox
        Me.lblSubscribeURL = New System.Windows.Forms.Label
        Me.cmdGenerateNewEditionCode = New System.Windows.Forms.Button
        Me.chkIsFreeEditionAutoLicensed = New System.Windows.Forms.CheckBox
        Me.chkIsFreeEdition = New System.Windows.Forms.CheckBox
        Me.chkIsMainEdition = New System.Windows.Forms.CheckBox
        Me.cboAutoTrialLength = New System.Windows.Forms.ComboBox
        Me.lblAutoTrialLength = New System.Windows.Forms.Label
        Me.txtRank = New System.Windows.Forms.TextBox
        Me.lblRank = New System.Windows.Forms.Label
        Me.cboProduct = New System.Windows.Forms.ComboBox
        Me.lblProduct = New System.Windows.Forms.Label
        Me.cboEditionType = New System.Windows.Forms.ComboBox
        Me.lblEditionType = New System.Windows.Forms.Label
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.txtEditionCode = New System.Windows.Forms.TextBox
        Me.lblEditionCode = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.lblName = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdSetProfiles = New System.Windows.Forms.Button
        Me.cmdSetSystemOptions = New System.Windows.Forms.Button
        Me.cmdSetLinkedLicensedReport = New System.Windows.Forms.Button
        Me.cmdSetLinkedLicensedDataFiles = New System.Windows.Forms.Button
        Me.cmdSetDataWarehouses = New System.Windows.Forms.Button
        Me.fraName.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraName
        '
        Me.fraName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraName.Controls.Add(Me.txtSubscribeURL)
        Me.fraName.Controls.Add(Me.lblSubscribeURL)
        Me.fraName.Controls.Add(Me.cmdGenerateNewEditionCode)
        Me.fraName.Controls.Add(Me.chkIsFreeEditionAutoLicensed)
        Me.fraName.Controls.Add(Me.chkIsFreeEdition)
        Me.fraName.Controls.Add(Me.chkIsMainEdition)
        Me.fraName.Controls.Add(Me.cboAutoTrialLength)
        Me.fraName.Controls.Add(Me.lblAutoTrialLength)
        Me.fraName.Controls.Add(Me.txtRank)
        Me.fraName.Controls.Add(Me.lblRank)
        Me.fraName.Controls.Add(Me.cboProduct)
        Me.fraName.Controls.Add(Me.lblProduct)
        Me.fraName.Controls.Add(Me.cboEditionType)
        Me.fraName.Controls.Add(Me.lblEditionType)
        Me.fraName.Controls.Add(Me.txtDescription)
        Me.fraName.Controls.Add(Me.lblDescription)
        Me.fraName.Controls.Add(Me.txtEditionCode)
        Me.fraName.Controls.Add(Me.lblEditionCode)
        Me.fraName.Controls.Add(Me.txtName)
        Me.fraName.Controls.Add(Me.lblName)
        Me.fraName.Location = New System.Drawing.Point(12, 12)
        Me.fraName.Name = "fraName"
        Me.fraName.Size = New System.Drawing.Size(606, 208)
        Me.fraName.TabIndex = 101
        '
        'txtSubscribeURL
        '
        Me.txtSubscribeURL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSubscribeURL.Location = New System.Drawing.Point(103, 148)
        Me.txtSubscribeURL.Name = "txtSubscribeURL"
        Me.txtSubscribeURL.Size = New System.Drawing.Size(491, 20)
        Me.txtSubscribeURL.TabIndex = 115
        '
        'lblSubscribeURL
        '
        Me.lblSubscribeURL.Location = New System.Drawing.Point(4, 148)
        Me.lblSubscribeURL.Name = "lblSubscribeURL"
        Me.lblSubscribeURL.Size = New System.Drawing.Size(100, 20)
        Me.lblSubscribeURL.TabIndex = 114
        Me.lblSubscribeURL.Text = "Subscribe URL"
        Me.lblSubscribeURL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdGenerateNewEditionCode
        '
        Me.cmdGenerateNewEditionCode.Location = New System.Drawing.Point(324, 119)
        Me.cmdGenerateNewEditionCode.Name = "cmdGenerateNewEditionCode"
        Me.cmdGenerateNewEditionCode.Size = New System.Drawing.Size(100, 21)
        Me.cmdGenerateNewEditionCode.TabIndex = 113
        Me.cmdGenerateNewEditionCode.Text = "Generate New"
        Me.cmdGenerateNewEditionCode.UseVisualStyleBackColor = True
        '
        'chkIsFreeEditionAutoLicensed
        '
        Me.chkIsFreeEditionAutoLicensed.Location = New System.Drawing.Point(425, 178)
        Me.chkIsFreeEditionAutoLicensed.Name = "chkIsFreeEditionAutoLicensed"
        Me.chkIsFreeEditionAutoLicensed.Size = New System.Drawing.Size(172, 17)
        Me.chkIsFreeEditionAutoLicensed.TabIndex = 120
        Me.chkIsFreeEditionAutoLicensed.Text = "Is Free Edition Auto Licensed"
        Me.chkIsFreeEditionAutoLicensed.UseVisualStyleBackColor = True
        '
        'chkIsFreeEdition
        '
        Me.chkIsFreeEdition.Location = New System.Drawing.Point(320, 178)
        Me.chkIsFreeEdition.Name = "chkIsFreeEdition"
        Me.chkIsFreeEdition.Size = New System.Drawing.Size(99, 17)
        Me.chkIsFreeEdition.TabIndex = 119
        Me.chkIsFreeEdition.Text = "Is Free Edition"
        Me.chkIsFreeEdition.UseVisualStyleBackColor = True
        '
        'chkIsMainEdition
        '
        Me.chkIsMainEdition.Location = New System.Drawing.Point(205, 178)
        Me.chkIsMainEdition.Name = "chkIsMainEdition"
        Me.chkIsMainEdition.Size = New System.Drawing.Size(109, 17)
        Me.chkIsMainEdition.TabIndex = 118
        Me.chkIsMainEdition.Text = "Is Main Edition"
        Me.chkIsMainEdition.UseVisualStyleBackColor = True
        '
        'cboAutoTrialLength
        '
        Me.cboAutoTrialLength.FormattingEnabled = True
        Me.cboAutoTrialLength.Location = New System.Drawing.Point(103, 174)
        Me.cboAutoTrialLength.MaxDropDownItems = 20
        Me.cboAutoTrialLength.Name = "cboAutoTrialLength"
        Me.cboAutoTrialLength.Size = New System.Drawing.Size(96, 21)
        Me.cboAutoTrialLength.TabIndex = 117
        '
        'lblAutoTrialLength
        '
        Me.lblAutoTrialLength.Location = New System.Drawing.Point(4, 175)
        Me.lblAutoTrialLength.Name = "lblAutoTrialLength"
        Me.lblAutoTrialLength.Size = New System.Drawing.Size(93, 20)
        Me.lblAutoTrialLength.TabIndex = 116
        Me.lblAutoTrialLength.Text = "Auto Trial Length"
        Me.lblAutoTrialLength.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtRank
        '
        Me.txtRank.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRank.Location = New System.Drawing.Point(515, 11)
        Me.txtRank.Name = "txtRank"
        Me.txtRank.Size = New System.Drawing.Size(79, 20)
        Me.txtRank.TabIndex = 104
        '
        'lblRank
        '
        Me.lblRank.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRank.Location = New System.Drawing.Point(454, 11)
        Me.lblRank.Name = "lblRank"
        Me.lblRank.Size = New System.Drawing.Size(55, 20)
        Me.lblRank.TabIndex = 103
        Me.lblRank.Text = "Rank"
        Me.lblRank.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboProduct
        '
        Me.cboProduct.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProduct.FormattingEnabled = True
        Me.cboProduct.Location = New System.Drawing.Point(103, 95)
        Me.cboProduct.MaxDropDownItems = 20
        Me.cboProduct.Name = "cboProduct"
        Me.cboProduct.Size = New System.Drawing.Size(212, 21)
        Me.cboProduct.TabIndex = 108
        '
        'lblProduct
        '
        Me.lblProduct.Location = New System.Drawing.Point(4, 96)
        Me.lblProduct.Name = "lblProduct"
        Me.lblProduct.Size = New System.Drawing.Size(93, 20)
        Me.lblProduct.TabIndex = 107
        Me.lblProduct.Text = "Product"
        Me.lblProduct.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboEditionType
        '
        Me.cboEditionType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboEditionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEditionType.FormattingEnabled = True
        Me.cboEditionType.Location = New System.Drawing.Point(401, 96)
        Me.cboEditionType.MaxDropDownItems = 20
        Me.cboEditionType.Name = "cboEditionType"
        Me.cboEditionType.Size = New System.Drawing.Size(193, 21)
        Me.cboEditionType.TabIndex = 110
        '
        'lblEditionType
        '
        Me.lblEditionType.Location = New System.Drawing.Point(321, 97)
        Me.lblEditionType.Name = "lblEditionType"
        Me.lblEditionType.Size = New System.Drawing.Size(74, 20)
        Me.lblEditionType.TabIndex = 109
        Me.lblEditionType.Text = "Type"
        Me.lblEditionType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Location = New System.Drawing.Point(103, 34)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(491, 55)
        Me.txtDescription.TabIndex = 106
        '
        'lblDescription
        '
        Me.lblDescription.Location = New System.Drawing.Point(3, 34)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(94, 20)
        Me.lblDescription.TabIndex = 105
        Me.lblDescription.Text = "Description"
        Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtEditionCode
        '
        Me.txtEditionCode.Location = New System.Drawing.Point(104, 119)
        Me.txtEditionCode.MinimumSize = New System.Drawing.Size(200, 4)
        Me.txtEditionCode.Name = "txtEditionCode"
        Me.txtEditionCode.Size = New System.Drawing.Size(212, 20)
        Me.txtEditionCode.TabIndex = 112
        '
        'lblEditionCode
        '
        Me.lblEditionCode.Location = New System.Drawing.Point(4, 119)
        Me.lblEditionCode.Name = "lblEditionCode"
        Me.lblEditionCode.Size = New System.Drawing.Size(100, 20)
        Me.lblEditionCode.TabIndex = 111
        Me.lblEditionCode.Text = "Edition Code"
        Me.lblEditionCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(103, 11)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(345, 20)
        Me.txtName.TabIndex = 102
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(3, 11)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(94, 20)
        Me.lblName.TabIndex = 101
        Me.lblName.Text = "Name"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(566, 230)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(100, 30)
        Me.cmdOK.TabIndex = 301
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(672, 230)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(100, 30)
        Me.cmdCancel.TabIndex = 302
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdSetProfiles
        '
        Me.cmdSetProfiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSetProfiles.Location = New System.Drawing.Point(627, 11)
        Me.cmdSetProfiles.Name = "cmdSetProfiles"
        Me.cmdSetProfiles.Size = New System.Drawing.Size(145, 30)
        Me.cmdSetProfiles.TabIndex = 201
        Me.cmdSetProfiles.Text = "Set &Profiles"
        Me.cmdSetProfiles.UseVisualStyleBackColor = True
        '
        'cmdSetSystemOptions
        '
        Me.cmdSetSystemOptions.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSetSystemOptions.Location = New System.Drawing.Point(627, 155)
        Me.cmdSetSystemOptions.Name = "cmdSetSystemOptions"
        Me.cmdSetSystemOptions.Size = New System.Drawing.Size(145, 30)
        Me.cmdSetSystemOptions.TabIndex = 205
        Me.cmdSetSystemOptions.Text = "Set &Options"
        Me.cmdSetSystemOptions.UseVisualStyleBackColor = True
        '
        'cmdSetLinkedLicensedReport
        '
        Me.cmdSetLinkedLicensedReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSetLinkedLicensedReport.Location = New System.Drawing.Point(627, 47)
        Me.cmdSetLinkedLicensedReport.Name = "cmdSetLinkedLicensedReport"
        Me.cmdSetLinkedLicensedReport.Size = New System.Drawing.Size(145, 30)
        Me.cmdSetLinkedLicensedReport.TabIndex = 203
        Me.cmdSetLinkedLicensedReport.Text = "Set &Reports"
        Me.cmdSetLinkedLicensedReport.UseVisualStyleBackColor = True
        '
        'cmdSetLinkedLicensedDataFiles
        '
        Me.cmdSetLinkedLicensedDataFiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSetLinkedLicensedDataFiles.Location = New System.Drawing.Point(627, 83)
        Me.cmdSetLinkedLicensedDataFiles.Name = "cmdSetLinkedLicensedDataFiles"
        Me.cmdSetLinkedLicensedDataFiles.Size = New System.Drawing.Size(145, 30)
        Me.cmdSetLinkedLicensedDataFiles.TabIndex = 204
        Me.cmdSetLinkedLicensedDataFiles.Text = "Set &Data Files"
        Me.cmdSetLinkedLicensedDataFiles.UseVisualStyleBackColor = True
        '
        'cmdSetDataWarehouses
        '
        Me.cmdSetDataWarehouses.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSetDataWarehouses.Location = New System.Drawing.Point(627, 119)
        Me.cmdSetDataWarehouses.Name = "cmdSetDataWarehouses"
        Me.cmdSetDataWarehouses.Size = New System.Drawing.Size(145, 30)
        Me.cmdSetDataWarehouses.TabIndex = 206
        Me.cmdSetDataWarehouses.Text = "Set Data &Warehouses"
        Me.cmdSetDataWarehouses.UseVisualStyleBackColor = True
        '
        'FormSystemEdition
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 269)
        Me.Controls.Add(Me.cmdSetSystemOptions)
        Me.Controls.Add(Me.cmdSetDataWarehouses)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSetLinkedLicensedDataFiles)
        Me.Controls.Add(Me.fraName)
        Me.Controls.Add(Me.cmdSetProfiles)
        Me.Controls.Add(Me.cmdSetLinkedLicensedReport)
        Me.DoubleBuffered = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(800, 275)
        Me.Name = "FormSystemEdition"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edition"
        Me.fraName.ResumeLayout(False)
        Me.fraName.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents fraName As System.Windows.Forms.Panel
    Private WithEvents txtDescription As System.Windows.Forms.TextBox
    Private WithEvents lblDescription As System.Windows.Forms.Label
    Private WithEvents txtEditionCode As System.Windows.Forms.TextBox
    Private WithEvents lblEditionCode As System.Windows.Forms.Label
    Private WithEvents txtName As System.Windows.Forms.TextBox
    Private WithEvents lblName As System.Windows.Forms.Label
    Private WithEvents cboAutoTrialLength As System.Windows.Forms.ComboBox
    Private WithEvents lblAutoTrialLength As System.Windows.Forms.Label
    Private WithEvents txtRank As System.Windows.Forms.TextBox
    Private WithEvents lblRank As System.Windows.Forms.Label
    Private WithEvents cboProduct As System.Windows.Forms.ComboBox
    Private WithEvents lblProduct As System.Windows.Forms.Label
    Private WithEvents cboEditionType As System.Windows.Forms.ComboBox
    Private WithEvents lblEditionType As System.Windows.Forms.Label
    Private WithEvents chkIsFreeEditionAutoLicensed As System.Windows.Forms.CheckBox
    Private WithEvents chkIsFreeEdition As System.Windows.Forms.CheckBox
    Private WithEvents chkIsMainEdition As System.Windows.Forms.CheckBox
    Private WithEvents cmdOK As System.Windows.Forms.Button
    Private WithEvents cmdCancel As System.Windows.Forms.Button
    Private WithEvents cmdGenerateNewEditionCode As System.Windows.Forms.Button
    Private WithEvents cmdSetProfiles As System.Windows.Forms.Button
    Private WithEvents cmdSetSystemOptions As System.Windows.Forms.Button
    Private WithEvents cmdSetLinkedLicensedReport As System.Windows.Forms.Button
    Private WithEvents cmdSetLinkedLicensedDataFiles As System.Windows.Forms.Button
    Private WithEvents cmdSetDataWarehouses As System.Windows.Forms.Button
    Private WithEvents txtSubscribeURL As System.Windows.Forms.TextBox
    Private WithEvents lblSubscribeURL As System.Windows.Forms.Label
End Class
