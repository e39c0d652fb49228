<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormVersion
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
    Me.fraVersion = New System.Windows.Forms.GroupBox()
    Me.cboVersionType = New System.Windows.Forms.ComboBox()
    Me.lblVersionType = New System.Windows.Forms.Label()
    Me.txtDescription = New System.Windows.Forms.TextBox()
    Me.lblDescription = New System.Windows.Forms.Label()
    Me.txtName = New System.Windows.Forms.TextBox()
    Me.lblName = New System.Windows.Forms.Label()
    Me.tabs = New System.Windows.Forms.TabControl()
    Me.tabBudgetSettings = New System.Windows.Forms.TabPage()
    Me.cboVersionOpeningBalanceType = New System.Windows.Forms.ComboBox()
    Me.lblVersionOpeningBalanceType = New System.Windows.Forms.Label()
    Me.cboEarningsCalculationType = New System.Windows.Forms.ComboBox()
    Me.lblEarningsCalculationType = New System.Windows.Forms.Label()
    Me.cboPeriodsType = New System.Windows.Forms.ComboBox()
    Me.lblPeriodsType = New System.Windows.Forms.Label()
    Me.tabCashFlowSettings = New System.Windows.Forms.TabPage()
    Me.cboCashFlowAgeingVersion = New System.Windows.Forms.ComboBox()
    Me.lblCashFlowAgeingVersion = New System.Windows.Forms.Label()
    Me.cboCashFlowSourceVersion = New System.Windows.Forms.ComboBox()
    Me.lblCashFlowSourceVersion = New System.Windows.Forms.Label()
    Me.tabAdjusts = New System.Windows.Forms.TabPage()
    Me.lblAdjusts = New System.Windows.Forms.Label()
    Me.cmdAdjustsSettings = New System.Windows.Forms.Button()
    Me.lstAdjusts = New System.Windows.Forms.CheckedListBox()
    Me.tabAdjustedBy = New System.Windows.Forms.TabPage()
    Me.lblAdjustedBy = New System.Windows.Forms.Label()
    Me.cmdAdjustedBySettings = New System.Windows.Forms.Button()
    Me.lstAdjustedBy = New System.Windows.Forms.CheckedListBox()
    Me.tabProtection = New System.Windows.Forms.TabPage()
    Me.txtUnlockPassword2 = New System.Windows.Forms.TextBox()
    Me.lblUnlockPassword2 = New System.Windows.Forms.Label()
    Me.txtUnlockPassword1 = New System.Windows.Forms.TextBox()
    Me.lblUnlockPassword1 = New System.Windows.Forms.Label()
    Me.lblUnlockPasswordInstructions = New System.Windows.Forms.Label()
    Me.chkLocked = New System.Windows.Forms.CheckBox()
    Me.fraButtons = New System.Windows.Forms.Panel()
    Me.cmdOK = New System.Windows.Forms.Button()
    Me.cmdCancel = New System.Windows.Forms.Button()
    Me.fraVersion.SuspendLayout()
    Me.tabs.SuspendLayout()
    Me.tabBudgetSettings.SuspendLayout()
    Me.tabCashFlowSettings.SuspendLayout()
    Me.tabAdjusts.SuspendLayout()
    Me.tabAdjustedBy.SuspendLayout()
    Me.tabProtection.SuspendLayout()
    Me.fraButtons.SuspendLayout()
    Me.SuspendLayout()
    '
    'fraVersion
    '
    Me.fraVersion.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.fraVersion.Controls.Add(Me.cboVersionType)
    Me.fraVersion.Controls.Add(Me.lblVersionType)
    Me.fraVersion.Controls.Add(Me.txtDescription)
    Me.fraVersion.Controls.Add(Me.lblDescription)
    Me.fraVersion.Controls.Add(Me.txtName)
    Me.fraVersion.Controls.Add(Me.lblName)
    Me.fraVersion.Location = New System.Drawing.Point(8, 8)
    Me.fraVersion.Name = "fraVersion"
    Me.fraVersion.Size = New System.Drawing.Size(514, 135)
    Me.fraVersion.TabIndex = 100
    Me.fraVersion.TabStop = False
    Me.fraVersion.Text = "Version"
    '
    'cboVersionType
    '
    Me.cboVersionType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cboVersionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboVersionType.FormattingEnabled = True
    Me.cboVersionType.Location = New System.Drawing.Point(106, 102)
    Me.cboVersionType.MaxDropDownItems = 20
    Me.cboVersionType.Name = "cboVersionType"
    Me.cboVersionType.Size = New System.Drawing.Size(400, 21)
    Me.cboVersionType.TabIndex = 106
    '
    'lblVersionType
    '
    Me.lblVersionType.Location = New System.Drawing.Point(7, 103)
    Me.lblVersionType.Name = "lblVersionType"
    Me.lblVersionType.Size = New System.Drawing.Size(93, 20)
    Me.lblVersionType.TabIndex = 105
    Me.lblVersionType.Text = "Type"
    Me.lblVersionType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'txtDescription
    '
    Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtDescription.Location = New System.Drawing.Point(106, 41)
    Me.txtDescription.Multiline = True
    Me.txtDescription.Name = "txtDescription"
    Me.txtDescription.Size = New System.Drawing.Size(400, 55)
    Me.txtDescription.TabIndex = 104
    '
    'lblDescription
    '
    Me.lblDescription.Location = New System.Drawing.Point(6, 41)
    Me.lblDescription.Name = "lblDescription"
    Me.lblDescription.Size = New System.Drawing.Size(94, 20)
    Me.lblDescription.TabIndex = 103
    Me.lblDescription.Text = "Description"
    Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'txtName
    '
    Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtName.Location = New System.Drawing.Point(106, 18)
    Me.txtName.Name = "txtName"
    Me.txtName.Size = New System.Drawing.Size(400, 20)
    Me.txtName.TabIndex = 102
    '
    'lblName
    '
    Me.lblName.Location = New System.Drawing.Point(6, 18)
    Me.lblName.Name = "lblName"
    Me.lblName.Size = New System.Drawing.Size(94, 20)
    Me.lblName.TabIndex = 101
    Me.lblName.Text = "Name"
    Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'tabs
    '
    Me.tabs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.tabs.Controls.Add(Me.tabBudgetSettings)
    Me.tabs.Controls.Add(Me.tabCashFlowSettings)
    Me.tabs.Controls.Add(Me.tabAdjusts)
    Me.tabs.Controls.Add(Me.tabAdjustedBy)
    Me.tabs.Controls.Add(Me.tabProtection)
    Me.tabs.Location = New System.Drawing.Point(8, 149)
    Me.tabs.Name = "tabs"
    Me.tabs.SelectedIndex = 0
    Me.tabs.Size = New System.Drawing.Size(514, 200)
    Me.tabs.TabIndex = 200
    '
    'tabBudgetSettings
    '
    Me.tabBudgetSettings.BackColor = System.Drawing.SystemColors.ControlLightLight
    Me.tabBudgetSettings.Controls.Add(Me.cboVersionOpeningBalanceType)
    Me.tabBudgetSettings.Controls.Add(Me.lblVersionOpeningBalanceType)
    Me.tabBudgetSettings.Controls.Add(Me.cboEarningsCalculationType)
    Me.tabBudgetSettings.Controls.Add(Me.lblEarningsCalculationType)
    Me.tabBudgetSettings.Controls.Add(Me.cboPeriodsType)
    Me.tabBudgetSettings.Controls.Add(Me.lblPeriodsType)
    Me.tabBudgetSettings.Location = New System.Drawing.Point(4, 22)
    Me.tabBudgetSettings.Name = "tabBudgetSettings"
    Me.tabBudgetSettings.Padding = New System.Windows.Forms.Padding(3)
    Me.tabBudgetSettings.Size = New System.Drawing.Size(506, 174)
    Me.tabBudgetSettings.TabIndex = 0
    Me.tabBudgetSettings.Text = "Budget Settings"
    '
    'cboVersionOpeningBalanceType
    '
    Me.cboVersionOpeningBalanceType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboVersionOpeningBalanceType.FormattingEnabled = True
    Me.cboVersionOpeningBalanceType.Location = New System.Drawing.Point(151, 62)
    Me.cboVersionOpeningBalanceType.MaxDropDownItems = 20
    Me.cboVersionOpeningBalanceType.Name = "cboVersionOpeningBalanceType"
    Me.cboVersionOpeningBalanceType.Size = New System.Drawing.Size(155, 21)
    Me.cboVersionOpeningBalanceType.TabIndex = 206
    '
    'lblVersionOpeningBalanceType
    '
    Me.lblVersionOpeningBalanceType.Location = New System.Drawing.Point(8, 59)
    Me.lblVersionOpeningBalanceType.Name = "lblVersionOpeningBalanceType"
    Me.lblVersionOpeningBalanceType.Size = New System.Drawing.Size(139, 20)
    Me.lblVersionOpeningBalanceType.TabIndex = 205
    Me.lblVersionOpeningBalanceType.Text = "Opening Balance"
    Me.lblVersionOpeningBalanceType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'cboEarningsCalculationType
    '
    Me.cboEarningsCalculationType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboEarningsCalculationType.FormattingEnabled = True
    Me.cboEarningsCalculationType.Location = New System.Drawing.Point(151, 35)
    Me.cboEarningsCalculationType.MaxDropDownItems = 20
    Me.cboEarningsCalculationType.Name = "cboEarningsCalculationType"
    Me.cboEarningsCalculationType.Size = New System.Drawing.Size(155, 21)
    Me.cboEarningsCalculationType.TabIndex = 204
    '
    'lblEarningsCalculationType
    '
    Me.lblEarningsCalculationType.Location = New System.Drawing.Point(8, 32)
    Me.lblEarningsCalculationType.Name = "lblEarningsCalculationType"
    Me.lblEarningsCalculationType.Size = New System.Drawing.Size(139, 20)
    Me.lblEarningsCalculationType.TabIndex = 203
    Me.lblEarningsCalculationType.Text = "Earnings Calculation"
    Me.lblEarningsCalculationType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'cboPeriodsType
    '
    Me.cboPeriodsType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboPeriodsType.FormattingEnabled = True
    Me.cboPeriodsType.Location = New System.Drawing.Point(151, 8)
    Me.cboPeriodsType.MaxDropDownItems = 20
    Me.cboPeriodsType.Name = "cboPeriodsType"
    Me.cboPeriodsType.Size = New System.Drawing.Size(155, 21)
    Me.cboPeriodsType.TabIndex = 202
    '
    'lblPeriodsType
    '
    Me.lblPeriodsType.Location = New System.Drawing.Point(8, 8)
    Me.lblPeriodsType.Name = "lblPeriodsType"
    Me.lblPeriodsType.Size = New System.Drawing.Size(139, 20)
    Me.lblPeriodsType.TabIndex = 201
    Me.lblPeriodsType.Text = "Periods Type"
    Me.lblPeriodsType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'tabCashFlowSettings
    '
    Me.tabCashFlowSettings.BackColor = System.Drawing.SystemColors.ControlLightLight
    Me.tabCashFlowSettings.Controls.Add(Me.cboCashFlowAgeingVersion)
    Me.tabCashFlowSettings.Controls.Add(Me.lblCashFlowAgeingVersion)
    Me.tabCashFlowSettings.Controls.Add(Me.cboCashFlowSourceVersion)
    Me.tabCashFlowSettings.Controls.Add(Me.lblCashFlowSourceVersion)
    Me.tabCashFlowSettings.Location = New System.Drawing.Point(4, 22)
    Me.tabCashFlowSettings.Name = "tabCashFlowSettings"
    Me.tabCashFlowSettings.Padding = New System.Windows.Forms.Padding(3)
    Me.tabCashFlowSettings.Size = New System.Drawing.Size(506, 174)
    Me.tabCashFlowSettings.TabIndex = 1
    Me.tabCashFlowSettings.Text = "Cash Flow Settings"
    '
    'cboCashFlowAgeingVersion
    '
    Me.cboCashFlowAgeingVersion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboCashFlowAgeingVersion.FormattingEnabled = True
    Me.cboCashFlowAgeingVersion.Location = New System.Drawing.Point(152, 35)
    Me.cboCashFlowAgeingVersion.MaxDropDownItems = 20
    Me.cboCashFlowAgeingVersion.Name = "cboCashFlowAgeingVersion"
    Me.cboCashFlowAgeingVersion.Size = New System.Drawing.Size(155, 21)
    Me.cboCashFlowAgeingVersion.TabIndex = 204
    '
    'lblCashFlowAgeingVersion
    '
    Me.lblCashFlowAgeingVersion.Location = New System.Drawing.Point(6, 36)
    Me.lblCashFlowAgeingVersion.Name = "lblCashFlowAgeingVersion"
    Me.lblCashFlowAgeingVersion.Size = New System.Drawing.Size(139, 20)
    Me.lblCashFlowAgeingVersion.TabIndex = 203
    Me.lblCashFlowAgeingVersion.Text = "Cash Flow Ageing Version"
    Me.lblCashFlowAgeingVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'cboCashFlowSourceVersion
    '
    Me.cboCashFlowSourceVersion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboCashFlowSourceVersion.FormattingEnabled = True
    Me.cboCashFlowSourceVersion.Location = New System.Drawing.Point(152, 8)
    Me.cboCashFlowSourceVersion.MaxDropDownItems = 20
    Me.cboCashFlowSourceVersion.Name = "cboCashFlowSourceVersion"
    Me.cboCashFlowSourceVersion.Size = New System.Drawing.Size(155, 21)
    Me.cboCashFlowSourceVersion.TabIndex = 202
    '
    'lblCashFlowSourceVersion
    '
    Me.lblCashFlowSourceVersion.Location = New System.Drawing.Point(8, 8)
    Me.lblCashFlowSourceVersion.Name = "lblCashFlowSourceVersion"
    Me.lblCashFlowSourceVersion.Size = New System.Drawing.Size(139, 20)
    Me.lblCashFlowSourceVersion.TabIndex = 201
    Me.lblCashFlowSourceVersion.Text = "Source Version"
    Me.lblCashFlowSourceVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'tabAdjusts
    '
    Me.tabAdjusts.BackColor = System.Drawing.SystemColors.ControlLightLight
    Me.tabAdjusts.Controls.Add(Me.lblAdjusts)
    Me.tabAdjusts.Controls.Add(Me.cmdAdjustsSettings)
    Me.tabAdjusts.Controls.Add(Me.lstAdjusts)
    Me.tabAdjusts.Location = New System.Drawing.Point(4, 22)
    Me.tabAdjusts.Name = "tabAdjusts"
    Me.tabAdjusts.Padding = New System.Windows.Forms.Padding(3)
    Me.tabAdjusts.Size = New System.Drawing.Size(506, 174)
    Me.tabAdjusts.TabIndex = 2
    Me.tabAdjusts.Text = "Adjusts"
    '
    'lblAdjusts
    '
    Me.lblAdjusts.Location = New System.Drawing.Point(8, 8)
    Me.lblAdjusts.Name = "lblAdjusts"
    Me.lblAdjusts.Size = New System.Drawing.Size(388, 20)
    Me.lblAdjusts.TabIndex = 201
    Me.lblAdjusts.Text = "This version adjusts the following versions"
    Me.lblAdjusts.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'cmdAdjustsSettings
    '
    Me.cmdAdjustsSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdAdjustsSettings.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.cmdAdjustsSettings.Location = New System.Drawing.Point(400, 34)
    Me.cmdAdjustsSettings.Name = "cmdAdjustsSettings"
    Me.cmdAdjustsSettings.Size = New System.Drawing.Size(100, 30)
    Me.cmdAdjustsSettings.TabIndex = 203
    Me.cmdAdjustsSettings.Text = "Edit Settings"
    Me.cmdAdjustsSettings.UseVisualStyleBackColor = True
    '
    'lstAdjusts
    '
    Me.lstAdjusts.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lstAdjusts.FormattingEnabled = True
    Me.lstAdjusts.Location = New System.Drawing.Point(8, 34)
    Me.lstAdjusts.Name = "lstAdjusts"
    Me.lstAdjusts.Size = New System.Drawing.Size(386, 124)
    Me.lstAdjusts.TabIndex = 202
    '
    'tabAdjustedBy
    '
    Me.tabAdjustedBy.BackColor = System.Drawing.SystemColors.ControlLightLight
    Me.tabAdjustedBy.Controls.Add(Me.lblAdjustedBy)
    Me.tabAdjustedBy.Controls.Add(Me.cmdAdjustedBySettings)
    Me.tabAdjustedBy.Controls.Add(Me.lstAdjustedBy)
    Me.tabAdjustedBy.Location = New System.Drawing.Point(4, 22)
    Me.tabAdjustedBy.Name = "tabAdjustedBy"
    Me.tabAdjustedBy.Padding = New System.Windows.Forms.Padding(3)
    Me.tabAdjustedBy.Size = New System.Drawing.Size(506, 174)
    Me.tabAdjustedBy.TabIndex = 3
    Me.tabAdjustedBy.Text = "Adjusted By"
    '
    'lblAdjustedBy
    '
    Me.lblAdjustedBy.Location = New System.Drawing.Point(8, 8)
    Me.lblAdjustedBy.Name = "lblAdjustedBy"
    Me.lblAdjustedBy.Size = New System.Drawing.Size(388, 20)
    Me.lblAdjustedBy.TabIndex = 201
    Me.lblAdjustedBy.Text = "This version is being adjusted by the following versions"
    Me.lblAdjustedBy.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'cmdAdjustedBySettings
    '
    Me.cmdAdjustedBySettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdAdjustedBySettings.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.cmdAdjustedBySettings.Location = New System.Drawing.Point(400, 34)
    Me.cmdAdjustedBySettings.Name = "cmdAdjustedBySettings"
    Me.cmdAdjustedBySettings.Size = New System.Drawing.Size(100, 30)
    Me.cmdAdjustedBySettings.TabIndex = 203
    Me.cmdAdjustedBySettings.Text = "Edit Settings"
    Me.cmdAdjustedBySettings.UseVisualStyleBackColor = True
    '
    'lstAdjustedBy
    '
    Me.lstAdjustedBy.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lstAdjustedBy.FormattingEnabled = True
    Me.lstAdjustedBy.Location = New System.Drawing.Point(8, 34)
    Me.lstAdjustedBy.Name = "lstAdjustedBy"
    Me.lstAdjustedBy.Size = New System.Drawing.Size(386, 124)
    Me.lstAdjustedBy.TabIndex = 202
    '
    'tabProtection
    '
    Me.tabProtection.BackColor = System.Drawing.SystemColors.ControlLightLight
    Me.tabProtection.Controls.Add(Me.txtUnlockPassword2)
    Me.tabProtection.Controls.Add(Me.lblUnlockPassword2)
    Me.tabProtection.Controls.Add(Me.txtUnlockPassword1)
    Me.tabProtection.Controls.Add(Me.lblUnlockPassword1)
    Me.tabProtection.Controls.Add(Me.lblUnlockPasswordInstructions)
    Me.tabProtection.Controls.Add(Me.chkLocked)
    Me.tabProtection.Location = New System.Drawing.Point(4, 22)
    Me.tabProtection.Name = "tabProtection"
    Me.tabProtection.Padding = New System.Windows.Forms.Padding(3)
    Me.tabProtection.Size = New System.Drawing.Size(506, 174)
    Me.tabProtection.TabIndex = 5
    Me.tabProtection.Text = "Protection"
    '
    'txtUnlockPassword2
    '
    Me.txtUnlockPassword2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtUnlockPassword2.Location = New System.Drawing.Point(110, 94)
    Me.txtUnlockPassword2.Name = "txtUnlockPassword2"
    Me.txtUnlockPassword2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
    Me.txtUnlockPassword2.Size = New System.Drawing.Size(291, 20)
    Me.txtUnlockPassword2.TabIndex = 206
    '
    'lblUnlockPassword2
    '
    Me.lblUnlockPassword2.Location = New System.Drawing.Point(8, 94)
    Me.lblUnlockPassword2.Name = "lblUnlockPassword2"
    Me.lblUnlockPassword2.Size = New System.Drawing.Size(94, 20)
    Me.lblUnlockPassword2.TabIndex = 205
    Me.lblUnlockPassword2.Text = "Confirm"
    Me.lblUnlockPassword2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'txtUnlockPassword1
    '
    Me.txtUnlockPassword1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtUnlockPassword1.Location = New System.Drawing.Point(110, 68)
    Me.txtUnlockPassword1.Name = "txtUnlockPassword1"
    Me.txtUnlockPassword1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
    Me.txtUnlockPassword1.Size = New System.Drawing.Size(291, 20)
    Me.txtUnlockPassword1.TabIndex = 204
    '
    'lblUnlockPassword1
    '
    Me.lblUnlockPassword1.Location = New System.Drawing.Point(8, 68)
    Me.lblUnlockPassword1.Name = "lblUnlockPassword1"
    Me.lblUnlockPassword1.Size = New System.Drawing.Size(94, 20)
    Me.lblUnlockPassword1.TabIndex = 203
    Me.lblUnlockPassword1.Text = "Password"
    Me.lblUnlockPassword1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblUnlockPasswordInstructions
    '
    Me.lblUnlockPasswordInstructions.Location = New System.Drawing.Point(6, 45)
    Me.lblUnlockPasswordInstructions.Name = "lblUnlockPasswordInstructions"
    Me.lblUnlockPasswordInstructions.Size = New System.Drawing.Size(388, 20)
    Me.lblUnlockPasswordInstructions.TabIndex = 202
    Me.lblUnlockPasswordInstructions.Text = "Allow changes when the following password is entered"
    Me.lblUnlockPasswordInstructions.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'chkLocked
    '
    Me.chkLocked.Location = New System.Drawing.Point(8, 16)
    Me.chkLocked.Name = "chkLocked"
    Me.chkLocked.Size = New System.Drawing.Size(319, 17)
    Me.chkLocked.TabIndex = 201
    Me.chkLocked.Text = "Lock the version and protect it from change"
    Me.chkLocked.UseVisualStyleBackColor = True
    '
    'fraButtons
    '
    Me.fraButtons.BackColor = System.Drawing.SystemColors.Control
    Me.fraButtons.Controls.Add(Me.cmdOK)
    Me.fraButtons.Controls.Add(Me.cmdCancel)
    Me.fraButtons.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.fraButtons.Location = New System.Drawing.Point(0, 354)
    Me.fraButtons.Name = "fraButtons"
    Me.fraButtons.Size = New System.Drawing.Size(534, 47)
    Me.fraButtons.TabIndex = 300
    '
    'cmdOK
    '
    Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdOK.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.cmdOK.Location = New System.Drawing.Point(316, 8)
    Me.cmdOK.Name = "cmdOK"
    Me.cmdOK.Size = New System.Drawing.Size(100, 30)
    Me.cmdOK.TabIndex = 301
    Me.cmdOK.Text = "&OK"
    Me.cmdOK.UseVisualStyleBackColor = True
    '
    'cmdCancel
    '
    Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.cmdCancel.Location = New System.Drawing.Point(422, 8)
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.Size = New System.Drawing.Size(100, 30)
    Me.cmdCancel.TabIndex = 302
    Me.cmdCancel.Text = "&Cancel"
    Me.cmdCancel.UseVisualStyleBackColor = True
    '
    'FormVersion
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.SystemColors.ControlLightLight
    Me.ClientSize = New System.Drawing.Size(534, 401)
    Me.Controls.Add(Me.fraButtons)
    Me.Controls.Add(Me.tabs)
    Me.Controls.Add(Me.fraVersion)
    Me.DoubleBuffered = True
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.MinimumSize = New System.Drawing.Size(540, 430)
    Me.Name = "FormVersion"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Version"
    Me.fraVersion.ResumeLayout(False)
    Me.fraVersion.PerformLayout()
    Me.tabs.ResumeLayout(False)
    Me.tabBudgetSettings.ResumeLayout(False)
    Me.tabCashFlowSettings.ResumeLayout(False)
    Me.tabAdjusts.ResumeLayout(False)
    Me.tabAdjustedBy.ResumeLayout(False)
    Me.tabProtection.ResumeLayout(False)
    Me.tabProtection.PerformLayout()
    Me.fraButtons.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
  Private WithEvents fraVersion As System.Windows.Forms.GroupBox
  Private WithEvents cboVersionType As System.Windows.Forms.ComboBox
  Private WithEvents lblVersionType As System.Windows.Forms.Label
  Private WithEvents txtDescription As System.Windows.Forms.TextBox
  Private WithEvents lblDescription As System.Windows.Forms.Label
  Private WithEvents txtName As System.Windows.Forms.TextBox
  Private WithEvents lblName As System.Windows.Forms.Label
  Private WithEvents tabs As System.Windows.Forms.TabControl
  Private WithEvents tabBudgetSettings As System.Windows.Forms.TabPage
  Private WithEvents cboVersionOpeningBalanceType As System.Windows.Forms.ComboBox
  Private WithEvents lblVersionOpeningBalanceType As System.Windows.Forms.Label
  Private WithEvents cboEarningsCalculationType As System.Windows.Forms.ComboBox
  Private WithEvents lblEarningsCalculationType As System.Windows.Forms.Label
  Private WithEvents cboPeriodsType As System.Windows.Forms.ComboBox
  Private WithEvents lblPeriodsType As System.Windows.Forms.Label
  Private WithEvents tabCashFlowSettings As System.Windows.Forms.TabPage
  Private WithEvents cboCashFlowAgeingVersion As System.Windows.Forms.ComboBox
  Private WithEvents lblCashFlowAgeingVersion As System.Windows.Forms.Label
  Private WithEvents cboCashFlowSourceVersion As System.Windows.Forms.ComboBox
  Private WithEvents lblCashFlowSourceVersion As System.Windows.Forms.Label
  Private WithEvents tabAdjusts As System.Windows.Forms.TabPage
  Private WithEvents tabAdjustedBy As System.Windows.Forms.TabPage
  Private WithEvents tabProtection As System.Windows.Forms.TabPage
  Private WithEvents lstAdjusts As System.Windows.Forms.CheckedListBox
  Private WithEvents lblAdjusts As System.Windows.Forms.Label
  Private WithEvents cmdAdjustsSettings As System.Windows.Forms.Button
  Private WithEvents lblAdjustedBy As System.Windows.Forms.Label
  Private WithEvents cmdAdjustedBySettings As System.Windows.Forms.Button
  Private WithEvents lstAdjustedBy As System.Windows.Forms.CheckedListBox
  Private WithEvents txtUnlockPassword2 As System.Windows.Forms.TextBox
  Private WithEvents lblUnlockPassword2 As System.Windows.Forms.Label
  Private WithEvents txtUnlockPassword1 As System.Windows.Forms.TextBox
  Private WithEvents lblUnlockPassword1 As System.Windows.Forms.Label
  Private WithEvents lblUnlockPasswordInstructions As System.Windows.Forms.Label
  Private WithEvents chkLocked As System.Windows.Forms.CheckBox
  Private WithEvents fraButtons As System.Windows.Forms.Panel
  Private WithEvents cmdOK As System.Windows.Forms.Button
  Private WithEvents cmdCancel As System.Windows.Forms.Button
End Class
