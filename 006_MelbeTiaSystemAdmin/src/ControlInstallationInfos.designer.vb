<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlInstallationInfos
    Inherits System.Windows.Forms.UserControl

    'UserControl1 overrides dispose to clean up the component list.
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
        Me.lstInstallations = New System.Windows.Forms.ListView()
        Me.lblList = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lstInstallations
        '
        Me.lstInstallations.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstInstallations.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstInstallations.FullRowSelect = True
        Me.lstInstallations.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstInstallations.HideSelection = False
        Me.lstInstallations.Location = New System.Drawing.Point(8, 29)
        Me.lstInstallations.MultiSelect = False
        Me.lstInstallations.Name = "lstInstallations"
        Me.lstInstallations.Size = New System.Drawing.Size(539, 324)
        Me.lstInstallations.TabIndex = 7
        Me.lstInstallations.UseCompatibleStateImageBehavior = False
        Me.lstInstallations.View = System.Windows.Forms.View.Details
        '
        'lblList
        '
        Me.lblList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblList.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblList.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblList.ForeColor = System.Drawing.Color.White
        Me.lblList.Location = New System.Drawing.Point(8, 8)
        Me.lblList.Margin = New System.Windows.Forms.Padding(8)
        Me.lblList.Name = "lblList"
        Me.lblList.Size = New System.Drawing.Size(539, 22)
        Me.lblList.TabIndex = 6
        Me.lblList.Text = "List of Installations"
        Me.lblList.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ControlInstallationInfos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lstInstallations)
        Me.Controls.Add(Me.lblList)
        Me.DoubleBuffered = True
        Me.Name = "ControlInstallationInfos"
        Me.Size = New System.Drawing.Size(555, 366)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents lstInstallations As System.Windows.Forms.ListView
    Private WithEvents lblList As System.Windows.Forms.Label

End Class
