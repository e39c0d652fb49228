' Keeps the profiles of SYSTEM_Profiles, with the tables linked to each in SYSTEM_ProfilesTables,
' in memory and writes changes back to the configuration database. SystemProfile carries a
' profile's fields plus its own LinkedTables collection and copies both in Copy and Clone.
' SystemProfiles works against a Tables collection given to its constructor, which turns stored
' table IDs into Table objects. Populate loads profiles first and links tables second, because
' linking looks each profile up by ID. Profiles are indexed by ID, by lowercased name and, when
' nonzero, by code; Option Compare Text makes string = ignore case.
Option Compare Text

Imports ADODB
Imports MelbeTia.Core
Imports MelbeTia.Core.Ado

Public Class SystemProfile
    Implements ICloneable

    Private m_intProfileID As Int32
    Private m_strProfileName As String = ""
    Private m_strProfileDesc As String = ""
    Private m_intProfileCode As Int32
    ''' <summary>
    ''' Each profile owns its own LinkedTables object; Copy fills it from the source instead of
    ''' sharing the source's object.
    ''' </summary>
    Private m_objLinkedTables As LinkedTables

    Public Sub New()
        Clear()
    End Sub

    Public Sub Clear()
        ' Only the linked tables are replaced with an empty collection; ID, name, description and
        ' code keep their values.
        m_objLinkedTables = New LinkedTables
    End Sub

    Public Property ProfileID() As Int32
        Get
            Return m_intProfileID
        End Get
        Set(Value As Int32)
            m_intProfileID = Value
        End Set
    End Property

    Public Property ProfileName() As String
        Get
            Return m_strProfileName
        End Get
        Set(Value As String)
            m_strProfileName = Value
        End Set
    End Property

    Public Property ProfileDesc() As String
        Get
            Return m_strProfileDesc
        End Get
        Set(Value As String)
            m_strProfileDesc = Value
        End Set
    End Property

    Public Property ProfileCode() As Int32
        Get
            Return m_intProfileCode
        End Get
        Set(Value As Int32)
            m_intProfileCode = Value
        End Set
    End Property

    ''' <summary>
    ''' ReadOnly, so callers change links through the returned collection but cannot swap the
    ''' collection itself.
    ''' </summary>
    Public ReadOnly Property LinkedTables() As LinkedTables
        Get
            Return m_objLinkedTables
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return (m_strProfileName)
    End Function

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''   Equals - this method has been overriden to allow for more flexible checking
    '''   of object equality.
    ''' </summary>
    ''' <param name="obj">The object to compare to this one</param>
    ''' <returns>A boolean value indicates equivalence</returns>
    ''' <history>
    ''' 	29/3/2006	Created
    ''' </history>
    ''' --------------------------------------------------------------------------------
    Public Overrides Function Equals(obj As Object) As Boolean
        ' Same rules as SystemProduct.Equals: a SystemProfile or Integer matches on ProfileID, and
        ' a String matches on ProfileName, ignoring case under Option Compare Text. Anything else
        ' is False.
        If obj Is Nothing Then
            Return (False)

        ElseIf obj Is Me Then
            Return (True)

        ElseIf TypeOf obj Is SystemProfile Then
            Return (ProfileID = CType(obj, SystemProfile).ProfileID)

        ElseIf TypeOf obj Is String Then
            Return (ProfileName = CStr(obj))

        ElseIf TypeOf obj Is Integer Then
            Return (ProfileID = CInt(obj))

        Else
            Return (False)
        End If
    End Function

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''   Base clone method that does a straight copy of all the object's properties
    ''' </summary>
    ''' <returns>A clone of the object</returns>
    ''' <history>
    ''' 	29/3/2006	Created
    ''' </history>
    ''' --------------------------------------------------------------------------------
    Public Function Clone() As SystemProfile
        ' The clone gets its own LinkedTables filled by Copy, so adding or removing links on the
        ' clone does not touch this profile's collection.
        Return (CType(InternalClone(), SystemProfile))
    End Function

    Private Function InternalClone() As Object Implements ICloneable.Clone
        Dim objSystemProfile As New SystemProfile

        objSystemProfile.Copy(Me)
        Return (objSystemProfile)
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Copies another object into this one
    ''' </summary>
    ''' <param name="o">The source object</param>
    ''' <history>
    ''' 	29/3/2006	Created
    ''' </history>
    ''' -----------------------------------------------------------------------------
    Public Sub Copy(o As SystemProfile)
        ' There is no On Error Resume Next here, unlike SystemProduct.Copy, so a Nothing source
        ' throws.
        ProfileID = o.ProfileID
        ProfileName = o.ProfileName
        ProfileDesc = o.ProfileDesc
        ProfileCode = o.ProfileCode

        ' Fills this profile's existing collection from the source's rather than replacing it.
        LinkedTables.Copy(o.LinkedTables)
    End Sub
