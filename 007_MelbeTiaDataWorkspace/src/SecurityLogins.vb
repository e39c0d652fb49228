Imports MelbeTia.Core
Imports MelbeTia.Core.Ado
Imports MelbeTia.Data.Configuration

''' <summary>
''' Holds the security logins in memory under two lookups, one keyed by lower-cased name and one by
''' ID, and loads, saves and deletes them against the SYSTEM_SecurityLogins and
''' SYSTEM_SecurityLoginJobSets tables through the shared WorkspaceDatabase singleton.
''' </summary>
Public Class SecurityLogins

#Region "Members"

    ''' <summary>
    ''' Keyed by the lower-cased login name, so name lookups ignore case; ItemByIndex and Count read
    ''' this list.
    ''' </summary>
    Private m_objSecurityLoginsByName As SafeSortedList(Of String, SecurityLogin)
    ''' <summary>
    ''' Keyed by SecurityLoginID; it holds the same login objects as the name list.
    ''' </summary>
    Private m_objSecurityLoginsByID As SafeDictionary(Of Integer, SecurityLogin)

#End Region

#Region " Public Methods "

    Public Sub New()

        ' Creates both maps, so the lookups below never meet a Nothing map.
        Me.Clear()

    End Sub

    Public Sub Clear()

        ' Replaces both maps with new empty ones rather than emptying the old ones.
        m_objSecurityLoginsByName = New SafeSortedList(Of String, SecurityLogin)
        m_objSecurityLoginsByID = New SafeDictionary(Of Integer, SecurityLogin)

    End Sub

    Default Public ReadOnly Property ItemByID(intID As Integer) As SecurityLogin
        Get
            Return m_objSecurityLoginsByID.SafeItem(intID)
        End Get
    End Property

    Public ReadOnly Property ItemByName(strName As String) As SecurityLogin
        Get
            ' Lower-cases the name to match the keys written by AddSecurityLogin, so "ADMIN" and
            ' "admin" find the same login.
            strName = strName.ToLower
            Return m_objSecurityLoginsByName.SafeItem(strName)
        End Get
    End Property

    Public ReadOnly Property ItemByIndex(intIndex As Integer) As SecurityLogin
        Get
            ' With Count 3, indexes 0 to 2 return a login, while -1 or 3 return Nothing instead of
            ' raising an error.
            If intIndex >= 0 AndAlso intIndex <= m_objSecurityLoginsByName.Count - 1 Then
                Return m_objSecurityLoginsByName.Values(intIndex)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property Administrator() As SecurityLogin
        Get
            ' The capital letter does not matter because ItemByName lower-cases it to match the
            ' stored key.
            Return Me.ItemByName("Administrator")
        End Get
    End Property

    Public ReadOnly Property Exists(Name As String) As Boolean
        Get
            ' True when ItemByName gives back a login for the name, so the test ignores case the
            ' same way.
            Return (ItemByName(Name) IsNot Nothing)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return m_objSecurityLoginsByName.Count
        End Get
    End Property

    Public Sub Populate(Optional objEvents As ScrollingProgressEvents = Nothing)
        Dim objDatabase As WorkspaceDatabase = Nothing
        Dim objRecordset As ADODB.Recordset = Nothing
        Dim strSQL As String
        Dim intCount As Integer
        Dim objSecurityLogin As SecurityLogin
        Dim blnSuccess As Boolean
        Dim blnDisplayed As Boolean

        Try
            ' Only loads when the licence turns security on. Otherwise the maps keep their current
            ' contents, no progress text is shown and the load counts as a success.
            If ActiveAppSpace.Singleton.Licensing.EffectiveLicensingOptions.UseSecurity = True Then
                blnDisplayed = True

                If objEvents IsNot Nothing Then
                    objEvents.AddProgressTextEvent.FireEvent("Retrieving Login Details ... ")
                End If
                ' Empties the maps before reading, so logins deleted from the database since the
                ' last load do not remain in memory.
                Me.Clear()

                objDatabase = WorkspaceDatabase.Singleton

                objDatabase.OpenConnection()

                ' We don't want to put this into the data upgrade calls because the use still may not be licensed to use security
                CreateAdministratorSecurityLoginIntoDatabase()

                strSQL = " SELECT * " &
                            " FROM SYSTEM_SecurityLogins " &
                            " ORDER BY SecurityLoginName, SecurityLoginID"
                objRecordset = objDatabase.OpenReadOnlyRecordset(strSQL)

                intCount = 0
                While objRecordset.EOF = False

                    objSecurityLogin = New SecurityLogin
                    objSecurityLogin.SecurityLoginID = SafeInt32(objRecordset.Fields("SecurityLoginID").Value)
                    objSecurityLogin.SecurityLoginName = SafeString(objRecordset.Fields("SecurityLoginName").Value)
                    objSecurityLogin.SecurityLoginPassword = SafeString(objRecordset.Fields("SecurityLoginPassword").Value)
                    objSecurityLogin.WorksheetSetID = SafeInt32(objRecordset.Fields("WorksheetSetID").Value)
                    objSecurityLogin.Enabled = SafeBoolean(objRecordset.Fields("Enabled").Value)

                    ' Each login's job-set IDs are loaded with a separate query, one per row read
                    ' here.
                    PopulateJobSetIDs(objSecurityLogin)

                    Me.AddSecurityLogin(objSecurityLogin)

                    intCount += 1

                    objRecordset.MoveNext()
                End While
            End If
            blnSuccess = True
        Catch ex As Exception
            ' Something happened
            Me.Clear()
            blnSuccess = False
        End Try

        ' The recordset and the connection are each closed in their own Try, so a failure closing
        ' one still lets the other close. The outcome event fires afterwards either way.
        Try
            If objRecordset IsNot Nothing Then
                objRecordset.Close()
            End If
            objRecordset = Nothing
        Catch ex As Exception
            ' Do nothing
        End Try

        Try
            If objDatabase IsNot Nothing Then
                objDatabase.CloseConnection()
            End If
            objDatabase = Nothing
        Catch ex As Exception
            ' Do nothing
        End Try

        ' The outcome is only reported when the starting text was shown, which keeps the two
        ' progress messages paired.
        If blnDisplayed = True Then
            If objEvents IsNot Nothing Then
                objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(blnSuccess)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills one login's job-set IDs from SYSTEM_SecurityLoginJobSets. It opens and closes the
    ''' singleton connection itself, even when Populate already has it open.
    ''' </summary>
    Private Sub PopulateJobSetIDs(objSecurityLogin As SecurityLogin)
        Dim objDatabase As WorkspaceDatabase = Nothing
        Dim objRecordset As ADODB.Recordset = Nothing
        Dim strSQL As String
        Dim intCount As Integer

        Try
            objDatabase = WorkspaceDatabase.Singleton

            objDatabase.OpenConnection()

            strSQL = " SELECT * " &
                        " FROM SYSTEM_SecurityLoginJobSets " &
                        " WHERE SecurityLoginID = " & objSecurityLogin.SecurityLoginID & " "
            objRecordset = objDatabase.OpenReadOnlyRecordset(strSQL)

            intCount = 0
            While objRecordset.EOF = False
                objSecurityLogin.AddJobSetID(SafeInt32(objRecordset.Fields("JobSetID").Value))
                intCount += 1

                objRecordset.MoveNext()
            End While
        Catch ex As Exception
            ' Something happened
            objSecurityLogin.ClearJobSetIDs()
        End Try

        Try
            If objRecordset IsNot Nothing Then
                objRecordset.Close()
            End If
            objRecordset = Nothing
        Catch ex As Exception
            ' Do nothing
        End Try

        Try
            If objDatabase IsNot Nothing Then
                objDatabase.CloseConnection()
            End If
            objDatabase = Nothing
        Catch ex As Exception
            ' Do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Adds to the ID map first and then to the name map under the lower-cased name, so two names
    ''' that differ only by case share one name key.
    ''' </summary>
    Public Sub AddSecurityLogin(objSecurityLogin As SecurityLogin)

        m_objSecurityLoginsByID.Add(objSecurityLogin.SecurityLoginID, objSecurityLogin)
        m_objSecurityLoginsByName.Add(objSecurityLogin.SecurityLoginName.ToLower, objSecurityLogin)

    End Sub

    ''' <summary>
    ''' Writes a login and its job sets, and returns False if any step throws. It does not change
    ''' the in-memory maps, so the caller must add or rename the login there.
    ''' </summary>
    Public Function SaveSecurityLogin(objSecurityLogin As SecurityLogin) As Boolean
        Dim objDatabase As WorkspaceDatabase = Nothing
        Dim objRecordset As ADODB.Recordset = Nothing
        Dim strSQL As String
        Dim rsNew As Boolean

        Try
            objDatabase = WorkspaceDatabase.Singleton
            objDatabase.OpenConnection()

            strSQL = " SELECT * " &
                        " FROM SYSTEM_SecurityLogins " &
                        " WHERE SecurityLoginID = " & objSecurityLogin.SecurityLoginID & " " &
                        " ORDER BY SecurityLoginName "
            ' A login from CreateNewSecurityLogin has ID -1, so no row matches and the EOF branch
            ' below inserts a new row instead of updating one.
            objRecordset = objDatabase.OpenWriteRecordset(strSQL)

            If objRecordset.EOF = True Then
                objRecordset.AddNew()
            End If
            objRecordset.Fields("SecurityLoginName").Value = SafeString(objSecurityLogin.SecurityLoginName)
            objRecordset.Fields("SecurityLoginPassword").Value = SafeString(objSecurityLogin.SecurityLoginPassword)
            ' Comparing an Integer with Nothing tests for 0, so a WorksheetSetID of 0 is stored as
            ' NULL and any other value, such as 5, is stored as is.
            If objSecurityLogin.WorksheetSetID <> Nothing Then
                objRecordset.Fields("WorksheetSetID").Value = objSecurityLogin.WorksheetSetID
            Else
                objRecordset.Fields("WorksheetSetID").Value = DBNull.Value
            End If
            objRecordset.Fields("Enabled").Value = objSecurityLogin.Enabled
            objRecordset.Update()

            ' Reads the ID back from the row after Update, so an inserted login swaps its -1 for
            ' the ID the database stored.
            objSecurityLogin.SecurityLoginID = SafeInt32(objRecordset.Fields("SecurityLoginID").Value)

            ' The overall result is that of the job-set save, because that step only runs after
            ' the login row was written.
            rsNew = SaveJobSetIDs(objSecurityLogin)
        Catch
            rsNew = False
        End Try

        Try
            If objRecordset IsNot Nothing Then
                objRecordset.Close()
            End If
            objRecordset = Nothing
        Catch
        End Try

        Try
            If objDatabase IsNot Nothing Then
                objDatabase.CloseConnection()
            End If
            objDatabase = Nothing
        Catch
        End Try

        Return rsNew

    End Function

    ''' <summary>
    ''' Replaces all of the stored job-set rows with the login's current list, so the table ends up
    ''' matching the object exactly. An empty list leaves no rows.
    ''' </summary>
    Private Function SaveJobSetIDs(objSecurityLogin As SecurityLogin) As Boolean
        Dim objDatabase As WorkspaceDatabase = Nothing
        Dim objRecordset As ADODB.Recordset = Nothing
        Dim strSQL As String
        Dim intIndex As Integer
        Dim rsNew As Boolean

        Try
            objDatabase = WorkspaceDatabase.Singleton
            objDatabase.OpenConnection()

            strSQL = " DELETE * " &
                        " FROM SYSTEM_SecurityLoginJobSets " &
                        " WHERE SecurityLoginID = " & objSecurityLogin.SecurityLoginID & " "
            ' The old rows are deleted before the new ones are added. If a later step fails, the
            ' result is False and the deleted rows stay gone.
            objDatabase.RunStatement(strSQL)

            strSQL = " SELECT * " &
                        " FROM SYSTEM_SecurityLoginJobSets " &
                        " WHERE SecurityLoginID = " & objSecurityLogin.SecurityLoginID & " "
            objRecordset = objDatabase.OpenWriteRecordset(strSQL)

            ' Adds one row for each JobSetID index, from 0 to JobSetCount - 1.
            For intIndex = 0 To objSecurityLogin.JobSetCount - 1
                objRecordset.AddNew()
                objRecordset.Fields("SecurityLoginID").Value = objSecurityLogin.SecurityLoginID
                objRecordset.Fields("JobSetID").Value = objSecurityLogin.JobSetID(intIndex)
                objRecordset.Update()
            Next

            rsNew = True
        Catch
            rsNew = False
        End Try

        Try
            If objRecordset IsNot Nothing Then
                objRecordset.Close()
            End If
            objRecordset = Nothing
        Catch
        End Try

        Try
            If objDatabase IsNot Nothing Then
                objDatabase.CloseConnection()
            End If
            objDatabase = Nothing
        Catch
        End Try

        Return rsNew

    End Function

    ''' <summary>
    ''' Drops the login from memory first and then from the database. A database error is rethrown
    ''' only after the connection has been closed.
    ''' </summary>
    Public Sub RemoveSecurityLogin(objSecurityLogin As SecurityLogin)
        Dim objDatabase As WorkspaceDatabase = Nothing
        Dim strSQL As String
        Dim objError As Exception = Nothing

        ' Each map removal has its own Try, so a login missing from one map is still removed from
        ' the other and the database delete still runs.
        Try
            ' It is possible it doesn't exist by name
            m_objSecurityLoginsByName.Remove(objSecurityLogin.SecurityLoginName.ToLower)
        Catch
        End Try

        Try
            ' It is possible it doesn't exist by ID
            m_objSecurityLoginsByID.Remove(objSecurityLogin.SecurityLoginID)
        Catch
        End Try

        Try
            objDatabase = WorkspaceDatabase.Singleton
            objDatabase.OpenConnection()

            ' Child job-set rows are deleted before the parent login row.
            strSQL = " DELETE * " &
                        " FROM SYSTEM_SecurityLoginJobSets " &
                        " WHERE SecurityLoginID = " & objSecurityLogin.SecurityLoginID & " "
            objDatabase.RunStatement(strSQL)

            strSQL = " DELETE * " &
                        " FROM SYSTEM_SecurityLogins " &
                        " WHERE SecurityLoginID = " & objSecurityLogin.SecurityLoginID & " "
            objDatabase.RunStatement(strSQL)
        Catch ex As Exception
            objError = ex
        End Try

        Try
            If objDatabase IsNot Nothing Then
                objDatabase.CloseConnection()
                objDatabase = Nothing
            End If
        Catch
        End Try

        If objError IsNot Nothing Then
            Throw objError
        End If

    End Sub

    ''' <summary>
    ''' Only re-keys the name map, using lower-cased names to match AddSecurityLogin. The ID map,
    ''' the login object and the database are not changed here.
    ''' </summary>
    Public Sub RenameSecurityLogin(strOldName As String, strNewName As String)

        m_objSecurityLoginsByName.ReplaceKey(strOldName.ToLower, strNewName.ToLower)

    End Sub

    ''' <summary>
    ''' Builds an unsaved login that is not added to the maps.
    ''' </summary>
    Public Function CreateNewSecurityLogin() As SecurityLogin
        Dim objSecurityLogin As SecurityLogin

        objSecurityLogin = New SecurityLogin

        ' Add Defaults
        objSecurityLogin.SecurityLoginID = -1
        ' The placeholder name is only a default for the caller to overwrite.
        objSecurityLogin.SecurityLoginName = "[Enter Name]"
        objSecurityLogin.SecurityLoginPassword = ""

        Return objSecurityLogin
    End Function

    ''' <summary>
    ''' Makes sure an Administrator row exists. Repeated calls do not add duplicates because the
    ''' insert only runs when the count is 0. All errors are swallowed.
    ''' </summary>
    Public Sub CreateAdministratorSecurityLoginIntoDatabase()
        Dim objWorkspaceDatabase As WorkspaceDatabase = Nothing
        Dim objRecordset As ADODB.Recordset = Nothing
        Dim strSQL As String

        Try
            objWorkspaceDatabase = WorkspaceDatabase.Singleton
            objWorkspaceDatabase.OpenConnection()

            strSQL = " SELECT Count(SecurityLoginID) AS TheCount " &
                        " FROM SYSTEM_SecurityLogins " &
                        " WHERE SecurityLoginName = " & SQLString("Administrator")
            objRecordset = objWorkspaceDatabase.OpenReadOnlyRecordset(strSQL)

            If objRecordset.EOF = False Then
                ' A count of 1 or more means the row exists already and nothing is inserted. An
                ' empty result also skips the insert.
                If SafeInt32(objRecordset.Fields("TheCount").Value) <= 0 Then

                    ' The Administrator row is created enabled, with an empty password and no
                    ' WorksheetSetID. Its ID comes from the database.
                    strSQL = " INSERT INTO SYSTEM_SecurityLogins (" &
                                " [SecurityLoginName], " &
                                " [SecurityLoginPassword], " &
                                " [Enabled] " &
                                " ) VALUES (" &
                                SQLString("Administrator") & ", " &
                                SQLString("") & ", " &
                                SQLBoolean(True) &
                                " );"

                    objWorkspaceDatabase.RunStatement(strSQL)
                End If
            End If
        Catch
        End Try

        Try
            If objRecordset IsNot Nothing Then
                objRecordset.Close()
            End If
            objRecordset = Nothing
        Catch
        End Try

        Try
            If objWorkspaceDatabase IsNot Nothing Then
                objWorkspaceDatabase.CloseConnection()
            End If
            objWorkspaceDatabase = Nothing
        Catch
        End Try

    End Sub

#End Region

End Class
