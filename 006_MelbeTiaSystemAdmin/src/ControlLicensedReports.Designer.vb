Imports MelbeTia.Core.Resources
Imports System.Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend NotInheritable Class ControlLicensedReports
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.lblList = New System.Windows.Forms.Label()
        Me.cmdRemoveReport = New System.Windows.Forms.Button()
        Me.cmdEditReport = New System.Windows.Forms.Button()
        Me.cmdAddReport = New System.Windows.Forms.Button()
        Me.lstReports = New System.Windows.Forms.ListView()
        Me.SuspendLayout()
        '
        'lblList
        '
        Me.lblList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblList.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblList.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblList.ForeColor = System.Drawing.Color.White
        Me.lblList.Location = New System.Drawing.Point(8, 5)
        Me.lblList.Margin = New System.Windows.Forms.Padding(8)
        Me.lblList.Name = "lblList"
        Me.lblList.Size = New System.Drawing.Size(346, 22)
        Me.lblList.TabIndex = 1
        Me.lblList.Text = "List of Reports"
        Me.lblList.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdRemoveReport
        '
        Me.cmdRemoveReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRemoveReport.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemoveReport.Location = New System.Drawing.Point(362, 86)
        Me.cmdRemoveReport.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdRemoveReport.Name = "cmdRemoveReport"
        Me.cmdRemoveReport.Size = New System.Drawing.Size(184, 30)
        Me.cmdRemoveReport.TabIndex = 5
        Me.cmdRemoveReport.Text = "&Remove Report"
        Me.cmdRemoveReport.UseVisualStyleBackColor = False
        '
        'cmdEditReport
        '
        Me.cmdEditReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEditReport.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEditReport.Location = New System.Drawing.Point(362, 56)
        Me.cmdEditReport.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdEditReport.Name = "cmdEditReport"
        Me.cmdEditReport.Size = New System.Drawing.Size(184, 30)
        Me.cmdEditReport.TabIndex = 4
        Me.cmdEditReport.Text = "&Edit Report"
        Me.cmdEditReport.UseVisualStyleBackColor = False
        '
        'cmdAddReport
        '
        Me.cmdAddReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddReport.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddReport.Location = New System.Drawing.Point(362, 26)
        Me.cmdAddReport.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdAddReport.Name = "cmdAddReport"
        Me.cmdAddReport.Size = New System.Drawing.Size(184, 30)
        Me.cmdAddReport.TabIndex = 3
        Me.cmdAddReport.Text = "&Add Report"
        Me.cmdAddReport.UseVisualStyleBackColor = False
        '
        'lstReports
        '
        Me.lstReports.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstReports.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstReports.FullRowSelect = True
        Me.lstReports.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstReports.HideSelection = False
        Me.lstReports.Location = New System.Drawing.Point(8, 26)
        Me.lstReports.MultiSelect = False
        Me.lstReports.Name = "lstReports"
        Me.lstReports.Size = New System.Drawing.Size(346, 324)
        Me.lstReports.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstReports.TabIndex = 2
        Me.lstReports.UseCompatibleStateImageBehavior = False
        Me.lstReports.View = System.Windows.Forms.View.Details
        '
        'ControlLicensedReports
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lstReports)
        Me.Controls.Add(Me.lblList)
        Me.Controls.Add(Me.cmdRemoveReport)
        Me.Controls.Add(Me.cmdEditReport)
        Me.Controls.Add(Me.cmdAddReport)
        Me.DoubleBuffered = True
        Me.Name = "ControlLicensedReports"
        Me.Size = New System.Drawing.Size(555, 366)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents lblList As System.Windows.Forms.Label
    Private WithEvents cmdRemoveReport As System.Windows.Forms.Button
    Private WithEvents cmdEditReport As System.Windows.Forms.Button
    Private WithEvents cmdAddReport As System.Windows.Forms.Button
    Private WithEvents lstReports As System.Windows.Forms.ListView
End Class
