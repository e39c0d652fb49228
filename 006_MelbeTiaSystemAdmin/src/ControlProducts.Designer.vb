Imports MelbeTia.Core.Resources
Imports System.Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend NotInheritable Class ControlProducts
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
        Me.cmdRemoveProduct = New System.Windows.Forms.Button()
        Me.cmdEditProduct = New System.Windows.Forms.Button()
        Me.cmdAddProduct = New System.Windows.Forms.Button()
        Me.lblList = New System.Windows.Forms.Label()
        Me.lstProducts = New System.Windows.Forms.ListView()
        Me.SuspendLayout()
        '
        'cmdRemoveProduct
        '
        Me.cmdRemoveProduct.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRemoveProduct.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemoveProduct.Location = New System.Drawing.Point(362, 89)
        Me.cmdRemoveProduct.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdRemoveProduct.Name = "cmdRemoveProduct"
        Me.cmdRemoveProduct.Size = New System.Drawing.Size(184, 30)
        Me.cmdRemoveProduct.TabIndex = 5
        Me.cmdRemoveProduct.Text = "&Remove Product"
        Me.cmdRemoveProduct.UseVisualStyleBackColor = False
        '
        'cmdEditProduct
        '
        Me.cmdEditProduct.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEditProduct.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEditProduct.Location = New System.Drawing.Point(362, 59)
        Me.cmdEditProduct.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdEditProduct.Name = "cmdEditProduct"
        Me.cmdEditProduct.Size = New System.Drawing.Size(184, 30)
        Me.cmdEditProduct.TabIndex = 4
        Me.cmdEditProduct.Text = "&Edit Product"
        Me.cmdEditProduct.UseVisualStyleBackColor = False
        '
        'cmdAddProduct
        '
        Me.cmdAddProduct.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddProduct.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddProduct.Location = New System.Drawing.Point(362, 29)
        Me.cmdAddProduct.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdAddProduct.Name = "cmdAddProduct"
        Me.cmdAddProduct.Size = New System.Drawing.Size(184, 30)
        Me.cmdAddProduct.TabIndex = 3
        Me.cmdAddProduct.Text = "&Add Product"
        Me.cmdAddProduct.UseVisualStyleBackColor = False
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
        Me.lblList.Size = New System.Drawing.Size(346, 22)
        Me.lblList.TabIndex = 1
        Me.lblList.Text = "List of Products"
        Me.lblList.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lstProducts
        '
        Me.lstProducts.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstProducts.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstProducts.FullRowSelect = True
        Me.lstProducts.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstProducts.HideSelection = False
        Me.lstProducts.Location = New System.Drawing.Point(8, 29)
        Me.lstProducts.MultiSelect = False
        Me.lstProducts.Name = "lstProducts"
        Me.lstProducts.Size = New System.Drawing.Size(346, 314)
        Me.lstProducts.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstProducts.TabIndex = 2
        Me.lstProducts.UseCompatibleStateImageBehavior = False
        Me.lstProducts.View = System.Windows.Forms.View.Details
        '
        'ControlProducts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lstProducts)
        Me.Controls.Add(Me.lblList)
        Me.Controls.Add(Me.cmdRemoveProduct)
        Me.Controls.Add(Me.cmdEditProduct)
        Me.Controls.Add(Me.cmdAddProduct)
        Me.DoubleBuffered = True
        Me.Name = "ControlProducts"
        Me.Size = New System.Drawing.Size(555, 359)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents cmdRemoveProduct As System.Windows.Forms.Button
    Private WithEvents cmdEditProduct As System.Windows.Forms.Button
    Private WithEvents cmdAddProduct As System.Windows.Forms.Button
    Private WithEvents lblList As System.Windows.Forms.Label
    Private WithEvents lstProducts As System.Windows.Forms.ListView
End Class
