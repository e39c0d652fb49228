' Resets the archived state of data files so that the next data retrieval starts from scratch.
' DeleteArchives sends every data file through DeleteArchive. DeleteArchive optionally asks the
' user to confirm, rebuilds the archived interface file, clears the last-retrieval markers on the
' file and on each of its get-data tables, and then saves the file. ResetDataFileInterface does
' the rebuild on temporary copies and writes the result over the archive only if every table step
' succeeds. The tables, data files and options come from the active singletons once, in the
' constructor.
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Core

Public Class DataFileProcessor

#Region "Class Variables"
		''' <summary>
		''' These three references are read once when the object is constructed, not again on each
		''' call.
		''' </summary>
		Private m_objTables As Tables
		Private m_objDataFiles As DataFiles
		Private m_objWorkspaceOptions As WorkspaceOptions
#End Region

#Region "New"
		Public Sub New()

				m_objTables = ActiveAppSpace.Singleton.Tables
				m_objDataFiles = ActiveWorkspace.Singleton.DataFiles
				m_objWorkspaceOptions = ActiveWorkspace.Singleton.WorkspaceOptions
		End Sub
#End Region

#Region "Archives"

		''' <summary>
		''' When bolSilent is False, one prompt covers all files, and each file is then processed
		''' silently. The return value says only whether the deletion went ahead; each DeleteArchive
		''' result is ignored.
		''' </summary>
		Public Function DeleteArchives(ByVal bolSilent As Boolean) As Boolean
				Dim objDataFile As DataFile
				Dim bolDelete As Boolean
				If Not bolSilent Then
						bolDelete = (System.Windows.Forms.MessageBox.Show("Are you sure you want to delete all archives for all data files?", "Delete Archives?", Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes)
				Else
						bolDelete = True
				End If
				If bolDelete Then
						For Each objDataFile In m_objDataFiles
								DeleteArchive(objDataFile, True)
						Next
				End If
				Return bolDelete
		End Function

		''' <summary>
		''' The method returns True whenever the deletion was confirmed or silent, even if
		''' ResetDataFileInterface failed, because that result is not checked.
		''' </summary>
		Public Function DeleteArchive(ByVal objDataFile As DataFile, ByVal bolSilent As Boolean) As Boolean
				Dim objDataFileGetDataTables As DataFileGetDataTables
				Dim objDataFileGetDataTable As DataFileGetDataTable
				Dim bolDelete As Boolean
				If Not bolSilent Then
						bolDelete = (System.Windows.Forms.MessageBox.Show("Are you sure you want to delete the archive for this data file?", "Delete Archive?", Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes)
				Else
						bolDelete = True
				End If
				If bolDelete Then
						ResetDataFileInterface(objDataFile)
						' Clearing the dates and setting the year and month to 0 leaves the file
						' looking as if it had never been retrieved.
						objDataFile.LastGetDataDateModified = Nothing
						objDataFile.LastGetDataDateRetrieved = Nothing
						objDataFile.LastGetDataCurrentFinancialYear = 0
						objDataFile.LastGetDataLastMonthInFinancialYear = 0
						objDataFileGetDataTables = objDataFile.DataFileGetDataTables
						' Each get-data table gets the same reset, except that it has no modified
						' date to clear.
						For Each objDataFileGetDataTable In objDataFileGetDataTables
								objDataFileGetDataTable.LastGetDataDateRetrieved = Nothing
								objDataFileGetDataTable.LastGetDataCurrentFinancialYear = 0
								objDataFileGetDataTable.LastGetDataLastMonthInFinancialYear = 0
						Next
						' The cleared markers take effect only once the data file is saved here.
						m_objDataFiles.SaveDataFile(objDataFile)
				End If
				Return bolDelete
		End Function

		''' <summary>
		''' Returns False if no archived file exists, if either connection fails to open, if any
		''' drop, link or SQL step fails, or if an exception is thrown.
		''' </summary>
		Private Function ResetDataFileInterface(ByVal objDataFile As DataFile) As Boolean
				Dim objDataFileInterfaceConnection As DataFileInterfaceConnection = Nothing
				Dim objDataFileInterfaceConnectionUpgrade As DataFileInterfaceConnection = Nothing
				Dim objTable As Table
				Dim strArchiveTableName As String
				Dim strTableName As String
				Dim strDataFileInterfacePath As String
				Dim strDataFileInterfacePathUpgrade As String = Nothing
				Dim strDataFileInterfacePathUpgrade1 As String = Nothing
				Dim strSQL As String
				Dim objDataFileType As DataFileType
				Dim intQueryPauseLength As Integer
				Dim bolSuccess As Boolean
				Try
						bolSuccess = True
						'get variables
						objDataFileType = objDataFile.DataFileType
						strDataFileInterfacePath = objDataFile.GetArchivedDataFileInterfacePath
						' Upgrade holds a copy of the archive, which is read only through links.
						' Upgrade1 holds a copy of the source interface file and becomes the new
						' archive, so the real archive is never edited in place.
						strDataFileInterfacePathUpgrade = FileSystemWrapper.SafeFolder(FileSystemWrapper.GetTempFolder) & FileSystemWrapper.GetTempFileName
						strDataFileInterfacePathUpgrade1 = FileSystemWrapper.SafeFolder(FileSystemWrapper.GetTempFolder) & FileSystemWrapper.GetTempFileName
						intQueryPauseLength = m_objWorkspaceOptions.DataWarehouseQueryPauseLength
						'open the data file interface (if it does not exist then move on)
						bolSuccess = FileSystemWrapper.FileExists(strDataFileInterfacePath)
						If bolSuccess Then
								'copy file as it will require some manipulation 
								FileSystemWrapper.CopyFile(strDataFileInterfacePath, strDataFileInterfacePathUpgrade, True)
								FileSystemWrapper.CopyFile(objDataFile.GetSourceDataFileInterfacePath, strDataFileInterfacePathUpgrade1, True)
								'open connection to archive
								objDataFileInterfaceConnection = New DataFileInterfaceConnection(strDataFileInterfacePathUpgrade)
								objDataFileInterfaceConnection.OpenConnection(Nothing)
								objDataFileInterfaceConnectionUpgrade = New DataFileInterfaceConnection(strDataFileInterfacePathUpgrade1)
								objDataFileInterfaceConnectionUpgrade.OpenConnection(Nothing)
								bolSuccess = (objDataFileInterfaceConnection.IsOpen AndAlso objDataFileInterfaceConnectionUpgrade.IsOpen)
						End If
						'get tables
						If bolSuccess Then
								For Each objTable In m_objTables
										' For example, a table whose unprefixed name is Sales is
										' linked into the source copy as ARCHIVED_Sales.
										strArchiveTableName = "ARCHIVED_" & objTable.GetUnprefixedTableName
										strTableName = objTable.TableName
										' Only DataFile tables for this file's type that exist in
										' both copies are rebuilt; all others are skipped without
										' affecting bolSuccess.
										If objTable.TableType.Value = TableTypeEnum.DataFile Then
												If objTable.IsDataFileTypeTable(objDataFileType) Then
														If objDataFileInterfaceConnection.HasTable(strTableName) Then
																If objDataFileInterfaceConnectionUpgrade.HasTable(strTableName) Then
																		'remove upgrade table if it already exists (ensure same schema as data file interface tables)
																		If bolSuccess Then
																				' A leftover link from an earlier run is dropped so
																				' that the new link matches the schema of the
																				' archive copy.
																				If objDataFileInterfaceConnectionUpgrade.HasTable(strArchiveTableName) Then
																						bolSuccess = objDataFileInterfaceConnectionUpgrade.DropTable(strArchiveTableName)
																				End If
																		End If
																		'create linked table in archive
																		If bolSuccess Then
																				' This links the archive copy's table into the
																				' source copy under the ARCHIVED_ name, using the
																				' archive connection's password.
																				bolSuccess = objDataFileInterfaceConnectionUpgrade.AddLinkedAccessTable(strTableName, strArchiveTableName, strDataFileInterfacePathUpgrade, objDataFileInterfaceConnection.Password)
																		End If
																		'remove all records
																		If bolSuccess Then
																				' This empties the table in the source copy before
																				' it is refilled from the archive.
																				strSQL = " DELETE [" & strTableName & "].*  FROM [" & strTableName & "] "
																				bolSuccess = objDataFileInterfaceConnectionUpgrade.RunStatement(strSQL, intQueryPauseLength, 0, True)
																		End If
																		'add records
																		If bolSuccess Then
																				' Only GUIDs are carried over, in the archive's ID
																				' order; columns not named in the insert get no
																				' archived values.
																				strSQL = " INSERT INTO [" & strTableName & "]  ([GUID])  SELECT [" & strArchiveTableName & "].[GUID]  FROM [" & strArchiveTableName & "]  ORDER BY [" & strArchiveTableName & "].[ID] ASC "
																				bolSuccess = objDataFileInterfaceConnectionUpgrade.RunStatement(strSQL, intQueryPauseLength, 0, True)
																		End If
																		'remove upgrade table
																		If bolSuccess Then
																				' The link is dropped so that the finished file
																				' keeps no reference to the temporary archive copy.
																				bolSuccess = objDataFileInterfaceConnectionUpgrade.DropTable(strArchiveTableName)
																		End If
																End If
														End If
												End If
										End If
										objTable = Nothing
										' The first failing table stops the loop, and the
										' remaining tables are left as they were in the source
										' copy.
										If Not bolSuccess Then Exit For
								Next
								'close connection
								objDataFileInterfaceConnection.CloseConnection()
								objDataFileInterfaceConnection = Nothing
								objDataFileInterfaceConnectionUpgrade.CloseConnection()
								objDataFileInterfaceConnectionUpgrade = Nothing
								'copy files
								If bolSuccess Then FileSystemWrapper.CopyFile(strDataFileInterfacePathUpgrade1, strDataFileInterfacePath, True)
								'delete temp files
								FileSystemWrapper.DeleteFile(strDataFileInterfacePathUpgrade1)
								FileSystemWrapper.DeleteFile(strDataFileInterfacePathUpgrade)
						End If
				Catch objException As Exception
						' Any exception is swallowed and reported only through the False return
						' value.
						bolSuccess = False
				End Try
				' These closes matter only after an exception, because the normal path has already
				' closed both connections and set them to Nothing.
				If Not objDataFileInterfaceConnection Is Nothing Then
						objDataFileInterfaceConnection.CloseConnection()
						objDataFileInterfaceConnection = Nothing
				End If
				If Not objDataFileInterfaceConnectionUpgrade Is Nothing Then
						objDataFileInterfaceConnectionUpgrade.CloseConnection()
						objDataFileInterfaceConnectionUpgrade = Nothing
				End If
				' This cleans up the temporary files left behind when an exception skipped the
				' earlier deletions.
				If Not String.IsNullOrEmpty(strDataFileInterfacePathUpgrade) AndAlso FileSystemWrapper.FileExists(strDataFileInterfacePathUpgrade) Then FileSystemWrapper.DeleteFile(strDataFileInterfacePathUpgrade)
				If Not String.IsNullOrEmpty(strDataFileInterfacePathUpgrade1) AndAlso FileSystemWrapper.FileExists(strDataFileInterfacePathUpgrade1) Then FileSystemWrapper.DeleteFile(strDataFileInterfacePathUpgrade1)
				Return bolSuccess
		End Function
#End Region

End Class
