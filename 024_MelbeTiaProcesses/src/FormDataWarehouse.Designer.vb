<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormDataWarehouse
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
        Me.fraDataWarehouse = New System.Windows.Forms.GroupBox()
        Me.cboDataWarehouseType = New System.Windows.Forms.ComboBox()
        Me.lblDataWarehouseType = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.tabs = New System.Windows.Forms.TabControl()
        Me.TabAccessConnection = New System.Windows.Forms.TabPage()
        Me.cmdBrowseAccessPath = New System.Windows.Forms.Button()
        Me.txtAccessPassword = New System.Windows.Forms.TextBox()
        Me.lblAccessPassword = New System.Windows.Forms.Label()
        Me.txtAccessPath = New System.Windows.Forms.TextBox()
        Me.lblAccessPath = New System.Windows.Forms.Label()
        Me.TabSQLServerConnection = New System.Windows.Forms.TabPage()
        Me.cboSQLServerODBCDriverName = New System.Windows.Forms.ComboBox()
        Me.lblSQLServerODBCDriverName = New System.Windows.Forms.Label()
        Me.txtSQLServerUserName = New System.Windows.Forms.TextBox()
        Me.lblSQLServerUserName = New System.Windows.Forms.Label()
        Me.txtSQLServerPassword = New System.Windows.Forms.TextBox()
        Me.lblSQLServerPassword = New System.Windows.Forms.Label()
        Me.chkSQLServerUseTrustedConnection = New System.Windows.Forms.CheckBox()
        Me.txtSQLServerDatabaseName = New System.Windows.Forms.TextBox()
        Me.lblSQLServerDatabaseName = New System.Windows.Forms.Label()
        Me.txtSQLServerServerName = New System.Windows.Forms.TextBox()
        Me.lblSQLServerServerName = New System.Windows.Forms.Label()
        Me.TabMySQLConnection = New System.Windows.Forms.TabPage()
        Me.cboMySQLOdbcDriverName = New System.Windows.Forms.ComboBox()
        Me.lblMySQLOdbcDriverName = New System.Windows.Forms.Label()
        Me.txtMySQLUserName = New System.Windows.Forms.TextBox()
        Me.lblMySQLUserName = New System.Windows.Forms.Label()
        Me.txtMySQLPassword = New System.Windows.Forms.TextBox()
        Me.lblMySQLPassword = New System.Windows.Forms.Label()
        Me.txtMySQLDatabaseName = New System.Windows.Forms.TextBox()
        Me.lblMySQLDatabaseName = New System.Windows.Forms.Label()
        Me.txtMySQLPortNumber = New System.Windows.Forms.TextBox()
        Me.lblMySQLPortNumber = New System.Windows.Forms.Label()
        Me.txtMySQLServerName = New System.Windows.Forms.TextBox()
        Me.lblMySQLServerName = New System.Windows.Forms.Label()
        Me.TabTables = New System.Windows.Forms.TabPage()
        Me.cmdSelectNone = New System.Windows.Forms.Button()
        Me.cmdSelectAll = New System.Windows.Forms.Button()
        Me.lstTables = New System.Windows.Forms.CheckedListBox()
        Me.cmdRefreshTableLists = New System.Windows.Forms.Button()
        Me.cboFilterTableConversion = New System.Windows.Forms.ComboBox()
        Me.cboTableFilter = New System.Windows.Forms.ComboBox()
        Me.lblTableFilter = New System.Windows.Forms.Label()
        Me.TabSQLServerOptions = New System.Windows.Forms.TabPage()
        Me.txtInsertRecordCount = New System.Windows.Forms.TextBox()
        Me.lblInsertRecordCount = New System.Windows.Forms.Label()
        Me.cboInsertMethod = New System.Windows.Forms.ComboBox()
        Me.lblInsertMethod = New System.Windows.Forms.Label()
        Me.fraButtons = New System.Windows.Forms.Panel()
        Me.cmdTest = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.fraDataWarehouse.SuspendLayout()
        Me.tabs.SuspendLayout()
        Me.TabAccessConnection.SuspendLayout()
        Me.TabSQLServerConnection.SuspendLayout()
        Me.TabMySQLConnection.SuspendLayout()
        Me.TabTables.SuspendLayout()
        Me.TabSQLServerOptions.SuspendLayout()
        Me.fraButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraDataWarehouse
        '
        Me.fraDataWarehouse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraDataWarehouse.Controls.Add(Me.cboDataWarehouseType)
        Me.fraDataWarehouse.Controls.Add(Me.lblDataWarehouseType)
        Me.fraDataWarehouse.Controls.Add(Me.txtDescription)
        Me.fraDataWarehouse.Controls.Add(Me.lblDescription)
        Me.fraDataWarehouse.Controls.Add(Me.txtName)
        Me.fraDataWarehouse.Controls.Add(Me.lblName)
        Me.fraDataWarehouse.Location = New System.Drawing.Point(12, 12)
        Me.fraDataWarehouse.Name = "fraDataWarehouse"
        Me.fraDataWarehouse.Size = New System.Drawing.Size(514, 135)
        Me.fraDataWarehouse.TabIndex = 100
        Me.fraDataWarehouse.TabStop = False
        Me.fraDataWarehouse.Text = "Data Warehouse"
        '
        'cboDataWarehouseType
        '
        Me.cboDataWarehouseType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboDataWarehouseType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDataWarehouseType.FormattingEnabled = True
        Me.cboDataWarehouseType.Location = New System.Drawing.Point(106, 102)
        Me.cboDataWarehouseType.MaxDropDownItems = 20
        Me.cboDataWarehouseType.Name = "cboDataWarehouseType"
        Me.cboDataWarehouseType.Size = New System.Drawing.Size(400, 21)
        Me.cboDataWarehouseType.TabIndex = 105
        '
        'lblDataWarehouseType
        '
        Me.lblDataWarehouseType.Location = New System.Drawing.Point(7, 103)
        Me.lblDataWarehouseType.Name = "lblDataWarehouseType"
        Me.lblDataWarehouseType.Size = New System.Drawing.Size(93, 20)
        Me.lblDataWarehouseType.TabIndex = 104
        Me.lblDataWarehouseType.Text = "Type"
        Me.lblDataWarehouseType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Location = New System.Drawing.Point(106, 41)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(400, 55)
        Me.txtDescription.TabIndex = 103
        '
        'lblDescription
        '
        Me.lblDescription.Location = New System.Drawing.Point(6, 41)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(94, 20)
        Me.lblDescription.TabIndex = 102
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
        Me.txtName.TabIndex = 101
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(6, 18)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(94, 20)
        Me.lblName.TabIndex = 100
        Me.lblName.Text = "Name"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabs
        '
        Me.tabs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabs.Controls.Add(Me.TabAccessConnection)
        Me.tabs.Controls.Add(Me.TabSQLServerConnection)
        Me.tabs.Controls.Add(Me.TabMySQLConnection)
        Me.tabs.Controls.Add(Me.TabTables)
        Me.tabs.Controls.Add(Me.TabSQLServerOptions)
        Me.tabs.Location = New System.Drawing.Point(12, 153)
        Me.tabs.Name = "tabs"
        Me.tabs.SelectedIndex = 0
        Me.tabs.Size = New System.Drawing.Size(514, 355)
        Me.tabs.TabIndex = 200
        '
        'TabAccessConnection
        '
        Me.TabAccessConnection.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TabAccessConnection.Controls.Add(Me.cmdBrowseAccessPath)
        Me.TabAccessConnection.Controls.Add(Me.txtAccessPassword)
        Me.TabAccessConnection.Controls.Add(Me.lblAccessPassword)
        Me.TabAccessConnection.Controls.Add(Me.txtAccessPath)
        Me.TabAccessConnection.Controls.Add(Me.lblAccessPath)
        Me.TabAccessConnection.Location = New System.Drawing.Point(4, 22)
        Me.TabAccessConnection.Name = "TabAccessConnection"
        Me.TabAccessConnection.Padding = New System.Windows.Forms.Padding(3)
        Me.TabAccessConnection.Size = New System.Drawing.Size(506, 329)
        Me.TabAccessConnection.TabIndex = 0
        Me.TabAccessConnection.Text = "Login Details"
        '
        'cmdBrowseAccessPath
        '
        Me.cmdBrowseAccessPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseAccessPath.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdBrowseAccessPath.Location = New System.Drawing.Point(396, 16)
        Me.cmdBrowseAccessPath.Name = "cmdBrowseAccessPath"
        Me.cmdBrowseAccessPath.Size = New System.Drawing.Size(100, 30)
        Me.cmdBrowseAccessPath.TabIndex = 203
        Me.cmdBrowseAccessPath.Text = "&Browse"
        Me.cmdBrowseAccessPath.UseVisualStyleBackColor = True
        '
        'txtAccessPassword
        '
        Me.txtAccessPassword.Location = New System.Drawing.Point(112, 78)
        Me.txtAccessPassword.Name = "txtAccessPassword"
        Me.txtAccessPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtAccessPassword.Size = New System.Drawing.Size(160, 20)
        Me.txtAccessPassword.TabIndex = 205
        '
        'lblAccessPassword
        '
        Me.lblAccessPassword.Location = New System.Drawing.Point(12, 77)
        Me.lblAccessPassword.Name = "lblAccessPassword"
        Me.lblAccessPassword.Size = New System.Drawing.Size(94, 20)
        Me.lblAccessPassword.TabIndex = 204
        Me.lblAccessPassword.Text = "Password"
        Me.lblAccessPassword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtAccessPath
        '
        Me.txtAccessPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAccessPath.Location = New System.Drawing.Point(112, 16)
        Me.txtAccessPath.Multiline = True
        Me.txtAccessPath.Name = "txtAccessPath"
        Me.txtAccessPath.Size = New System.Drawing.Size(278, 55)
        Me.txtAccessPath.TabIndex = 202
        '
        'lblAccessPath
        '
        Me.lblAccessPath.Location = New System.Drawing.Point(12, 16)
        Me.lblAccessPath.Name = "lblAccessPath"
        Me.lblAccessPath.Size = New System.Drawing.Size(94, 20)
        Me.lblAccessPath.TabIndex = 201
        Me.lblAccessPath.Text = "Path"
        Me.lblAccessPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabSQLServerConnection
        '
        Me.TabSQLServerConnection.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TabSQLServerConnection.Controls.Add(Me.cboSQLServerODBCDriverName)
        Me.TabSQLServerConnection.Controls.Add(Me.lblSQLServerODBCDriverName)
        Me.TabSQLServerConnection.Controls.Add(Me.txtSQLServerUserName)
        Me.TabSQLServerConnection.Controls.Add(Me.lblSQLServerUserName)
        Me.TabSQLServerConnection.Controls.Add(Me.txtSQLServerPassword)
        Me.TabSQLServerConnection.Controls.Add(Me.lblSQLServerPassword)
        Me.TabSQLServerConnection.Controls.Add(Me.chkSQLServerUseTrustedConnection)
        Me.TabSQLServerConnection.Controls.Add(Me.txtSQLServerDatabaseName)
        Me.TabSQLServerConnection.Controls.Add(Me.lblSQLServerDatabaseName)
        Me.TabSQLServerConnection.Controls.Add(Me.txtSQLServerServerName)
        Me.TabSQLServerConnection.Controls.Add(Me.lblSQLServerServerName)
        Me.TabSQLServerConnection.Location = New System.Drawing.Point(4, 22)
        Me.TabSQLServerConnection.Name = "TabSQLServerConnection"
        Me.TabSQLServerConnection.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSQLServerConnection.Size = New System.Drawing.Size(506, 329)
        Me.TabSQLServerConnection.TabIndex = 1
        Me.TabSQLServerConnection.Text = "Login Details"
        '
        'cboSQLServerODBCDriverName
        '
        Me.cboSQLServerODBCDriverName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSQLServerODBCDriverName.FormattingEnabled = True
        Me.cboSQLServerODBCDriverName.Location = New System.Drawing.Point(112, 195)
        Me.cboSQLServerODBCDriverName.MaxDropDownItems = 20
        Me.cboSQLServerODBCDriverName.Name = "cboSQLServerODBCDriverName"
        Me.cboSQLServerODBCDriverName.Size = New System.Drawing.Size(384, 21)
        Me.cboSQLServerODBCDriverName.TabIndex = 211
        '
        'lblSQLServerODBCDriverName
        '
        Me.lblSQLServerODBCDriverName.Location = New System.Drawing.Point(12, 194)
        Me.lblSQLServerODBCDriverName.Name = "lblSQLServerODBCDriverName"
        Me.lblSQLServerODBCDriverName.Size = New System.Drawing.Size(85, 46)
        Me.lblSQLServerODBCDriverName.TabIndex = 210
        Me.lblSQLServerODBCDriverName.Text = "ODBC Driver / OLEDB Provider"
        '
        'txtSQLServerUserName
        '
        Me.txtSQLServerUserName.Location = New System.Drawing.Point(112, 117)
        Me.txtSQLServerUserName.Name = "txtSQLServerUserName"
        Me.txtSQLServerUserName.Size = New System.Drawing.Size(222, 20)
        Me.txtSQLServerUserName.TabIndex = 207
        '
        'lblSQLServerUserName
        '
        Me.lblSQLServerUserName.Location = New System.Drawing.Point(12, 117)
        Me.lblSQLServerUserName.Name = "lblSQLServerUserName"
        Me.lblSQLServerUserName.Size = New System.Drawing.Size(94, 20)
        Me.lblSQLServerUserName.TabIndex = 206
        Me.lblSQLServerUserName.Text = "User Name"
        Me.lblSQLServerUserName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSQLServerPassword
        '
        Me.txtSQLServerPassword.Location = New System.Drawing.Point(112, 143)
        Me.txtSQLServerPassword.Name = "txtSQLServerPassword"
        Me.txtSQLServerPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSQLServerPassword.Size = New System.Drawing.Size(222, 20)
        Me.txtSQLServerPassword.TabIndex = 209
        '
        'lblSQLServerPassword
        '
        Me.lblSQLServerPassword.Location = New System.Drawing.Point(12, 143)
        Me.lblSQLServerPassword.Name = "lblSQLServerPassword"
        Me.lblSQLServerPassword.Size = New System.Drawing.Size(94, 20)
        Me.lblSQLServerPassword.TabIndex = 208
        Me.lblSQLServerPassword.Text = "Password"
        Me.lblSQLServerPassword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkSQLServerUseTrustedConnection
        '
        Me.chkSQLServerUseTrustedConnection.Location = New System.Drawing.Point(15, 94)
        Me.chkSQLServerUseTrustedConnection.Name = "chkSQLServerUseTrustedConnection"
        Me.chkSQLServerUseTrustedConnection.Size = New System.Drawing.Size(319, 17)
        Me.chkSQLServerUseTrustedConnection.TabIndex = 205
        Me.chkSQLServerUseTrustedConnection.Text = "Use Trusted Connection"
        Me.chkSQLServerUseTrustedConnection.UseVisualStyleBackColor = True
        '
        'txtSQLServerDatabaseName
        '
        Me.txtSQLServerDatabaseName.Location = New System.Drawing.Point(112, 45)
        Me.txtSQLServerDatabaseName.Name = "txtSQLServerDatabaseName"
        Me.txtSQLServerDatabaseName.Size = New System.Drawing.Size(274, 20)
        Me.txtSQLServerDatabaseName.TabIndex = 204
        '
        'lblSQLServerDatabaseName
        '
        Me.lblSQLServerDatabaseName.Location = New System.Drawing.Point(12, 45)
        Me.lblSQLServerDatabaseName.Name = "lblSQLServerDatabaseName"
        Me.lblSQLServerDatabaseName.Size = New System.Drawing.Size(94, 20)
        Me.lblSQLServerDatabaseName.TabIndex = 203
        Me.lblSQLServerDatabaseName.Text = "Database"
        Me.lblSQLServerDatabaseName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSQLServerServerName
        '
        Me.txtSQLServerServerName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSQLServerServerName.Location = New System.Drawing.Point(112, 16)
        Me.txtSQLServerServerName.Name = "txtSQLServerServerName"
        Me.txtSQLServerServerName.Size = New System.Drawing.Size(384, 20)
        Me.txtSQLServerServerName.TabIndex = 202
        '
        'lblSQLServerServerName
        '
        Me.lblSQLServerServerName.Location = New System.Drawing.Point(12, 16)
        Me.lblSQLServerServerName.Name = "lblSQLServerServerName"
        Me.lblSQLServerServerName.Size = New System.Drawing.Size(94, 20)
        Me.lblSQLServerServerName.TabIndex = 201
        Me.lblSQLServerServerName.Text = "Server Name"
        Me.lblSQLServerServerName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabMySQLConnection
        '
        Me.TabMySQLConnection.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TabMySQLConnection.Controls.Add(Me.cboMySQLOdbcDriverName)
        Me.TabMySQLConnection.Controls.Add(Me.lblMySQLOdbcDriverName)
        Me.TabMySQLConnection.Controls.Add(Me.txtMySQLUserName)
        Me.TabMySQLConnection.Controls.Add(Me.lblMySQLUserName)
        Me.TabMySQLConnection.Controls.Add(Me.txtMySQLPassword)
        Me.TabMySQLConnection.Controls.Add(Me.lblMySQLPassword)
        Me.TabMySQLConnection.Controls.Add(Me.txtMySQLDatabaseName)
        Me.TabMySQLConnection.Controls.Add(Me.lblMySQLDatabaseName)
        Me.TabMySQLConnection.Controls.Add(Me.txtMySQLPortNumber)
        Me.TabMySQLConnection.Controls.Add(Me.lblMySQLPortNumber)
        Me.TabMySQLConnection.Controls.Add(Me.txtMySQLServerName)
        Me.TabMySQLConnection.Controls.Add(Me.lblMySQLServerName)
        Me.TabMySQLConnection.Location = New System.Drawing.Point(4, 22)
        Me.TabMySQLConnection.Name = "TabMySQLConnection"
        Me.TabMySQLConnection.Padding = New System.Windows.Forms.Padding(3)
        Me.TabMySQLConnection.Size = New System.Drawing.Size(506, 329)
        Me.TabMySQLConnection.TabIndex = 2
        Me.TabMySQLConnection.Text = "Login Details"
        '
        'cboMySQLOdbcDriverName
        '
        Me.cboMySQLOdbcDriverName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMySQLOdbcDriverName.FormattingEnabled = True
        Me.cboMySQLOdbcDriverName.Location = New System.Drawing.Point(112, 172)
        Me.cboMySQLOdbcDriverName.MaxDropDownItems = 20
        Me.cboMySQLOdbcDriverName.Name = "cboMySQLOdbcDriverName"
        Me.cboMySQLOdbcDriverName.Size = New System.Drawing.Size(384, 21)
        Me.cboMySQLOdbcDriverName.TabIndex = 212
        '
        'lblMySQLOdbcDriverName
        '
        Me.lblMySQLOdbcDriverName.Location = New System.Drawing.Point(12, 171)
        Me.lblMySQLOdbcDriverName.Name = "lblMySQLOdbcDriverName"
        Me.lblMySQLOdbcDriverName.Size = New System.Drawing.Size(85, 20)
        Me.lblMySQLOdbcDriverName.TabIndex = 211
        Me.lblMySQLOdbcDriverName.Text = "ODBC Driver"
        Me.lblMySQLOdbcDriverName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMySQLUserName
        '
        Me.txtMySQLUserName.Location = New System.Drawing.Point(112, 94)
        Me.txtMySQLUserName.Name = "txtMySQLUserName"
        Me.txtMySQLUserName.Size = New System.Drawing.Size(222, 20)
        Me.txtMySQLUserName.TabIndex = 208
        '
        'lblMySQLUserName
        '
        Me.lblMySQLUserName.Location = New System.Drawing.Point(12, 94)
        Me.lblMySQLUserName.Name = "lblMySQLUserName"
        Me.lblMySQLUserName.Size = New System.Drawing.Size(94, 20)
        Me.lblMySQLUserName.TabIndex = 207
        Me.lblMySQLUserName.Text = "User Name"
        Me.lblMySQLUserName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMySQLPassword
        '
        Me.txtMySQLPassword.Location = New System.Drawing.Point(112, 120)
        Me.txtMySQLPassword.Name = "txtMySQLPassword"
        Me.txtMySQLPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtMySQLPassword.Size = New System.Drawing.Size(222, 20)
        Me.txtMySQLPassword.TabIndex = 210
        '
        'lblMySQLPassword
        '
        Me.lblMySQLPassword.Location = New System.Drawing.Point(12, 120)
        Me.lblMySQLPassword.Name = "lblMySQLPassword"
        Me.lblMySQLPassword.Size = New System.Drawing.Size(94, 20)
        Me.lblMySQLPassword.TabIndex = 209
        Me.lblMySQLPassword.Text = "Password"
        Me.lblMySQLPassword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMySQLDatabaseName
        '
        Me.txtMySQLDatabaseName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMySQLDatabaseName.Location = New System.Drawing.Point(112, 42)
        Me.txtMySQLDatabaseName.Name = "txtMySQLDatabaseName"
        Me.txtMySQLDatabaseName.Size = New System.Drawing.Size(240, 20)
        Me.txtMySQLDatabaseName.TabIndex = 206
        '
        'lblMySQLDatabaseName
        '
        Me.lblMySQLDatabaseName.Location = New System.Drawing.Point(12, 42)
        Me.lblMySQLDatabaseName.Name = "lblMySQLDatabaseName"
        Me.lblMySQLDatabaseName.Size = New System.Drawing.Size(94, 20)
        Me.lblMySQLDatabaseName.TabIndex = 205
        Me.lblMySQLDatabaseName.Text = "Database"
        Me.lblMySQLDatabaseName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMySQLPortNumber
        '
        Me.txtMySQLPortNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMySQLPortNumber.Location = New System.Drawing.Point(405, 17)
        Me.txtMySQLPortNumber.Name = "txtMySQLPortNumber"
        Me.txtMySQLPortNumber.Size = New System.Drawing.Size(91, 20)
        Me.txtMySQLPortNumber.TabIndex = 204
        '
        'lblMySQLPortNumber
        '
        Me.lblMySQLPortNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMySQLPortNumber.Location = New System.Drawing.Point(370, 16)
        Me.lblMySQLPortNumber.Name = "lblMySQLPortNumber"
        Me.lblMySQLPortNumber.Size = New System.Drawing.Size(33, 20)
        Me.lblMySQLPortNumber.TabIndex = 203
        Me.lblMySQLPortNumber.Text = "Port"
        Me.lblMySQLPortNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMySQLServerName
        '
        Me.txtMySQLServerName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMySQLServerName.Location = New System.Drawing.Point(112, 16)
        Me.txtMySQLServerName.Name = "txtMySQLServerName"
        Me.txtMySQLServerName.Size = New System.Drawing.Size(240, 20)
        Me.txtMySQLServerName.TabIndex = 202
        '
        'lblMySQLServerName
        '
        Me.lblMySQLServerName.Location = New System.Drawing.Point(12, 16)
        Me.lblMySQLServerName.Name = "lblMySQLServerName"
        Me.lblMySQLServerName.Size = New System.Drawing.Size(94, 20)
        Me.lblMySQLServerName.TabIndex = 201
        Me.lblMySQLServerName.Text = "Server Name"
        Me.lblMySQLServerName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabTables
        '
        Me.TabTables.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TabTables.Controls.Add(Me.cmdSelectNone)
        Me.TabTables.Controls.Add(Me.cmdSelectAll)
        Me.TabTables.Controls.Add(Me.lstTables)
        Me.TabTables.Controls.Add(Me.cmdRefreshTableLists)
        Me.TabTables.Controls.Add(Me.cboFilterTableConversion)
        Me.TabTables.Controls.Add(Me.cboTableFilter)
        Me.TabTables.Controls.Add(Me.lblTableFilter)
        Me.TabTables.Location = New System.Drawing.Point(4, 22)
        Me.TabTables.Name = "TabTables"
        Me.TabTables.Padding = New System.Windows.Forms.Padding(3)
        Me.TabTables.Size = New System.Drawing.Size(506, 329)
        Me.TabTables.TabIndex = 3
        Me.TabTables.Text = "Tables"
        '
        'cmdSelectNone
        '
        Me.cmdSelectNone.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSelectNone.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdSelectNone.Location = New System.Drawing.Point(400, 107)
        Me.cmdSelectNone.Name = "cmdSelectNone"
        Me.cmdSelectNone.Size = New System.Drawing.Size(100, 30)
        Me.cmdSelectNone.TabIndex = 207
        Me.cmdSelectNone.Text = "Select &None"
        Me.cmdSelectNone.UseVisualStyleBackColor = True
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSelectAll.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdSelectAll.Location = New System.Drawing.Point(400, 71)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(100, 30)
        Me.cmdSelectAll.TabIndex = 206
        Me.cmdSelectAll.Text = "Select &All"
        Me.cmdSelectAll.UseVisualStyleBackColor = True
        '
        'lstTables
        '
        Me.lstTables.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstTables.CheckOnClick = True
        Me.lstTables.FormattingEnabled = True
        Me.lstTables.IntegralHeight = False
        Me.lstTables.Location = New System.Drawing.Point(15, 71)
        Me.lstTables.Name = "lstTables"
        Me.lstTables.Size = New System.Drawing.Size(379, 252)
        Me.lstTables.TabIndex = 205
        '
        'cmdRefreshTableLists
        '
        Me.cmdRefreshTableLists.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRefreshTableLists.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdRefreshTableLists.Location = New System.Drawing.Point(400, 17)
        Me.cmdRefreshTableLists.Name = "cmdRefreshTableLists"
        Me.cmdRefreshTableLists.Size = New System.Drawing.Size(100, 30)
        Me.cmdRefreshTableLists.TabIndex = 204
        Me.cmdRefreshTableLists.Text = "&Refresh"
        Me.cmdRefreshTableLists.UseVisualStyleBackColor = True
        '
        'cboFilterTableConversion
        '
        Me.cboFilterTableConversion.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFilterTableConversion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFilterTableConversion.FormattingEnabled = True
        Me.cboFilterTableConversion.Location = New System.Drawing.Point(62, 44)
        Me.cboFilterTableConversion.MaxDropDownItems = 20
        Me.cboFilterTableConversion.Name = "cboFilterTableConversion"
        Me.cboFilterTableConversion.Size = New System.Drawing.Size(332, 21)
        Me.cboFilterTableConversion.TabIndex = 203
        '
        'cboTableFilter
        '
        Me.cboTableFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTableFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTableFilter.FormattingEnabled = True
        Me.cboTableFilter.Location = New System.Drawing.Point(62, 17)
        Me.cboTableFilter.MaxDropDownItems = 20
        Me.cboTableFilter.Name = "cboTableFilter"
        Me.cboTableFilter.Size = New System.Drawing.Size(332, 21)
        Me.cboTableFilter.TabIndex = 202
        '
        'lblTableFilter
        '
        Me.lblTableFilter.Location = New System.Drawing.Point(12, 16)
        Me.lblTableFilter.Name = "lblTableFilter"
        Me.lblTableFilter.Size = New System.Drawing.Size(44, 20)
        Me.lblTableFilter.TabIndex = 201
        Me.lblTableFilter.Text = "Filter"
        Me.lblTableFilter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabSQLServerOptions
        '
        Me.TabSQLServerOptions.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TabSQLServerOptions.Controls.Add(Me.txtInsertRecordCount)
        Me.TabSQLServerOptions.Controls.Add(Me.lblInsertRecordCount)
        Me.TabSQLServerOptions.Controls.Add(Me.cboInsertMethod)
        Me.TabSQLServerOptions.Controls.Add(Me.lblInsertMethod)
        Me.TabSQLServerOptions.Location = New System.Drawing.Point(4, 22)
        Me.TabSQLServerOptions.Name = "TabSQLServerOptions"
        Me.TabSQLServerOptions.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSQLServerOptions.Size = New System.Drawing.Size(506, 329)
        Me.TabSQLServerOptions.TabIndex = 5
        Me.TabSQLServerOptions.Text = "Options"
        '
        'txtInsertRecordCount
        '
        Me.txtInsertRecordCount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtInsertRecordCount.Location = New System.Drawing.Point(391, 44)
        Me.txtInsertRecordCount.Name = "txtInsertRecordCount"
        Me.txtInsertRecordCount.Size = New System.Drawing.Size(103, 20)
        Me.txtInsertRecordCount.TabIndex = 204
        '
        'lblInsertRecordCount
        '
        Me.lblInsertRecordCount.Location = New System.Drawing.Point(11, 44)
        Me.lblInsertRecordCount.Name = "lblInsertRecordCount"
        Me.lblInsertRecordCount.Size = New System.Drawing.Size(378, 20)
        Me.lblInsertRecordCount.TabIndex = 203
        Me.lblInsertRecordCount.Text = "Number of records to insert per batch for SQL Server databases"
        Me.lblInsertRecordCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboInsertMethod
        '
        Me.cboInsertMethod.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboInsertMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInsertMethod.FormattingEnabled = True
        Me.cboInsertMethod.Location = New System.Drawing.Point(102, 16)
        Me.cboInsertMethod.MaxDropDownItems = 20
        Me.cboInsertMethod.Name = "cboInsertMethod"
        Me.cboInsertMethod.Size = New System.Drawing.Size(392, 21)
        Me.cboInsertMethod.TabIndex = 202
        '
        'lblInsertMethod
        '
        Me.lblInsertMethod.Location = New System.Drawing.Point(11, 16)
        Me.lblInsertMethod.Name = "lblInsertMethod"
        Me.lblInsertMethod.Size = New System.Drawing.Size(85, 20)
        Me.lblInsertMethod.TabIndex = 201
        Me.lblInsertMethod.Text = "Insert Method"
        Me.lblInsertMethod.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fraButtons
        '
        Me.fraButtons.BackColor = System.Drawing.SystemColors.Control
        Me.fraButtons.Controls.Add(Me.cmdTest)
        Me.fraButtons.Controls.Add(Me.cmdOK)
        Me.fraButtons.Controls.Add(Me.cmdHelp)
        Me.fraButtons.Controls.Add(Me.cmdCancel)
        Me.fraButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.fraButtons.Location = New System.Drawing.Point(0, 514)
        Me.fraButtons.Name = "fraButtons"
        Me.fraButtons.Size = New System.Drawing.Size(534, 47)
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
        Me.cmdOK.Location = New System.Drawing.Point(216, 8)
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
        Me.cmdHelp.Location = New System.Drawing.Point(428, 8)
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
        Me.cmdCancel.Location = New System.Drawing.Point(322, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(100, 30)
        Me.cmdCancel.TabIndex = 303
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'FormDataWarehouse
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ClientSize = New System.Drawing.Size(534, 561)
        Me.Controls.Add(Me.fraButtons)
        Me.Controls.Add(Me.tabs)
        Me.Controls.Add(Me.fraDataWarehouse)
        Me.DoubleBuffered = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(550, 600)
        Me.Name = "FormDataWarehouse"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Data Warehouse"
        Me.fraDataWarehouse.ResumeLayout(False)
        Me.fraDataWarehouse.PerformLayout()
        Me.tabs.ResumeLayout(False)
        Me.TabAccessConnection.ResumeLayout(False)
        Me.TabAccessConnection.PerformLayout()
        Me.TabSQLServerConnection.ResumeLayout(False)
        Me.TabSQLServerConnection.PerformLayout()
        Me.TabMySQLConnection.ResumeLayout(False)
        Me.TabMySQLConnection.PerformLayout()
        Me.TabTables.ResumeLayout(False)
        Me.TabSQLServerOptions.ResumeLayout(False)
        Me.TabSQLServerOptions.PerformLayout()
        Me.fraButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents txtDescription As System.Windows.Forms.TextBox
    Private WithEvents lblDescription As System.Windows.Forms.Label
    Private WithEvents txtName As System.Windows.Forms.TextBox
    Private WithEvents lblName As System.Windows.Forms.Label
    Private WithEvents cboDataWarehouseType As System.Windows.Forms.ComboBox
    Private WithEvents lblDataWarehouseType As System.Windows.Forms.Label
    Private WithEvents fraDataWarehouse As System.Windows.Forms.GroupBox
    Private WithEvents fraButtons As System.Windows.Forms.Panel
    Private WithEvents cmdTest As System.Windows.Forms.Button
    Private WithEvents cmdOK As System.Windows.Forms.Button
    Private WithEvents cmdHelp As System.Windows.Forms.Button
    Private WithEvents cmdCancel As System.Windows.Forms.Button
    Private WithEvents TabSQLServerConnection As System.Windows.Forms.TabPage
    Private WithEvents cmdBrowseAccessPath As System.Windows.Forms.Button
    Private WithEvents txtAccessPassword As System.Windows.Forms.TextBox
    Private WithEvents lblAccessPassword As System.Windows.Forms.Label
    Private WithEvents txtAccessPath As System.Windows.Forms.TextBox
    Private WithEvents lblAccessPath As System.Windows.Forms.Label
    Private WithEvents TabTables As System.Windows.Forms.TabPage
    Private WithEvents txtInsertRecordCount As System.Windows.Forms.TextBox
    Private WithEvents lblInsertRecordCount As System.Windows.Forms.Label
    Private WithEvents cboInsertMethod As System.Windows.Forms.ComboBox
    Private WithEvents lblInsertMethod As System.Windows.Forms.Label
    Private WithEvents txtSQLServerDatabaseName As System.Windows.Forms.TextBox
    Private WithEvents lblSQLServerDatabaseName As System.Windows.Forms.Label
    Private WithEvents txtSQLServerServerName As System.Windows.Forms.TextBox
    Private WithEvents lblSQLServerServerName As System.Windows.Forms.Label
    Private WithEvents cboMySQLOdbcDriverName As System.Windows.Forms.ComboBox
    Private WithEvents lblMySQLOdbcDriverName As System.Windows.Forms.Label
    Private WithEvents txtMySQLUserName As System.Windows.Forms.TextBox
    Private WithEvents lblMySQLUserName As System.Windows.Forms.Label
    Private WithEvents txtMySQLPassword As System.Windows.Forms.TextBox
    Private WithEvents lblMySQLPassword As System.Windows.Forms.Label
    Private WithEvents txtMySQLDatabaseName As System.Windows.Forms.TextBox
    Private WithEvents lblMySQLDatabaseName As System.Windows.Forms.Label
    Private WithEvents txtMySQLPortNumber As System.Windows.Forms.TextBox
    Private WithEvents lblMySQLPortNumber As System.Windows.Forms.Label
    Private WithEvents txtMySQLServerName As System.Windows.Forms.TextBox
    Private WithEvents lblMySQLServerName As System.Windows.Forms.Label
    Private WithEvents cboSQLServerODBCDriverName As System.Windows.Forms.ComboBox
    Private WithEvents lblSQLServerODBCDriverName As System.Windows.Forms.Label
    Private WithEvents txtSQLServerUserName As TextBox
    Private WithEvents lblSQLServerUserName As Label
    Private WithEvents txtSQLServerPassword As TextBox
    Private WithEvents lblSQLServerPassword As Label
    Private WithEvents chkSQLServerUseTrustedConnection As CheckBox
    Private WithEvents cmdRefreshTableLists As Button
    Private WithEvents cboFilterTableConversion As ComboBox
    Private WithEvents cboTableFilter As ComboBox
    Private WithEvents lblTableFilter As Label
    Private WithEvents cmdSelectNone As Button
    Private WithEvents cmdSelectAll As Button
    Private WithEvents lstTables As CheckedListBox
    Private WithEvents tabs As TabControl
    Private WithEvents TabAccessConnection As TabPage
    Private WithEvents TabMySQLConnection As TabPage
    Private WithEvents TabSQLServerOptions As TabPage
End Class
