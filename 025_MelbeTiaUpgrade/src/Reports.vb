' Copies Excel report workbooks from a previous installation's system folder into the current one
' during an upgrade. PromptTransferReports lists source workbooks that pass several filters, shows
' them preselected in a multi-selection dialog, and stores the user's choice in m_strReports.
' TransferReports is called afterwards with the same source folder and works only from that stored
' list. It copies each file, opens it in Excel, points menu-bound hyperlinks at the menu workbook,
' deletes the "Menu" sheet and saves. Progress text goes out through the shared events object,
' with an indented block per transfer run.
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Core
Imports MelbeTia.Core.Resources
Imports MelbeTia.Core.Information
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Processes.Shared
Imports MelbeTia.Format
Imports MelbeTia.Data.Source
Imports MelbeTia.Core.ExtensionMethods

''' <summary>
''' Transfers reports.
''' </summary>
Public Class ReportsUpgrader

#Region "Member variables"

	''' <summary>
	''' The reports to transfer.
	''' </summary>
	Private m_strReports() As String = New String() {}

	''' <summary>
	''' The events object which will bubbleup events.
	''' </summary>
	Private m_objEvents As New ScrollingProgressEvents

#End Region

#Region "Properties"

	''' <summary>
	''' Returns the events object which will bubble-up events.
	''' </summary>
	Public Property Events() As ScrollingProgressEvents
		Get
			Return m_objEvents
		End Get
		Set(ByVal value As ScrollingProgressEvents)
			m_objEvents = value
		End Set
	End Property

	''' <summary>
	''' Sets or returns the reports to transfer.
	''' </summary>
	Public Property Reports() As String()
		Get
			Return m_strReports
		End Get
		Set(ByVal value() As String)
			m_strReports = value
		End Set
	End Property

#End Region

#Region "PromptTransferReports()"

	''' <summary>
	''' Gets the user to select reports to transfer.
	''' </summary>
	Public Function PromptTransferReports(ByVal strSourceSystemFolder As String) As Boolean
		' When the option is off, True is returned and m_strReports keeps whatever it already
		' held, so by default nothing is transferred.
		If ActiveAppSpace.Singleton.InitialisationOptions.TransferReportsOnUpgrade Then
			Dim objUpgradeIniFile As New UpgradeIniFile
			Dim strExclude() As String = objUpgradeIniFile.ExcludedFiles
			Dim objDlg As MultiSelectionDialog
			Dim objFileNames As New ArrayList
			Dim strSourceReports() As String
			Dim strSourceReport As String
			Dim lngIndex As Integer
			Dim strTargetFolder As String
			Dim strTargetFullPath As String
			Dim strExt As String
			Dim blnShowReport As Boolean

			' File names are appended directly to this folder, so the candidate checks and the
			' later copy rely on the same folder form.
			strTargetFolder = FileSystemWrapper.SafeFolder(AppSpaceFileSystem.GetSystemFolder)
			Dim strReportExtensions() As String = New String() {".xls", ".xlsx", ".xlsm", ".xlsb"}

			' Don't select any files if the source directory is invalid.
			If strSourceSystemFolder.Length > 0 Then

				' Filter on file name test to use.
				strSourceReports = FileSystemWrapper.GetFiles(strSourceSystemFolder, strReportExtensions)
				' Each file starts as shown, and every later check can only hide it, never show it
				' again.
				For lngIndex = 0 To strSourceReports.Length - 1

					' Get source report path & file.
					strSourceReport = FileSystemWrapper.GetFile(strSourceReports(lngIndex))

					' Get include condition.
					If Not (strSourceReport.Substring(0, 1) = "~") Then
						blnShowReport = True
					Else
						blnShowReport = False
					End If

					' See if exists.
					' See if target folder contains file name.
					If blnShowReport Then
						' First check: a target file with exactly the same name and extension
						' hides the source.
						strTargetFullPath = strTargetFolder & strSourceReport
						If FileSystemWrapper.FileExists(strTargetFullPath) Then
							blnShowReport = False
						End If
					End If

					If blnShowReport Then

						' See if target folder contains file name with any of the proper extensions.
						strTargetFullPath = strTargetFolder & FileSystemWrapper.GetFileNoExtension(strSourceReport)
						For Each strExt In strReportExtensions
							If FileSystemWrapper.FileExists(strTargetFullPath & strExt) Then
								blnShowReport = False
								Exit For
							End If
						Next
					End If

					If blnShowReport Then

						' See if target folder contains file name with any of the proper extensions.
						strTargetFullPath = strTargetFolder & FileSystemWrapper.GetFileNoExtension(strSourceReport).Replace("Report Pack", "Reports")
						For Each strExt In strReportExtensions
							If FileSystemWrapper.FileExists(strTargetFullPath & strExt) Then
								blnShowReport = False
								Exit For
							End If
						Next
					End If

					If blnShowReport Then

						' See if target folder contains file name with any of the proper extensions.
						strTargetFullPath = strTargetFolder & FileSystemWrapper.GetFileNoExtension(strSourceReport).Replace("Reports Pack", "Reports")
						For Each strExt In strReportExtensions
							If FileSystemWrapper.FileExists(strTargetFullPath & strExt) Then
								blnShowReport = False
								Exit For
							End If
						Next
					End If

					' Remove if in exclude list.
					If blnShowReport Then
						' Exclusions are compared without extensions and case-insensitively, so an
						' entry "Budget.xls" also excludes "budget.xlsx".
						For Each strExclusion As String In strExclude
							Dim strTargetReport As String = FileSystemWrapper.GetFileNoExtension(strExclusion)
							Dim strSourceReport2 As String = FileSystemWrapper.GetFileNoExtension(strSourceReport)
							If String.Compare(strTargetReport, _
							 strSourceReport2, True) = 0 Then
								blnShowReport = False
								Exit For
							End If
						Next
					End If

					If blnShowReport Then objFileNames.Add(strSourceReport)

				Next lngIndex
			End If

			' Converts the ArrayList to a String array so it can be handed to the dialog as
			' Object().
			strSourceReports = objFileNames.ToArray(GetType(String))

			If objFileNames.Count > 0 Then
				objDlg = New MultiSelectionDialog
				With objDlg
					.Title = "Select the reports to transfer to the new installation."
					.Icon = ResourcesHandler.GetApplicationIcon
					.Items = CType(strSourceReports, Object())
					' Every candidate starts selected; the user deselects the ones to leave
					' behind.
					.SelectedItems = CType(strSourceReports, Object())
					.DialogWidth = 600
					.MustSelect = False
					.ShowDialog()
					' Only OK returns True, but the selection at 175 is stored whatever the dialog
					' result, so callers should act on the return value.
					PromptTransferReports = (.DialogResult = Core.Dialogs._Constants.DialogResultEnum.vbOK)
					m_strReports = .SelectedItems
				End With

			Else
				' No candidates counts as success, and m_strReports is left unchanged.
				Return True
			End If

		Else
			Return True
		End If
	End Function


