<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormNewInstallation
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
        Me.fraStep4 = New System.Windows.Forms.GroupBox()
        Me.cmdSelectOldInstallation = New System.Windows.Forms.Button()
        Me.lblInstructionsStep2 = New System.Windows.Forms.Label()
        Me.txtUpgradeSource = New System.Windows.Forms.TextBox()
        Me.lblUpgradeSource = New System.Windows.Forms.Label()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.lblPath = New System.Windows.Forms.Label()
        Me.fraStep3 = New System.Windows.Forms.GroupBox()
        Me.lblStep3Instructions = New System.Windows.Forms.Label()
        Me.lblNetworkInstructions = New System.Windows.Forms.Label()
        Me.chkNetwork = New System.Windows.Forms.RadioButton()
        Me.chkLocal = New System.Windows.Forms.RadioButton()
        Me.lblLocalInstructions = New System.Windows.Forms.Label()
        Me.fraBottom = New System.Windows.Forms.Panel()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.cmdBack = New System.Windows.Forms.Button()
        Me.cmdNext = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.fraStep2 = New System.Windows.Forms.GroupBox()
        Me.lblStep2Instructions = New System.Windows.Forms.Label()
        Me.lblUpgradeInstructions = New System.Windows.Forms.Label()
        Me.chkUpgrade = New System.Windows.Forms.RadioButton()
        Me.chkNewInstallation = New System.Windows.Forms.RadioButton()
        Me.lblNewInstallationInstructions = New System.Windows.Forms.Label()
        Me.fraStep1 = New System.Windows.Forms.GroupBox()
        Me.cmdEULA = New System.Windows.Forms.Button()
        Me.cmdGettingStartedGuide = New System.Windows.Forms.Button()
        Me.chkEULA = New System.Windows.Forms.CheckBox()
        Me.lblGettingStartedGuideText = New System.Windows.Forms.Label()
        Me.lblWelcomeText = New System.Windows.Forms.Label()
        Me.fraStepFinal = New System.Windows.Forms.GroupBox()
        Me.cmdSendLog = New System.Windows.Forms.Button()
        Me.cmdOpenLog = New System.Windows.Forms.Button()
        Me.fraProgress = New MelbeTia.Core.Dialogs.ScrollingProgressControl()
        Me.lblStep8Instructions = New System.Windows.Forms.Label()
        Me.fraStep5 = New System.Windows.Forms.GroupBox()
        Me.lblStep5Instructions = New System.Windows.Forms.Label()
        Me.txtWorkspaceName = New System.Windows.Forms.TextBox()
        Me.lblWorkspaceName = New System.Windows.Forms.Label()
        Me.fraStep7 = New MelbeTia.Core.Dialogs.MultiSelectionControl()
        Me.fraStep6 = New MelbeTia.Core.Dialogs.MultiSelectionControl()
        Me.fraStep4.SuspendLayout()
        Me.fraStep3.SuspendLayout()
        Me.fraBottom.SuspendLayout()
        Me.fraStep2.SuspendLayout()
        Me.fraStep1.SuspendLayout()
        Me.fraStepFinal.SuspendLayout()
        Me.fraStep5.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraStep4
        '
        Me.fraStep4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.fraStep4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.fraStep4.Controls.Add(Me.cmdSelectOldInstallation)
        Me.fraStep4.Controls.Add(Me.lblInstructionsStep2)
        Me.fraStep4.Controls.Add(Me.txtUpgradeSource)
        Me.fraStep4.Controls.Add(Me.lblUpgradeSource)
        Me.fraStep4.Controls.Add(Me.cmdBrowse)
        Me.fraStep4.Controls.Add(Me.txtPath)
        Me.fraStep4.Controls.Add(Me.lblPath)
        Me.fraStep4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraStep4.Location = New System.Drawing.Point(12, 6)
        Me.fraStep4.Name = "fraStep4"
        Me.fraStep4.Size = New System.Drawing.Size(633, 289)
        Me.fraStep4.TabIndex = 400
        Me.fraStep4.TabStop = False
        Me.fraStep4.Tag = "4"
        Me.fraStep4.Visible = False
        '
        'cmdSelectOldInstallation
        '
        Me.cmdSelectOldInstallation.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSelectOldInstallation.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSelectOldInstallation.CausesValidation = False
        Me.cmdSelectOldInstallation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSelectOldInstallation.Location = New System.Drawing.Point(522, 62)
        Me.cmdSelectOldInstallation.Name = "cmdSelectOldInstallation"
        Me.cmdSelectOldInstallation.Size = New System.Drawing.Size(100, 30)
        Me.cmdSelectOldInstallation.TabIndex = 407
        Me.cmdSelectOldInstallation.Text = "&Select"
        Me.cmdSelectOldInstallation.UseVisualStyleBackColor = False
        '
        'lblInstructionsStep2
        '
        Me.lblInstructionsStep2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInstructionsStep2.Location = New System.Drawing.Point(14, 21)
        Me.lblInstructionsStep2.Name = "lblInstructionsStep2"
        Me.lblInstructionsStep2.Size = New System.Drawing.Size(543, 30)
        Me.lblInstructionsStep2.TabIndex = 401
        Me.lblInstructionsStep2.Text = "<instructions>"
        '
        'txtUpgradeSource
        '
        Me.txtUpgradeSource.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUpgradeSource.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtUpgradeSource.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUpgradeSource.Location = New System.Drawing.Point(141, 62)
        Me.txtUpgradeSource.Multiline = True
        Me.txtUpgradeSource.Name = "txtUpgradeSource"
        Me.txtUpgradeSource.ReadOnly = True
        Me.txtUpgradeSource.Size = New System.Drawing.Size(372, 45)
        Me.txtUpgradeSource.TabIndex = 403
        '
        'lblUpgradeSource
        '
        Me.lblUpgradeSource.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUpgradeSource.Location = New System.Drawing.Point(14, 62)
        Me.lblUpgradeSource.Name = "lblUpgradeSource"
        Me.lblUpgradeSource.Size = New System.Drawing.Size(121, 30)
        Me.lblUpgradeSource.TabIndex = 402
        Me.lblUpgradeSource.Text = "Old Installation"
        Me.lblUpgradeSource.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowse.CausesValidation = False
        Me.cmdBrowse.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowse.Location = New System.Drawing.Point(522, 118)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(100, 30)
        Me.cmdBrowse.TabIndex = 404
        Me.cmdBrowse.Text = "Bro&wse"
        Me.cmdBrowse.UseVisualStyleBackColor = False
        '
        'txtPath
        '
        Me.txtPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPath.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPath.Location = New System.Drawing.Point(141, 119)
        Me.txtPath.Multiline = True
        Me.txtPath.Name = "txtPath"
        Me.txtPath.ReadOnly = True
        Me.txtPath.Size = New System.Drawing.Size(372, 45)
        Me.txtPath.TabIndex = 406
        '
        'lblPath
        '
        Me.lblPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPath.Location = New System.Drawing.Point(14, 124)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(121, 30)
        Me.lblPath.TabIndex = 405
        Me.lblPath.Text = "New Installation Path"
        Me.lblPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fraStep3
        '
        Me.fraStep3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.fraStep3.Controls.Add(Me.lblStep3Instructions)
        Me.fraStep3.Controls.Add(Me.lblNetworkInstructions)
        Me.fraStep3.Controls.Add(Me.chkNetwork)
        Me.fraStep3.Controls.Add(Me.chkLocal)
        Me.fraStep3.Controls.Add(Me.lblLocalInstructions)
        Me.fraStep3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraStep3.Location = New System.Drawing.Point(12, 6)
        Me.fraStep3.Name = "fraStep3"
        Me.fraStep3.Size = New System.Drawing.Size(633, 289)
        Me.fraStep3.TabIndex = 300
        Me.fraStep3.TabStop = False
        Me.fraStep3.Tag = "3"
        Me.fraStep3.Visible = False
        '
        'lblStep3Instructions
        '
        Me.lblStep3Instructions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStep3Instructions.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep3Instructions.Location = New System.Drawing.Point(14, 17)
        Me.lblStep3Instructions.Name = "lblStep3Instructions"
        Me.lblStep3Instructions.Size = New System.Drawing.Size(601, 28)
        Me.lblStep3Instructions.TabIndex = 305
        Me.lblStep3Instructions.Text = "<instructions>"
        '
        'lblNetworkInstructions
        '
        Me.lblNetworkInstructions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNetworkInstructions.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNetworkInstructions.Location = New System.Drawing.Point(34, 138)
        Me.lblNetworkInstructions.Name = "lblNetworkInstructions"
        Me.lblNetworkInstructions.Size = New System.Drawing.Size(583, 28)
        Me.lblNetworkInstructions.TabIndex = 304
        Me.lblNetworkInstructions.Text = "<local instructions>"
        '
        'chkNetwork
        '
        Me.chkNetwork.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkNetwork.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNetwork.Location = New System.Drawing.Point(15, 118)
        Me.chkNetwork.Name = "chkNetwork"
        Me.chkNetwork.Size = New System.Drawing.Size(602, 19)
        Me.chkNetwork.TabIndex = 303
        Me.chkNetwork.TabStop = True
        Me.chkNetwork.Text = "Install <product> on a network drive."
        Me.chkNetwork.UseVisualStyleBackColor = True
        '
        'chkLocal
        '
        Me.chkLocal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLocal.Location = New System.Drawing.Point(15, 62)
        Me.chkLocal.Name = "chkLocal"
        Me.chkLocal.Size = New System.Drawing.Size(602, 19)
        Me.chkLocal.TabIndex = 301
        Me.chkLocal.TabStop = True
        Me.chkLocal.Text = "Install <product> on your local machine."
        Me.chkLocal.UseVisualStyleBackColor = True
        '
        'lblLocalInstructions
        '
        Me.lblLocalInstructions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLocalInstructions.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocalInstructions.Location = New System.Drawing.Point(34, 84)
        Me.lblLocalInstructions.Name = "lblLocalInstructions"
        Me.lblLocalInstructions.Size = New System.Drawing.Size(583, 28)
        Me.lblLocalInstructions.TabIndex = 302
        Me.lblLocalInstructions.Text = "<local instructions>"
        '
        'fraBottom
        '
        Me.fraBottom.BackColor = System.Drawing.SystemColors.Control
        Me.fraBottom.Controls.Add(Me.cmdHelp)
        Me.fraBottom.Controls.Add(Me.cmdBack)
        Me.fraBottom.Controls.Add(Me.cmdNext)
        Me.fraBottom.Controls.Add(Me.cmdClose)
        Me.fraBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.fraBottom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraBottom.Location = New System.Drawing.Point(0, 307)
        Me.fraBottom.Name = "fraBottom"
        Me.fraBottom.Size = New System.Drawing.Size(659, 54)
        Me.fraBottom.TabIndex = 900
        '
        'cmdHelp
        '
        Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.Location = New System.Drawing.Point(550, 12)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(100, 30)
        Me.cmdHelp.TabIndex = 904
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'cmdBack
        '
        Me.cmdBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBack.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBack.Location = New System.Drawing.Point(232, 12)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.Size = New System.Drawing.Size(100, 30)
        Me.cmdBack.TabIndex = 901
        Me.cmdBack.Text = "&Back"
        Me.cmdBack.UseVisualStyleBackColor = True
        '
        'cmdNext
        '
        Me.cmdNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdNext.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNext.Location = New System.Drawing.Point(338, 12)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(100, 30)
        Me.cmdNext.TabIndex = 902
        Me.cmdNext.Text = "&Next"
        Me.cmdNext.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.Location = New System.Drawing.Point(444, 12)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(100, 30)
        Me.cmdClose.TabIndex = 903
        Me.cmdClose.Text = "&Cancel"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'fraStep2
        '
        Me.fraStep2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.fraStep2.Controls.Add(Me.lblStep2Instructions)
        Me.fraStep2.Controls.Add(Me.lblUpgradeInstructions)
        Me.fraStep2.Controls.Add(Me.chkUpgrade)
        Me.fraStep2.Controls.Add(Me.chkNewInstallation)
        Me.fraStep2.Controls.Add(Me.lblNewInstallationInstructions)
        Me.fraStep2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraStep2.Location = New System.Drawing.Point(12, 6)
        Me.fraStep2.Name = "fraStep2"
        Me.fraStep2.Size = New System.Drawing.Size(633, 289)
        Me.fraStep2.TabIndex = 200
        Me.fraStep2.TabStop = False
        Me.fraStep2.Tag = "2"
        Me.fraStep2.Visible = False
        '
        'lblStep2Instructions
        '
        Me.lblStep2Instructions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStep2Instructions.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep2Instructions.Location = New System.Drawing.Point(14, 17)
        Me.lblStep2Instructions.Name = "lblStep2Instructions"
        Me.lblStep2Instructions.Size = New System.Drawing.Size(603, 28)
        Me.lblStep2Instructions.TabIndex = 205
        Me.lblStep2Instructions.Text = "<Instructions>"
        '
        'lblUpgradeInstructions
        '
        Me.lblUpgradeInstructions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUpgradeInstructions.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUpgradeInstructions.Location = New System.Drawing.Point(36, 137)
        Me.lblUpgradeInstructions.Name = "lblUpgradeInstructions"
        Me.lblUpgradeInstructions.Size = New System.Drawing.Size(582, 28)
        Me.lblUpgradeInstructions.TabIndex = 204
        Me.lblUpgradeInstructions.Text = "<local instructions>"
        '
        'chkUpgrade
        '
        Me.chkUpgrade.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkUpgrade.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUpgrade.Location = New System.Drawing.Point(17, 117)
        Me.chkUpgrade.Name = "chkUpgrade"
        Me.chkUpgrade.Size = New System.Drawing.Size(603, 19)
        Me.chkUpgrade.TabIndex = 203
        Me.chkUpgrade.TabStop = True
        Me.chkUpgrade.Text = "Upgrade existing installation of <product>."
        Me.chkUpgrade.UseVisualStyleBackColor = True
        '
        'chkNewInstallation
        '
        Me.chkNewInstallation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkNewInstallation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNewInstallation.Location = New System.Drawing.Point(17, 58)
        Me.chkNewInstallation.Name = "chkNewInstallation"
        Me.chkNewInstallation.Size = New System.Drawing.Size(598, 19)
        Me.chkNewInstallation.TabIndex = 201
        Me.chkNewInstallation.TabStop = True
        Me.chkNewInstallation.Text = "New Installation"
        Me.chkNewInstallation.UseVisualStyleBackColor = True
        '
        'lblNewInstallationInstructions
        '
        Me.lblNewInstallationInstructions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNewInstallationInstructions.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewInstallationInstructions.Location = New System.Drawing.Point(34, 78)
        Me.lblNewInstallationInstructions.Name = "lblNewInstallationInstructions"
        Me.lblNewInstallationInstructions.Size = New System.Drawing.Size(586, 28)
        Me.lblNewInstallationInstructions.TabIndex = 202
        Me.lblNewInstallationInstructions.Text = "<local instructions>"
        '
        'fraStep1
        '
        Me.fraStep1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.fraStep1.Controls.Add(Me.cmdEULA)
        Me.fraStep1.Controls.Add(Me.cmdGettingStartedGuide)
        Me.fraStep1.Controls.Add(Me.chkEULA)
        Me.fraStep1.Controls.Add(Me.lblGettingStartedGuideText)
        Me.fraStep1.Controls.Add(Me.lblWelcomeText)
        Me.fraStep1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraStep1.Location = New System.Drawing.Point(12, 6)
        Me.fraStep1.Name = "fraStep1"
        Me.fraStep1.Size = New System.Drawing.Size(633, 289)
        Me.fraStep1.TabIndex = 901
        Me.fraStep1.TabStop = False
        Me.fraStep1.Tag = "2"
        Me.fraStep1.Visible = False
        '
        'cmdEULA
        '
        Me.cmdEULA.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEULA.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEULA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEULA.Location = New System.Drawing.Point(452, 119)
        Me.cmdEULA.Name = "cmdEULA"
        Me.cmdEULA.Size = New System.Drawing.Size(165, 30)
        Me.cmdEULA.TabIndex = 903
        Me.cmdEULA.Text = "User License Agreement"
        Me.cmdEULA.UseVisualStyleBackColor = False
        '
        'cmdGettingStartedGuide
        '
        Me.cmdGettingStartedGuide.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdGettingStartedGuide.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGettingStartedGuide.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGettingStartedGuide.Location = New System.Drawing.Point(452, 62)
        Me.cmdGettingStartedGuide.Name = "cmdGettingStartedGuide"
        Me.cmdGettingStartedGuide.Size = New System.Drawing.Size(165, 30)
        Me.cmdGettingStartedGuide.TabIndex = 902
        Me.cmdGettingStartedGuide.Text = "Getting Started Guide"
        Me.cmdGettingStartedGuide.UseVisualStyleBackColor = False
        '
        'chkEULA
        '
        Me.chkEULA.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkEULA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEULA.Location = New System.Drawing.Point(6, 110)
        Me.chkEULA.Name = "chkEULA"
        Me.chkEULA.Size = New System.Drawing.Size(454, 42)
        Me.chkEULA.TabIndex = 205
        Me.chkEULA.Text = "<Eula>"
        Me.chkEULA.UseVisualStyleBackColor = True
        '
        'lblGettingStartedGuideText
        '
        Me.lblGettingStartedGuideText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblGettingStartedGuideText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGettingStartedGuideText.Location = New System.Drawing.Point(6, 60)
        Me.lblGettingStartedGuideText.Name = "lblGettingStartedGuideText"
        Me.lblGettingStartedGuideText.Size = New System.Drawing.Size(457, 53)
        Me.lblGettingStartedGuideText.TabIndex = 204
        Me.lblGettingStartedGuideText.Text = "<Getting Started Guide>"
        '
        'lblWelcomeText
        '
        Me.lblWelcomeText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblWelcomeText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWelcomeText.Location = New System.Drawing.Point(6, 16)
        Me.lblWelcomeText.Name = "lblWelcomeText"
        Me.lblWelcomeText.Size = New System.Drawing.Size(616, 28)
        Me.lblWelcomeText.TabIndex = 203
        Me.lblWelcomeText.Text = "<Welcome>"
        '
        'fraStepFinal
        '
        Me.fraStepFinal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.fraStepFinal.Controls.Add(Me.cmdSendLog)
        Me.fraStepFinal.Controls.Add(Me.cmdOpenLog)
        Me.fraStepFinal.Controls.Add(Me.fraProgress)
        Me.fraStepFinal.Controls.Add(Me.lblStep8Instructions)
        Me.fraStepFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraStepFinal.Location = New System.Drawing.Point(12, 6)
        Me.fraStepFinal.Name = "fraStepFinal"
        Me.fraStepFinal.Size = New System.Drawing.Size(633, 289)
        Me.fraStepFinal.TabIndex = 906
        Me.fraStepFinal.TabStop = False
        Me.fraStepFinal.Tag = "2"
        Me.fraStepFinal.Visible = False
        '
        'cmdSendLog
        '
        Me.cmdSendLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdSendLog.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSendLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSendLog.Location = New System.Drawing.Point(115, 253)
        Me.cmdSendLog.Name = "cmdSendLog"
        Me.cmdSendLog.Size = New System.Drawing.Size(100, 30)
        Me.cmdSendLog.TabIndex = 903
        Me.cmdSendLog.Text = "&Send Log"
        Me.cmdSendLog.UseVisualStyleBackColor = False
        '
        'cmdOpenLog
        '
        Me.cmdOpenLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdOpenLog.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOpenLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpenLog.Location = New System.Drawing.Point(9, 253)
        Me.cmdOpenLog.Name = "cmdOpenLog"
        Me.cmdOpenLog.Size = New System.Drawing.Size(100, 30)
        Me.cmdOpenLog.TabIndex = 902
        Me.cmdOpenLog.Text = "&Open Log"
        Me.cmdOpenLog.UseVisualStyleBackColor = False
        '
        'fraProgress
        '
        Me.fraProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.fraProgress.ColumnWidths = New Integer(-1) {}
        Me.fraProgress.Location = New System.Drawing.Point(9, 39)
        Me.fraProgress.Name = "fraProgress"
        Me.fraProgress.ScrollingProgressableAction = Nothing
        Me.fraProgress.Size = New System.Drawing.Size(609, 208)
        Me.fraProgress.TabIndex = 204
        '
        'lblStep8Instructions
        '
        Me.lblStep8Instructions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStep8Instructions.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep8Instructions.Location = New System.Drawing.Point(6, 16)
        Me.lblStep8Instructions.Name = "lblStep8Instructions"
        Me.lblStep8Instructions.Size = New System.Drawing.Size(616, 28)
        Me.lblStep8Instructions.TabIndex = 203
        Me.lblStep8Instructions.Text = "<Installation Progress>"
        '
        'fraStep5
        '
        Me.fraStep5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.fraStep5.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.fraStep5.Controls.Add(Me.lblStep5Instructions)
        Me.fraStep5.Controls.Add(Me.txtWorkspaceName)
        Me.fraStep5.Controls.Add(Me.lblWorkspaceName)
        Me.fraStep5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraStep5.Location = New System.Drawing.Point(12, 6)
        Me.fraStep5.Name = "fraStep5"
        Me.fraStep5.Size = New System.Drawing.Size(633, 289)
        Me.fraStep5.TabIndex = 909
        Me.fraStep5.TabStop = False
        Me.fraStep5.Tag = "4"
        Me.fraStep5.Visible = False
        '
        'lblStep5Instructions
        '
        Me.lblStep5Instructions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStep5Instructions.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep5Instructions.Location = New System.Drawing.Point(14, 21)
        Me.lblStep5Instructions.Name = "lblStep5Instructions"
        Me.lblStep5Instructions.Size = New System.Drawing.Size(601, 56)
        Me.lblStep5Instructions.TabIndex = 401
        Me.lblStep5Instructions.Text = "<instructions>"
        '
        'txtWorkspaceName
        '
        Me.txtWorkspaceName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtWorkspaceName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWorkspaceName.Location = New System.Drawing.Point(141, 81)
        Me.txtWorkspaceName.Multiline = True
        Me.txtWorkspaceName.Name = "txtWorkspaceName"
        Me.txtWorkspaceName.Size = New System.Drawing.Size(477, 30)
        Me.txtWorkspaceName.TabIndex = 403
        '
        'lblWorkspaceName
        '
        Me.lblWorkspaceName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWorkspaceName.Location = New System.Drawing.Point(14, 81)
        Me.lblWorkspaceName.Name = "lblWorkspaceName"
        Me.lblWorkspaceName.Size = New System.Drawing.Size(121, 30)
        Me.lblWorkspaceName.TabIndex = 402
        Me.lblWorkspaceName.Text = "Workspace Name"
        Me.lblWorkspaceName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fraStep7
        '
        Me.fraStep7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.fraStep7.Enabled = False
        Me.fraStep7.Items = Nothing
        Me.fraStep7.Location = New System.Drawing.Point(12, 6)
        Me.fraStep7.Margin = New System.Windows.Forms.Padding(0)
        Me.fraStep7.Name = "fraStep7"
        Me.fraStep7.SelectedItems = Nothing
        Me.fraStep7.Size = New System.Drawing.Size(633, 289)
        Me.fraStep7.TabIndex = 908
        Me.fraStep7.Title = "List"
        Me.fraStep7.Validation = Nothing
        Me.fraStep7.Visible = False
        '
        'fraStep6
        '
        Me.fraStep6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.fraStep6.Enabled = False
        Me.fraStep6.Items = Nothing
        Me.fraStep6.Location = New System.Drawing.Point(12, 6)
        Me.fraStep6.Margin = New System.Windows.Forms.Padding(0)
        Me.fraStep6.Name = "fraStep6"
        Me.fraStep6.SelectedItems = Nothing
        Me.fraStep6.Size = New System.Drawing.Size(633, 289)
        Me.fraStep6.TabIndex = 907
        Me.fraStep6.Title = "List"
        Me.fraStep6.Validation = Nothing
        Me.fraStep6.Visible = False
        '
        'FormNewInstallation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ClientSize = New System.Drawing.Size(659, 361)
        Me.Controls.Add(Me.fraStep1)
        Me.Controls.Add(Me.fraBottom)
        Me.Controls.Add(Me.fraStep4)
        Me.Controls.Add(Me.fraStep2)
        Me.Controls.Add(Me.fraStep3)
        Me.Controls.Add(Me.fraStep7)
        Me.Controls.Add(Me.fraStep6)
        Me.Controls.Add(Me.fraStep5)
        Me.Controls.Add(Me.fraStepFinal)
        Me.DoubleBuffered = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(675, 300)
        Me.Name = "FormNewInstallation"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FormNewInstallation"
        Me.fraStep4.ResumeLayout(False)
        Me.fraStep4.PerformLayout()
        Me.fraStep3.ResumeLayout(False)
        Me.fraBottom.ResumeLayout(False)
        Me.fraStep2.ResumeLayout(False)
        Me.fraStep1.ResumeLayout(False)
        Me.fraStepFinal.ResumeLayout(False)
        Me.fraStep5.ResumeLayout(False)
        Me.fraStep5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents fraStep4 As System.Windows.Forms.GroupBox
    Private WithEvents txtUpgradeSource As System.Windows.Forms.TextBox
    Private WithEvents lblUpgradeSource As System.Windows.Forms.Label
    Private WithEvents cmdBrowse As System.Windows.Forms.Button
    Private WithEvents txtPath As System.Windows.Forms.TextBox
    Private WithEvents lblPath As System.Windows.Forms.Label
    Private WithEvents lblInstructionsStep2 As System.Windows.Forms.Label
    Private WithEvents fraStep3 As System.Windows.Forms.GroupBox
    Private WithEvents lblNetworkInstructions As System.Windows.Forms.Label
    Private WithEvents lblLocalInstructions As System.Windows.Forms.Label
    Private WithEvents chkNetwork As System.Windows.Forms.RadioButton
    Private WithEvents chkLocal As System.Windows.Forms.RadioButton
    Friend WithEvents fraBottom As System.Windows.Forms.Panel
    Private WithEvents cmdBack As System.Windows.Forms.Button
    Private WithEvents cmdNext As System.Windows.Forms.Button
    Private WithEvents cmdClose As System.Windows.Forms.Button
    Private WithEvents fraStep2 As System.Windows.Forms.GroupBox
    Private WithEvents lblUpgradeInstructions As System.Windows.Forms.Label
    Private WithEvents chkUpgrade As System.Windows.Forms.RadioButton
    Private WithEvents chkNewInstallation As System.Windows.Forms.RadioButton
    Private WithEvents lblNewInstallationInstructions As System.Windows.Forms.Label
    Private WithEvents fraStep1 As System.Windows.Forms.GroupBox
    Private WithEvents cmdEULA As System.Windows.Forms.Button
    Private WithEvents cmdGettingStartedGuide As System.Windows.Forms.Button
    Friend WithEvents chkEULA As System.Windows.Forms.CheckBox
    Private WithEvents lblGettingStartedGuideText As System.Windows.Forms.Label
    Private WithEvents lblWelcomeText As System.Windows.Forms.Label
    Private WithEvents lblStep2Instructions As System.Windows.Forms.Label
    Private WithEvents lblStep3Instructions As System.Windows.Forms.Label
    Private WithEvents cmdHelp As System.Windows.Forms.Button
    Private WithEvents fraStepFinal As System.Windows.Forms.GroupBox
    Private WithEvents lblStep8Instructions As System.Windows.Forms.Label
    Private WithEvents fraStep6 As MelbeTia.Core.Dialogs.MultiSelectionControl
    Private WithEvents fraStep7 As MelbeTia.Core.Dialogs.MultiSelectionControl
    Private WithEvents fraProgress As MelbeTia.Core.Dialogs.ScrollingProgressControl
    Private WithEvents fraStep5 As System.Windows.Forms.GroupBox
    Private WithEvents lblStep5Instructions As System.Windows.Forms.Label
    Private WithEvents txtWorkspaceName As System.Windows.Forms.TextBox
    Private WithEvents lblWorkspaceName As System.Windows.Forms.Label
    Private WithEvents cmdOpenLog As System.Windows.Forms.Button
    Private WithEvents cmdSendLog As System.Windows.Forms.Button
    Private WithEvents cmdSelectOldInstallation As System.Windows.Forms.Button
End Class
