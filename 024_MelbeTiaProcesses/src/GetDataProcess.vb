' Manages warehouse tables for required data: it creates a table in a data warehouse from the
' definitions database, drops a table, and clears one data file's cached rows from every required
' table in every warehouse. Each operation branches on the warehouse type. Access and an undefined
' type share one path, the three SQL Server kinds share another, and MySQL has its own create call
' and its own identifier quoting. Each operation opens its connections at the start and closes
' them in cleanup. Failures come back as False or are swallowed rather than thrown.
Imports MelbeTia.Core
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Processes.Shared
Imports System.Linq

Public Class GetDataProcess
    ''' <summary>
    ''' Returns True only when the named table was absent and the type-specific create call reported
    ''' success. An existing table, an unlisted warehouse type or any exception gives False.
    ''' strSourceTableName goes with the definitions database into the create call.
    ''' </summary>
    Public Function CreateRequiredTable(ByVal objDataWarehouse As DataWarehouse, ByVal strSourceTableName As String, ByVal strTableName As String) As Boolean
        Dim objDefinitionsDatabase As DefinitionsDatabase = Nothing

        Dim objDataWarehouseCN As ADO.ADOConnection = Nothing

        Try
            objDefinitionsDatabase = Data.Configuration.DefinitionsDatabase.Singleton()
            ' The definitions database must be open because every create call receives it.
            objDefinitionsDatabase.OpenConnection(Nothing)
            objDataWarehouse.OpenConnection(Nothing)

            objDataWarehouseCN = objDataWarehouse.GetConnection
            ' An existing table is never replaced. That case returns False, so callers cannot tell
            ' it apart from a failed create.
            If (objDataWarehouseCN.HasTable(strTableName) = False) Then

                Select Case objDataWarehouse.DataWarehouseType.value
                    ' An undefined warehouse type is treated as Access.
                    Case DataWarehouseTypeEnum.dwt_MSAccess, DataWarehouseTypeEnum.dwt_Undefined
                        Return objDataWarehouseCN.CreateTableMSAccess(objDefinitionsDatabase, strSourceTableName, strTableName, "")
                    Case DataWarehouseTypeEnum.dwt_MSSQLExpress
                        Return objDataWarehouseCN.CreateTableSQLServer(objDefinitionsDatabase, strSourceTableName, strTableName, "")
                    Case DataWarehouseTypeEnum.dwt_MSSQLServer
                        Return objDataWarehouseCN.CreateTableSQLServer(objDefinitionsDatabase, strSourceTableName, strTableName, "")
                    Case DataWarehouseTypeEnum.dwt_MSSQLAzure
                        Return objDataWarehouseCN.CreateTableSQLServer(objDefinitionsDatabase, strSourceTableName, strTableName, "")
                    Case DataWarehouseTypeEnum.dwt_MySQL
                        Return objDataWarehouseCN.CreateTableMySQL(objDefinitionsDatabase, strSourceTableName, strTableName, "")
                    Case Else
                        Return False
                End Select

            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        Finally
            ' Finally also runs after any Return inside Try, so both connections are closed
            ' whichever branch produced the result.
            If (objDefinitionsDatabase Is Nothing = False) Then
                objDefinitionsDatabase.CloseConnection()
                objDefinitionsDatabase = Nothing
            End If
            If (objDataWarehouse Is Nothing = False) Then
                objDataWarehouse.CloseConnection()
                objDataWarehouseCN = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Drops the named table. Access and SQL Server names are wrapped in brackets and MySQL names
    ''' in backticks; for example, table Sales on MySQL gives DROP TABLE `Sales`. The result is
    ''' whatever RunStatement returns. An unlisted warehouse type reaches End Function and returns
    ''' the Boolean default False, as does any exception.
    ''' </summary>
    Public Function RemoveRequiredTable(ByVal objDataWarehouse As DataWarehouse, ByVal strTableName As String) As Boolean
        Dim objDataWarehouseCN As ADO.ADOConnection = Nothing

        Dim strSQL As String
        Dim intRecordsAffected As Integer

        Try

            objDataWarehouse.OpenConnection(Nothing)
            objDataWarehouseCN = objDataWarehouse.GetConnection


            Select Case objDataWarehouse.DataWarehouseType.value
                Case DataWarehouseTypeEnum.dwt_MSAccess, DataWarehouseTypeEnum.dwt_Undefined
                    strSQL = " DROP TABLE [" & strTableName & "] "
                    Return objDataWarehouseCN.RunStatement(strSQL, 0, intRecordsAffected, True)
                Case DataWarehouseTypeEnum.dwt_MSSQLExpress
                    strSQL = " DROP TABLE [" & strTableName & "] "
                    Return objDataWarehouseCN.RunStatement(strSQL, 0, intRecordsAffected, True)
                Case DataWarehouseTypeEnum.dwt_MSSQLServer
                    strSQL = " DROP TABLE [" & strTableName & "] "
                    Return objDataWarehouseCN.RunStatement(strSQL, 0, intRecordsAffected, True)
                Case DataWarehouseTypeEnum.dwt_MSSQLAzure
                    strSQL = " DROP TABLE [" & strTableName & "] "
                    Return objDataWarehouseCN.RunStatement(strSQL, 0, intRecordsAffected, True)
                Case DataWarehouseTypeEnum.dwt_MySQL
                    strSQL = " DROP TABLE `" & strTableName & "` "
                    Return objDataWarehouseCN.RunStatement(strSQL, 0, intRecordsAffected, True)
            End Select


        Catch ex As Exception
            Return False
        Finally
            ' Cleanup closes through the connection object taken from the warehouse, and only if
            ' GetConnection was reached.
            If (objDataWarehouseCN Is Nothing = False) Then
                objDataWarehouseCN.CloseConnection()
                objDataWarehouseCN = Nothing
            End If

        End Try
    End Function

    ''' <summary>
    ''' Deletes every row whose CompanyRecordID equals the data file's DataFileID. It does this for
    ''' each possible name of each required table, in every data warehouse of the active workspace.
    ''' Any exception inside the loops silently ends the whole pass, but the connection cleanup
    ''' below still runs.
    ''' </summary>
    Public Shared Sub RemoveCachedData(ByVal objDataFile As DataFile)
        Dim objDataWarehouses As DataWarehouses = Nothing
        Dim objDataWarehouse As DataWarehouse
        Dim objDataWarehouseCN As ADO.ADOConnection
        Dim objRequiredTables As RequiredTables
        Dim objDefinitionsDatabase As DefinitionsDatabase = Nothing

        Dim objTable As Data.Configuration.Table
        Dim strTableName As String
        Dim strSQL As String
        Dim bolCanDelete As Boolean
        Dim intCompanyRecordID As Integer
        Dim intQueryPauseLength As Integer


        Try
            ' The app space is populated before the workspace singleton is read, so its required
            ' tables and warehouses are available.
            Call ActiveAppSpace.Singleton().Populate(False, Nothing)

            With ActiveWorkspace.Singleton()
                objRequiredTables = .RequiredTables
                objDataWarehouses = .DataWarehouses

                intQueryPauseLength = .WorkspaceOptions.DataWarehouseQueryPauseLength
                intCompanyRecordID = objDataFile.DataFileID
            End With


            ' All warehouses are opened up front so the loop can call GetConnection on each one
            ' directly.
            objDataWarehouses.OpenAllConnections()

            objDefinitionsDatabase = DefinitionsDatabase.Singleton()
            objDefinitionsDatabase.OpenConnection(Nothing)

            For Each objDataWarehouse In objDataWarehouses
                objDataWarehouseCN = objDataWarehouse.GetConnection
                For Each objTable In objRequiredTables
                    ' One required table may exist under several names, and each name is checked
                    ' and cleared on its own.
                    For Each strTableName In objTable.GetPossibleTableNames()
                        ' Names missing from this warehouse, and linked tables, are skipped.
                        If (objDataWarehouseCN.HasTable(strTableName) = False) Then
                            bolCanDelete = False
                        ElseIf (objDataWarehouseCN.IsLinkedTable(strTableName)) Then
                            bolCanDelete = False
                        ElseIf (strTableName.Contains("_")) Then
                            bolCanDelete = True
                        Else
                            bolCanDelete = objDataWarehouseCN.VerifyTable(objDefinitionsDatabase, objTable.TableName, strTableName)

                        End If
                        If (bolCanDelete = True) Then
                            Select Case objDataWarehouse.DataWarehouseType.value
                                Case DataWarehouseTypeEnum.dwt_MSAccess, DataWarehouseTypeEnum.dwt_Undefined
                                    ' Access needs the DELETE * form. For a DataFileID of 7 this
                                    ' runs DELETE * FROM [name] WHERE [CompanyRecordID] = 7.
                                    strSQL = " DELETE *  FROM [" & strTableName & "] " _
                                            & " WHERE [CompanyRecordID] = " & intCompanyRecordID
                                    objDataWarehouseCN.RunStatement(strSQL, 0, 0, True)
                                Case DataWarehouseTypeEnum.dwt_MSSQLExpress, DataWarehouseTypeEnum.dwt_MSSQLServer, DataWarehouseTypeEnum.dwt_MSSQLAzure
                                    strSQL = " DELETE  FROM [" & strTableName & "] " _
                                            & " WHERE [CompanyRecordID] = " & intCompanyRecordID
                                    objDataWarehouseCN.RunStatement(strSQL, 0, 0, True)
                                Case DataWarehouseTypeEnum.dwt_MySQL
                                    strSQL = " DELETE  FROM `" & strTableName & "` " _
                                            & " WHERE `CompanyRecordID` = " & intCompanyRecordID
                                    objDataWarehouseCN.RunStatement(strSQL, 0, 0, True)
                                Case Else
                                    'do nothing
                            End Select
                        End If
                    Next
                Next
            Next
        Catch ex As Exception

        End Try

        ' Each close has its own Try, so a failure closing the definitions database does not stop
        ' the warehouses from being closed.
        Try
            If (objDefinitionsDatabase Is Nothing = False) Then
                objDefinitionsDatabase.CloseConnection()
                objDefinitionsDatabase = Nothing

            End If
        Catch ex As Exception
            'do nothing
        End Try

        Try
            If (objDataWarehouses Is Nothing = False) Then
                objDataWarehouses.CloseAllConnections()
                objDataWarehouses = Nothing
            End If
        Catch ex As Exception
            'do nothing
        End Try

    End Sub



End Class