#End Region

#Region "TransferReports()"

	''' <summary>
	''' Transfers reports from a previous installation to the new, removing the
	''' switchback.
	''' </summary>
	Public Sub TransferReports(ByVal strSourceSystemFolder As String)

		' Marks that Excel was started; only then are the closing progress messages written.
		Dim blnOpen As Boolean = False
		Dim objApplication As Microsoft.Office.Interop.Excel.Application = Nothing
		Dim blnDisplayAlerts As Boolean
		Dim blnEnableEvents As Boolean
		Dim lngReportNo As Integer

		Try

			m_objEvents.AddProgressTextEvent.FireEvent("Transferring reports to new installation.")
			m_objEvents.IndentProgressTextEvent.FireEvent()

			If Not m_strReports Is Nothing AndAlso m_strReports.Length > 0 Then

				blnOpen = True
				objApplication = New Microsoft.Office.Interop.Excel.ApplicationClass()
				' The user's alert and event settings are saved so they can be restored at 325
				' before Excel quits.
				blnDisplayAlerts = objApplication.DisplayAlerts
				blnEnableEvents = objApplication.EnableEvents
				' Prevents confirmation prompts, including the one for the sheet deletion at 296,
				' and stops workbook event code from running during open and save.
				objApplication.DisplayAlerts = False
				objApplication.EnableEvents = False
				objApplication.Visible = True

				Dim objMenuWorkbook As Microsoft.Office.Interop.Excel.Workbook
				' The menu workbook's name becomes the target of every redirected hyperlink.
				objMenuWorkbook = WorkbookProcessor.GetMenuWorkbook(objApplication)

				Dim objProtectSheetProcessor As New ProtectSheetProcessor

				Dim strReport, strSourcePath, strDestinationPath As String
				Dim strDestinationFolder As String = FileSystemWrapper.SafeFolder(AppSpaceFileSystem.GetSystemFolder)
				For Each strReport In m_strReports
					If strReport.Length > 0 Then

						m_objEvents.AddProgressTextEvent.FireEvent("Transferring " & strReport & " ... ")

						strSourcePath = strSourceSystemFolder & strReport
						strDestinationPath = strDestinationFolder & strReport

						Dim blnSuccess As Boolean
						Try
							' Copying does not overwrite, so an existing destination makes this
							' fail. The destination workbook is still opened and processed, and
							' 303 then reports success.
							System.IO.File.Copy(strSourcePath, strDestinationPath, False)
							blnSuccess = True
						Catch ex As Exception
							blnSuccess = False
						End Try

						Dim objWorkbook As Microsoft.Office.Interop.Excel.Workbook
						Try
							objWorkbook = objApplication.Workbooks.Open( _
							 strDestinationPath, False, False, _
							 System.Reflection.Missing.Value, System.Reflection.Missing.Value, _
							 System.Reflection.Missing.Value, System.Reflection.Missing.Value, _
							 System.Reflection.Missing.Value, System.Reflection.Missing.Value, _
							 System.Reflection.Missing.Value, System.Reflection.Missing.Value, _
							 System.Reflection.Missing.Value)
						Catch ex As Exception
							blnSuccess = False
							objWorkbook = Nothing
						End Try

						If Not objWorkbook Is Nothing Then

							''''''''''''''''''''''''''''''''''''''''''''''''''''
							'* Remove switch back code to replace come with the
							'* hyperlink at the menu sheet and take out the menu sheet.
							''''''''''''''''''''''''''''''''''''''''''''''''''''
							Dim objMenuWorksheet As Microsoft.Office.Interop.Excel.Worksheet
							Try
								' Indexing a missing sheet throws, so a workbook without "Menu"
								' proceeds with Nothing and skips the deletion.
								objMenuWorksheet = objWorkbook.Worksheets("Menu")
							Catch ex As Exception
								objMenuWorksheet = Nothing
							End Try

							Dim objWorksheet As Microsoft.Office.Interop.Excel.Worksheet
							Dim objHyperLink As Microsoft.Office.Interop.Excel.Hyperlink
							For Each objWorksheet In objWorkbook.Worksheets
								' Only visible sheets are edited; each is unprotected before its
								' links change and reprotected afterwards with the LeaveAllFigures
								' mode.
								If objWorksheet.Visible = True Then
									objWorksheet.Activate()

									objProtectSheetProcessor.UnprotectWorksheet(objWorksheet)

									For Each objHyperLink In objWorksheet.Hyperlinks
										' A link whose SubAddress or, failing that, Address
										' contains "menu" in any case is turned into an internal
										' link to cell A1 of the menu workbook. It is also given
										' the go-back style.
										If Not objHyperLink.SubAddress Is Nothing AndAlso objHyperLink.SubAddress.ToLower.IndexOf("menu") >= 0 Then
											objHyperLink.SubAddress = objMenuWorkbook.Name & "!A1"
											objHyperLink.Address = ""
											objHyperLink.Range.Style = "BLGoBackHyperlink"
										ElseIf Not objHyperLink.Address Is Nothing AndAlso objHyperLink.Address.ToLower.IndexOf("menu") >= 0 Then
											objHyperLink.SubAddress = objMenuWorkbook.Name & "!A1"
											objHyperLink.Address = ""
											objHyperLink.Range.Style = "BLGoBackHyperlink"
										End If
									Next

									objProtectSheetProcessor.ProtectWorksheet(objWorksheet, _
									 ProtectSheetModeEnum.LeaveAllFigures)

								End If
							Next

							If Not objMenuWorksheet Is Nothing Then
								' Deleted only after all links have been redirected, since they no
								' longer depend on it.
								objMenuWorksheet.Delete()
								objMenuWorksheet = Nothing
							End If

							' Marking the workbook as saved after the save and closing with False
							' avoids any save prompt on close.
							objWorkbook.Save()
							objWorkbook.Saved = True
							objWorkbook.Close(False)
							blnSuccess = True

						End If

						m_objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(blnSuccess)

						' Counts every non-empty entry attempted, whether or not it succeeded, so
						' the "No reports transferred" message appears only when all entries were
						' empty.
						lngReportNo += 1

					End If
				Next

				' Close the menu workbook which we opened before writing the report functions.
				If Not objMenuWorkbook Is Nothing Then
					' The menu workbook was only read for its name, so it is closed without
					' saving.
					objMenuWorkbook.Saved = True
					objMenuWorkbook.Close(False)
					objMenuWorkbook = Nothing
				End If
			End If

		Catch ex As Exception
		End Try
		' Exceptions from the block above are swallowed, so this cleanup runs after a failure too,
		' restoring the saved settings before quitting Excel.
		If Not objApplication Is Nothing Then
			objApplication.DisplayAlerts = blnDisplayAlerts
			objApplication.EnableEvents = blnEnableEvents
			objApplication.Quit()
		End If

		If blnOpen Then
			' Undoes the indent started at 207 and closes the progress block.
			If lngReportNo <= 0 Then m_objEvents.AddProgressTextEvent.FireEvent("No reports transferred.")
			m_objEvents.DisindentProgressTextEvent.FireEvent()
			m_objEvents.AddProgressTextEvent.FireEvent("Finished transferring reports to new installation.")
		End If

	End Sub

#End Region

End Class
