' Shows a dialog where the user enters a license key for the current serial number and registers
' it with the active application space. On load the form caches the singleton's initialisation
' options, registration infos and keys, then fills in the captions and the serial number. Leaving
' the key box normalises its text through RegistrationKeyFactory. OK cleans the key again, rejects
' duplicates and validates it through Licensing; on success it saves and adds the key, re-runs
' licensing and flags that data must be fetched once. The m_bolLoading flag is saved and restored
' around each step that writes to the form's own controls, and it stops Leave handling during
' those steps.
Imports MelbeTia.Core.Resources
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Data.Configuration

Public Class AddRegistrationKeyForm

    ''' <summary>
    ''' Set while the form writes to its own controls so the Leave handler ignores events raised
    ''' meanwhile; each setter saves and restores the prior value, so nested calls such as Populate
    ''' calling PopulateSerialNumber leave it correct.
    ''' </summary>
    Private m_bolLoading As Boolean
    Private m_objActiveAppSpace As ActiveAppSpace
    Private m_objInitialisationOptions As InitialisationOptions
    Private m_objRegistrationInfos As RegistrationInfos
    Private m_objRegistrationKeys As RegistrationKeys

    'Data
    Private m_intDialogResult As Core.Dialogs._Constants.DialogResultEnum

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetIcon()

    End Sub

    ''' <summary>
    ''' Holds OK or Cancel only after the matching button closes the form; closing the form any
    ''' other way leaves the field at its default value.
    ''' </summary>
    Public ReadOnly Property DialogResult() As MelbeTia.Core.Dialogs._Constants.DialogResultEnum

        Get

            Return m_intDialogResult

        End Get

    End Property

    Private Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' These references must be cached before Populate, since PopulateSerialNumber reads
        ' m_objRegistrationInfos and AddRegistrationKey later uses the keys collection and the
        ' options.
        m_objActiveAppSpace = ActiveAppSpace.Singleton()
        m_objInitialisationOptions = m_objActiveAppSpace.InitialisationOptions
        m_objRegistrationInfos = m_objActiveAppSpace.RegistrationInfos
        m_objRegistrationKeys = m_objActiveAppSpace.RegistrationKeys

        Populate()

    End Sub

    Private Sub txtRegistrationKey_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txtRegistrationKey.Leave

        ' Skips cleaning while the form is populating or is already rewriting the key text.
        If (m_bolLoading) Then
            Return
        End If

        CleanRegistrationKey()

    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click

        Dim bolResult As Boolean

        ' Any exception from adding the key, including a failed save, is caught and treated as
        ' failure, so the dialog stays open and no result is set.
        Try

            bolResult = AddRegistrationKey()

            If (bolResult) Then

                ' Since we are registering a new key we should get the data
                Data.Workspace.ActiveWorkspace.Singleton().WorkspaceOptions.SetGetDataMandatoryOnce(True)

            End If

        Catch ex As Exception

            bolResult = False

        End Try

        ' Only success records OK and closes the form; a rejected key leaves the form open for
        ' another attempt after its message box.
        If (bolResult) Then

            m_intDialogResult = Core.Dialogs._Constants.DialogResultEnum.OK
            Me.Close()

        End If

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click

        m_intDialogResult = Core.Dialogs._Constants.DialogResultEnum.Cancel
        Me.Close()

    End Sub

    Private Sub Populate()

        ' The previous flag is restored rather than cleared, so an outer loading block stays
        ' guarded if Populate runs inside one.
        Dim bolLoading As Boolean

        bolLoading = m_bolLoading
        m_bolLoading = True

        ' Populate captions
        PopulateCaptions()
        PopulateSerialNumber()

        m_bolLoading = bolLoading

    End Sub

    Private Sub PopulateCaptions()

        Me.Text = "Enter License Key"
        Me.lblRegistrationKey.Text = "License Key"
        Me.lblInstructions.Text = "Please enter the license key you received."
        Me.lblSerialNumber.Text = "Serial Number"

    End Sub

    Private Sub PopulateSerialNumber()

        Dim bolLoading As Boolean

        bolLoading = m_bolLoading
        m_bolLoading = True

        ' The key box is emptied and focused so the user types straight into it; any Leave raised
        ' by the focus change is ignored because loading is set.
        Me.txtSerialNumber.Text = m_objRegistrationInfos.CurrentSerialNumber.ToString()
        Me.txtRegistrationKey.Text = ""

        Me.txtRegistrationKey.Focus()

        m_bolLoading = bolLoading

    End Sub

    Private Sub SendRegistrationEmail()

    End Sub

    Private Function AddRegistrationKey() As Boolean

        'Data
        Dim objRegistrationKeyFactory As RegistrationKeyFactory
        Dim objRegistrationKey As IRegKey
        Dim objRegKey As RegistrationKey
        Dim dtmNow As Date

        objRegistrationKeyFactory = New RegistrationKeyFactory()

        ' The key is cleaned again here because OK can be pressed without Leave having normalised
        ' the latest text; the duplicate check, validation and stored key all use this cleaned
        ' form.
        txtRegistrationKey.Text = objRegistrationKeyFactory.CleanRegistrationKey(txtRegistrationKey.Text)

        ' The duplicate check runs before validation, so a key already in the collection is
        ' rejected without consulting Licensing.
        If (m_objActiveAppSpace.RegistrationKeys.Exists(txtRegistrationKey.Text)) Then

            MessageBox.Show("This key has already been entered.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        End If

        objRegistrationKey = objRegistrationKeyFactory.CreateRegKeyObject(txtRegistrationKey.Text)

        ' Each result other than Valid shows a message and returns False; InvalidSerialNumber and
        ' NotRequired share one message, as do Corrupted and any unlisted result.
        Select Case m_objActiveAppSpace.Licensing.ValidateNewRegistrationKey(objRegistrationKey)

            Case RegistrationKeyResultEnum.Valid ' Registration key is valid, proceed to register key

                ' Create and add objRegistration key 
                dtmNow = Date.Now
                objRegKey = New RegistrationKey()
                objRegKey.RegistrationKey = txtRegistrationKey.Text
                objRegKey.DateCreated = dtmNow
                ' Non-trial keys are activated at their creation time; trial keys get the zero
                ' Date literal as their activation date.
                If (Not objRegistrationKey.IsTrial) Then
                    objRegKey.DateActivated = dtmNow
                Else
                    objRegKey.DateActivated = #12:00:00 AM#
                End If
                objRegKey.RegKeyObject = objRegistrationKey

                ' Save key
                m_objRegistrationKeys.SaveRegistrationKey(objRegKey)
                ' Saving comes before adding to the in-memory collection, so a save that throws
                ' leaves the collection unchanged; Licensing.Update then runs with the new key
                ' already present.
                m_objRegistrationKeys.AddRegistrationKey(objRegKey)

                ' Run to requalify Editions with addition of key
                m_objActiveAppSpace.Licensing.Update()

                MessageBox.Show("Registration successful.", m_objInitialisationOptions.ProductCompanyName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return True

            Case RegistrationKeyResultEnum.InvalidSerialNumber
                MessageBox.Show("The key entered is not valid for this product.", m_objInitialisationOptions.ProductCompanyName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            Case RegistrationKeyResultEnum.NotRequired
                MessageBox.Show("The key entered is not valid for this product.", m_objInitialisationOptions.ProductCompanyName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            Case RegistrationKeyResultEnum.HasExpired
                MessageBox.Show("The key entered has expired and is no longer valid.", m_objInitialisationOptions.ProductCompanyName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False

            Case RegistrationKeyResultEnum.InvalidIdentifier
                MessageBox.Show("The key entered is not valid for your serial number.", m_objInitialisationOptions.ProductCompanyName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False

            Case RegistrationKeyResultEnum.InvalidSignature
                MessageBox.Show("The key entered is not applicable for this product.", m_objInitialisationOptions.ProductCompanyName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            Case RegistrationKeyResultEnum.Corrupted
                MessageBox.Show("The key entered is not valid. Please ensure that the key is entered correctly and try again.", m_objInitialisationOptions.ProductCompanyName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False

            Case Else
                MessageBox.Show("The key entered is not valid. Please ensure that the key is entered correctly and try again.", m_objInitialisationOptions.ProductCompanyName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False

        End Select

    End Function

    Private Sub CleanRegistrationKey()

        Dim bolLoading As Boolean
        Dim objRegistrationKeyFactory As RegistrationKeyFactory

        bolLoading = m_bolLoading
        m_bolLoading = True

        objRegistrationKeyFactory = New RegistrationKeyFactory()
        ' The cleaned text is written back with the loading flag set, which keeps the Leave guard
        ' consistent with the other population steps.
        txtRegistrationKey.Text = objRegistrationKeyFactory.CleanRegistrationKey(txtRegistrationKey.Text)

        m_bolLoading = bolLoading

    End Sub

    Private Sub SetIcon()

        Me.Icon = ResourcesHandler.GetApplicationIcon()

    End Sub

End Class