End Class

Public Class SystemProfiles
    Implements System.Collections.IEnumerable

    ''' <summary>
    ''' Three indexes over the same profile objects: by ID, by lowercased name, and by ProfileCode
    ''' for nonzero codes only.
    ''' </summary>
    Private m_objProfilesByID As SafeSortedList(Of Int32, SystemProfile)
    Private m_objProfilesByName As SafeSortedList(Of String, SystemProfile)
    Private m_objProfilesByCode As SafeSortedList(Of Int32, SystemProfile)
    ''' <summary>
    ''' Turns TableID values from SYSTEM_ProfilesTables into Table objects, both when loading links
    ''' and when saving them.
    ''' </summary>
    Private m_objTables As Tables

    Public Sub New(objTables As Tables)
        ' The Tables collection should already be loaded. In SaveProfile, a stored TableID it
        ' cannot resolve has its link row deleted.
        m_objTables = objTables
        Clear()
    End Sub

    Public Sub Clear()
        ' Fresh empty indexes; the Tables reference is kept.
        m_objProfilesByID = New SafeSortedList(Of Int32, SystemProfile)
        m_objProfilesByName = New SafeSortedList(Of String, SystemProfile)
        m_objProfilesByCode = New SafeSortedList(Of Int32, SystemProfile)
    End Sub

    ' POPULATE PROFILES ----------------------------------------------------------------------------------------
    Public Sub Populate(Optional objEvents As ScrollingProgressEvents = Nothing)
        ' Reloads every profile and its links. Progress is reported before the work, and
        ' afterwards success or failure of the profile load only; a failure while linking tables
        ' does not change that mark.
        Dim objConfigDatabase As ConfigDatabase

        If (objEvents IsNot Nothing) Then
            objEvents.AddProgressTextEvent.FireEvent("Retrieving profile information ... ")
        End If

        ' OPEN THE DATABASE
        objConfigDatabase = ConfigDatabase.Singleton()
        ' One connection is opened here and shared by both loaders, which neither open nor close
        ' it.
        objConfigDatabase.OpenConnection()

        ' CLEAR THE COLLECTIONS
        Clear()

        ' POPULATE SYSTEM PROFILES
        Dim bolProfilesLoaded As Boolean = PopulateProfiles(objConfigDatabase)

        ' POPULATE SYSTEM PROFILES TABLES
        PopulateProfilesTables(objConfigDatabase)

        ' Both loaders catch their own exceptions, so control reaches this close even after either
        ' fails.
        objConfigDatabase.CloseConnection()

        If (objEvents IsNot Nothing) Then
            objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(bolProfilesLoaded)
        End If
    End Sub

    ''' <summary>
    ''' Reads every SYSTEM_Profiles row into a new SystemProfile and indexes it through AddProfile.
    ''' It returns False on any exception, keeping the profiles added before it.
    ''' </summary>
    Private Function PopulateProfiles(objConfigDatabase As ConfigDatabase) As Boolean
        Dim objRecordset As Recordset = Nothing
        Dim objProfile As SystemProfile = Nothing
        Dim strSQL As String

        Try
            strSQL = " SELECT DISTINCT SYSTEM_Profiles.* " & _
                     " FROM SYSTEM_Profiles " & _
                     " ORDER BY SYSTEM_Profiles.ProfileName ASC "

            objRecordset = objConfigDatabase.OpenCommandRecordset(strSQL)

            Do Until (objRecordset.EOF = True)
                objProfile = New SystemProfile

                objProfile.ProfileID = ValidationWrapper.SafeInt32(objRecordset.Fields("ProfileID").Value, 0)
                objProfile.ProfileName = ValidationWrapper.SafeString(objRecordset.Fields("ProfileName").Value, "")
                objProfile.ProfileDesc = ValidationWrapper.SafeString(objRecordset.Fields("ProfileDesc").Value, "")
                ' A ProfileCode of 0 keeps the profile out of the code index in AddProfile.
                objProfile.ProfileCode = ValidationWrapper.SafeInt32(objRecordset.Fields("ProfileCode").Value, 0)

                AddProfile(objProfile)

                objRecordset.MoveNext()
            Loop

            Return (True)

        Catch objException As Exception
            Return (False)

        Finally
            If (objRecordset IsNot Nothing) Then
                objRecordset.Close()
            End If
            objRecordset = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Each SYSTEM_ProfilesTables row links one table to one profile. The profile is found by
    ''' ProfileID among those PopulateProfiles just loaded, and the table by TableID in m_objTables.
    ''' Rows are ordered by ProfileID then TableID, so tables are added to each profile in TableID
    ''' order. Any exception ends the loop and is discarded, keeping the links added up to that row.
    ''' </summary>
    Private Sub PopulateProfilesTables(objConfigDatabase As ConfigDatabase)
        Dim objRecordset As Recordset = Nothing
        Dim objProfile As SystemProfile
        Dim objTable As Table
        Dim strSQL As String

        Try
            strSQL = " SELECT DISTINCT SYSTEM_ProfilesTables.* " & _
                        " FROM SYSTEM_ProfilesTables " & _
                        " ORDER BY SYSTEM_ProfilesTables.ProfileID ASC, " & _
                        " SYSTEM_ProfilesTables.TableID ASC "

            objRecordset = objConfigDatabase.OpenReadOnlyRecordset(strSQL)

            Do Until (objRecordset.EOF = True)
                objProfile = ItemByID(ValidationWrapper.SafeInt32(objRecordset.Fields("ProfileID").Value, 0))
                objTable = m_objTables.ItemByID(ValidationWrapper.SafeInt32(objRecordset.Fields("TableID").Value, 0))
                objProfile.LinkedTables.AddTable(objTable)

                objTable = Nothing
                objRecordset.MoveNext()
            Loop

        Catch objException As Exception
        Finally
            If (objRecordset IsNot Nothing) Then
                objRecordset.Close()
            End If
            objRecordset = Nothing
        End Try
    End Sub

    Public Sub AddProfile(objProfile As SystemProfile)
        ' Always adds to the ID and name indexes, but adds to the code index only when ProfileCode
        ' is nonzero, so ItemByProfileCode(0) finds no profile added here.
        m_objProfilesByID.SafeAdd(objProfile.ProfileID, objProfile)
        m_objProfilesByName.SafeAdd(objProfile.ProfileName.ToLower(), objProfile)

        If (objProfile.ProfileCode <> 0) Then
            m_objProfilesByCode.SafeAdd(objProfile.ProfileCode, objProfile)
        End If
    End Sub

    Public ReadOnly Property Count() As Int32
        Get
            ' Counts the name index; the code index holds fewer entries whenever some profiles
            ' have code 0.
            Return m_objProfilesByName.Count
        End Get
    End Property

    Default Public ReadOnly Property ItemByIndex(intIndex As Int32) As SystemProfile
        Get
            ' Position within the name index, the same order GetEnumerator and ToArray use.
            Return m_objProfilesByName.SafeItemByIndex(intIndex)
        End Get
    End Property

    Public ReadOnly Property ItemByID(intID As Int32) As SystemProfile
        Get
            Return m_objProfilesByID.SafeItem(intID)
        End Get
    End Property

    Public ReadOnly Property ItemByName(strName As String) As SystemProfile
        Get
            ' Lowercasing the key makes the lookup ignore case, matching how AddProfile stores
            ' names.
            Return m_objProfilesByName.SafeItem(strName.ToLower())
        End Get
    End Property

    Public ReadOnly Property ItemByProfileCode(code As Int32) As SystemProfile
        Get
            ' Only nonzero codes are indexed, so 0 never finds a profile.
            Return m_objProfilesByCode.SafeItem(code)
        End Get
    End Property

    Public ReadOnly Property Exists(strName As String) As Boolean
        Get
            ' Uses the same lowercased key as ItemByName.
            Return m_objProfilesByName.ContainsKey(strName.ToLower())
        End Get
    End Property

    ''' <summary>
    ''' Writes the profile row, then brings its SYSTEM_ProfilesTables rows in line with
    ''' LinkedTables, returning True if both steps finish and False on any exception. A profile with
    ''' no matching row is inserted. The indexes of this collection are not updated here.
    ''' </summary>
    Public Function SaveProfile(objProfile As SystemProfile) As Boolean
        Dim objConfigDatabase As ConfigDatabase = Nothing
        Dim objRecordset As Recordset = Nothing
        Dim strSQL As String
        Dim objHashtable As Hashtable
        Dim objProfileTable As Table

        Try
            objConfigDatabase = ConfigDatabase.Singleton
            objConfigDatabase.OpenConnection()

            ' GET THIS PROFILE
            strSQL = " SELECT *  FROM SYSTEM_Profiles " & _
                        " WHERE ProfileID = " & objProfile.ProfileID & " " & _
                        " ORDER BY ProfileName "
            objRecordset = objConfigDatabase.OpenWriteRecordset(strSQL)
            If (objRecordset.EOF = True) Then
                objRecordset.AddNew()
            End If

            objRecordset.Fields("ProfileName").Value = objProfile.ProfileName
            objRecordset.Fields("ProfileDesc").Value = objProfile.ProfileDesc
            objRecordset.Fields("ProfileCode").Value = objProfile.ProfileCode
            objRecordset.Update()
            ' Copied back before the link query below, which filters on this ID, so a new
            ' profile's links are stored under its new ID.
            objProfile.ProfileID = ValidationWrapper.SafeInt32(objRecordset.Fields("ProfileID").Value, 0)

            ' SAVE THE PROFILE'S TABLES
            objHashtable = New Hashtable()

            ' FIND AND UPDATE OR DELETE EXISTING PROFILE TABLES
            strSQL = " SELECT *  FROM SYSTEM_ProfilesTables " & _
                     " WHERE ProfileID = " & objProfile.ProfileID & " "

            ' Walks the stored link rows. Rows for tables no longer in m_objTables, or no longer
            ' linked, are deleted; the rest are kept with Update set True and their table recorded
            ' by lowercased name. For example, stored tables 3 and 5 with links to 5 and 7 delete
            ' row 3, keep row 5, and the loop below adds row 7.
            objRecordset = objConfigDatabase.OpenWriteRecordset(strSQL)

            Do Until objRecordset.EOF
                objProfileTable = m_objTables.ItemByID(ValidationWrapper.SafeInt32(objRecordset.Fields("TableID").Value, 0))
                If (objProfileTable Is Nothing) Then
                    ' TABLE DOESN'T EXIST ANYMORE IN THE SCHEMA!
                    ' JUST DELETE IT FROM THE PROFILETABLES TABLE.
                    objRecordset.Delete()
                    objRecordset.Update()

                ElseIf (objProfile.LinkedTables.IsLinked(objProfileTable) = False) Then
                    ' TABLE NAME IS STILL VALID, BUT IT ISN'T LINKED ANYMORE!
                    ' JUST DELETE IT FROM THE PROFILETABLES TABLE.
                    objRecordset.Delete()
                    objRecordset.Update()

                Else
                    ' TABLE NAME IS STILL VALID AND IS STILL LINKED.
                    objRecordset.Fields("Update").Value = True
                    objRecordset.Update()

                    ' A second stored row for the same table makes Add throw; the catch skips
                    ' recording it, and that row stays in the table too.
                    Try
                        ' ADD THE TABLE TO THE HASHLIST
                        objHashtable.Add(objProfileTable.TableName.ToLower(), objProfileTable)
                    Catch objException As Exception
                        ' TABLE ALREADY EXISTS IN THE HASHLIST SO IGNORE IT
                    End Try
                End If

                objRecordset.MoveNext()
            Loop

            ' ADD ANY TABLES TO THE PROFILETABLES FILE WHICH DON'T EXIST THERE ALREADY
            For Each objProfileTable In objProfile.LinkedTables
                ' Only tables not recorded from the stored rows get a new row, so this loop never
                ' writes a stored link a second time. Matching is by lowercased TableName, not
                ' TableID.
                If (objHashtable.ContainsKey(objProfileTable.TableName.ToLower()) = False) Then
                    ' New rows go into the same recordset, which is filtered on this profile.
                    objRecordset.AddNew()
                    objRecordset.Fields("TableID").Value = objProfileTable.TableID
                    objRecordset.Fields("ProfileID").Value = objProfile.ProfileID
                    objRecordset.Fields("Update").Value = True
                    objRecordset.Update()
                End If
            Next

            Return (True)

        Catch objException As Exception
            ' The exception is discarded; the caller only sees False.
            Return (False)

        Finally
            If (objRecordset IsNot Nothing) Then
                objRecordset.Close()
            End If
            objRecordset = Nothing

            If (objConfigDatabase IsNot Nothing) Then
                objConfigDatabase.CloseConnection()
            End If
            objConfigDatabase = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Removes the profile from all three indexes first, then deletes its rows from the database.
    ''' On Error Resume Next carries on past any failing step, so later steps still run and no error
    ''' reaches the caller.
    ''' </summary>
    Public Sub RemoveProfile(objProfile As SystemProfile)
        Dim objConfigDatabase As ConfigDatabase = Nothing
        Dim strSQL As String

        On Error Resume Next

        ' REMOVE FROM COLLECTIONS
        m_objProfilesByID.SafeRemove(objProfile.ProfileID)
        m_objProfilesByName.SafeRemove(objProfile.ProfileName.ToLower())
        ' Removal by code runs even for code 0, which AddProfile never indexed.
        m_objProfilesByCode.SafeRemove(objProfile.ProfileCode)

        ' OPEN DATABASE
        objConfigDatabase = ConfigDatabase.Singleton()
        objConfigDatabase.OpenConnection()

        ' Rows that refer to the profile, in SYSTEM_LicensedEditionProfiles and
        ' SYSTEM_ProfilesTables, are deleted before the SYSTEM_Profiles row itself.
        strSQL = " DELETE *  FROM SYSTEM_LicensedEditionProfiles " & _
                 " WHERE ProfileID = " & objProfile.ProfileID & " "
        objConfigDatabase.RunStatement(strSQL, , , True)

        strSQL = " DELETE *  FROM SYSTEM_ProfilesTables " & _
                 " WHERE ProfileID = " & objProfile.ProfileID & " "
        objConfigDatabase.RunStatement(strSQL, , , True)

        strSQL = " DELETE *  FROM SYSTEM_Profiles " & _
                 " WHERE ProfileID = " & objProfile.ProfileID & " "
        objConfigDatabase.RunStatement(strSQL, , , True)

        objConfigDatabase.CloseConnection()
    End Sub

    Public Sub RenameProfile(strOldName As String, strNewName As String)
        ' Re-keys only the name index; the profile's ProfileName and the ID and code indexes are
        ' left alone. RemoveProfile later removes by the profile's current ProfileName, so this
        ' must run whenever that name changes.
        m_objProfilesByName.ReplaceKey(strOldName.ToLower(), strNewName.ToLower())
    End Sub

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' Enumerates the name index's values, so For Each yields SystemProfile objects in that
        ' index's order.
        Return (m_objProfilesByName.Values.GetEnumerator())
    End Function

    Public Function ToArray() As Object()
        ' Takes its contents from the name index, like GetEnumerator.
        Return (m_objProfilesByName.ToArray)
    End Function
End Class
