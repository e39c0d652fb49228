' Upgrades a destination database from rules stored in that same database: PopulateScript reads
' the UPGRADE_ rule tables into an UpgradeScript, then clear rules delete rows and upgrade-table
' rules copy rows from registered source connections. Callers register open source connections
' with AddSourceConnection and set Events before calling UpgradeDatabase or ClearDatabase, because
' most methods fire events without checking for Nothing. For each table, ReserveUniqueNames
' records the names already in the destination, then TransferData decides add, update or skip for
' each source row and fills its fields in a fixed order. Every step returns a Boolean, and each
' chain stops at the first False.
Option Explicit On
Option Strict On

Imports MelbeTia.Core
Imports MelbeTia.Core.ADO
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Data.Configuration

Public Class UpgradeAlgorithm
    ''' <summary>
    ''' Receives all progress text, indent and success or failure markers. PopulateScript and its
    ''' population steps check it for Nothing; the clearing, upgrading and transfer methods fire on
    ''' it directly, so it must be assigned before they run.
    ''' </summary>
    Private m_objEvents As ScrollingProgressEvents
    ''' <summary>
    ''' Maps lower-cased path keys to open ADOConnection objects. AddSourceConnection stores each
    ''' connection under three keys (normalised path, file name, file name without extension) so
    ''' that GetSourceConnection can match a rule's path at decreasing precision.
    ''' </summary>
    Private m_objSourceConnections As Hashtable = New Hashtable
    ''' <summary>
    ''' Outcome of CheckRecordSkipName for one source row, read by TransferData. Fail is 0, so an
    ''' enum variable that was never assigned reads as Fail.
    ''' </summary>
    Private Enum SkipRecordResultEnum As Byte
        Add = 1
        Update = 2
        Skip = 3
        Fail = 0
    End Enum

