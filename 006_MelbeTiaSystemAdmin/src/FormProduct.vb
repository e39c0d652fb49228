' Edits a new or existing system product in a dialog. On load, the form copies the product's name,
' code and support website into text boxes. On OK, it runs four validations in order, writes the
' fields back to the product and saves through the product collection. After a successful save it
' adds the product to the collection or renames it there. Callers must set SystemProducts and
' SystemProduct before the form loads, since both are used unguarded, and read DialogResult after
' it closes: Positive after a successful save, Negative after Cancel.
Option Explicit On
Option Infer Off
Option Strict On

Imports MelbeTia.Core
Imports MelbeTia.Core.Resources
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Core.Dialogs._Constants

Friend NotInheritable Class FormProduct

#Region "Private Members"

    Private m_objSystemProducts As SystemProducts
    Private m_objSystemProduct As SystemProduct

    Private m_intDialogResult As DialogResultEnum
    ''' <summary>
    ''' Each populate method saves this flag, sets it while writing a text box, then restores the
    ''' saved value, so an outer caller's state survives.
    ''' </summary>
    Private m_bolLoading As Boolean

#End Region

#Region "Public Properties"

    Public Property SystemProducts() As SystemProducts
        Get
            Return m_objSystemProducts
        End Get
        Set(ByVal value As SystemProducts)
            m_objSystemProducts = value
        End Set
    End Property

    Public Property SystemProduct() As SystemProduct
        Get
            Return m_objSystemProduct
        End Get
        Set(ByVal value As SystemProduct)
            m_objSystemProduct = value
        End Set
    End Property

    Public ReadOnly Property DialogResult() As DialogResultEnum
        Get
            Return m_intDialogResult
        End Get
    End Property

#End Region

#Region "Form Events"

    Private Sub Form_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' With Resume Next, a failing populate step is skipped and the following steps still run,
        ' so the form opens even if a field cannot be shown.
        On Error Resume Next

        Icon = ResourcesHandler.GetApplicationIcon

        PopulateSystemProduct()

        PopulateProductCode()

        PopulateDetails()

    End Sub

#End Region

