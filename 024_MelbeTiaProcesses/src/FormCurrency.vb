' A modal dialog for adding or editing one currency within a currency collection. The caller sets
' Mode and Currencies, and optionally Currency, before showing it. On load, a missing currency is
' replaced by a newly created one, and the controls are filled from it under a loading flag. On OK
' the entries are checked for duplicates and length, then copied into the currency and saved
' through the collection. The currency is then added to or renamed in the collection according to
' the mode, and the form records its own result before closing.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports MelbeTia.Core
Imports MelbeTia.Core.Resources
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Data.Configuration

Public Class FormCurrency

    ''' <summary>
    ''' Starts as Cancel in the constructor and becomes OK only after a successful save, so every
    ''' other way of closing reports Cancel.
    ''' </summary>
    Private m_intDialogResult As Core.Dialogs._Constants.DialogResultEnum
    ''' <summary>
    ''' The title, both uniqueness checks and the save branch all switch on this value, so it must
    ''' be set before the form loads.
    ''' </summary>
    Private m_intMode As CurrencyEditModeEnum
    ''' <summary>
    ''' Used for the duplicate checks and for saving, so it must be assigned before OK is pressed.
    ''' </summary>
    Private m_objCurrencies As SystemCurrencies
    ''' <summary>
    ''' Edited in place on OK, so in edit mode the caller's own object receives the new values; left
    ''' as Nothing, it is replaced at load by a new currency.
    ''' </summary>
    Private m_objCurrency As SystemCurrency
    Private m_objInitialisationOptions As InitialisationOptions
    ''' <summary>
    ''' While True, programmatic changes to the reporting checkbox skip the confirmation prompt.
    ''' </summary>
    Private m_bolLoading As Boolean

    Public Sub New()

        Dim objAppSpace As ActiveAppSpace

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Get the initialisation options
        objAppSpace = Data.Configuration.ActiveAppSpace.Singleton
        ' Read here so that PopulateButtons can decide on the help button during load.
        Me.m_objInitialisationOptions = objAppSpace.InitialisationOptions

        ' Add any initialization after the InitializeComponent() call.
        Me.m_intDialogResult = Core.Dialogs._Constants.DialogResultEnum.Cancel

        Me.SetIcon()
    End Sub

    ''' <summary>
    ''' Reports the outcome this form recorded itself, rather than the standard WinForms dialog
    ''' result.
    ''' </summary>
    Public ReadOnly Property DialogResult As Core.Dialogs._Constants.DialogResultEnum
        Get
            Return Me.m_intDialogResult
        End Get
    End Property

    Public Property Mode As CurrencyEditModeEnum
        Get
            Mode = Me.m_intMode
        End Get
        Set(value As CurrencyEditModeEnum)
            Me.m_intMode = value
        End Set
    End Property

    Public Property Currencies As SystemCurrencies
        Get
            Currencies = Me.m_objCurrencies
        End Get
        Set(value As SystemCurrencies)
            Me.m_objCurrencies = value
        End Set
    End Property


    Public Property Currency As SystemCurrency
        Get
            Currency = Me.m_objCurrency
        End Get
        Set(value As SystemCurrency)
            Me.m_objCurrency = value
        End Set
    End Property

    Private Sub SetIcon()
        Me.Icon = ResourcesHandler.GetApplicationIcon()
    End Sub

    Private Sub FormCurrency_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim bolLoading As Boolean

        ' Guarantees the Populate methods and cmdOK_Click always have a currency to read and
        ' write.
        If Me.m_objCurrency Is Nothing Then
            Me.m_objCurrency = SystemCurrencies.CreateNewCurrency
        End If

        ' Set form loading flag
        bolLoading = Me.m_bolLoading
        ' The earlier flag value is saved and restored rather than reset to False, so nested
        ' callers keep their own setting.
        Me.m_bolLoading = True

        ' Populate controls
        Me.PopulateFormName()
        Me.PopulateCurrencyName()
        Me.PopulateCurrencyCode()
        Me.PopulateCurrencySymbol()
        Me.PopulateIsReportingCurrency()
        ' PopulateButtons must run before ResizeControls, because the layout depends on whether
        ' the help button ended up visible.
        Me.PopulateButtons()
        Me.ResizeControls()

        ' Reset form loading flag
        Me.m_bolLoading = bolLoading
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Dim strPreviousCurrencyName As String
        Dim strPreviousCurrencyCode As String
        Dim strCurrencyName As String
        Dim strCurrencyCode As String
        Dim bolSucces As Boolean

        ' The checks run in a fixed order: name, code uniqueness, code length, symbol length. The
        ' first failure shows its message and returns before anything on the currency is changed.
        If Me.ValidateCurrencyName = False Then
            Return
        End If

        If Me.ValidateCurrencyCodeExists = False Then
            Return
        End If

        If Me.ValidateCurrencyCodeLength = False Then
            Return
        End If

        If Me.ValidateCurrencySymbolLength = False Then
            Return
        End If

        ' Store current currency name and code as we are
        ' about to change them
        strPreviousCurrencyName = Me.m_objCurrency.CurrencyName
        strPreviousCurrencyCode = Me.m_objCurrency.CurrencyCode

        ' Retern currency values entered by the user
        strCurrencyName = Me.txtCurrencyName.Text.Trim()
        ' Trimmed the same way the validators trimmed them, so the text that passed the checks is
        ' exactly what gets stored.
        strCurrencyCode = Me.txtCurrencyCode.Text.Trim()

        ' Now change the current currency values
        Me.m_objCurrency.CurrencyName = strCurrencyName
        ' The object is changed before saving, so after a failed save it still holds the entered
        ' values while the form stays open for another try.
        Me.m_objCurrency.CurrencyCode = strCurrencyCode
        Me.m_objCurrency.CurrencySymbol = Me.txtCurrencySymbol.Text.Trim()
        Me.m_objCurrency.IsReportingCurrency = Me.chkIsReportingCurrency.Checked

        ' Save currency to datawarehouse
        Select Case Me.m_intMode
            ' The collection itself is updated only after SaveCurrency returns True. Add mode
            ' appends the currency, and edit mode passes both the old and new name and code.
            Case CurrencyEditModeEnum.AddCurrency
                bolSucces = Me.m_objCurrencies.SaveCurrency(Me.m_objCurrency)
                If bolSucces = True Then
                    Me.m_objCurrencies.AddCurrency(Me.m_objCurrency)
                End If
            Case CurrencyEditModeEnum.EditCurrency
                bolSucces = Me.m_objCurrencies.SaveCurrency(Me.m_objCurrency)
                If bolSucces = True Then
                    ' The previous name and code captured above are needed here because the
                    ' currency object already carries the new ones.
                    Me.m_objCurrencies.RenameCurrency(Me.m_objCurrency, strPreviousCurrencyName, strCurrencyName, strPreviousCurrencyCode, strCurrencyCode)
                End If
        End Select

        ' Check succes
        If bolSucces = False Then
            ' A failed save keeps the dialog open with the result still Cancel. So does a mode
            ' matching neither case, since bolSucces then stays False.
            MessageBox.Show("Errors occurred saving currency.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        ' Close ends the modal loop and re-enables the owner (Mono leaves it disabled after a Hide)
        Me.m_intDialogResult = Core.Dialogs._Constants.DialogResultEnum.OK
        ' A closed modal form is not disposed, so the caller can still read DialogResult and Currency.
        Me.Close()

    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.m_intDialogResult = Core.Dialogs._Constants.DialogResultEnum.Cancel
        ' Result is set to Cancel explicitly, so a Cancel after an earlier attempt still reports
        ' Cancel.
        Me.Close()
    End Sub

    Private Sub cmdHelp_Click(sender As Object, e As EventArgs) Handles cmdHelp.Click
        Dim strProductHelpURL As String

        strProductHelpURL = Me.m_objInitialisationOptions.ProductHelpWebsite
        ' A missing website is passed on as an empty string.
        If IsNothing(strProductHelpURL) Then strProductHelpURL = ""

        WebBrowserWrapper.OpenUrl(strProductHelpURL)
    End Sub

    Private Sub chkIsReportingCurrency_CheckedChanged(sender As Object, e As EventArgs) Handles chkIsReportingCurrency.CheckedChanged
        ' Only user clicks reach the confirmation; changes made while populating are ignored.
        If Me.m_bolLoading = True Then Return
        Me.ValidateIsReportingCurrency()
    End Sub

    Private Sub PopulateFormName()
        Select Case Me.m_intMode
            Case CurrencyEditModeEnum.AddCurrency
                Me.Text = "Add Currency"
            Case CurrencyEditModeEnum.EditCurrency
                Me.Text = "Edit Currency"
        End Select
    End Sub

    Private Sub PopulateCurrencyName()
        Dim bolLoading As Boolean

        ' Set form loading flag
        bolLoading = Me.m_bolLoading
        ' Each Populate method wraps its single assignment in the same save-set-restore of the
        ' loading flag, so it is safe to call outside Load.
        Me.m_bolLoading = True

        ' Populate
        Me.txtCurrencyName.Text = Me.m_objCurrency.CurrencyName

        ' Reset form loading flag
        Me.m_bolLoading = bolLoading
    End Sub

    Private Sub PopulateCurrencyCode()
        Dim bolLoading As Boolean

        ' Set form loading flag
        bolLoading = Me.m_bolLoading
        Me.m_bolLoading = True

        ' Populate
        Me.txtCurrencyCode.Text = Me.m_objCurrency.CurrencyCode

        ' Reset form loading flag
        Me.m_bolLoading = bolLoading
    End Sub

    Private Sub PopulateCurrencySymbol()
        Dim bolLoading As Boolean

        ' Set form loading flag
        bolLoading = Me.m_bolLoading
        Me.m_bolLoading = True

        ' Populate
        Me.txtCurrencySymbol.Text = Me.m_objCurrency.CurrencySymbol

        ' Reset form loading flag
        Me.m_bolLoading = bolLoading
    End Sub

    Private Sub PopulateIsReportingCurrency()
        Dim bolLoading As Boolean

        ' Set form loading flag
        bolLoading = Me.m_bolLoading
        Me.m_bolLoading = True

        ' Populate
        Me.chkIsReportingCurrency.Checked = Me.m_objCurrency.IsReportingCurrency

        ' Reset form loading flag
        Me.m_bolLoading = bolLoading
    End Sub

    Private Sub PopulateButtons()
        Dim bolLoading As Boolean
        Dim bolProductHelpURL As Boolean

        ' Set form loading flag
        bolLoading = Me.m_bolLoading
        Me.m_bolLoading = True

        ' Determine if help can be displayed
        bolProductHelpURL = Me.m_objInitialisationOptions.ProductHelpWebsite.Length > 0

        ' Show or hide help button
        Me.cmdHelp.Enabled = bolProductHelpURL
        Me.cmdHelp.Visible = bolProductHelpURL

        ' Reset form loading flag
        Me.m_bolLoading = bolLoading
    End Sub

    ''' <summary>
    ''' Lays the buttons out right to left from the help button with 8-pixel gaps. For example, with
    ''' help at Left 300 and 75-wide buttons, Cancel goes to 217 and OK to 134; with help hidden,
    ''' Cancel takes 300 and OK takes 217.
    ''' </summary>
    Private Sub ResizeControls()
        ' Adjust buttons to look nice
        If Me.cmdHelp.Visible = True Then
            Me.cmdCancel.Left = Me.cmdHelp.Left - Me.cmdCancel.Width - 8
        Else
            Me.cmdCancel.Left = Me.cmdHelp.Left
        End If

        Me.cmdOK.Left = Me.cmdCancel.Left - Me.cmdOK.Width - 8
    End Sub

    ''' <summary>
    ''' Add mode rejects any name already in the collection. Edit mode rejects a name only if it
    ''' differs from the current one and exists, so saving "Euro" unchanged passes even though
    ''' ExistsByName finds it.
    ''' </summary>
    Private Function ValidateCurrencyName() As Boolean
        Dim bolValid As Boolean
        Dim strCurrencyName As String

        strCurrencyName = Me.txtCurrencyName.Text.Trim

        Select Case Me.m_intMode
            Case CurrencyEditModeEnum.AddCurrency
                If Me.m_objCurrencies.ExistsByName(strCurrencyName) = True Then
                    bolValid = False
                Else
                    bolValid = True
                End If
            Case CurrencyEditModeEnum.EditCurrency
                If Me.m_objCurrency.CurrencyName <> strCurrencyName And Me.m_objCurrencies.ExistsByName(strCurrencyName) = True Then
                    bolValid = False
                Else
                    bolValid = True
                End If
        End Select

        ' Display any validation errors
        If bolValid = False Then
            MessageBox.Show("The currency name is already taken.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Return bolValid
    End Function

    Private Function ValidateCurrencySymbolLength() As Boolean
        Dim bolValid As Boolean
        Dim intMaxLength As Long

        ' Is currency symbol length valid
        intMaxLength = 3
        ' Measured after trimming, so up to 3 characters are accepted: "US$" passes and "USD$"
        ' fails.
        bolValid = (Me.txtCurrencySymbol.Text.Trim.Length <= intMaxLength)

        ' Display any validation errors
        If bolValid = False Then
            MessageBox.Show("The currency symbol is too long. It must be less than " & CStr(intMaxLength) & " characters.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Return bolValid
    End Function

    Private Function ValidateCurrencyCodeLength() As Boolean
        Dim bolValid As Boolean
        Dim intMaxLength As Long

        ' Is currency code length valid
        intMaxLength = 3
        ' Same rule as the symbol: a trimmed code of 3 characters passes, and 4 fails.
        bolValid = (Me.txtCurrencyCode.Text.Trim.Length <= intMaxLength)

        ' Display any validation errors
        If bolValid = False Then
            MessageBox.Show("The currency code is too long. It must be less than " & CStr(intMaxLength) & " characters.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Return bolValid
    End Function

    ''' <summary>
    ''' Mirrors ValidateCurrencyName, but matches against codes with ExistsByCode.
    ''' </summary>
    Private Function ValidateCurrencyCodeExists() As Boolean
        Dim bolValid As Boolean
        Dim strCurrencyCode As String

        strCurrencyCode = Me.txtCurrencyCode.Text.Trim

        Select Case Me.m_intMode
            Case CurrencyEditModeEnum.AddCurrency
                If Me.m_objCurrencies.ExistsByCode(strCurrencyCode) = True Then
                    bolValid = False
                Else
                    bolValid = True
                End If
            Case CurrencyEditModeEnum.EditCurrency
                If Me.m_objCurrency.CurrencyCode <> strCurrencyCode And Me.m_objCurrencies.ExistsByCode(strCurrencyCode) = True Then
                    bolValid = False
                Else
                    bolValid = True
                End If
        End Select

        ' Display any validation errors
        If bolValid = False Then
            MessageBox.Show("The currency code is already taken.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Return bolValid
    End Function

    Private Function ValidateIsReportingCurrency() As Boolean
        Dim bolValid As Boolean

        ' Only one reporting currency is allowed. If switching currency Is the
        ' reporting currency get confirmation from user before change is finalized.
        If Me.chkIsReportingCurrency.Checked = True And Me.m_objCurrency.IsReportingCurrency = False Then
            bolValid = (System.Windows.Forms.DialogResult.Yes = MessageBox.Show("Only one currency can be nominated as the reporting currency." & Environment.NewLine & Environment.NewLine & _
                                                      "Are you sure you wish to change the reporting currency?", _
                                                      "Change Reporting Currency", MessageBoxButtons.YesNo, MessageBoxIcon.Question))

            ' Reset control
            If bolValid = False Then
                ' On No, the box is reset from the currency's stored flag. On Yes, the box stays
                ' checked, and the currency's flag changes only when OK saves.
                Me.PopulateIsReportingCurrency()
            End If
        Else
            bolValid = True
        End If

        Return bolValid
    End Function


End Class
