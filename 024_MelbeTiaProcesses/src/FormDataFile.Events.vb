' Drives the data file setup dialog. On load it copies a DataFile object into the form's controls,
' creating a new one if the caller supplied none. After that it reacts to user edits by marking
' the form dirty and clearing fields that belonged to the previous type or connection choice.
' Every populate routine and handler shares the m_bolLoading flag: the populate code raises it,
' and the handlers skip their work while it is set, so changes made by code do not count as user
' edits. Confirming runs a chain of validations before SaveCompany, and only a successful save
' sets the OK result and closes the form.
Imports MelbeTia.Core.Ado
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Core.Excel
Imports MelbeTia.Core.GALTAREX
Imports MelbeTia.Core.QBXML
Imports MelbeTia.Core.Xero
Imports MelbeTia.Core.Resources
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace

Partial Public Class FormDataFile
    Inherits Form

    'Tabs
    Private WithEvents TabOptions As TabPage

    'Tab 1 controls
    Private WithEvents fraGetDataDateRange As GroupBox
    Private WithEvents lblGetDataDateRangeNotes As Label
    Private WithEvents txtGetDataEndDate As TextBox
    Private WithEvents lblGetDataEndDate As Label
    Private WithEvents lblGetDataStartDate As Label
    Private WithEvents txtGetDataStartDate As TextBox
    Private WithEvents fraArchiveHistoricalData As GroupBox
    Private WithEvents chkArchiveHistoricalDataDontUpdateHistory As CheckBox
    ''' <summary>
    ''' Declared WithEvents so cmdDeleteArchive_Click can attach to it; pressing it calls
    ''' DeleteArchive(False).
    ''' </summary>
    Private WithEvents cmdDeleteArchive As Button
    ''' <summary>
    ''' Its SelectedValueChanged handler puts the archive date, days and update-history controls
    ''' back to their defaults.
    ''' </summary>
    Private WithEvents cboArchiveHistoricalDataMethod As ComboBox
    Private WithEvents lblArchiveHistoricalDataMethod As Label
    Private WithEvents lblArchiveHistoricalDataMethodDateNote As Label
    Private WithEvents lblArchiveHistoricalDataMethodDate As Label
    Private WithEvents txtArchiveHistoricalDataMethodDate As TextBox
    Private WithEvents fraOptions As GroupBox
    ''' <summary>
    ''' WithEvents lets AllCheckBoxes_CheckedChanged handle this box, so toggling it by hand marks
    ''' the form dirty.
    ''' </summary>
    Private WithEvents chkMaster As CheckBox
    Private WithEvents txtArchiveHistoricalDataMethodDays As TextBox
    Private WithEvents lblArchiveHistoricalDataMethodDays As Label
    Private WithEvents chkIsElimination As CheckBox

    Public Sub New()

        MyBase.New()

        Dim objActiveAppSpace As ActiveAppSpace
        Dim objActiveWorkspace As ActiveWorkspace

        InitializeComponent()

        ' References taken from the shared app-space and workspace singletons.
        ' PopulateDatafileType reads m_objDataFileTypes and m_objLicensing, and PopulateCurrency
        ' reads m_objCurrencies, so these must be assigned before Load fires.
        objActiveAppSpace = ActiveAppSpace.Singleton
        objActiveWorkspace = ActiveWorkspace.Singleton
        m_objInitialisationOptions = objActiveAppSpace.InitialisationOptions
        m_objSoftwareOptions = objActiveAppSpace.SoftwareOptions
        m_objDataFileTypes = objActiveAppSpace.DataFileTypes
        m_objLicensing = objActiveAppSpace.Licensing
        ' Reads from the licensing object assigned on the line above, so the two lines must stay
        ' in this order.
        m_objLicensingOptions = m_objLicensing.EffectiveLicensingOptions

        m_objDataFiles = objActiveWorkspace.DataFiles
        m_objCurrencies = objActiveWorkspace.Currencies
        m_objEffectiveOptions = objActiveWorkspace.EffectiveOptions
        m_objUserOptions = objActiveWorkspace.UserOptions

        m_objRequiredTables = objActiveWorkspace.RequiredTables
        ' Populate is called on the workspace's required-tables collection each time a form is
        ' built, before any control is filled.
        m_objRequiredTables.Populate()

        ' New configuration-file objects are created for each form instance; no earlier instance's
        ' objects are reused.
        m_objMYOBODBCConfigurationFile = New MYOBODBCConfigurationFile
        m_objGALTAREXConnectionIniFile = New GALTAREXConnectionIniFile
        m_objXeroConnectionIniFile10a = New XeroConnectionIniFile10a
        m_objXeroConnectionIniFile20 = New XeroConnectionIniFile20

        ' Sizing and icon setup act on controls that InitializeComponent has already created.
        ' SaveFormSize in FormClosing stores the size again when the form closes.
        SetFormSize()
        SetIcon()

    End Sub

    ''' <summary>
    ''' The data file being edited, normally set by the caller before the form loads. If it is still
    ''' Nothing at Load, PopulateCompanyDetails creates a new one through m_objDataFiles, and this
    ''' property then returns that object.
    ''' </summary>
    Public Property DataFile As Global.MelbeTia.Data.Workspace.DataFile
        Get
            Return m_objDataFile
        End Get
        Set(value As Global.MelbeTia.Data.Workspace.DataFile)
            m_objDataFile = value
        End Set
    End Property

    Public Property Mode As DatafileEditModeEnum
        Get
            Return m_intMode
        End Get
        Set(value As DatafileEditModeEnum)
            m_intMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shadows the Form's own DialogResult with the application's enum. cmdCancel_Click sets it to
    ''' Cancel, and cmdOK_Click sets it to OK after a successful save. Closing the window any other
    ''' way leaves m_intDialogResult as it was.
    ''' </summary>
    Public Shadows ReadOnly Property DialogResult As Core.Dialogs._Constants.DialogResultEnum
        Get
            Return m_intDialogResult
        End Get
    End Property

    ''' <summary>
    ''' Becomes True once the user changes a tracked field after load. Population by code does not
    ''' set it, because every handler checks m_bolLoading first.
    ''' </summary>
    Public ReadOnly Property Dirty As Boolean
        Get
            Return m_bolDirty
        End Get
    End Property

    Private Sub FormDataFile_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Dirty is cleared after PopulateCompanyDetails, so a form opened and closed without edits
        ' reports False.
        PopulateCompanyDetails()
        m_bolDirty = False

    End Sub

    Private Sub FormDataFile_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        ' Focus is set in Shown rather than Load because a control cannot take focus before the
        ' form is visible.
        txtDataFileName.Focus()

    End Sub

    Private Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        SaveFormSize()

    End Sub

    ''' <summary>
    ''' Cancelling the Validating event keeps focus on the combo while the chosen type fails
    ''' ValidateAdvancedDataFileManagement or ValidateDataFileType. The second check runs only if
    ''' the first passed.
    ''' </summary>
    Private Sub cboDatafileType_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cboDatafileType.Validating

        Dim bolValid As Boolean

        If m_bolLoading = False Then

            bolValid = True
            If bolValid = True Then bolValid = ValidateAdvancedDataFileManagement()
            If bolValid = True Then bolValid = ValidateDataFileType()
            If bolValid = False Then e.Cancel = True

        End If

    End Sub

    ''' <summary>
    ''' Runs the same two checks as the Validating handler. On success it clears every
    ''' connection-specific field, resets defaults, rebuilds the tabs and resizes the controls. On
    ''' failure it puts the combo back to the saved file's type.
    ''' </summary>
    Private Sub cboDatafileType_SelectedValueChanged(sender As Object, e As EventArgs) Handles cboDatafileType.SelectedValueChanged

        Dim objDataFileType As DataFileType
        Dim bolValid As Boolean

        If m_bolLoading = False Then

            bolValid = True
            If bolValid = True Then bolValid = ValidateAdvancedDataFileManagement()
            If bolValid = True Then bolValid = ValidateDataFileType()

            If bolValid = True Then
                m_bolDirty = True
                ValidateDataFileTypeBitness()
                'Purge cached GALTAREX access tokens because although they're specific to a given Data file location, Data file location is defaulted to 1 so that we can populate the user name and password before its value is known
                m_strGALTAREXAccessToken = ""
                m_strGALTAREXRefreshToken = ""
                'Purge cached Xero access token because although it behaves per Data file location, Data file location is defaulted to 1 so that we can populate the user name and password before its value is known
                m_strXeroAccessToken = ""
                m_strXeroAccessTokenSecret = ""
                m_strXeroRefreshToken = ""
                'Purge cached control values because their setup is specific to control type
                PopulateMYOBConnectionType(New MYOBConnectionType(MYOBConnectionTypeEnum.None))
                PopulateGALTAREXConnectionType(New GALTAREXConnectionType(GALTAREXConnectionTypeEnum.None))
                PopulateTestMYOXAPI()
                PopulateGALTAREXLoginType(New GALTAREXLoginType(GALTAREXLoginTypeEnum.None))
                PopulateQuickbooksConnectionType(New QuickbooksConnectionType(QuickbooksConnectionTypeEnum.None))
                PopulateDSN("")
                PopulateDatafilePath("")
                PopulateServerName("")
                PopulatePortNumber(0)
                PopulateDatabaseName("")
                PopulateUseTrustedConnection(True)
                PopulateUserName("")
                PopulatePassword("")
                PopulateNetworkProtocol("")
                PopulateMYOBODBCDriver("")
                PopulateEXOODBCDriver("")
                PopulateMYOBExePath("")
                objDataFileType = GetSelectedDataFileType()
                ' Type ID 3 gets the current calendar year and 6 as the last month of the
                ' financial year; every other ID gets 0 for both. For example, a type with ID 5 is
                ' given 0 and 0.
                Select Case objDataFileType.DataFileTypeID
                    Case 3
                        PopulateCurrentFinancialYear(Date.Now.Year)
                        PopulateLastMonthInFinancialYear(6)
                    Case Else
                        PopulateCurrentFinancialYear(0)
                        PopulateLastMonthInFinancialYear(0)
                End Select
                ' The Xero connection type is reset to PrivateApplication, not None as the other
                ' connection types above are.
                PopulateXeroConnectionType(New XeroConnectionType(XeroConnectionTypeEnum.PrivateApplication))
                PopulateXeroConsumerKey("")
                PopulateXeroConsumerSecret("")
                PopulateXeroRsaSha1PrivateKey("")
                PopulateDataFileCompanyName("")
                PopulateDataFileSerialNumber("")
                PopulateDataFileVersionNumber("")
                PopulateDataFileServerURL("")
                PopulateDataFileGUID("")
                ' Keeps the currently selected archive method and resets its date, days and
                ' update-history controls to Nothing, 7 and True. These are the same defaults that
                ' cboArchiveHistoricalDataMethod_SelectedValueChanged applies.
                PopulateArchiveHistoricalDataMethod(GetSelectedArchiveHistoricalMethod)
                PopulateArchiveHistoricalDataMethodDate(Nothing)
                PopulateArchiveHistoricalDataMethodDays(7)
                PopulateArchiveHistoricalDataMethodUpdateHistory(True)
                PopulateGetDataDateRange(Nothing, Nothing)
                'Populate tabs
                PopulateTabs()
                'Populate controls
                ResizeControls()
            Else
                ' Setting SelectedItem back raises SelectedValueChanged again. Raising
                ' m_bolLoading around it makes that nested call skip all work, so validation is
                ' not repeated.
                m_bolLoading = True
                cboDatafileType.SelectedItem = m_objDataFile.DataFileType
                m_bolLoading = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' Clears the connection and file-detail fields and zeroes the financial-year values. It leaves
    ''' the data file type, currency, EXO driver and cached tokens as they are.
    ''' </summary>
    Private Sub cboMYOBConnectionType_SelectedValueChanged(sender As Object, e As EventArgs) Handles cboMYOBConnectionType.SelectedValueChanged

        If m_bolLoading = False Then
            m_bolDirty = True
            'Purge cached control values because their setup is specific to control type
            PopulateDSN("")
            PopulateDatafilePath("")
            PopulateServerName("")
            PopulatePortNumber(0)
            PopulateDatabaseName("")
            PopulateUseTrustedConnection(True)
            PopulateUserName("")
            PopulatePassword("")
            PopulateNetworkProtocol("")
            PopulateMYOBODBCDriver("")
            PopulateMYOBExePath("")
            PopulateDataFileCompanyName("")
            PopulateDataFileVersionNumber("")
            PopulateDataFileSerialNumber("")
            PopulateDataFileServerURL("")
            PopulateDataFileGUID("")
            PopulateCurrentFinancialYear(0)
            PopulateLastMonthInFinancialYear(0)
        End If

    End Sub

    Private Sub cmdBrowseMYOBDatafilePath_Click(sender As Object, e As EventArgs) Handles cmdBrowseMYOBDatafilePath.Click

        ' The path length is checked and the connection tested only when BrowseMYOBDatafilePath
        ' returns True.
        If BrowseMYOBDatafilePath() = True Then
            ValidateMYOBDataFileLength()
            TestDataFileConnection(True, OpenDataFileConnectionEnum.Setup)
        End If

    End Sub

    Private Sub cmdBrowseMYOBExePath_Click(sender As Object, e As EventArgs) Handles cmdBrowseMYOBExePath.Click

        BrowseMYOBExePath()

    End Sub

    ''' <summary>
    ''' Clears the server, port, path and login type and zeroes the financial-year values. The
    ''' cached GALTAREX tokens are cleared with them, so a token obtained under the previous
    ''' connection type is not kept.
    ''' </summary>
    Private Sub cboGALTAREXConnectionType_SelectedValueChanged(sender As Object, e As EventArgs) Handles cboGALTAREXConnectionType.SelectedValueChanged

        If m_bolLoading = False Then
            m_bolDirty = True
            'Purge cached control values because their setup is specific to control type
            PopulateServerName("")
            PopulatePortNumber(0)
            PopulateDatafilePath("")
            PopulateTestMYOXAPI()
            m_strGALTAREXAccessToken = "" 'EP-442 Not cleared when changing connection type
            m_strGALTAREXRefreshToken = "" 'EP-442 Not cleared when changing connection type
            PopulateGALTAREXLoginType(New GALTAREXLoginType(GALTAREXLoginTypeEnum.None))
            ' The GALTAREX user name and password already typed are passed back in, so they survive
            ' the connection-type change. The server, port and file details are cleared.
            PopulateUserName(txtGALTAREXUserName.Text)
            PopulatePassword(txtGALTAREXPassword.Text)
            PopulateDataFileCompanyName("")
            PopulateDataFileVersionNumber("")
            PopulateDataFileSerialNumber("")
            PopulateDataFileServerURL("")
            PopulateDataFileGUID("")
            PopulateCurrentFinancialYear(0)
            PopulateLastMonthInFinancialYear(0)
        End If

    End Sub

    ''' <summary>
    ''' Passes the already typed user name and password back through PopulateUserName and
    ''' PopulatePassword. They are carried over to the new login type rather than cleared.
    ''' </summary>
    Private Sub cboGALTAREXLoginType_SelectedValueChanged(sender As Object, e As EventArgs) Handles cboGALTAREXLoginType.SelectedValueChanged

        If m_bolLoading = False Then
            m_bolDirty = True
            PopulateUserName(txtGALTAREXUserName.Text)
            PopulatePassword(txtGALTAREXPassword.Text)
        End If

    End Sub

    Private Sub cmdBrowseGALTAREXDatafilePath_Click(sender As Object, e As EventArgs) Handles cmdBrowseGALTAREXDatafilePath.Click

        BrowseGALTAREXDatafilePath()

    End Sub

    Private Sub cmdBrowseMACDatafilePath_Click(sender As Object, e As EventArgs) Handles cmdBrowseMACDatafilePath.Click

        BrowseMACDatafilePath()

    End Sub

    ''' <summary>
    ''' Toggling trusted connection by hand blanks the user name and password. When
    ''' PopulateUseTrustedConnection sets the box during loading, they are not wiped.
    ''' </summary>
    Private Sub chkEXOUseTrustedConnection_CheckedChanged(sender As Object, e As EventArgs) Handles chkEXOUseTrustedConnection.CheckedChanged

        If m_bolLoading = False Then
            m_bolDirty = True
            PopulateUserName("")
            PopulatePassword("")
        End If

    End Sub

    ''' <summary>
    ''' This button opens no picker; it runs a Setup connection test with the first argument False,
    ''' the same call cmdTest_Click makes.
    ''' </summary>
    Private Sub cmdBrowseEXODataFile_Click(sender As Object, e As EventArgs) Handles cmdBrowseEXODataFile.Click

        TestDataFileConnection(False, OpenDataFileConnectionEnum.Setup)

    End Sub

    ''' <summary>
    ''' Clears the path and file details and zeroes the financial-year values, then calls
    ''' ResizeControls, as the data file type change does.
    ''' </summary>
    Private Sub cboQuickbooksConnectionType_SelectedValueChanged(sender As Object, e As EventArgs) Handles cboQuickbooksConnectionType.SelectedValueChanged

        If m_bolLoading = False Then
            m_bolDirty = True
            'Purge cached control values because their setup is specific to control type
            PopulateDatafilePath("")
            PopulateDataFileCompanyName("")
            PopulateDataFileVersionNumber("")
            PopulateDataFileSerialNumber("")
            PopulateDataFileServerURL("")
            PopulateDataFileGUID("")
            PopulateCurrentFinancialYear(0)
            PopulateLastMonthInFinancialYear(0)
            ResizeControls()
        End If

    End Sub

    Private Sub cmdBrowseQuickbooksDataFilePath_Click(sender As Object, e As EventArgs) Handles cmdBrowseQuickbooksDataFilePath.Click

        BrowseQuickbooksDatafilePath()

    End Sub

    Private Sub cmdAuthorizeQuickbooks_Click(sender As Object, e As EventArgs) Handles cmdAuthorizeQuickbooks.Click

        ' Calls TestDataFileConnection in AuthoriseReckonAccounts mode instead of Setup.
        TestDataFileConnection(False, OpenDataFileConnectionEnum.AuthoriseReckonAccounts)

    End Sub

    ''' <summary>
    ''' CacheXeroPublicAccessTokenSecret receives empty strings in the three slots that
    ''' PopulateCompanyDetails fills with the file's access token, token secret and refresh token.
    ''' </summary>
    Private Sub cboXeroConnectionType_SelectedValueChanged(sender As Object, e As EventArgs) Handles cboXeroConnectionType.SelectedValueChanged

        If m_bolLoading = False Then
            m_bolDirty = True
            'Purge cached control values because their setup is specific to control type
            PopulateXeroConsumerKey("")
            PopulateXeroConsumerSecret("")
            PopulateXeroRsaSha1PrivateKey("")
            CacheXeroPublicAccessTokenSecret("", "", "")
            PopulateDataFileCompanyName("")
            PopulateDataFileVersionNumber("")
            PopulateDataFileSerialNumber("")
            PopulateDataFileServerURL("")
            PopulateDataFileGUID("")
            PopulateCurrentFinancialYear(0)
            PopulateLastMonthInFinancialYear(0)
            ResizeControls()
        End If

    End Sub

    Private Sub cmdBrowseXeroDataFile_Click(sender As Object, e As EventArgs) Handles cmdBrowseXeroDataFile.Click

        BrowseXeroDataFile()

    End Sub

    Private Sub cmdBrowseXeroPrivateKey_Click(sender As Object, e As EventArgs) Handles cmdBrowseXeroPrivateKey.Click

        BrowseXeroPrivateKey()

    End Sub

    Private Sub cmdTestMYOXAPI_Click(sender As Object, e As EventArgs) Handles cmdTestMYOXAPI.Click

        TestGALTAREXApi()

    End Sub

    Private Sub cmdXeroRefreshLists_Click(sender As Object, e As EventArgs) Handles cmdXeroRefreshLists.Click

        RefreshXeroLists()

    End Sub

    Private Sub cboXeroTrackingCategoryJobs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboXeroTrackingCategoryJobs.SelectedIndexChanged

        ' Only changes made by the user prompt here. PopulateXeroTrackingCategories runs inside
        ' PopulateCompanyDetails while m_bolLoading is set, so loading never prompts.
        If m_bolLoading = False Then PromptDeleteArchiveChangingTrackingCategories()

    End Sub

    Private Sub cboXeroTrackingCategoryCostCentres_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboXeroTrackingCategoryCostCentres.SelectedIndexChanged

        If m_bolLoading = False Then PromptDeleteArchiveChangingTrackingCategories()

    End Sub

    Private Sub cmdXeroSetupPrivateApplication_Click(sender As Object, e As EventArgs) Handles cmdXeroSetupPrivateApplication.Click

        SetupXeroPrivateApplication()

    End Sub

    ''' <summary>
    ''' Every user selection of a custom or sample path marks the form dirty and immediately runs a
    ''' Setup connection test with the first argument True.
    ''' </summary>
    Private Sub cboCustomSampleDatafilePath_SelectedValueChanged(sender As Object, e As EventArgs) Handles cboCustomSampleDatafilePath.SelectedValueChanged

        If m_bolLoading = False Then
            m_bolDirty = True
            TestDataFileConnection(True, OpenDataFileConnectionEnum.Setup)
        End If

    End Sub

    Private Sub cmdManageCurrencies_Click(sender As Object, e As EventArgs) Handles cmdManageCurrencies.Click

        Dim objSelectedCurrency As SystemCurrency

        ' The current selection is captured before the dialog opens. After the currencies may have
        ' changed, PopulateCurrency can then rebuild the list and reselect it. If
        ' ShowManageCurrencies returns False, the list is left as it was.
        objSelectedCurrency = GetSelectedCurrency()
        If Dialogs.ShowManageCurrencies = True Then PopulateCurrency(objSelectedCurrency)

    End Sub

    Private Sub cboArchiveHistoricalDataMethod_SelectedValueChanged(sender As Object, e As EventArgs) Handles cboArchiveHistoricalDataMethod.SelectedValueChanged

        If m_bolLoading = False Then
            m_bolDirty = True
            ' The blank check runs before ValidateArchiveHistoricalDataMethod(False). Whatever
            ' either returns, the date, days and update-history controls go back to Nothing, 7 and
            ' True.
            ValidateArchiveHistoricalDataMethod_Blanks()
            ValidateArchiveHistoricalDataMethod(False)
            PopulateArchiveHistoricalDataMethodDate(Nothing)
            PopulateArchiveHistoricalDataMethodDays(7)
            PopulateArchiveHistoricalDataMethodUpdateHistory(True)
        End If

    End Sub

    Private Sub cmdDeleteArchive_Click(sender As Object, e As EventArgs) Handles cmdDeleteArchive.Click

        DeleteArchive(False)

    End Sub

    Private Sub cmdTest_Click(sender As Object, e As EventArgs) Handles cmdTest.Click

        TestDataFileConnection(False, OpenDataFileConnectionEnum.Setup)

    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click

        ' The result is recorded before Close, so a caller that reads DialogResult after the form
        ' closes sees Cancel.
        m_intDialogResult = Core.Dialogs._Constants.DialogResultEnum.Cancel

        Me.Close()

    End Sub

    ''' <summary>
    ''' The checks run in a fixed order, each only if every earlier one passed, and SaveCompany is
    ''' attempted last. Nothing is saved unless all validations succeed. If any step fails, the form
    ''' stays open with DialogResult unchanged.
    ''' </summary>
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click

        Dim bolValid As Boolean

        bolValid = False

        If ValidateDifferentDataFileTypes(False) = True Then
            If ValidateDataFileType() = True Then
                If ValidateTestedDataFileConnection() = True Then
                    If ValidateArchiveHistoricalDataMethod(False) = True Then
                        If SaveCompany() = True Then bolValid = True
                    End If
                End If
            End If
        End If

        If bolValid = True Then

            m_intDialogResult = Core.Dialogs._Constants.DialogResultEnum.OK
            Me.Close()

        End If

    End Sub

    ''' <summary>
    ''' One shared handler for text boxes whose edits only need to mark the form dirty. Boxes not
    ''' listed here, such as the GALTAREX user name and password, do not set Dirty through it.
    ''' </summary>
    Private Sub AllTextField_TextChanged(sender As Object, e As EventArgs) Handles _
    txtDataFileName.TextChanged, _
    txtMYOBDatafilePath.TextChanged, _
    txtMYOBDSN.TextChanged, _
    txtMYOBPassword.TextChanged, _
    txtMYOBUserName.TextChanged, _
    txtMACDatafilePath.TextChanged, _
    txtEXODatabaseName.TextChanged, _
    txtEXOPassword.TextChanged, _
    txtEXOServerName.TextChanged, _
    txtEXOUserName.TextChanged, _
    txtQuickbooksDataFilePath.TextChanged, _
    txtXeroConsumerKey.TextChanged, _
    txtXeroConsumerSecret.TextChanged, _
    txtXeroRsaSha1PrivateKey.TextChanged

        If m_bolLoading = False Then m_bolDirty = True

    End Sub

    ''' <summary>
    ''' Shared handler for combos whose only reaction to a user change is setting Dirty; the purging
    ''' combos have their own handlers above.
    ''' </summary>
    Private Sub AllDropdownField_SelectedValueChanged(sender As Object, e As EventArgs) Handles _
    cboCurrency.SelectedValueChanged, _
    cboEXOODBCDriver.SelectedValueChanged, _
    cboMYOBNetworkProtocol.SelectedValueChanged, _
    cboMYOBODBCDriver.SelectedValueChanged

        If m_bolLoading = False Then m_bolDirty = True

    End Sub

    Private Sub AllCheckBoxes_CheckedChanged(sender As Object, e As EventArgs) Handles _
    chkMaster.CheckedChanged

        If m_bolLoading = False Then m_bolDirty = True

    End Sub