#Region "Control Events"

    Private Sub cmdOK_Click(sender As System.Object, e As System.EventArgs) Handles cmdOK.Click

        Dim strOriginalProductName As String
        Dim strNewProductName As String

		Dim bolResult As Boolean

		' Validations stop at the first failure, so the user sees one message at a time, and
		' nothing on the product changes until all four pass.
		If Not ValidateSystemProductNameBlank() Then Exit Sub
		If Not ValidateSystemProductNameTooLong() Then Exit Sub
		If Not ValidateSystemProductNameTaken() Then Exit Sub
		If Not ValidateSystemProductCode() Then Exit Sub

		' The stored name is captured before the fields are overwritten; the rename call and the
		' restore on failure both need it.
		strOriginalProductName = m_objSystemProduct.ProductName
		strNewProductName = txtName.Text.Trim

		' The fields are assigned before saving; if the save fails the name is put back, so a retry
		' still renames from the stored name.
		m_objSystemProduct.ProductName = txtName.Text.Trim
        ' The code validation has already limited the text to 0 through 255, so the conversion to
        ' a byte fits.
        m_objSystemProduct.ProductCode = ValidationWrapper.SafeByte(txtProductCode.Text, 0)
		m_objSystemProduct.SupportWebsite = txtSupportWebsite.Text.Trim

		' A product ID of 0 marks a product that has not been stored yet.
		If m_objSystemProduct.SystemProductID = 0 Then
			' New

			bolResult = m_objSystemProducts.SaveProduct(m_objSystemProduct)

			If bolResult Then
				' The product joins the collection only after a successful save.
				m_objSystemProducts.AddProduct(m_objSystemProduct)
			End If
		Else
			' Editing
			bolResult = m_objSystemProducts.SaveProduct(m_objSystemProduct)

			' The rename happens only when the name actually changed, for example from "Alpha" to
			' "Beta"; saving with the same name skips it.
			If (bolResult = True) And (strOriginalProductName <> strNewProductName) Then
				m_objSystemProducts.RenameProduct(m_objSystemProduct, strOriginalProductName, strNewProductName)
			End If
		End If

		' Only the name is put back here; the code and website keep the values just assigned.
		If Not bolResult Then
			m_objSystemProduct.ProductName = strOriginalProductName
			MessageBox.Show("Errors occurred saving system product.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Exit Sub
		End If

		m_intDialogResult = DialogResultEnum.Positive
		Me.Close()

	End Sub

	Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click

		m_intDialogResult = DialogResultEnum.Negative
		Me.Close()

	End Sub

	Private Sub cmdGenerateNewCode_Click(sender As System.Object, e As System.EventArgs) Handles cmdGenerateNewCode.Click

		CreateNewProductCode(False)

	End Sub

#End Region

#Region "Populate Methods"

	Private Sub PopulateSystemProduct()

		Dim bolOriginalLoadingState As Boolean

		On Error Resume Next

		bolOriginalLoadingState = m_bolLoading
		m_bolLoading = True

		txtName.Text = m_objSystemProduct.ProductName

		m_bolLoading = bolOriginalLoadingState

	End Sub

    Private Sub PopulateProductCode()

        Dim bolOriginalLoadingState As Boolean

        On Error Resume Next

        bolOriginalLoadingState = m_bolLoading
        m_bolLoading = True

        txtProductCode.Text = m_objSystemProduct.ProductCode.ToString

        m_bolLoading = bolOriginalLoadingState

    End Sub

    Private Sub PopulateDetails()


		Dim bolOriginalLoadingState As Boolean

		On Error Resume Next

		bolOriginalLoadingState = m_bolLoading
		m_bolLoading = True

		txtSupportWebsite.Text = m_objSystemProduct.SupportWebsite

		m_bolLoading = bolOriginalLoadingState

	End Sub

#End Region

#Region "Validate Methods"

	Private Function ValidateSystemProductNameBlank() As Boolean

		Dim bolResult As Boolean

		' The text is trimmed first, so a name made only of spaces counts as blank.
		bolResult = (txtName.Text.Trim.Length <> 0)

		If Not bolResult Then
			MessageBox.Show("The name cannot be blank.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
			txtName.Focus()
		End If

		Return bolResult

	End Function

	Private Function ValidateSystemProductNameTooLong() As Boolean

		Dim bolResult As Boolean

		' The untrimmed length is measured, so leading and trailing spaces count toward the limit
		' of 100.
		bolResult = (txtName.Text.Length <= 100)

		If Not bolResult Then
			MessageBox.Show("The name is too long.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
			txtName.Focus()
		End If

		Return bolResult

	End Function

	Private Function ValidateSystemProductNameTaken() As Boolean

		Dim bolResult As Boolean
		Dim strProduct As String

		strProduct = txtName.Text.Trim

		' When adding, any existing product with this name blocks it.
		If m_objSystemProduct.SystemProductID = 0 Then

			' Adding
			bolResult = Not m_objSystemProducts.Exists(strProduct)

		Else

			' Editing
			If (m_objSystemProduct.ProductName <> strProduct) And m_objSystemProducts.Exists(strProduct) Then
				' When editing, keeping the product's own name passes even though Exists finds it,
				' because the name check comes first; only a change to another existing name
				' fails.
				bolResult = False
			Else
				bolResult = True
			End If
		End If

		If Not bolResult Then
			MessageBox.Show("The name is already taken.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
			txtName.Focus()
		End If

		Return bolResult

	End Function

    Private Function ValidateSystemProductCode() As Boolean

        Dim bolResult As Boolean
        Dim strCode As String
        Dim intReply As Integer

        strCode = txtProductCode.Text.Trim
        ' TryParse accepts a sign, so "+12" passes as 12, while "-5" parses but fails the range
        ' check. "256" fails the range and "0012" fails the length limit.
        Dim intParseResult As Boolean = Int32.TryParse(strCode, intReply)
        If Not intParseResult Then
            Dim strMessage As String = "Product Code is mandatory. It must be numeric and up to 3 characters long."
            MessageBox.Show(strMessage, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            bolResult = False
        ElseIf strCode.Length >= 1 And strCode.Length <= 3 And intReply >= Byte.MinValue And intReply <= Byte.MaxValue Then
            bolResult = True
        Else
            Dim strMessage As String = "Product Code is mandatory. It must be numeric and up to 3 characters long."
            MessageBox.Show(strMessage, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            bolResult = False
        End If

        Return bolResult

    End Function

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' When bolSilent is False, the user must confirm before the code is replaced; the button
    ''' passes False.
    ''' </summary>
    Private Sub CreateNewProductCode(ByVal bolSilent As Boolean)

        Dim bolOK As Boolean


        If Not bolSilent Then

            bolOK = (MessageBox.Show("It is recommended not to change the product code of a product unless absolutely necessary.  Do you want to continue ?", "Question", _
              MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes)
        Else
            bolOK = True
        End If

        If bolOK Then
            ' The generated value only fills the text box; it is saved on OK after the same code
            ' validation as typed input.
            txtProductCode.Text = SystemProducts.CreateNewProductCode.ToString()
        End If

    End Sub

#End Region

End Class