#Region "Internal Methods"
    ''' <summary>
    ''' Must be set before ClearDatabase, UpgradeDatabase or any table step runs, since those paths
    ''' dereference m_objEvents without a Nothing check.
    ''' </summary>
    Public Property Events() As ScrollingProgressEvents
        Get
            Return m_objEvents
        End Get
        Set(ByVal Value As ScrollingProgressEvents)
            m_objEvents = Value
        End Set
    End Property
    ''' <summary>
    ''' Runs each upgrade-table rule in the order PopulateUpgradeTables loaded them and stops at the
    ''' first table that fails. An empty collection prints nothing and returns True.
    ''' </summary>
    Private Function UpgradeTables(ByVal objUpgradeTables As UpgradeTables, ByVal objDestinationConnection As ADOConnection) As Boolean

        Dim objUpgradeTable As UpgradeTable
        Dim blnSuccess As Boolean

        blnSuccess = True

        Try

            ' The header and indent are only written when there is at least one table, and the
            ' closing block repeats the same Count test so indent and disindent stay paired.
            If objUpgradeTables.Count > 0 Then
                m_objEvents.AddProgressTextEvent.FireEvent("Upgrading tables.")
                m_objEvents.IndentProgressTextEvent.FireEvent()

                ' Order matters: later tables rely on primary-ID pairings cached while earlier
                ' tables were transferred, which UpdateForeignIDs uses to remap foreign keys.
                For Each objUpgradeTable In objUpgradeTables
                    blnSuccess = _
                        UpgradeTable( _
                            objUpgradeTable, _
                            objDestinationConnection _
                        )
                    If blnSuccess = False Then
                        Exit For
                    End If
                Next
            End If

        Catch objException As Exception
            ' An exception is printed in full and ends the loop; the remaining tables are not
            ' attempted.
            m_objEvents.AddProgressTextEvent.FireEvent(objException.ToString)
            blnSuccess = False
        End Try

        ' Kept in a separate Try so that the disindent and summary line are still written after
        ' the loop threw, and so that a failure here cannot change the result already computed.
        Try
            If objUpgradeTables.Count > 0 Then
                m_objEvents.DisindentProgressTextEvent.FireEvent()
                If blnSuccess Then
                    m_objEvents.AddProgressTextEvent.FireEvent("Finished upgrading tables.")
                Else
                    m_objEvents.AddProgressTextEvent.FireEvent("Failed upgrading tables.")
                End If
            End If
        Catch objException As Exception

        End Try

        Return blnSuccess

    End Function
    ''' <summary>
    ''' Handles one table rule: reserves the names already present in the destination, then copies
    ''' rows. The reservation must come first because CheckRecordSkipName and TransferValues consult
    ''' the reserved names when deciding whether to find, skip or rename.
    ''' </summary>
    Private Function UpgradeTable(ByVal objUpgradeTable As UpgradeTable, ByVal objDestinationConnection As ADOConnection) As Boolean

        Dim blnSuccess As Boolean

        Try
            ' Writes "Caption ..." without a result; the success or failure marker is appended to
            ' this same line at the end.
            m_objEvents.AddProgressTextEvent.FireEvent(objUpgradeTable.Caption & " ...")

            blnSuccess = True
            ' Each step runs only while blnSuccess is still True, so a failed reservation skips
            ' the data transfer entirely.
            If blnSuccess Then blnSuccess = _
                ReserveUniqueNames( _
                    objUpgradeTable, _
                    objDestinationConnection _
                )
            If blnSuccess Then blnSuccess = _
                TransferData( _
                    objUpgradeTable, _
                    objDestinationConnection _
                )
        Catch objException As Exception
            m_objEvents.AddProgressTextEvent.FireEvent(objException.ToString)
            blnSuccess = False
        End Try

        Try
            ' Isolated in its own Try so a failure in the event sink cannot turn a successful
            ' table into a failed one.
            m_objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(blnSuccess)
        Catch
        End Try

        Return blnSuccess

    End Function
    ''' <summary>
    ''' Opens the destination of a table rule for writing. IsSQLStatement picks the call: "Orders"
    ''' goes to OpenWriteTable, while "SELECT * FROM [Orders] WHERE Active = 1" goes to
    ''' OpenWriteRecordset. Returns Nothing when the open throws, after closing anything already
    ''' opened.
    ''' </summary>
    Private Function OpenDestinationTable(ByVal objUpgradeTable As UpgradeTable, ByVal objDestinationConnection As ADOConnection) As ADODB.Recordset

        Dim objDestinationRecordset As ADODB.Recordset = Nothing
        Dim strNameOrSQL As String

        Try
            strNameOrSQL = objUpgradeTable.DestinationTableNameOrSQL
            If Me.IsSQLStatement(strNameOrSQL) Then
                objDestinationRecordset = objDestinationConnection.OpenWriteRecordset(strNameOrSQL)
            Else
                objDestinationRecordset = objDestinationConnection.OpenWriteTable(strNameOrSQL)
            End If

        Catch objException As Exception
            If objDestinationRecordset IsNot Nothing Then objDestinationRecordset.Close()
            objDestinationRecordset = Nothing
        End Try

        Return objDestinationRecordset

    End Function
    ''' <summary>
    ''' Registers an open source connection for later lookup by rule paths. Empty paths, Nothing and
    ''' closed connections are ignored without an error.
    ''' </summary>
    Public Sub AddSourceConnection(ByVal strConnectionPath As String, ByVal objSourceConnection As ADOConnection)

        Dim intPosition As Integer

        ' Hashtable.Add throws on a key that already exists; Resume Next skips that Add and
        ' carries on with the others, so the first connection registered under a key keeps it.
        On Error Resume Next

        If strConnectionPath.Length > 0 Then
            If objSourceConnection IsNot Nothing Then
                If objSourceConnection.IsOpen Then
                    ' Keys are lower-cased and, where the path contains \system\, cut to start at
                    ' that segment. Example: "C:\App\System\Data\Orders.mdb" is stored as
                    ' "\system\data\orders.mdb", so a rule naming the same file under another root
                    ' still matches.
                    strConnectionPath = strConnectionPath.ToLower()

                    intPosition = strConnectionPath.IndexOf("\system\")
                    If intPosition >= 0 Then
                        strConnectionPath = strConnectionPath.Substring(intPosition)
                    End If

                    ' Three keys per connection: the normalised path, then the results of
                    ' FileSystemWrapper.GetFile and GetFileNoExtension on it, which
                    ' GetSourceConnection tries in the same order.
                    m_objSourceConnections.Add(strConnectionPath, objSourceConnection)
                    m_objSourceConnections.Add(FileSystemWrapper.GetFile(strConnectionPath), objSourceConnection)
                    m_objSourceConnections.Add(FileSystemWrapper.GetFileNoExtension(strConnectionPath), objSourceConnection)
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Finds a registered source connection for a rule path, or returns Nothing. The path goes
    ''' through the same lower-casing and \system\ trimming as AddSourceConnection so that keys
    ''' built from the same file compare equal.
    ''' </summary>
    Private Function GetSourceConnection(ByVal strConnectionPath As String) As ADOConnection

        Dim objSourceConnection As ADOConnection
        Dim intPosition As Integer

        ' Resume Next keeps a failed conversion or lookup from escaping; Hashtable.Item returns
        ' Nothing for a missing key, which lets each fallback below run.
        On Error Resume Next

        strConnectionPath = strConnectionPath.ToLower

        intPosition = strConnectionPath.IndexOf("\system\")
        If intPosition >= 0 Then
            strConnectionPath = strConnectionPath.Substring(intPosition)
        End If

        objSourceConnection = Nothing

        ' Tries the most specific key first, then the file-name key, then the key without an
        ' extension. Example: a rule path "D:\Old\System\Data\Orders.mdb" matches the
        ' "\system\data\orders.mdb" key directly even though the drive differs.
        If objSourceConnection Is Nothing Then
            objSourceConnection = DirectCast(m_objSourceConnections.Item(strConnectionPath), ADOConnection)
        End If
        If objSourceConnection Is Nothing Then
            objSourceConnection = DirectCast(m_objSourceConnections.Item(FileSystemWrapper.GetFile(strConnectionPath)), ADOConnection)
        End If
        If objSourceConnection Is Nothing Then
            objSourceConnection = DirectCast(m_objSourceConnections.Item(FileSystemWrapper.GetFileNoExtension(strConnectionPath)), ADOConnection)
        End If

        Return objSourceConnection

    End Function
    ''' <summary>
    ''' Opens the first readable source for a table rule. It walks the connection settings in their
    ''' loaded order and, for each registered connection, tries each source table or SQL in order
    ''' until one opens. The ByRef connection returns the connection that produced the recordset so
    ''' TransferData can close it through that connection.
    ''' </summary>
    Private Function OpenSourceTable(ByVal objUpgradeTable As UpgradeTable, ByRef objSourceConnection As ADOConnection) As ADODB.Recordset

        Dim objSourceRecordset As ADODB.Recordset = Nothing
        Dim objSourceConnections As UpgradeSettingSourceConnections
        Dim objSourceConnectionSetting As UpgradeSettingSourceConnection
        Dim objSourceTables As UpgradeSettingSourceTables
        Dim objSourceTableSetting As UpgradeSettingSourceTable
        Dim strNameOrSQL As String

        Try
            objSourceConnections = objUpgradeTable.SourceConnections
            objSourceTables = objUpgradeTable.SourceTables

            For Each objSourceConnectionSetting In objSourceConnections
                objSourceConnection = _
                    GetSourceConnection( _
                        objSourceConnectionSetting.SourceConnectionPath _
                    )
                ' A rule path with no registered connection is passed over and the next connection
                ' setting is tried.
                If objSourceConnection IsNot Nothing Then
                    For Each objSourceTableSetting In objSourceTables
                        If objSourceTableSetting IsNot Nothing Then
                            strNameOrSQL = objSourceTableSetting.NameOrSQL
                            ' As on the destination side, a string counts as SQL only when
                            ' IsSQLStatement says so; otherwise it is opened as a table by name.
                            If Me.IsSQLStatement(strNameOrSQL) Then
                                objSourceRecordset = objSourceConnection.OpenReadOnlyRecordset(strNameOrSQL)
                            Else
                                objSourceRecordset = objSourceConnection.OpenReadOnlyTable(strNameOrSQL)
                            End If
                        End If
                        ' Stops at the first table that opened, so later entries act only as
                        ' fallbacks, for example for a table that has a different name in older
                        ' sources.
                        If objSourceRecordset IsNot Nothing Then Exit For
                    Next
                End If
                ' Leaves the outer loop as well once a recordset exists, keeping
                ' objSourceConnection pointed at the connection that produced it.
                If objSourceRecordset IsNot Nothing Then Exit For
            Next

        Catch objException As Exception
            ' On an exception both results are cleared, so the caller sees Nothing for the
            ' recordset and for the connection.
            If objSourceRecordset IsNot Nothing Then objSourceRecordset.Close()
            objSourceRecordset = Nothing
            objSourceConnection = Nothing
        End Try

        Return objSourceRecordset

    End Function
    ''' <summary>
    ''' Loads the upgrade script from the destination and runs only its clear rules. Global primary
    ''' IDs are passed through so PopulateScript can merge them, even though no rows are transferred
    ''' here.
    ''' </summary>
    Public Function ClearDatabase(ByVal strDatabaseCaption As String, ByVal objDestinationConnection As ADOConnection, ByVal objGlobalPrimaryIDs As UpgradeSettingPrimaryIDs) As Boolean

        Dim objUpgradeScript As UpgradeScript = Nothing
        Dim blnSuccess As Boolean

        m_objEvents.AddProgressTextEvent.FireEvent("Clearing " & strDatabaseCaption & ".")
        m_objEvents.IndentProgressTextEvent.FireEvent()

        blnSuccess = True

        If blnSuccess Then blnSuccess = _
            PopulateScript( _
                objDestinationConnection, _
                objGlobalPrimaryIDs, _
                objUpgradeScript _
            )

        ' PopulateScript sets the script to Nothing when it fails, so this check also guards the
        ' ClearTables call against a missing script.
        If blnSuccess And objUpgradeScript IsNot Nothing Then blnSuccess = _
            ClearTables( _
                objUpgradeScript.ClearTables, _
                objDestinationConnection _
            )

        ' The disindent is unconditional so it always pairs with the indent written at the start
        ' of this method.
        m_objEvents.DisindentProgressTextEvent.FireEvent()
        If blnSuccess Then
            m_objEvents.AddProgressTextEvent.FireEvent("Finished clearing " & strDatabaseCaption & ".")
        Else
            m_objEvents.AddProgressTextEvent.FireEvent("Failed clearing " & strDatabaseCaption & ".")
        End If

        Return blnSuccess

    End Function
    ''' <summary>
    ''' Full upgrade of one destination: load the script, run its clear rules, then run its table
    ''' rules. Clearing comes first, so ReserveUniqueNames later sees only the destination rows that
    ''' survived clearing.
    ''' </summary>
    Public Function UpgradeDatabase( _
            ByVal strDatabaseCaption As String, _
            ByVal objDestinationConnection As ADOConnection, _
            ByVal objGlobalPrimaryIDs As UpgradeSettingPrimaryIDs _
        ) As Boolean

        Dim objUpgradeScript As UpgradeScript = Nothing
        Dim blnSuccess As Boolean

        ' Steps run in sequence and each is skipped once blnSuccess is False; the caption lines
        ' bracket everything the steps print.
        m_objEvents.AddProgressTextEvent.FireEvent("Upgrading " & strDatabaseCaption & ".")
        m_objEvents.IndentProgressTextEvent.FireEvent()

        blnSuccess = True

        If blnSuccess Then blnSuccess = _
            PopulateScript( _
                objDestinationConnection, _
                objGlobalPrimaryIDs, _
                objUpgradeScript _
            )

        If blnSuccess And objUpgradeScript IsNot Nothing Then blnSuccess = _
            ClearTables( _
                objUpgradeScript.ClearTables, _
                objDestinationConnection _
            )

        If blnSuccess And objUpgradeScript IsNot Nothing Then blnSuccess = _
            UpgradeTables( _
                objUpgradeScript.UpgradeTables, _
                objDestinationConnection _
            )

        m_objEvents.DisindentProgressTextEvent.FireEvent()
        If blnSuccess Then
            m_objEvents.AddProgressTextEvent.FireEvent("Finished upgrading " & strDatabaseCaption & ".")
        Else
            m_objEvents.AddProgressTextEvent.FireEvent("Failed upgrading " & strDatabaseCaption & ".")
        End If

        Return blnSuccess

    End Function
    ''' <summary>
    ''' Runs the clear rules and then the upgrade-table rules of a script that is already loaded, in
    ''' the same order UpgradeDatabase uses. A clear failure prevents any table upgrade.
    ''' </summary>
    Private Function ProcessScripts( _
            ByVal objScript As UpgradeScript, _
            ByVal objDestinationConnection As ADOConnection _
        ) As Boolean

        Dim blnSuccess As Boolean

        blnSuccess = True

        If blnSuccess Then blnSuccess = _
            ClearTables( _
                objScript.ClearTables, _
                objDestinationConnection _
            )

        If blnSuccess Then blnSuccess = _
            UpgradeTables( _
                objScript.UpgradeTables, _
                objDestinationConnection _
            )

        Return blnSuccess

    End Function
    ''' <summary>
    ''' Runs each clear rule in its loaded order (Index, then Caption, then NameOrSQL) and stops at
    ''' the first failure. An empty list prints nothing and returns True.
    ''' </summary>
    Private Function ClearTables( _
            ByVal objClearTables As UpgradeClearTableRules, _
            ByVal objDestinationConnection As ADOConnection _
        ) As Boolean

        Dim objClearTable As UpgradeClearTableRule
        Dim blnSuccess As Boolean

        Try

            blnSuccess = True
            If objClearTables.Count > 0 Then
                m_objEvents.AddProgressTextEvent.FireEvent("Clearing tables.")
                m_objEvents.IndentProgressTextEvent.FireEvent()

                ' A single failed delete ends the loop, leaving the remaining tables uncleared.
                For Each objClearTable In objClearTables
                    blnSuccess = ClearTable(objClearTable, objDestinationConnection)
                    If blnSuccess = False Then
                        Exit For
                    End If
                Next

            End If


        Catch objException As Exception
            m_objEvents.AddProgressTextEvent.FireEvent(objException.ToString)
            blnSuccess = False
        End Try

        ' Separate Try, as in UpgradeTables, so the disindent and summary are written even after
        ' an exception and cannot alter the result.
        Try
            If objClearTables.Count > 0 Then
                m_objEvents.DisindentProgressTextEvent.FireEvent()
                If blnSuccess Then
                    m_objEvents.AddProgressTextEvent.FireEvent("Finished clearing tables.")
                Else
                    m_objEvents.AddProgressTextEvent.FireEvent("Failed clearing tables.")
                End If
            End If
        Catch
        End Try

        Return blnSuccess

    End Function
    ''' <summary>
    ''' Empties one destination table or runs the rule's own SQL. Plain names are turned into a
    ''' DELETE statement: "Orders" becomes "DELETE * FROM [Orders]"; "[Order Details]" already has
    ''' brackets and becomes "DELETE * FROM [Order Details]"; text that IsSQLStatement accepts runs
    ''' unchanged.
    ''' </summary>
    Private Function ClearTable( _
            ByVal objClearTable As UpgradeClearTableRule, _
            ByVal objDestinationConnection As ADOConnection _
        ) As Boolean

        Dim strNameOrSQL As String
        Dim blnSuccess As Boolean

        Try
            m_objEvents.AddProgressTextEvent.FireEvent(objClearTable.Caption & " ... ")

            strNameOrSQL = objClearTable.NameOrSQL
            If IsSQLStatement(strNameOrSQL) = False Then
                ' The bracket test only checks that both [ and ] occur somewhere in the name, so
                ' any pre-bracketed name is used as it is rather than wrapped a second time.
                If strNameOrSQL.IndexOf("[") >= 0 And strNameOrSQL.IndexOf("]") >= 0 Then
                    strNameOrSQL = "DELETE * FROM " & strNameOrSQL
                Else
                    strNameOrSQL = "DELETE * FROM [" & strNameOrSQL & "]"
                End If
            End If

            ' RunStatement's Boolean result is this rule's result; any exception is printed and
            ' counts as a failure.
            blnSuccess = _
                objDestinationConnection.RunStatement( _
                    strNameOrSQL, 0, 0, _
                    True _
                )

        Catch objException As Exception
            m_objEvents.AddProgressTextEvent.FireEvent(objException.ToString)
            blnSuccess = False
        End Try

        Try
            m_objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(blnSuccess)
        Catch
        End Try

        Return blnSuccess

    End Function
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Before rows are copied, records every value already present in the destination for each
    ''' unique-name field as reserved on that rule's shared ID object. CheckRecordSkipName and
    ''' CreateUniqueName later test source values against these reservations.
    ''' </summary>
    Private Function ReserveUniqueNames(ByVal objUpgradeTable As UpgradeTable, ByVal objDestinationConnection As ADOConnection) As Boolean

        Dim objUpgradeUniqueNames As UpgradeSettingUniqueNames
        Dim objUpgradeUniqueName As UpgradeSettingUniqueName
        Dim objDestinationRecordset As ADODB.Recordset = Nothing
        Dim blnSuccess As Boolean

        Try
            objUpgradeUniqueNames = objUpgradeTable.UniqueNames
            ' Without unique-name rules the destination is not opened at all and the method
            ' returns True.
            If objUpgradeUniqueNames.Count > 0 Then
                objDestinationRecordset = OpenDestinationTable(objUpgradeTable, objDestinationConnection)

                ' If the destination could not be opened, the recordset is Nothing and the EOF
                ' read throws; the catch reports this as a failure.
                Do While objDestinationRecordset.EOF = False

                    For Each objUpgradeUniqueName In objUpgradeUniqueNames
                        ' The ID object is shared by every rule with the same
                        ' UpgradeTableUniqueNameID, possibly across several tables, so names
                        ' reserved here also constrain other tables using that ID. Field values
                        ' are converted with ValidationWrapper.SafeString with "" as the fallback.
                        objUpgradeUniqueName.ID.AddReservedName( _
                            ValidationWrapper.SafeString( _
                                objDestinationRecordset.Fields(objUpgradeUniqueName.FieldName).Value, _
                                "" _
                            ) _
                        )
                    Next
                    objDestinationRecordset.MoveNext()
                Loop

            End If
            blnSuccess = True
        Catch objException As Exception
            m_objEvents.AddProgressTextEvent.FireEvent(objException.ToString)
            blnSuccess = False
        End Try

        ' The destination recordset is closed through its connection whether or not the scan
        ' succeeded.
        If objDestinationConnection IsNot Nothing Then _
            objDestinationConnection.SafeRecordsetClose(objDestinationRecordset)

        Return blnSuccess

    End Function
    ''' <summary>
    ''' Copies rows from the first available source into the destination table. A destination that
    ''' cannot be opened fails the table; a source that cannot be found or opened is not a failure
    ''' and the table is left unchanged. Each source row is classified, written or skipped, and then
    ''' has its primary-ID pairing cached for later foreign-key remapping.
    ''' </summary>
    Private Function TransferData(ByVal objUpgradeTable As UpgradeTable, ByVal objDestinationConnection As ADOConnection) As Boolean

        Dim objSourceRecordset As ADODB.Recordset = Nothing
        Dim objSourceConnection As ADOConnection = Nothing
        Dim objDestinationRecordset As ADODB.Recordset = Nothing
        Dim eSkipRecord As SkipRecordResultEnum
        Dim blnSuccess As Boolean
        Dim blnProcessRecord As Boolean

        Try
            blnSuccess = True
            If blnSuccess Then
                objDestinationRecordset = OpenDestinationTable(objUpgradeTable, objDestinationConnection)
                blnSuccess = (objDestinationRecordset IsNot Nothing)
            End If
            If blnSuccess Then
                objSourceRecordset = OpenSourceTable(objUpgradeTable, objSourceConnection)
                ' Success is reset to True regardless of the source result, so a table whose
                ' source database is not registered still counts as upgraded.
                blnSuccess = True
            End If

            If objDestinationRecordset IsNot Nothing And objSourceRecordset IsNot Nothing Then

                ' One iteration per source row; the destination cursor may be moved by
                ' CheckRecordSkipName's Find, which is how an Update lands on the matching row.
                Do While objSourceRecordset.EOF = False

                    eSkipRecord = _
                        CheckRecordSkipName( _
                            objSourceRecordset, _
                            objDestinationRecordset, _
                            objUpgradeTable _
                        )

                    ' Add starts a new destination row; Update edits the row Find positioned on;
                    ' Skip writes nothing; Fail stops the loop after this row.
                    Select Case eSkipRecord
                        Case SkipRecordResultEnum.Add
                            objDestinationRecordset.AddNew()
                            blnProcessRecord = True
                            blnSuccess = True

                        Case SkipRecordResultEnum.Update
                            ' An Update is only applied when the destination cursor is actually on
                            ' a record; at BOF or EOF the row is passed over without a write.
                            If objDestinationRecordset.BOF Or objDestinationRecordset.EOF Then
                                blnProcessRecord = False
                            Else
                                blnProcessRecord = True
                            End If
                            blnSuccess = True

                        ' A skipped row is not written, but when Find left the cursor on a
                        ' matching destination row its keys are still paired, so foreign keys that
                        ' point at this source row are remapped to the existing destination row.
                        ' Errors while pairing are ignored.
                        Case SkipRecordResultEnum.Skip
                            Try
                                If objDestinationRecordset.BOF = False And objDestinationRecordset.EOF = False Then
                                    blnSuccess = _
                                        CachePrimaryIDs( _
                                            objSourceRecordset, _
                                            objDestinationRecordset, _
                                            objUpgradeTable _
                                        )
                                End If
                            Catch ex As Exception
                            End Try

                            blnProcessRecord = False

                        Case Else
                            'SkipRecordResultEnum.Fail
                            blnSuccess = False
                            blnProcessRecord = False
                    End Select

                    ' Field filling order matters because later steps overwrite earlier ones on
                    ' the same field: fixed defaults, copied default fields, name-matched values,
                    ' conditional replacements, then foreign-key remapping. Example: a SetValue
                    ' default on Status is overwritten by TransferValues when the source also has
                    ' a Status field, unless Status is listed as an ignore field.
                    If blnProcessRecord Then

                        If blnSuccess Then _
                            blnSuccess = _
                                AssignDefaultValues( _
                                    objDestinationRecordset, _
                                    objUpgradeTable _
                                )
                        If blnSuccess Then _
                            blnSuccess = _
                                AssignDefaultFields( _
                                    objSourceRecordset, _
                                    objDestinationRecordset, _
                                    objUpgradeTable _
                                )
                        If blnSuccess Then _
                            blnSuccess = _
                                TransferValues( _
                                    objSourceRecordset, _
                                    objDestinationRecordset, _
                                    objUpgradeTable _
                                )
                        If blnSuccess Then _
                            blnSuccess = _
                                UpdateReplaceValues( _
                                    objSourceRecordset, _
                                    objDestinationRecordset, _
                                    objUpgradeTable _
                                )
                        ' Foreign IDs are remapped last so they act on the values TransferValues
                        ' and UpdateReplaceValues have already placed in the row.
                        If blnSuccess Then _
                            blnSuccess = _
                                UpdateForeignIDs( _
                                    objDestinationRecordset, _
                                    objUpgradeTable _
                                )

                        ' Update is called whatever blnSuccess is, so a row is saved with
                        ' whichever filling steps completed before the loop ends.
                        objDestinationRecordset.Update()

                        ' Pairing happens after Update so the destination key is read from the row
                        ' as it was saved.
                        If blnSuccess Then _
                            blnSuccess = _
                                CachePrimaryIDs( _
                                    objSourceRecordset, _
                                    objDestinationRecordset, _
                                    objUpgradeTable _
                                )
                    End If

                    ' The source advances before the failure check, and the loop exits after the
                    ' failing row has been written.
                    objSourceRecordset.MoveNext()

                    If blnSuccess = False Then Exit Do
                Loop

            Else
                blnSuccess = True
            End If

        Catch objException As Exception
            m_objEvents.AddProgressTextEvent.FireEvent(objException.ToString)
            blnSuccess = False
        End Try

        ' Each recordset is closed through the connection that opened it; the source connection is
        ' the one OpenSourceTable returned ByRef.
        If objSourceConnection IsNot Nothing Then _
            objSourceConnection.SafeRecordsetClose(objSourceRecordset)

        If objDestinationConnection IsNot Nothing Then _
            objDestinationConnection.SafeRecordsetClose(objDestinationRecordset)

        Return blnSuccess

    End Function
    ''' <summary>
    ''' Decides whether a source row is added, used to update an existing destination row, or
    ''' skipped. With no unique-name rules, or with no matching name, the answer is Add. Only rules
    ''' whose Method is Skip, FindAdd or FindUpdate build a Find criterion, and the Method of the
    ''' last rule that contributed one decides the outcome.
    ''' </summary>
    Private Function CheckRecordSkipName( _
            ByVal objSourceRecordset As ADODB.Recordset, _
            ByVal objDestinationRecordset As ADODB.Recordset, _
            ByVal objUpgradeTable As UpgradeTable _
        ) As SkipRecordResultEnum

        Dim objUpgradeUniqueNames As UpgradeSettingUniqueNames
        Dim objUpgradeUniqueName As UpgradeSettingUniqueName
        Dim objSourceField As ADODB.Field
        Dim strFindCriteria As String
        Dim strUniqueName As String
        Dim eUniqueNameMethod As UpgradeSettingUniqueNameMethodEnum
        Dim eReturn As SkipRecordResultEnum

        Try
            objUpgradeUniqueNames = objUpgradeTable.UniqueNames
            eUniqueNameMethod = UpgradeSettingUniqueNameMethodEnum.Rename
            eReturn = SkipRecordResultEnum.Add
            strFindCriteria = ""

            If objUpgradeUniqueNames.Count > 0 Then

                ' Find searches forward from the current row, so the cursor is rewound first; on
                ' an empty destination MoveFirst throws and the error is ignored.
                Try
                    objDestinationRecordset.MoveFirst()
                Catch ex As Exception
                End Try

                For Each objUpgradeUniqueName In objUpgradeUniqueNames
                    If objUpgradeUniqueName.Method = UpgradeSettingUniqueNameMethodEnum.Skip _
                            Or objUpgradeUniqueName.Method = UpgradeSettingUniqueNameMethodEnum.FindAdd _
                            Or objUpgradeUniqueName.Method = UpgradeSettingUniqueNameMethodEnum.FindUpdate _
                            Then
                        Try
                            ' A rule field missing from the source raises here; the field is then
                            ' treated as absent and the rule contributes nothing for this row.
                            objSourceField = objSourceRecordset.Fields(objUpgradeUniqueName.FieldName)
                        Catch ex As Exception
                            objSourceField = Nothing
                        End Try
                        If objSourceField IsNot Nothing Then
                            strUniqueName = _
                                ValidationWrapper.SafeString( _
                                    objSourceField.Value, _
                                    "" _
                                )

                            ' A source value that already exists in the destination is searched
                            ' for as it is. Example: a FindUpdate rule on Code with a reserved
                            ' source value A1 adds "Code = " followed by
                            ' ValidationWrapper.SQLString of A1 to the criterion.
                            If objUpgradeUniqueName.ID.ReservedNameExists( _
                                    ValidationWrapper.SafeString( _
                                            objSourceField.Value, _
                                            "" _
                                        ) _
                                    ) Then
                                If strFindCriteria.Length > 0 Then strFindCriteria &= " AND "
                                strFindCriteria &= objUpgradeUniqueName.FieldName & " = " & ValidationWrapper.SQLString(strUniqueName, 0) & " "
                                eUniqueNameMethod = objUpgradeUniqueName.Method

                            ElseIf objUpgradeUniqueName.ID.NewNameExists( _
                                    ValidationWrapper.SafeString( _
                                            objSourceField.Value, _
                                            "" _
                                        ) _
                                    ) Then

                                If strFindCriteria.Length > 0 Then strFindCriteria &= " AND "
                                strFindCriteria &= objUpgradeUniqueName.FieldName & " = " & ValidationWrapper.SQLString(objUpgradeUniqueName.ID.GetNewName(strUniqueName), 0) & " "
                                eUniqueNameMethod = objUpgradeUniqueName.Method
                            End If

                            ' Cleared per rule so one rule's value cannot carry into the next.
                            strUniqueName = ""
                        End If
                    End If

                    objSourceField = Nothing
                Next

                ' No criterion means the value is new to the destination, and the default Add
                ' result stands.
                If strFindCriteria.Length > 0 Then
                    objDestinationRecordset.Find(strFindCriteria, 0, ADODB.SearchDirectionEnum.adSearchForward)

                    Select Case eUniqueNameMethod
                        ' FindAdd updates the matching row when one is found and otherwise adds a
                        ' new row.
                        Case UpgradeSettingUniqueNameMethodEnum.FindAdd
                            If objDestinationRecordset.EOF Then
                                eReturn = SkipRecordResultEnum.Add
                            Else
                                eReturn = SkipRecordResultEnum.Update
                            End If

                        ' FindUpdate updates the matching row when one is found and otherwise
                        ' skips the source row, so it never creates rows.
                        Case UpgradeSettingUniqueNameMethodEnum.FindUpdate
                            If objDestinationRecordset.EOF Then
                                eReturn = SkipRecordResultEnum.Skip
                            Else
                                eReturn = SkipRecordResultEnum.Update
                            End If

                        Case UpgradeSettingUniqueNameMethodEnum.Rename
                            eReturn = SkipRecordResultEnum.Add

                        ' Skip drops the source row whenever its name is already known, without
                        ' looking at what Find returned.
                        Case UpgradeSettingUniqueNameMethodEnum.Skip
                            eReturn = SkipRecordResultEnum.Skip

                        Case Else
                            eReturn = SkipRecordResultEnum.Skip

                    End Select

                End If

            End If

        Catch objException As Exception
            ' Any exception is reported and returns Fail, which makes TransferData stop after this
            ' row.
            m_objEvents.AddProgressTextEvent.FireEvent(objException.ToString)
            eReturn = SkipRecordResultEnum.Fail
        End Try

        Return eReturn

    End Function
    ''' <summary>
    ''' Writes configured values into destination fields. SetValue writes the stored constant,
    ''' SetNow writes the current date and time, and SetIndex writes a counter and then increments
    ''' it. Other Algorithm values write nothing. An exception returns False without a progress
    ''' message.
    ''' </summary>
    Private Function AssignDefaultValues(ByVal objDestinationRecordset As ADODB.Recordset, ByVal objUpgradeTable As UpgradeTable) As Boolean

        Dim objDefaultValues As UpgradeSettingDefaultValues
        Dim objDefaultValue As UpgradeSettingDefaultValue
        Dim blnSuccess As Boolean

        Try
            objDefaultValues = objUpgradeTable.DefaultValues
            For Each objDefaultValue In objDefaultValues
                Select Case objDefaultValue.Algorithm
                    Case UpgradeSettingDefaultValueAlgorithmEnum.SetValue
                        objDestinationRecordset.Fields(objDefaultValue.FieldName).Value = objDefaultValue.DefaultValue

                    ' The counter is kept on the rule object, so it runs on across rows of this
                    ' table for the life of the loaded script. Example: DefaultValue 100 gives the
                    ' first processed row 100 and the second 101; a non-numeric start converts to
                    ' 0, so the second row gets 1.
                    Case UpgradeSettingDefaultValueAlgorithmEnum.SetIndex
                        objDestinationRecordset.Fields(objDefaultValue.FieldName).Value = objDefaultValue.DefaultValue
                        objDefaultValue.DefaultValue = ValidationWrapper.SafeInt32(objDefaultValue.DefaultValue, 0) + 1

                    Case UpgradeSettingDefaultValueAlgorithmEnum.SetNow
                        objDestinationRecordset.Fields(objDefaultValue.FieldName).Value = Date.Now
                End Select
            Next
            blnSuccess = True
        Catch objException As Exception
            blnSuccess = False
        End Try

        Return blnSuccess

    End Function
    ''' <summary>
    ''' Copies one named source field into a differently named destination field for each active
    ''' rule, as fixed per-rule defaults. Runs before TransferValues, so a same-named source field
    ''' copied there overwrites this value.
    ''' </summary>
    Private Function AssignDefaultFields( _
            ByVal objSourceRecordset As ADODB.Recordset, _
            ByVal objDestinationRecordset As ADODB.Recordset, _
            ByVal objUpgradeTable As UpgradeTable _
        ) As Boolean

        Dim objDefaultFields As UpgradeSettingDefaultFields
        Dim objDefaultField As UpgradeSettingDefaultField
        Dim objSourceField As ADODB.Field
        Dim objDestinationField As ADODB.Field
        Dim blnSuccess As Boolean

        Try
            objDefaultFields = objUpgradeTable.DefaultFields
            For Each objDefaultField In objDefaultFields
                ' FlagProcess is switched off the first time either field is missing, so a rule
                ' that cannot apply costs no more lookups on later rows.
                If objDefaultField.FlagProcess Then
                    Try
                        ' Missing fields raise from Fields(); each lookup is caught on its own so
                        ' that one missing field does not abandon the other rules.
                        objSourceField = objSourceRecordset.Fields(objDefaultField.SourceFieldName)
                    Catch ex As Exception
                        objSourceField = Nothing
                    End Try
                    Try
                        objDestinationField = objDestinationRecordset.Fields(objDefaultField.DestinationFieldName)
                    Catch ex As Exception
                        objDestinationField = Nothing
                    End Try
                    If objSourceField IsNot Nothing And objDestinationField IsNot Nothing Then
                        objDestinationField.Value = objSourceField.Value
                    Else
                        objDefaultField.FlagProcess = False
                    End If
                    objSourceField = Nothing
                    objDestinationField = Nothing
                End If
            Next
            blnSuccess = True
        Catch objException As Exception
            blnSuccess = False
        End Try

        Return blnSuccess

    End Function
    ''' <summary>
    ''' Copies every source field into the destination field of the same name, choosing per field
    ''' between keeping an auto-increment, writing an ignore-field reset value, generating a unique
    ''' name, or copying the value as it is. Source fields absent from the destination are passed
    ''' over, and destination-only fields keep whatever earlier steps set.
    ''' </summary>
    Private Function TransferValues( _
            ByVal objSourceRecordset As ADODB.Recordset, _
            ByVal objDestinationRecordset As ADODB.Recordset, _
            ByVal objUpgradeTable As UpgradeTable _
        ) As Boolean

        Dim objSourceField As ADODB.Field
        Dim objDestinationField As ADODB.Field
        Dim objUpgradeUniqueNames As UpgradeSettingUniqueNames
        Dim objUpgradeUniqueName As UpgradeSettingUniqueName
        Dim objIgnoreFields As UpgradeSettingIgnoreFields
        Dim objIgnoreField As UpgradeSettingIgnoreField
        Dim objUpgradePrimaryIDs As UpgradeSettingPrimaryIDs
        Dim objUpgradePrimaryID As UpgradeSettingPrimaryID
        Dim intIndexer As Integer
        Dim blnSuccess As Boolean

        Try
            objUpgradePrimaryIDs = objUpgradeTable.PrimaryIDs
            objUpgradeUniqueNames = objUpgradeTable.UniqueNames
            objIgnoreFields = objUpgradeTable.IgnoreFields

            For intIndexer = 0 To objSourceRecordset.Fields.Count - 1
                Try
                    objSourceField = objSourceRecordset.Fields(intIndexer)
                Catch ex As Exception
                    objSourceField = Nothing
                End Try
                Try
                    ' When the source lookup failed, reading Name throws and is caught, which
                    ' leaves both fields Nothing so the field is passed over.
                    objDestinationField = objDestinationRecordset.Fields(objSourceField.Name)
                Catch ex As Exception
                    objDestinationField = Nothing
                End Try
                If objSourceField IsNot Nothing And objDestinationField IsNot Nothing Then
                    ' Auto-increment destination fields are left for the database to fill unless a
                    ' primary-ID rule for that field asks to keep the source value; with
                    ' PreserveAutoIncrement the source key is written through.
                    If ValidationWrapper.SafeBoolean(objDestinationField.Properties("ISAUTOINCREMENT").Value, False) Then
                        'auto increment fields are handled differently
                        objUpgradePrimaryID = objUpgradePrimaryIDs.ItemByFieldName(objDestinationField.Name)
                        If objUpgradePrimaryID IsNot Nothing Then
                            If objUpgradePrimaryID.PreserveAutoIncrement Then
                                objDestinationField.Value = objSourceField.Value
                            End If
                        End If
                        objUpgradePrimaryID = Nothing
                    ElseIf objIgnoreFields.Exists(objSourceField.Name) Then
                        objIgnoreField = objIgnoreFields.ItemByName(objSourceField.Name)
                        objDestinationField.Value = objIgnoreField.ResetValue
                        objIgnoreField = Nothing
                    ElseIf objUpgradeUniqueNames.MustRename(objSourceField.Name) Then
                        objUpgradeUniqueName = objUpgradeUniqueNames.ItemByName(objSourceField.Name)
                        objDestinationField.Value = objUpgradeUniqueName.ID.CreateUniqueName( _
                            ValidationWrapper.SafeString( _
                                objSourceField.Value, _
                                "" _
                            ) _
                        )
                        objUpgradeUniqueName = Nothing
                    Else
                        objDestinationField.Value = objSourceField.Value
                    End If
                End If
                objSourceField = Nothing
                objDestinationField = Nothing
            Next
            blnSuccess = True
        Catch objException As Exception
            blnSuccess = False
        End Try

        Return blnSuccess

    End Function
    ''' <summary>
    ''' Applies conditional constants: when a field's value equals a rule's SourceValue, the rule's
    ''' DestinationValue is written to its destination field. Example: SourceFieldName Type,
    ''' SourceValue "3", DestinationFieldName Kind, DestinationValue Standard; a row whose Type is 3
    ''' gives CStr(3) = "3" and Kind becomes Standard.
    ''' </summary>
    Private Function UpdateReplaceValues( _
            ByVal objSourceRecordset As ADODB.Recordset, _
            ByVal objDestinationRecordset As ADODB.Recordset, _
            ByVal objUpgradeTable As UpgradeTable _
        ) As Boolean

        Dim objReplaceValues As UpgradeSettingReplaceValues
        Dim objReplaceValue As UpgradeSettingReplaceValue
        Dim objSourceField As ADODB.Field
        Dim objDestinationField As ADODB.Field
        Dim blnSuccess As Boolean

        Try
            objReplaceValues = objUpgradeTable.ReplaceValues
            For Each objReplaceValue In objReplaceValues
                ' Rules whose fields were found missing on an earlier row have FlagProcess off and
                ' are skipped.
                If objReplaceValue.FlagProcess Then
                    Try
                        objDestinationField = objDestinationRecordset.Fields(objReplaceValue.DestinationFieldName)
                    Catch ex As Exception
                        objDestinationField = Nothing
                    End Try
                    objSourceField = Nothing
                    ' The condition field is looked up in the source first and then in the
                    ' destination row, so a rule can test a value that exists only in the
                    ' destination, such as one set by an earlier step.
                    If objSourceField Is Nothing Then
                        Try
                            objSourceField = objSourceRecordset.Fields(objReplaceValue.SourceFieldName)
                        Catch ex As Exception
                            objSourceField = Nothing
                        End Try
                    End If
                    If objSourceField Is Nothing Then
                        Try
                            objSourceField = objDestinationRecordset.Fields(objReplaceValue.SourceFieldName)
                        Catch ex As Exception
                            objSourceField = Nothing
                        End Try
                    End If

                    If objSourceField IsNot Nothing And objDestinationField IsNot Nothing Then
                        ' Null values never match. SourceValue was loaded through
                        ' ValidationWrapper.SafeString, and both sides are compared as strings, so
                        ' numbers match by their text form.
                        If Not (objSourceField.Value Is DBNull.Value) And Not (objReplaceValue.SourceValue Is DBNull.Value) Then
                            If CStr(objSourceField.Value) = CStr(objReplaceValue.SourceValue) Then
                                objDestinationField.Value = objReplaceValue.DestinationValue
                            End If
                        End If
                    Else
                        ' A rule whose condition or target field cannot be found is switched off
                        ' for the remaining rows.
                        objReplaceValue.FlagProcess = False
                    End If

                    objSourceField = Nothing
                    objDestinationField = Nothing
                End If
            Next
            blnSuccess = True
        Catch objException As Exception
            blnSuccess = False
        End Try

        Return blnSuccess

    End Function
    ''' <summary>
    ''' Rewrites foreign-key fields of the current destination row from source keys to destination
    ''' keys using pairings cached by CachePrimaryIDs on the shared PrimaryID objects. Uses
    ''' unstructured error handling: any unexpected error jumps to L2, which returns False.
    ''' </summary>
    Private Function UpdateForeignIDs(ByVal objDestinationRecordset As ADODB.Recordset, ByVal objUpgradeTable As UpgradeTable) As Boolean

        On Error GoTo L2

        Dim objUpgradeForeignIDs As UpgradeSettingForeignIDs
        Dim objUpgradeForeignID As UpgradeSettingForeignID
        Dim objDestinationField As ADODB.Field
        Dim intIndexer As Integer
        Dim blnAllowUpdate As Boolean
        Dim blnRequirementsMet As Boolean
        Dim blnSuccess As Boolean

        objUpgradeForeignIDs = objUpgradeTable.ForeignIDs

        If objUpgradeForeignIDs.Count > 0 Then

            ' Walks destination fields by position and applies the rule whose name matches the
            ' field; fields without a rule are left untouched.
            For intIndexer = 0 To objDestinationRecordset.Fields.Count - 1

                ' A field that cannot be read by index is passed over instead of failing the row;
                ' the handler is restored right after.
                On Error Resume Next
                objDestinationField = objDestinationRecordset.Fields(intIndexer)
                On Error GoTo L2

                If objDestinationField IsNot Nothing Then
                    ' Auto-increment fields are never remapped here, even if a foreign-ID rule
                    ' names them.
                    If ValidationWrapper.SafeBoolean( _
                            objDestinationField.Properties("ISAUTOINCREMENT").Value, _
                            False _
                        ) = True Then
                        'continue

                    ElseIf objUpgradeForeignIDs.Exists(objDestinationField.Name) Then
                        objUpgradeForeignID = objUpgradeForeignIDs.ItemByName(objDestinationField.Name)

                        ' A rule with RequiredFieldName remaps only when that other field is
                        ' non-Null and not "0". Example: RequiredFieldName HasParent with value 0
                        ' leaves the foreign key as it is. A rule without one always qualifies at
                        ' this stage.
                        blnRequirementsMet = (objUpgradeForeignID.RequiredFieldName.Length > 0)
                        If blnRequirementsMet Then
                            ' The Null test comes before the string comparison so a Null
                            ' requirement field refuses the update instead of being converted.
                            If Not (objDestinationRecordset.Fields(objUpgradeForeignID.RequiredFieldName).Value Is DBNull.Value) Then
                                If Not (ValidationWrapper.SafeString(objDestinationRecordset.Fields(objUpgradeForeignID.RequiredFieldName).Value, "") = "0") Then
                                    blnAllowUpdate = True
                                Else
                                    blnAllowUpdate = False
                                End If
                            Else
                                blnAllowUpdate = False
                            End If
                        Else
                            blnAllowUpdate = True
                        End If

                        If blnAllowUpdate Then
                            ' Non-Null values are remapped. Null values are remapped only when
                            ' AllowNull is False, handing GetPairing a Null together with the
                            ' rule's DefaultValue; with AllowNull True the Null stays.
                            If Not (objDestinationField.Value Is DBNull.Value) Then
                                blnAllowUpdate = True
                            ElseIf (objDestinationField.Value Is DBNull.Value And objUpgradeForeignID.AllowNull = False) Then
                                blnAllowUpdate = True
                            Else
                                blnAllowUpdate = False
                            End If
                        End If

                        If blnAllowUpdate Then
                            ' GetPairing on the rule's PrimaryID receives the current value and
                            ' the DefaultValue loaded from the rule table.
                            objDestinationField.Value = objUpgradeForeignID.PrimaryID.GetPairing( _
                                objDestinationField.Value, _
                                objUpgradeForeignID.DefaultValue _
                            )
                        Else
                            ' When remapping was refused and the rule has no requirement field,
                            ' the value is forced to Null. A refused update on a rule with a
                            ' requirement field keeps the value already in the row.
                            If blnRequirementsMet = False Then
                                objDestinationField.Value = DBNull.Value
                            End If
                        End If
                        objUpgradeForeignID = Nothing
                    End If
                End If
L0:
                ' Cleared before the next index because, under Resume Next, a failing Fields()
                ' call would leave the previous field in this variable and apply the rule to it a
                ' second time.
                objDestinationField = Nothing
            Next
        End If

        blnSuccess = True
L1:
        ' Switching to Resume Next before setting the result keeps this final step from
        ' re-entering the L2 handler.
        On Error Resume Next
        UpdateForeignIDs = blnSuccess
        Exit Function

L2:
        ' Resume L1 clears the error state and continues at the exit path with a False result.
        blnSuccess = False
        Resume L1
        Resume

    End Function
    ''' <summary>
    ''' Records, for each primary-ID rule of the table, the pair (source key, destination key) of
    ''' the row just written or matched. The PrimaryID objects are shared through the script and the
    ''' global list, so later tables' foreign IDs can be remapped with them. Example: source OrderID
    ''' 17 saved as destination OrderID 342 is paired as 17 to 342.
    ''' </summary>
    Private Function CachePrimaryIDs( _
            ByVal objSourceRecordset As ADODB.Recordset, _
            ByVal objDestinationRecordset As ADODB.Recordset, _
            ByVal objUpgradeTable As UpgradeTable _
        ) As Boolean

        Dim objUpgradePrimaryIDs As UpgradeSettingPrimaryIDs
        Dim objUpgradePrimaryID As UpgradeSettingPrimaryID
        Dim objSourceField As ADODB.Field
        Dim objDestinationField As ADODB.Field
        Dim objSourceValue As Object
        Dim objDestinationValue As Object
        Dim blnSuccess As Boolean


        Try
            objUpgradePrimaryIDs = objUpgradeTable.PrimaryIDs
            If objUpgradePrimaryIDs.Count > 0 Then
                For Each objUpgradePrimaryID In objUpgradePrimaryIDs
                    Try
                        objSourceField = objSourceRecordset.Fields(objUpgradePrimaryID.FieldName)
                    Catch ex As Exception
                        objSourceField = Nothing
                    End Try
                    Try
                        objDestinationField = objDestinationRecordset.Fields(objUpgradePrimaryID.FieldName)
                    Catch ex As Exception
                        objDestinationField = Nothing
                    End Try
                    ' A key field missing from the source is paired as 0, while a key field
                    ' missing from the destination produces no pairing at all.
                    If objSourceField IsNot Nothing Then
                        objSourceValue = objSourceField.Value
                    Else
                        objSourceValue = 0
                    End If
                    If objDestinationField IsNot Nothing Then
                        objDestinationValue = objDestinationField.Value
                        objUpgradePrimaryID.AddPairing(objSourceValue, objDestinationValue)
                    End If
                    objDestinationField = Nothing
                Next
            End If
            blnSuccess = True
        Catch objException As Exception
            blnSuccess = False
        End Try

        Return blnSuccess

    End Function
    ''' <summary>
    ''' Tells SQL text apart from a table name: the upper-cased text must contain SELECT or DELETE
    ''' and " FROM " with spaces on both sides. "select * from Orders" is SQL; "Orders" and
    ''' "[Selections]" are names. A Nothing argument throws inside the Try and counts as a name.
    ''' </summary>
    Private Function IsSQLStatement(ByVal strNameOrSQL As String) As Boolean

        Dim blnIsSQL As Boolean

        Try
            strNameOrSQL = strNameOrSQL.ToUpper
            If (strNameOrSQL.IndexOf("SELECT") >= 0 Or strNameOrSQL.IndexOf("DELETE") >= 0) And (strNameOrSQL.IndexOf(" FROM ") >= 0) Then
                blnIsSQL = True
            Else
                blnIsSQL = False
            End If
        Catch objException As Exception
            blnIsSQL = False
        End Try

        Return blnIsSQL

    End Function
    ''' <summary>
    ''' Builds a fresh UpgradeScript from the rule tables in the destination database. The order is
    ''' required: unique-name IDs and primary IDs must exist before PopulateUpgradeTables, whose
    ''' per-table loaders resolve them with ItemByID. The ByRef script is set to Nothing on failure.
    ''' </summary>
    Private Function PopulateScript( _
            ByVal objDestinationConnection As ADOConnection, _
            ByVal objGlobalPrimaryIDs As UpgradeSettingPrimaryIDs, _
            ByRef objUpgradeScript As UpgradeScript _
        ) As Boolean

        Dim blnSuccess As Boolean

        Try
            If m_objEvents IsNot Nothing Then
                m_objEvents.AddProgressTextEvent.FireEvent("Retrieving upgrade scripts.")
                m_objEvents.IndentProgressTextEvent.FireEvent()
            End If

            ' A new script is created on every call, so counters and cached pairings on the
            ' script's own objects start empty for each run; merged global primary IDs keep
            ' theirs.
            objUpgradeScript = New UpgradeScript()

            blnSuccess = True
            If blnSuccess Then blnSuccess = _
                PopulateClearTables( _
                    objDestinationConnection, _
                    objUpgradeScript _
                )
            If blnSuccess Then blnSuccess = _
                PopulateUniqueNameIDs( _
                    objDestinationConnection, _
                    objUpgradeScript _
                )
            If blnSuccess Then blnSuccess = _
                PopulatePrimaryIDs( _
                    objDestinationConnection, _
                    objUpgradeScript, _
                    objGlobalPrimaryIDs _
                )
            If blnSuccess Then blnSuccess = _
                PopulateUpgradeTables( _
                    objDestinationConnection, _
                    objUpgradeScript _
                )
        Catch objException As Exception
            blnSuccess = False
        End Try

        ' Callers test for Nothing and then run neither the clear rules nor the table rules.
        If blnSuccess = False Then objUpgradeScript = Nothing

        If m_objEvents IsNot Nothing Then
            m_objEvents.DisindentProgressTextEvent.FireEvent()
            If blnSuccess Then
                m_objEvents.AddProgressTextEvent.FireEvent("Finished retrieving upgrade scripts.")
            Else
                m_objEvents.AddProgressTextEvent.FireEvent("Failed retrieving upgrade scripts.")
            End If
        End If

        Return blnSuccess

    End Function
#End Region

#Region "Population Methods"

    ''' <summary>
    ''' Loads the clear rules in execution order (Index, then Caption, then NameOrSQL). An exception
    ''' raised while no recordset has been obtained counts as success with an empty list, so a
    ''' destination without this rule table still loads; an exception after the open is a failure
    ''' and empties the list.
    ''' </summary>
    Private Function PopulateClearTables( _
            ByVal objDestinationConnection As ADOConnection, _
            ByVal objUpgradeScript As UpgradeScript _
        ) As Boolean

        Dim objRecordset As ADODB.Recordset = Nothing
        Dim strSQL As String
        Dim intIndex As Integer
        Dim objClearTable As UpgradeClearTableRule
        Dim blnSuccess As Boolean

        Try
            blnSuccess = True

            If m_objEvents IsNot Nothing Then
                m_objEvents.AddProgressTextEvent.FireEvent("Retrieving clear table rules ... ")
            End If
            ' Cleared first so that reloading into the same script never appends duplicates.
            objUpgradeScript.ClearTables.Clear()

            strSQL = _
                " " & _
                    "SELECT * " & _
                    " FROM UPGRADE_ClearTables " & _
                    " ORDER BY [Index] ASC, [Caption] ASC, [NameOrSQL] ASC"

            objRecordset = objDestinationConnection.OpenReadOnlyRecordset(strSQL)

            If objRecordset IsNot Nothing Then
                intIndex = 0

                Do While objRecordset.EOF = False

                    objClearTable = New UpgradeClearTableRule()
                    objClearTable.Index = ValidationWrapper.SafeInt32(objRecordset.Fields("Index").Value, 0)
                    objClearTable.Caption = ValidationWrapper.SafeString(objRecordset.Fields("Caption").Value, "")
                    objClearTable.NameOrSQL = ValidationWrapper.SafeString(objRecordset.Fields("NameOrSQL").Value, "")
                    objUpgradeScript.ClearTables.AddClearTableRule(objClearTable)
                    objClearTable = Nothing

                    intIndex += 1
                    objRecordset.MoveNext()
                Loop
            End If

            blnSuccess = True

        Catch objException As Exception
            If objRecordset IsNot Nothing Then
                blnSuccess = False
            Else
                blnSuccess = True
            End If
        End Try

        ' Closing is wrapped in its own Try so that a close error cannot change the result already
        ' decided.
        Try
            If objRecordset IsNot Nothing Then
                objRecordset.Close()
            End If
            objRecordset = Nothing
        Catch
        End Try

        If blnSuccess = False Then
            objUpgradeScript.ClearTables.Clear()
        End If

        If m_objEvents IsNot Nothing Then
            m_objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(blnSuccess)
        End If

        Return blnSuccess

    End Function
    ''' <summary>
    ''' Creates one shared ID object for each distinct UpgradeTableUniqueNameID. Every table rule
    ''' with the same ID refers to the same object through ItemByID, so reserved and generated names
    ''' are tracked across all those tables.
    ''' </summary>
    Private Function PopulateUniqueNameIDs( _
            ByVal objDestinationConnection As ADOConnection, _
            ByVal objUpgradeScript As UpgradeScript _
        ) As Boolean

        Dim objRecordset As ADODB.Recordset = Nothing
        Dim strSQL As String
        Dim intIndex As Integer
        Dim objUniqueNameID As UpgradeSettingUniqueNameID
        Dim blnSuccess As Boolean

        Try
            blnSuccess = True

            If m_objEvents IsNot Nothing Then
                m_objEvents.AddProgressTextEvent.FireEvent("Retrieving unique names ... ")
            End If
            objUpgradeScript.UniqueNameIDs.Clear()

            strSQL = _
                " " & _
                    "SELECT DISTINCT [UpgradeTableUniqueNameID] " & _
                    " FROM UPGRADE_TableUniqueNames " & _
                    " ORDER BY [UpgradeTableUniqueNameID] ASC"

            objRecordset = objDestinationConnection.OpenReadOnlyRecordset(strSQL)

            If objRecordset IsNot Nothing Then
                intIndex = 0

                Do While objRecordset.EOF = False

                    objUniqueNameID = New UpgradeSettingUniqueNameID()
                    objUniqueNameID.ID = ValidationWrapper.SafeString(objRecordset.Fields("UpgradeTableUniqueNameID").Value, "")
                    objUpgradeScript.UniqueNameIDs.AddUniqueName(objUniqueNameID)
                    objUniqueNameID = Nothing

                    intIndex += 1
                    objRecordset.MoveNext()
                Loop
            End If

            blnSuccess = True

        Catch objException As Exception
            If objRecordset IsNot Nothing Then
                blnSuccess = False
            Else
                blnSuccess = True
            End If
        End Try

        Try
            If objRecordset IsNot Nothing Then
                objRecordset.Close()
            End If
            objRecordset = Nothing
        Catch
        End Try

        If blnSuccess = False Then
            objUpgradeScript.UniqueNameIDs.Clear()
        End If

        If m_objEvents IsNot Nothing Then
            m_objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(blnSuccess)
        End If

        Return blnSuccess

    End Function
    ''' <summary>
    ''' Loads the distinct primary-ID definitions as shared objects and merges them with the
    ''' caller's global list. The same missing-table rule applies as for the other loaders.
    ''' </summary>
    Private Function PopulatePrimaryIDs( _
            ByVal objDestinationConnection As ADOConnection, _
            ByVal objUpgradeScript As UpgradeScript, _
            ByVal objGlobalPrimaryIDs As UpgradeSettingPrimaryIDs _
        ) As Boolean

        Dim objRecordset As ADODB.Recordset = Nothing
        Dim strSQL As String
        Dim intIndex As Integer
        Dim objPrimaryID As UpgradeSettingPrimaryID
        Dim blnSuccess As Boolean

        Try
            blnSuccess = True

            If m_objEvents IsNot Nothing Then
                m_objEvents.AddProgressTextEvent.FireEvent("Retrieving primary ids ... ")
            End If
            objUpgradeScript.PrimaryIDs.Clear()

            objRecordset = Nothing
            ' The first query reads PreserveAutoIncrement from the rule table. When it yields no
            ' recordset, the second query substitutes a constant FALSE, so rule tables without
            ' that column still load with auto-increment keys left to the database.
            If objRecordset Is Nothing Then
                strSQL = _
                    " " & _
                        "SELECT DISTINCT [UpgradeTablePrimaryID], [FieldName], [PreserveAutoIncrement] " & _
                        " FROM UPGRADE_TablePrimaryIDs " & _
                        " ORDER BY [UpgradeTablePrimaryID] ASC, [FieldName] ASC "

                objRecordset = objDestinationConnection.OpenReadOnlyRecordset(strSQL)
            End If

            If objRecordset Is Nothing Then
                strSQL = _
                    " " & _
                        "SELECT DISTINCT [UpgradeTablePrimaryID], [FieldName], FALSE AS [PreserveAutoIncrement] " & _
                        " FROM UPGRADE_TablePrimaryIDs " & _
                        " ORDER BY [UpgradeTablePrimaryID] ASC, [FieldName] ASC "

                objRecordset = objDestinationConnection.OpenReadOnlyRecordset(strSQL)
            End If

            If objRecordset IsNot Nothing Then
                intIndex = 0

                Do While objRecordset.EOF = False

                    objPrimaryID = New UpgradeSettingPrimaryID()
                    objPrimaryID.ID = ValidationWrapper.SafeString(objRecordset.Fields("UpgradeTablePrimaryID").Value, "")
                    objPrimaryID.FieldName = ValidationWrapper.SafeString(objRecordset.Fields("FieldName").Value, "")
                    objPrimaryID.PreserveAutoIncrement = ValidationWrapper.SafeBoolean(objRecordset.Fields("PreserveAutoIncrement").Value, False)
                    objUpgradeScript.PrimaryIDs.AddPrimaryID(objPrimaryID)
                    objPrimaryID = Nothing

                    intIndex += 1
                    objRecordset.MoveNext()
                Loop
            End If

            ' The merge runs both ways: the script gains every global ID, then the global list
            ' gains every script ID, so pairings cached during one database upgrade can be used by
            ' later calls that pass the same global list.
            If objGlobalPrimaryIDs IsNot Nothing Then
                For Each objPrimaryID In objGlobalPrimaryIDs
                    objUpgradeScript.PrimaryIDs.AddPrimaryID(objPrimaryID)
                Next
                For Each objPrimaryID In objUpgradeScript.PrimaryIDs
                    objGlobalPrimaryIDs.AddPrimaryID(objPrimaryID)
                Next
            End If

            blnSuccess = True

        Catch objException As Exception
            If objRecordset IsNot Nothing Then
                blnSuccess = False
            Else
                blnSuccess = True
            End If
        End Try

        Try
            If objRecordset IsNot Nothing Then
                objRecordset.Close()
            End If
            objRecordset = Nothing
        Catch
        End Try

        If blnSuccess = False Then
            objUpgradeScript.PrimaryIDs.Clear()
        End If

        If m_objEvents IsNot Nothing Then
            m_objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(blnSuccess)
        End If

        Return blnSuccess

    End Function
    ''' <summary>
    ''' Loads each upgrade-table rule and its child rules, ordered by Index, UpgradeTableID, Caption
    ''' and NameOrSQL, which is the order UpgradeTables processes them. A failed child loader ends
    ''' the loop after that table is added, and the failure then empties the whole list.
    ''' </summary>
    Private Function PopulateUpgradeTables( _
            ByVal objDestinationConnection As ADOConnection, _
            ByVal objUpgradeScript As UpgradeScript _
        ) As Boolean

        Dim objRecordset As ADODB.Recordset = Nothing
        Dim strSQL As String
        Dim intIndex As Integer
        Dim objUpgradeTable As UpgradeTable
        Dim blnSuccess As Boolean

        Try
            blnSuccess = True

            If m_objEvents IsNot Nothing Then
                m_objEvents.AddProgressTextEvent.FireEvent("Retrieving upgrade table rules ... ")
            End If
            objUpgradeScript.UpgradeTables.Clear()

            strSQL = _
                " " & _
                    "SELECT * " & _
                    " FROM UPGRADE_Tables " & _
                    " ORDER BY [Index] ASC, [UpgradeTableID] ASC, [Caption] ASC, [NameOrSQL] ASC"

            objRecordset = objDestinationConnection.OpenReadOnlyRecordset(strSQL)

            If objRecordset IsNot Nothing Then
                intIndex = 0

                Do While objRecordset.EOF = False

                    objUpgradeTable = New UpgradeTable
                    objUpgradeTable.ID = ValidationWrapper.SafeString(objRecordset.Fields("UpgradeTableID").Value, "")
                    objUpgradeTable.Index = ValidationWrapper.SafeInt32(objRecordset.Fields("Index").Value, 0)
                    objUpgradeTable.Caption = ValidationWrapper.SafeString(objRecordset.Fields("Caption").Value, "")
                    objUpgradeTable.DestinationTableNameOrSQL = ValidationWrapper.SafeString(objRecordset.Fields("NameOrSQL").Value, "")

                    ' Child rules load in sequence and each is skipped once one fails; the
                    ' PrimaryIDs, ForeignIDs and UniqueNames loaders rely on the script-level
                    ' collections filled earlier in PopulateScript.
                    If blnSuccess Then blnSuccess = _
                        PopulateUpgradeTableSourceConnections( _
                            objDestinationConnection, _
                            objUpgradeScript, _
                            objUpgradeTable _
                        )

                    If blnSuccess Then blnSuccess = _
                        PopulateUpgradeTableSourceTables( _
                            objDestinationConnection, _
                            objUpgradeScript, _
                            objUpgradeTable _
                        )

                    If blnSuccess Then blnSuccess = _
                        PopulateUpgradeTablePrimaryIDs( _
                            objDestinationConnection, _
                            objUpgradeScript, _
                            objUpgradeTable _
                        )

                    If blnSuccess Then blnSuccess = _
                        PopulateUpgradeTableForeignIDs( _
                            objDestinationConnection, _
                            objUpgradeScript, _
                            objUpgradeTable _
                        )

                    If blnSuccess Then blnSuccess = _
                        PopulateUpgradeTableUniqueNames( _
                            objDestinationConnection, _
                            objUpgradeScript, _
                            objUpgradeTable _
                        )

                    If blnSuccess Then blnSuccess = _
                        PopulateUpgradeTableDefaultFields( _
                            objDestinationConnection, _
                            objUpgradeScript, _
                            objUpgradeTable _
                        )

                    If blnSuccess Then blnSuccess = _
                        PopulateUpgradeTableDefaultValues( _
                            objDestinationConnection, _
                            objUpgradeScript, _
                            objUpgradeTable _
                        )

                    If blnSuccess Then blnSuccess = _
                        PopulateUpgradeTableIgnoreFields( _
                            objDestinationConnection, _
                            objUpgradeScript, _
                            objUpgradeTable _
                        )

                    If blnSuccess Then blnSuccess = _
                        PopulateUpgradeTableReplaceValues( _
                            objDestinationConnection, _
                            objUpgradeScript, _
                            objUpgradeTable _
                        )

                    ' The table is added even when one of its child loaders failed; the clear at
                    ' the end of this method removes it together with the rest.
                    objUpgradeScript.UpgradeTables.AddUpgradeTable(objUpgradeTable)
                    objUpgradeTable = Nothing

                    intIndex += 1
                    objRecordset.MoveNext()

                    If blnSuccess = False Then Exit Do
                Loop
            End If

        Catch objException As Exception
            If objRecordset IsNot Nothing Then
                blnSuccess = False
            Else
                blnSuccess = True
            End If
        End Try

        Try
            If objRecordset IsNot Nothing Then
                objRecordset.Close()
            End If
            objRecordset = Nothing
        Catch
        End Try

        If blnSuccess = False Then
            objUpgradeScript.UpgradeTables.Clear()
        End If

        If m_objEvents IsNot Nothing Then
            m_objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(blnSuccess)
        End If

        Return blnSuccess

    End Function
    ''' <summary>
    ''' Loads the source database paths for one table, ordered by Index and then path. That order is
    ''' the fallback order OpenSourceTable follows when matching paths against registered
    ''' connections.
    ''' </summary>
    Private Function PopulateUpgradeTableSourceConnections( _
            ByVal objDestinationConnection As ADOConnection, _
            ByVal objUpgradeScript As UpgradeScript, _
            ByVal objUpgradeTable As UpgradeTable _
        ) As Boolean

        Dim objRecordset As ADODB.Recordset = Nothing
        Dim strSQL As String
        Dim intIndex As Integer
        Dim objSourceConnection As UpgradeSettingSourceConnection
        Dim blnSuccess As Boolean

        Try
            blnSuccess = True
            objUpgradeTable.SourceConnections.Clear()

            ' The table ID is quoted with ValidationWrapper.SQLString before being placed in the
            ' WHERE clause; the other per-table loaders build their filter the same way.
            strSQL = _
                " " & _
                    "SELECT * " & _
                    " FROM UPGRADE_TableSourceConnections " & _
                    " WHERE [UpgradeTableID] = " & ValidationWrapper.SQLString( _
                        objUpgradeTable.ID, 0 _
                    ) & " " & _
                    " ORDER BY [Index] ASC, [SourceConnectionPath] ASC "

            objRecordset = objDestinationConnection.OpenReadOnlyRecordset(strSQL)

            If objRecordset IsNot Nothing Then
                intIndex = 0

                Do While objRecordset.EOF = False

                    objSourceConnection = New UpgradeSettingSourceConnection
                    objSourceConnection.Index = ValidationWrapper.SafeInt32(objRecordset.Fields("Index").Value, 0)
                    objSourceConnection.SourceConnectionPath = ValidationWrapper.SafeString(objRecordset.Fields("SourceConnectionPath").Value, "")
                    objUpgradeTable.SourceConnections.AddSourceConnection(objSourceConnection)
                    objSourceConnection = Nothing

                    intIndex += 1
                    objRecordset.MoveNext()
                Loop
            End If

        Catch objException As Exception
            If objRecordset IsNot Nothing Then
                blnSuccess = False
            Else
                blnSuccess = True
            End If
        End Try

        If objRecordset IsNot Nothing Then
            objRecordset.Close()
        End If
        objRecordset = Nothing

        If blnSuccess = False Then
            objUpgradeTable.SourceConnections.Clear()
        End If

        Return blnSuccess

    End Function
    ''' <summary>
    ''' Loads the source table names or SQL for one table in Index order; OpenSourceTable opens the
    ''' first of these that succeeds on a matched connection.
    ''' </summary>
    Private Function PopulateUpgradeTableSourceTables( _
            ByVal objDestinationConnection As ADOConnection, _
            ByVal objUpgradeScript As UpgradeScript, _
            ByVal objUpgradeTable As UpgradeTable _
        ) As Boolean

        Dim objRecordset As ADODB.Recordset = Nothing
        Dim strSQL As String
        Dim intIndex As Integer
        Dim objSourceTable As UpgradeSettingSourceTable
        Dim blnSuccess As Boolean

        Try
            blnSuccess = True
            objUpgradeTable.SourceTables.Clear()

            strSQL = _
                " " & _
                    "SELECT * " & _
                    " FROM UPGRADE_TableSourceTables " & _
                    " WHERE [UpgradeTableID] = " & ValidationWrapper.SQLString( _
                        objUpgradeTable.ID, 0 _
                    ) & " " & _
                    " ORDER BY [Index] ASC, [NameOrSQL] ASC "

            objRecordset = objDestinationConnection.OpenReadOnlyRecordset(strSQL)

            If objRecordset IsNot Nothing Then
                intIndex = 0

                Do While objRecordset.EOF = False

                    objSourceTable = New UpgradeSettingSourceTable
                    objSourceTable.Index = ValidationWrapper.SafeInt32(objRecordset.Fields("Index").Value, 0)
                    objSourceTable.NameOrSQL = ValidationWrapper.SafeString(objRecordset.Fields("NameOrSQL").Value, "")
                    objUpgradeTable.SourceTables.AddTableName(objSourceTable)
                    objSourceTable = Nothing

                    intIndex += 1
                    objRecordset.MoveNext()
                Loop
            End If

        Catch objException As Exception
            If objRecordset IsNot Nothing Then
                blnSuccess = False
            Else
                blnSuccess = True
            End If
        End Try

        If objRecordset IsNot Nothing Then
            objRecordset.Close()
        End If
        objRecordset = Nothing

        If blnSuccess = False Then
            objUpgradeTable.SourceTables.Clear()
        End If

        Return blnSuccess

    End Function
    ''' <summary>
    ''' Attaches the script's shared primary-ID objects to one table by ID. A rule row naming an ID
    ''' the script does not know fails the table and stops the scan, because the pairings that
    ''' foreign keys depend on would otherwise be missing.
    ''' </summary>
    Private Function PopulateUpgradeTablePrimaryIDs( _
            ByVal objDestinationConnection As ADOConnection, _
            ByVal objUpgradeScript As UpgradeScript, _
            ByVal objUpgradeTable As UpgradeTable _
        ) As Boolean

        Dim objRecordset As ADODB.Recordset = Nothing
        Dim strSQL As String
        Dim intIndex As Integer
        Dim objPrimaryID As UpgradeSettingPrimaryID
        Dim blnSuccess As Boolean

        Try
            blnSuccess = True
            objUpgradeTable.PrimaryIDs.Clear()

            strSQL = _
                " " & _
                    "SELECT * " & _
                    " FROM UPGRADE_TablePrimaryIDs " & _
                    " WHERE [UpgradeTableID] = " & ValidationWrapper.SQLString( _
                        objUpgradeTable.ID, 0 _
                    ) & " " & _
                    " ORDER BY [FieldName] ASC "

            objRecordset = objDestinationConnection.OpenReadOnlyRecordset(strSQL)

            If objRecordset IsNot Nothing Then
                intIndex = 0

                Do While objRecordset.EOF = False
                    objPrimaryID = _
                        objUpgradeScript.PrimaryIDs.ItemByID( _
                            ValidationWrapper.SafeString( _
                                objRecordset.Fields("UpgradeTablePrimaryID").Value, _
                                "" _
                            ) _
                        )

                    If objPrimaryID IsNot Nothing Then
                        objUpgradeTable.PrimaryIDs.AddPrimaryID(objPrimaryID)
                    Else
                        blnSuccess = False
                    End If
                    objPrimaryID = Nothing

                    intIndex += 1
                    objRecordset.MoveNext()

                    If blnSuccess = False Then Exit Do
                Loop
            End If

        Catch objException As Exception
            If objRecordset IsNot Nothing Then
                blnSuccess = False
            Else
                blnSuccess = True
            End If
        End Try

        If objRecordset IsNot Nothing Then
            objRecordset.Close()
        End If
        objRecordset = Nothing

        If blnSuccess = False Then
            objUpgradeTable.PrimaryIDs.Clear()
        End If

        Return blnSuccess

    End Function
    ''' <summary>
    ''' Loads the foreign-key rules of one table, each linked to a shared primary-ID object from the
    ''' script. An unknown primary ID fails the table. DefaultValue is stored raw and may be Null,
    ''' and it is what UpdateForeignIDs hands to GetPairing.
    ''' </summary>
    Private Function PopulateUpgradeTableForeignIDs( _
            ByVal objDestinationConnection As ADOConnection, _
            ByVal objUpgradeScript As UpgradeScript, _
            ByVal objUpgradeTable As UpgradeTable _
        ) As Boolean

        Dim objRecordset As ADODB.Recordset = Nothing
        Dim strSQL As String
        Dim intIndex As Integer
        Dim objForeignID As UpgradeSettingForeignID
        Dim objPrimaryID As UpgradeSettingPrimaryID
        Dim blnSuccess As Boolean

        Try
            blnSuccess = True
            objUpgradeTable.ForeignIDs.Clear()

            strSQL = _
                " " & _
                    "SELECT * " & _
                    " FROM UPGRADE_TableForeignIDs " & _
                    " WHERE [UpgradeTableID] = " & ValidationWrapper.SQLString( _
                        objUpgradeTable.ID, 0 _
                    ) & " " & _
                    " ORDER BY [ForeignFieldName] ASC "

            objRecordset = objDestinationConnection.OpenReadOnlyRecordset(strSQL)

            If objRecordset IsNot Nothing Then
                intIndex = 0

                Do While objRecordset.EOF = False
                    objForeignID = New UpgradeSettingForeignID
                    objPrimaryID = _
                        objUpgradeScript.PrimaryIDs.ItemByID( _
                            ValidationWrapper.SafeString( _
                                objRecordset.Fields("UpgradeTablePrimaryID").Value, _
                                "" _
                            ) _
                        )

                    If objPrimaryID IsNot Nothing Then
                        ' UpdateForeignIDs finds these rules with ItemByName using the destination
                        ' field's name, so ForeignFieldName is expected to name a field of the
                        ' destination table.
                        objForeignID.ForeignFieldName = ValidationWrapper.SafeString(objRecordset.Fields("ForeignFieldName").Value, "")
                        objForeignID.AllowNull = ValidationWrapper.SafeBoolean(objRecordset.Fields("AllowNull").Value, False)
                        objForeignID.DefaultValue = objRecordset.Fields("DefaultValue").Value
                        objForeignID.RequiredFieldName = ValidationWrapper.SafeString(objRecordset.Fields("RequiredFieldName").Value, "")
                        objForeignID.PrimaryID = objPrimaryID
                        objUpgradeTable.ForeignIDs.AddForeignID(objForeignID)
                    Else
                        blnSuccess = False
                    End If
                    objForeignID = Nothing
                    objPrimaryID = Nothing

                    intIndex += 1
                    objRecordset.MoveNext()

                    If blnSuccess = False Then Exit Do
                Loop
            End If

        Catch objException As Exception
            If objRecordset IsNot Nothing Then
                blnSuccess = False
            Else
                blnSuccess = True
            End If
        End Try

        If objRecordset IsNot Nothing Then
            objRecordset.Close()
        End If
        objRecordset = Nothing

        If blnSuccess = False Then
            objUpgradeTable.ForeignIDs.Clear()
        End If

        Return blnSuccess

    End Function
    ''' <summary>
    ''' Loads the unique-name rules of one table. Each refers to a shared ID object from the
    ''' script's UniqueNameIDs, and Method is read as a byte (0 when unreadable) and cast to
    ''' UpgradeSettingUniqueNameMethodEnum for CheckRecordSkipName.
    ''' </summary>
    Private Function PopulateUpgradeTableUniqueNames( _
            ByVal objDestinationConnection As ADOConnection, _
            ByVal objUpgradeScript As UpgradeScript, _
            ByVal objUpgradeTable As UpgradeTable _
        ) As Boolean

        Dim objRecordset As ADODB.Recordset = Nothing
        Dim strSQL As String
        Dim intIndex As Integer
        Dim objUpgradeUniqueName As UpgradeSettingUniqueName
        Dim blnSuccess As Boolean

        Try
            blnSuccess = True
            objUpgradeTable.UniqueNames.Clear()

            strSQL = _
                " " & _
                    "SELECT * " & _
                    " FROM UPGRADE_TableUniqueNames " & _
                    " WHERE [UpgradeTableID] = " & ValidationWrapper.SQLString( _
                        objUpgradeTable.ID, 0 _
                    ) & " " & _
                    " ORDER BY [FieldName] ASC "

            objRecordset = objDestinationConnection.OpenReadOnlyRecordset(strSQL)

            If objRecordset IsNot Nothing Then
                intIndex = 0

                Do While objRecordset.EOF = False

                    objUpgradeUniqueName = New UpgradeSettingUniqueName
                    objUpgradeUniqueName.ID = _
                        objUpgradeScript.UniqueNameIDs.ItemByID( _
                            ValidationWrapper.SafeString( _
                                objRecordset.Fields("UpgradeTableUniqueNameID").Value, _
                                "" _
                            ) _
                        )
                    objUpgradeUniqueName.FieldName = ValidationWrapper.SafeString(objRecordset.Fields("FieldName").Value, "")
                    objUpgradeUniqueName.Method = CType(ValidationWrapper.SafeByte(objRecordset.Fields("Method").Value, 0), UpgradeSettingUniqueNameMethodEnum)
                    objUpgradeTable.UniqueNames.AddUniqueName(objUpgradeUniqueName)
                    objUpgradeUniqueName = Nothing

                    intIndex += 1
                    objRecordset.MoveNext()
                Loop
            End If

        Catch objException As Exception
            If objRecordset IsNot Nothing Then
                blnSuccess = False
            Else
                blnSuccess = True
            End If
        End Try

        If objRecordset IsNot Nothing Then
            objRecordset.Close()
        End If
        objRecordset = Nothing

        If blnSuccess = False Then
            objUpgradeTable.UniqueNames.Clear()
        End If

        Return blnSuccess

    End Function
    ''' <summary>
    ''' Loads field-to-field default rules in Index order; AssignDefaultFields applies them in that
    ''' order, so a later rule aimed at the same destination field overwrites an earlier one.
    ''' </summary>
    Private Function PopulateUpgradeTableDefaultFields( _
            ByVal objDestinationConnection As ADOConnection, _
            ByVal objUpgradeScript As UpgradeScript, _
            ByVal objUpgradeTable As UpgradeTable _
        ) As Boolean

        Dim objRecordset As ADODB.Recordset = Nothing
        Dim strSQL As String
        Dim intIndex As Integer
        Dim objDefaultField As UpgradeSettingDefaultField
        Dim blnSuccess As Boolean

        Try
            blnSuccess = True
            objUpgradeTable.DefaultFields.Clear()

            strSQL = _
                " " & _
                    "SELECT * " & _
                    " FROM UPGRADE_TableDefaultFields " & _
                    " WHERE [UpgradeTableID] = " & ValidationWrapper.SQLString( _
                        objUpgradeTable.ID, 0 _
                    ) & " " & _
                    " ORDER BY [Index] ASC, [SourceFieldName] ASC"

            objRecordset = objDestinationConnection.OpenReadOnlyRecordset(strSQL)

            If objRecordset IsNot Nothing Then
                intIndex = 0

                Do While objRecordset.EOF = False

                    objDefaultField = New UpgradeSettingDefaultField
                    objDefaultField.Index = ValidationWrapper.SafeInt32(objRecordset.Fields("Index").Value, 0)
                    objDefaultField.SourceFieldName = ValidationWrapper.SafeString(objRecordset.Fields("SourceFieldName").Value, "")
                    objDefaultField.DestinationFieldName = ValidationWrapper.SafeString(objRecordset.Fields("DestinationFieldName").Value, "")
                    objUpgradeTable.DefaultFields.AddDefault(objDefaultField)
                    objDefaultField = Nothing

                    intIndex += 1
                    objRecordset.MoveNext()
                Loop
            End If

        Catch objException As Exception
            If objRecordset IsNot Nothing Then
                blnSuccess = False
            Else
                blnSuccess = True
            End If
        End Try

        If objRecordset IsNot Nothing Then
            objRecordset.Close()
        End If
        objRecordset = Nothing

        If blnSuccess = False Then
            objUpgradeTable.DefaultFields.Clear()
        End If

        Return blnSuccess

    End Function
    ''' <summary>
    ''' Loads default-value rules. DefaultValue is kept raw, as SetIndex needs a number it can
    ''' convert; Algorithm is read as a byte (0 when unreadable) and cast to
    ''' UpgradeSettingDefaultValueAlgorithmEnum.
    ''' </summary>
    Private Function PopulateUpgradeTableDefaultValues( _
            ByVal objDestinationConnection As ADOConnection, _
            ByVal objUpgradeScript As UpgradeScript, _
            ByVal objUpgradeTable As UpgradeTable _
        ) As Boolean

        Dim objRecordset As ADODB.Recordset = Nothing
        Dim strSQL As String
        Dim intIndex As Integer
        Dim objDefaultValue As UpgradeSettingDefaultValue
        Dim blnSuccess As Boolean

        Try
            blnSuccess = True
            objUpgradeTable.DefaultValues.Clear()

            strSQL = _
                " " & _
                    "SELECT * " & _
                    " FROM UPGRADE_TableDefaultValues " & _
                    " WHERE [UpgradeTableID] = " & ValidationWrapper.SQLString( _
                        objUpgradeTable.ID, 0 _
                    ) & " " & _
                    " ORDER BY [FieldName] ASC "

            objRecordset = objDestinationConnection.OpenReadOnlyRecordset(strSQL)

            If objRecordset IsNot Nothing Then
                intIndex = 0

                Do While objRecordset.EOF = False

                    objDefaultValue = New UpgradeSettingDefaultValue
                    objDefaultValue.FieldName = ValidationWrapper.SafeString(objRecordset.Fields("FieldName").Value, "")
                    objDefaultValue.DefaultValue = objRecordset.Fields("DefaultValue").Value
                    objDefaultValue.Algorithm = CType(ValidationWrapper.SafeByte(objRecordset.Fields("Algorithm").Value, 0), UpgradeSettingDefaultValueAlgorithmEnum)
                    objUpgradeTable.DefaultValues.AddDefault(objDefaultValue)
                    objDefaultValue = Nothing

                    intIndex += 1
                    objRecordset.MoveNext()
                Loop
            End If

        Catch objException As Exception
            If objRecordset IsNot Nothing Then
                blnSuccess = False
            Else
                blnSuccess = True
            End If
        End Try

        If objRecordset IsNot Nothing Then
            objRecordset.Close()
        End If
        objRecordset = Nothing

        If blnSuccess = False Then
            objUpgradeTable.DefaultValues.Clear()
        End If

        Return blnSuccess

    End Function
    ''' <summary>
    ''' Loads the fields that are not copied from the source; ResetValue is stored raw and
    ''' TransferValues writes it as it is, Null included.
    ''' </summary>
    Private Function PopulateUpgradeTableIgnoreFields( _
            ByVal objDestinationConnection As ADOConnection, _
            ByVal objUpgradeScript As UpgradeScript, _
            ByVal objUpgradeTable As UpgradeTable _
        ) As Boolean

        Dim objRecordset As ADODB.Recordset = Nothing
        Dim strSQL As String
        Dim intIndex As Integer
        Dim objIgnoreField As UpgradeSettingIgnoreField
        Dim blnSuccess As Boolean

        Try
            blnSuccess = True
            objUpgradeTable.IgnoreFields.Clear()

            strSQL = _
                " " & _
                    "SELECT * " & _
                    " FROM UPGRADE_TableIgnoreFields " & _
                    " WHERE [UpgradeTableID] = " & ValidationWrapper.SQLString( _
                        objUpgradeTable.ID, 0 _
                    ) & " " & _
                    " ORDER BY [FieldName] ASC"

            objRecordset = objDestinationConnection.OpenReadOnlyRecordset(strSQL)

            If objRecordset IsNot Nothing Then
                intIndex = 0

                Do While objRecordset.EOF = False

                    objIgnoreField = New UpgradeSettingIgnoreField
                    objIgnoreField.FieldName = ValidationWrapper.SafeString(objRecordset.Fields("FieldName").Value, "")
                    objIgnoreField.ResetValue = objRecordset.Fields("ResetValue").Value
                    objUpgradeTable.IgnoreFields.AddIgnore(objIgnoreField)
                    objIgnoreField = Nothing

                    intIndex += 1
                    objRecordset.MoveNext()
                Loop
            End If

        Catch objException As Exception
            If objRecordset IsNot Nothing Then
                blnSuccess = False
            Else
                blnSuccess = True
            End If
        End Try

        If objRecordset IsNot Nothing Then
            objRecordset.Close()
        End If
        objRecordset = Nothing

        If blnSuccess = False Then
            objUpgradeTable.IgnoreFields.Clear()
        End If

        Return blnSuccess

    End Function
    ''' <summary>
    ''' Loads conditional replacement rules in Index order. SourceValue is forced to a string for
    ''' the CStr comparison in UpdateReplaceValues, while DestinationValue is kept raw so it is
    ''' written with its original type.
    ''' </summary>
    Private Function PopulateUpgradeTableReplaceValues( _
            ByVal objDestinationConnection As ADOConnection, _
            ByVal objUpgradeScript As UpgradeScript, _
            ByVal objUpgradeTable As UpgradeTable _
        ) As Boolean

        Dim objRecordset As ADODB.Recordset = Nothing
        Dim strSQL As String
        Dim intIndex As Integer
        Dim objReplaceValue As UpgradeSettingReplaceValue
        Dim blnSuccess As Boolean

        Try
            blnSuccess = True
            objUpgradeTable.ReplaceValues.Clear()

            strSQL = _
                " " & _
                    "SELECT * " & _
                    " FROM UPGRADE_TableReplaceValues " & _
                    " WHERE [UpgradeTableID] = " & ValidationWrapper.SQLString( _
                        objUpgradeTable.ID, 0 _
                    ) & " " & _
                    " ORDER BY [Index] ASC, [SourceFieldName] ASC"

            objRecordset = objDestinationConnection.OpenReadOnlyRecordset(strSQL)

            If objRecordset IsNot Nothing Then
                intIndex = 0

                Do While objRecordset.EOF = False

                    objReplaceValue = New UpgradeSettingReplaceValue()
                    objReplaceValue.Index = ValidationWrapper.SafeInt32(objRecordset.Fields("Index").Value, 0)
                    objReplaceValue.SourceFieldName = ValidationWrapper.SafeString(objRecordset.Fields("SourceFieldName").Value, "")
                    objReplaceValue.SourceValue = ValidationWrapper.SafeString(objRecordset.Fields("SourceValue").Value, "")
                    objReplaceValue.DestinationFieldName = ValidationWrapper.SafeString(objRecordset.Fields("DestinationFieldName").Value, "")
                    objReplaceValue.DestinationValue = objRecordset.Fields("DestinationValue").Value
                    objUpgradeTable.ReplaceValues.AddReplace(objReplaceValue)
                    objReplaceValue = Nothing

                    intIndex += 1
                    objRecordset.MoveNext()
                Loop
            End If

        Catch objException As Exception
            If objRecordset IsNot Nothing Then
                blnSuccess = False
            Else
                blnSuccess = True
            End If
        End Try

        If objRecordset IsNot Nothing Then
            objRecordset.Close()
        End If
        objRecordset = Nothing

        If blnSuccess = False Then
            objUpgradeTable.ReplaceValues.Clear()
        End If

        Return blnSuccess

    End Function
#End Region

End Class
