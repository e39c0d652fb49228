<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormTable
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
        Me.txtSystemDataWarehouseName = New System.Windows.Forms.TextBox()
        Me.lblSystemDataWarehouseName = New System.Windows.Forms.Label()
        Me.txtQueryPrefix = New System.Windows.Forms.TextBox()
        Me.lblQueryPrefix = New System.Windows.Forms.Label()
        Me.cboTableType = New System.Windows.Forms.ComboBox()
        Me.lblTableType = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.tabs = New System.Windows.Forms.TabControl()
        Me.tabDepedantTables = New System.Windows.Forms.TabPage()
        Me.cmdSelectNone = New System.Windows.Forms.Button()
        Me.cmdSelectAll = New System.Windows.Forms.Button()
        Me.lstTables = New System.Windows.Forms.CheckedListBox()
        Me.cboTableFilter = New System.Windows.Forms.ComboBox()
        Me.lblTableFilter = New System.Windows.Forms.Label()
        Me.tabArchiving = New System.Windows.Forms.TabPage()
        Me.cmdRemoveUniquenessField = New System.Windows.Forms.Button()
        Me.cmdEditUniquenessField = New System.Windows.Forms.Button()
        Me.cmdAddUniquenessField = New System.Windows.Forms.Button()
        Me.lstUniquenessFields = New System.Windows.Forms.ListBox()
        Me.lblUniquenessFields = New System.Windows.Forms.Label()
        Me.cboParentTable = New System.Windows.Forms.ComboBox()
        Me.lblParentTable = New System.Windows.Forms.Label()
        Me.txtDateFieldName = New System.Windows.Forms.TextBox()
        Me.lblDateFieldName = New System.Windows.Forms.Label()
        Me.txtIDFieldName = New System.Windows.Forms.TextBox()
        Me.lblIDFieldName = New System.Windows.Forms.Label()
        Me.tabConversion = New System.Windows.Forms.TabPage()
        Me.cmdConversionSelectNone = New System.Windows.Forms.Button()
        Me.cmdConversionSelectAll = New System.Windows.Forms.Button()
        Me.lstConversionTables = New System.Windows.Forms.CheckedListBox()
        Me.cboConversionTableFilter = New System.Windows.Forms.ComboBox()
        Me.lblConversionTableFilter = New System.Windows.Forms.Label()
        Me.txtConversionQueryPrefix = New System.Windows.Forms.TextBox()
        Me.lblConversionQueryPrefix = New System.Windows.Forms.Label()
        Me.tabXero = New System.Windows.Forms.TabPage()
        Me.lblXeroScope20 = New System.Windows.Forms.Label()
        Me.txtXeroScope20 = New System.Windows.Forms.TextBox()
        Me.txtXeroConsumeXmlName = New System.Windows.Forms.TextBox()
        Me.txtXeroProvideXmlName = New System.Windows.Forms.TextBox()
        Me.lblXeroConsumeXmlName = New System.Windows.Forms.Label()
        Me.lblXeroProvideXmlName = New System.Windows.Forms.Label()
        Me.txtXeroConsumeProgrammaticID = New System.Windows.Forms.TextBox()
        Me.lblXeroConsumeProgrammaticID = New System.Windows.Forms.Label()
        Me.txtXeroProvideProgrammaticID = New System.Windows.Forms.TextBox()
        Me.lblXeroProvideProgramamticID = New System.Windows.Forms.Label()
        Me.txtXeroScope10a = New System.Windows.Forms.TextBox()
        Me.lblXeroScope10a = New System.Windows.Forms.Label()
        Me.tabDeprecatedNames = New System.Windows.Forms.TabPage()
        Me.cmdRemoveDeprecatedName = New System.Windows.Forms.Button()
        Me.cmdEditDeprecatedName = New System.Windows.Forms.Button()
        Me.cmdAddDeprecatedName = New System.Windows.Forms.Button()
        Me.lstDeprecatedNames = New System.Windows.Forms.ListBox()
        Me.lblDeprecatedNames = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.fraName.SuspendLayout()
        Me.tabs.SuspendLayout()
        Me.tabDepedantTables.SuspendLayout()
        Me.tabArchiving.SuspendLayout()
        Me.tabConversion.SuspendLayout()
        Me.tabXero.SuspendLayout()
        Me.tabDeprecatedNames.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraName
        '
        Me.fraName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraName.Controls.Add(Me.txtSystemDataWarehouseName)
        Me.fraName.Controls.Add(Me.lblSystemDataWarehouseName)
        Me.fraName.Controls.Add(Me.txtQueryPrefix)
        Me.fraName.Controls.Add(Me.lblQueryPrefix)
        Me.fraName.Controls.Add(Me.cboTableType)
        Me.fraName.Controls.Add(Me.lblTableType)
        Me.fraName.Controls.Add(Me.txtName)
        Me.fraName.Controls.Add(Me.lblName)
        Me.fraName.Location = New System.Drawing.Point(8, 8)
        Me.fraName.Name = "fraName"
        Me.fraName.Size = New System.Drawing.Size(465, 83)
        Me.fraName.TabIndex = 0
        '
        'txtSystemDataWarehouseName
        '
        Me.txtSystemDataWarehouseName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSystemDataWarehouseName.Location = New System.Drawing.Point(282, 56)
        Me.txtSystemDataWarehouseName.MinimumSize = New System.Drawing.Size(100, 4)
        Me.txtSystemDataWarehouseName.Name = "txtSystemDataWarehouseName"
        Me.txtSystemDataWarehouseName.Size = New System.Drawing.Size(173, 20)
        Me.txtSystemDataWarehouseName.TabIndex = 9
        '
        'lblSystemDataWarehouseName
        '
        Me.lblSystemDataWarehouseName.Location = New System.Drawing.Point(182, 56)
        Me.lblSystemDataWarehouseName.Name = "lblSystemDataWarehouseName"
        Me.lblSystemDataWarehouseName.Size = New System.Drawing.Size(94, 20)
        Me.lblSystemDataWarehouseName.TabIndex = 8
        Me.lblSystemDataWarehouseName.Text = "Data Warehouse"
        Me.lblSystemDataWarehouseName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtQueryPrefix
        '
        Me.txtQueryPrefix.Location = New System.Drawing.Point(70, 57)
        Me.txtQueryPrefix.MinimumSize = New System.Drawing.Size(100, 4)
        Me.txtQueryPrefix.Name = "txtQueryPrefix"
        Me.txtQueryPrefix.Size = New System.Drawing.Size(106, 20)
        Me.txtQueryPrefix.TabIndex = 7
        '
        'lblQueryPrefix
        '
        Me.lblQueryPrefix.Location = New System.Drawing.Point(0, 56)
        Me.lblQueryPrefix.Name = "lblQueryPrefix"
        Me.lblQueryPrefix.Size = New System.Drawing.Size(100, 20)
        Me.lblQueryPrefix.TabIndex = 6
        Me.lblQueryPrefix.Text = "Query Prefix"
        Me.lblQueryPrefix.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboTableType
        '
        Me.cboTableType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTableType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTableType.FormattingEnabled = True
        Me.cboTableType.Location = New System.Drawing.Point(70, 29)
        Me.cboTableType.MinimumSize = New System.Drawing.Size(200, 0)
        Me.cboTableType.Name = "cboTableType"
        Me.cboTableType.Size = New System.Drawing.Size(200, 21)
        Me.cboTableType.TabIndex = 4
        '
        'lblTableType
        '
        Me.lblTableType.Location = New System.Drawing.Point(0, 30)
        Me.lblTableType.Name = "lblTableType"
        Me.lblTableType.Size = New System.Drawing.Size(100, 20)
        Me.lblTableType.TabIndex = 3
        Me.lblTableType.Text = "Table Type"
        Me.lblTableType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(70, 4)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(385, 20)
        Me.txtName.TabIndex = 2
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(0, 3)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(100, 20)
        Me.lblName.TabIndex = 1
        Me.lblName.Text = "Name"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabs
        '
        Me.tabs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabs.Controls.Add(Me.tabDepedantTables)
        Me.tabs.Controls.Add(Me.tabArchiving)
        Me.tabs.Controls.Add(Me.tabConversion)
        Me.tabs.Controls.Add(Me.tabXero)
        Me.tabs.Controls.Add(Me.tabDeprecatedNames)
        Me.tabs.Location = New System.Drawing.Point(8, 97)
        Me.tabs.Name = "tabs"
        Me.tabs.SelectedIndex = 0
        Me.tabs.Size = New System.Drawing.Size(465, 367)
        Me.tabs.TabIndex = 100
        '
        'tabDepedantTables
        '
        Me.tabDepedantTables.Controls.Add(Me.cmdSelectNone)
        Me.tabDepedantTables.Controls.Add(Me.cmdSelectAll)
        Me.tabDepedantTables.Controls.Add(Me.lstTables)
        Me.tabDepedantTables.Controls.Add(Me.cboTableFilter)
        Me.tabDepedantTables.Controls.Add(Me.lblTableFilter)
        Me.tabDepedantTables.Location = New System.Drawing.Point(4, 22)
        Me.tabDepedantTables.Name = "tabDepedantTables"
        Me.tabDepedantTables.Padding = New System.Windows.Forms.Padding(3)
        Me.tabDepedantTables.Size = New System.Drawing.Size(457, 341)
        Me.tabDepedantTables.TabIndex = 0
        Me.tabDepedantTables.Text = "Dependant Tables"
        Me.tabDepedantTables.UseVisualStyleBackColor = True
        '
        'cmdSelectNone
        '
        Me.cmdSelectNone.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSelectNone.Location = New System.Drawing.Point(351, 69)
        Me.cmdSelectNone.Name = "cmdSelectNone"
        Me.cmdSelectNone.Size = New System.Drawing.Size(100, 30)
        Me.cmdSelectNone.TabIndex = 105
        Me.cmdSelectNone.Text = "Select None"
        Me.cmdSelectNone.UseVisualStyleBackColor = True
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSelectAll.Location = New System.Drawing.Point(351, 33)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(100, 30)
        Me.cmdSelectAll.TabIndex = 104
        Me.cmdSelectAll.Text = "Select All"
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
        Me.lstTables.Location = New System.Drawing.Point(9, 33)
        Me.lstTables.Name = "lstTables"
        Me.lstTables.Size = New System.Drawing.Size(336, 302)
        Me.lstTables.TabIndex = 103
        '
        'cboTableFilter
        '
        Me.cboTableFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTableFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTableFilter.FormattingEnabled = True
        Me.cboTableFilter.Location = New System.Drawing.Point(96, 6)
        Me.cboTableFilter.MaxDropDownItems = 20
        Me.cboTableFilter.Name = "cboTableFilter"
        Me.cboTableFilter.Size = New System.Drawing.Size(249, 21)
        Me.cboTableFilter.TabIndex = 102
        '
        'lblTableFilter
        '
        Me.lblTableFilter.Location = New System.Drawing.Point(6, 7)
        Me.lblTableFilter.Name = "lblTableFilter"
        Me.lblTableFilter.Size = New System.Drawing.Size(93, 20)
        Me.lblTableFilter.TabIndex = 101
        Me.lblTableFilter.Text = "Source Tables"
        Me.lblTableFilter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabArchiving
        '
        Me.tabArchiving.Controls.Add(Me.cmdRemoveUniquenessField)
        Me.tabArchiving.Controls.Add(Me.cmdEditUniquenessField)
        Me.tabArchiving.Controls.Add(Me.cmdAddUniquenessField)
        Me.tabArchiving.Controls.Add(Me.lstUniquenessFields)
        Me.tabArchiving.Controls.Add(Me.lblUniquenessFields)
        Me.tabArchiving.Controls.Add(Me.cboParentTable)
        Me.tabArchiving.Controls.Add(Me.lblParentTable)
        Me.tabArchiving.Controls.Add(Me.txtDateFieldName)
        Me.tabArchiving.Controls.Add(Me.lblDateFieldName)
        Me.tabArchiving.Controls.Add(Me.txtIDFieldName)
        Me.tabArchiving.Controls.Add(Me.lblIDFieldName)
        Me.tabArchiving.Location = New System.Drawing.Point(4, 22)
        Me.tabArchiving.Name = "tabArchiving"
        Me.tabArchiving.Padding = New System.Windows.Forms.Padding(3)
        Me.tabArchiving.Size = New System.Drawing.Size(457, 341)
        Me.tabArchiving.TabIndex = 1
        Me.tabArchiving.Text = "Archiving"
        Me.tabArchiving.UseVisualStyleBackColor = True
        '
        'cmdRemoveUniquenessField
        '
        Me.cmdRemoveUniquenessField.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRemoveUniquenessField.Location = New System.Drawing.Point(351, 183)
        Me.cmdRemoveUniquenessField.Name = "cmdRemoveUniquenessField"
        Me.cmdRemoveUniquenessField.Size = New System.Drawing.Size(100, 30)
        Me.cmdRemoveUniquenessField.TabIndex = 111
        Me.cmdRemoveUniquenessField.Text = "Remove Field"
        Me.cmdRemoveUniquenessField.UseVisualStyleBackColor = True
        '
        'cmdEditUniquenessField
        '
        Me.cmdEditUniquenessField.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEditUniquenessField.Location = New System.Drawing.Point(351, 147)
        Me.cmdEditUniquenessField.Name = "cmdEditUniquenessField"
        Me.cmdEditUniquenessField.Size = New System.Drawing.Size(100, 30)
        Me.cmdEditUniquenessField.TabIndex = 110
        Me.cmdEditUniquenessField.Text = "Edit Field"
        Me.cmdEditUniquenessField.UseVisualStyleBackColor = True
        '
        'cmdAddUniquenessField
        '
        Me.cmdAddUniquenessField.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddUniquenessField.Location = New System.Drawing.Point(351, 111)
        Me.cmdAddUniquenessField.Name = "cmdAddUniquenessField"
        Me.cmdAddUniquenessField.Size = New System.Drawing.Size(100, 30)
        Me.cmdAddUniquenessField.TabIndex = 109
        Me.cmdAddUniquenessField.Text = "Add Field"
        Me.cmdAddUniquenessField.UseVisualStyleBackColor = True
        '
        'lstUniquenessFields
        '
        Me.lstUniquenessFields.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstUniquenessFields.FormattingEnabled = True
        Me.lstUniquenessFields.IntegralHeight = False
        Me.lstUniquenessFields.Location = New System.Drawing.Point(9, 111)
        Me.lstUniquenessFields.Name = "lstUniquenessFields"
        Me.lstUniquenessFields.Size = New System.Drawing.Size(336, 224)
        Me.lstUniquenessFields.TabIndex = 108
        '
        'lblUniquenessFields
        '
        Me.lblUniquenessFields.Location = New System.Drawing.Point(6, 88)
        Me.lblUniquenessFields.Name = "lblUniquenessFields"
        Me.lblUniquenessFields.Size = New System.Drawing.Size(445, 20)
        Me.lblUniquenessFields.TabIndex = 107
        Me.lblUniquenessFields.Text = "Uniqueness Fields"
        Me.lblUniquenessFields.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboParentTable
        '
        Me.cboParentTable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboParentTable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboParentTable.DropDownWidth = 350
        Me.cboParentTable.FormattingEnabled = True
        Me.cboParentTable.Location = New System.Drawing.Point(96, 58)
        Me.cboParentTable.MaxDropDownItems = 30
        Me.cboParentTable.MinimumSize = New System.Drawing.Size(200, 0)
        Me.cboParentTable.Name = "cboParentTable"
        Me.cboParentTable.Size = New System.Drawing.Size(249, 21)
        Me.cboParentTable.TabIndex = 106
        '
        'lblParentTable
        '
        Me.lblParentTable.Location = New System.Drawing.Point(6, 59)
        Me.lblParentTable.Name = "lblParentTable"
        Me.lblParentTable.Size = New System.Drawing.Size(78, 20)
        Me.lblParentTable.TabIndex = 105
        Me.lblParentTable.Text = "Parent Table"
        Me.lblParentTable.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDateFieldName
        '
        Me.txtDateFieldName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDateFieldName.Location = New System.Drawing.Point(96, 32)
        Me.txtDateFieldName.Name = "txtDateFieldName"
        Me.txtDateFieldName.Size = New System.Drawing.Size(249, 20)
        Me.txtDateFieldName.TabIndex = 104
        '
        'lblDateFieldName
        '
        Me.lblDateFieldName.Location = New System.Drawing.Point(6, 32)
        Me.lblDateFieldName.Name = "lblDateFieldName"
        Me.lblDateFieldName.Size = New System.Drawing.Size(78, 20)
        Me.lblDateFieldName.TabIndex = 103
        Me.lblDateFieldName.Text = "Date Field"
        Me.lblDateFieldName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtIDFieldName
        '
        Me.txtIDFieldName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIDFieldName.Location = New System.Drawing.Point(96, 6)
        Me.txtIDFieldName.Name = "txtIDFieldName"
        Me.txtIDFieldName.Size = New System.Drawing.Size(249, 20)
        Me.txtIDFieldName.TabIndex = 102
        '
        'lblIDFieldName
        '
        Me.lblIDFieldName.Location = New System.Drawing.Point(6, 5)
        Me.lblIDFieldName.Name = "lblIDFieldName"
        Me.lblIDFieldName.Size = New System.Drawing.Size(78, 20)
        Me.lblIDFieldName.TabIndex = 101
        Me.lblIDFieldName.Text = "ID Field"
        Me.lblIDFieldName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabConversion
        '
        Me.tabConversion.Controls.Add(Me.cmdConversionSelectNone)
        Me.tabConversion.Controls.Add(Me.cmdConversionSelectAll)
        Me.tabConversion.Controls.Add(Me.lstConversionTables)
        Me.tabConversion.Controls.Add(Me.cboConversionTableFilter)
        Me.tabConversion.Controls.Add(Me.lblConversionTableFilter)
        Me.tabConversion.Controls.Add(Me.txtConversionQueryPrefix)
        Me.tabConversion.Controls.Add(Me.lblConversionQueryPrefix)
        Me.tabConversion.Location = New System.Drawing.Point(4, 22)
        Me.tabConversion.Name = "tabConversion"
        Me.tabConversion.Size = New System.Drawing.Size(457, 341)
        Me.tabConversion.TabIndex = 2
        Me.tabConversion.Text = "Conversion"
        Me.tabConversion.UseVisualStyleBackColor = True
        '
        'cmdConversionSelectNone
        '
        Me.cmdConversionSelectNone.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdConversionSelectNone.Location = New System.Drawing.Point(348, 104)
        Me.cmdConversionSelectNone.Name = "cmdConversionSelectNone"
        Me.cmdConversionSelectNone.Size = New System.Drawing.Size(100, 30)
        Me.cmdConversionSelectNone.TabIndex = 107
        Me.cmdConversionSelectNone.Text = "Select None"
        Me.cmdConversionSelectNone.UseVisualStyleBackColor = True
        '
        'cmdConversionSelectAll
        '
        Me.cmdConversionSelectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdConversionSelectAll.Location = New System.Drawing.Point(348, 68)
        Me.cmdConversionSelectAll.Name = "cmdConversionSelectAll"
        Me.cmdConversionSelectAll.Size = New System.Drawing.Size(100, 30)
        Me.cmdConversionSelectAll.TabIndex = 106
        Me.cmdConversionSelectAll.Text = "Select All"
        Me.cmdConversionSelectAll.UseVisualStyleBackColor = True
        '
        'lstConversionTables
        '
        Me.lstConversionTables.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstConversionTables.CheckOnClick = True
        Me.lstConversionTables.FormattingEnabled = True
        Me.lstConversionTables.IntegralHeight = False
        Me.lstConversionTables.Location = New System.Drawing.Point(6, 68)
        Me.lstConversionTables.Name = "lstConversionTables"
        Me.lstConversionTables.Size = New System.Drawing.Size(336, 270)
        Me.lstConversionTables.TabIndex = 105
        '
        'cboConversionTableFilter
        '
        Me.cboConversionTableFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboConversionTableFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboConversionTableFilter.FormattingEnabled = True
        Me.cboConversionTableFilter.Location = New System.Drawing.Point(93, 41)
        Me.cboConversionTableFilter.MaxDropDownItems = 20
        Me.cboConversionTableFilter.Name = "cboConversionTableFilter"
        Me.cboConversionTableFilter.Size = New System.Drawing.Size(249, 21)
        Me.cboConversionTableFilter.TabIndex = 104
        '
        'lblConversionTableFilter
        '
        Me.lblConversionTableFilter.Location = New System.Drawing.Point(3, 42)
        Me.lblConversionTableFilter.Name = "lblConversionTableFilter"
        Me.lblConversionTableFilter.Size = New System.Drawing.Size(93, 20)
        Me.lblConversionTableFilter.TabIndex = 103
        Me.lblConversionTableFilter.Text = "Source Tables"
        Me.lblConversionTableFilter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtConversionQueryPrefix
        '
        Me.txtConversionQueryPrefix.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtConversionQueryPrefix.Location = New System.Drawing.Point(142, 10)
        Me.txtConversionQueryPrefix.MinimumSize = New System.Drawing.Size(200, 4)
        Me.txtConversionQueryPrefix.Name = "txtConversionQueryPrefix"
        Me.txtConversionQueryPrefix.Size = New System.Drawing.Size(312, 20)
        Me.txtConversionQueryPrefix.TabIndex = 102
        '
        'lblConversionQueryPrefix
        '
        Me.lblConversionQueryPrefix.Location = New System.Drawing.Point(3, 10)
        Me.lblConversionQueryPrefix.Name = "lblConversionQueryPrefix"
        Me.lblConversionQueryPrefix.Size = New System.Drawing.Size(133, 20)
        Me.lblConversionQueryPrefix.TabIndex = 101
        Me.lblConversionQueryPrefix.Text = "Conversion Query Prefix"
        Me.lblConversionQueryPrefix.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabXero
        '
        Me.tabXero.Controls.Add(Me.lblXeroScope20)
        Me.tabXero.Controls.Add(Me.txtXeroScope20)
        Me.tabXero.Controls.Add(Me.txtXeroConsumeXmlName)
        Me.tabXero.Controls.Add(Me.txtXeroProvideXmlName)
        Me.tabXero.Controls.Add(Me.lblXeroConsumeXmlName)
        Me.tabXero.Controls.Add(Me.lblXeroProvideXmlName)
        Me.tabXero.Controls.Add(Me.txtXeroConsumeProgrammaticID)
        Me.tabXero.Controls.Add(Me.lblXeroConsumeProgrammaticID)
        Me.tabXero.Controls.Add(Me.txtXeroProvideProgrammaticID)
        Me.tabXero.Controls.Add(Me.lblXeroProvideProgramamticID)
        Me.tabXero.Controls.Add(Me.txtXeroScope10a)
        Me.tabXero.Controls.Add(Me.lblXeroScope10a)
        Me.tabXero.Location = New System.Drawing.Point(4, 22)
        Me.tabXero.Name = "tabXero"
        Me.tabXero.Size = New System.Drawing.Size(457, 341)
        Me.tabXero.TabIndex = 3
        Me.tabXero.Text = "Xero"
        Me.tabXero.UseVisualStyleBackColor = True
        '
        'lblXeroScope20
        '
        Me.lblXeroScope20.Location = New System.Drawing.Point(3, 36)
        Me.lblXeroScope20.Name = "lblXeroScope20"
        Me.lblXeroScope20.Size = New System.Drawing.Size(93, 20)
        Me.lblXeroScope20.TabIndex = 103
        Me.lblXeroScope20.Text = "Xero Scope 20"
        Me.lblXeroScope20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtXeroScope20
        '
        Me.txtXeroScope20.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtXeroScope20.Location = New System.Drawing.Point(102, 37)
        Me.txtXeroScope20.MinimumSize = New System.Drawing.Size(200, 4)
        Me.txtXeroScope20.Name = "txtXeroScope20"
        Me.txtXeroScope20.Size = New System.Drawing.Size(349, 20)
        Me.txtXeroScope20.TabIndex = 104
        '
        'txtXeroConsumeXmlName
        '
        Me.txtXeroConsumeXmlName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtXeroConsumeXmlName.Location = New System.Drawing.Point(351, 117)
        Me.txtXeroConsumeXmlName.MinimumSize = New System.Drawing.Size(100, 4)
        Me.txtXeroConsumeXmlName.Name = "txtXeroConsumeXmlName"
        Me.txtXeroConsumeXmlName.Size = New System.Drawing.Size(100, 20)
        Me.txtXeroConsumeXmlName.TabIndex = 112
        '
        'txtXeroProvideXmlName
        '
        Me.txtXeroProvideXmlName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtXeroProvideXmlName.Location = New System.Drawing.Point(351, 91)
        Me.txtXeroProvideXmlName.MinimumSize = New System.Drawing.Size(100, 4)
        Me.txtXeroProvideXmlName.Name = "txtXeroProvideXmlName"
        Me.txtXeroProvideXmlName.Size = New System.Drawing.Size(100, 20)
        Me.txtXeroProvideXmlName.TabIndex = 108
        '
        'lblXeroConsumeXmlName
        '
        Me.lblXeroConsumeXmlName.Location = New System.Drawing.Point(302, 115)
        Me.lblXeroConsumeXmlName.Name = "lblXeroConsumeXmlName"
        Me.lblXeroConsumeXmlName.Size = New System.Drawing.Size(43, 20)
        Me.lblXeroConsumeXmlName.TabIndex = 111
        Me.lblXeroConsumeXmlName.Text = "Name"
        Me.lblXeroConsumeXmlName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblXeroProvideXmlName
        '
        Me.lblXeroProvideXmlName.Location = New System.Drawing.Point(302, 90)
        Me.lblXeroProvideXmlName.Name = "lblXeroProvideXmlName"
        Me.lblXeroProvideXmlName.Size = New System.Drawing.Size(43, 20)
        Me.lblXeroProvideXmlName.TabIndex = 107
        Me.lblXeroProvideXmlName.Text = "Name"
        Me.lblXeroProvideXmlName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtXeroConsumeProgrammaticID
        '
        Me.txtXeroConsumeProgrammaticID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtXeroConsumeProgrammaticID.Location = New System.Drawing.Point(102, 115)
        Me.txtXeroConsumeProgrammaticID.MinimumSize = New System.Drawing.Size(150, 4)
        Me.txtXeroConsumeProgrammaticID.Name = "txtXeroConsumeProgrammaticID"
        Me.txtXeroConsumeProgrammaticID.Size = New System.Drawing.Size(194, 20)
        Me.txtXeroConsumeProgrammaticID.TabIndex = 110
        '
        'lblXeroConsumeProgrammaticID
        '
        Me.lblXeroConsumeProgrammaticID.Location = New System.Drawing.Point(3, 115)
        Me.lblXeroConsumeProgrammaticID.Name = "lblXeroConsumeProgrammaticID"
        Me.lblXeroConsumeProgrammaticID.Size = New System.Drawing.Size(102, 20)
        Me.lblXeroConsumeProgrammaticID.TabIndex = 109
        Me.lblXeroConsumeProgrammaticID.Text = "Xero Consume ID"
        Me.lblXeroConsumeProgrammaticID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtXeroProvideProgrammaticID
        '
        Me.txtXeroProvideProgrammaticID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtXeroProvideProgrammaticID.Location = New System.Drawing.Point(102, 89)
        Me.txtXeroProvideProgrammaticID.MinimumSize = New System.Drawing.Size(150, 4)
        Me.txtXeroProvideProgrammaticID.Name = "txtXeroProvideProgrammaticID"
        Me.txtXeroProvideProgrammaticID.Size = New System.Drawing.Size(194, 20)
        Me.txtXeroProvideProgrammaticID.TabIndex = 106
        '
        'lblXeroProvideProgramamticID
        '
        Me.lblXeroProvideProgramamticID.Location = New System.Drawing.Point(3, 89)
        Me.lblXeroProvideProgramamticID.Name = "lblXeroProvideProgramamticID"
        Me.lblXeroProvideProgramamticID.Size = New System.Drawing.Size(102, 20)
        Me.lblXeroProvideProgramamticID.TabIndex = 105
        Me.lblXeroProvideProgramamticID.Text = "Xero Provide ID"
        Me.lblXeroProvideProgramamticID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtXeroScope10a
        '
        Me.txtXeroScope10a.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtXeroScope10a.Location = New System.Drawing.Point(102, 11)
        Me.txtXeroScope10a.MinimumSize = New System.Drawing.Size(200, 4)
        Me.txtXeroScope10a.Name = "txtXeroScope10a"
        Me.txtXeroScope10a.Size = New System.Drawing.Size(349, 20)
        Me.txtXeroScope10a.TabIndex = 102
        '
        'lblXeroScope10a
        '
        Me.lblXeroScope10a.Location = New System.Drawing.Point(3, 10)
        Me.lblXeroScope10a.Name = "lblXeroScope10a"
        Me.lblXeroScope10a.Size = New System.Drawing.Size(93, 20)
        Me.lblXeroScope10a.TabIndex = 101
        Me.lblXeroScope10a.Text = "Xero Scope 10a"
        Me.lblXeroScope10a.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabDeprecatedNames
        '
        Me.tabDeprecatedNames.Controls.Add(Me.cmdRemoveDeprecatedName)
        Me.tabDeprecatedNames.Controls.Add(Me.cmdEditDeprecatedName)
        Me.tabDeprecatedNames.Controls.Add(Me.cmdAddDeprecatedName)
        Me.tabDeprecatedNames.Controls.Add(Me.lstDeprecatedNames)
        Me.tabDeprecatedNames.Controls.Add(Me.lblDeprecatedNames)
        Me.tabDeprecatedNames.Location = New System.Drawing.Point(4, 22)
        Me.tabDeprecatedNames.Name = "tabDeprecatedNames"
        Me.tabDeprecatedNames.Padding = New System.Windows.Forms.Padding(3)
        Me.tabDeprecatedNames.Size = New System.Drawing.Size(457, 341)
        Me.tabDeprecatedNames.TabIndex = 4
        Me.tabDeprecatedNames.Text = "Deprecated Names"
        Me.tabDeprecatedNames.UseVisualStyleBackColor = True
        '
        'cmdRemoveDeprecatedName
        '
        Me.cmdRemoveDeprecatedName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRemoveDeprecatedName.Location = New System.Drawing.Point(348, 105)
        Me.cmdRemoveDeprecatedName.Name = "cmdRemoveDeprecatedName"
        Me.cmdRemoveDeprecatedName.Size = New System.Drawing.Size(100, 30)
        Me.cmdRemoveDeprecatedName.TabIndex = 116
        Me.cmdRemoveDeprecatedName.Text = "Remove Name"
        Me.cmdRemoveDeprecatedName.UseVisualStyleBackColor = True
        '
        'cmdEditDeprecatedName
        '
        Me.cmdEditDeprecatedName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEditDeprecatedName.Location = New System.Drawing.Point(348, 69)
        Me.cmdEditDeprecatedName.Name = "cmdEditDeprecatedName"
        Me.cmdEditDeprecatedName.Size = New System.Drawing.Size(100, 30)
        Me.cmdEditDeprecatedName.TabIndex = 115
        Me.cmdEditDeprecatedName.Text = "Edit Name"
        Me.cmdEditDeprecatedName.UseVisualStyleBackColor = True
        '
        'cmdAddDeprecatedName
        '
        Me.cmdAddDeprecatedName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddDeprecatedName.Location = New System.Drawing.Point(348, 33)
        Me.cmdAddDeprecatedName.Name = "cmdAddDeprecatedName"
        Me.cmdAddDeprecatedName.Size = New System.Drawing.Size(100, 30)
        Me.cmdAddDeprecatedName.TabIndex = 114
        Me.cmdAddDeprecatedName.Text = "Add Name"
        Me.cmdAddDeprecatedName.UseVisualStyleBackColor = True
        '
        'lstDeprecatedNames
        '
        Me.lstDeprecatedNames.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstDeprecatedNames.FormattingEnabled = True
        Me.lstDeprecatedNames.IntegralHeight = False
        Me.lstDeprecatedNames.Location = New System.Drawing.Point(6, 33)
        Me.lstDeprecatedNames.Name = "lstDeprecatedNames"
        Me.lstDeprecatedNames.Size = New System.Drawing.Size(336, 302)
        Me.lstDeprecatedNames.TabIndex = 113
        '
        'lblDeprecatedNames
        '
        Me.lblDeprecatedNames.Location = New System.Drawing.Point(3, 10)
        Me.lblDeprecatedNames.Name = "lblDeprecatedNames"
        Me.lblDeprecatedNames.Size = New System.Drawing.Size(445, 20)
        Me.lblDeprecatedNames.TabIndex = 112
        Me.lblDeprecatedNames.Text = "Deprecated Names"
        Me.lblDeprecatedNames.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(267, 470)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(100, 30)
        Me.cmdOK.TabIndex = 200
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(373, 470)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(100, 30)
        Me.cmdCancel.TabIndex = 201
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'FormTable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(484, 511)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.tabs)
        Me.Controls.Add(Me.fraName)
        Me.DoubleBuffered = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 550)
        Me.Name = "FormTable"
        Me.Padding = New System.Windows.Forms.Padding(8)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Table"
        Me.fraName.ResumeLayout(False)
        Me.fraName.PerformLayout()
        Me.tabs.ResumeLayout(False)
        Me.tabDepedantTables.ResumeLayout(False)
        Me.tabArchiving.ResumeLayout(False)
        Me.tabArchiving.PerformLayout()
        Me.tabConversion.ResumeLayout(False)
        Me.tabConversion.PerformLayout()
        Me.tabXero.ResumeLayout(False)
        Me.tabXero.PerformLayout()
        Me.tabDeprecatedNames.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents fraName As System.Windows.Forms.Panel
    Private WithEvents txtQueryPrefix As System.Windows.Forms.TextBox
    Private WithEvents lblQueryPrefix As System.Windows.Forms.Label
    Private WithEvents cboTableType As System.Windows.Forms.ComboBox
    Private WithEvents lblTableType As System.Windows.Forms.Label
    Private WithEvents txtName As System.Windows.Forms.TextBox
    Private WithEvents lblName As System.Windows.Forms.Label
    Private WithEvents cboTableFilter As System.Windows.Forms.ComboBox
    Private WithEvents lblTableFilter As System.Windows.Forms.Label
    Private WithEvents cmdOK As System.Windows.Forms.Button
    Private WithEvents cmdCancel As System.Windows.Forms.Button
    Private WithEvents tabDepedantTables As System.Windows.Forms.TabPage
    Private WithEvents tabArchiving As System.Windows.Forms.TabPage
    Private WithEvents cmdSelectNone As System.Windows.Forms.Button
    Private WithEvents cmdSelectAll As System.Windows.Forms.Button
    Private WithEvents lstTables As System.Windows.Forms.CheckedListBox
    Private WithEvents tabConversion As System.Windows.Forms.TabPage
    Private WithEvents cmdRemoveUniquenessField As System.Windows.Forms.Button
    Private WithEvents cmdEditUniquenessField As System.Windows.Forms.Button
    Private WithEvents cmdAddUniquenessField As System.Windows.Forms.Button
    Private WithEvents lstUniquenessFields As System.Windows.Forms.ListBox
    Private WithEvents lblUniquenessFields As System.Windows.Forms.Label
    Private WithEvents cboParentTable As System.Windows.Forms.ComboBox
    Private WithEvents lblParentTable As System.Windows.Forms.Label
    Private WithEvents txtDateFieldName As System.Windows.Forms.TextBox
    Private WithEvents lblDateFieldName As System.Windows.Forms.Label
    Private WithEvents txtIDFieldName As System.Windows.Forms.TextBox
    Private WithEvents lblIDFieldName As System.Windows.Forms.Label
    Private WithEvents cmdConversionSelectNone As System.Windows.Forms.Button
    Private WithEvents cmdConversionSelectAll As System.Windows.Forms.Button
    Private WithEvents lstConversionTables As System.Windows.Forms.CheckedListBox
    Private WithEvents cboConversionTableFilter As System.Windows.Forms.ComboBox
    Private WithEvents lblConversionTableFilter As System.Windows.Forms.Label
    Private WithEvents txtConversionQueryPrefix As System.Windows.Forms.TextBox
    Private WithEvents lblConversionQueryPrefix As System.Windows.Forms.Label
    Private WithEvents tabs As System.Windows.Forms.TabControl
    Private WithEvents tabXero As System.Windows.Forms.TabPage
    Private WithEvents txtXeroScope10a As System.Windows.Forms.TextBox
    Private WithEvents lblXeroScope10a As System.Windows.Forms.Label
    Private WithEvents txtXeroConsumeProgrammaticID As System.Windows.Forms.TextBox
    Private WithEvents lblXeroConsumeProgrammaticID As System.Windows.Forms.Label
    Private WithEvents txtXeroProvideProgrammaticID As System.Windows.Forms.TextBox
    Private WithEvents lblXeroProvideProgramamticID As System.Windows.Forms.Label
    Private WithEvents txtSystemDataWarehouseName As System.Windows.Forms.TextBox
    Private WithEvents lblSystemDataWarehouseName As System.Windows.Forms.Label
    Private WithEvents tabDeprecatedNames As System.Windows.Forms.TabPage
    Private WithEvents cmdRemoveDeprecatedName As System.Windows.Forms.Button
    Private WithEvents cmdEditDeprecatedName As System.Windows.Forms.Button
    Private WithEvents cmdAddDeprecatedName As System.Windows.Forms.Button
    Private WithEvents lstDeprecatedNames As System.Windows.Forms.ListBox
    Private WithEvents lblDeprecatedNames As System.Windows.Forms.Label
    Private WithEvents lblXeroConsumeXmlName As System.Windows.Forms.Label
    Private WithEvents lblXeroProvideXmlName As System.Windows.Forms.Label
    Private WithEvents txtXeroConsumeXmlName As System.Windows.Forms.TextBox
    Private WithEvents txtXeroProvideXmlName As System.Windows.Forms.TextBox
    Private WithEvents txtXeroScope20 As System.Windows.Forms.TextBox
    Private WithEvents lblXeroScope20 As System.Windows.Forms.Label
End Class
