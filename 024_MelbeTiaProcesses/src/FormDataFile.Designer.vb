Partial Class FormDataFile
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Tabs = New System.Windows.Forms.TabControl
        Me.TabMYOB = New System.Windows.Forms.TabPage
        Me.fraMYOBDataFile = New System.Windows.Forms.GroupBox
        Me.txtMYOBDataFileVersionNumber = New System.Windows.Forms.TextBox
        Me.lblMYOBDataFileVersionNumber = New System.Windows.Forms.Label
        Me.txtMYOBLastMonthInFinancialYear = New System.Windows.Forms.TextBox
        Me.lblMYOBLastMonthInFinancialYear = New System.Windows.Forms.Label
        Me.txtMYOBDataFileCompanyName = New System.Windows.Forms.TextBox
        Me.txtMYOBDataFileSerialNumber = New System.Windows.Forms.TextBox
        Me.lblMYOBDataFileSerialNumber = New System.Windows.Forms.Label
        Me.txtMYOBCurrentFinancialYear = New System.Windows.Forms.TextBox
        Me.lblMYOBCurrentFinancialYear = New System.Windows.Forms.Label
        Me.lblMYOBDataFileCompanyName = New System.Windows.Forms.Label
        Me.fraMYOBConnection = New System.Windows.Forms.GroupBox
        Me.cmdBrowseMYOBExePath = New System.Windows.Forms.Button
        Me.txtMYOBExePath = New System.Windows.Forms.TextBox
        Me.lblMYOBExePath = New System.Windows.Forms.Label
        Me.cboMYOBODBCDriver = New System.Windows.Forms.ComboBox
        Me.lblMYOBODBCDriver = New System.Windows.Forms.Label
        Me.cboMYOBNetworkProtocol = New System.Windows.Forms.ComboBox
        Me.lblMYOBNetworkProtocol = New System.Windows.Forms.Label
        Me.txtMYOBPassword = New System.Windows.Forms.TextBox
        Me.lblMYOBPassword = New System.Windows.Forms.Label
        Me.cboMYOBConnectionType = New System.Windows.Forms.ComboBox
        Me.lblMYOBConnectionType = New System.Windows.Forms.Label
        Me.cmdBrowseMYOBDatafilePath = New System.Windows.Forms.Button
        Me.txtMYOBDatafilePath = New System.Windows.Forms.TextBox
        Me.lblMYOBDatafilePath = New System.Windows.Forms.Label
        Me.lblMYOBUserName = New System.Windows.Forms.Label
        Me.txtMYOBUserName = New System.Windows.Forms.TextBox
        Me.txtMYOBDSN = New System.Windows.Forms.TextBox
        Me.lblMYOBDSN = New System.Windows.Forms.Label
        Me.TabMYOE = New System.Windows.Forms.TabPage
        Me.fraMYOEDataFile = New System.Windows.Forms.GroupBox
        Me.txtMYOELastMonthInFinancialYear = New System.Windows.Forms.TextBox
        Me.lblMYOELastMonthInFinancialYear = New System.Windows.Forms.Label
        Me.txtMYOEDataFileGUID = New System.Windows.Forms.TextBox
        Me.txtMYOEDataFileSerialNumber = New System.Windows.Forms.TextBox
        Me.lblMYOEDataFileSerialNumber = New System.Windows.Forms.Label
        Me.txtMYOECurrentFinancialYear = New System.Windows.Forms.TextBox
        Me.lblMYOECurrentFinancialYear = New System.Windows.Forms.Label
        Me.lblMYOEDataFileGUID = New System.Windows.Forms.Label
        Me.fraMYOEConnection = New System.Windows.Forms.GroupBox
        Me.cmdMYOEBrowseDataFile = New System.Windows.Forms.Button
        Me.txtMYOEDataFile = New System.Windows.Forms.TextBox
        Me.lblMYOEDataFile = New System.Windows.Forms.Label
        Me.TabGALTAREX = New System.Windows.Forms.TabPage
        Me.fraGALTAREXDataFile = New System.Windows.Forms.GroupBox
        Me.txtGALTAREXDataFileSerialNumber = New System.Windows.Forms.TextBox
        Me.lblGALTAREXDataFileSerialNumber = New System.Windows.Forms.Label
        Me.txtGALTAREXDataFileGUID = New System.Windows.Forms.TextBox
        Me.lblGALTAREXDataFileGUID = New System.Windows.Forms.Label
        Me.txtGALTAREXDataFileVersionNumber = New System.Windows.Forms.TextBox
        Me.lblGALTAREXDataFileVersionNumber = New System.Windows.Forms.Label
        Me.txtGALTAREXLastMonthInFinancialYear = New System.Windows.Forms.TextBox
        Me.lblGALTAREXLastMonthInFinancialYear = New System.Windows.Forms.Label
        Me.txtGALTAREXDataFileCompanyName = New System.Windows.Forms.TextBox
        Me.txtGALTAREXDataFileServerURL = New System.Windows.Forms.TextBox
        Me.lblGALTAREXDataFileServerURL = New System.Windows.Forms.Label
        Me.txtGALTAREXCurrentFinancialYear = New System.Windows.Forms.TextBox
        Me.lblGALTAREXCurrentFinancialYear = New System.Windows.Forms.Label
        Me.lblGALTAREXDataFileCompanyName = New System.Windows.Forms.Label
        Me.fraGALTAREXConnection = New System.Windows.Forms.GroupBox
        Me.cboGALTAREXLoginType = New System.Windows.Forms.ComboBox
        Me.cmdTestMYOXAPI = New System.Windows.Forms.Button
        Me.txtGALTAREXPortNumber = New System.Windows.Forms.TextBox
        Me.lblGALTAREXPortNumber = New System.Windows.Forms.Label
        Me.lblGALTAREXLoginType = New System.Windows.Forms.Label
        Me.txtGALTAREXPassword = New System.Windows.Forms.TextBox
        Me.lblGALTAREXPassword = New System.Windows.Forms.Label
        Me.cboGALTAREXConnectionType = New System.Windows.Forms.ComboBox
        Me.lblGALTAREXConnectionType = New System.Windows.Forms.Label
        Me.cmdBrowseGALTAREXDatafilePath = New System.Windows.Forms.Button
        Me.txtGALTAREXDatafilePath = New System.Windows.Forms.TextBox
        Me.lblGALTAREXDatafilePath = New System.Windows.Forms.Label
        Me.lblGALTAREXUserName = New System.Windows.Forms.Label
        Me.txtGALTAREXUserName = New System.Windows.Forms.TextBox
        Me.txtGALTAREXServerName = New System.Windows.Forms.TextBox
        Me.lblGALTAREXServerName = New System.Windows.Forms.Label
        Me.TabMYOBExo = New System.Windows.Forms.TabPage
        Me.fraExoDetails = New System.Windows.Forms.GroupBox
        Me.txtExoLastMonthInFinancialYear = New System.Windows.Forms.TextBox
        Me.lblExoLastMonthInFinancialYear = New System.Windows.Forms.Label
        Me.txtExoCurrentFinancialYear = New System.Windows.Forms.TextBox
        Me.lblExoCurrentFinancialYear = New System.Windows.Forms.Label
        Me.fraEXOSettings = New System.Windows.Forms.GroupBox
        Me.chkEXOUseTrustedConnection = New System.Windows.Forms.CheckBox
        Me.lblEXODatabaseName = New System.Windows.Forms.Label
        Me.txtEXODatabaseName = New System.Windows.Forms.TextBox
        Me.txtEXOServerName = New System.Windows.Forms.TextBox
        Me.cboEXOODBCDriver = New System.Windows.Forms.ComboBox
        Me.lblEXOODBCDriver = New System.Windows.Forms.Label
        Me.txtEXOPassword = New System.Windows.Forms.TextBox
        Me.lblEXOPassword = New System.Windows.Forms.Label
        Me.lblEXOServerName = New System.Windows.Forms.Label
        Me.cmdBrowseEXODataFile = New System.Windows.Forms.Button
        Me.txtExoDataFileCompanyName = New System.Windows.Forms.TextBox
        Me.lblExoDataFileCompanyName = New System.Windows.Forms.Label
        Me.txtEXOUserName = New System.Windows.Forms.TextBox
        Me.lblEXOUserName = New System.Windows.Forms.Label
        Me.TabMYOBMac = New System.Windows.Forms.TabPage
        Me.fraMACConnection = New System.Windows.Forms.GroupBox
        Me.cboMACLastMonthInFinancialYear = New System.Windows.Forms.ComboBox
        Me.lblMACLastMonthInFinancialYear = New System.Windows.Forms.Label
        Me.cboMACCurrentFinancialYear = New System.Windows.Forms.ComboBox
        Me.lblMACCurrentFinancialYear = New System.Windows.Forms.Label
        Me.cmdBrowseMACDatafilePath = New System.Windows.Forms.Button
        Me.txtMACDatafilePath = New System.Windows.Forms.TextBox
        Me.lblMACDatafilePath = New System.Windows.Forms.Label
        Me.TabQuickbooks = New System.Windows.Forms.TabPage
        Me.fraQuickbooksDetails = New System.Windows.Forms.GroupBox
        Me.txtQuickbooksLastMonthInFinancialYear = New System.Windows.Forms.TextBox
        Me.lblQuickbooksLastMonthInFinancialYear = New System.Windows.Forms.Label
        Me.txtQuickbooksDataFileCompanyName = New System.Windows.Forms.TextBox
        Me.txtQuickbooksCurrentFinancialYear = New System.Windows.Forms.TextBox
        Me.lblQuickbooksCurrentFinancialYear = New System.Windows.Forms.Label
        Me.lblQuickbooksDataFileCompanyName = New System.Windows.Forms.Label
        Me.fraQuickbooksConnection = New System.Windows.Forms.GroupBox
        Me.cmdAuthorizeQuickbooks = New System.Windows.Forms.Button
        Me.cboQuickbooksConnectionType = New System.Windows.Forms.ComboBox
        Me.lblQuickbooksConnectionType = New System.Windows.Forms.Label
        Me.cmdBrowseQuickbooksDataFilePath = New System.Windows.Forms.Button
        Me.txtQuickbooksDataFilePath = New System.Windows.Forms.TextBox
        Me.lblQuickbooksDataFilePath = New System.Windows.Forms.Label
        Me.TabXero1 = New System.Windows.Forms.TabPage
        Me.fraXeroDetails = New System.Windows.Forms.GroupBox
        Me.txtXeroLastMonthInFinancialYear = New System.Windows.Forms.TextBox
        Me.lblXeroLastMonthInFinancialYear = New System.Windows.Forms.Label
        Me.txtXeroDataFileGUID = New System.Windows.Forms.TextBox
        Me.lblXeroDataFileGUID = New System.Windows.Forms.Label
        Me.txtXeroCurrentFinancialYear = New System.Windows.Forms.TextBox
        Me.lblXeroCurrentFinancialYear = New System.Windows.Forms.Label
        Me.fraXeroConnection = New System.Windows.Forms.GroupBox
        Me.cmdBrowseXeroDataFile = New System.Windows.Forms.Button
        Me.txtXeroDataFileCompanyName = New System.Windows.Forms.TextBox
        Me.lblXeroDataFileCompanyName = New System.Windows.Forms.Label
        Me.cmdXeroSetupPrivateApplication = New System.Windows.Forms.Button
        Me.cboXeroConnectionType = New System.Windows.Forms.ComboBox
        Me.lblXeroConnectionType = New System.Windows.Forms.Label
        Me.cmdBrowseXeroPrivateKey = New System.Windows.Forms.Button
        Me.txtXeroRsaSha1PrivateKey = New System.Windows.Forms.TextBox
        Me.lblXeroRsaSha1PrivateKey = New System.Windows.Forms.Label
        Me.lblXeroConsumerSecret = New System.Windows.Forms.Label
        Me.txtXeroConsumerSecret = New System.Windows.Forms.TextBox
        Me.lblXeroConsumerKey = New System.Windows.Forms.Label
        Me.txtXeroConsumerKey = New System.Windows.Forms.TextBox
        Me.TabXero2 = New System.Windows.Forms.TabPage
        Me.fraXeroTrackingCategories = New System.Windows.Forms.GroupBox
        Me.cboXeroTrackingCategoryCostCentres = New System.Windows.Forms.ComboBox
        Me.lblXeroTrackingCategoryCostCentres = New System.Windows.Forms.Label
        Me.cmdXeroRefreshLists = New System.Windows.Forms.Button
        Me.cboXeroTrackingCategoryJobs = New System.Windows.Forms.ComboBox
        Me.lblXeroTrackingCategoryJobs = New System.Windows.Forms.Label
        Me.lblXeroTrackingCategoriesMessage = New System.Windows.Forms.Label
        Me.TabSample = New System.Windows.Forms.TabPage
        Me.fraCustomSampleDetails = New System.Windows.Forms.GroupBox
        Me.txtCustomSampleLastMonthInFinancialYear = New System.Windows.Forms.TextBox
        Me.lblCustomSampleLastMonthInFinancialYear = New System.Windows.Forms.Label
        Me.txtCustomSampleCurrentFinancialYear = New System.Windows.Forms.TextBox
        Me.lblCustomSampleCurrentFinancialYear = New System.Windows.Forms.Label
        Me.fraCustomSampleConnection = New System.Windows.Forms.GroupBox
        Me.cboCustomSampleDatafilePath = New System.Windows.Forms.ComboBox
        Me.lblCustomSampleDatafilePath = New System.Windows.Forms.Label
        Me.TabOptions = New System.Windows.Forms.TabPage
        Me.fraGetDataDateRange = New System.Windows.Forms.GroupBox
        Me.txtGetDataEndDate = New System.Windows.Forms.TextBox
        Me.txtGetDataStartDate = New System.Windows.Forms.TextBox
        Me.lblGetDataDateRangeNotes = New System.Windows.Forms.Label
        Me.lblGetDataStartDate = New System.Windows.Forms.Label
        Me.lblGetDataEndDate = New System.Windows.Forms.Label
        Me.fraArchiveHistoricalData = New System.Windows.Forms.GroupBox
        Me.lblArchiveHistoricalDataMethodDays = New System.Windows.Forms.Label
        Me.chkArchiveHistoricalDataDontUpdateHistory = New System.Windows.Forms.CheckBox
        Me.cmdDeleteArchive = New System.Windows.Forms.Button
        Me.cboArchiveHistoricalDataMethod = New System.Windows.Forms.ComboBox
        Me.lblArchiveHistoricalDataMethod = New System.Windows.Forms.Label
        Me.lblArchiveHistoricalDataMethodDateNote = New System.Windows.Forms.Label
        Me.lblArchiveHistoricalDataMethodDate = New System.Windows.Forms.Label
        Me.txtArchiveHistoricalDataMethodDate = New System.Windows.Forms.TextBox
        Me.txtArchiveHistoricalDataMethodDays = New System.Windows.Forms.TextBox
        Me.fraOptions = New System.Windows.Forms.GroupBox
        Me.chkMaster = New System.Windows.Forms.CheckBox
        Me.fraButtons = New System.Windows.Forms.Panel
        Me.cmdTest = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.lblName = New System.Windows.Forms.Label
        Me.txtDataFileName = New System.Windows.Forms.TextBox
        Me.lblDatafileType = New System.Windows.Forms.Label
        Me.cboDatafileType = New System.Windows.Forms.ComboBox
        Me.fraDetails = New System.Windows.Forms.GroupBox
        Me.cmdManageCurrencies = New System.Windows.Forms.Button
        Me.cboCurrency = New System.Windows.Forms.ComboBox
        Me.lblCurrency = New System.Windows.Forms.Label
        Me.chkIsElimination = New System.Windows.Forms.CheckBox
        Me.Tabs.SuspendLayout()
        Me.TabMYOB.SuspendLayout()
        Me.fraMYOBDataFile.SuspendLayout()
        Me.fraMYOBConnection.SuspendLayout()
        Me.TabMYOE.SuspendLayout()
        Me.fraMYOEDataFile.SuspendLayout()
        Me.fraMYOEConnection.SuspendLayout()
        Me.TabGALTAREX.SuspendLayout()
        Me.fraGALTAREXDataFile.SuspendLayout()
        Me.fraGALTAREXConnection.SuspendLayout()
        Me.TabMYOBExo.SuspendLayout()
        Me.fraExoDetails.SuspendLayout()
        Me.fraEXOSettings.SuspendLayout()
        Me.TabMYOBMac.SuspendLayout()
        Me.fraMACConnection.SuspendLayout()
        Me.TabQuickbooks.SuspendLayout()
        Me.fraQuickbooksDetails.SuspendLayout()
        Me.fraQuickbooksConnection.SuspendLayout()
        Me.TabXero1.SuspendLayout()
        Me.fraXeroDetails.SuspendLayout()
        Me.fraXeroConnection.SuspendLayout()
        Me.TabXero2.SuspendLayout()
        Me.fraXeroTrackingCategories.SuspendLayout()
        Me.TabSample.SuspendLayout()
        Me.fraCustomSampleDetails.SuspendLayout()
        Me.fraCustomSampleConnection.SuspendLayout()
        Me.TabOptions.SuspendLayout()
        Me.fraGetDataDateRange.SuspendLayout()
        Me.fraArchiveHistoricalData.SuspendLayout()
        Me.fraOptions.SuspendLayout()
        Me.fraButtons.SuspendLayout()
        Me.fraDetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'Tabs
        '
        Me.Tabs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Tabs.Controls.Add(Me.TabMYOB)
        Me.Tabs.Controls.Add(Me.TabMYOE)
        Me.Tabs.Controls.Add(Me.TabGALTAREX)
        Me.Tabs.Controls.Add(Me.TabMYOBExo)
        Me.Tabs.Controls.Add(Me.TabMYOBMac)
        Me.Tabs.Controls.Add(Me.TabQuickbooks)
        Me.Tabs.Controls.Add(Me.TabXero1)
        Me.Tabs.Controls.Add(Me.TabXero2)
        Me.Tabs.Controls.Add(Me.TabSample)
        Me.Tabs.Controls.Add(Me.TabOptions)
        Me.Tabs.Location = New System.Drawing.Point(12, 98)
        Me.Tabs.Name = "Tabs"
        Me.Tabs.SelectedIndex = 0
        Me.Tabs.Size = New System.Drawing.Size(564, 430)
        Me.Tabs.TabIndex = 200
        Me.Tabs.Tag = ""
        '
        'TabMYOB
        '
        Me.TabMYOB.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TabMYOB.Controls.Add(Me.fraMYOBDataFile)
        Me.TabMYOB.Controls.Add(Me.fraMYOBConnection)
        Me.TabMYOB.Location = New System.Drawing.Point(4, 22)
        Me.TabMYOB.Name = "TabMYOB"
        Me.TabMYOB.Padding = New System.Windows.Forms.Padding(3)
        Me.TabMYOB.Size = New System.Drawing.Size(556, 404)
        Me.TabMYOB.TabIndex = 0
        Me.TabMYOB.Tag = "1"
        Me.TabMYOB.Text = "MYOB"
        '
        'fraMYOBDataFile
        '
        Me.fraMYOBDataFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraMYOBDataFile.Controls.Add(Me.txtMYOBDataFileVersionNumber)
        Me.fraMYOBDataFile.Controls.Add(Me.lblMYOBDataFileVersionNumber)
        Me.fraMYOBDataFile.Controls.Add(Me.txtMYOBLastMonthInFinancialYear)
        Me.fraMYOBDataFile.Controls.Add(Me.lblMYOBLastMonthInFinancialYear)
        Me.fraMYOBDataFile.Controls.Add(Me.txtMYOBDataFileCompanyName)
        Me.fraMYOBDataFile.Controls.Add(Me.txtMYOBDataFileSerialNumber)
        Me.fraMYOBDataFile.Controls.Add(Me.lblMYOBDataFileSerialNumber)
        Me.fraMYOBDataFile.Controls.Add(Me.txtMYOBCurrentFinancialYear)
        Me.fraMYOBDataFile.Controls.Add(Me.lblMYOBCurrentFinancialYear)
        Me.fraMYOBDataFile.Controls.Add(Me.lblMYOBDataFileCompanyName)
        Me.fraMYOBDataFile.Location = New System.Drawing.Point(6, 291)
        Me.fraMYOBDataFile.Name = "fraMYOBDataFile"
        Me.fraMYOBDataFile.Size = New System.Drawing.Size(515, 103)
        Me.fraMYOBDataFile.TabIndex = 250
        Me.fraMYOBDataFile.TabStop = False
        Me.fraMYOBDataFile.Text = "Data File Details"
        '
        'txtMYOBDataFileVersionNumber
        '
        Me.txtMYOBDataFileVersionNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMYOBDataFileVersionNumber.Location = New System.Drawing.Point(415, 71)
        Me.txtMYOBDataFileVersionNumber.Name = "txtMYOBDataFileVersionNumber"
        Me.txtMYOBDataFileVersionNumber.ReadOnly = True
        Me.txtMYOBDataFileVersionNumber.Size = New System.Drawing.Size(94, 20)
        Me.txtMYOBDataFileVersionNumber.TabIndex = 260
        '
        'lblMYOBDataFileVersionNumber
        '
        Me.lblMYOBDataFileVersionNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMYOBDataFileVersionNumber.Location = New System.Drawing.Point(325, 72)
        Me.lblMYOBDataFileVersionNumber.Name = "lblMYOBDataFileVersionNumber"
        Me.lblMYOBDataFileVersionNumber.Size = New System.Drawing.Size(84, 20)
        Me.lblMYOBDataFileVersionNumber.TabIndex = 259
        Me.lblMYOBDataFileVersionNumber.Text = "Version Number"
        Me.lblMYOBDataFileVersionNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMYOBLastMonthInFinancialYear
        '
        Me.txtMYOBLastMonthInFinancialYear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMYOBLastMonthInFinancialYear.Location = New System.Drawing.Point(415, 45)
        Me.txtMYOBLastMonthInFinancialYear.Name = "txtMYOBLastMonthInFinancialYear"
        Me.txtMYOBLastMonthInFinancialYear.ReadOnly = True
        Me.txtMYOBLastMonthInFinancialYear.Size = New System.Drawing.Size(94, 20)
        Me.txtMYOBLastMonthInFinancialYear.TabIndex = 256
        '
        'lblMYOBLastMonthInFinancialYear
        '
        Me.lblMYOBLastMonthInFinancialYear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMYOBLastMonthInFinancialYear.Location = New System.Drawing.Point(325, 44)
        Me.lblMYOBLastMonthInFinancialYear.Name = "lblMYOBLastMonthInFinancialYear"
        Me.lblMYOBLastMonthInFinancialYear.Size = New System.Drawing.Size(84, 26)
        Me.lblMYOBLastMonthInFinancialYear.TabIndex = 255
        Me.lblMYOBLastMonthInFinancialYear.Text = "Last Month in Financial Year"
        Me.lblMYOBLastMonthInFinancialYear.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMYOBDataFileCompanyName
        '
        Me.txtMYOBDataFileCompanyName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMYOBDataFileCompanyName.Location = New System.Drawing.Point(110, 20)
        Me.txtMYOBDataFileCompanyName.Name = "txtMYOBDataFileCompanyName"
        Me.txtMYOBDataFileCompanyName.ReadOnly = True
        Me.txtMYOBDataFileCompanyName.Size = New System.Drawing.Size(399, 20)
        Me.txtMYOBDataFileCompanyName.TabIndex = 252
        '
        'txtMYOBDataFileSerialNumber
        '
        Me.txtMYOBDataFileSerialNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMYOBDataFileSerialNumber.Location = New System.Drawing.Point(110, 72)
        Me.txtMYOBDataFileSerialNumber.Name = "txtMYOBDataFileSerialNumber"
        Me.txtMYOBDataFileSerialNumber.ReadOnly = True
        Me.txtMYOBDataFileSerialNumber.Size = New System.Drawing.Size(209, 20)
        Me.txtMYOBDataFileSerialNumber.TabIndex = 258
        '
        'lblMYOBDataFileSerialNumber
        '
        Me.lblMYOBDataFileSerialNumber.Location = New System.Drawing.Point(6, 71)
        Me.lblMYOBDataFileSerialNumber.Name = "lblMYOBDataFileSerialNumber"
        Me.lblMYOBDataFileSerialNumber.Size = New System.Drawing.Size(98, 20)
        Me.lblMYOBDataFileSerialNumber.TabIndex = 257
        Me.lblMYOBDataFileSerialNumber.Text = "Serial Number"
        Me.lblMYOBDataFileSerialNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMYOBCurrentFinancialYear
        '
        Me.txtMYOBCurrentFinancialYear.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMYOBCurrentFinancialYear.Location = New System.Drawing.Point(110, 46)
        Me.txtMYOBCurrentFinancialYear.Name = "txtMYOBCurrentFinancialYear"
        Me.txtMYOBCurrentFinancialYear.ReadOnly = True
        Me.txtMYOBCurrentFinancialYear.Size = New System.Drawing.Size(209, 20)
        Me.txtMYOBCurrentFinancialYear.TabIndex = 254
        '
        'lblMYOBCurrentFinancialYear
        '
        Me.lblMYOBCurrentFinancialYear.Location = New System.Drawing.Point(6, 45)
        Me.lblMYOBCurrentFinancialYear.Name = "lblMYOBCurrentFinancialYear"
        Me.lblMYOBCurrentFinancialYear.Size = New System.Drawing.Size(98, 20)
        Me.lblMYOBCurrentFinancialYear.TabIndex = 253
        Me.lblMYOBCurrentFinancialYear.Text = "Financial Year"
        Me.lblMYOBCurrentFinancialYear.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMYOBDataFileCompanyName
        '
        Me.lblMYOBDataFileCompanyName.Location = New System.Drawing.Point(6, 19)
        Me.lblMYOBDataFileCompanyName.Name = "lblMYOBDataFileCompanyName"
        Me.lblMYOBDataFileCompanyName.Size = New System.Drawing.Size(98, 20)
        Me.lblMYOBDataFileCompanyName.TabIndex = 251
        Me.lblMYOBDataFileCompanyName.Text = "Data File Name"
        Me.lblMYOBDataFileCompanyName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fraMYOBConnection
        '
        Me.fraMYOBConnection.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraMYOBConnection.Controls.Add(Me.cmdBrowseMYOBExePath)
        Me.fraMYOBConnection.Controls.Add(Me.txtMYOBExePath)
        Me.fraMYOBConnection.Controls.Add(Me.lblMYOBExePath)
        Me.fraMYOBConnection.Controls.Add(Me.cboMYOBODBCDriver)
        Me.fraMYOBConnection.Controls.Add(Me.lblMYOBODBCDriver)
        Me.fraMYOBConnection.Controls.Add(Me.cboMYOBNetworkProtocol)
        Me.fraMYOBConnection.Controls.Add(Me.lblMYOBNetworkProtocol)
        Me.fraMYOBConnection.Controls.Add(Me.txtMYOBPassword)
        Me.fraMYOBConnection.Controls.Add(Me.lblMYOBPassword)
        Me.fraMYOBConnection.Controls.Add(Me.cboMYOBConnectionType)
        Me.fraMYOBConnection.Controls.Add(Me.lblMYOBConnectionType)
        Me.fraMYOBConnection.Controls.Add(Me.cmdBrowseMYOBDatafilePath)
        Me.fraMYOBConnection.Controls.Add(Me.txtMYOBDatafilePath)
        Me.fraMYOBConnection.Controls.Add(Me.lblMYOBDatafilePath)
        Me.fraMYOBConnection.Controls.Add(Me.lblMYOBUserName)
        Me.fraMYOBConnection.Controls.Add(Me.txtMYOBUserName)
        Me.fraMYOBConnection.Controls.Add(Me.txtMYOBDSN)
        Me.fraMYOBConnection.Controls.Add(Me.lblMYOBDSN)
        Me.fraMYOBConnection.Location = New System.Drawing.Point(6, 6)
        Me.fraMYOBConnection.Name = "fraMYOBConnection"
        Me.fraMYOBConnection.Size = New System.Drawing.Size(515, 277)
        Me.fraMYOBConnection.TabIndex = 201
        Me.fraMYOBConnection.TabStop = False
        Me.fraMYOBConnection.Text = "Data File Connection"
        '
        'cmdBrowseMYOBExePath
        '
        Me.cmdBrowseMYOBExePath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseMYOBExePath.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdBrowseMYOBExePath.Location = New System.Drawing.Point(415, 213)
        Me.cmdBrowseMYOBExePath.Name = "cmdBrowseMYOBExePath"
        Me.cmdBrowseMYOBExePath.Size = New System.Drawing.Size(94, 30)
        Me.cmdBrowseMYOBExePath.TabIndex = 219
        Me.cmdBrowseMYOBExePath.Text = "Browse"
        Me.cmdBrowseMYOBExePath.UseVisualStyleBackColor = True
        '
        'txtMYOBExePath
        '
        Me.txtMYOBExePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMYOBExePath.Location = New System.Drawing.Point(110, 213)
        Me.txtMYOBExePath.Multiline = True
        Me.txtMYOBExePath.Name = "txtMYOBExePath"
        Me.txtMYOBExePath.Size = New System.Drawing.Size(299, 55)
        Me.txtMYOBExePath.TabIndex = 218
        '
        'lblMYOBExePath
        '
        Me.lblMYOBExePath.Location = New System.Drawing.Point(6, 215)
        Me.lblMYOBExePath.Name = "lblMYOBExePath"
        Me.lblMYOBExePath.Size = New System.Drawing.Size(98, 20)
        Me.lblMYOBExePath.TabIndex = 217
        Me.lblMYOBExePath.Text = "MYOB EXE Path"
        Me.lblMYOBExePath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboMYOBODBCDriver
        '
        Me.cboMYOBODBCDriver.FormattingEnabled = True
        Me.cboMYOBODBCDriver.Location = New System.Drawing.Point(110, 125)
        Me.cboMYOBODBCDriver.MaxDropDownItems = 20
        Me.cboMYOBODBCDriver.Name = "cboMYOBODBCDriver"
        Me.cboMYOBODBCDriver.Size = New System.Drawing.Size(160, 21)
        Me.cboMYOBODBCDriver.TabIndex = 213
        '
        'lblMYOBODBCDriver
        '
        Me.lblMYOBODBCDriver.Location = New System.Drawing.Point(6, 126)
        Me.lblMYOBODBCDriver.Name = "lblMYOBODBCDriver"
        Me.lblMYOBODBCDriver.Size = New System.Drawing.Size(98, 20)
        Me.lblMYOBODBCDriver.TabIndex = 212
        Me.lblMYOBODBCDriver.Text = "ODBC Driver"
        Me.lblMYOBODBCDriver.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboMYOBNetworkProtocol
        '
        Me.cboMYOBNetworkProtocol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMYOBNetworkProtocol.FormattingEnabled = True
        Me.cboMYOBNetworkProtocol.Location = New System.Drawing.Point(110, 98)
        Me.cboMYOBNetworkProtocol.MaxDropDownItems = 20
        Me.cboMYOBNetworkProtocol.Name = "cboMYOBNetworkProtocol"
        Me.cboMYOBNetworkProtocol.Size = New System.Drawing.Size(160, 21)
        Me.cboMYOBNetworkProtocol.TabIndex = 211
        '
        'lblMYOBNetworkProtocol
        '
        Me.lblMYOBNetworkProtocol.Location = New System.Drawing.Point(6, 99)
        Me.lblMYOBNetworkProtocol.Name = "lblMYOBNetworkProtocol"
        Me.lblMYOBNetworkProtocol.Size = New System.Drawing.Size(98, 20)
        Me.lblMYOBNetworkProtocol.TabIndex = 210
        Me.lblMYOBNetworkProtocol.Text = "Network Protocol"
        Me.lblMYOBNetworkProtocol.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMYOBPassword
        '
        Me.txtMYOBPassword.Location = New System.Drawing.Point(110, 72)
        Me.txtMYOBPassword.Name = "txtMYOBPassword"
        Me.txtMYOBPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtMYOBPassword.Size = New System.Drawing.Size(160, 20)
        Me.txtMYOBPassword.TabIndex = 209
        '
        'lblMYOBPassword
        '
        Me.lblMYOBPassword.Location = New System.Drawing.Point(6, 71)
        Me.lblMYOBPassword.Name = "lblMYOBPassword"
        Me.lblMYOBPassword.Size = New System.Drawing.Size(98, 20)
        Me.lblMYOBPassword.TabIndex = 208
        Me.lblMYOBPassword.Text = "Password"
        Me.lblMYOBPassword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboMYOBConnectionType
        '
        Me.cboMYOBConnectionType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMYOBConnectionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMYOBConnectionType.FormattingEnabled = True
        Me.cboMYOBConnectionType.Location = New System.Drawing.Point(110, 19)
        Me.cboMYOBConnectionType.MaxDropDownItems = 20
        Me.cboMYOBConnectionType.Name = "cboMYOBConnectionType"
        Me.cboMYOBConnectionType.Size = New System.Drawing.Size(299, 21)
        Me.cboMYOBConnectionType.TabIndex = 203
        '
        'lblMYOBConnectionType
        '
        Me.lblMYOBConnectionType.Location = New System.Drawing.Point(6, 19)
        Me.lblMYOBConnectionType.Name = "lblMYOBConnectionType"
        Me.lblMYOBConnectionType.Size = New System.Drawing.Size(98, 20)
        Me.lblMYOBConnectionType.TabIndex = 202
        Me.lblMYOBConnectionType.Text = "Connection Type"
        Me.lblMYOBConnectionType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdBrowseMYOBDatafilePath
        '
        Me.cmdBrowseMYOBDatafilePath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseMYOBDatafilePath.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdBrowseMYOBDatafilePath.Location = New System.Drawing.Point(415, 152)
        Me.cmdBrowseMYOBDatafilePath.Name = "cmdBrowseMYOBDatafilePath"
        Me.cmdBrowseMYOBDatafilePath.Size = New System.Drawing.Size(94, 30)
        Me.cmdBrowseMYOBDatafilePath.TabIndex = 216
        Me.cmdBrowseMYOBDatafilePath.Text = "&Browse"
        Me.cmdBrowseMYOBDatafilePath.UseVisualStyleBackColor = True
        '
        'txtMYOBDatafilePath
        '
        Me.txtMYOBDatafilePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMYOBDatafilePath.Location = New System.Drawing.Point(110, 152)
        Me.txtMYOBDatafilePath.Multiline = True
        Me.txtMYOBDatafilePath.Name = "txtMYOBDatafilePath"
        Me.txtMYOBDatafilePath.Size = New System.Drawing.Size(299, 55)
        Me.txtMYOBDatafilePath.TabIndex = 215
        '
        'lblMYOBDatafilePath
        '
        Me.lblMYOBDatafilePath.Location = New System.Drawing.Point(6, 154)
        Me.lblMYOBDatafilePath.Name = "lblMYOBDatafilePath"
        Me.lblMYOBDatafilePath.Size = New System.Drawing.Size(98, 20)
        Me.lblMYOBDatafilePath.TabIndex = 214
        Me.lblMYOBDatafilePath.Text = "Data File Path"
        Me.lblMYOBDatafilePath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMYOBUserName
        '
        Me.lblMYOBUserName.Location = New System.Drawing.Point(6, 45)
        Me.lblMYOBUserName.Name = "lblMYOBUserName"
        Me.lblMYOBUserName.Size = New System.Drawing.Size(98, 20)
        Me.lblMYOBUserName.TabIndex = 206
        Me.lblMYOBUserName.Text = "User Name"
        Me.lblMYOBUserName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMYOBUserName
        '
        Me.txtMYOBUserName.Location = New System.Drawing.Point(110, 46)
        Me.txtMYOBUserName.Name = "txtMYOBUserName"
        Me.txtMYOBUserName.Size = New System.Drawing.Size(160, 20)
        Me.txtMYOBUserName.TabIndex = 207
        '
        'txtMYOBDSN
        '
        Me.txtMYOBDSN.Location = New System.Drawing.Point(110, 46)
        Me.txtMYOBDSN.Name = "txtMYOBDSN"
        Me.txtMYOBDSN.Size = New System.Drawing.Size(160, 20)
        Me.txtMYOBDSN.TabIndex = 205
        '
        'lblMYOBDSN
        '
        Me.lblMYOBDSN.Location = New System.Drawing.Point(6, 45)
        Me.lblMYOBDSN.Name = "lblMYOBDSN"
        Me.lblMYOBDSN.Size = New System.Drawing.Size(98, 20)
        Me.lblMYOBDSN.TabIndex = 204
        Me.lblMYOBDSN.Text = "DSN"
        Me.lblMYOBDSN.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabMYOE
        '
        Me.TabMYOE.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TabMYOE.Controls.Add(Me.fraMYOEDataFile)
        Me.TabMYOE.Controls.Add(Me.fraMYOEConnection)
        Me.TabMYOE.Location = New System.Drawing.Point(4, 22)
        Me.TabMYOE.Name = "TabMYOE"
        Me.TabMYOE.Padding = New System.Windows.Forms.Padding(3)
        Me.TabMYOE.Size = New System.Drawing.Size(556, 404)
        Me.TabMYOE.TabIndex = 1
        Me.TabMYOE.Tag = "11"
        Me.TabMYOE.Text = "MYOB Essentials"
        '
        'fraMYOEDataFile
        '
        Me.fraMYOEDataFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraMYOEDataFile.Controls.Add(Me.txtMYOELastMonthInFinancialYear)
        Me.fraMYOEDataFile.Controls.Add(Me.lblMYOELastMonthInFinancialYear)
        Me.fraMYOEDataFile.Controls.Add(Me.txtMYOEDataFileGUID)
        Me.fraMYOEDataFile.Controls.Add(Me.txtMYOEDataFileSerialNumber)
        Me.fraMYOEDataFile.Controls.Add(Me.lblMYOEDataFileSerialNumber)
        Me.fraMYOEDataFile.Controls.Add(Me.txtMYOECurrentFinancialYear)
        Me.fraMYOEDataFile.Controls.Add(Me.lblMYOECurrentFinancialYear)
        Me.fraMYOEDataFile.Controls.Add(Me.lblMYOEDataFileGUID)
        Me.fraMYOEDataFile.Location = New System.Drawing.Point(6, 300)
        Me.fraMYOEDataFile.Name = "fraMYOEDataFile"
        Me.fraMYOEDataFile.Size = New System.Drawing.Size(515, 98)
        Me.fraMYOEDataFile.TabIndex = 251
        Me.fraMYOEDataFile.TabStop = False
        Me.fraMYOEDataFile.Text = "Data File Details"
        '
        'txtMYOELastMonthInFinancialYear
        '
        Me.txtMYOELastMonthInFinancialYear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMYOELastMonthInFinancialYear.Location = New System.Drawing.Point(415, 16)
        Me.txtMYOELastMonthInFinancialYear.Name = "txtMYOELastMonthInFinancialYear"
        Me.txtMYOELastMonthInFinancialYear.ReadOnly = True
        Me.txtMYOELastMonthInFinancialYear.Size = New System.Drawing.Size(94, 20)
        Me.txtMYOELastMonthInFinancialYear.TabIndex = 255
        '
        'lblMYOELastMonthInFinancialYear
        '
        Me.lblMYOELastMonthInFinancialYear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMYOELastMonthInFinancialYear.Location = New System.Drawing.Point(325, 13)
        Me.lblMYOELastMonthInFinancialYear.Name = "lblMYOELastMonthInFinancialYear"
        Me.lblMYOELastMonthInFinancialYear.Size = New System.Drawing.Size(84, 26)
        Me.lblMYOELastMonthInFinancialYear.TabIndex = 254
        Me.lblMYOELastMonthInFinancialYear.Text = "Last Month in Financial Year"
        Me.lblMYOELastMonthInFinancialYear.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMYOEDataFileGUID
        '
        Me.txtMYOEDataFileGUID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMYOEDataFileGUID.Location = New System.Drawing.Point(110, 43)
        Me.txtMYOEDataFileGUID.Name = "txtMYOEDataFileGUID"
        Me.txtMYOEDataFileGUID.ReadOnly = True
        Me.txtMYOEDataFileGUID.Size = New System.Drawing.Size(399, 20)
        Me.txtMYOEDataFileGUID.TabIndex = 257
        '
        'txtMYOEDataFileSerialNumber
        '
        Me.txtMYOEDataFileSerialNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMYOEDataFileSerialNumber.Location = New System.Drawing.Point(110, 69)
        Me.txtMYOEDataFileSerialNumber.Name = "txtMYOEDataFileSerialNumber"
        Me.txtMYOEDataFileSerialNumber.ReadOnly = True
        Me.txtMYOEDataFileSerialNumber.Size = New System.Drawing.Size(399, 20)
        Me.txtMYOEDataFileSerialNumber.TabIndex = 259
        '
        'lblMYOEDataFileSerialNumber
        '
        Me.lblMYOEDataFileSerialNumber.Location = New System.Drawing.Point(6, 69)
        Me.lblMYOEDataFileSerialNumber.Name = "lblMYOEDataFileSerialNumber"
        Me.lblMYOEDataFileSerialNumber.Size = New System.Drawing.Size(98, 20)
        Me.lblMYOEDataFileSerialNumber.TabIndex = 258
        Me.lblMYOEDataFileSerialNumber.Text = "Serial Number"
        Me.lblMYOEDataFileSerialNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMYOECurrentFinancialYear
        '
        Me.txtMYOECurrentFinancialYear.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMYOECurrentFinancialYear.Location = New System.Drawing.Point(110, 17)
        Me.txtMYOECurrentFinancialYear.Name = "txtMYOECurrentFinancialYear"
        Me.txtMYOECurrentFinancialYear.ReadOnly = True
        Me.txtMYOECurrentFinancialYear.Size = New System.Drawing.Size(209, 20)
        Me.txtMYOECurrentFinancialYear.TabIndex = 253
        '
        'lblMYOECurrentFinancialYear
        '
        Me.lblMYOECurrentFinancialYear.Location = New System.Drawing.Point(6, 16)
        Me.lblMYOECurrentFinancialYear.Name = "lblMYOECurrentFinancialYear"
        Me.lblMYOECurrentFinancialYear.Size = New System.Drawing.Size(98, 20)
        Me.lblMYOECurrentFinancialYear.TabIndex = 252
        Me.lblMYOECurrentFinancialYear.Text = "Financial Year"
        Me.lblMYOECurrentFinancialYear.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMYOEDataFileGUID
        '
        Me.lblMYOEDataFileGUID.Location = New System.Drawing.Point(6, 42)
        Me.lblMYOEDataFileGUID.Name = "lblMYOEDataFileGUID"
        Me.lblMYOEDataFileGUID.Size = New System.Drawing.Size(98, 20)
        Me.lblMYOEDataFileGUID.TabIndex = 256
        Me.lblMYOEDataFileGUID.Text = "ID"
        Me.lblMYOEDataFileGUID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fraMYOEConnection
        '
        Me.fraMYOEConnection.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraMYOEConnection.Controls.Add(Me.cmdMYOEBrowseDataFile)
        Me.fraMYOEConnection.Controls.Add(Me.txtMYOEDataFile)
        Me.fraMYOEConnection.Controls.Add(Me.lblMYOEDataFile)
        Me.fraMYOEConnection.Location = New System.Drawing.Point(6, 6)
        Me.fraMYOEConnection.Name = "fraMYOEConnection"
        Me.fraMYOEConnection.Size = New System.Drawing.Size(515, 288)
        Me.fraMYOEConnection.TabIndex = 202
        Me.fraMYOEConnection.TabStop = False
        Me.fraMYOEConnection.Text = "Data File Connection"
        '
        'cmdMYOEBrowseDataFile
        '
        Me.cmdMYOEBrowseDataFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdMYOEBrowseDataFile.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdMYOEBrowseDataFile.Location = New System.Drawing.Point(415, 19)
        Me.cmdMYOEBrowseDataFile.Name = "cmdMYOEBrowseDataFile"
        Me.cmdMYOEBrowseDataFile.Size = New System.Drawing.Size(94, 22)
        Me.cmdMYOEBrowseDataFile.TabIndex = 216
        Me.cmdMYOEBrowseDataFile.Text = "&Select"
        Me.cmdMYOEBrowseDataFile.UseVisualStyleBackColor = True
        '
        'txtMYOEDataFile
        '
        Me.txtMYOEDataFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMYOEDataFile.Location = New System.Drawing.Point(110, 19)
        Me.txtMYOEDataFile.Multiline = True
        Me.txtMYOEDataFile.Name = "txtMYOEDataFile"
        Me.txtMYOEDataFile.ReadOnly = True
        Me.txtMYOEDataFile.Size = New System.Drawing.Size(299, 22)
        Me.txtMYOEDataFile.TabIndex = 215
        '
        'lblMYOEDataFile
        '
        Me.lblMYOEDataFile.Location = New System.Drawing.Point(6, 21)
        Me.lblMYOEDataFile.Name = "lblMYOEDataFile"
        Me.lblMYOEDataFile.Size = New System.Drawing.Size(98, 20)
        Me.lblMYOEDataFile.TabIndex = 214
        Me.lblMYOEDataFile.Text = "Data File"
        Me.lblMYOEDataFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabGALTAREX
        '
        Me.TabGALTAREX.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TabGALTAREX.Controls.Add(Me.fraGALTAREXDataFile)
        Me.TabGALTAREX.Controls.Add(Me.fraGALTAREXConnection)
        Me.TabGALTAREX.Location = New System.Drawing.Point(4, 22)
        Me.TabGALTAREX.Name = "TabGALTAREX"
        Me.TabGALTAREX.Padding = New System.Windows.Forms.Padding(3)
        Me.TabGALTAREX.Size = New System.Drawing.Size(556, 404)
        Me.TabGALTAREX.TabIndex = 2
        Me.TabGALTAREX.Text = "GALTAREX"
        '
        'fraGALTAREXDataFile
        '
        Me.fraGALTAREXDataFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraGALTAREXDataFile.Controls.Add(Me.txtGALTAREXDataFileSerialNumber)
        Me.fraGALTAREXDataFile.Controls.Add(Me.lblGALTAREXDataFileSerialNumber)
        Me.fraGALTAREXDataFile.Controls.Add(Me.txtGALTAREXDataFileGUID)
        Me.fraGALTAREXDataFile.Controls.Add(Me.lblGALTAREXDataFileGUID)
        Me.fraGALTAREXDataFile.Controls.Add(Me.txtGALTAREXDataFileVersionNumber)
        Me.fraGALTAREXDataFile.Controls.Add(Me.lblGALTAREXDataFileVersionNumber)
        Me.fraGALTAREXDataFile.Controls.Add(Me.txtGALTAREXLastMonthInFinancialYear)
        Me.fraGALTAREXDataFile.Controls.Add(Me.lblGALTAREXLastMonthInFinancialYear)
        Me.fraGALTAREXDataFile.Controls.Add(Me.txtGALTAREXDataFileCompanyName)
        Me.fraGALTAREXDataFile.Controls.Add(Me.txtGALTAREXDataFileServerURL)
        Me.fraGALTAREXDataFile.Controls.Add(Me.lblGALTAREXDataFileServerURL)
        Me.fraGALTAREXDataFile.Controls.Add(Me.txtGALTAREXCurrentFinancialYear)
        Me.fraGALTAREXDataFile.Controls.Add(Me.lblGALTAREXCurrentFinancialYear)
        Me.fraGALTAREXDataFile.Controls.Add(Me.lblGALTAREXDataFileCompanyName)
        Me.fraGALTAREXDataFile.Location = New System.Drawing.Point(6, 265)
        Me.fraGALTAREXDataFile.Name = "fraGALTAREXDataFile"
        Me.fraGALTAREXDataFile.Size = New System.Drawing.Size(515, 133)
        Me.fraGALTAREXDataFile.TabIndex = 251
        Me.fraGALTAREXDataFile.TabStop = False
        Me.fraGALTAREXDataFile.Text = "Data File Details"
        '
        'txtGALTAREXDataFileSerialNumber
        '
        Me.txtGALTAREXDataFileSerialNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGALTAREXDataFileSerialNumber.Location = New System.Drawing.Point(415, 99)
        Me.txtGALTAREXDataFileSerialNumber.Name = "txtGALTAREXDataFileSerialNumber"
        Me.txtGALTAREXDataFileSerialNumber.ReadOnly = True
        Me.txtGALTAREXDataFileSerialNumber.Size = New System.Drawing.Size(94, 20)
        Me.txtGALTAREXDataFileSerialNumber.TabIndex = 264
        '
        'lblGALTAREXDataFileSerialNumber
        '
        Me.lblGALTAREXDataFileSerialNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblGALTAREXDataFileSerialNumber.Location = New System.Drawing.Point(325, 99)
        Me.lblGALTAREXDataFileSerialNumber.Name = "lblGALTAREXDataFileSerialNumber"
        Me.lblGALTAREXDataFileSerialNumber.Size = New System.Drawing.Size(84, 19)
        Me.lblGALTAREXDataFileSerialNumber.TabIndex = 263
        Me.lblGALTAREXDataFileSerialNumber.Text = "Serial Number"
        Me.lblGALTAREXDataFileSerialNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtGALTAREXDataFileGUID
        '
        Me.txtGALTAREXDataFileGUID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGALTAREXDataFileGUID.Location = New System.Drawing.Point(110, 98)
        Me.txtGALTAREXDataFileGUID.Name = "txtGALTAREXDataFileGUID"
        Me.txtGALTAREXDataFileGUID.ReadOnly = True
        Me.txtGALTAREXDataFileGUID.Size = New System.Drawing.Size(209, 20)
        Me.txtGALTAREXDataFileGUID.TabIndex = 262
        '
        'lblGALTAREXDataFileGUID
        '
        Me.lblGALTAREXDataFileGUID.Location = New System.Drawing.Point(6, 98)
        Me.lblGALTAREXDataFileGUID.Name = "lblGALTAREXDataFileGUID"
        Me.lblGALTAREXDataFileGUID.Size = New System.Drawing.Size(98, 20)
        Me.lblGALTAREXDataFileGUID.TabIndex = 261
        Me.lblGALTAREXDataFileGUID.Text = "ID"
        Me.lblGALTAREXDataFileGUID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtGALTAREXDataFileVersionNumber
        '
        Me.txtGALTAREXDataFileVersionNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGALTAREXDataFileVersionNumber.Location = New System.Drawing.Point(415, 19)
        Me.txtGALTAREXDataFileVersionNumber.Name = "txtGALTAREXDataFileVersionNumber"
        Me.txtGALTAREXDataFileVersionNumber.ReadOnly = True
        Me.txtGALTAREXDataFileVersionNumber.Size = New System.Drawing.Size(94, 20)
        Me.txtGALTAREXDataFileVersionNumber.TabIndex = 254
        '
        'lblGALTAREXDataFileVersionNumber
        '
        Me.lblGALTAREXDataFileVersionNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblGALTAREXDataFileVersionNumber.Location = New System.Drawing.Point(325, 19)
        Me.lblGALTAREXDataFileVersionNumber.Name = "lblGALTAREXDataFileVersionNumber"
        Me.lblGALTAREXDataFileVersionNumber.Size = New System.Drawing.Size(84, 20)
        Me.lblGALTAREXDataFileVersionNumber.TabIndex = 253
        Me.lblGALTAREXDataFileVersionNumber.Text = "Version Number"
        Me.lblGALTAREXDataFileVersionNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtGALTAREXLastMonthInFinancialYear
        '
        Me.txtGALTAREXLastMonthInFinancialYear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGALTAREXLastMonthInFinancialYear.Location = New System.Drawing.Point(415, 45)
        Me.txtGALTAREXLastMonthInFinancialYear.Name = "txtGALTAREXLastMonthInFinancialYear"
        Me.txtGALTAREXLastMonthInFinancialYear.ReadOnly = True
        Me.txtGALTAREXLastMonthInFinancialYear.Size = New System.Drawing.Size(94, 20)
        Me.txtGALTAREXLastMonthInFinancialYear.TabIndex = 258
        '
        'lblGALTAREXLastMonthInFinancialYear
        '
        Me.lblGALTAREXLastMonthInFinancialYear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblGALTAREXLastMonthInFinancialYear.Location = New System.Drawing.Point(325, 44)
        Me.lblGALTAREXLastMonthInFinancialYear.Name = "lblGALTAREXLastMonthInFinancialYear"
        Me.lblGALTAREXLastMonthInFinancialYear.Size = New System.Drawing.Size(84, 26)
        Me.lblGALTAREXLastMonthInFinancialYear.TabIndex = 257
        Me.lblGALTAREXLastMonthInFinancialYear.Text = "Last Month in Financial Year"
        Me.lblGALTAREXLastMonthInFinancialYear.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtGALTAREXDataFileCompanyName
        '
        Me.txtGALTAREXDataFileCompanyName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGALTAREXDataFileCompanyName.Location = New System.Drawing.Point(110, 20)
        Me.txtGALTAREXDataFileCompanyName.Name = "txtGALTAREXDataFileCompanyName"
        Me.txtGALTAREXDataFileCompanyName.ReadOnly = True
        Me.txtGALTAREXDataFileCompanyName.Size = New System.Drawing.Size(209, 20)
        Me.txtGALTAREXDataFileCompanyName.TabIndex = 252
        '
        'txtGALTAREXDataFileServerURL
        '
        Me.txtGALTAREXDataFileServerURL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGALTAREXDataFileServerURL.Location = New System.Drawing.Point(110, 72)
        Me.txtGALTAREXDataFileServerURL.Name = "txtGALTAREXDataFileServerURL"
        Me.txtGALTAREXDataFileServerURL.ReadOnly = True
        Me.txtGALTAREXDataFileServerURL.Size = New System.Drawing.Size(399, 20)
        Me.txtGALTAREXDataFileServerURL.TabIndex = 260
        '
        'lblGALTAREXDataFileServerURL
        '
        Me.lblGALTAREXDataFileServerURL.Location = New System.Drawing.Point(6, 71)
        Me.lblGALTAREXDataFileServerURL.Name = "lblGALTAREXDataFileServerURL"
        Me.lblGALTAREXDataFileServerURL.Size = New System.Drawing.Size(98, 20)
        Me.lblGALTAREXDataFileServerURL.TabIndex = 259
        Me.lblGALTAREXDataFileServerURL.Text = "Server"
        Me.lblGALTAREXDataFileServerURL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtGALTAREXCurrentFinancialYear
        '
        Me.txtGALTAREXCurrentFinancialYear.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGALTAREXCurrentFinancialYear.Location = New System.Drawing.Point(110, 46)
        Me.txtGALTAREXCurrentFinancialYear.Name = "txtGALTAREXCurrentFinancialYear"
        Me.txtGALTAREXCurrentFinancialYear.ReadOnly = True
        Me.txtGALTAREXCurrentFinancialYear.Size = New System.Drawing.Size(209, 20)
        Me.txtGALTAREXCurrentFinancialYear.TabIndex = 256
        '
        'lblGALTAREXCurrentFinancialYear
        '
        Me.lblGALTAREXCurrentFinancialYear.Location = New System.Drawing.Point(6, 45)
        Me.lblGALTAREXCurrentFinancialYear.Name = "lblGALTAREXCurrentFinancialYear"
        Me.lblGALTAREXCurrentFinancialYear.Size = New System.Drawing.Size(98, 20)
        Me.lblGALTAREXCurrentFinancialYear.TabIndex = 255
        Me.lblGALTAREXCurrentFinancialYear.Text = "Financial Year"
        Me.lblGALTAREXCurrentFinancialYear.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblGALTAREXDataFileCompanyName
        '
        Me.lblGALTAREXDataFileCompanyName.Location = New System.Drawing.Point(6, 19)
        Me.lblGALTAREXDataFileCompanyName.Name = "lblGALTAREXDataFileCompanyName"
        Me.lblGALTAREXDataFileCompanyName.Size = New System.Drawing.Size(98, 20)
        Me.lblGALTAREXDataFileCompanyName.TabIndex = 251
        Me.lblGALTAREXDataFileCompanyName.Text = "Data File Name"
        Me.lblGALTAREXDataFileCompanyName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fraGALTAREXConnection
        '
        Me.fraGALTAREXConnection.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraGALTAREXConnection.Controls.Add(Me.cboGALTAREXLoginType)
        Me.fraGALTAREXConnection.Controls.Add(Me.cmdTestMYOXAPI)
        Me.fraGALTAREXConnection.Controls.Add(Me.txtGALTAREXPortNumber)
        Me.fraGALTAREXConnection.Controls.Add(Me.lblGALTAREXPortNumber)
        Me.fraGALTAREXConnection.Controls.Add(Me.lblGALTAREXLoginType)
        Me.fraGALTAREXConnection.Controls.Add(Me.txtGALTAREXPassword)
        Me.fraGALTAREXConnection.Controls.Add(Me.lblGALTAREXPassword)
        Me.fraGALTAREXConnection.Controls.Add(Me.cboGALTAREXConnectionType)
        Me.fraGALTAREXConnection.Controls.Add(Me.lblGALTAREXConnectionType)
        Me.fraGALTAREXConnection.Controls.Add(Me.cmdBrowseGALTAREXDatafilePath)
        Me.fraGALTAREXConnection.Controls.Add(Me.txtGALTAREXDatafilePath)
        Me.fraGALTAREXConnection.Controls.Add(Me.lblGALTAREXDatafilePath)
        Me.fraGALTAREXConnection.Controls.Add(Me.lblGALTAREXUserName)
        Me.fraGALTAREXConnection.Controls.Add(Me.txtGALTAREXUserName)
        Me.fraGALTAREXConnection.Controls.Add(Me.txtGALTAREXServerName)
        Me.fraGALTAREXConnection.Controls.Add(Me.lblGALTAREXServerName)
        Me.fraGALTAREXConnection.Location = New System.Drawing.Point(6, 6)
        Me.fraGALTAREXConnection.Name = "fraGALTAREXConnection"
        Me.fraGALTAREXConnection.Size = New System.Drawing.Size(515, 253)
        Me.fraGALTAREXConnection.TabIndex = 202
        Me.fraGALTAREXConnection.TabStop = False
        Me.fraGALTAREXConnection.Tag = "5"
        Me.fraGALTAREXConnection.Text = "Data File Connection"
        '
        'cboGALTAREXLoginType
        '
        Me.cboGALTAREXLoginType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboGALTAREXLoginType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGALTAREXLoginType.FormattingEnabled = True
        Me.cboGALTAREXLoginType.Location = New System.Drawing.Point(110, 46)
        Me.cboGALTAREXLoginType.MaxDropDownItems = 20
        Me.cboGALTAREXLoginType.Name = "cboGALTAREXLoginType"
        Me.cboGALTAREXLoginType.Size = New System.Drawing.Size(299, 21)
        Me.cboGALTAREXLoginType.TabIndex = 205
        '
        'cmdTestMYOXAPI
        '
        Me.cmdTestMYOXAPI.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdTestMYOXAPI.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdTestMYOXAPI.Location = New System.Drawing.Point(415, 45)
        Me.cmdTestMYOXAPI.Name = "cmdTestMYOXAPI"
        Me.cmdTestMYOXAPI.Size = New System.Drawing.Size(94, 22)
        Me.cmdTestMYOXAPI.TabIndex = 210
        Me.cmdTestMYOXAPI.Text = "Test &API"
        Me.cmdTestMYOXAPI.UseVisualStyleBackColor = True
        '
        'txtGALTAREXPortNumber
        '
        Me.txtGALTAREXPortNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGALTAREXPortNumber.Location = New System.Drawing.Point(344, 46)
        Me.txtGALTAREXPortNumber.Name = "txtGALTAREXPortNumber"
        Me.txtGALTAREXPortNumber.Size = New System.Drawing.Size(65, 20)
        Me.txtGALTAREXPortNumber.TabIndex = 209
        '
        'lblGALTAREXPortNumber
        '
        Me.lblGALTAREXPortNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblGALTAREXPortNumber.Location = New System.Drawing.Point(270, 46)
        Me.lblGALTAREXPortNumber.Name = "lblGALTAREXPortNumber"
        Me.lblGALTAREXPortNumber.Size = New System.Drawing.Size(68, 20)
        Me.lblGALTAREXPortNumber.TabIndex = 208
        Me.lblGALTAREXPortNumber.Text = "Port Number"
        Me.lblGALTAREXPortNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblGALTAREXLoginType
        '
        Me.lblGALTAREXLoginType.Location = New System.Drawing.Point(6, 45)
        Me.lblGALTAREXLoginType.Name = "lblGALTAREXLoginType"
        Me.lblGALTAREXLoginType.Size = New System.Drawing.Size(98, 20)
        Me.lblGALTAREXLoginType.TabIndex = 204
        Me.lblGALTAREXLoginType.Text = "Login Type"
        Me.lblGALTAREXLoginType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtGALTAREXPassword
        '
        Me.txtGALTAREXPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGALTAREXPassword.Location = New System.Drawing.Point(110, 99)
        Me.txtGALTAREXPassword.Name = "txtGALTAREXPassword"
        Me.txtGALTAREXPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtGALTAREXPassword.Size = New System.Drawing.Size(154, 20)
        Me.txtGALTAREXPassword.TabIndex = 214
        '
        'lblGALTAREXPassword
        '
        Me.lblGALTAREXPassword.Location = New System.Drawing.Point(6, 98)
        Me.lblGALTAREXPassword.Name = "lblGALTAREXPassword"
        Me.lblGALTAREXPassword.Size = New System.Drawing.Size(98, 20)
        Me.lblGALTAREXPassword.TabIndex = 213
        Me.lblGALTAREXPassword.Text = "Password"
        Me.lblGALTAREXPassword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboGALTAREXConnectionType
        '
        Me.cboGALTAREXConnectionType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboGALTAREXConnectionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGALTAREXConnectionType.FormattingEnabled = True
        Me.cboGALTAREXConnectionType.Location = New System.Drawing.Point(110, 19)
        Me.cboGALTAREXConnectionType.MaxDropDownItems = 20
        Me.cboGALTAREXConnectionType.Name = "cboGALTAREXConnectionType"
        Me.cboGALTAREXConnectionType.Size = New System.Drawing.Size(299, 21)
        Me.cboGALTAREXConnectionType.TabIndex = 203
        '
        'lblGALTAREXConnectionType
        '
        Me.lblGALTAREXConnectionType.Location = New System.Drawing.Point(6, 19)
        Me.lblGALTAREXConnectionType.Name = "lblGALTAREXConnectionType"
        Me.lblGALTAREXConnectionType.Size = New System.Drawing.Size(98, 20)
        Me.lblGALTAREXConnectionType.TabIndex = 202
        Me.lblGALTAREXConnectionType.Text = "Data File Location"
        Me.lblGALTAREXConnectionType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdBrowseGALTAREXDatafilePath
        '
        Me.cmdBrowseGALTAREXDatafilePath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseGALTAREXDatafilePath.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdBrowseGALTAREXDatafilePath.Location = New System.Drawing.Point(415, 125)
        Me.cmdBrowseGALTAREXDatafilePath.Name = "cmdBrowseGALTAREXDatafilePath"
        Me.cmdBrowseGALTAREXDatafilePath.Size = New System.Drawing.Size(94, 22)
        Me.cmdBrowseGALTAREXDatafilePath.TabIndex = 217
        Me.cmdBrowseGALTAREXDatafilePath.Text = "&Select"
        Me.cmdBrowseGALTAREXDatafilePath.UseVisualStyleBackColor = True
        '
        'txtGALTAREXDatafilePath
        '
        Me.txtGALTAREXDatafilePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGALTAREXDatafilePath.Location = New System.Drawing.Point(110, 125)
        Me.txtGALTAREXDatafilePath.Multiline = True
        Me.txtGALTAREXDatafilePath.Name = "txtGALTAREXDatafilePath"
        Me.txtGALTAREXDatafilePath.Size = New System.Drawing.Size(299, 55)
        Me.txtGALTAREXDatafilePath.TabIndex = 216
        '
        'lblGALTAREXDatafilePath
        '
        Me.lblGALTAREXDatafilePath.Location = New System.Drawing.Point(6, 127)
        Me.lblGALTAREXDatafilePath.Name = "lblGALTAREXDatafilePath"
        Me.lblGALTAREXDatafilePath.Size = New System.Drawing.Size(98, 20)
        Me.lblGALTAREXDatafilePath.TabIndex = 215
        Me.lblGALTAREXDatafilePath.Text = "Data File Path"
        Me.lblGALTAREXDatafilePath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblGALTAREXUserName
        '
        Me.lblGALTAREXUserName.Location = New System.Drawing.Point(6, 72)
        Me.lblGALTAREXUserName.Name = "lblGALTAREXUserName"
        Me.lblGALTAREXUserName.Size = New System.Drawing.Size(98, 20)
        Me.lblGALTAREXUserName.TabIndex = 211
        Me.lblGALTAREXUserName.Text = "User Name"
        Me.lblGALTAREXUserName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtGALTAREXUserName
        '
        Me.txtGALTAREXUserName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGALTAREXUserName.Location = New System.Drawing.Point(110, 73)
        Me.txtGALTAREXUserName.Name = "txtGALTAREXUserName"
        Me.txtGALTAREXUserName.Size = New System.Drawing.Size(154, 20)
        Me.txtGALTAREXUserName.TabIndex = 212
        '
        'txtGALTAREXServerName
        '
        Me.txtGALTAREXServerName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGALTAREXServerName.Location = New System.Drawing.Point(110, 47)
        Me.txtGALTAREXServerName.Name = "txtGALTAREXServerName"
        Me.txtGALTAREXServerName.Size = New System.Drawing.Size(154, 20)
        Me.txtGALTAREXServerName.TabIndex = 207
        '
        'lblGALTAREXServerName
        '
        Me.lblGALTAREXServerName.Location = New System.Drawing.Point(6, 46)
        Me.lblGALTAREXServerName.Name = "lblGALTAREXServerName"
        Me.lblGALTAREXServerName.Size = New System.Drawing.Size(98, 20)
        Me.lblGALTAREXServerName.TabIndex = 206
        Me.lblGALTAREXServerName.Text = "Server Name"
        Me.lblGALTAREXServerName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabMYOBExo
        '
        Me.TabMYOBExo.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TabMYOBExo.Controls.Add(Me.fraExoDetails)
        Me.TabMYOBExo.Controls.Add(Me.fraEXOSettings)
        Me.TabMYOBExo.Location = New System.Drawing.Point(4, 22)
        Me.TabMYOBExo.Name = "TabMYOBExo"
        Me.TabMYOBExo.Padding = New System.Windows.Forms.Padding(3)
        Me.TabMYOBExo.Size = New System.Drawing.Size(556, 404)
        Me.TabMYOBExo.TabIndex = 3
        Me.TabMYOBExo.Tag = "4"
        Me.TabMYOBExo.Text = "MYOB EXO"
        '
        'fraExoDetails
        '
        Me.fraExoDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraExoDetails.Controls.Add(Me.txtExoLastMonthInFinancialYear)
        Me.fraExoDetails.Controls.Add(Me.lblExoLastMonthInFinancialYear)
        Me.fraExoDetails.Controls.Add(Me.txtExoCurrentFinancialYear)
        Me.fraExoDetails.Controls.Add(Me.lblExoCurrentFinancialYear)
        Me.fraExoDetails.Location = New System.Drawing.Point(6, 241)
        Me.fraExoDetails.Name = "fraExoDetails"
        Me.fraExoDetails.Size = New System.Drawing.Size(540, 157)
        Me.fraExoDetails.TabIndex = 251
        Me.fraExoDetails.TabStop = False
        Me.fraExoDetails.Text = "Data File Details"
        '
        'txtExoLastMonthInFinancialYear
        '
        Me.txtExoLastMonthInFinancialYear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtExoLastMonthInFinancialYear.Location = New System.Drawing.Point(440, 19)
        Me.txtExoLastMonthInFinancialYear.Name = "txtExoLastMonthInFinancialYear"
        Me.txtExoLastMonthInFinancialYear.ReadOnly = True
        Me.txtExoLastMonthInFinancialYear.Size = New System.Drawing.Size(94, 20)
        Me.txtExoLastMonthInFinancialYear.TabIndex = 255
        '
        'lblExoLastMonthInFinancialYear
        '
        Me.lblExoLastMonthInFinancialYear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblExoLastMonthInFinancialYear.Location = New System.Drawing.Point(350, 18)
        Me.lblExoLastMonthInFinancialYear.Name = "lblExoLastMonthInFinancialYear"
        Me.lblExoLastMonthInFinancialYear.Size = New System.Drawing.Size(84, 26)
        Me.lblExoLastMonthInFinancialYear.TabIndex = 254
        Me.lblExoLastMonthInFinancialYear.Text = "Last Month in Financial Year"
        Me.lblExoLastMonthInFinancialYear.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtExoCurrentFinancialYear
        '
        Me.txtExoCurrentFinancialYear.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtExoCurrentFinancialYear.Location = New System.Drawing.Point(110, 20)
        Me.txtExoCurrentFinancialYear.Name = "txtExoCurrentFinancialYear"
        Me.txtExoCurrentFinancialYear.ReadOnly = True
        Me.txtExoCurrentFinancialYear.Size = New System.Drawing.Size(234, 20)
        Me.txtExoCurrentFinancialYear.TabIndex = 253
        '
        'lblExoCurrentFinancialYear
        '
        Me.lblExoCurrentFinancialYear.Location = New System.Drawing.Point(6, 19)
        Me.lblExoCurrentFinancialYear.Name = "lblExoCurrentFinancialYear"
        Me.lblExoCurrentFinancialYear.Size = New System.Drawing.Size(98, 20)
        Me.lblExoCurrentFinancialYear.TabIndex = 252
        Me.lblExoCurrentFinancialYear.Text = "Financial Year"
        Me.lblExoCurrentFinancialYear.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fraEXOSettings
        '
        Me.fraEXOSettings.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraEXOSettings.Controls.Add(Me.chkEXOUseTrustedConnection)
        Me.fraEXOSettings.Controls.Add(Me.lblEXODatabaseName)
        Me.fraEXOSettings.Controls.Add(Me.txtEXODatabaseName)
        Me.fraEXOSettings.Controls.Add(Me.txtEXOServerName)
        Me.fraEXOSettings.Controls.Add(Me.cboEXOODBCDriver)
        Me.fraEXOSettings.Controls.Add(Me.lblEXOODBCDriver)
        Me.fraEXOSettings.Controls.Add(Me.txtEXOPassword)
        Me.fraEXOSettings.Controls.Add(Me.lblEXOPassword)
        Me.fraEXOSettings.Controls.Add(Me.lblEXOServerName)
        Me.fraEXOSettings.Controls.Add(Me.cmdBrowseEXODataFile)
        Me.fraEXOSettings.Controls.Add(Me.txtExoDataFileCompanyName)
        Me.fraEXOSettings.Controls.Add(Me.lblExoDataFileCompanyName)
        Me.fraEXOSettings.Controls.Add(Me.txtEXOUserName)
        Me.fraEXOSettings.Controls.Add(Me.lblEXOUserName)
        Me.fraEXOSettings.Location = New System.Drawing.Point(6, 6)
        Me.fraEXOSettings.Name = "fraEXOSettings"
        Me.fraEXOSettings.Size = New System.Drawing.Size(540, 229)
        Me.fraEXOSettings.TabIndex = 202
        Me.fraEXOSettings.TabStop = False
        Me.fraEXOSettings.Text = "Data File Connection"
        '
        'chkEXOUseTrustedConnection
        '
        Me.chkEXOUseTrustedConnection.Location = New System.Drawing.Point(9, 124)
        Me.chkEXOUseTrustedConnection.Name = "chkEXOUseTrustedConnection"
        Me.chkEXOUseTrustedConnection.Size = New System.Drawing.Size(261, 17)
        Me.chkEXOUseTrustedConnection.TabIndex = 209
        Me.chkEXOUseTrustedConnection.Text = "Use Trusted Connection"
        Me.chkEXOUseTrustedConnection.UseVisualStyleBackColor = True
        '
        'lblEXODatabaseName
        '
        Me.lblEXODatabaseName.Location = New System.Drawing.Point(6, 44)
        Me.lblEXODatabaseName.Name = "lblEXODatabaseName"
        Me.lblEXODatabaseName.Size = New System.Drawing.Size(98, 20)
        Me.lblEXODatabaseName.TabIndex = 205
        Me.lblEXODatabaseName.Text = "Database Name"
        Me.lblEXODatabaseName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtEXODatabaseName
        '
        Me.txtEXODatabaseName.Location = New System.Drawing.Point(110, 45)
        Me.txtEXODatabaseName.Name = "txtEXODatabaseName"
        Me.txtEXODatabaseName.Size = New System.Drawing.Size(160, 20)
        Me.txtEXODatabaseName.TabIndex = 206
        '
        'txtEXOServerName
        '
        Me.txtEXOServerName.Location = New System.Drawing.Point(110, 19)
        Me.txtEXOServerName.Name = "txtEXOServerName"
        Me.txtEXOServerName.Size = New System.Drawing.Size(160, 20)
        Me.txtEXOServerName.TabIndex = 204
        '
        'cboEXOODBCDriver
        '
        Me.cboEXOODBCDriver.FormattingEnabled = True
        Me.cboEXOODBCDriver.Location = New System.Drawing.Point(110, 71)
        Me.cboEXOODBCDriver.MaxDropDownItems = 20
        Me.cboEXOODBCDriver.Name = "cboEXOODBCDriver"
        Me.cboEXOODBCDriver.Size = New System.Drawing.Size(160, 21)
        Me.cboEXOODBCDriver.TabIndex = 208
        '
        'lblEXOODBCDriver
        '
        Me.lblEXOODBCDriver.Location = New System.Drawing.Point(6, 72)
        Me.lblEXOODBCDriver.Name = "lblEXOODBCDriver"
        Me.lblEXOODBCDriver.Size = New System.Drawing.Size(98, 20)
        Me.lblEXOODBCDriver.TabIndex = 207
        Me.lblEXOODBCDriver.Text = "ODBC Driver"
        Me.lblEXOODBCDriver.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtEXOPassword
        '
        Me.txtEXOPassword.Location = New System.Drawing.Point(110, 173)
        Me.txtEXOPassword.Name = "txtEXOPassword"
        Me.txtEXOPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtEXOPassword.Size = New System.Drawing.Size(160, 20)
        Me.txtEXOPassword.TabIndex = 213
        '
        'lblEXOPassword
        '
        Me.lblEXOPassword.Location = New System.Drawing.Point(6, 172)
        Me.lblEXOPassword.Name = "lblEXOPassword"
        Me.lblEXOPassword.Size = New System.Drawing.Size(98, 20)
        Me.lblEXOPassword.TabIndex = 212
        Me.lblEXOPassword.Text = "Password"
        Me.lblEXOPassword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblEXOServerName
        '
        Me.lblEXOServerName.Location = New System.Drawing.Point(6, 19)
        Me.lblEXOServerName.Name = "lblEXOServerName"
        Me.lblEXOServerName.Size = New System.Drawing.Size(98, 20)
        Me.lblEXOServerName.TabIndex = 203
        Me.lblEXOServerName.Text = "Server Name"
        Me.lblEXOServerName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdBrowseEXODataFile
        '
        Me.cmdBrowseEXODataFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseEXODataFile.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdBrowseEXODataFile.Location = New System.Drawing.Point(440, 199)
        Me.cmdBrowseEXODataFile.Name = "cmdBrowseEXODataFile"
        Me.cmdBrowseEXODataFile.Size = New System.Drawing.Size(94, 22)
        Me.cmdBrowseEXODataFile.TabIndex = 216
        Me.cmdBrowseEXODataFile.Text = "&Browse"
        Me.cmdBrowseEXODataFile.UseVisualStyleBackColor = True
        '
        'txtExoDataFileCompanyName
        '
        Me.txtExoDataFileCompanyName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtExoDataFileCompanyName.Location = New System.Drawing.Point(110, 199)
        Me.txtExoDataFileCompanyName.Name = "txtExoDataFileCompanyName"
        Me.txtExoDataFileCompanyName.ReadOnly = True
        Me.txtExoDataFileCompanyName.Size = New System.Drawing.Size(324, 20)
        Me.txtExoDataFileCompanyName.TabIndex = 215
        '
        'lblExoDataFileCompanyName
        '
        Me.lblExoDataFileCompanyName.Location = New System.Drawing.Point(6, 201)
        Me.lblExoDataFileCompanyName.Name = "lblExoDataFileCompanyName"
        Me.lblExoDataFileCompanyName.Size = New System.Drawing.Size(98, 20)
        Me.lblExoDataFileCompanyName.TabIndex = 214
        Me.lblExoDataFileCompanyName.Text = "Data File Path"
        Me.lblExoDataFileCompanyName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtEXOUserName
        '
        Me.txtEXOUserName.Location = New System.Drawing.Point(110, 147)
        Me.txtEXOUserName.Name = "txtEXOUserName"
        Me.txtEXOUserName.Size = New System.Drawing.Size(160, 20)
        Me.txtEXOUserName.TabIndex = 211
        '
        'lblEXOUserName
        '
        Me.lblEXOUserName.Location = New System.Drawing.Point(6, 146)
        Me.lblEXOUserName.Name = "lblEXOUserName"
        Me.lblEXOUserName.Size = New System.Drawing.Size(98, 20)
        Me.lblEXOUserName.TabIndex = 210
        Me.lblEXOUserName.Text = "User Name"
        Me.lblEXOUserName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabMYOBMac
        '
        Me.TabMYOBMac.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TabMYOBMac.Controls.Add(Me.fraMACConnection)
        Me.TabMYOBMac.Location = New System.Drawing.Point(4, 22)
        Me.TabMYOBMac.Name = "TabMYOBMac"
        Me.TabMYOBMac.Padding = New System.Windows.Forms.Padding(3)
        Me.TabMYOBMac.Size = New System.Drawing.Size(556, 404)
        Me.TabMYOBMac.TabIndex = 5
        Me.TabMYOBMac.Text = "MYOB MAC"
        '
        'fraMACConnection
        '
        Me.fraMACConnection.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraMACConnection.Controls.Add(Me.cboMACLastMonthInFinancialYear)
        Me.fraMACConnection.Controls.Add(Me.lblMACLastMonthInFinancialYear)
        Me.fraMACConnection.Controls.Add(Me.cboMACCurrentFinancialYear)
        Me.fraMACConnection.Controls.Add(Me.lblMACCurrentFinancialYear)
        Me.fraMACConnection.Controls.Add(Me.cmdBrowseMACDatafilePath)
        Me.fraMACConnection.Controls.Add(Me.txtMACDatafilePath)
        Me.fraMACConnection.Controls.Add(Me.lblMACDatafilePath)
        Me.fraMACConnection.Location = New System.Drawing.Point(6, 6)
        Me.fraMACConnection.Name = "fraMACConnection"
        Me.fraMACConnection.Size = New System.Drawing.Size(540, 392)
        Me.fraMACConnection.TabIndex = 202
        Me.fraMACConnection.TabStop = False
        Me.fraMACConnection.Tag = "3"
        Me.fraMACConnection.Text = "Data File Connection"
        '
        'cboMACLastMonthInFinancialYear
        '
        Me.cboMACLastMonthInFinancialYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMACLastMonthInFinancialYear.FormattingEnabled = True
        Me.cboMACLastMonthInFinancialYear.Location = New System.Drawing.Point(110, 108)
        Me.cboMACLastMonthInFinancialYear.MaxDropDownItems = 20
        Me.cboMACLastMonthInFinancialYear.Name = "cboMACLastMonthInFinancialYear"
        Me.cboMACLastMonthInFinancialYear.Size = New System.Drawing.Size(160, 21)
        Me.cboMACLastMonthInFinancialYear.TabIndex = 209
        '
        'lblMACLastMonthInFinancialYear
        '
        Me.lblMACLastMonthInFinancialYear.Location = New System.Drawing.Point(6, 101)
        Me.lblMACLastMonthInFinancialYear.Name = "lblMACLastMonthInFinancialYear"
        Me.lblMACLastMonthInFinancialYear.Size = New System.Drawing.Size(98, 32)
        Me.lblMACLastMonthInFinancialYear.TabIndex = 208
        Me.lblMACLastMonthInFinancialYear.Text = "Last Month in Financial Year"
        Me.lblMACLastMonthInFinancialYear.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboMACCurrentFinancialYear
        '
        Me.cboMACCurrentFinancialYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMACCurrentFinancialYear.FormattingEnabled = True
        Me.cboMACCurrentFinancialYear.Location = New System.Drawing.Point(110, 80)
        Me.cboMACCurrentFinancialYear.MaxDropDownItems = 20
        Me.cboMACCurrentFinancialYear.Name = "cboMACCurrentFinancialYear"
        Me.cboMACCurrentFinancialYear.Size = New System.Drawing.Size(160, 21)
        Me.cboMACCurrentFinancialYear.TabIndex = 207
        '
        'lblMACCurrentFinancialYear
        '
        Me.lblMACCurrentFinancialYear.Location = New System.Drawing.Point(6, 73)
        Me.lblMACCurrentFinancialYear.Name = "lblMACCurrentFinancialYear"
        Me.lblMACCurrentFinancialYear.Size = New System.Drawing.Size(98, 32)
        Me.lblMACCurrentFinancialYear.TabIndex = 206
        Me.lblMACCurrentFinancialYear.Text = "Current Financial Year"
        Me.lblMACCurrentFinancialYear.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdBrowseMACDatafilePath
        '
        Me.cmdBrowseMACDatafilePath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseMACDatafilePath.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdBrowseMACDatafilePath.Location = New System.Drawing.Point(440, 19)
        Me.cmdBrowseMACDatafilePath.Name = "cmdBrowseMACDatafilePath"
        Me.cmdBrowseMACDatafilePath.Size = New System.Drawing.Size(94, 30)
        Me.cmdBrowseMACDatafilePath.TabIndex = 205
        Me.cmdBrowseMACDatafilePath.Text = "&Browse"
        Me.cmdBrowseMACDatafilePath.UseVisualStyleBackColor = True
        '
        'txtMACDatafilePath
        '
        Me.txtMACDatafilePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMACDatafilePath.Location = New System.Drawing.Point(110, 19)
        Me.txtMACDatafilePath.Multiline = True
        Me.txtMACDatafilePath.Name = "txtMACDatafilePath"
        Me.txtMACDatafilePath.Size = New System.Drawing.Size(324, 55)
        Me.txtMACDatafilePath.TabIndex = 204
        '
        'lblMACDatafilePath
        '
        Me.lblMACDatafilePath.Location = New System.Drawing.Point(6, 21)
        Me.lblMACDatafilePath.Name = "lblMACDatafilePath"
        Me.lblMACDatafilePath.Size = New System.Drawing.Size(98, 20)
        Me.lblMACDatafilePath.TabIndex = 203
        Me.lblMACDatafilePath.Text = "Export Files Folder"
        Me.lblMACDatafilePath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabQuickbooks
        '
        Me.TabQuickbooks.Controls.Add(Me.fraQuickbooksDetails)
        Me.TabQuickbooks.Controls.Add(Me.fraQuickbooksConnection)
        Me.TabQuickbooks.Location = New System.Drawing.Point(4, 22)
        Me.TabQuickbooks.Name = "TabQuickbooks"
        Me.TabQuickbooks.Padding = New System.Windows.Forms.Padding(3)
        Me.TabQuickbooks.Size = New System.Drawing.Size(556, 404)
        Me.TabQuickbooks.TabIndex = 6
        Me.TabQuickbooks.Tag = "6"
        Me.TabQuickbooks.Text = "Quickbooks"
        Me.TabQuickbooks.UseVisualStyleBackColor = True
        '
        'fraQuickbooksDetails
        '
        Me.fraQuickbooksDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraQuickbooksDetails.Controls.Add(Me.txtQuickbooksLastMonthInFinancialYear)
        Me.fraQuickbooksDetails.Controls.Add(Me.lblQuickbooksLastMonthInFinancialYear)
        Me.fraQuickbooksDetails.Controls.Add(Me.txtQuickbooksDataFileCompanyName)
        Me.fraQuickbooksDetails.Controls.Add(Me.txtQuickbooksCurrentFinancialYear)
        Me.fraQuickbooksDetails.Controls.Add(Me.lblQuickbooksCurrentFinancialYear)
        Me.fraQuickbooksDetails.Controls.Add(Me.lblQuickbooksDataFileCompanyName)
        Me.fraQuickbooksDetails.Location = New System.Drawing.Point(5, 322)
        Me.fraQuickbooksDetails.Name = "fraQuickbooksDetails"
        Me.fraQuickbooksDetails.Size = New System.Drawing.Size(540, 76)
        Me.fraQuickbooksDetails.TabIndex = 251
        Me.fraQuickbooksDetails.TabStop = False
        Me.fraQuickbooksDetails.Text = "Data File Details"
        '
        'txtQuickbooksLastMonthInFinancialYear
        '
        Me.txtQuickbooksLastMonthInFinancialYear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtQuickbooksLastMonthInFinancialYear.Location = New System.Drawing.Point(440, 45)
        Me.txtQuickbooksLastMonthInFinancialYear.Name = "txtQuickbooksLastMonthInFinancialYear"
        Me.txtQuickbooksLastMonthInFinancialYear.ReadOnly = True
        Me.txtQuickbooksLastMonthInFinancialYear.Size = New System.Drawing.Size(94, 20)
        Me.txtQuickbooksLastMonthInFinancialYear.TabIndex = 256
        '
        'lblQuickbooksLastMonthInFinancialYear
        '
        Me.lblQuickbooksLastMonthInFinancialYear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblQuickbooksLastMonthInFinancialYear.Location = New System.Drawing.Point(350, 44)
        Me.lblQuickbooksLastMonthInFinancialYear.Name = "lblQuickbooksLastMonthInFinancialYear"
        Me.lblQuickbooksLastMonthInFinancialYear.Size = New System.Drawing.Size(84, 26)
        Me.lblQuickbooksLastMonthInFinancialYear.TabIndex = 255
        Me.lblQuickbooksLastMonthInFinancialYear.Text = "Last Month in Financial Year"
        Me.lblQuickbooksLastMonthInFinancialYear.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtQuickbooksDataFileCompanyName
        '
        Me.txtQuickbooksDataFileCompanyName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtQuickbooksDataFileCompanyName.Location = New System.Drawing.Point(110, 20)
        Me.txtQuickbooksDataFileCompanyName.Name = "txtQuickbooksDataFileCompanyName"
        Me.txtQuickbooksDataFileCompanyName.ReadOnly = True
        Me.txtQuickbooksDataFileCompanyName.Size = New System.Drawing.Size(424, 20)
        Me.txtQuickbooksDataFileCompanyName.TabIndex = 252
        '
        'txtQuickbooksCurrentFinancialYear
        '
        Me.txtQuickbooksCurrentFinancialYear.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtQuickbooksCurrentFinancialYear.Location = New System.Drawing.Point(110, 46)
        Me.txtQuickbooksCurrentFinancialYear.Name = "txtQuickbooksCurrentFinancialYear"
        Me.txtQuickbooksCurrentFinancialYear.ReadOnly = True
        Me.txtQuickbooksCurrentFinancialYear.Size = New System.Drawing.Size(234, 20)
        Me.txtQuickbooksCurrentFinancialYear.TabIndex = 254
        '
        'lblQuickbooksCurrentFinancialYear
        '
        Me.lblQuickbooksCurrentFinancialYear.Location = New System.Drawing.Point(6, 45)
        Me.lblQuickbooksCurrentFinancialYear.Name = "lblQuickbooksCurrentFinancialYear"
        Me.lblQuickbooksCurrentFinancialYear.Size = New System.Drawing.Size(98, 20)
        Me.lblQuickbooksCurrentFinancialYear.TabIndex = 253
        Me.lblQuickbooksCurrentFinancialYear.Text = "Financial Year"
        Me.lblQuickbooksCurrentFinancialYear.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblQuickbooksDataFileCompanyName
        '
        Me.lblQuickbooksDataFileCompanyName.Location = New System.Drawing.Point(6, 19)
        Me.lblQuickbooksDataFileCompanyName.Name = "lblQuickbooksDataFileCompanyName"
        Me.lblQuickbooksDataFileCompanyName.Size = New System.Drawing.Size(98, 20)
        Me.lblQuickbooksDataFileCompanyName.TabIndex = 251
        Me.lblQuickbooksDataFileCompanyName.Text = "Data File Name"
        Me.lblQuickbooksDataFileCompanyName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fraQuickbooksConnection
        '
        Me.fraQuickbooksConnection.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraQuickbooksConnection.Controls.Add(Me.cmdAuthorizeQuickbooks)
        Me.fraQuickbooksConnection.Controls.Add(Me.cboQuickbooksConnectionType)
        Me.fraQuickbooksConnection.Controls.Add(Me.lblQuickbooksConnectionType)
        Me.fraQuickbooksConnection.Controls.Add(Me.cmdBrowseQuickbooksDataFilePath)
        Me.fraQuickbooksConnection.Controls.Add(Me.txtQuickbooksDataFilePath)
        Me.fraQuickbooksConnection.Controls.Add(Me.lblQuickbooksDataFilePath)
        Me.fraQuickbooksConnection.Location = New System.Drawing.Point(6, 6)
        Me.fraQuickbooksConnection.Name = "fraQuickbooksConnection"
        Me.fraQuickbooksConnection.Size = New System.Drawing.Size(540, 310)
        Me.fraQuickbooksConnection.TabIndex = 202
        Me.fraQuickbooksConnection.TabStop = False
        Me.fraQuickbooksConnection.Text = "Data File Connection"
        '
        'cmdAuthorizeQuickbooks
        '
        Me.cmdAuthorizeQuickbooks.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAuthorizeQuickbooks.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdAuthorizeQuickbooks.Location = New System.Drawing.Point(109, 107)
        Me.cmdAuthorizeQuickbooks.Name = "cmdAuthorizeQuickbooks"
        Me.cmdAuthorizeQuickbooks.Size = New System.Drawing.Size(325, 30)
        Me.cmdAuthorizeQuickbooks.TabIndex = 207
        Me.cmdAuthorizeQuickbooks.Text = "Authorize Quickbooks Connection"
        Me.cmdAuthorizeQuickbooks.UseVisualStyleBackColor = True
        '
        'cboQuickbooksConnectionType
        '
        Me.cboQuickbooksConnectionType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboQuickbooksConnectionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboQuickbooksConnectionType.FormattingEnabled = True
        Me.cboQuickbooksConnectionType.Location = New System.Drawing.Point(110, 19)
        Me.cboQuickbooksConnectionType.MaxDropDownItems = 20
        Me.cboQuickbooksConnectionType.Name = "cboQuickbooksConnectionType"
        Me.cboQuickbooksConnectionType.Size = New System.Drawing.Size(323, 21)
        Me.cboQuickbooksConnectionType.TabIndex = 203
        '
        'lblQuickbooksConnectionType
        '
        Me.lblQuickbooksConnectionType.Location = New System.Drawing.Point(6, 19)
        Me.lblQuickbooksConnectionType.Name = "lblQuickbooksConnectionType"
        Me.lblQuickbooksConnectionType.Size = New System.Drawing.Size(98, 20)
        Me.lblQuickbooksConnectionType.TabIndex = 202
        Me.lblQuickbooksConnectionType.Text = "Connection Type"
        Me.lblQuickbooksConnectionType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdBrowseQuickbooksDataFilePath
        '
        Me.cmdBrowseQuickbooksDataFilePath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseQuickbooksDataFilePath.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdBrowseQuickbooksDataFilePath.Location = New System.Drawing.Point(440, 46)
        Me.cmdBrowseQuickbooksDataFilePath.Name = "cmdBrowseQuickbooksDataFilePath"
        Me.cmdBrowseQuickbooksDataFilePath.Size = New System.Drawing.Size(94, 30)
        Me.cmdBrowseQuickbooksDataFilePath.TabIndex = 206
        Me.cmdBrowseQuickbooksDataFilePath.Text = "&Browse"
        Me.cmdBrowseQuickbooksDataFilePath.UseVisualStyleBackColor = True
        '
        'txtQuickbooksDataFilePath
        '
        Me.txtQuickbooksDataFilePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtQuickbooksDataFilePath.Location = New System.Drawing.Point(110, 46)
        Me.txtQuickbooksDataFilePath.Multiline = True
        Me.txtQuickbooksDataFilePath.Name = "txtQuickbooksDataFilePath"
        Me.txtQuickbooksDataFilePath.Size = New System.Drawing.Size(324, 55)
        Me.txtQuickbooksDataFilePath.TabIndex = 205
        '
        'lblQuickbooksDataFilePath
        '
        Me.lblQuickbooksDataFilePath.Location = New System.Drawing.Point(6, 48)
        Me.lblQuickbooksDataFilePath.Name = "lblQuickbooksDataFilePath"
        Me.lblQuickbooksDataFilePath.Size = New System.Drawing.Size(98, 20)
        Me.lblQuickbooksDataFilePath.TabIndex = 204
        Me.lblQuickbooksDataFilePath.Text = "Data File Path"
        Me.lblQuickbooksDataFilePath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabXero1
        '
        Me.TabXero1.Controls.Add(Me.fraXeroDetails)
        Me.TabXero1.Controls.Add(Me.fraXeroConnection)
        Me.TabXero1.Location = New System.Drawing.Point(4, 22)
        Me.TabXero1.Name = "TabXero1"
        Me.TabXero1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabXero1.Size = New System.Drawing.Size(556, 404)
        Me.TabXero1.TabIndex = 7
        Me.TabXero1.Tag = "9"
        Me.TabXero1.Text = "Xero"
        Me.TabXero1.UseVisualStyleBackColor = True
        '
        'fraXeroDetails
        '
        Me.fraXeroDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraXeroDetails.Controls.Add(Me.txtXeroLastMonthInFinancialYear)
        Me.fraXeroDetails.Controls.Add(Me.lblXeroLastMonthInFinancialYear)
        Me.fraXeroDetails.Controls.Add(Me.txtXeroDataFileGUID)
        Me.fraXeroDetails.Controls.Add(Me.lblXeroDataFileGUID)
        Me.fraXeroDetails.Controls.Add(Me.txtXeroCurrentFinancialYear)
        Me.fraXeroDetails.Controls.Add(Me.lblXeroCurrentFinancialYear)
        Me.fraXeroDetails.Location = New System.Drawing.Point(5, 325)
        Me.fraXeroDetails.Name = "fraXeroDetails"
        Me.fraXeroDetails.Size = New System.Drawing.Size(540, 73)
        Me.fraXeroDetails.TabIndex = 252
        Me.fraXeroDetails.TabStop = False
        Me.fraXeroDetails.Text = "Data File Details"
        '
        'txtXeroLastMonthInFinancialYear
        '
        Me.txtXeroLastMonthInFinancialYear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtXeroLastMonthInFinancialYear.Location = New System.Drawing.Point(440, 16)
        Me.txtXeroLastMonthInFinancialYear.Name = "txtXeroLastMonthInFinancialYear"
        Me.txtXeroLastMonthInFinancialYear.ReadOnly = True
        Me.txtXeroLastMonthInFinancialYear.Size = New System.Drawing.Size(94, 20)
        Me.txtXeroLastMonthInFinancialYear.TabIndex = 255
        '
        'lblXeroLastMonthInFinancialYear
        '
        Me.lblXeroLastMonthInFinancialYear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblXeroLastMonthInFinancialYear.Location = New System.Drawing.Point(350, 13)
        Me.lblXeroLastMonthInFinancialYear.Name = "lblXeroLastMonthInFinancialYear"
        Me.lblXeroLastMonthInFinancialYear.Size = New System.Drawing.Size(84, 26)
        Me.lblXeroLastMonthInFinancialYear.TabIndex = 254
        Me.lblXeroLastMonthInFinancialYear.Text = "Last Month in Financial Year"
        Me.lblXeroLastMonthInFinancialYear.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtXeroDataFileGUID
        '
        Me.txtXeroDataFileGUID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtXeroDataFileGUID.Location = New System.Drawing.Point(110, 43)
        Me.txtXeroDataFileGUID.Name = "txtXeroDataFileGUID"
        Me.txtXeroDataFileGUID.ReadOnly = True
        Me.txtXeroDataFileGUID.Size = New System.Drawing.Size(424, 20)
        Me.txtXeroDataFileGUID.TabIndex = 259
        '
        'lblXeroDataFileGUID
        '
        Me.lblXeroDataFileGUID.Location = New System.Drawing.Point(6, 43)
        Me.lblXeroDataFileGUID.Name = "lblXeroDataFileGUID"
        Me.lblXeroDataFileGUID.Size = New System.Drawing.Size(98, 20)
        Me.lblXeroDataFileGUID.TabIndex = 258
        Me.lblXeroDataFileGUID.Text = "Serial Number"
        Me.lblXeroDataFileGUID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtXeroCurrentFinancialYear
        '
        Me.txtXeroCurrentFinancialYear.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtXeroCurrentFinancialYear.Location = New System.Drawing.Point(110, 17)
        Me.txtXeroCurrentFinancialYear.Name = "txtXeroCurrentFinancialYear"
        Me.txtXeroCurrentFinancialYear.ReadOnly = True
        Me.txtXeroCurrentFinancialYear.Size = New System.Drawing.Size(234, 20)
        Me.txtXeroCurrentFinancialYear.TabIndex = 253
        '
        'lblXeroCurrentFinancialYear
        '
        Me.lblXeroCurrentFinancialYear.Location = New System.Drawing.Point(6, 16)
        Me.lblXeroCurrentFinancialYear.Name = "lblXeroCurrentFinancialYear"
        Me.lblXeroCurrentFinancialYear.Size = New System.Drawing.Size(98, 20)
        Me.lblXeroCurrentFinancialYear.TabIndex = 252
        Me.lblXeroCurrentFinancialYear.Text = "Financial Year"
        Me.lblXeroCurrentFinancialYear.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fraXeroConnection
        '
        Me.fraXeroConnection.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraXeroConnection.Controls.Add(Me.cmdBrowseXeroDataFile)
        Me.fraXeroConnection.Controls.Add(Me.txtXeroDataFileCompanyName)
        Me.fraXeroConnection.Controls.Add(Me.lblXeroDataFileCompanyName)
        Me.fraXeroConnection.Controls.Add(Me.cmdXeroSetupPrivateApplication)
        Me.fraXeroConnection.Controls.Add(Me.cboXeroConnectionType)
        Me.fraXeroConnection.Controls.Add(Me.lblXeroConnectionType)
        Me.fraXeroConnection.Controls.Add(Me.cmdBrowseXeroPrivateKey)
        Me.fraXeroConnection.Controls.Add(Me.txtXeroRsaSha1PrivateKey)
        Me.fraXeroConnection.Controls.Add(Me.lblXeroRsaSha1PrivateKey)
        Me.fraXeroConnection.Controls.Add(Me.lblXeroConsumerSecret)
        Me.fraXeroConnection.Controls.Add(Me.txtXeroConsumerSecret)
        Me.fraXeroConnection.Controls.Add(Me.lblXeroConsumerKey)
        Me.fraXeroConnection.Controls.Add(Me.txtXeroConsumerKey)
        Me.fraXeroConnection.Location = New System.Drawing.Point(6, 6)
        Me.fraXeroConnection.Name = "fraXeroConnection"
        Me.fraXeroConnection.Size = New System.Drawing.Size(540, 313)
        Me.fraXeroConnection.TabIndex = 203
        Me.fraXeroConnection.TabStop = False
        Me.fraXeroConnection.Text = "Data File Connection"
        '
        'cmdBrowseXeroDataFile
        '
        Me.cmdBrowseXeroDataFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseXeroDataFile.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdBrowseXeroDataFile.Location = New System.Drawing.Point(440, 160)
        Me.cmdBrowseXeroDataFile.Name = "cmdBrowseXeroDataFile"
        Me.cmdBrowseXeroDataFile.Size = New System.Drawing.Size(94, 22)
        Me.cmdBrowseXeroDataFile.TabIndex = 214
        Me.cmdBrowseXeroDataFile.Text = "&Select"
        Me.cmdBrowseXeroDataFile.UseVisualStyleBackColor = True
        '
        'txtXeroDataFileCompanyName
        '
        Me.txtXeroDataFileCompanyName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtXeroDataFileCompanyName.Location = New System.Drawing.Point(110, 160)
        Me.txtXeroDataFileCompanyName.Name = "txtXeroDataFileCompanyName"
        Me.txtXeroDataFileCompanyName.ReadOnly = True
        Me.txtXeroDataFileCompanyName.Size = New System.Drawing.Size(324, 20)
        Me.txtXeroDataFileCompanyName.TabIndex = 213
        '
        'lblXeroDataFileCompanyName
        '
        Me.lblXeroDataFileCompanyName.Location = New System.Drawing.Point(6, 162)
        Me.lblXeroDataFileCompanyName.Name = "lblXeroDataFileCompanyName"
        Me.lblXeroDataFileCompanyName.Size = New System.Drawing.Size(98, 20)
        Me.lblXeroDataFileCompanyName.TabIndex = 212
        Me.lblXeroDataFileCompanyName.Text = "Data File"
        Me.lblXeroDataFileCompanyName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdXeroSetupPrivateApplication
        '
        Me.cmdXeroSetupPrivateApplication.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdXeroSetupPrivateApplication.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdXeroSetupPrivateApplication.Location = New System.Drawing.Point(440, 45)
        Me.cmdXeroSetupPrivateApplication.Name = "cmdXeroSetupPrivateApplication"
        Me.cmdXeroSetupPrivateApplication.Size = New System.Drawing.Size(94, 22)
        Me.cmdXeroSetupPrivateApplication.TabIndex = 206
        Me.cmdXeroSetupPrivateApplication.Text = "Set&up"
        Me.cmdXeroSetupPrivateApplication.UseVisualStyleBackColor = True
        '
        'cboXeroConnectionType
        '
        Me.cboXeroConnectionType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboXeroConnectionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboXeroConnectionType.FormattingEnabled = True
        Me.cboXeroConnectionType.Location = New System.Drawing.Point(110, 19)
        Me.cboXeroConnectionType.MaxDropDownItems = 20
        Me.cboXeroConnectionType.Name = "cboXeroConnectionType"
        Me.cboXeroConnectionType.Size = New System.Drawing.Size(324, 21)
        Me.cboXeroConnectionType.TabIndex = 203
        '
        'lblXeroConnectionType
        '
        Me.lblXeroConnectionType.Location = New System.Drawing.Point(6, 19)
        Me.lblXeroConnectionType.Name = "lblXeroConnectionType"
        Me.lblXeroConnectionType.Size = New System.Drawing.Size(98, 20)
        Me.lblXeroConnectionType.TabIndex = 202
        Me.lblXeroConnectionType.Text = "Connection Type"
        Me.lblXeroConnectionType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdBrowseXeroPrivateKey
        '
        Me.cmdBrowseXeroPrivateKey.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseXeroPrivateKey.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdBrowseXeroPrivateKey.Location = New System.Drawing.Point(440, 99)
        Me.cmdBrowseXeroPrivateKey.Name = "cmdBrowseXeroPrivateKey"
        Me.cmdBrowseXeroPrivateKey.Size = New System.Drawing.Size(94, 22)
        Me.cmdBrowseXeroPrivateKey.TabIndex = 211
        Me.cmdBrowseXeroPrivateKey.Text = "&Browse"
        Me.cmdBrowseXeroPrivateKey.UseVisualStyleBackColor = True
        '
        'txtXeroRsaSha1PrivateKey
        '
        Me.txtXeroRsaSha1PrivateKey.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtXeroRsaSha1PrivateKey.Location = New System.Drawing.Point(110, 99)
        Me.txtXeroRsaSha1PrivateKey.Multiline = True
        Me.txtXeroRsaSha1PrivateKey.Name = "txtXeroRsaSha1PrivateKey"
        Me.txtXeroRsaSha1PrivateKey.Size = New System.Drawing.Size(324, 55)
        Me.txtXeroRsaSha1PrivateKey.TabIndex = 210
        '
        'lblXeroRsaSha1PrivateKey
        '
        Me.lblXeroRsaSha1PrivateKey.Location = New System.Drawing.Point(6, 101)
        Me.lblXeroRsaSha1PrivateKey.Name = "lblXeroRsaSha1PrivateKey"
        Me.lblXeroRsaSha1PrivateKey.Size = New System.Drawing.Size(98, 20)
        Me.lblXeroRsaSha1PrivateKey.TabIndex = 209
        Me.lblXeroRsaSha1PrivateKey.Text = "Private Key"
        Me.lblXeroRsaSha1PrivateKey.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblXeroConsumerSecret
        '
        Me.lblXeroConsumerSecret.Location = New System.Drawing.Point(6, 72)
        Me.lblXeroConsumerSecret.Name = "lblXeroConsumerSecret"
        Me.lblXeroConsumerSecret.Size = New System.Drawing.Size(98, 20)
        Me.lblXeroConsumerSecret.TabIndex = 207
        Me.lblXeroConsumerSecret.Text = "Consumer Secret"
        Me.lblXeroConsumerSecret.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtXeroConsumerSecret
        '
        Me.txtXeroConsumerSecret.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtXeroConsumerSecret.Location = New System.Drawing.Point(110, 73)
        Me.txtXeroConsumerSecret.Name = "txtXeroConsumerSecret"
        Me.txtXeroConsumerSecret.Size = New System.Drawing.Size(324, 20)
        Me.txtXeroConsumerSecret.TabIndex = 208
        '
        'lblXeroConsumerKey
        '
        Me.lblXeroConsumerKey.Location = New System.Drawing.Point(6, 45)
        Me.lblXeroConsumerKey.Name = "lblXeroConsumerKey"
        Me.lblXeroConsumerKey.Size = New System.Drawing.Size(98, 20)
        Me.lblXeroConsumerKey.TabIndex = 204
        Me.lblXeroConsumerKey.Text = "Consumer Key"
        Me.lblXeroConsumerKey.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtXeroConsumerKey
        '
        Me.txtXeroConsumerKey.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtXeroConsumerKey.Location = New System.Drawing.Point(110, 47)
        Me.txtXeroConsumerKey.Name = "txtXeroConsumerKey"
        Me.txtXeroConsumerKey.Size = New System.Drawing.Size(324, 20)
        Me.txtXeroConsumerKey.TabIndex = 205
        '
        'TabXero2
        '
        Me.TabXero2.Controls.Add(Me.fraXeroTrackingCategories)
        Me.TabXero2.Location = New System.Drawing.Point(4, 22)
        Me.TabXero2.Name = "TabXero2"
        Me.TabXero2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabXero2.Size = New System.Drawing.Size(556, 404)
        Me.TabXero2.TabIndex = 8
        Me.TabXero2.Tag = "9"
        Me.TabXero2.Text = "Xero Tracking Categories"
        Me.TabXero2.UseVisualStyleBackColor = True
        '
        'fraXeroTrackingCategories
        '
        Me.fraXeroTrackingCategories.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraXeroTrackingCategories.Controls.Add(Me.cboXeroTrackingCategoryCostCentres)
        Me.fraXeroTrackingCategories.Controls.Add(Me.lblXeroTrackingCategoryCostCentres)
        Me.fraXeroTrackingCategories.Controls.Add(Me.cmdXeroRefreshLists)
        Me.fraXeroTrackingCategories.Controls.Add(Me.cboXeroTrackingCategoryJobs)
        Me.fraXeroTrackingCategories.Controls.Add(Me.lblXeroTrackingCategoryJobs)
        Me.fraXeroTrackingCategories.Controls.Add(Me.lblXeroTrackingCategoriesMessage)
        Me.fraXeroTrackingCategories.Location = New System.Drawing.Point(6, 6)
        Me.fraXeroTrackingCategories.Name = "fraXeroTrackingCategories"
        Me.fraXeroTrackingCategories.Size = New System.Drawing.Size(540, 392)
        Me.fraXeroTrackingCategories.TabIndex = 204
        Me.fraXeroTrackingCategories.TabStop = False
        Me.fraXeroTrackingCategories.Text = "Data File Connection"
        '
        'cboXeroTrackingCategoryCostCentres
        '
        Me.cboXeroTrackingCategoryCostCentres.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboXeroTrackingCategoryCostCentres.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboXeroTrackingCategoryCostCentres.FormattingEnabled = True
        Me.cboXeroTrackingCategoryCostCentres.Location = New System.Drawing.Point(110, 46)
        Me.cboXeroTrackingCategoryCostCentres.MaxDropDownItems = 20
        Me.cboXeroTrackingCategoryCostCentres.Name = "cboXeroTrackingCategoryCostCentres"
        Me.cboXeroTrackingCategoryCostCentres.Size = New System.Drawing.Size(324, 21)
        Me.cboXeroTrackingCategoryCostCentres.TabIndex = 206
        '
        'lblXeroTrackingCategoryCostCentres
        '
        Me.lblXeroTrackingCategoryCostCentres.Location = New System.Drawing.Point(6, 46)
        Me.lblXeroTrackingCategoryCostCentres.Name = "lblXeroTrackingCategoryCostCentres"
        Me.lblXeroTrackingCategoryCostCentres.Size = New System.Drawing.Size(98, 20)
        Me.lblXeroTrackingCategoryCostCentres.TabIndex = 205
        Me.lblXeroTrackingCategoryCostCentres.Text = "Categories"
        Me.lblXeroTrackingCategoryCostCentres.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdXeroRefreshLists
        '
        Me.cmdXeroRefreshLists.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdXeroRefreshLists.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdXeroRefreshLists.Location = New System.Drawing.Point(440, 19)
        Me.cmdXeroRefreshLists.Name = "cmdXeroRefreshLists"
        Me.cmdXeroRefreshLists.Size = New System.Drawing.Size(94, 22)
        Me.cmdXeroRefreshLists.TabIndex = 204
        Me.cmdXeroRefreshLists.Text = "Refresh Lists"
        Me.cmdXeroRefreshLists.UseVisualStyleBackColor = True
        '
        'cboXeroTrackingCategoryJobs
        '
        Me.cboXeroTrackingCategoryJobs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboXeroTrackingCategoryJobs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboXeroTrackingCategoryJobs.FormattingEnabled = True
        Me.cboXeroTrackingCategoryJobs.Location = New System.Drawing.Point(110, 19)
        Me.cboXeroTrackingCategoryJobs.MaxDropDownItems = 20
        Me.cboXeroTrackingCategoryJobs.Name = "cboXeroTrackingCategoryJobs"
        Me.cboXeroTrackingCategoryJobs.Size = New System.Drawing.Size(324, 21)
        Me.cboXeroTrackingCategoryJobs.TabIndex = 203
        '
        'lblXeroTrackingCategoryJobs
        '
        Me.lblXeroTrackingCategoryJobs.Location = New System.Drawing.Point(6, 19)
        Me.lblXeroTrackingCategoryJobs.Name = "lblXeroTrackingCategoryJobs"
        Me.lblXeroTrackingCategoryJobs.Size = New System.Drawing.Size(98, 20)
        Me.lblXeroTrackingCategoryJobs.TabIndex = 202
        Me.lblXeroTrackingCategoryJobs.Text = "Jobs"
        Me.lblXeroTrackingCategoryJobs.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblXeroTrackingCategoriesMessage
        '
        Me.lblXeroTrackingCategoriesMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblXeroTrackingCategoriesMessage.Location = New System.Drawing.Point(110, 70)
        Me.lblXeroTrackingCategoriesMessage.Name = "lblXeroTrackingCategoriesMessage"
        Me.lblXeroTrackingCategoriesMessage.Size = New System.Drawing.Size(424, 52)
        Me.lblXeroTrackingCategoriesMessage.TabIndex = 207
        Me.lblXeroTrackingCategoriesMessage.Text = "To configure the Jobs and Categories dropdown, click the Refresh Lists button and" & _
            " login to your XERO data file."
        '
        'TabSample
        '
        Me.TabSample.Controls.Add(Me.fraCustomSampleDetails)
        Me.TabSample.Controls.Add(Me.fraCustomSampleConnection)
        Me.TabSample.Location = New System.Drawing.Point(4, 22)
        Me.TabSample.Name = "TabSample"
        Me.TabSample.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSample.Size = New System.Drawing.Size(556, 404)
        Me.TabSample.TabIndex = 9
        Me.TabSample.Tag = "8"
        Me.TabSample.Text = "Sample"
        Me.TabSample.UseVisualStyleBackColor = True
        '
        'fraCustomSampleDetails
        '
        Me.fraCustomSampleDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraCustomSampleDetails.Controls.Add(Me.txtCustomSampleLastMonthInFinancialYear)
        Me.fraCustomSampleDetails.Controls.Add(Me.lblCustomSampleLastMonthInFinancialYear)
        Me.fraCustomSampleDetails.Controls.Add(Me.txtCustomSampleCurrentFinancialYear)
        Me.fraCustomSampleDetails.Controls.Add(Me.lblCustomSampleCurrentFinancialYear)
        Me.fraCustomSampleDetails.Location = New System.Drawing.Point(5, 341)
        Me.fraCustomSampleDetails.Name = "fraCustomSampleDetails"
        Me.fraCustomSampleDetails.Size = New System.Drawing.Size(540, 57)
        Me.fraCustomSampleDetails.TabIndex = 252
        Me.fraCustomSampleDetails.TabStop = False
        Me.fraCustomSampleDetails.Text = "Data File Details"
        '
        'txtCustomSampleLastMonthInFinancialYear
        '
        Me.txtCustomSampleLastMonthInFinancialYear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCustomSampleLastMonthInFinancialYear.Location = New System.Drawing.Point(440, 19)
        Me.txtCustomSampleLastMonthInFinancialYear.Name = "txtCustomSampleLastMonthInFinancialYear"
        Me.txtCustomSampleLastMonthInFinancialYear.ReadOnly = True
        Me.txtCustomSampleLastMonthInFinancialYear.Size = New System.Drawing.Size(94, 20)
        Me.txtCustomSampleLastMonthInFinancialYear.TabIndex = 255
        '
        'lblCustomSampleLastMonthInFinancialYear
        '
        Me.lblCustomSampleLastMonthInFinancialYear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCustomSampleLastMonthInFinancialYear.Location = New System.Drawing.Point(350, 18)
        Me.lblCustomSampleLastMonthInFinancialYear.Name = "lblCustomSampleLastMonthInFinancialYear"
        Me.lblCustomSampleLastMonthInFinancialYear.Size = New System.Drawing.Size(84, 26)
        Me.lblCustomSampleLastMonthInFinancialYear.TabIndex = 254
        Me.lblCustomSampleLastMonthInFinancialYear.Text = "Last Month in Financial Year"
        Me.lblCustomSampleLastMonthInFinancialYear.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCustomSampleCurrentFinancialYear
        '
        Me.txtCustomSampleCurrentFinancialYear.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCustomSampleCurrentFinancialYear.Location = New System.Drawing.Point(110, 20)
        Me.txtCustomSampleCurrentFinancialYear.Name = "txtCustomSampleCurrentFinancialYear"
        Me.txtCustomSampleCurrentFinancialYear.ReadOnly = True
        Me.txtCustomSampleCurrentFinancialYear.Size = New System.Drawing.Size(234, 20)
        Me.txtCustomSampleCurrentFinancialYear.TabIndex = 253
        '
        'lblCustomSampleCurrentFinancialYear
        '
        Me.lblCustomSampleCurrentFinancialYear.Location = New System.Drawing.Point(6, 19)
        Me.lblCustomSampleCurrentFinancialYear.Name = "lblCustomSampleCurrentFinancialYear"
        Me.lblCustomSampleCurrentFinancialYear.Size = New System.Drawing.Size(98, 20)
        Me.lblCustomSampleCurrentFinancialYear.TabIndex = 252
        Me.lblCustomSampleCurrentFinancialYear.Text = "Financial Year"
        Me.lblCustomSampleCurrentFinancialYear.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fraCustomSampleConnection
        '
        Me.fraCustomSampleConnection.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraCustomSampleConnection.Controls.Add(Me.cboCustomSampleDatafilePath)
        Me.fraCustomSampleConnection.Controls.Add(Me.lblCustomSampleDatafilePath)
        Me.fraCustomSampleConnection.Location = New System.Drawing.Point(6, 6)
        Me.fraCustomSampleConnection.Name = "fraCustomSampleConnection"
        Me.fraCustomSampleConnection.Size = New System.Drawing.Size(540, 329)
        Me.fraCustomSampleConnection.TabIndex = 204
        Me.fraCustomSampleConnection.TabStop = False
        Me.fraCustomSampleConnection.Text = "Data File Connection"
        '
        'cboCustomSampleDatafilePath
        '
        Me.cboCustomSampleDatafilePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboCustomSampleDatafilePath.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCustomSampleDatafilePath.FormattingEnabled = True
        Me.cboCustomSampleDatafilePath.Location = New System.Drawing.Point(110, 19)
        Me.cboCustomSampleDatafilePath.MaxDropDownItems = 20
        Me.cboCustomSampleDatafilePath.Name = "cboCustomSampleDatafilePath"
        Me.cboCustomSampleDatafilePath.Size = New System.Drawing.Size(424, 21)
        Me.cboCustomSampleDatafilePath.TabIndex = 203
        '
        'lblCustomSampleDatafilePath
        '
        Me.lblCustomSampleDatafilePath.Location = New System.Drawing.Point(6, 19)
        Me.lblCustomSampleDatafilePath.Name = "lblCustomSampleDatafilePath"
        Me.lblCustomSampleDatafilePath.Size = New System.Drawing.Size(98, 20)
        Me.lblCustomSampleDatafilePath.TabIndex = 202
        Me.lblCustomSampleDatafilePath.Text = "Sample Data File"
        Me.lblCustomSampleDatafilePath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabOptions
        '
        Me.TabOptions.Controls.Add(Me.fraGetDataDateRange)
        Me.TabOptions.Controls.Add(Me.fraArchiveHistoricalData)
        Me.TabOptions.Controls.Add(Me.fraOptions)
        Me.TabOptions.Location = New System.Drawing.Point(4, 22)
        Me.TabOptions.Name = "TabOptions"
        Me.TabOptions.Padding = New System.Windows.Forms.Padding(3)
        Me.TabOptions.Size = New System.Drawing.Size(556, 404)
        Me.TabOptions.TabIndex = 10
        Me.TabOptions.Text = "Options"
        Me.TabOptions.UseVisualStyleBackColor = True
        '
        'fraGetDataDateRange
        '
        Me.fraGetDataDateRange.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraGetDataDateRange.Controls.Add(Me.txtGetDataEndDate)
        Me.fraGetDataDateRange.Controls.Add(Me.txtGetDataStartDate)
        Me.fraGetDataDateRange.Controls.Add(Me.lblGetDataDateRangeNotes)
        Me.fraGetDataDateRange.Controls.Add(Me.lblGetDataStartDate)
        Me.fraGetDataDateRange.Controls.Add(Me.lblGetDataEndDate)
        Me.fraGetDataDateRange.Location = New System.Drawing.Point(6, 193)
        Me.fraGetDataDateRange.Name = "fraGetDataDateRange"
        Me.fraGetDataDateRange.Size = New System.Drawing.Size(540, 85)
        Me.fraGetDataDateRange.TabIndex = 221
        Me.fraGetDataDateRange.TabStop = False
        Me.fraGetDataDateRange.Text = "Get Data Range"
        '
        'txtGetDataEndDate
        '
        Me.txtGetDataEndDate.Location = New System.Drawing.Point(302, 16)
        Me.txtGetDataEndDate.Name = "txtGetDataEndDate"
        Me.txtGetDataEndDate.Size = New System.Drawing.Size(80, 20)
        Me.txtGetDataEndDate.TabIndex = 225
        '
        'txtGetDataStartDate
        '
        Me.txtGetDataStartDate.Location = New System.Drawing.Point(185, 16)
        Me.txtGetDataStartDate.Name = "txtGetDataStartDate"
        Me.txtGetDataStartDate.Size = New System.Drawing.Size(80, 20)
        Me.txtGetDataStartDate.TabIndex = 223
        '
        'lblGetDataDateRangeNotes
        '
        Me.lblGetDataDateRangeNotes.Location = New System.Drawing.Point(6, 39)
        Me.lblGetDataDateRangeNotes.Name = "lblGetDataDateRangeNotes"
        Me.lblGetDataDateRangeNotes.Size = New System.Drawing.Size(528, 43)
        Me.lblGetDataDateRangeNotes.TabIndex = 226
        Me.lblGetDataDateRangeNotes.Text = "Data outside this range will not be included and will be culled from the archive." & _
            " Leave field blank to not restrict start or end date."
        Me.lblGetDataDateRangeNotes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblGetDataStartDate
        '
        Me.lblGetDataStartDate.Location = New System.Drawing.Point(6, 16)
        Me.lblGetDataStartDate.Name = "lblGetDataStartDate"
        Me.lblGetDataStartDate.Size = New System.Drawing.Size(186, 20)
        Me.lblGetDataStartDate.TabIndex = 222
        Me.lblGetDataStartDate.Text = "Only include data starting from"
        Me.lblGetDataStartDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblGetDataEndDate
        '
        Me.lblGetDataEndDate.Location = New System.Drawing.Point(271, 16)
        Me.lblGetDataEndDate.Name = "lblGetDataEndDate"
        Me.lblGetDataEndDate.Size = New System.Drawing.Size(27, 20)
        Me.lblGetDataEndDate.TabIndex = 224
        Me.lblGetDataEndDate.Text = "to"
        Me.lblGetDataEndDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'fraArchiveHistoricalData
        '
        Me.fraArchiveHistoricalData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraArchiveHistoricalData.Controls.Add(Me.lblArchiveHistoricalDataMethodDays)
        Me.fraArchiveHistoricalData.Controls.Add(Me.chkArchiveHistoricalDataDontUpdateHistory)
        Me.fraArchiveHistoricalData.Controls.Add(Me.cmdDeleteArchive)
        Me.fraArchiveHistoricalData.Controls.Add(Me.cboArchiveHistoricalDataMethod)
        Me.fraArchiveHistoricalData.Controls.Add(Me.lblArchiveHistoricalDataMethod)
        Me.fraArchiveHistoricalData.Controls.Add(Me.lblArchiveHistoricalDataMethodDateNote)
        Me.fraArchiveHistoricalData.Controls.Add(Me.lblArchiveHistoricalDataMethodDate)
        Me.fraArchiveHistoricalData.Controls.Add(Me.txtArchiveHistoricalDataMethodDate)
        Me.fraArchiveHistoricalData.Controls.Add(Me.txtArchiveHistoricalDataMethodDays)
        Me.fraArchiveHistoricalData.Location = New System.Drawing.Point(6, 84)
        Me.fraArchiveHistoricalData.Name = "fraArchiveHistoricalData"
        Me.fraArchiveHistoricalData.Size = New System.Drawing.Size(540, 103)
        Me.fraArchiveHistoricalData.TabIndex = 220
        Me.fraArchiveHistoricalData.TabStop = False
        Me.fraArchiveHistoricalData.Text = "Archive Options"
        '
        'lblArchiveHistoricalDataMethodDays
        '
        Me.lblArchiveHistoricalDataMethodDays.Location = New System.Drawing.Point(6, 47)
        Me.lblArchiveHistoricalDataMethodDays.Name = "lblArchiveHistoricalDataMethodDays"
        Me.lblArchiveHistoricalDataMethodDays.Size = New System.Drawing.Size(84, 20)
        Me.lblArchiveHistoricalDataMethodDays.TabIndex = 225
        Me.lblArchiveHistoricalDataMethodDays.Text = "Days"
        Me.lblArchiveHistoricalDataMethodDays.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkArchiveHistoricalDataDontUpdateHistory
        '
        Me.chkArchiveHistoricalDataDontUpdateHistory.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkArchiveHistoricalDataDontUpdateHistory.Location = New System.Drawing.Point(6, 75)
        Me.chkArchiveHistoricalDataDontUpdateHistory.Name = "chkArchiveHistoricalDataDontUpdateHistory"
        Me.chkArchiveHistoricalDataDontUpdateHistory.Size = New System.Drawing.Size(528, 17)
        Me.chkArchiveHistoricalDataDontUpdateHistory.TabIndex = 229
        Me.chkArchiveHistoricalDataDontUpdateHistory.Text = "Do not update the data that predates the cut off date even if still present in MYO" & _
            "B"
        Me.chkArchiveHistoricalDataDontUpdateHistory.UseVisualStyleBackColor = True
        '
        'cmdDeleteArchive
        '
        Me.cmdDeleteArchive.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDeleteArchive.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdDeleteArchive.Location = New System.Drawing.Point(440, 47)
        Me.cmdDeleteArchive.Name = "cmdDeleteArchive"
        Me.cmdDeleteArchive.Size = New System.Drawing.Size(94, 22)
        Me.cmdDeleteArchive.TabIndex = 228
        Me.cmdDeleteArchive.Text = "Delete Archive"
        Me.cmdDeleteArchive.UseVisualStyleBackColor = True
        '
        'cboArchiveHistoricalDataMethod
        '
        Me.cboArchiveHistoricalDataMethod.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboArchiveHistoricalDataMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboArchiveHistoricalDataMethod.FormattingEnabled = True
        Me.cboArchiveHistoricalDataMethod.Location = New System.Drawing.Point(96, 19)
        Me.cboArchiveHistoricalDataMethod.MaxDropDownItems = 20
        Me.cboArchiveHistoricalDataMethod.Name = "cboArchiveHistoricalDataMethod"
        Me.cboArchiveHistoricalDataMethod.Size = New System.Drawing.Size(438, 21)
        Me.cboArchiveHistoricalDataMethod.TabIndex = 222
        '
        'lblArchiveHistoricalDataMethod
        '
        Me.lblArchiveHistoricalDataMethod.Location = New System.Drawing.Point(6, 19)
        Me.lblArchiveHistoricalDataMethod.Name = "lblArchiveHistoricalDataMethod"
        Me.lblArchiveHistoricalDataMethod.Size = New System.Drawing.Size(84, 20)
        Me.lblArchiveHistoricalDataMethod.TabIndex = 221
        Me.lblArchiveHistoricalDataMethod.Text = "Method"
        Me.lblArchiveHistoricalDataMethod.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblArchiveHistoricalDataMethodDateNote
        '
        Me.lblArchiveHistoricalDataMethodDateNote.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblArchiveHistoricalDataMethodDateNote.Location = New System.Drawing.Point(182, 48)
        Me.lblArchiveHistoricalDataMethodDateNote.Name = "lblArchiveHistoricalDataMethodDateNote"
        Me.lblArchiveHistoricalDataMethodDateNote.Size = New System.Drawing.Size(252, 20)
        Me.lblArchiveHistoricalDataMethodDateNote.TabIndex = 227
        Me.lblArchiveHistoricalDataMethodDateNote.Text = "Data recorded BEFORE this date will be preserved."
        Me.lblArchiveHistoricalDataMethodDateNote.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblArchiveHistoricalDataMethodDate
        '
        Me.lblArchiveHistoricalDataMethodDate.Location = New System.Drawing.Point(6, 47)
        Me.lblArchiveHistoricalDataMethodDate.Name = "lblArchiveHistoricalDataMethodDate"
        Me.lblArchiveHistoricalDataMethodDate.Size = New System.Drawing.Size(58, 20)
        Me.lblArchiveHistoricalDataMethodDate.TabIndex = 223
        Me.lblArchiveHistoricalDataMethodDate.Text = "Fixed Date"
        Me.lblArchiveHistoricalDataMethodDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtArchiveHistoricalDataMethodDate
        '
        Me.txtArchiveHistoricalDataMethodDate.Location = New System.Drawing.Point(96, 49)
        Me.txtArchiveHistoricalDataMethodDate.Name = "txtArchiveHistoricalDataMethodDate"
        Me.txtArchiveHistoricalDataMethodDate.Size = New System.Drawing.Size(80, 20)
        Me.txtArchiveHistoricalDataMethodDate.TabIndex = 224
        '
        'txtArchiveHistoricalDataMethodDays
        '
        Me.txtArchiveHistoricalDataMethodDays.Location = New System.Drawing.Point(96, 49)
        Me.txtArchiveHistoricalDataMethodDays.Name = "txtArchiveHistoricalDataMethodDays"
        Me.txtArchiveHistoricalDataMethodDays.Size = New System.Drawing.Size(80, 20)
        Me.txtArchiveHistoricalDataMethodDays.TabIndex = 226
        '
        'fraOptions
        '
        Me.fraOptions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraOptions.Controls.Add(Me.chkIsElimination)
        Me.fraOptions.Controls.Add(Me.chkMaster)
        Me.fraOptions.Location = New System.Drawing.Point(6, 6)
        Me.fraOptions.Name = "fraOptions"
        Me.fraOptions.Size = New System.Drawing.Size(540, 72)
        Me.fraOptions.TabIndex = 201
        Me.fraOptions.TabStop = False
        Me.fraOptions.Text = "Options"
        '
        'chkMaster
        '
        Me.chkMaster.Location = New System.Drawing.Point(6, 19)
        Me.chkMaster.Name = "chkMaster"
        Me.chkMaster.Size = New System.Drawing.Size(478, 17)
        Me.chkMaster.TabIndex = 209
        Me.chkMaster.Text = "Master Company for Consolidated Accounts and Jobs"
        Me.chkMaster.UseVisualStyleBackColor = True
        '
        'fraButtons
        '
        Me.fraButtons.BackColor = System.Drawing.SystemColors.Control
        Me.fraButtons.Controls.Add(Me.cmdTest)
        Me.fraButtons.Controls.Add(Me.cmdOK)
        Me.fraButtons.Controls.Add(Me.cmdHelp)
        Me.fraButtons.Controls.Add(Me.cmdCancel)
        Me.fraButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.fraButtons.Location = New System.Drawing.Point(0, 534)
        Me.fraButtons.Name = "fraButtons"
        Me.fraButtons.Size = New System.Drawing.Size(584, 47)
        Me.fraButtons.TabIndex = 300
        '
        'cmdTest
        '
        Me.cmdTest.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdTest.Location = New System.Drawing.Point(12, 8)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.Size = New System.Drawing.Size(100, 30)
        Me.cmdTest.TabIndex = 301
        Me.cmdTest.Text = "&Test"
        Me.cmdTest.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdOK.Location = New System.Drawing.Point(266, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(100, 30)
        Me.cmdOK.TabIndex = 302
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdHelp.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdHelp.Location = New System.Drawing.Point(478, 8)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(100, 30)
        Me.cmdHelp.TabIndex = 304
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdCancel.Location = New System.Drawing.Point(372, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(100, 30)
        Me.cmdCancel.TabIndex = 303
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(6, 18)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(98, 20)
        Me.lblName.TabIndex = 100
        Me.lblName.Text = "Data File Name"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDataFileName
        '
        Me.txtDataFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDataFileName.Location = New System.Drawing.Point(120, 18)
        Me.txtDataFileName.Name = "txtDataFileName"
        Me.txtDataFileName.Size = New System.Drawing.Size(179, 20)
        Me.txtDataFileName.TabIndex = 101
        '
        'lblDatafileType
        '
        Me.lblDatafileType.Location = New System.Drawing.Point(7, 49)
        Me.lblDatafileType.Name = "lblDatafileType"
        Me.lblDatafileType.Size = New System.Drawing.Size(98, 20)
        Me.lblDatafileType.TabIndex = 105
        Me.lblDatafileType.Text = "Data File Type"
        Me.lblDatafileType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboDatafileType
        '
        Me.cboDatafileType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboDatafileType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDatafileType.FormattingEnabled = True
        Me.cboDatafileType.Location = New System.Drawing.Point(120, 48)
        Me.cboDatafileType.MaxDropDownItems = 20
        Me.cboDatafileType.Name = "cboDatafileType"
        Me.cboDatafileType.Size = New System.Drawing.Size(436, 21)
        Me.cboDatafileType.TabIndex = 106
        '
        'fraDetails
        '
        Me.fraDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraDetails.Controls.Add(Me.cmdManageCurrencies)
        Me.fraDetails.Controls.Add(Me.cboCurrency)
        Me.fraDetails.Controls.Add(Me.lblCurrency)
        Me.fraDetails.Controls.Add(Me.cboDatafileType)
        Me.fraDetails.Controls.Add(Me.lblDatafileType)
        Me.fraDetails.Controls.Add(Me.txtDataFileName)
        Me.fraDetails.Controls.Add(Me.lblName)
        Me.fraDetails.Location = New System.Drawing.Point(12, 12)
        Me.fraDetails.Name = "fraDetails"
        Me.fraDetails.Size = New System.Drawing.Size(564, 80)
        Me.fraDetails.TabIndex = 100
        Me.fraDetails.TabStop = False
        Me.fraDetails.Text = "Data File Details"
        '
        'cmdManageCurrencies
        '
        Me.cmdManageCurrencies.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdManageCurrencies.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdManageCurrencies.Location = New System.Drawing.Point(516, 15)
        Me.cmdManageCurrencies.Name = "cmdManageCurrencies"
        Me.cmdManageCurrencies.Size = New System.Drawing.Size(40, 23)
        Me.cmdManageCurrencies.TabIndex = 104
        Me.cmdManageCurrencies.Text = "..."
        Me.cmdManageCurrencies.UseVisualStyleBackColor = True
        '
        'cboCurrency
        '
        Me.cboCurrency.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboCurrency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCurrency.FormattingEnabled = True
        Me.cboCurrency.Location = New System.Drawing.Point(367, 17)
        Me.cboCurrency.MaxDropDownItems = 20
        Me.cboCurrency.Name = "cboCurrency"
        Me.cboCurrency.Size = New System.Drawing.Size(143, 21)
        Me.cboCurrency.TabIndex = 103
        '
        'lblCurrency
        '
        Me.lblCurrency.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCurrency.Location = New System.Drawing.Point(305, 18)
        Me.lblCurrency.Name = "lblCurrency"
        Me.lblCurrency.Size = New System.Drawing.Size(56, 20)
        Me.lblCurrency.TabIndex = 102
        Me.lblCurrency.Text = "Currency"
        Me.lblCurrency.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkIsElimination
        '
        Me.chkIsElimination.Location = New System.Drawing.Point(6, 42)
        Me.chkIsElimination.Name = "chkIsElimination"
        Me.chkIsElimination.Size = New System.Drawing.Size(528, 17)
        Me.chkIsElimination.TabIndex = 210
        Me.chkIsElimination.Text = "Use this data file for eliminations (actual values will not be loaded)."
        Me.chkIsElimination.UseVisualStyleBackColor = True
        '
        'FormDataFile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ClientSize = New System.Drawing.Size(584, 581)
        Me.Controls.Add(Me.fraButtons)
        Me.Controls.Add(Me.Tabs)
        Me.Controls.Add(Me.fraDetails)
        Me.DoubleBuffered = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(600, 620)
        Me.Name = "FormDataFile"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Data File"
        Me.Tabs.ResumeLayout(False)
        Me.TabMYOB.ResumeLayout(False)
        Me.fraMYOBDataFile.ResumeLayout(False)
        Me.fraMYOBDataFile.PerformLayout()
        Me.fraMYOBConnection.ResumeLayout(False)
        Me.fraMYOBConnection.PerformLayout()
        Me.TabMYOE.ResumeLayout(False)
        Me.fraMYOEDataFile.ResumeLayout(False)
        Me.fraMYOEDataFile.PerformLayout()
        Me.fraMYOEConnection.ResumeLayout(False)
        Me.fraMYOEConnection.PerformLayout()
        Me.TabGALTAREX.ResumeLayout(False)
        Me.fraGALTAREXDataFile.ResumeLayout(False)
        Me.fraGALTAREXDataFile.PerformLayout()
        Me.fraGALTAREXConnection.ResumeLayout(False)
        Me.fraGALTAREXConnection.PerformLayout()
        Me.TabMYOBExo.ResumeLayout(False)
        Me.fraExoDetails.ResumeLayout(False)
        Me.fraExoDetails.PerformLayout()
        Me.fraEXOSettings.ResumeLayout(False)
        Me.fraEXOSettings.PerformLayout()
        Me.TabMYOBMac.ResumeLayout(False)
        Me.fraMACConnection.ResumeLayout(False)
        Me.fraMACConnection.PerformLayout()
        Me.TabQuickbooks.ResumeLayout(False)
        Me.fraQuickbooksDetails.ResumeLayout(False)
        Me.fraQuickbooksDetails.PerformLayout()
        Me.fraQuickbooksConnection.ResumeLayout(False)
        Me.fraQuickbooksConnection.PerformLayout()
        Me.TabXero1.ResumeLayout(False)
        Me.fraXeroDetails.ResumeLayout(False)
        Me.fraXeroDetails.PerformLayout()
        Me.fraXeroConnection.ResumeLayout(False)
        Me.fraXeroConnection.PerformLayout()
        Me.TabXero2.ResumeLayout(False)
        Me.fraXeroTrackingCategories.ResumeLayout(False)
        Me.TabSample.ResumeLayout(False)
        Me.fraCustomSampleDetails.ResumeLayout(False)
        Me.fraCustomSampleDetails.PerformLayout()
        Me.fraCustomSampleConnection.ResumeLayout(False)
        Me.TabOptions.ResumeLayout(False)
        Me.fraGetDataDateRange.ResumeLayout(False)
        Me.fraGetDataDateRange.PerformLayout()
        Me.fraArchiveHistoricalData.ResumeLayout(False)
        Me.fraArchiveHistoricalData.PerformLayout()
        Me.fraOptions.ResumeLayout(False)
        Me.fraButtons.ResumeLayout(False)
        Me.fraDetails.ResumeLayout(False)
        Me.fraDetails.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
