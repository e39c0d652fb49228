' Loads, holds and saves the editions kept in the SYSTEM_SystemEditions table, together with each
' edition's option values and its links to data file types, reports, profiles and data warehouses.
' Populate reads the edition rows, resolves linked IDs against the shared lookup collections given
' to the six-argument constructor, and files each edition in two lists, one keyed by ID and one by
' lower-cased name. AddEdition also records editions of the five special types in their own
' fields. After loading, any special edition still missing is created, written to the database and
' then added. Saving rewrites an edition row, then deletes and reinserts its option and link rows;
' removal deletes the child rows, then the edition row, then the in-memory entries. Option Compare
' Text makes the edition-type Select Case tests here ignore letter case.
Option Compare Text

Imports ADODB
Imports MelbeTia.Core
Imports MelbeTia.Core.Ado

''' <summary>
''' A collection object containing a list of SystemEdition sub-objects.
''' </summary>
Public Class SystemEditions

    Implements IEnumerable

    ''' <summary>
    ''' The collection of SystemEditions.
    ''' </summary>
    Private m_objEditionsByID As SafeSortedList(Of Integer, SystemEdition)
    ''' <summary>
    ''' Second index over the same editions, keyed by EditionName lower-cased. Every added edition
    ''' goes in here, but only those with a non-zero ID go into the by-ID list, so this list can
    ''' hold more entries than the by-ID list. Enumeration, ItemByPosition and ToArray all read this
    ''' list.
    ''' </summary>
    Private m_objEditionsByName As SafeSortedList(Of String, SystemEdition)

    ''' <summary>
    ''' One field for each special edition type. AddEdition fills the field whose type matches,
    ''' RemoveEditionFromCollections empties it, and Populate's Finally block creates any that are
    ''' still Nothing. Clear resets all five.
    ''' </summary>
    Private m_objCustomEdition As SystemEdition
    Private m_objEffectiveEdition As SystemEdition
    Private m_objAdditionalPurchasedModules As SystemEdition
    Private m_objAdditionalSubscriptionModules As SystemEdition
    Private m_objAdditionalTrialModules As SystemEdition

    ''' <summary>
    ''' Lookup collections shared with the caller. Populate resolves products, data file types,
    ''' warehouses, profiles and reports through them, and the Create methods read the product name
    ''' from the initialisation options. Only the six-argument constructor sets them.
    ''' </summary>
    Private m_objSystemProducts As SystemProducts
    Private m_objDataFileTypes As DataFileTypes
    Private m_objSystemDataWarehouses As SystemDataWarehouses
    Private m_objSystemProfiles As SystemProfiles
    Private m_objLicensableReports As LicensableReports
    Private m_objInitialisationOptions As InitialisationOptions

    ''' <summary>
    ''' Initialises the class.
    ''' </summary>
    Public Sub New()
        ' Leaves the shared lookup collections as Nothing. Populate and the Create methods
        ' dereference them, so an instance built this way can only hold editions that are added by
        ' hand.
        Clear()
    End Sub
    Public Sub New(objProducts As SystemProducts, _
                   objDataFileTypes As DataFileTypes, _
                    objSystemDataWarehouses As SystemDataWarehouses, _
                   objProfiles As SystemProfiles, _
                   objLicensableReports As LicensableReports, _
                   objInitialisationOptions As InitialisationOptions)

        ' Creates the two empty lists before the shared collections are stored.
        Call Clear()
        m_objSystemProducts = objProducts
        m_objDataFileTypes = objDataFileTypes
        m_objSystemDataWarehouses = objSystemDataWarehouses
        m_objSystemProfiles = objProfiles
        m_objLicensableReports = objLicensableReports
        m_objInitialisationOptions = objInitialisationOptions
    End Sub
    ''' <summary>
    ''' Clears all items in the collection.
    ''' </summary>
    Public Sub Clear()

        ' New list objects replace the old ones, so any enumerator taken before Clear keeps
        ' walking the old list.
        m_objEditionsByID = New SafeSortedList(Of Integer, SystemEdition)
        m_objEditionsByName = New SafeSortedList(Of String, SystemEdition)

        m_objCustomEdition = Nothing
        m_objEffectiveEdition = Nothing
        m_objAdditionalPurchasedModules = Nothing
        m_objAdditionalSubscriptionModules = Nothing
        m_objAdditionalTrialModules = Nothing

    End Sub

    Public ReadOnly Property SystemProducts As SystemProducts
        Get
            Return m_objSystemProducts
        End Get
    End Property
    Public ReadOnly Property DataFileTypes As DataFileTypes
        Get
            Return m_objDataFileTypes
        End Get
    End Property
    Public ReadOnly Property SystemDataWarehouses As SystemDataWarehouses
        Get
            Return m_objSystemDataWarehouses
        End Get
    End Property
    Public ReadOnly Property SystemProfiles As SystemProfiles
        Get
            Return m_objSystemProfiles
        End Get
    End Property
    Public ReadOnly Property LicensableReports As LicensableReports
        Get
            Return m_objLicensableReports
        End Get
    End Property
    Public ReadOnly Property CustomEdition As SystemEdition
        Get
            Return m_objCustomEdition
        End Get
    End Property
    Public ReadOnly Property EffectiveEdition As SystemEdition
        Get
            Return m_objEffectiveEdition
        End Get
    End Property
    Public ReadOnly Property AdditionalPurchasedModules As SystemEdition
        Get
            Return m_objAdditionalPurchasedModules
        End Get
    End Property
    Public ReadOnly Property AdditionalSubscriptionModules As SystemEdition
        Get
            Return m_objAdditionalSubscriptionModules
        End Get
    End Property
    Public ReadOnly Property AdditionalTrialModules As SystemEdition
        Get
            Return m_objAdditionalTrialModules
        End Get
    End Property

    ''' <summary>
    ''' Returns the number of SystemEdition objects in this collection.
    ''' </summary>
    Public ReadOnly Property Count() As Integer

        Get
            ' Counts only the by-ID list. An edition whose SystemEditionID is 0 is held by name
            ' but not counted here. For example, AddEdition on an unsaved edition raises Exists
            ' and the enumeration count but leaves Count unchanged.
            Return m_objEditionsByID.Count
        End Get

    End Property

    ''' <summary>
    ''' Returns an SystemEdition object identified by its position in this collection.
    ''' </summary>
    ''' <param name="Index">The ordinal position of the requested SystemEdition object.</param>
    ''' <returns>An SystemEdition object, or nothing.</returns>
    Default Public ReadOnly Property ItemByPosition(Index As Integer) As SystemEdition

        Get
            ' Position indexes the by-name list, the same list GetEnumerator walks, so index n is
            ' the nth edition that a For Each visits.
            Return m_objEditionsByName.Values(Index)
        End Get

    End Property

    ''' <summary>
    ''' Returns an SystemEdition object identified by its unique key.
    ''' </summary>
    ''' <returns>An SystemEdition object, or nothing.</returns>
    Public ReadOnly Property ItemByID(intID As Integer) As SystemEdition

        Get
            ' Finds only editions saved with a non-zero ID, because AddEdition skips the by-ID
            ' list when the ID is 0.
            Return m_objEditionsByID.Item(intID)
        End Get

    End Property

    ''' <summary>
    ''' Returns an SystemEdition object identified by its unique name.
    ''' </summary>
    ''' <returns>An SystemEdition object, or nothing.</returns>
    Public ReadOnly Property ItemByName(strName As String) As SystemEdition

        Get
            ' Keys are stored lower-cased, so lowering the argument makes the lookup ignore case:
            ' "Custom EDITION" finds the edition named "Custom Edition". A Nothing argument raises
            ' an exception at ToLower.
            Return m_objEditionsByName.Item(strName.ToLower)
        End Get

    End Property

    ''' <summary>
    ''' Linear search in by-name order that stops at the first edition whose EditionCode matches,
    ''' and returns Nothing when none does. Several editions can share code 0, because the Effective
    ''' and all three Additional editions are created with 0, so a search for 0 returns whichever of
    ''' them comes first in name order.
    ''' </summary>
    Public Function GetFirstItemByEditionCode(intEditionCode As Integer) As SystemEdition

        Dim objFoundEdition As SystemEdition
        Dim objEdition As SystemEdition

        objFoundEdition = Nothing
        objEdition = Nothing

        ' With Resume Next, an error on any statement moves on to the next one instead of leaving
        ' the function, so the loop still ends and Nothing or the match found so far is returned.
        On Error Resume Next

        Dim objEnumerator As IEnumerator = Me.GetEnumerator

        While objEnumerator.MoveNext
            objEdition = objEnumerator.Current
            If objEdition IsNot Nothing Then
                If (objEdition.EditionCode = intEditionCode) Then
                    objFoundEdition = objEdition
                End If
            End If

            objEdition = Nothing

            ' Leaving at once keeps the first match, not the last.
            If objFoundEdition IsNot Nothing Then Exit While
        End While

        ' The enumerator is disposed only when its type supports it, because the IEnumerator
        ' interface has no Dispose.
        If TypeOf objEnumerator Is IDisposable Then CType(objEnumerator, IDisposable).Dispose()

        Return objFoundEdition

    End Function

    ''' <summary>
    ''' Returns whether an SystemEdition object identified by its unique name exists.
    ''' </summary>
    Public ReadOnly Property Exists(strName As String) As Boolean

        Get
            ' Uses the same lower-cased key as ItemByName, so the test ignores case.
            Return m_objEditionsByName.ContainsKey(strName.ToLower)
        End Get

    End Property

    ''' <summary>
    ''' Rebuilds the whole collection from the database. The shared lookup collections must already
    ''' be filled, because linked IDs that do not resolve against them are dropped without notice.
    ''' Any exception in the main loop clears everything loaded so far. The Finally block then
    ''' recreates all five special editions and saves them as new rows.
    ''' </summary>
    Public Sub Populate(Optional objEvents As ScrollingProgressEvents = Nothing)

        Dim objConfigDatabase As ConfigDatabase
        Dim objRecordset As ADODB.Recordset
        Dim strSql As String
        Dim intLoop As Integer
        Dim objEdition As SystemEdition

        If objEvents IsNot Nothing Then objEvents.AddProgressTextEvent.FireEvent("Retrieving editions ... ")

        Try

            ' Clearing first makes the load a full replacement. It also sets the special slots to
            ' Nothing, which is the test the Finally block uses to decide what to create.
            Call Clear()

            objConfigDatabase = ConfigDatabase.Singleton
            Call objConfigDatabase.OpenConnection()
            ' Name order from the query is the order in which editions are added to the lists.
            strSql = " SELECT * " & _
                     " FROM SYSTEM_SystemEditions " & _
                     " ORDER BY SYSTEM_SystemEditions.EditionName"
            objRecordset = objConfigDatabase.OpenReadOnlyRecordset(strSql)

            intLoop = 0
            Do While (Not objRecordset.EOF)

                objEdition = New SystemEdition

                ' Null or unreadable columns fall back to the given default, so a row with a null
                ' ID loads with ID 0 and is held by name only.
                objEdition.SystemEditionID = ValidationWrapper.SafeInt32(objRecordset.Fields("SystemEditionID").Value, 0)
                objEdition.EditionName = ValidationWrapper.SafeString(objRecordset.Fields("EditionName").Value, "")
                objEdition.EditionType = ValidationWrapper.SafeString(objRecordset.Fields("EditionType").Value, "")
                objEdition.EditionCode = ValidationWrapper.SafeInt32(objRecordset.Fields("EditionCode").Value, 0)
                objEdition.EditionDescription = ValidationWrapper.SafeString(objRecordset.Fields("EditionDescription").Value, "")
                objEdition.AutoTrialLength = ValidationWrapper.SafeInt32(objRecordset.Fields("AutoTrialLength").Value, 0)
                objEdition.IsMainEdition = ValidationWrapper.SafeBoolean(objRecordset.Fields("IsMainEdition").Value, False)
                objEdition.IsFreeEdition = ValidationWrapper.SafeBoolean(objRecordset.Fields("IsFreeEdition").Value, False)
                objEdition.IsFreeEditionAutoLicensed = ValidationWrapper.SafeBoolean(objRecordset.Fields("IsFreeEditionAutoLicensed").Value, False)
                objEdition.Rank = ValidationWrapper.SafeByte(objRecordset.Fields("Rank").Value, 0)
                objEdition.SubscribeURL = ValidationWrapper.SafeString(objRecordset.Fields("SubscribeURL").Value, "")

                ' The five special types take their product from the configured product name, not
                ' from the row's SystemProductID. Other editions resolve the stored
                ' SystemProductID, and an ID that is not found leaves SystemProduct as whatever
                ' ItemByID returns.
                Select Case objEdition.EditionType
                    Case "Custom Edition", "Effective Edition", "Additional Purchased Modules", _
                         "Additional Subscription Modules", "Additional Trial Modules"
                        objEdition.SystemProduct = m_objSystemProducts.ItemByName(m_objInitialisationOptions.ProductName)
                    Case Else
                        objEdition.SystemProduct = m_objSystemProducts.ItemByID(ValidationWrapper.SafeInt32(objRecordset.Fields("SystemProductID").Value, 0))
                End Select

                ' Added before the children load, so a failure in a child loader still leaves the
                ' edition in the lists. A special-type row also fills its slot here, which stops
                ' the Finally block from creating a second copy.
                Call AddEdition(objEdition)

                ' Each loader queries its own table by this edition's ID over the same open
                ' connection and swallows its own errors. A failing child table therefore leaves
                ' that part of the edition empty or at default values without stopping the load.
                Call PopulateSystemOptions(objConfigDatabase, objEdition)
                Call PopulateLinkedLicensedDataFileTypes(objConfigDatabase, objEdition)
                Call PopulateLinkedLicensedReports(objConfigDatabase, objEdition)
                Call PopulateLinkedLicensedProfiles(objConfigDatabase, objEdition)
                Call PopulateLinkedLicensedSystemDataWarehouses(objConfigDatabase, objEdition)

                intLoop += 1
                objRecordset.MoveNext()

            Loop

        Catch ex As Exception

            ' Drops every edition loaded so far, so a single bad row empties the collection and
            ' all five special editions are recreated below.
            Call Clear()

        Finally

            ' Each missing special edition is saved before it is added. The save assigns the new
            ' row's SystemEditionID, and AddEdition indexes by ID only when the ID is non-zero, so
            ' adding first would leave it findable by name only.
            If m_objEffectiveEdition Is Nothing Then
                m_objEffectiveEdition = CreateEffectiveEdition()
                Call InternalSaveEdition(objConfigDatabase, m_objEffectiveEdition)
                Call AddEdition(m_objEffectiveEdition)
            End If

            If m_objCustomEdition Is Nothing Then
                m_objCustomEdition = CreateCustomEdition()
                Call InternalSaveEdition(objConfigDatabase, m_objCustomEdition)
                Call AddEdition(m_objCustomEdition)
            End If

            If m_objAdditionalPurchasedModules Is Nothing Then
                m_objAdditionalPurchasedModules = CreateAdditionalPurchasedModulesEdition()
                Call InternalSaveEdition(objConfigDatabase, m_objAdditionalPurchasedModules)
                Call AddEdition(m_objAdditionalPurchasedModules)
            End If

            If m_objAdditionalSubscriptionModules Is Nothing Then
                m_objAdditionalSubscriptionModules = CreateAdditionalSubscriptionModulesEdition()
                Call InternalSaveEdition(objConfigDatabase, m_objAdditionalSubscriptionModules)
                Call AddEdition(m_objAdditionalSubscriptionModules)
            End If


            If m_objAdditionalTrialModules Is Nothing Then
                m_objAdditionalTrialModules = CreateAdditionalTrialModulesEdition()
                Call InternalSaveEdition(objConfigDatabase, m_objAdditionalTrialModules)
                Call AddEdition(m_objAdditionalTrialModules)
            End If

            ' The recordset and the connection are closed whether the load succeeded or not.
            If Not objRecordset Is Nothing Then objRecordset.Close()
            objRecordset = Nothing

            If Not objConfigDatabase Is Nothing Then objConfigDatabase.CloseConnection()
            objConfigDatabase = Nothing

            ' The event is fired with True on every path, including after the Catch has cleared
            ' the collection.
            If objEvents IsNot Nothing Then objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(True)

        End Try

    End Sub

    ''' <summary>
    ''' Applies stored option values to options that already exist on the edition. A SystemOptionID
    ''' with no matching option type is skipped, and options with no row keep the value they had
    ''' when the edition was created.
    ''' </summary>
    Private Sub PopulateSystemOptions(objConfigDatabase As ConfigDatabase, objEdition As SystemEdition)

        Dim objRecordset As Recordset
        Dim strSql As String
        Dim enumSystemOptionSystemType As SystemOptionSystemTypeEnum
        Dim objSystemOption As SystemOption
        Dim intLoop As Integer

        Try

            strSql = " SELECT ALL SYSTEM_SystemOptions.SystemOptionID, SYSTEM_SystemOptions.Value " & _
                     " FROM SYSTEM_SystemOptions " & _
                     " WHERE SYSTEM_SystemOptions.SystemEditionID = " & CStr(objEdition.SystemEditionID) & " "
            objRecordset = objConfigDatabase.OpenReadOnlyRecordset(strSql)

            intLoop = 0
            Do While (Not objRecordset.EOF)

                ' The integer column is converted to the option-type enum; a null maps to 0.
                enumSystemOptionSystemType = ValidationWrapper.SafeInt32(objRecordset.Fields("SystemOptionID").Value, 0)
                objSystemOption = objEdition.SystemOptions.ItemByType(enumSystemOptionSystemType)
                ' Only rows for known option types change anything. A null Value is stored as 0.
                If objSystemOption IsNot Nothing Then objSystemOption.Value = ValidationWrapper.SafeInt32(objRecordset.Fields("Value").Value, 0)

                objSystemOption = Nothing
                intLoop += 1

                objRecordset.MoveNext()

            Loop

        Catch ex As Exception

            ' Database deadlocked.
            ' That's OK, just use default options in this run of the program.

        Finally

            If Not objRecordset Is Nothing Then objRecordset.Close()
            objRecordset = Nothing

        End Try

    End Sub


    ''' <summary>
    ''' Adds to the edition each data file type whose ID is listed for it and is found in the shared
    ''' DataFileTypes collection. IDs that are not found are dropped.
    ''' </summary>
    Private Sub PopulateLinkedLicensedDataFileTypes(objConfigDatabase As ConfigDatabase, objEdition As SystemEdition)

        Dim objRecordset As Recordset
        Dim strSql As String
        Dim intLoop As Integer
        Dim intDataFileTypeID As Integer
        Dim objDataFileType As DataFileType

        Try

            strSql = " SELECT ALL * " & _
                     " FROM SYSTEM_LicensedDataFileTypes " & _
                     " WHERE SYSTEM_LicensedDataFileTypes.SystemEditionID = " & CStr(objEdition.SystemEditionID) & " "
            objRecordset = objConfigDatabase.OpenReadOnlyRecordset(strSql)

            intLoop = 0
            Do While (Not objRecordset.EOF)

                intDataFileTypeID = ValidationWrapper.SafeInt32(objRecordset.Fields("DataFileTypeID").Value, 0)
                objDataFileType = m_objDataFileTypes.ItemByID(intDataFileTypeID)
                If objDataFileType IsNot Nothing Then objEdition.LinkedLicensedDataFileTypes.AddDataFileType(objDataFileType)
                objDataFileType = Nothing

                intLoop += 1
                objRecordset.MoveNext()

            Loop

        Catch ex As Exception

            ' Database deadlocked.
            ' That's OK, just use default options in this run of the program.

        Finally

            If Not objRecordset Is Nothing Then objRecordset.Close()
            objRecordset = Nothing

        End Try

    End Sub


    ''' <summary>
    ''' Works the same way for reports: listed ReportIDs are resolved through the shared
    ''' LicensableReports and skipped when not found.
    ''' </summary>
    Private Sub PopulateLinkedLicensedReports(objConfigDatabase As ConfigDatabase, objEdition As SystemEdition)

        Dim objRecordset As Recordset
        Dim strSql As String
        Dim intLoop As Integer
        Dim intReportID As Integer
        Dim objReport As LicensableReport

        Try

            strSql = " SELECT ALL * " & _
                     " FROM SYSTEM_LicensedEditionReports " & _
                     " WHERE SYSTEM_LicensedEditionReports.SystemEditionID = " & CStr(objEdition.SystemEditionID) & " "
            objRecordset = objConfigDatabase.OpenReadOnlyRecordset(strSql)

            intLoop = 0
            Do While (Not objRecordset.EOF)

                intReportID = ValidationWrapper.SafeInt32(objRecordset.Fields("ReportID").Value, 0)
                objReport = m_objLicensableReports.ItemByID(intReportID)
                If objReport IsNot Nothing Then objEdition.LinkedLicensedReports.AddReport(objReport)
                objReport = Nothing

                intLoop += 1
                objRecordset.MoveNext()

            Loop

        Catch ex As Exception

            ' Database deadlocked.
            ' That's OK, just use default options in this run of the program.

        Finally

            If Not objRecordset Is Nothing Then objRecordset.Close()
            objRecordset = Nothing

        End Try

    End Sub


    ''' <summary>
    ''' Same pattern for profiles, resolved through the shared SystemProfiles collection.
    ''' </summary>
    Private Sub PopulateLinkedLicensedProfiles(objConfigDatabase As ConfigDatabase, objEdition As SystemEdition)

        Dim objRecordset As Recordset
        Dim strSql As String
        Dim intLoop As Integer
        Dim intProfileID As Integer
        Dim objProfile As SystemProfile

        Try

            strSql = " SELECT ALL * " & _
                     " FROM SYSTEM_LicensedEditionProfiles " & _
                     " WHERE SYSTEM_LicensedEditionProfiles.SystemEditionID = " & CStr(objEdition.SystemEditionID) & " "
            objRecordset = objConfigDatabase.OpenReadOnlyRecordset(strSql)

            intLoop = 0
            Do While (Not objRecordset.EOF)

                intProfileID = ValidationWrapper.SafeInt32(objRecordset.Fields("ProfileID").Value, 0)
                objProfile = m_objSystemProfiles.ItemByID(intProfileID)
                If objProfile IsNot Nothing Then
                    objEdition.LinkedLicensedProfiles.AddSystemProfile(objProfile)
                End If

                objProfile = Nothing

                intLoop += 1
                objRecordset.MoveNext()

            Loop

        Catch ex As Exception

            ' Database deadlocked.
            ' That's OK, just use default options in this run of the program.

        Finally

            If Not objRecordset Is Nothing Then objRecordset.Close()
            objRecordset = Nothing

        End Try

    End Sub
    ''' <summary>
    ''' Same pattern for data warehouses, resolved through the shared SystemDataWarehouses
    ''' collection.
    ''' </summary>
    Private Sub PopulateLinkedLicensedSystemDataWarehouses(objConfigDatabase As ConfigDatabase, objEdition As SystemEdition)

        Dim objRecordset As Recordset
        Dim strSql As String
        Dim intLoop As Integer
        Dim intSystemDataWarehouseID As Integer
        Dim objSystemDataWarehouse As SystemDataWarehouse

        Try

            strSql = " SELECT ALL * " & _
                     " FROM SYSTEM_LicensedSystemDataWarehouses " & _
                     " WHERE SYSTEM_LicensedSystemDataWarehouses.SystemEditionID = " & CStr(objEdition.SystemEditionID) & " "
            objRecordset = objConfigDatabase.OpenReadOnlyRecordset(strSql)

            intLoop = 0
            Do While (Not objRecordset.EOF)

                intSystemDataWarehouseID = ValidationWrapper.SafeInt32(objRecordset.Fields("SystemDataWarehouseID").Value, 0)
                objSystemDataWarehouse = m_objSystemDataWarehouses.ItemByID(intSystemDataWarehouseID)
                If objSystemDataWarehouse IsNot Nothing Then
                    objEdition.LinkedLicensedSystemDataWarehouses.AddSystemDataWarehouse(objSystemDataWarehouse)
                End If

                objSystemDataWarehouse = Nothing

                intLoop += 1
                objRecordset.MoveNext()

            Loop

        Catch ex As Exception

            ' Database deadlocked.
            ' That's OK, just use default options in this run of the program.

        Finally

            If Not objRecordset Is Nothing Then objRecordset.Close()
            objRecordset = Nothing

        End Try

    End Sub
    ''' <summary>
    ''' Renames an SystemEdition.
    ''' </summary>
    Public Sub RenameEdition(objEdition As SystemEdition, strOldName As String, strNewName As String)

        ' Only the by-name key is moved from the old lower-cased name to the new one. The by-ID
        ' entry needs no change, and the edition's own EditionName and database row are not
        ' touched here.
        m_objEditionsByName.ReplaceKey(strOldName.ToLower, strNewName.ToLower)

    End Sub

    ''' <summary>
    ''' Database rows go first, then the in-memory entries. Errors in the database step are
    ''' swallowed, so the edition leaves the collection even if its rows remain.
    ''' </summary>
    Public Sub RemoveEdition(objEdition As SystemEdition)

        Call RemoveEditionFromDatabase(objEdition)
        Call RemoveEditionFromCollections(objEdition)

    End Sub
    ''' <summary>
    ''' Child rows are deleted before the edition row, so no step leaves option or link rows
    ''' pointing at an edition row that has already been removed. Each statement runs on its own, so
    ''' a failure partway leaves the earlier deletes in place and stops the later ones.
    ''' </summary>
    Private Sub RemoveEditionFromDatabase(objEdition As SystemEdition)

        Dim objConfigDatabase As ConfigDatabase
        Dim strSql As String

        Try

            objConfigDatabase = ConfigDatabase.Singleton
            Call objConfigDatabase.OpenConnection()

            strSql = " DELETE * " & _
                     " FROM SYSTEM_SystemOptions " & _
                     " WHERE (SystemEditionID = " & CStr(objEdition.SystemEditionID) & ") "
            objConfigDatabase.RunStatement(strSql, 0, 0, True)

            strSql = " DELETE * " & _
                     " FROM SYSTEM_LicensedDataFileTypes " & _
                     " WHERE (SystemEditionID = " & CStr(objEdition.SystemEditionID) & ") "
            objConfigDatabase.RunStatement(strSql, 0, 0, True)

            strSql = " DELETE * " & _
                     " FROM SYSTEM_LicensedEditionReports " & _
                     " WHERE (SystemEditionID = " & CStr(objEdition.SystemEditionID) & ") "
            objConfigDatabase.RunStatement(strSql, 0, 0, True)

            strSql = " DELETE * " & _
                     " FROM SYSTEM_LicensedEditionProfiles " & _
                     " WHERE (SystemEditionID = " & CStr(objEdition.SystemEditionID) & ") "
            objConfigDatabase.RunStatement(strSql, 0, 0, True)

            strSql = " DELETE * " & _
                     " FROM SYSTEM_LicensedSystemDataWarehouses " & _
                     " WHERE (SystemEditionID = " & CStr(objEdition.SystemEditionID) & ") "
            objConfigDatabase.RunStatement(strSql, 0, 0, True)


            strSql = " DELETE * " & _
                     " FROM SYSTEM_SystemEditions " & _
                     " WHERE (SystemEditionID = " & CStr(objEdition.SystemEditionID) & ") "
            objConfigDatabase.RunStatement(strSql, 0, 0, True)

        Catch ex As Exception

        Finally

            If Not objConfigDatabase Is Nothing Then objConfigDatabase.CloseConnection()
            objConfigDatabase = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Removes by both keys and empties the matching special slot, so the next Populate recreates
    ''' that special edition. SafeRemove is used because an edition with ID 0 was never in the by-ID
    ''' list.
    ''' </summary>
    Private Sub RemoveEditionFromCollections(objEdition As SystemEdition)

        m_objEditionsByID.SafeRemove(objEdition.SystemEditionID)
        m_objEditionsByName.SafeRemove(objEdition.EditionName.ToLower)

        Select Case objEdition.EditionType
            Case "Custom Edition"
                m_objCustomEdition = Nothing
            Case "Effective Edition"
                m_objEffectiveEdition = Nothing
            Case "Additional Purchased Modules"
                m_objAdditionalPurchasedModules = Nothing
            Case "Additional Subscription Modules"
                m_objAdditionalSubscriptionModules = Nothing
            Case "Additional Trial Modules"
                m_objAdditionalTrialModules = Nothing
        End Select

    End Sub

    ''' <summary>
    ''' Adds an SystemEdition object to the collection.
    ''' </summary>
    Public Sub AddEdition(objEdition As SystemEdition)

        ' The Integer ID is converted to Boolean, so 0 is False and any other value is True. An
        ' unsaved edition with ID 0 is therefore indexed by name only, and the line is skipped for
        ' it.
        If objEdition.SystemEditionID Then m_objEditionsByID.SafeAdd(objEdition.SystemEditionID, objEdition)
        m_objEditionsByName.SafeAdd(objEdition.EditionName.ToLower, objEdition)

        ' Any edition, loaded or added by hand, whose type matches one of these five takes over
        ' that slot, replacing the previous holder in the slot. The earlier edition stays in the
        ' lists.
        Select Case objEdition.EditionType
            Case "Custom Edition"
                m_objCustomEdition = objEdition
            Case "Effective Edition"
                m_objEffectiveEdition = objEdition
            Case "Additional Purchased Modules"
                m_objAdditionalPurchasedModules = objEdition
            Case "Additional Subscription Modules"
                m_objAdditionalSubscriptionModules = objEdition
            Case "Additional Trial Modules"
                m_objAdditionalTrialModules = objEdition
        End Select


    End Sub


    ''' <summary>
    ''' Public wrapper that opens the shared connection, saves, and closes the connection again. An
    ''' exception while opening returns False.
    ''' </summary>
    Public Function SaveEdition(objEdition As SystemEdition) As Boolean

        Dim objConfigDatabase As ConfigDatabase

        Try

            objConfigDatabase = ConfigDatabase.Singleton
            Call objConfigDatabase.OpenConnection()

            Return InternalSaveEdition(objConfigDatabase, objEdition)

        Catch ex As Exception

            Return False

        Finally

            If Not objConfigDatabase Is Nothing Then objConfigDatabase.CloseConnection()
            objConfigDatabase = Nothing

        End Try

    End Function

    ''' <summary>
    ''' Inserts or updates one edition row, then rewrites its five child tables. For a new edition
    ''' with ID 0, the SELECT finds no row, AddNew creates one, and after Update the ID column holds
    ''' the database-assigned value, for example 42. That value is copied back onto the edition, so
    ''' the child rows and any later AddEdition use 42.
    ''' </summary>
    Private Function InternalSaveEdition(objConfigDatabase As ConfigDatabase, objEdition As SystemEdition) As Boolean

        Dim objRecordset As Recordset
        Dim strSql As String

        Try

            strSql = " SELECT * " & _
                     " FROM SYSTEM_SystemEditions " & _
                     " WHERE SystemEditionID = " & CStr(objEdition.SystemEditionID) & " "
            ' A writable recordset is needed both to change an existing row and to add a new one
            ' with AddNew.
            objRecordset = objConfigDatabase.OpenWriteRecordset(strSql)

            If objRecordset.EOF Then objRecordset.AddNew()

            objRecordset.Fields("EditionName").Value = objEdition.EditionName
            objRecordset.Fields("EditionType").Value = objEdition.EditionType
            ' SystemProduct must be set. If it is Nothing this line throws, the Catch returns
            ' False, and no child tables are written.
            objRecordset.Fields("SystemProductID").Value = objEdition.SystemProduct.SystemProductID
            objRecordset.Fields("EditionCode").Value = objEdition.EditionCode
            objRecordset.Fields("EditionDescription").Value = objEdition.EditionDescription
            objRecordset.Fields("AutoTrialLength").Value = objEdition.AutoTrialLength
            objRecordset.Fields("IsMainEdition").Value = objEdition.IsMainEdition
            objRecordset.Fields("IsFreeEdition").Value = objEdition.IsFreeEdition
            objRecordset.Fields("IsFreeEditionAutoLicensed").Value = objEdition.IsFreeEditionAutoLicensed
            objRecordset.Fields("Rank").Value = objEdition.Rank
            objRecordset.Fields("SubscribeURL").Value = objEdition.SubscribeURL
            objRecordset.Update()

            ' Reading the ID after Update is what gives a newly inserted edition its key; later
            ' child rows and AddEdition depend on it.
            objEdition.SystemEditionID = ValidationWrapper.SafeInt32(objRecordset.Fields("SystemEditionID").Value, 0)

            InternalSaveEdition = True

            If InternalSaveEdition Then

                ' Each child save deletes all rows for this edition and then writes the current
                ' in-memory list, so the database ends up matching the edition's lists rather than
                ' being merged with them.
                Call InternalSaveEditionSystemOptions(objConfigDatabase, objEdition)
                Call InternalSaveLinkedDataFileTypes(objConfigDatabase, objEdition)
                Call InternalSaveLinkedLicensedReports(objConfigDatabase, objEdition)
                Call InternalSaveLinkedLicensedProfiles(objConfigDatabase, objEdition)
                Call InternalSaveLinkedLicensedSystemDataWarehouses(objConfigDatabase, objEdition)

            End If

        Catch ex As Exception

            InternalSaveEdition = False

        Finally

            ' Closing is wrapped separately so that an error while closing cannot replace the
            ' result already set.
            Try

                If Not objRecordset Is Nothing Then objRecordset.Close()
                objRecordset = Nothing

            Catch ex As Exception

            End Try

        End Try

    End Function


    ''' <summary>
    ''' Delete-then-insert rewrite of the option rows. Only options with a non-zero Value are
    ''' written, so an option set to 0 has no row, and on the next load it keeps its starting value
    ''' rather than 0.
    ''' </summary>
    Private Sub InternalSaveEditionSystemOptions(objConfigDatabase As ConfigDatabase, objEdition As SystemEdition)

        Dim objRecordset As Recordset
        Dim strSql As String
        Dim objSystemOption As SystemOption
        Dim intRowsAffected As Integer

        Try

            ' Delete any existing row.
            strSql = " DELETE SYSTEM_SystemOptions.* " & _
                     " FROM SYSTEM_SystemOptions " & _
                     " WHERE SystemEditionID = " & CStr(objEdition.SystemEditionID)
            objConfigDatabase.RunStatement(strSql, 0, 0, True)

            ' Add a new one where appropriate.

            strSql = " SELECT SYSTEM_SystemOptions.* " & _
                     " FROM SYSTEM_SystemOptions " & _
                     " WHERE SystemEditionID = " & CStr(objEdition.SystemEditionID)
            ' The SELECT runs right after the delete and so returns no rows; the recordset serves
            ' only as a write target for AddNew.
            objRecordset = objConfigDatabase.OpenWriteRecordset(strSql)

            For Each objSystemOption In objEdition.SystemOptions

                ' The Integer Value converts to Boolean here, so 0 is skipped and any other value
                ' is stored.
                If objSystemOption.Value Then

                    objRecordset.AddNew()
                    objRecordset.Fields("SystemEditionID").Value = objEdition.SystemEditionID
                    objRecordset.Fields("SystemOptionID").Value = objSystemOption.SystemType
                    objRecordset.Fields("Value").Value = objSystemOption.Value
                    objRecordset.Update()

                End If

            Next

        Catch ex As Exception

        Finally

            If Not objRecordset Is Nothing Then objRecordset.Close()
            objRecordset = Nothing

        End Try

    End Sub


    ''' <summary>
    ''' Replaces the data file type links with the edition's current list. Errors are swallowed, so
    ''' a failure after the delete leaves only the rows written before it.
    ''' </summary>
    Private Sub InternalSaveLinkedDataFileTypes(objConfigDatabase As ConfigDatabase, objEdition As SystemEdition)

        Dim objRecordset As Recordset
        Dim strSql As String
        Dim objDataFileType As DataFileType
        Dim intRowsAffected As Integer

        Try

            ' Delete any existing row.

            strSql = " DELETE * " & _
                     " FROM SYSTEM_LicensedDataFileTypes " & _
                     " WHERE SystemEditionID = " & CStr(objEdition.SystemEditionID)
            objConfigDatabase.RunStatement(strSql, 0, 0, True)

            ' Add a new one where appropriate.

            strSql = " SELECT * " & _
                     " FROM SYSTEM_LicensedDataFileTypes " & _
                     " WHERE SystemEditionID = " & CStr(objEdition.SystemEditionID)
            objRecordset = objConfigDatabase.OpenWriteRecordset(strSql)

            For Each objDataFileType In objEdition.LinkedLicensedDataFileTypes

                objRecordset.AddNew()

                objRecordset.Fields("SystemEditionID").Value = objEdition.SystemEditionID
                objRecordset.Fields("DataFileTypeID").Value = objDataFileType.DataFileTypeID

                objRecordset.Update()

            Next

        Catch ex As Exception

        Finally

            If Not objRecordset Is Nothing Then objRecordset.Close()
            objRecordset = Nothing

        End Try

    End Sub


    ''' <summary>
    ''' Same delete-then-insert rewrite for linked reports, one row per report in the edition's
    ''' list.
    ''' </summary>
    Private Sub InternalSaveLinkedLicensedReports(objConfigDatabase As ConfigDatabase, objEdition As SystemEdition)

        Dim objRecordset As Recordset
        Dim strSql As String
        Dim objReport As LicensableReport
        Dim intRowsAffected As Integer

        Try

            ' Delete any existing row.

            strSql = " DELETE * " & _
                     " FROM SYSTEM_LicensedEditionReports " & _
                     " WHERE SystemEditionID = " & CStr(objEdition.SystemEditionID)
            objConfigDatabase.RunStatement(strSql, 0, 0, True)

            ' Add a new one where appropriate.

            strSql = " SELECT * " & _
                     " FROM SYSTEM_LicensedEditionReports " & _
                     " WHERE SystemEditionID = " & CStr(objEdition.SystemEditionID)
            objRecordset = objConfigDatabase.OpenWriteRecordset(strSql)

            For Each objReport In objEdition.LinkedLicensedReports

                objRecordset.AddNew()

                objRecordset.Fields("SystemEditionID").Value = objEdition.SystemEditionID
                objRecordset.Fields("ReportID").Value = objReport.ReportID

                objRecordset.Update()

            Next

        Catch ex As Exception

        Finally

            If Not objRecordset Is Nothing Then objRecordset.Close()
            objRecordset = Nothing

        End Try

    End Sub


    ''' <summary>
    ''' Same rewrite for linked profiles, keyed by ProfileID.
    ''' </summary>
    Private Sub InternalSaveLinkedLicensedProfiles(objConfigDatabase As ConfigDatabase, objEdition As SystemEdition)

        Dim objRecordset As Recordset
        Dim strSql As String
        Dim objProfile As SystemProfile
        Dim intRowsAffected As Integer

        Try

            ' Delete any existing row.

            strSql = " DELETE * " & _
                     " FROM SYSTEM_LicensedEditionProfiles " & _
                     " WHERE SystemEditionID = " & CStr(objEdition.SystemEditionID)
            objConfigDatabase.RunStatement(strSql, 0, 0, True)

            ' Add a new one where appropriate.

            strSql = " SELECT * " & _
                     " FROM SYSTEM_LicensedEditionProfiles " & _
                     " WHERE SystemEditionID = " & CStr(objEdition.SystemEditionID)
            objRecordset = objConfigDatabase.OpenWriteRecordset(strSql)

            For Each objProfile In objEdition.LinkedLicensedProfiles

                objRecordset.AddNew()

                objRecordset.Fields("SystemEditionID").Value = objEdition.SystemEditionID
                objRecordset.Fields("ProfileID").Value = objProfile.ProfileID

                objRecordset.Update()

            Next

        Catch ex As Exception

        Finally

            If Not objRecordset Is Nothing Then objRecordset.Close()
            objRecordset = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Same rewrite for linked data warehouses, keyed by SystemDataWarehouseID.
    ''' </summary>
    Private Sub InternalSaveLinkedLicensedSystemDataWarehouses(objConfigDatabase As ConfigDatabase, objEdition As SystemEdition)

        Dim objRecordset As Recordset
        Dim strSql As String
        Dim objSystemDataWarehouse As SystemDataWarehouse
        Dim intRowsAffected As Integer

        Try

            ' Delete any existing row.

            strSql = " DELETE * " & _
                     " FROM SYSTEM_LicensedSystemDataWarehouses " & _
                     " WHERE SystemEditionID = " & CStr(objEdition.SystemEditionID)
            objConfigDatabase.RunStatement(strSql, 0, 0, True)

            ' Add a new one where appropriate.

            strSql = " SELECT * " & _
                     " FROM SYSTEM_LicensedSystemDataWarehouses " & _
                     " WHERE SystemEditionID = " & CStr(objEdition.SystemEditionID)
            objRecordset = objConfigDatabase.OpenWriteRecordset(strSql)

            For Each objSystemDataWarehouse In objEdition.LinkedLicensedSystemDataWarehouses

                objRecordset.AddNew()

                objRecordset.Fields("SystemEditionID").Value = objEdition.SystemEditionID
                objRecordset.Fields("SystemDataWarehouseID").Value = objSystemDataWarehouse.SystemDataWarehouseID

                objRecordset.Update()

            Next

        Catch ex As Exception

        Finally

            If Not objRecordset Is Nothing Then objRecordset.Close()
            objRecordset = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Builds an unsaved Core Edition with ID 0 and a random code. Its product is looked up by a
    ''' fixed name rather than from the initialisation options. Until SaveEdition assigns an ID,
    ''' adding it places it in the by-name list only.
    ''' </summary>
    Public Function CreateNewSystemEdition() As SystemEdition

        Return New SystemEdition With {
            .EditionName = "New System Edition", _
            .EditionDescription = "New System Edition", _
            .EditionType = "Core Edition", _
            .EditionCode = CreateNewEditionCode("Core Edition"), _
            .SystemProduct = m_objSystemProducts.ItemByName("BudgetLink")
                             }

    End Function

    ''' <summary>
    ''' Special types get fixed codes: 999999999 for Custom and 0 for the other four. Any other type
    ''' gets a random nine-digit code from 100000000 up to 899999998, because the upper bound of
    ''' Random.Next is exclusive. The code is not checked against existing editions here.
    ''' </summary>
    Public Function CreateNewEditionCode(strEditionType As String) As Integer

        Dim clsRandom As Random

        Select Case strEditionType
            Case "Custom Edition"
                Return 999999999
            Case "Effective Edition"
                Return 0
            Case "Additional Purchased Modules"
                Return 0
            Case "Additional Subscription Modules"
                Return 0
            Case "Additional Trial Modules"
                Return 0
            Case Else
                ' A new Random is created on each call and is seeded by default, so the value
                ' differs from call to call but cannot be reproduced.
                clsRandom = New Random()
                Return clsRandom.Next(100000000, 899999999)
        End Select

    End Function
    ''' <summary>
    ''' Default special edition used when none was loaded. The type string, not the name, is what
    ''' AddEdition and RemoveEditionFromCollections match on.
    ''' </summary>
    Private Function CreateEffectiveEdition() As SystemEdition

        Return New SystemEdition With {
            .EditionName = "Effective Edition",
            .EditionDescription = "Represents all features that are currently active.",
            .EditionType = "Effective Edition",
            .EditionCode = 0,
            .SystemProduct = m_objSystemProducts.ItemByName(m_objInitialisationOptions.ProductName)
        }

    End Function
    ''' <summary>
    ''' Its code 999999999 matches what CreateNewEditionCode returns for this type.
    ''' </summary>
    Private Function CreateCustomEdition() As SystemEdition

        Return New SystemEdition With {
            .EditionName = "Custom Edition",
            .EditionDescription = "Represents any additional features that the client has purchased.",
            .EditionType = "Custom Edition",
            .EditionCode = 999999999,
            .SystemProduct = m_objSystemProducts.ItemByName(m_objInitialisationOptions.ProductName)
        }

    End Function

    ''' <summary>
    ''' The name differs from the type string, so a lookup by ItemByName needs "Additional Modules
    ''' (Fully Paid)", not the type.
    ''' </summary>
    Private Function CreateAdditionalPurchasedModulesEdition() As SystemEdition

        Return New SystemEdition With {
            .EditionName = "Additional Modules (Fully Paid)",
            .EditionDescription = "Represents all the additional modules that are currently purchased outright.",
            .EditionType = "Additional Purchased Modules",
            .EditionCode = 0,
            .SystemProduct = m_objSystemProducts.ItemByName(m_objInitialisationOptions.ProductName)
        }

    End Function

    ''' <summary>
    ''' As above, the display name and the type string differ.
    ''' </summary>
    Private Function CreateAdditionalSubscriptionModulesEdition() As SystemEdition

        Return New SystemEdition With {
            .EditionName = "Additional Modules (Subscription)",
            .EditionDescription = "Represents all the additional modules that are currently licensed via subscription.",
            .EditionType = "Additional Subscription Modules",
            .EditionCode = 0,
            .SystemProduct = m_objSystemProducts.ItemByName(m_objInitialisationOptions.ProductName)
        }

    End Function
    ''' <summary>
    ''' Display name differs from the type string "Additional Trial Modules".
    ''' </summary>
    Private Function CreateAdditionalTrialModulesEdition() As SystemEdition

        Return New SystemEdition With {
            .EditionName = "Additional Modules on Trial",
            .EditionDescription = "Represents all the additional modules that are currently on trial.",
            .EditionType = "Additional Trial Modules",
            .EditionCode = 0,
            .SystemProduct = m_objSystemProducts.ItemByName(m_objInitialisationOptions.ProductName)
        }

    End Function

    ''' <summary>
    ''' Walks the by-name list, so editions with ID 0 are included even though Count does not
    ''' include them.
    ''' </summary>
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator

        GetEnumerator = m_objEditionsByName.Values.GetEnumerator

    End Function

    Public Function ToArray() As Object()

        ' Taken from the by-name list, so its length follows that list rather than Count.
        Return m_objEditionsByName.ToArray
    End Function


End Class
