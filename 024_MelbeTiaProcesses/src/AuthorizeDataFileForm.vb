' A modal form that takes the user through authorising a data file connection with whichever
' processor the caller has set, then reports OK or Cancel through its own DialogResult property.
' The caller sets DataFile and a processor before showing it; Form_Load fills in the text, hides
' Help when no help site is configured and places the buttons. Authorise clears the processor's
' stored code and opens its authorisation URL. For 10a the user pastes a number, while for 20 and
' GALTAREX Confirm asks the processor to pick up the code, and failures go to
' DataFileConnectionErrorDialog, which can ask for a retry. OK writes the code back onto the
' processor and Cancel blanks it on every processor that is set.
Imports MelbeTia.Core.WebBrowserWrapper
Imports MelbeTia.Core.Resources.ResourcesHandler

Public Class AuthorizeDataFileForm
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' The data file being authorised: Populate reads its name and type, it is passed to each error
	''' dialog, and its GALTAREXConnectionType is needed to map GALTAREX errors.
	''' </summary>
	Private m_objDataFile As Data.Workspace.DataFile

	''' <summary>
	''' Only cmdOK_Click and cmdCancel_Click assign this, so closing the form any other way leaves
	''' the enum's default value here.
	''' </summary>
	Private m_intDialogResult As Core.Dialogs._Constants.DialogResultEnum

	''' <summary>
	''' These three fields choose the flow: every Select Case True below tests them in the order
	''' 10a, 20, GALTAREX, so if more than one is set, the later ones are ignored.
	''' </summary>
	Private m_objXeroProcessor10a As Core.XeroProcessor10a
	Private m_objXeroProcessor20 As Core.XeroProcessor20
	Private m_objGALTAREXProcessor As Core.GALTAREX.GALTAREXProcessor

	Private m_objInitialisationOptions As Data.Configuration.InitialisationOptions

	Public Sub New()

		' This call is required by the designer.
		InitializeComponent()

		With Data.Configuration.ActiveAppSpace.Singleton
			' Populate, PopulateButtons and cmdHelp_Click all dereference this without a Nothing
			' check, so the singleton must supply it before the form is built.
			m_objInitialisationOptions = .InitialisationOptions
		End With

		SetIcon()

	End Sub

	''' <summary>
	''' Required before the form loads: Populate, and GALTAREX error handling, dereference it without a
	''' Nothing check.
	''' </summary>
	Public Property DataFile() As Data.Workspace.DataFile
		Get
			Return m_objDataFile
		End Get
		Set(Value As Data.Workspace.DataFile)
			m_objDataFile = Value
		End Set
	End Property

	Public Property XeroProcessor10a() As Core.XeroProcessor10a
		Get
			Return m_objXeroProcessor10a
		End Get
		Set(Value As Core.XeroProcessor10a)
			m_objXeroProcessor10a = Value
		End Set
	End Property

	Public Property GALTAREXProcessor() As Core.GALTAREX.GALTAREXProcessor
		Get
			Return m_objGALTAREXProcessor
		End Get
		Set(Value As Core.GALTAREX.GALTAREXProcessor)
			m_objGALTAREXProcessor = Value
		End Set
	End Property

	Public Property XeroProcessor20() As Core.XeroProcessor20
		Get
			Return m_objXeroProcessor20
		End Get
		Set(Value As Core.XeroProcessor20)
			m_objXeroProcessor20 = Value
		End Set
	End Property

	''' <summary>
	''' Returns the form's own result enum rather than the Windows Forms one; read it after
	''' ShowDialog returns to learn whether OK or Cancel closed the form.
	''' </summary>
	Public ReadOnly Property DialogResult() As Core.Dialogs._Constants.DialogResultEnum
		Get
			Return m_intDialogResult
		End Get
	End Property

	''' <summary>
	''' Order matters: Populate sets the text box mode and button caption, PopulateButtons decides
	''' whether Help is visible, and ResizeControls must come last because it places Cancel and OK
	''' from Help's visibility.
	''' </summary>
	Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

		Populate()

		PopulateButtons()

		ResizeControls()

	End Sub

	Private Sub cmdAuthorize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAuthorize.Click

		Dim intXeroProcessorResult As Core.XeroProcessorResultEnum
		Dim intGALTAREXProcessorResult As Core.GALTAREX.GALTAREXProcessorResultEnum
		Dim intSystemResult As SystemResultEnum

		Dim blnRetry As Boolean

		' Clearing on each Authorise drops a number typed earlier for 10a and removes the previous
		' status message for 20 and GALTAREX.
		txtAuthorisationNumber.Text = ""

		With Me

			' Only the first processor that is set is used, in the order 10a, 20, GALTAREX. If none is
			' set, this does nothing and OK always reports a blank number.
			Select Case True

				Case m_objXeroProcessor10a Is Nothing = False

					' The old code is blanked so the processor holds nothing until OK writes the
					' new number back.
					m_objXeroProcessor10a.VerificationCode = ""
					OpenUrl(m_objXeroProcessor10a.AuthorisationURL)

				Case m_objXeroProcessor20 Is Nothing = False

					m_objXeroProcessor20.AccessCode = ""

					' InitialiseAccessCode is repeated for as long as the error dialog reports
					' Retry; on success the browser opens and the loop ends, and if the user
					' declines a retry the handler returns without opening anything.
					Do

						intXeroProcessorResult = m_objXeroProcessor20.InitialiseAccessCode

						If intXeroProcessorResult = Core.XeroProcessorResultEnum.NoError Then

							OpenUrl(m_objXeroProcessor20.GetAccessCodeUrl(""))
							blnRetry = False

						Else

							' Maps the processor result to the shared SystemResultEnum the dialog
							' shows; the dialog also gets the processor's last URL, response
							' headers and error string for diagnosis.
							intSystemResult = DataFileConnection.GetXeroSystemResult(intXeroProcessorResult)

							With New DataFileConnectionErrorDialog _
								(m_objDataFile, OpenDataFileConnectionEnum.Setup, _
								Nothing, False, intSystemResult, m_objXeroProcessor20.LastURL, _
								m_objXeroProcessor20.LastResponseHeaders, m_objXeroProcessor20.ErrorString)

								.ShowDialog()

								blnRetry = .Retry

							End With

						End If

					Loop Until blnRetry = False

				Case m_objGALTAREXProcessor Is Nothing = False

					m_objGALTAREXProcessor.CloudAccessCode = ""

					Do

						intGALTAREXProcessorResult = m_objGALTAREXProcessor.InitialiseAccessCode

						If intGALTAREXProcessorResult = Core.GALTAREX.GALTAREXProcessorResultEnum.NoError Then

							OpenUrl(m_objGALTAREXProcessor.GetCloudAccessCodeURL())
							blnRetry = False

						Else

							' The GALTAREX result mapping depends on the data file's connection type,
							' so DataFile must be set.
							intSystemResult = DataFileConnection.GetGALTAREXSystemResult _
							(intGALTAREXProcessorResult, Me.m_objDataFile.GALTAREXConnectionType.Value)

							With New DataFileConnectionErrorDialog _
								(m_objDataFile, OpenDataFileConnectionEnum.Setup, _
								Nothing, False, intSystemResult, m_objGALTAREXProcessor.LastURL, _
								m_objGALTAREXProcessor.LastResponseHeaders, m_objGALTAREXProcessor.ErrorString)

								.ShowDialog()

								blnRetry = .Retry

							End With

						End If

					Loop Until blnRetry = False

			End Select

		End With

	End Sub

	''' <summary>
	''' Unlike the other handlers, Cancel blanks the code on every processor that is set, not only
	''' the first, then closes with Cancel.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

		'reset access code/verification
		If m_objXeroProcessor10a Is Nothing = False Then

			m_objXeroProcessor10a.VerificationCode = ""

		End If

		If m_objXeroProcessor20 Is Nothing = False Then

			m_objXeroProcessor20.AccessCode = ""

		End If

		If m_objGALTAREXProcessor Is Nothing = False Then

			m_objGALTAREXProcessor.CloudAccessCode = ""

		End If

		m_intDialogResult = Core.Dialogs._Constants.DialogResultEnum.Cancel

		Me.Close()

	End Sub

	''' <summary>
	''' Reads the code from the first set processor, refuses a blank one with a message box while
	''' leaving the form open, then writes the code back and closes with OK; with no processor set
	''' the string stays empty and OK can never succeed.
	''' </summary>
	Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

		Dim strAuthorisationNumber As String = ""

		Select Case True

			Case m_objXeroProcessor10a Is Nothing = False

				' 10a takes the typed or pasted number. 20 and GALTAREX take the code the processor
				' holds after a successful Confirm, so OK is refused until Confirm has succeeded.
				strAuthorisationNumber = txtAuthorisationNumber.Text

			Case m_objXeroProcessor20 Is Nothing = False

				strAuthorisationNumber = m_objXeroProcessor20.AccessCode

			Case m_objGALTAREXProcessor Is Nothing = False

				strAuthorisationNumber = m_objGALTAREXProcessor.CloudAccessCode

		End Select

		' Example: pressing Authorise on 20 and then OK without Confirm leaves AccessCode as
		' cmdAuthorize_Click blanked it, so this check shows the blank-number message and the form
		' stays open.
		If ValidateAuthorisationNumberBlank(strAuthorisationNumber) = True Then

			'assign entered number back down to processor object so it can attempt to download
			'token tables on connect using the new code
			Select Case True

				Case m_objXeroProcessor10a Is Nothing = False

					' For 20 and GALTAREX this stores the same value just read from the processor;
					' only for 10a does it carry the pasted text into VerificationCode.
					m_objXeroProcessor10a.VerificationCode = strAuthorisationNumber

				Case m_objXeroProcessor20 Is Nothing = False

					m_objXeroProcessor20.AccessCode = strAuthorisationNumber

				Case m_objGALTAREXProcessor Is Nothing = False

					m_objGALTAREXProcessor.CloudAccessCode = strAuthorisationNumber

			End Select

			m_intDialogResult = Core.Dialogs._Constants.DialogResultEnum.OK

			Me.Close()

		End If

	End Sub

	Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click

		Dim strFilePath As String

		strFilePath = m_objInitialisationOptions.ProductHelpWebsite

		' A Nothing website becomes an empty string before OpenUrl; PopulateButtons normally hides
		' Help in that case anyway.
		If strFilePath Is Nothing Then strFilePath = ""

		OpenUrl(strFilePath)

	End Sub

	''' <summary>
	''' For 10a this copies the clipboard text into the box, or clears it when the clipboard holds
	''' no text; for 20 and GALTAREX it runs PickupAccessCode inside the same retry loop through the
	''' error dialog that Authorise uses.
	''' </summary>
	Private Sub cmdConfirmPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConfirmPaste.Click

		Dim intGALTAREXProcessorResult As Core.GALTAREX.GALTAREXProcessorResultEnum
		Dim intXeroProcessorResult As Core.XeroProcessorResultEnum
		Dim intSystemResult As SystemResultEnum

		Dim blnRetry As Boolean

		Select Case True

			Case m_objXeroProcessor10a Is Nothing = False

				If Clipboard.ContainsText() = True Then

					txtAuthorisationNumber.Text = Clipboard.GetText()

				Else

					txtAuthorisationNumber.Text = ""

				End If

			Case m_objXeroProcessor20 Is Nothing = False

				Do

					intXeroProcessorResult = m_objXeroProcessor20.PickupAccessCode

					If intXeroProcessorResult = Core.XeroProcessorResultEnum.NoError Then

						' For 20 and GALTAREX the read-only text box only shows status; the code
						' itself stays in the processor.
						txtAuthorisationNumber.Text = "Authorisation Successful"
						blnRetry = False

					Else

						' The failed status is set before the dialog opens, so it stays on screen
						' if the user stops retrying.
						txtAuthorisationNumber.Text = "Authorisation Failed"

						intSystemResult = DataFileConnection.GetXeroSystemResult(intXeroProcessorResult)

						With New DataFileConnectionErrorDialog _
							(m_objDataFile, OpenDataFileConnectionEnum.Setup, _
							Nothing, False, intSystemResult, m_objXeroProcessor20.LastURL, _
							m_objXeroProcessor20.LastResponseHeaders, m_objXeroProcessor20.ErrorString)

							.ShowDialog()

							blnRetry = .Retry

						End With

					End If

				Loop Until blnRetry = False

			Case m_objGALTAREXProcessor Is Nothing = False

				Do

					intGALTAREXProcessorResult = m_objGALTAREXProcessor.PickupAccessCode

					If intGALTAREXProcessorResult = Core.GALTAREX.GALTAREXProcessorResultEnum.NoError Then

						txtAuthorisationNumber.Text = "Authorisation Successful"
						blnRetry = False

					Else

						txtAuthorisationNumber.Text = "Authorisation Failed"

						' As in cmdAuthorize_Click, GALTAREXConnectionType.Value is read directly,
						' so the data file must carry a connection type on this path.
						intSystemResult = DataFileConnection.GetGALTAREXSystemResult _
							(intGALTAREXProcessorResult, Me.m_objDataFile.GALTAREXConnectionType.Value)

						With New DataFileConnectionErrorDialog _
							(m_objDataFile, OpenDataFileConnectionEnum.Setup, _
							Nothing, False, intSystemResult, m_objGALTAREXProcessor.LastURL, _
							m_objGALTAREXProcessor.LastResponseHeaders, m_objGALTAREXProcessor.ErrorString)

							.ShowDialog()

							blnRetry = .Retry

						End With

					End If

				Loop Until blnRetry = False

		End Select

	End Sub

	''' <summary>
	''' Sets the title, the explanation, the field label, read-only mode and the second button's
	''' caption for the chosen processor; if none is set these keep their designer values. It then
	''' shows the data file.
	''' </summary>
	Private Sub Populate()

		'change text depending on processor being initialised - xero 10a or 20
		Select Case True

			Case m_objXeroProcessor10a Is Nothing = False

				Me.Text = "Authorise " & m_objInitialisationOptions.ProductName & " to connect to XERO"

				lblAuthorize.Text = _
						m_objInitialisationOptions.ProductName & " must be manually authorised to connect to XERO data file." & _
						Environment.NewLine & Environment.NewLine & _
						"Once authorised, access will be granted for the next 30 minutes only." & _
						Environment.NewLine & Environment.NewLine & _
						"To authorise " & m_objInitialisationOptions.ProductName & " to connect to your XERO data file, click on " & _
						"the 'Authorise' button. This will take your to the XERO website which will generate an " & _
						"authorisation number that must be entered in the field below."

				lblAuthorisationNumber.Text = "Authorisation Number"

				txtAuthorisationNumber.ReadOnly = False
				cmdConfirmPaste.Text = "Paste"

			Case m_objXeroProcessor20 Is Nothing = False

				Me.Text = "Authorise " & m_objInitialisationOptions.ProductName & " to connect to XERO"

				lblAuthorize.Text = _
						m_objInitialisationOptions.ProductName & " must be manually authorised to connect to XERO data file." & _
						Environment.NewLine & Environment.NewLine & _
						"Once authorised, access will be granted until revoked via the Xero website." & _
						Environment.NewLine & Environment.NewLine & _
						"To authorise " & m_objInitialisationOptions.ProductName & " to connect to your " & _
						"XERO data file, click on the 'Authorise' button. This will take your to the XERO website which will " & _
						"go through the authorisation process. " & Environment.NewLine & Environment.NewLine & _
						"Once done, return to this software and click 'Confirm'."

				lblAuthorisationNumber.Text = "Status"

				' 20 and GALTAREX receive their code through Confirm, so the field is read-only and
				' shows status.
				txtAuthorisationNumber.ReadOnly = True
				cmdConfirmPaste.Text = "Confirm"

			Case m_objGALTAREXProcessor Is Nothing = False

				Me.Text = "Authorise " & m_objInitialisationOptions.ProductName & " to connect to MYOB"

				lblAuthorize.Text = _
						m_objInitialisationOptions.ProductName & " must be manually authorised to connect to MYOB data file." & _
						Environment.NewLine & Environment.NewLine & _
						"Once authorised, access will be granted until revoked via the MYOB website." & _
						Environment.NewLine & Environment.NewLine & _
						"To authorise " & m_objInitialisationOptions.ProductName & " to connect to your " & _
						"MYOB data file, click on the 'Authorise' button. This will take your to the MYOB website which will " & _
						"go through the authorisation process. " & Environment.NewLine & Environment.NewLine & _
						"Once done, return to this software and click 'Confirm'."

				lblAuthorisationNumber.Text = "Status"

				txtAuthorisationNumber.ReadOnly = True
				cmdConfirmPaste.Text = "Confirm"

		End Select

		' A DataFileName that is Nothing or empty falls back to the name of the DataFileType enum
		' value.
		If m_objDataFile.DataFileName Is Nothing = False AndAlso m_objDataFile.DataFileName.Length > 0 Then

			txtDataFile.Text = m_objDataFile.DataFileName

		Else

			txtDataFile.Text = m_objDataFile.DataFileType.ToString

		End If

	End Sub

	''' <summary>
	''' Returns True only for a string that is not Nothing and not empty; whitespace alone passes.
	''' It shows the error box itself, so callers only need to stop on False.
	''' </summary>
	Private Function ValidateAuthorisationNumberBlank(ByVal strAuthorisationNumber As String) As Boolean

		Dim blnResult As Boolean

		blnResult = strAuthorisationNumber Is Nothing = False AndAlso strAuthorisationNumber.Length > 0

		If blnResult = False Then MessageBox.Show("Authorisation number cannot be blank.", "Authorisation Number Invalid", MessageBoxButtons.OK, MessageBoxIcon.Error)

		ValidateAuthorisationNumberBlank = blnResult

	End Function

	Private Sub PopulateButtons()

		Dim blnEnabled As Boolean

		'Help
		blnEnabled = (m_objInitialisationOptions.ProductHelpWebsite Is Nothing = False AndAlso m_objInitialisationOptions.ProductHelpWebsite.Length > 0)

		' Help is both disabled and hidden when no website is configured, and ResizeControls reads
		' that through cmdHelp.Visible.
		cmdHelp.Enabled = blnEnabled
		cmdHelp.Visible = blnEnabled

	End Sub

	Private Sub SetIcon()

		Icon = GetApplicationIcon()

	End Sub

	''' <summary>
	''' Places the buttons right to left with 8-pixel gaps. Example: with Help.Left 400 and Cancel
	''' and OK each 75 wide, Cancel.Left is 317 and OK.Left is 234; with Help hidden, Cancel takes
	''' Help's slot at 400 and OK goes to 317.
	''' </summary>
	Private Sub ResizeControls()

		'account for shifting of help button
		If cmdHelp.Visible = True Then

			cmdCancel.Left = cmdHelp.Left - cmdCancel.Width - 8

		Else

			cmdCancel.Left = cmdHelp.Left

		End If

		'shift as well
		cmdOK.Left = cmdCancel.Left - cmdOK.Width - 8

	End Sub

End Class