#Region " Support methods : Populate controls from object "


    ''' <summary>
    ''' Copies every field of m_objDataFile into the controls. The previous m_bolLoading value is
    ''' saved and restored rather than reset to False, so a caller that already raised the flag
    ''' keeps its loading state afterwards.
    ''' </summary>
    Private Sub PopulateCompanyDetails()

        Dim bolLoading As Boolean

        bolLoading = m_bolLoading
        m_bolLoading = True

        Me.Text = "Data file setup"

        ' Uses a new data file from m_objDataFiles when none was supplied, so the reads below and
        ' elsewhere in this form can assume m_objDataFile is set.
        If m_objDataFile Is Nothing Then m_objDataFile = m_objDataFiles.CreateNewDataFile

        'Tab 1
        PopulateDataFileName(m_objDataFile.DataFileName)
        PopulateCurrency(m_objDataFile.Currency)
        PopulateDatafileType(m_objDataFile.DataFileType)
        PopulateMYOBConnectionType(m_objDataFile.MYOBConnectionType)
        PopulateGALTAREXConnectionType(m_objDataFile.GALTAREXConnectionType)
        PopulateGALTAREXLoginType(m_objDataFile.GALTAREXLoginType)
        PopulateQuickbooksConnectionType(m_objDataFile.QuickbooksConnectionType)
        PopulateXeroConnectionType(m_objDataFile.XeroConnectionType)
        PopulateDSN(m_objDataFile.DSN)
        PopulateDatafilePath(m_objDataFile.DatafilePath)
        PopulateTestMYOXAPI()
        PopulateServerName(m_objDataFile.ServerName)
        PopulatePortNumber(m_objDataFile.PortNumber)
        PopulateDatabaseName(m_objDataFile.DatabaseName)
        PopulateUseTrustedConnection(m_objDataFile.UseTrustedConnection)
        PopulateUserName(m_objDataFile.UserName)
        PopulatePassword(m_objDataFile.Password)
        PopulateNetworkProtocol(m_objDataFile.NetworkProtocol)
        ' The single ODBCDriver value feeds both the MYOB and the EXO driver combos.
        PopulateMYOBODBCDriver(m_objDataFile.ODBCDriver)
        PopulateMYOBExePath(m_objDataFile.MYOBExePath)
        PopulateEXOODBCDriver(m_objDataFile.ODBCDriver)
        PopulateXeroConsumerKey(m_objDataFile.XeroAccessToken)
        PopulateXeroConsumerSecret(m_objDataFile.XeroAccessTokenSecret)
        PopulateXeroRsaSha1PrivateKey(m_objDataFile.XeroRsaSha1PrivateKey)
        PopulateXeroTrackingCategories(m_objDataFile.XeroTrackingCategoryJobs, m_objDataFile.XeroTrackingCategoryCostCentres)
        ' The stored tokens are handed to the cache methods rather than shown in controls. The
        ' type and connection-type handlers blank the m_str token fields directly.
        CacheGALTAREXAccessRefreshToken(m_objDataFile.GALTAREXAccessToken, m_objDataFile.GALTAREXRefreshToken)
        CacheXeroPublicAccessTokenSecret(m_objDataFile.XeroAccessToken, m_objDataFile.XeroAccessTokenSecret, m_objDataFile.XeroRefreshToken)
        m_strAutoDetectedODBCDriver = m_objDataFile.AutoDetectedODBCDriver
        PopulateDataFileCompanyName(m_objDataFile.DataFileCompanyName)
        PopulateDataFileSerialNumber(m_objDataFile.DataFileSerialNumber)
        PopulateDataFileVersionNumber(m_objDataFile.DataFileVersionNumber)
        PopulateDataFileServerURL(m_objDataFile.DataFileServerURL)
        PopulateDataFileGUID(m_objDataFile.DataFileGUID)
        PopulateCurrentFinancialYear(m_objDataFile.CurrentFinancialYear)
        PopulateLastMonthInFinancialYear(m_objDataFile.LastMonthInFinancialYear)
        PopulateMaster(m_objDataFile.Master)
        PopulateElimination(m_objDataFile.IsElimination)
        PopulateArchiveHistoricalDataMethod(m_objDataFile.ArchiveHistoricalDataMethod)
        PopulateArchiveHistoricalDataMethodDate(m_objDataFile.ArchiveHistoricalDataMethod.FixedDate)
        PopulateArchiveHistoricalDataMethodDays(m_objDataFile.ArchiveHistoricalDataMethod.FixedDays)
        PopulateArchiveHistoricalDataMethodUpdateHistory(m_objDataFile.ArchiveHistoricalDataMethod.UpdateHistory)
        PopulateGetDataDateRange(m_objDataFile.GetDataStartDate, m_objDataFile.GetDataEndDate)

        'Populate tab pages
        PopulateTabs()

        ' ResizeControls runs after PopulateTabs, the same order used after a data file type
        ' change.
        ResizeControls()

        m_bolLoading = bolLoading

    End Sub


    ''' <summary>
    ''' Same save, raise and restore pattern for m_bolLoading. Setting Text raises TextChanged, and
    ''' AllTextField_TextChanged then sees the flag and leaves Dirty alone.
    ''' </summary>
    Private Sub PopulateDataFileName(ByVal strDataFileName As String)
        Dim bolLoading As Boolean

        bolLoading = m_bolLoading
        m_bolLoading = True

        txtDataFileName.Text = strDataFileName

        m_bolLoading = bolLoading
    End Sub

    ''' <summary>
    ''' Rebuilds the currency list from m_objCurrencies and selects the given currency, or the
    ''' reporting currency when Nothing is passed. If that is also Nothing, the first item is
    ''' selected when the list is not empty; with an empty list nothing is selected.
    ''' </summary>
    Private Sub PopulateCurrency(ByVal objSelectedCurrency As SystemCurrency)

        Dim objEnumerator As Global.System.Collections.IEnumerator
        Dim objCurrency As SystemCurrency

        Dim bolLoading As Boolean

        bolLoading = m_bolLoading
        m_bolLoading = True

        If objSelectedCurrency Is Nothing Then objSelectedCurrency = m_objCurrencies.ReportingCurrency

        cboCurrency.Items.Clear()

        Try

            objEnumerator = m_objCurrencies.GetEnumerator
            While objEnumerator.MoveNext
                objCurrency = objEnumerator.Current
                cboCurrency.Items.Add(objCurrency)
            End While

        Finally
            ' If GetEnumerator throws, objEnumerator is still Nothing. TypeOf Nothing Is
            ' IDisposable is False, so the Finally block raises no second exception.
            If TypeOf objEnumerator Is IDisposable Then
                TryCast(objEnumerator, IDisposable).Dispose()
            End If
        End Try

        If objSelectedCurrency Is Nothing = False Then
            cboCurrency.SelectedItem = objSelectedCurrency
        ElseIf cboCurrency.Items.Count > 0 Then
            cboCurrency.SelectedIndex = 0
        End If

        m_bolLoading = bolLoading

    End Sub

    ''' <summary>
    ''' Lists only the data file types the user may switch to. Date.Equals against Nothing compares
    ''' with Date.MinValue, which tells whether data has ever been retrieved for this file.
    ''' </summary>
    Private Sub PopulateDatafileType(ByVal objCurrentDataFileType As DataFileType)

        Dim _
        objEnumerator As Global.System.Collections.IEnumerator, _
        objDataFileType As DataFileType, _
        objEdition As SystemEdition, _
        strCurrentDataFileTypeName As String, _
        bolEnabled As Boolean

        Dim bolLoading As Boolean

        bolLoading = m_bolLoading
        m_bolLoading = True

        cboDatafileType.Items.Clear()

        ' Once data has been retrieved, the current type's short caption is the only name allowed
        ' to match in the loop below.
        If Date.Equals(m_objDataFile.LastGetDataDateRetrieved, Nothing) Then
            strCurrentDataFileTypeName = ""
        Else
            strCurrentDataFileTypeName = objCurrentDataFileType.ShortCaption
        End If

        Try

            objEnumerator = m_objDataFileTypes.GetEnumerator
            While objEnumerator.MoveNext
                objDataFileType = objEnumerator.Current
                objEdition = m_objLicensing.GetMinimumEditionByDataFileType(objDataFileType)
                ' After a retrieval, a type is listed only if its ShortCaption equals the current
                ' one, ignoring case. For example, with three types of which one matches, exactly
                ' one is added.
                If Date.Equals(m_objDataFile.LastGetDataDateRetrieved, Nothing) = False Then
                    'MYOB => MYOB
                    If strCurrentDataFileTypeName.Length > 0 AndAlso _
                    String.Compare(strCurrentDataFileTypeName, objDataFileType.ShortCaption, True) = 0 Then
                        bolEnabled = True
                    Else
                        bolEnabled = False
                    End If
                Else
                    ' Before any retrieval, a type needs a minimum edition from licensing. IDs 8
                    ' and 10 are also listed only when sample or custom data files exist; for
                    ' example, ID 10 with zero custom files is left out.
                    If objEdition Is Nothing = True Then
                        bolEnabled = False
                    Else
                        Select Case objDataFileType.DataFileTypeID
                            Case 8
                                bolEnabled = AppSpaceFileSystem.GetDataFiles_Samples.Length > 0 'EP-379
                            Case 10
                                bolEnabled = AppSpaceFileSystem.GetDataFiles_Custom.Length > 0
                            Case Else
                                bolEnabled = True
                        End Select
                    End If
                End If
                If bolEnabled = True Then cboDatafileType.Items.Add(objDataFileType)
            End While

        Finally
            If TypeOf objEnumerator Is IDisposable Then
                TryCast(objEnumerator, IDisposable).Dispose()
            End If
        End Try

        'Set control enabled
        If Date.Equals(m_objDataFile.LastGetDataDateRetrieved, Nothing) Then
            bolEnabled = True
        Else
            ' After a retrieval, the label and combo are enabled only if more than one type
            ' matched. A single match gives Count = 1 and disables both; before any retrieval they
            ' are always enabled.
            If cboDatafileType.Items.Count > 1 Then
                bolEnabled = True
            Else
                bolEnabled = False
            End If
        End If
        ' Text is set from the current type's Caption even when that type was not added to the
        ' list, so the combo still displays it.
        cboDatafileType.Text = objCurrentDataFileType.Caption
        lblDatafileType.Enabled = bolEnabled
        cboDatafileType.Enabled = bolEnabled

        m_bolLoading = bolLoading

    End Sub


#End Region

End Class
