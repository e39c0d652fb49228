Imports System.Text.RegularExpressions
Imports Microsoft.Office.Interop

Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Core.Excel
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Core.Xero
Imports MelbeTia.Core.GALTAREX
Imports MelbeTia.Processes.[Shared]

Partial Public Class FormDataFile
	Inherits System.Windows.Forms.Form

	Private Sub PopulateDataFileObject(ByVal objDataFile As DataFile)
		Dim DataFileType As DataFileType
		Dim blnMakeArchiveTransferNo As Boolean
		'Whether to make the archive transfer no blank

		'Make archive transfer no blank if any of the following conditions happen

		'1 - Changing database type
		'2 - Changing archive historical method from record by transfer no to something else 

		With objDataFile
			'Update all common data
			.DataFileName = txtDataFileName.Text.Trim
			' Unlike GetSelectedCurrency, this cast is not guarded. It throws for a
			' non-SystemCurrency item and gives Nothing with no selection.
			.Currency = DirectCast(cboCurrency.SelectedItem, SystemCurrency)

			DataFileType = GetSelectedDataFileType()

			' Either check below, or m_bolDeletedArchive (set by a successful DeleteArchive on
			' this form), triggers the reset of the last get data dates at the end of this
			' routine.
			blnMakeArchiveTransferNo = False

			' This comparison must run before DataFileType is replaced below. Otherwise the stored
			' and selected IDs would always match and a type change would never blank the last get
			' data dates.
			If .DataFileType.DataFileTypeID <> DataFileType.DataFileTypeID Then
				blnMakeArchiveTransferNo = True
			End If

			' This compares the method already stored on the file with the on-screen method, which
			' is only copied in further down. Moving away from an archiving method blanks the last
			' get data dates.
			If .ArchiveHistoricalDataMethod.IsArchivingHistory AndAlso .ArchiveHistoricalDataMethod.value <> GetSelectedArchiveHistoricalMethod.value Then
				blnMakeArchiveTransferNo = True
			End If

			'Update data file type
			.DataFileType = DataFileType

			'Reset all datafile options
			.DSN = ""
			.DatafilePath = ""
			.ServerName = ""
			.PortNumber = 0
			.DatabaseName = ""
			.UseTrustedConnection = False
			.UserName = ""
			.Password = ""
			.NetworkProtocol = ""
			.ODBCDriver = ""
			.MYOBConnectionType.Value = 0
			.MYOBExePath = ""
			.GALTAREXConnectionType.Value = 0
			.GALTAREXLoginType.Value = 0
			.GALTAREXAccessToken = ""
			.GALTAREXRefreshToken = ""
			.QuickbooksConnectionType.value = QuickbooksConnectionTypeEnum.LocalFile
			.XeroConnectionType.Value = -1
			.XeroAccessToken = ""
			.XeroAccessTokenSecret = ""
			.XeroRsaSha1PrivateKey = ""
			.XeroTrackingCategoryCostCentres.Clear()
			.XeroTrackingCategoryJobs.Clear()
			.DataFileCompanyName = ""
			.DataFileVersionNumber = ""
			.DataFileSerialNumber = ""
			.DataFileServerURL = ""
			.DataFileGUID = ""
			.CurrentFinancialYear = 0
			.LastMonthInFinancialYear = 0

			' Each case sets only its own fields on top of the values cleared above, so fields of
			' the previously selected type are not carried over.
			Select Case .DataFileType.DataFileTypeID
				Case DataFileTypeEnum.MYOB16, DataFileTypeEnum.MYOB17
					.MYOBConnectionType.Value = GetSelectedMYOBConnectionType.Value
					'Set the connection type (only set for MYOB)

					.DSN = txtMYOBDSN.Text
					.DatafilePath = txtMYOBDatafilePath.Text
					.DatafileUNCPath = Core.FileSystemWrapper.GetUNCPath(txtMYOBDatafilePath.Text)
					.UserName = txtMYOBUserName.Text
					.Password = txtMYOBPassword.Text
					.NetworkProtocol = cboMYOBNetworkProtocol.Text
					.ODBCDriver = cboMYOBODBCDriver.Text

					.MYOBExePath = txtMYOBExePath.Text

					.DataFileCompanyName = ParseDataFileDetectedValue(txtMYOBDataFileCompanyName.Text)
					.DataFileSerialNumber = ParseDataFileDetectedValue(txtMYOBDataFileSerialNumber.Text)
					.DataFileVersionNumber = ParseDataFileDetectedValue(txtMYOBDataFileVersionNumber.Text)

					' Text that does not parse as an Int16 is stored as 0.
					.CurrentFinancialYear = Core.ValidationWrapper.SafeInt16(txtMYOBCurrentFinancialYear.Text, 0)
					.LastMonthInFinancialYear = GetLastMonthInFinancialYearFromText(txtMYOBLastMonthInFinancialYear.Text)

				Case DataFileTypeEnum.MAC1
					.DatafilePath = txtMACDatafilePath.Text
					' If the text is not a valid year, the current calendar year is used instead
					' of 0.
					.CurrentFinancialYear = Core.ValidationWrapper.SafeInt16(cboMACCurrentFinancialYear.Text, CShort(Date.Now.Year))
					' The list index maps to a month number, e.g. index 11 gives 12. With no
					' selection, index -1 gives 0.
					.LastMonthInFinancialYear = CByte(cboMACLastMonthInFinancialYear.SelectedIndex + 1)

				Case DataFileTypeEnum.EXO3

					.ServerName = txtEXOServerName.Text
					.DatabaseName = txtEXODatabaseName.Text
					.UseTrustedConnection = chkEXOUseTrustedConnection.Checked
					.UserName = txtEXOUserName.Text
					.Password = txtEXOPassword.Text
					.ODBCDriver = cboEXOODBCDriver.Text

					.DataFileCompanyName = ParseDataFileDetectedValue(txtExoDataFileCompanyName.Text)

					.CurrentFinancialYear = Core.ValidationWrapper.SafeInt16(txtExoCurrentFinancialYear.Text, 0)
					.LastMonthInFinancialYear = GetLastMonthInFinancialYearFromText(txtExoLastMonthInFinancialYear.Text)

				Case DataFileTypeEnum.GALTAREX4 'MY.MYOB

					.GALTAREXConnectionType.Value = GetSelectedGALTAREXConnectionType.Value
					.GALTAREXLoginType.Value = GetSelectedGALTAREXLoginType.Value

					'Set the access token (set by the login routine)
					.GALTAREXAccessToken = m_strGALTAREXAccessToken
					.GALTAREXRefreshToken = m_strGALTAREXRefreshToken

					.ServerName = txtGALTAREXServerName.Text
					' A blank or non-numeric port is stored as 8080.
					.PortNumber = Core.ValidationWrapper.SafeInt32(txtGALTAREXPortNumber.Text, 8080)
					.DatafilePath = txtGALTAREXDatafilePath.Text
					.UserName = txtGALTAREXUserName.Text
					.Password = txtGALTAREXPassword.Text

					.DataFileCompanyName = ParseDataFileDetectedValue(txtGALTAREXDataFileCompanyName.Text)
					.DataFileSerialNumber = ParseDataFileDetectedValue(txtGALTAREXDataFileSerialNumber.Text)
					.DataFileVersionNumber = ParseDataFileDetectedValue(txtGALTAREXDataFileVersionNumber.Text)
					.DataFileServerURL = ParseDataFileDetectedValue(txtGALTAREXDataFileServerURL.Text)
					.DataFileGUID = ParseDataFileDetectedValue(txtGALTAREXDataFileGUID.Text)

					.CurrentFinancialYear = Core.ValidationWrapper.SafeInt16(txtGALTAREXCurrentFinancialYear.Text, 0)
					.LastMonthInFinancialYear = GetLastMonthInFinancialYearFromText(txtGALTAREXLastMonthInFinancialYear.Text)

				Case DataFileTypeEnum.QBDESKTOP1
					.DatafilePath = txtQuickbooksDataFilePath.Text
					.QuickbooksConnectionType.value = GetSelectedQuickbooksConnectionType.value
					.DataFileCompanyName = ParseDataFileDetectedValue(txtQuickbooksDataFileCompanyName.Text)

					.CurrentFinancialYear = Core.ValidationWrapper.SafeInt16(txtQuickbooksCurrentFinancialYear.Text, 0)
					.LastMonthInFinancialYear = GetLastMonthInFinancialYearFromText(txtQuickbooksLastMonthInFinancialYear.Text)

				Case DataFileTypeEnum.Custom, DataFileTypeEnum.Sample
					.DatafilePath = cboCustomSampleDatafilePath.Text
					.CurrentFinancialYear = Core.ValidationWrapper.SafeInt16(txtCustomSampleCurrentFinancialYear.Text, 0)
					.LastMonthInFinancialYear = GetLastMonthInFinancialYearFromText(txtCustomSampleLastMonthInFinancialYear.Text)

				Case DataFileTypeEnum.XERO1
					.XeroConnectionType.Value = GetSelectedXeroConnectionType.Value

					Select Case .XeroConnectionType.Value

						Case XeroConnectionTypeEnum.Custom
							.XeroAccessToken = txtXeroConsumerKey.Text
							.XeroAccessTokenSecret = txtXeroConsumerSecret.Text
							.XeroRefreshToken = ""
							.XeroRsaSha1PrivateKey = txtXeroRsaSha1PrivateKey.Text

						Case XeroConnectionTypeEnum.MelbeTia
							.XeroAccessToken = m_strXeroAccessToken
							.XeroAccessTokenSecret = m_strXeroAccessTokenSecret
							.XeroRefreshToken = ""
							.XeroRsaSha1PrivateKey = ""

						Case XeroConnectionTypeEnum.MelbeTia2
							.XeroAccessToken = m_strXeroAccessToken
							.XeroAccessTokenSecret = ""
							.XeroRefreshToken = m_strXeroRefreshToken
							.XeroRsaSha1PrivateKey = ""

					End Select

					'Currently the tenant ID used for the data file type is stored in the Datafile GUID but the DataFile GUID field is currently not used
					'In the future, the Company Name will also be linked to the tenant ID and therefore might also be overwritten by the tenant name.  The company name will then not be blanked
					.XeroTenantID = ParseDataFileDetectedValue(txtXeroDataFileGUID.Text)

					.DataFileCompanyName = ParseDataFileDetectedValue(txtXeroDataFileCompanyName.Text)
					' The tenant ID is copied into both the serial number and the GUID, so all
					' three hold the same value for Xero.
					.DataFileSerialNumber = .XeroTenantID
					.DataFileGUID = .XeroTenantID

					.CurrentFinancialYear = Core.ValidationWrapper.SafeInt16(txtXeroCurrentFinancialYear.Text, 0)
					.LastMonthInFinancialYear = GetLastMonthInFinancialYearFromText(txtXeroLastMonthInFinancialYear.Text)

					'The original archive method when Xero was created assumed that for each company, the name of the tracking is always the same (single tracking category)
					'The code deriving the object for 'Supplier invoices after bank statement transfer date' may only store the job name which is a problem if for example, some
					'companies named their property/job tracking category as 'Property' whereas another 'Jobs'
					'Therefore even though we could just calculate the transfer no on the fly using the stored job name and the tracking category name it's probably best
					'to keep track of the actual tracking name, the easiest is to store it as a numeric, following the MYOB CO No approach as further enhancement change to 
					'use the strings will be required beyond the archive logic.

					' Tracking Category
					.XeroTrackingCategoryJobs.Copy(GetSelectedXeroTrackingCategoryJobs())

					' Tracking Category
					.XeroTrackingCategoryCostCentres.Copy(GetSelectedXeroTrackingCategoryCostCentres())

			End Select

			'Set the master flag
			.Master = chkMaster.Checked

			'Set the elimination data file flag
			.IsElimination = chkIsElimination.Checked

			'The driver the last test found for "(Auto Detect)"
			.AutoDetectedODBCDriver = m_strAutoDetectedODBCDriver
			'Update advanced options

			'New implementation
			.ArchiveHistoricalDataMethod.value = GetSelectedArchiveHistoricalMethod.value
			.ArchiveHistoricalDataMethod.FixedDate = Core.ValidationWrapper.SafeDate(txtArchiveHistoricalDataMethodDate.Text)
			.ArchiveHistoricalDataMethod.FixedDays = Core.ValidationWrapper.SafeInt32(txtArchiveHistoricalDataMethodDays.Text, 0)

			' The checkbox is a negative option, so ticked means history is not updated.
			.ArchiveHistoricalDataMethod.UpdateHistory = Not chkArchiveHistoricalDataDontUpdateHistory.Checked
			' An empty or invalid date is stored as Date.MinValue.
			.GetDataStartDate = Core.ValidationWrapper.SafeDate(txtGetDataStartDate.Text, Date.MinValue)
			.GetDataEndDate = Core.ValidationWrapper.SafeDate(txtGetDataEndDate.Text, Date.MinValue)

			'Archive historical method options
			If blnMakeArchiveTransferNo Or m_bolDeletedArchive Then
				'Blank last Get Data modified date and last retrieved dates - This will automatically force a full get data on next get data
				.LastGetDataDateModified = Date.MinValue
				.LastGetDataDateRetrieved = Date.MinValue
				.LastGetDataCurrentFinancialYear = 0
				.LastGetDataLastMonthInFinancialYear = 0
			Else
				'Do not update archive history
			End If
		End With
	End Sub

	'When a company is saved - deal with multiple data files as required
	Private Function SaveCompany() As Boolean

		Dim strOriginalDatafileName As String
		Dim strNewDataFileName As String
		Dim bolDisableSample As Boolean
		Dim bolDisableLive As Boolean

		'Make sure all validation is performed via the ValidateXXX routines

		If Not ValidateCompanyNameNotBlank() Then
			' Validations run in this order and stop at the first failure. Checks that show Yes/No
			' prompts later in the list, such as the user name check, are not reached if an
			' earlier one fails.
			Return False
		End If

		If Not ValidateCompanyNameTooLong() Then
			Return False
		End If

		If Not ValidateCompanyNameExists() Then
			Return False
		End If

		If Not ValidateDataFileType() Then
			Return False
		End If

		If Not ValidateDSN() Then
			Return False
		End If

		If Not ValidateServerName() Then
			Return False
		End If

		If Not ValidateDatabaseName() Then
			Return False
		End If

		If Not ValidateUserName() Then
			Return False
		End If

		If Not ValidateArchiveHistoricalMethodDate() Then
			Return False
		End If

		If Not ValidateMYOBDataFileLength() Then
			Return False
		End If

		'Save current datafile name (only used when renaming data file)
		strOriginalDatafileName = m_objDataFile.DataFileName
		' Both names are captured before PopulateDataFileObject overwrites DataFileName with the
		' trimmed text. After a successful edit save, a rename is detected by comparing the two.
		strNewDataFileName = txtDataFileName.Text.Trim

		'Update the data file object with the input details
		PopulateDataFileObject(m_objDataFile)

		' This first pass only decides the state and master flag of this file from the user's
		' answers. Nothing is saved and no other file is changed until the pass below.
		Select Case m_intMode

			Case DatafileEditModeEnum.AddDatafile

				'Determine whether to activate live files etc
				If m_objEffectiveOptions.UseMultipleCompanies Then
					'Activate new company by default if using multiple companies
					m_objDataFile.GetDataState.value = DataFileGetDataStateEnum.Active
				Else
					'If not using multiple companies then only activate the new company if there are no other active live companies
					If m_objDataFiles.ActiveLiveCount = 0 Then
						m_objDataFile.GetDataState.value = DataFileGetDataStateEnum.Active
					Else
						m_objDataFile.GetDataState.value = DataFileGetDataStateEnum.Inactive
					End If
				End If

				'Ask to disable samples (if master, if using samples, and there are other active samples)
				If m_objDataFile.DataFileType.DataFileTypeID <> DataFileTypeEnum.Sample AndAlso m_objDataFiles.ActiveSampleCount > 0 Then
					' Any type other than Sample, including Custom, counts as live here. Yes
					' activates this file and No deactivates it, even when multiple companies are
					' in use. The single-file prompt below runs afterwards and, when it applies,
					' overrides this state.
					bolDisableSample = (MessageBox.Show("A connection to your live data file has been created.  Do you want to disable all sample data file connections now?", "Disable Sample Data Files", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes)

					If bolDisableSample Then
						m_objDataFile.GetDataState.value = DataFileGetDataStateEnum.Active
					Else
						m_objDataFile.GetDataState.value = DataFileGetDataStateEnum.Inactive
					End If

				End If

				'Ask to disable other live companies (if master, if not using sample companies, and there are multiple live companies active)
				If m_objDataFiles.ActiveLiveCount >= 1 And Not m_objEffectiveOptions.UseMultipleCompanies Then
					' Yes also makes this file master, so SetMasterDataFile and
					' DisableAllOtherDataFiles after the save keep it as the only active file.
					bolDisableLive = (MessageBox.Show(m_objInitialisationOptions.ProductName & " is currently configured to get data from a single data file only." & System.Environment.NewLine & System.Environment.NewLine & "Do you want to disable the existing connections and enable this one?", "Disable Existing Data Files", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes)

					If bolDisableLive Then
						m_objDataFile.GetDataState.value = DataFileGetDataStateEnum.Active
						m_objDataFile.Master = True
					Else
						m_objDataFile.GetDataState.value = DataFileGetDataStateEnum.Inactive
						m_objDataFile.Master = False
					End If

				End If

			Case DatafileEditModeEnum.EditDatafile

				' The prompt appears only when this file is flagged master, single-file mode is
				' set, there are at least 2 files, and the collection's current master is a
				' different object. The master check compares references, not names.
				If m_objDataFile.Master And Not m_objEffectiveOptions.UseMultipleCompanies And m_objDataFiles.Count >= 2 And Not m_objDataFile Is m_objDataFiles.MasterDataFile Then
					'Ask to disable other live companies (if master, if not using sample companies, and there are multiple live companies active)
					bolDisableLive = (MessageBox.Show(m_objInitialisationOptions.ProductName & " is currently configured to get data from a single data file only." & System.Environment.NewLine & System.Environment.NewLine & "Do you want to disable the existing connections and enable this one?", "Disable Existing Data Files", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes)

					If bolDisableLive Then
						m_objDataFile.GetDataState.value = DataFileGetDataStateEnum.Active
						m_objDataFile.Master = True
					Else
						m_objDataFile.GetDataState.value = DataFileGetDataStateEnum.Inactive
						m_objDataFile.Master = False
					End If

				End If

		End Select

		Select Case m_intMode
			Case DatafileEditModeEnum.AddDatafile

				' The file joins the collection only after SaveDataFile succeeds.
				' SetMasterDataFile runs after the add so that the new file is included when
				' choosing the master. Disabling other files happens last, and only when the save
				' worked.
				If m_objDataFiles.SaveDataFile(m_objDataFile) Then
					'Add the datafile to the collection
					m_objDataFiles.AddDataFile(m_objDataFile)

					'Make sure correct company is master
					m_objDataFiles.SetMasterDataFile()

					If bolDisableSample Then
						m_objDataFiles.DisableSampleDatafiles()
					End If

					If bolDisableLive Then
						m_objDataFiles.DisableAllOtherDataFiles(m_objDataFile)
					End If

					SaveCompany = True
				End If

			Case DatafileEditModeEnum.EditDatafile

				If m_objDataFiles.SaveDataFile(m_objDataFile) Then
					'Rename data file in the collection
					If strOriginalDatafileName <> strNewDataFileName Then
						' The rename is applied to the collection and the deduplicate history only
						' after the save succeeds, so a failed save leaves both under the original
						' name.
						m_objDataFiles.RenameDataFile(strOriginalDatafileName, strNewDataFileName)

						'Also rename any deduplicate history
						VBABridge.VBABridge_ManageDataFiles_RenameDataFile(strOriginalDatafileName, strNewDataFileName)
					End If

					'Make sure correct company is master
					m_objDataFiles.SetMasterDataFile()

					If bolDisableLive Then
						m_objDataFiles.DisableAllOtherDataFiles(m_objDataFile)
					End If

					SaveCompany = True
				End If

		End Select

		' SaveCompany starts as False. A save failure, or a mode other than add or edit, shows
		' this message. Validation failures return earlier without it.
		If Not SaveCompany Then
			MessageBox.Show("Errors occurred saving data file information.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
		End If

		Return SaveCompany

	End Function

	'Delete archive
	Private Sub DeleteArchive(ByVal bolSilent As Boolean)
		Dim objDataFileProcessor As DataFileProcessor
		objDataFileProcessor = New DataFileProcessor()

		' On failure the button and m_bolDeletedArchive are left as they were. On success the flag
		' makes the next PopulateDataFileObject blank the last get data dates.
		If objDataFileProcessor.DeleteArchive(m_objDataFile, bolSilent) Then
			'Update the screen if the deletion was successful

			'Make the archive button unavailable
			cmdDeleteArchive.Enabled = False

			'Flag a deletion has occured so that when the file is re-saved the data status is reset to be an archive get data only
			m_bolDeletedArchive = True

		Else
			Exit Sub
		End If

	End Sub

	'Determines when or not prompting for deleting the archive should occur 
	'from the tracking categories pages
	Private Sub PromptDeleteArchiveChangingTrackingCategories()
		' The prompt appears only while the selected method archives history and cmdDeleteArchive
		' is enabled. A successful deletion disables the button, which suppresses further prompts
		' on this form.
		If GetSelectedArchiveHistoricalMethod.IsArchivingHistory Then
			If (cmdDeleteArchive.Enabled) Then
				If MessageBox.Show("Archived data should be deleted when changing the tracking categories otherwise data retrieved in prior get data may not be assigned to jobs or categories." & System.Environment.NewLine & System.Environment.NewLine & "Do you want to delete the archive data now?", "Delete Archive?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
					' Silent, because the user has just confirmed the deletion.
					DeleteArchive(True)
				End If
			End If
		End If
	End Sub

	'Various get methods
	'-------------------

	Private Function GetSelectedDataFileType() As DataFileType

		'Get the selected data file type
		Try
			' DirectCast gives Nothing when no item is selected and throws for an item of another
			' type. Both cases fall back to GALTAREX4, so callers never receive Nothing.
			GetSelectedDataFileType = DirectCast(cboDatafileType.SelectedItem, DataFileType)
		Catch ex As Exception
			GetSelectedDataFileType = Nothing
		End Try

		If GetSelectedDataFileType Is Nothing Then
			'If no item selected, then set the value to the default (set below)
			GetSelectedDataFileType = New DataFileType(DataFileTypeEnum.GALTAREX4)
		End If

	End Function

	Private Function GetSelectedXeroConnectionType() As XeroConnectionType

		'Get the selected data file type
		Try
			Select Case GetSelectedDataFileType.DataFileTypeID
				Case DataFileTypeEnum.XERO1
					GetSelectedXeroConnectionType = DirectCast(cboXeroConnectionType.SelectedItem, XeroConnectionType)
				Case Else
					' For non-Xero types the result is always Unknown. A Xero type with no
					' selection falls back to MelbeTia2 below.
					GetSelectedXeroConnectionType = New XeroConnectionType(XeroConnectionTypeEnum.Unknown)
			End Select

		Catch ex As Exception
			GetSelectedXeroConnectionType = Nothing
		End Try

		If GetSelectedXeroConnectionType Is Nothing Then
			'If no item selected, then set the value to the default (set below)
			GetSelectedXeroConnectionType = New XeroConnectionType(XeroConnectionTypeEnum.MelbeTia2)
		End If

	End Function

	''' <summary>
	''' This can return Nothing, both for non-Xero types and when no category is selected, and there
	''' is no default.
	''' </summary>
	Private Function GetSelectedXeroTrackingCategoryJobs() As XeroTrackingCategory

		'Get the selected data file type
		Try
			Select Case GetSelectedDataFileType.DataFileTypeID
				Case DataFileTypeEnum.XERO1
					GetSelectedXeroTrackingCategoryJobs = DirectCast(cboXeroTrackingCategoryJobs.SelectedItem, XeroTrackingCategory)
				Case Else
					' This is also Nothing for non-Xero types, so callers must accept Nothing.
					GetSelectedXeroTrackingCategoryJobs = Nothing
			End Select

		Catch ex As Exception
			GetSelectedXeroTrackingCategoryJobs = Nothing
		End Try

	End Function

	Private Function GetSelectedXeroTrackingCategoryCostCentres() As XeroTrackingCategory

		'Get the selected data file type
		Try
			Select Case GetSelectedDataFileType.DataFileTypeID
				Case DataFileTypeEnum.XERO1
					GetSelectedXeroTrackingCategoryCostCentres = DirectCast(cboXeroTrackingCategoryCostCentres.SelectedItem, XeroTrackingCategory)
				Case Else
					GetSelectedXeroTrackingCategoryCostCentres = Nothing
			End Select

		Catch ex As Exception
			GetSelectedXeroTrackingCategoryCostCentres = Nothing
		End Try

	End Function

	Private Function GetSelectedArchiveHistoricalMethod() As ArchiveHistoricalDataMethod

		'Get the selected archive historical method
		Try
			GetSelectedArchiveHistoricalMethod = DirectCast(cboArchiveHistoricalDataMethod.SelectedItem, ArchiveHistoricalDataMethod)
		Catch ex As Exception
			GetSelectedArchiveHistoricalMethod = Nothing
		End Try

		If GetSelectedArchiveHistoricalMethod Is Nothing Then
			'If no item selected, then set the value to the default (set below)
			GetSelectedArchiveHistoricalMethod = New ArchiveHistoricalDataMethod(ArchiveHistoricalDataMethodEnum.RecordingNotPerformedRetrievePriorToAndAfterBankStatementTransferDate)
		End If

	End Function

	Private Function GetSelectedMYOBConnectionType() As MYOBConnectionType

		'Get the selected datafile type
		Try
			GetSelectedMYOBConnectionType = DirectCast(cboMYOBConnectionType.SelectedItem, MYOBConnectionType)
		Catch ex As Exception
			GetSelectedMYOBConnectionType = Nothing
		End Try

		If GetSelectedMYOBConnectionType Is Nothing Then
			'If no item selected, then set the value to the default (set below)
			GetSelectedMYOBConnectionType = New MYOBConnectionType(MYOBConnectionTypeEnum.AccountRight_Server_DSN)
		End If

	End Function

	Private Function GetSelectedGALTAREXConnectionType() As GALTAREXConnectionType

		'Get the selected datafile type
		Try
			GetSelectedGALTAREXConnectionType = DirectCast(cboGALTAREXConnectionType.SelectedItem, GALTAREXConnectionType)
		Catch ex As Exception
			GetSelectedGALTAREXConnectionType = Nothing
		End Try

		If GetSelectedGALTAREXConnectionType Is Nothing Then
			'If no item selected, then set the value to the default (set below)
			GetSelectedGALTAREXConnectionType = New GALTAREXConnectionType(GALTAREXConnectionTypeEnum.Api)
		End If

	End Function

	Private Function GetSelectedGALTAREXLoginType() As GALTAREXLoginType

		'Get the selected datafile type
		Try
			GetSelectedGALTAREXLoginType = DirectCast(cboGALTAREXLoginType.SelectedItem, GALTAREXLoginType)
		Catch ex As Exception
			GetSelectedGALTAREXLoginType = Nothing
		End Try

		If GetSelectedGALTAREXLoginType Is Nothing Then
			'If no item selected, then set the value to the default (set below)
			GetSelectedGALTAREXLoginType = New GALTAREXLoginType(GALTAREXLoginTypeEnum.Token)
		End If

	End Function

	Private Function GetSelectedQuickbooksConnectionType() As QuickbooksConnectionType

		'Get the selected datafile type
		Try
			GetSelectedQuickbooksConnectionType = DirectCast(cboQuickbooksConnectionType.SelectedItem, QuickbooksConnectionType)
		Catch ex As Exception
			GetSelectedQuickbooksConnectionType = Nothing
		End Try

		' With no selection this returns Unknown, not the LocalFile value used when the fields are
		' cleared.
		If GetSelectedQuickbooksConnectionType Is Nothing Then
			'If no item selected, then set the value to the default (set below)
			GetSelectedQuickbooksConnectionType = New QuickbooksConnectionType(QuickbooksConnectionTypeEnum.Unknown)
		End If

	End Function

	Private Function GetSelectedCurrency() As Data.Workspace.SystemCurrency

		'Get the selected data file type
		Try
			GetSelectedCurrency = DirectCast(cboCurrency.SelectedItem, Data.Workspace.SystemCurrency)
		Catch ex As Exception
			GetSelectedCurrency = Nothing
		End Try

	End Function

	Private Function ValidateUserName() As Boolean
		'Initialise the function to always return true
		ValidateUserName = True

		Select Case GetSelectedDataFileType.DataFileTypeID
			Case DataFileTypeEnum.MYOB16, DataFileTypeEnum.MYOB17

				Select Case GetSelectedMYOBConnectionType.Value
					Case MYOBConnectionTypeEnum.AccountRight_Server_DSN
						'Check main user name entered is administrator
						If String.Compare(txtMYOBUserName.Text, "Administrator", False) <> 0 Then
							ValidateUserName = MessageBox.Show("It is recommended that you connect to your data file using the 'Administrator' user or a user with administrative privileges." & System.Environment.NewLine & System.Environment.NewLine & "Are you sure you want to connect to this data file using '" & txtMYOBUserName.Text & "' ?", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes
						Else
							ValidateUserName = True
						End If

					Case Else
						ValidateUserName = True
						' Other MYOB connection types skip the user name check.
						Exit Function

				End Select

			Case DataFileTypeEnum.GALTAREX4

				Select Case GetSelectedGALTAREXLoginType.Value

					'In the case of the Account Manager login type, it uses a Zoho token to connect so the user names are ignored therefore skip validation
					Case GALTAREXLoginTypeEnum.Token
						ValidateUserName = True
						Exit Function

					Case Else
						'Otherwise warn if it looks like the user name entered is the user's MY.MYOB user name instead of a data file user name.
						If txtGALTAREXUserName.Text.Contains("@") Then
							ValidateUserName = MessageBox.Show("The user name entered seems to be your MY.MYOB user name. You need to enter the data file user name used when you open MYOB (typically 'Administrator')." & System.Environment.NewLine & System.Environment.NewLine & "Are you sure you want to connect to this data file using '" & txtGALTAREXUserName.Text & "' ?", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes
						Else
							'Otherwise warn if it looks like the user name entered is not administrator
							If String.Compare(txtGALTAREXUserName.Text, "Administrator", False) <> 0 Then
								ValidateUserName = MessageBox.Show("It is recommended that you connect to your data file using the 'Administrator' user or a user with administrative privileges." & System.Environment.NewLine & System.Environment.NewLine & "Are you sure you want to connect to this data file using '" & txtGALTAREXUserName.Text & "' ?", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes
							Else
								ValidateUserName = True
							End If

						End If

				End Select

		End Select

	End Function

	'Warn if data file type doesn't match OS bit version
	Private Function ValidateDataFileTypeBitness() As Boolean
		Dim objType As DataFileType

		ValidateDataFileTypeBitness = True

		objType = GetSelectedDataFileType()

		Select Case objType.DataFileTypeID
			Case DataFileTypeEnum.MYOB16, DataFileTypeEnum.MYOB17
				' This only warns. The result stays True, so a 64-bit OS never blocks anything
				' here.
				If Core.OperatingSystemWrapper.Is64Bit Then
					MessageBox.Show("In order to connect to a " & objType.ShortCaption & " data file, the 32-bit version of Microsoft Excel must be installed as the ODBC driver supplied by MYOB is 32-bit compatible only.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Error)
				End If
		End Select

	End Function

	Private Function ValidateDataFileType() As Boolean
		Dim objType As DataFileType

		ValidateDataFileType = True

		objType = GetSelectedDataFileType()

		' The licence is checked only when the type differs from the stored one. Keeping the
		' stored type skips the check.
		If Not objType.Equals(m_objDataFile.DataFileType) Then
			ValidateDataFileType = LicensingChecks.CheckDataFileType(objType, GenericActionEnum.Manage, False)
		End If

	End Function

	'Validates that the selected type of data file can be used to consolidate with existing data files
	'Check should be performed when the user changed data file type
	Private Function ValidateDifferentDataFileTypes(ByVal bolSilent As Boolean) As Boolean
		Dim objDataFile As Data.Workspace.DataFile

		'Create a temporary data file to represent the currently selected options on screen and save the settings
		objDataFile = New Data.Workspace.DataFile
		' A throwaway DataFile holds the on-screen settings, so m_objDataFile is left unchanged
		' until SaveCompany populates it.
		PopulateDataFileObject(objDataFile)

		'Check whether it is possible to mix the datafile
		ValidateDifferentDataFileTypes = LicensingChecks.CheckConsolidateDifferentDataFileType(m_objDataFiles, objDataFile, GenericActionEnum.Manage, bolSilent)

	End Function

	'Validates that the selected archive historical data method can be used for all data files
	'Valid at time of use only
	Private Function ValidateArchiveHistoricalDataMethod(ByVal bolSilent As Boolean) As Boolean
		Dim objDataFile As Data.Workspace.DataFile

		'Create a temporary data file to represent the currently selected options on screen and save the settings
		objDataFile = New Data.Workspace.DataFile
		' A throwaway DataFile is used for the same reason, so a failed check leaves m_objDataFile
		' unchanged.
		PopulateDataFileObject(objDataFile)

		'Check whether it is possible to mix the datafile
		ValidateArchiveHistoricalDataMethod = LicensingChecks.CheckDataFileArchiveHistoricalDataMethod(m_objDataFiles, objDataFile, GenericActionEnum.Manage, bolSilent)

		'Go to the first tab if the licensing fails
		If Not ValidateArchiveHistoricalDataMethod Then
			' On failure the form switches to TabOptions, where the method is chosen.
			Tabs.SelectedTab = TabOptions
		End If

	End Function

	'IF validation fails then goes back an option until can select a valid one
	Private Sub ValidateArchiveHistoricalDataMethod_Blanks()
		Dim bolOldLoadingValue As Boolean

		bolOldLoadingValue = m_bolLoading
		' m_bolLoading is restored to its previous value rather than to False, so a call made
		' during loading stays in loading mode.
		m_bolLoading = True

		' The selection moves up until an item with text is found. For example, if index 5 and 4
		' are blank and 3 is not, it stops at 3. If it reaches index -1, the loop exits.
		While cboArchiveHistoricalDataMethod.Text.Length = 0
			'If a non valid option is selected then just move up an option until a valid one selected as this wouldn't normally happen
			Try
				If cboArchiveHistoricalDataMethod.SelectedIndex >= 0 Then
					cboArchiveHistoricalDataMethod.SelectedIndex = cboArchiveHistoricalDataMethod.SelectedIndex - 1
				Else
					Exit While
				End If
			Catch ex As Exception
				'Suppress error
			End Try
		End While

		m_bolLoading = bolOldLoadingValue

	End Sub

	Private Function ValidateAdvancedDataFileManagement() As Boolean
		ValidateAdvancedDataFileManagement = True

		'If we are editing an existing data file type then validate that the type matches the original one
		'No checks are required for other specific checks
		'Everything else will be validated when the form is being saved

		If m_intMode = DatafileEditModeEnum.EditDatafile Then
			' Only an edit that changes the type needs this licence check. Adding a file, or
			' keeping the type, passes.
			If Not GetSelectedDataFileType.Equals(m_objDataFile.DataFileType) Then
				ValidateAdvancedDataFileManagement = LicensingChecks.CheckAdvancedDataFileManagement(False)
			End If
		End If

	End Function

End Class
