' Lets an administrator list, add, edit and remove the system products of the active app space,
' following the same layout and flow as the reports control. Setting ActiveAppSpace caches the
' space's SystemProducts collection, which the list, the buttons and the dialogs all use, so it
' must be set before RefreshDisplay. Button handlers refresh the list and buttons only when their
' operation returns True. The current product is read from the selected list item's Tag.
Imports MelbeTia.Data.Configuration
Friend Class ControlProducts
    Implements ISystemAdminControl

    Private m_objActiveAppSpace As ActiveAppSpace
    Private m_objSystemProducts As SystemProducts
    Private m_bolLoading As Boolean
    ''' <summary>
    ''' A non-null space supplies its SystemProducts, and Nothing clears the cached collection.
    ''' </summary>
    Public Property ActiveAppSpace As ActiveAppSpace
        Get
            Return m_objActiveAppSpace
        End Get
        Set(value As ActiveAppSpace)
            m_objActiveAppSpace = value
            If m_objActiveAppSpace IsNot Nothing Then
                m_objSystemProducts = m_objActiveAppSpace.SystemProducts
            Else
                m_objSystemProducts = Nothing
            End If
        End Set
    End Property
    Public Overrides Function ToString() As String
        Return "Products"
    End Function
    ''' <summary>
    ''' Matches the same instance or the string "Products", the name ToString returns.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If MyBase.Equals(obj) Then
            Return True
        ElseIf Me.ToString().Equals(obj) Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Sub RefreshDisplay() Implements ISystemAdminControl.RefreshDisplay
        On Error Resume Next
        Me.PopulateList()
        Me.PopulateButtons()
    End Sub

    Public Shadows Property Visible As Boolean Implements ISystemAdminControl.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(value As Boolean)
            MyBase.Visible = value
        End Set
    End Property

    Private Sub cmdAddProduct_Click(sender As Object, e As EventArgs) Handles cmdAddProduct.Click
        If AddNewSystemProduct() Then
            Me.PopulateList()
            Me.PopulateButtons()
            Me.lstProducts.Focus()
        End If
    End Sub
    Private Sub cmdEditProduct_Click(sender As Object, e As EventArgs) Handles cmdEditProduct.Click
        If EditSystemProduct() Then
            Me.PopulateList()
            Me.PopulateButtons()
            Me.lstProducts.Focus()
        End If
    End Sub
    Private Sub cmdRemoveProduct_Click(sender As Object, e As EventArgs) Handles cmdRemoveProduct.Click
        If DeleteSelectedSystemProduct() Then
            Me.PopulateList()
            Me.PopulateButtons()
            Me.lstProducts.Focus()
        End If
    End Sub
    Private Sub PopulateList()
        Dim objProduct As SystemProduct
        Dim objOldProduct As SystemProduct
        Dim objLvItem As ListViewItem
        Dim objNewLvItem As ListViewItem = Nothing

        ' Read before the items are cleared so the same product can be reselected after the
        ' rebuild.
        objOldProduct = Me.GetSelectedSystemProduct()
        Me.lstProducts.Columns.Clear()
        Me.lstProducts.Columns.Add("Product Name", 300, HorizontalAlignment.Left)
        Me.lstProducts.Columns.Add("Product Code", 100, HorizontalAlignment.Center)
        Me.lstProducts.Items.Clear()
        For Each objProduct In Me.m_objSystemProducts
            ' Product codes use default ToString formatting, unlike report codes, which take
            ' LICENSE_CODE_FORMAT.
            objLvItem = New ListViewItem(New String() {objProduct.ProductName, objProduct.ProductCode.ToString()})
            objLvItem.Tag = objProduct
            Me.lstProducts.Items.Add(objLvItem)
            ' When no rebuilt product equals the old selection, for example after a removal, the
            ' first row is selected instead.
            If objProduct.Equals(objOldProduct) Then
                objNewLvItem = objLvItem
            End If
        Next
        If objNewLvItem IsNot Nothing Then
            objNewLvItem.Selected = True
            Me.lstProducts.FocusedItem = objNewLvItem
            Me.lstProducts.TopItem = objNewLvItem
        Else
            If Me.lstProducts.Items.Count > 0 Then
                Me.lstProducts.Items(0).Selected = True
                Me.lstProducts.Items(0).Focused = True
            End If
        End If
    End Sub
    Private Sub PopulateButtons()
        Me.cmdAddProduct.Enabled = True
        ' These read the collection's own Count rather than the list rows, so m_objSystemProducts
        ' must be set; an empty collection leaves only Add enabled.
        Me.cmdEditProduct.Enabled = (m_objSystemProducts.Count > 0)
        Me.cmdRemoveProduct.Enabled = (m_objSystemProducts.Count > 0)
    End Sub

    Private Function AddNewSystemProduct() As Boolean
        On Error Resume Next
        ' New products come from SystemProducts.CreateNewProduct; if an error is raised, the
        ' function ends with its default False and no refresh follows.
        Return Dialogs.ShowEditProduct(m_objSystemProducts, SystemProducts.CreateNewProduct())
    End Function
    Private Function EditSystemProduct() As Boolean
        On Error Resume Next
        Dim objProduct As SystemProduct
        objProduct = GetSelectedSystemProduct()
        If objProduct IsNot Nothing Then
            Return Dialogs.ShowEditProduct(m_objSystemProducts, objProduct)
        Else
            ' The no-selection case returns False explicitly after the message, so the caller does
            ' not refresh.
            MessageBox.Show("No products selected.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
    End Function
    Private Function DeleteSelectedSystemProduct() As Boolean
        Dim bolFinalizeDelete As Boolean
        Try
            ' The user is asked before the selection is read, and the answer alone sets the
            ' result: Yes returns True and triggers the refresh, while No returns False with
            ' nothing removed.
            bolFinalizeDelete = (MessageBox.Show("Are you sure you wisht to deleted the selected product?", "Question", _
                                 MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes)
            If bolFinalizeDelete Then
                Dim objProduct As SystemProduct
                objProduct = GetSelectedSystemProduct()
                m_objSystemProducts.RemoveProduct(objProduct)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
        Return bolFinalizeDelete
    End Function
    Private Function GetSelectedSystemProduct() As SystemProduct
        ' With nothing selected, SelectedItems(0) raises an error that is skipped, so the function
        ' returns its default of Nothing.
        On Error Resume Next
        Return lstProducts.SelectedItems(0).Tag
    End Function
End Class
