' Lets the user locate, browse for and test the accounting data file connection that this form
' configures, with one group of helpers per connection type, plus tab switching and pre-save
' validation. Most paths follow the same chain: the current field values are copied into a fresh
' DataFile with PopulateDataFileObject, that object drives a connection or test, and results are
' written back through the Populate… helpers. TestDataFileConnection is the shared end point that
' the browse and validation helpers call. It clears and then recaches the token fields
' m_strXeroAccessToken, m_strXeroAccessTokenSecret and m_strXeroRefreshToken. The validators show
' their own message boxes and return False only when the user should stay on the form.
#Region "Imports"

Imports MelbeTia.Core
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace

#End Region

Partial Public Class FormDataFile
	Inherits System.Windows.Forms.Form

#Region "Member Variables"

#End Region

#Region "Controls"

#End Region

#Region "Xero - Private Methods"

	''' <summary>
	''' Runs the connection test straight away with no confirmation prompt, in Setup mode.
	''' </summary>
	Private Sub BrowseXeroDataFile10a()
		TestDataFileConnection(False, OpenDataFileConnectionEnum.Setup)
	End Sub

	''' <summary>
	''' Authorises through AuthorizeDataFileDialog, fetches the available data files, lets the user
	''' pick one from a ListDialog, and copies the chosen file's name, IDs and financial year into
	''' the form before offering a connection test. Each stage quietly stops the method if it does
	''' not succeed.
	''' </summary>
	Private Sub BrowseXeroDataFile20()
		Dim objXeroProcessor As XeroProcessor20 = Nothing
		Dim objXeroDataFileInformations As New XeroDataFileInformations
		Dim objXeroDataFileInformation As XeroDataFileInformation = Nothing
		Dim objListDataFileInformations() As System.Windows.Forms.ColumnHeader
		Dim objListViews As New List(Of System.Windows.Forms.ListViewItem)
		Dim objListViewItem As ListViewItem = Nothing
		Dim objListCurrentViewItem As ListViewItem = Nothing
		Dim objXeroProcessorResultEnum As XeroProcessorResultEnum
		Dim objSystemResultEnum As SystemResultEnum
		Dim bolRetry As Boolean
		Dim bolRepeat As Boolean
		Dim objDataFile As DataFile

		' Each later stage runs only while blnPerformExit is still False, so one failed check
		' skips the rest of the method.
		Dim blnPerformExit As Boolean = False

		If Not blnPerformExit Then
			blnPerformExit = Not Checks.CheckInternetExplorerAvailable(True, False)
		End If

		If Not blnPerformExit Then
			' The result of this call is not used, so this step never stops the browse.
			Checks.CheckUpdateTLS(Nothing, False, True)
		End If

		If Not blnPerformExit Then

			'Get the access token.
			objXeroProcessor = New XeroProcessor20

			' The processor is prepared from a DataFile built from the current form fields, so it
			' sees the settings the user has entered but not yet saved.
			objDataFile = New DataFile
			PopulateDataFileObject(objDataFile)

			Dim objDataFileConnection As DataFileConnection = New DataFileConnection
			objDataFileConnection.PrepareXeroProcessor20(objDataFile)
			objXeroProcessor = objDataFileConnection.XeroProcessor20

			Dim objAuthorizeWindow As AuthorizeDataFileDialog = New AuthorizeDataFileDialog(objDataFile, objXeroProcessor)
			objAuthorizeWindow.ShowDialog()

			'After authroize is called all the tokens can be obtained.
			If objXeroProcessor.AccessCode IsNot Nothing AndAlso objXeroProcessor.AccessCode.Length > 0 Then

				' Each attempt runs both the token exchange and the file listing. The error
				' dialog's Retry flag alone decides whether the loop goes round again.
				Do

					' Zero is taken as no error inside this loop. The step that follows it runs
					' only while the result is still zero.
					objXeroProcessorResultEnum = 0
					If objXeroProcessorResultEnum = 0 Then
						objXeroProcessorResultEnum = objXeroProcessor.ObtainCloudAccessToken()
					End If
					If objXeroProcessorResultEnum = 0 Then
						objXeroProcessorResultEnum = objXeroProcessor.RetrieveDataFiles(objXeroDataFileInformations)
					End If
					If objXeroProcessorResultEnum <> 0 Then
						' The processor result is mapped to a SystemResultEnum, and the
						' processor's last URL and response headers are handed to the error dialog
						' for display.
						objSystemResultEnum = DataFileConnection.GetXeroSystemResult(objXeroProcessorResultEnum)
						Dim objDataFileConnectionErrorDialog As DataFileConnectionErrorDialog = New DataFileConnectionErrorDialog(objDataFile, OpenDataFileConnectionEnum.Setup, Nothing, False, objSystemResultEnum, objXeroProcessor.LastURL, objXeroProcessor.LastResponseHeaders, "")
						objDataFileConnectionErrorDialog.ShowDialog()
						bolRetry = objDataFileConnectionErrorDialog.Retry
					Else
						bolRetry = False
					End If

				Loop While bolRetry

				If objXeroProcessorResultEnum = Core.XeroProcessorResultEnum.Success Then

					objListCurrentViewItem = Nothing
					' One list item is built per data file, tagged with its information object. A
					' case-insensitive name match against txtXeroDataFileCompanyName marks the
					' preselected item: text "acme ltd" matches a file named "ACME Ltd". If
					' several names match, the last one wins.
					For Each objXeroDataFileInformation In objXeroDataFileInformations
						objListViewItem = New ListViewItem(New String() {objXeroDataFileInformation.Name})
						objListViewItem.Tag = objXeroDataFileInformation
						objListViews.Add(objListViewItem)
						If String.Compare(txtXeroDataFileCompanyName.Text, objXeroDataFileInformation.Name, True) = 0 Then
							objListCurrentViewItem = objListViewItem
						End If
					Next
					'Select the first one.
					If objListCurrentViewItem Is Nothing AndAlso objListViews.Count > 0 Then
						objListCurrentViewItem = objListViews(0)
					End If

					' The tokens are cached in form fields here. TestDataFileConnection, reached
					' from the OK branch below, clears them again when its test actually runs.
					m_strXeroAccessToken = objXeroProcessor.AccessToken
					m_strXeroRefreshToken = objXeroProcessor.RefreshToken

					objListDataFileInformations = New System.Windows.Forms.ColumnHeader() {
					  ListDialog.NewColumnHeader("Name", m_objUserOptions.DataFileGALTAREXSelectionForm_ColumnPathWidth(400), HorizontalAlignment.Left)
					}

					Dim objListDialog As ListDialog = New ListDialog
					objListDialog.Title = "Select the Xero Data File"
					objListDialog.Instructions = "Select the Xero Data File you want to connect to."
					objListDialog.Columns = objListDataFileInformations
					objListDialog.Items = objListViews.ToArray()
					objListDialog.SelectedItem = objListCurrentViewItem
					objListDialog.ShowInTaskbar = True
					objListDialog.TopMost = False
					objListDialog.MinimumSize = New Drawing.Size(600, 400)
					' The dialog size is restored from user options and written back after every
					' showing, so resizing is remembered even on Cancel.
					objListDialog.DialogWidth = m_objUserOptions.DataFileXeroSelectionForm_Width
					objListDialog.DialogHeight = m_objUserOptions.DataFileXeroSelectionForm_Height

					' The dialog is shown again only when OK comes back with a selected item whose
					' Tag holds no XeroDataFileInformation. Cancel, any other result, and OK with
					' nothing selected all end the loop.
					Do


						objListDialog.ShowDialog()
						m_objUserOptions.DataFileXeroSelectionForm_Width = objListDialog.DialogWidth
						m_objUserOptions.DataFileXeroSelectionForm_Height = objListDialog.DialogHeight

						Select Case objListDialog.DialogResult
							Case Core.Dialogs._Constants.DialogResultEnum.Cancel
								'Do Nothing
								bolRepeat = False
							Case Core.Dialogs._Constants.DialogResultEnum.OK
								If objListDialog.SelectedItem IsNot Nothing Then
									objXeroDataFileInformation = CType(objListDialog.SelectedItem.Tag, XeroDataFileInformation)
									If objXeroDataFileInformation IsNot Nothing Then
										' The chosen file's details go into the form first, so the
										' test that follows builds its DataFile from them. The
										' test still asks the user before it runs.
										PopulateDataFileCompanyName(objXeroDataFileInformation.Name)
										PopulateDataFileSerialNumber(objXeroDataFileInformation.OrganisationID)
										PopulateDataFileGUID(objXeroDataFileInformation.TenantID)
										PopulateCurrentFinancialYear(objXeroDataFileInformation.CurrentFinancialYear)
										PopulateLastMonthInFinancialYear(objXeroDataFileInformation.LastMonthInFinancialYear)
										TestDataFileConnection(True, OpenDataFileConnectionEnum.Setup)
									Else
										MessageBox.Show("A data file must be selected.", "No Data File Selected", MessageBoxButtons.OK, MessageBoxIcon.Error)
										bolRepeat = True
									End If
								Else
									bolRepeat = False
								End If
							Case Else
								bolRepeat = False
						End Select

					Loop While bolRepeat

				Else
					'Do nothing.
				End If

			Else
				'Do nothing.
			End If

		End If

	End Sub

	''' <summary>
	''' Reads a whole PEM file chosen by the user into txtXeroRsaSha1PrivateKey as text. Any failure
	''' shows one generic error and leaves the box unchanged.
	''' </summary>
	Private Sub BrowseXeroPrivateKey()

		Dim objFileStream As System.IO.FileStream = Nothing
		Dim objStreamReader As System.IO.StreamReader = Nothing
		Dim strStream As String

		strStream = ""
		Try

			Dim strFile As String
			Dim strTitle As String
			Dim strFilter As String

			strTitle = "Browse for Private Key PEM file"
			' The start path is the system folder followed by "*.pem", so the dialog opens there
			' with that pattern as the file name.
			strFile = Data.Configuration.AppSpaceFileSystem.GetSystemFolder & "*.pem"

			strFilter = "Private Key(*.pem)|*.pem|All Files (*.*)|*.*"
			strFile = StandardDialogs.BrowseForFileOpen(strFile, strFilter, strTitle)
			If strFile.Length > 0 Then

				'Need to read the text file in here.

				objFileStream = New System.IO.FileStream(strFile, System.IO.FileMode.Open, System.IO.FileAccess.Read)
				Try
					objStreamReader = New System.IO.StreamReader(objFileStream)

					strStream = objStreamReader.ReadToEnd

					' The reader and the stream are closed here and again in the Finally. The
					' Finally copy releases the handles when ReadToEnd throws, and its own Try
					' blocks stop a close failure from replacing the original exception, which
					' then reaches the outer Catch.
					objStreamReader.Close()
					objFileStream.Close()

				Finally
					Try
						If objStreamReader IsNot Nothing Then
							objStreamReader.Close()
							objStreamReader = Nothing
						End If
					Catch excExceptionStreamReaderDispose As Exception
						'Do Nothing.
					End Try

					Try
						If objFileStream IsNot Nothing Then
							objFileStream.Close()
							objFileStream = Nothing
						End If
					Catch excExceptionStreamDispose As Exception
						'Do Nothing.
					End Try
				End Try

			End If

		Catch excExceptionBrowse As Exception

			MessageBox.Show("Errors occurred browsing for private key PEM file.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
			strStream = ""

		End Try

		' A cancelled dialog, an empty file or an error all leave strStream empty, so the current
		' key text is kept.
		If strStream.Length > 0 Then
			txtXeroRsaSha1PrivateKey.Text = strStream
		End If

	End Sub

	''' <summary>
	''' Opens the SetupURL configured in m_objXeroConnectionIniFile10a in a web browser, or reports
	''' an error when that URL is empty.
	''' </summary>
	Private Sub SetupXeroPrivateApplication()
		Dim strURL As String

		strURL = m_objXeroConnectionIniFile10a.SetupURL
		If strURL.Length > 0 Then
			MelbeTia.Core.WebBrowserWrapper.OpenUrl(strURL)
		Else
			MessageBox.Show("Cannot locate required website.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
		End If

	End Sub

	''' <summary>
	''' Opens a connection built from the current form values, loads the tracking categories into
	''' m_objXeroTrackingCategories, and refreshes the category controls. The current selections are
	''' passed in from m_objDataFile. A non-success result or any exception leaves the lists as they
	''' were, with no message.
	''' </summary>
	Private Sub RefreshXeroLists()

		Dim objDataFileConnection As DataFileConnection = Nothing
		Dim objDataFile As DataFile = Nothing
		Dim strDataFileConnectionResultMessage As String
		Dim strWarningMessage As String

		strDataFileConnectionResultMessage = ""
		strWarningMessage = ""

		Try
			objDataFile = New DataFile
			PopulateDataFileObject(objDataFile)

			objDataFileConnection = New DataFileConnection
			Select Case objDataFileConnection.OpenConnection(
		  objDataFile, OpenDataFileConnectionEnum.AdministerReckonDataFiles, Nothing, False, strWarningMessage, "",
		  strDataFileConnectionResultMessage, "CARD_ID", "UPDATE_DUPLICATES"
		  )
				Case SystemResultEnum.Success
					m_objXeroTrackingCategories = objDataFileConnection.RetrieveXeroTrackingCategories(False)
					PopulateXeroTrackingCategories(
		   m_objDataFile.XeroTrackingCategoryJobs, m_objDataFile.XeroTrackingCategoryCostCentres
		   )
			End Select

		Catch excException As Exception
			'Do nothing.
		End Try

		' The connection is closed here, after the Try, because the Catch swallows every exception
		' and execution always reaches this point.
		If objDataFileConnection IsNot Nothing Then
			objDataFileConnection.CloseConnection()
			objDataFileConnection = Nothing
		End If

	End Sub

#End Region

#Region "MYOB EXO - Private Methods"

	''' <summary>
	''' The user picks any file inside the export folder, and only that file's folder is kept. It is
	''' converted to a long path and then to a UNC path, and is stored in txtMACDatafilePath only if
	''' the result still exists as a folder.
	''' </summary>
	Private Sub BrowseMACDatafilePath()
		Dim strFolder As String
		Dim strTitle As String
		Dim strFilter As String
		Dim strFilename As String

		Try

			strFolder = txtMACDatafilePath.Text
			' A missing or blank current path falls back to the system folder as the starting
			' point.
			If Not Core.FileSystemWrapper.FolderExists(strFolder) Then
				strFolder = Data.Configuration.AppSpaceFileSystem.GetSystemFolder
			End If

			strTitle = "Select Folder Where Export Files Are Located"
			' The word "file" is appended as the suggested file name inside the start folder.
			strFolder = Core.FileSystemWrapper.SafeFolder(strFolder) & "file"
			strFilter = "MAC MYOB Export (*.txt)|*.txt|All Files (*.*)|*.*"

			strFilename = Core.Dialogs.StandardDialogs.BrowseForFileOpen(strFolder, strFilter, strTitle)
			If strFilename.Length > 0 Then
				strFilename = Core.FileSystemWrapper.GetFolder(strFilename)
				strFilename = Core.FileSystemWrapper.GetLongPathName(strFilename)
				strFilename = Core.FileSystemWrapper.GetUNCPath(strFilename)
				If Not Core.FileSystemWrapper.FolderExists(strFilename) Then
					MessageBox.Show("The folder selected is not valid.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
					strFilename = ""
				End If
				If strFilename.Length > 0 Then
					txtMACDatafilePath.Text = strFilename
				End If
			End If

		Catch excException As Exception
			MessageBox.Show("Errors occurred browsing for data file.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try

	End Sub

#End Region

#Region "Quickbooks - Private Methods"

	''' <summary>
	''' Browses for the data file itself, starting in the folder of the current path with its file
	''' name suggested. A chosen file that exists is stored as a long path name, and a connection
	''' test in AuthoriseReckonAccounts mode is then offered.
	''' </summary>
	Private Sub BrowseQuickbooksDatafilePath()
		Dim strFolder As String
		Dim strTitle As String
		Dim strFilter As String
		Dim strFilename As String

		Try

			' If the current path's folder is missing, browsing starts in the system folder.
			strFolder = Core.FileSystemWrapper.GetFolder(txtQuickbooksDataFilePath.Text)
			If Not Core.FileSystemWrapper.FolderExists(strFolder) Then
				strFolder = Data.Configuration.AppSpaceFileSystem.GetSystemFolder
			End If

			strTitle = "Select Data File"
			strFolder = Core.FileSystemWrapper.SafeFolder(strFolder) & Core.FileSystemWrapper.GetFile(txtQuickbooksDataFilePath.Text)
			strFilter = "Quickbooks Data File (*.QBW;*.QBA)|*.QBW;*.QBA|All Files (*.*)|*.*"

			strFilename = Core.Dialogs.StandardDialogs.BrowseForFileOpen(strFolder, strFilter, strTitle)
			If strFilename.Length > 0 Then
				If Not Core.FileSystemWrapper.FileExists(strFilename) Then
					MessageBox.Show("The data file selected is not a valid Quickbooks data file.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
					strFilename = ""
				End If
				If strFilename.Length > 0 Then
					strFilename = Core.FileSystemWrapper.GetLongPathName(strFilename)
				End If
				If strFilename.Length > 0 Then
					txtQuickbooksDataFilePath.Text = strFilename
					TestDataFileConnection(True, OpenDataFileConnectionEnum.AuthoriseReckonAccounts)
				End If
			End If

		Catch excException As Exception
			MessageBox.Show("Errors occurred browsing for data file.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try

	End Sub

#End Region

#Region "Private Methods"

	''' <summary>
	''' Rebuilds the tab strip so that only the pages for the selected data file type are shown,
	''' always followed by TabOptions. An unrecognised type leaves no tabs at all.
	''' </summary>
	Private Sub PopulateTabs()
		Dim aTabPagesVisible() As System.Windows.Forms.TabPage
		Dim objDataFileType As DataFileType
		Dim objTabPage As TabPage
		Dim intCounter As Integer

		objDataFileType = GetSelectedDataFileType()
		Select Case objDataFileType.DataFileTypeEnum
			Case DataFileTypeEnum.MYOB, DataFileTypeEnum.MYOBSE
				aTabPagesVisible = New System.Windows.Forms.TabPage() {TabMYOB, TabOptions}
			Case DataFileTypeEnum.MYOBMac
				aTabPagesVisible = New System.Windows.Forms.TabPage() {TabMYOBMac, TabOptions}
			Case DataFileTypeEnum.MYOBEXO
				aTabPagesVisible = New System.Windows.Forms.TabPage() {TabMYOBExo, TabOptions}
			Case DataFileTypeEnum.MYOE
				aTabPagesVisible = New System.Windows.Forms.TabPage() {TabMYOE, TabOptions}
			Case DataFileTypeEnum.GALTAREX
				aTabPagesVisible = New System.Windows.Forms.TabPage() {TabGALTAREX, TabOptions}
			Case DataFileTypeEnum.Quickbooks
				aTabPagesVisible = New System.Windows.Forms.TabPage() {TabQuickbooks, TabOptions}
			Case DataFileTypeEnum.Xero
				aTabPagesVisible = New System.Windows.Forms.TabPage() {TabXero1, TabXero2, TabOptions}
			Case DataFileTypeEnum.CustomSample, DataFileTypeEnum.TallySample
				aTabPagesVisible = New System.Windows.Forms.TabPage() {TabSample, TabOptions}
			Case Else
				aTabPagesVisible = New System.Windows.Forms.TabPage() {}
		End Select

		' Pages are removed from the last index down, so each RemoveAt still points at a valid
		' index as the collection shrinks.
		For intCounter = Tabs.TabPages.Count - 1 To 0 Step -1
			Tabs.TabPages.RemoveAt(intCounter)
		Next

		For Each objTabPage In aTabPagesVisible
			Tabs.TabPages.Add(objTabPage)
		Next

		' Whichever page comes first is retitled "Data File Connection" and selected, so the first
		' page's designer caption is never shown.
		If Tabs.TabPages.Count > 0 Then
			Tabs.TabPages(0).Text = "Data File Connection"
			Tabs.SelectedTab = Tabs.TabPages(0)
		End If

	End Sub

	''' <summary>
	''' Only the MYOB and MYOBSE types with a DSN connection type require a DSN. Every other
	''' combination passes.
	''' </summary>
	Private Function ValidateDSN() As Boolean
		Dim bolValid As Boolean

		bolValid = True

		Select Case GetSelectedDataFileType().DataFileTypeID
			Case DataFileType.DataFileType_MYOB, DataFileType.DataFileType_MYOBSE
				If GetSelectedMYOBConnectionType.Value = MYOBConnectionTypeEnum.DSN Then
					If txtMYOBDSN.Text.Length = 0 Then
						MessageBox.Show("The DSN cannot be blank.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
						bolValid = False
					End If
				End If
		End Select

		Return bolValid
	End Function

	''' <summary>
	''' A server name is required for MYOBEXO always and for GALTAREX only over REST. Both cases
	''' share one error message.
	''' </summary>
	Private Function ValidateServerName() As Boolean
		Dim bolValid As Boolean

		bolValid = True

		Select Case GetSelectedDataFileType().DataFileTypeID
			Case DataFileType.DataFileType_MYOBEXO
				bolValid = (txtEXOServerName.Text.Length <> 0)
			Case DataFileType.DataFileType_GALTAREX
				If GetSelectedGALTAREXConnectionType.Value = GALTAREXConnectionTypeEnum.REST Then
					bolValid = (txtGALTAREXServerName.Text.Length <> 0)
				End If
			Case Else
				bolValid = True
		End Select

		If Not bolValid Then
			MessageBox.Show("The server name cannot be blank.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
		End If

		Return bolValid

	End Function

	Private Function ValidateDatabaseName() As Boolean
		Dim bolValid As Boolean

		bolValid = True

		Select Case GetSelectedDataFileType().DataFileTypeID
			Case DataFileType.DataFileType_MYOBEXO
				bolValid = (txtEXODatabaseName.Text.Length <> 0)
			Case Else
				bolValid = True
		End Select

		If Not bolValid Then
			MessageBox.Show("The database name cannot be blank.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
		End If

		Return bolValid
	End Function

	''' <summary>
	''' Warns about MYOB file names that are too long or too short and returns the user's Yes/No
	''' answer. A blank path and other data file types pass without asking.
	''' </summary>
	Private Function ValidateMYOBDataFileLength() As Boolean
		Dim bolValid As Boolean

		bolValid = True

		Select Case GetSelectedDataFileType().DataFileTypeID
			Case DataFileType.DataFileType_MYOB, DataFileType.DataFileType_MYOBSE
				If txtMYOBDatafilePath.Text.Length > 0 Then
					' The long check counts the file name with its extension, while the short
					' check below counts it without. Only one of the two warnings can appear. For
					' "abcdef.dat" the name is under 45 characters and the base "abcdef" has 6, so
					' the short warning is shown.
					If FileSystemWrapper.GetFile(txtMYOBDatafilePath.Text).Length >= 45 Then
						bolValid = (
						 MessageBox.Show(
						  "WARNING: The data file filename is very long. For perfomance and stability reasons, it should not exceed " & (45).ToString & " characters." & Environment.NewLine & Environment.NewLine & "Continue?", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Question
						 ) = System.Windows.Forms.DialogResult.Yes
						)
					Else
						If FileSystemWrapper.GetFileNoExtension(txtMYOBDatafilePath.Text).Length <= 6 Then
							bolValid = (
							 MessageBox.Show(
							  "WARNING: The data file filename is very short. For perfomance and stability reasons, it should be greater than " & (6).ToString & " characters." & Environment.NewLine & Environment.NewLine & "Continue?", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Question
							 ) = System.Windows.Forms.DialogResult.Yes
							)
						End If
					End If
				End If
			Case Else
				bolValid = True
		End Select

		Return bolValid
	End Function


	''' <summary>
	''' Treats the connection as untested when the financial year field is zero or not a number
	''' (SafeInt16 falls back to 0), or when the last month cannot be read from its text. In that
	''' case the user is offered a test. MYOBMac and unlisted types always count as tested.
	''' </summary>
	Private Function ValidateTestedDataFileConnection() As Boolean
		Dim bolValid As Boolean

		Select Case GetSelectedDataFileType().DataFileTypeID
			Case DataFileType.DataFileType_MYOB, DataFileType.DataFileType_MYOBSE
				If Core.ValidationWrapper.SafeInt16(txtMYOBCurrentFinancialYear.Text, 0) = 0 Then
					bolValid = False
				ElseIf GetLastMonthInFinancialYearFromText(txtMYOBLastMonthInFinancialYear.Text) = 0 Then
					bolValid = False
				Else
					bolValid = True
				End If
			Case DataFileType.DataFileType_MYOBMac
				bolValid = True
			Case DataFileType.DataFileType_MYOBEXO
				If Core.ValidationWrapper.SafeInt16(txtExoCurrentFinancialYear.Text, 0) = 0 Then
					bolValid = False
				ElseIf GetLastMonthInFinancialYearFromText(txtExoLastMonthInFinancialYear.Text) = 0 Then
					bolValid = False
				Else
					bolValid = True
				End If
			Case DataFileType.DataFileType_GALTAREX
				If Core.ValidationWrapper.SafeInt16(txtGALTAREXCurrentFinancialYear.Text, 0) = 0 Then
					bolValid = False
				ElseIf GetLastMonthInFinancialYearFromText(txtGALTAREXLastMonthInFinancialYear.Text) = 0 Then
					bolValid = False
				Else
					bolValid = True
				End If
			Case DataFileType.DataFileType_Quickbooks
				If Core.ValidationWrapper.SafeInt16(txtQuickbooksCurrentFinancialYear.Text, 0) = 0 Then
					bolValid = False
				ElseIf GetLastMonthInFinancialYearFromText(txtQuickbooksLastMonthInFinancialYear.Text) = 0 Then
					bolValid = False
				Else
					bolValid = True
				End If
			Case DataFileType.DataFileType_CustomSample, DataFileType.DataFileType_TallySample
				If Core.ValidationWrapper.SafeInt16(txtCustomSampleCurrentFinancialYear.Text, 0) = 0 Then
					bolValid = False
				ElseIf GetLastMonthInFinancialYearFromText(txtCustomSampleLastMonthInFinancialYear.Text) = 0 Then
					bolValid = False
				Else
					bolValid = True
				End If
			Case DataFileType.DataFileType_Xero
				If Core.ValidationWrapper.SafeInt16(txtXeroCurrentFinancialYear.Text, 0) = 0 Then
					bolValid = False
				ElseIf GetLastMonthInFinancialYearFromText(txtXeroLastMonthInFinancialYear.Text) = 0 Then
					bolValid = False
				Else
					bolValid = True
				End If
			Case Else
				bolValid = True
		End Select

		If Not bolValid Then
			' Answering Yes runs the test and returns its outcome. Answering No returns True, so
			' saving can still go ahead without a test.
			bolValid = (MessageBox.Show("You have not yet connected to your data file." & Environment.NewLine & Environment.NewLine & "Do you want to test connecting to you data file now ?", "Test Data File Connection", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes)
			If bolValid Then
				bolValid = TestDataFileConnection(False, OpenDataFileConnectionEnum.Setup)
			Else
				bolValid = True
			End If
		End If

		Return bolValid
	End Function


#End Region

#Region "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"

	''' <summary>
	''' Optionally asks first, then tests the connection using a DataFile built from the form. On
	''' success it copies the detected company details, financial year and tokens back into the form
	''' and applies the default company name. It returns False when the user declines, a precheck
	''' fails or the test fails.
	''' </summary>
	Private Function TestDataFileConnection(ByVal bolPrompt As Boolean, ByVal intOpenDataFileConnectionEnum As OpenDataFileConnectionEnum) As Boolean
		Dim bolReturn As Boolean
		Dim objIProg_TestDataFileConnection As IProg_TestDataFileConnection
		Dim objTestDataFile As DataFile

		If bolPrompt Then
			bolReturn = (MessageBox.Show("Do you want to test the data file connection now?", "Test Data File Connection", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes)
		Else
			bolReturn = True
		End If

		If bolReturn Then

			objTestDataFile = New DataFile
			PopulateDataFileObject(objTestDataFile)

			bolReturn = True
			' Only a GALTAREX connection of CLOUD type needs CheckInternetExplorerAvailable to
			' pass before testing.
			If objTestDataFile.DataFileType.DataFileTypeID = DataFileType.DataFileType_GALTAREX Then
				If objTestDataFile.GALTAREXConnectionType.Value = GALTAREXConnectionTypeEnum.CLOUD Then
					bolReturn = Checks.CheckInternetExplorerAvailable(True, False)
				End If
			End If

			If bolReturn Then

				Checks.CheckUpdateTLS(objTestDataFile, False, False)

				' The cached tokens are cleared before the test, so a failed test leaves none
				' behind. On success they are recached from the tested DataFile below.
				m_strXeroAccessToken = ""
				m_strXeroAccessTokenSecret = ""
				m_strXeroRefreshToken = ""

				'Now connect and test the data file connection.
				objIProg_TestDataFileConnection = New IProg_TestDataFileConnection
				objIProg_TestDataFileConnection.DataFile = objTestDataFile
				objIProg_TestDataFileConnection.OpenDataFileConnectionEnum = intOpenDataFileConnectionEnum
				Dim objSimpleProgressDialog As Core.Dialogs.SimpleProgressDialog = New Core.Dialogs.SimpleProgressDialog
				objSimpleProgressDialog.SimpleProgressableAction = objIProg_TestDataFileConnection
				objSimpleProgressDialog.ProgressTitle = "Testing data file connection."
				objSimpleProgressDialog.ProgressText = "Please wait while testing data file connection."
				objSimpleProgressDialog.ShowDialog()
				bolReturn = objIProg_TestDataFileConnection.Result


			End If

			If bolReturn Then
				PopulateDataFileCompanyName(objTestDataFile.DataFileCompanyName)
				PopulateDataFileSerialNumber(objTestDataFile.DataFileSerialNumber)
				PopulateDataFileVersionNumber(objTestDataFile.DataFileVersionNumber)
				PopulateDataFileServerURL(objTestDataFile.DataFileServerURL)
				PopulateDataFileGUID(objTestDataFile.DataFileGUID)
				PopulateCurrentFinancialYear(objTestDataFile.CurrentFinancialYear)
				PopulateLastMonthInFinancialYear(objTestDataFile.LastMonthInFinancialYear)
				CacheGALTAREXAccessRefreshToken(objTestDataFile.GALTAREXAccessToken, objTestDataFile.GALTAREXRefreshToken)
				CacheXeroPublicAccessTokenSecret(objTestDataFile.XeroAccessToken, objTestDataFile.XeroAccessTokenSecret, objTestDataFile.XeroRefreshToken)
				m_strAutoDetectedODBCDriver = objTestDataFile.AutoDetectedODBCDriver
				MessageBox.Show(
				 m_objInitialisationOptions.ProductName & " connected successfully to the data file.", "Data File Connection Successful", MessageBoxButtons.OK, MessageBoxIcon.Warning
				 )
				' AssignDefaultCompanyNameFromDataFile runs last, after the company name and other
				' fields have been repopulated from the test.
				AssignDefaultCompanyNameFromDataFile()
			End If
		End If

		Return bolReturn
	End Function

	''' <summary>
	''' Asks whether to run the API check in a web browser, then passes a DataFile built from the
	''' form to Checks.CheckMYOXAPI. The return value is only the user's answer, not the outcome of
	''' the check.
	''' </summary>
	Private Function TestGALTAREXApi() As Boolean
		Dim bolReturn As Boolean
		Dim objDataFile As DataFile

		bolReturn =
		(
		  MessageBox.Show(
		   "Do you want to test the MYOB AccountRight Live API now via your web browser (not available if your data file is in the CLOUD)?", "Test MYOB AccountRight Live API", MessageBoxButtons.YesNo, MessageBoxIcon.Question
		  ) = System.Windows.Forms.DialogResult.Yes
		)

		If bolReturn Then
			objDataFile = New DataFile
			PopulateDataFileObject(objDataFile)

			Checks.CheckMYOXAPI(objDataFile, "", False)
		End If

		Return bolReturn
	End Function

#End Region

End Class
