<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMain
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
		Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.lstItems = New System.Windows.Forms.ListBox
        Me.controlSystemDataWarehouses = New MelbeTia.SystemAdmin.ControlSystemDataWarehouses
        Me.controlInstallationInfos = New MelbeTia.SystemAdmin.ControlInstallationInfos
        Me.controlDataFileTypes = New MelbeTia.SystemAdmin.ControlDataFileTypes
        Me.controlRegistrationKeys = New MelbeTia.SystemAdmin.ControlRegistrationKeys
        Me.controlRegistrationInfos = New MelbeTia.SystemAdmin.ControlRegistrationInfos
        Me.controlCreateRegistrationKey = New MelbeTia.SystemAdmin.ControlCreateRegistrationKey
        Me.controlSystemEditions = New MelbeTia.SystemAdmin.ControlSystemEditions
        Me.controlSystemProfiles = New MelbeTia.SystemAdmin.ControlSystemProfiles
        Me.controlReports = New MelbeTia.SystemAdmin.ControlLicensedReports
        Me.controlProducts = New MelbeTia.SystemAdmin.ControlProducts
        Me.controlTables = New MelbeTia.SystemAdmin.ControlTables
        Me.controlInitialisationOptions = New MelbeTia.SystemAdmin.ControlInitialisation
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SplitContainer1.Panel1.SuspendLayout()
		Me.SplitContainer1.Panel2.SuspendLayout()
		Me.SplitContainer1.SuspendLayout()
		Me.SuspendLayout()
		'
		'SplitContainer1
		'
		Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.SplitContainer1.Location = New System.Drawing.Point(8, 8)
		Me.SplitContainer1.Name = "SplitContainer1"
		'
		'SplitContainer1.Panel1
		'
		Me.SplitContainer1.Panel1.Controls.Add(Me.lstItems)
		'
		'SplitContainer1.Panel2
		'
        Me.SplitContainer1.Panel2.Controls.Add(Me.controlSystemDataWarehouses)
        Me.SplitContainer1.Panel2.Controls.Add(Me.controlInstallationInfos)
        Me.SplitContainer1.Panel2.Controls.Add(Me.controlDataFileTypes)
		Me.SplitContainer1.Panel2.Controls.Add(Me.controlRegistrationKeys)
		Me.SplitContainer1.Panel2.Controls.Add(Me.controlRegistrationInfos)
		Me.SplitContainer1.Panel2.Controls.Add(Me.controlCreateRegistrationKey)
		Me.SplitContainer1.Panel2.Controls.Add(Me.controlSystemEditions)
		Me.SplitContainer1.Panel2.Controls.Add(Me.controlSystemProfiles)
		Me.SplitContainer1.Panel2.Controls.Add(Me.controlReports)
		Me.SplitContainer1.Panel2.Controls.Add(Me.controlProducts)
		Me.SplitContainer1.Panel2.Controls.Add(Me.controlTables)
		Me.SplitContainer1.Panel2.Controls.Add(Me.controlInitialisationOptions)
		Me.SplitContainer1.Size = New System.Drawing.Size(1068, 545)
		Me.SplitContainer1.SplitterDistance = 200
		Me.SplitContainer1.TabIndex = 0
		Me.SplitContainer1.TabStop = False
		'
		'lstItems
		'
		Me.lstItems.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lstItems.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
		Me.lstItems.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstItems.FormattingEnabled = True
		Me.lstItems.IntegralHeight = False
		Me.lstItems.ItemHeight = 20
		Me.lstItems.Location = New System.Drawing.Point(0, 0)
		Me.lstItems.Name = "lstItems"
		Me.lstItems.Size = New System.Drawing.Size(200, 545)
		Me.lstItems.TabIndex = 0
		'
        'controlSystemDataWarehouses
        '
        Me.controlSystemDataWarehouses.ActiveAppSpace = Nothing
        Me.controlSystemDataWarehouses.Dock = System.Windows.Forms.DockStyle.Fill
        Me.controlSystemDataWarehouses.Location = New System.Drawing.Point(0, 0)
        Me.controlSystemDataWarehouses.Name = "controlSystemDataWarehouses"
        Me.controlSystemDataWarehouses.Size = New System.Drawing.Size(864, 545)
        Me.controlSystemDataWarehouses.TabIndex = 11
        Me.controlSystemDataWarehouses.Visible = False
        '
        'controlInstallationInfos
        '
        Me.controlInstallationInfos.ActiveAppSpace = Nothing
        Me.controlInstallationInfos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.controlInstallationInfos.Location = New System.Drawing.Point(0, 0)
        Me.controlInstallationInfos.Name = "controlInstallationInfos"
        Me.controlInstallationInfos.Size = New System.Drawing.Size(864, 545)
        Me.controlInstallationInfos.TabIndex = 10
        Me.controlInstallationInfos.Visible = False
        '
        'controlDataFileTypes
        '
        Me.controlDataFileTypes.ActiveAppSpace = Nothing
        Me.controlDataFileTypes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.controlDataFileTypes.Location = New System.Drawing.Point(0, 0)
        Me.controlDataFileTypes.Name = "controlDataFileTypes"
        Me.controlDataFileTypes.Size = New System.Drawing.Size(864, 545)
        Me.controlDataFileTypes.TabIndex = 9
        Me.controlDataFileTypes.Visible = False
        '
        'controlRegistrationKeys
        '
        Me.controlRegistrationKeys.ActiveAppSpace = Nothing
        Me.controlRegistrationKeys.Dock = System.Windows.Forms.DockStyle.Fill
        Me.controlRegistrationKeys.Location = New System.Drawing.Point(0, 0)
        Me.controlRegistrationKeys.Name = "controlRegistrationKeys"
        Me.controlRegistrationKeys.Size = New System.Drawing.Size(864, 545)
        Me.controlRegistrationKeys.TabIndex = 8
        Me.controlRegistrationKeys.Visible = False
        '
        'controlRegistrationInfos
        '
        Me.controlRegistrationInfos.ActiveAppSpace = Nothing
        Me.controlRegistrationInfos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.controlRegistrationInfos.Location = New System.Drawing.Point(0, 0)
        Me.controlRegistrationInfos.Name = "controlRegistrationInfos"
        Me.controlRegistrationInfos.Size = New System.Drawing.Size(864, 545)
        Me.controlRegistrationInfos.TabIndex = 7
        Me.controlRegistrationInfos.Visible = False
        '
        'controlCreateRegistrationKey
        '
        Me.controlCreateRegistrationKey.ActiveAppSpace = Nothing
        Me.controlCreateRegistrationKey.Dock = System.Windows.Forms.DockStyle.Fill
        Me.controlCreateRegistrationKey.Location = New System.Drawing.Point(0, 0)
        Me.controlCreateRegistrationKey.Name = "controlCreateRegistrationKey"
        Me.controlCreateRegistrationKey.RegistrationKey = Nothing
        Me.controlCreateRegistrationKey.Size = New System.Drawing.Size(864, 545)
        Me.controlCreateRegistrationKey.TabIndex = 6
        Me.controlCreateRegistrationKey.Visible = False
        '
        'controlSystemEditions
        '
        Me.controlSystemEditions.ActiveAppSpace = Nothing
        Me.controlSystemEditions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.controlSystemEditions.Location = New System.Drawing.Point(0, 0)
        Me.controlSystemEditions.Name = "controlSystemEditions"
        Me.controlSystemEditions.Size = New System.Drawing.Size(864, 545)
        Me.controlSystemEditions.TabIndex = 5
        Me.controlSystemEditions.Visible = False
        '
        'controlSystemProfiles
        '
        Me.controlSystemProfiles.ActiveAppSpace = Nothing
        Me.controlSystemProfiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.controlSystemProfiles.Location = New System.Drawing.Point(0, 0)
        Me.controlSystemProfiles.Name = "controlSystemProfiles"
        Me.controlSystemProfiles.Size = New System.Drawing.Size(864, 545)
        Me.controlSystemProfiles.TabIndex = 4
        Me.controlSystemProfiles.Visible = False
        '
        'controlReports
        '
        Me.controlReports.ActiveAppSpace = Nothing
        Me.controlReports.Dock = System.Windows.Forms.DockStyle.Fill
        Me.controlReports.Location = New System.Drawing.Point(0, 0)
        Me.controlReports.Name = "controlReports"
        Me.controlReports.Size = New System.Drawing.Size(864, 545)
        Me.controlReports.TabIndex = 3
        Me.controlReports.Visible = False
        '
        'controlProducts
        '
        Me.controlProducts.ActiveAppSpace = Nothing
        Me.controlProducts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.controlProducts.Location = New System.Drawing.Point(0, 0)
        Me.controlProducts.Name = "controlProducts"
        Me.controlProducts.Size = New System.Drawing.Size(864, 545)
        Me.controlProducts.TabIndex = 2
        Me.controlProducts.Visible = False
        '
        'controlTables
        '
        Me.controlTables.ActiveAppSpace = Nothing
        Me.controlTables.Dock = System.Windows.Forms.DockStyle.Fill
        Me.controlTables.Location = New System.Drawing.Point(0, 0)
        Me.controlTables.Name = "controlTables"
        Me.controlTables.Size = New System.Drawing.Size(864, 545)
        Me.controlTables.TabIndex = 1
        Me.controlTables.Visible = False
        '
        'controlInitialisationOptions
        '
        Me.controlInitialisationOptions.ActiveAppSpace = Nothing
        Me.controlInitialisationOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.controlInitialisationOptions.Location = New System.Drawing.Point(0, 0)
        Me.controlInitialisationOptions.Name = "controlInitialisationOptions"
        Me.controlInitialisationOptions.Size = New System.Drawing.Size(864, 545)
        Me.controlInitialisationOptions.TabIndex = 0
        Me.controlInitialisationOptions.Visible = False
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(1084, 561)
		Me.Controls.Add(Me.SplitContainer1)
		Me.DoubleBuffered = True
		Me.Name = "FormMain"
		Me.Padding = New System.Windows.Forms.Padding(8)
		Me.Text = "MelbeTia System Administration"
		Me.SplitContainer1.Panel1.ResumeLayout(False)
		Me.SplitContainer1.Panel2.ResumeLayout(False)
		CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SplitContainer1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Private WithEvents lstItems As System.Windows.Forms.ListBox
	Private WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
	Private WithEvents controlInitialisationOptions As MelbeTia.SystemAdmin.ControlInitialisation
	Private WithEvents controlTables As MelbeTia.SystemAdmin.ControlTables
	Private WithEvents controlProducts As MelbeTia.SystemAdmin.ControlProducts
	Private WithEvents controlReports As MelbeTia.SystemAdmin.ControlLicensedReports
	Private WithEvents controlSystemProfiles As MelbeTia.SystemAdmin.ControlSystemProfiles
	Private WithEvents controlSystemEditions As MelbeTia.SystemAdmin.ControlSystemEditions
	Private WithEvents controlCreateRegistrationKey As MelbeTia.SystemAdmin.ControlCreateRegistrationKey
	Private WithEvents controlRegistrationInfos As MelbeTia.SystemAdmin.ControlRegistrationInfos
	Private WithEvents controlRegistrationKeys As MelbeTia.SystemAdmin.ControlRegistrationKeys
	Private WithEvents controlDataFileTypes As MelbeTia.SystemAdmin.ControlDataFileTypes
	Private WithEvents controlInstallationInfos As MelbeTia.SystemAdmin.ControlInstallationInfos
    Private WithEvents controlSystemDataWarehouses As MelbeTia.SystemAdmin.ControlSystemDataWarehouses

End Class
