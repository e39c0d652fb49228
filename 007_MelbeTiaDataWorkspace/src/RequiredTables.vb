' Works out which configuration tables a workspace needs and keeps three views of them: direct
' tables, all tables including dependencies, and all tables ordered so that dependencies come
' first. Populate drives everything. It gathers lowercase table names into one HashSet from the
' connections of licensed warehouses and from the required licensing profiles. It then drops names
' whose table is unlicensed and snapshots the direct view. Next it grows the set with conversion
' and data dependencies and snapshots the full and ordered views. Along the way it sets IsLicensed
' and IsRequiredInMelbeTiaCache on Table objects taken from the injected Tables collection, and
' every view stays empty until Populate runs.
Option Strict Off
Option Explicit On

Imports MelbeTia.Core.Ado

Public Class RequiredTables
    Implements System.Collections.IEnumerable

    ''' <summary>
    ''' Licensed tables found in warehouses or required profiles, before any dependency expansion;
    ''' each Populate replaces this collection rather than editing it.
    ''' </summary>
    Private m_objDirectTables As Data.Configuration.LinkedTables
    ''' <summary>
    ''' The direct tables plus their conversion dependencies (when enabled) and data dependencies,
    ''' kept in master Tables order; every direct table is also here.
    ''' </summary>
    Private m_objAllTables As Data.Configuration.LinkedTables
    ''' <summary>
    ''' The same tables as m_objAllTables, rearranged so that a table follows the tables it takes
    ''' data from wherever the dependency graph allows.
    ''' </summary>
    Private m_objAllOrderdedTables As List(Of Data.Configuration.Table)

    Private m_objDataWarehouses As DataWarehouses
    Private m_objVersions As Versions
    Private m_objEffectiveOptions As EffectiveOptions
    ''' <summary>
    ''' Master table collection that Populate both reads and marks: the licensing and cache flags
    ''' are set on its own Table objects, so any code holding this collection sees them.
    ''' </summary>
    Private m_objTables As Data.Configuration.Tables

    ''' <summary>
    ''' Stores the collaborators and calls Clear so every view exists but is empty; nothing is read
    ''' from the warehouses until Populate is called.
    ''' </summary>
    Public Sub New(ByVal objDataWarehouses As DataWarehouses, ByVal objVersions As Versions, ByVal objEffectiveOptions As EffectiveOptions, ByVal obTables As Data.Configuration.Tables)
        MyBase.New()
        m_objDataWarehouses = objDataWarehouses
        m_objVersions = objVersions
        m_objEffectiveOptions = objEffectiveOptions
        m_objTables = obTables
        Clear()
    End Sub

    Public ReadOnly Property Tables() As Data.Configuration.Tables
        Get
            Return m_objTables
        End Get
    End Property

    Public ReadOnly Property DirectEnumerable() As System.Collections.IEnumerable
        Get
            Return m_objDirectTables
        End Get
    End Property

    Public ReadOnly Property DirectCount() As Integer
        Get
            Return m_objDirectTables.Count
        End Get
    End Property

    Public Function DirectItemByPosition(ByVal intIndex As Integer) As Data.Configuration.Table
        Return m_objDirectTables.ItemByIndex(intIndex)
    End Function

    Public Function DirectItemByName(ByVal strName As String) As Data.Configuration.Table
        Return m_objDirectTables.ItemByName(strName)
    End Function

    ''' <summary>
    ''' Default property, so rt("name") tests the direct view; unlike AllExists it hands the name to
    ''' IsLinked without lowercasing it.
    ''' </summary>
    Default Public ReadOnly Property DirectExists(ByVal strName As String) As Boolean
        Get
            Return m_objDirectTables.IsLinked(strName)
        End Get
    End Property

    Public ReadOnly Property AllCount() As Integer
        Get
            Return m_objAllTables.Count
        End Get
    End Property

    Public Function AllItemByPosition(ByVal intIndex As Integer) As Data.Configuration.Table
        Return m_objAllTables.ItemByIndex(intIndex)
    End Function

    Public Function AllItemByName(ByVal strName As String) As Data.Configuration.Table
        Return m_objAllTables.ItemByName(strName)
    End Function

    Public ReadOnly Property AllExists(ByVal strName As String) As Boolean
        Get
            Return m_objAllTables.IsLinked(strName.ToLower)
        End Get
    End Property

    Public ReadOnly Property AllOrderedCount() As Integer
        Get
            Return m_objAllOrderdedTables.Count
        End Get
    End Property

    ''' <summary>
    ''' List.Item throws ArgumentOutOfRangeException for a bad index; the Catch turns that into a
    ''' Nothing result, so an out-of-range position returns Nothing instead of raising.
    ''' </summary>
    Public Function AllOrderedItemByPosition(ByVal intIndex As Integer) As Data.Configuration.Table
        Dim objTable As Data.Configuration.Table

        Try
            objTable = m_objAllOrderdedTables.Item(intIndex)
        Catch objException As System.Exception
            objTable = Nothing
        End Try

        Return objTable
    End Function

    ''' <summary>
    ''' Scans the full view in order and returns the first table whose DeprecatedNames contains the
    ''' name, or Nothing; the direct view needs no separate search because it is a subset of the
    ''' full view.
    ''' </summary>
    Public ReadOnly Property ItemByDeprecatedName(ByVal strName As String) As Data.Configuration.Table
        Get
            Dim objTable As Data.Configuration.Table
            Dim objFound As Data.Configuration.Table

            objFound = Nothing
            For Each objTable In m_objAllTables
                If objTable.DeprecatedNames.Count > 0 Then
                    If objTable.DeprecatedNames.Exists(strName) Then
                        objFound = objTable
                    End If
                End If
                objTable = Nothing
                If objFound IsNot Nothing Then Exit For
            Next

            Return objFound
        End Get
    End Property

    Public Sub Clear()
        m_objDirectTables = New Data.Configuration.LinkedTables
        m_objAllTables = New Data.Configuration.LinkedTables
        m_objAllOrderdedTables = New List(Of Data.Configuration.Table)
    End Sub

    Public Sub Populate()
        Dim objNames As HashSet(Of String)

        Clear()
        objNames = New HashSet(Of String)

        ' The warehouse pass must run first, because the profile pass licenses a standard table
        ' (with UseBudgetLinkFunctions off) only when the warehouse pass has already put its name
        ' in the set.
        CompileTablesFromDataWarehouses(objNames)
        CompileTablesFromProfiles(objNames)
        ' Culling runs before the direct snapshot but before the dependency closures too, so
        ' tables added later as conversion or data dependencies stay in the full view even when
        ' unlicensed.
        CullUnlicensedTables(objNames)
        m_objDirectTables = CreateTablesCollection(objNames)

        ' Conversion dependencies are followed only when both the licensing option and the
        ' workspace option allow it; they are gathered before data dependencies so the data
        ' closure also covers the conversion tables.
        If m_objEffectiveOptions.EffectiveLicensingOptions.UseGetDataConversionAlgorithm And m_objEffectiveOptions.WorkspaceOptions.EnableGetDataConversionAlgorithm Then
            CompileConversionTables(objNames)
        End If
        CompileDependantTables(objNames)
        m_objAllTables = CreateTablesCollection(objNames)

        ' Built from the full view, so the ordered view holds the same tables, only in a different
        ' order.
        m_objAllOrderdedTables = CreateOrderedTablesCollection(m_objAllTables)
    End Sub

    ''' <summary>
    ''' Adds every table found in a licensed, enabled warehouse other than the workspace itself.
    ''' The IsLicensed and IsRequiredInMelbeTiaCache flags are set on the shared table objects
    ''' in m_objTables, and Clear does not reset them.
    ''' </summary>
    Private Sub CompileTablesFromDataWarehouses(ByVal objNames As HashSet(Of String))
        ' bolIsWorkspace never changes from True, so the comparison just excludes the workspace's
        ' own warehouse; any other warehouse counts only when it is both licensed and enabled.
        Dim bolIsWorkspace As Boolean = True
        Dim bolIsLicensed As Boolean
        Dim bolIsEnabled As Boolean
        Dim bolHasTable As Boolean
        Dim bolIsLinkedTable As Boolean
        Dim strName As String
        Dim strLower As String
        Dim bolLookForTablesAgainstStandardDatabase As Boolean
        Dim objConnection As ADOConnection
        Dim objDataWarehouse As DataWarehouse
        Dim objTable As Data.Configuration.Table

        bolLookForTablesAgainstStandardDatabase = m_objEffectiveOptions.EffectiveLicensingOptions.UseBudgetLinkFunctions

        For Each objDataWarehouse In m_objDataWarehouses
            If bolIsWorkspace = objDataWarehouse.IsWorkspace Then
                bolIsLicensed = False
            Else
                bolIsLicensed = objDataWarehouse.Licensed And objDataWarehouse.Enabled
            End If

            If bolIsLicensed Then
                ' OpenConnection sits outside the Try, so the Finally's CloseConnection runs only
                ' once opening has returned; a Nothing connection just skips the table scan.
                objDataWarehouse.OpenConnection(Nothing)
                Try
                    objConnection = objDataWarehouse.GetConnection
                    If objConnection IsNot Nothing Then
                        For Each objTable In m_objTables
                            ' bolIsLicensed is reused here to mean "table belongs to this
                            ' warehouse": a table naming a system warehouse is checked only
                            ' against that warehouse (names compared case-insensitively), while a
                            ' table with an empty name is checked against every licensed
                            ' warehouse.
                            If objTable.SystemDataWarehouseName.Length > 0 Then
                                If String.Compare(objTable.SystemDataWarehouseName, objDataWarehouse.Name, True) = 0 Then
                                    bolIsLicensed = True
                                Else
                                    bolIsLicensed = False
                                End If
                            Else
                                bolIsLicensed = True
                            End If
                            If bolIsLicensed Then
                                ' Every alternative name is probed and each hit marks the table.
                                ' Example: with UseBudgetLinkFunctions on, a found standard table
                                ' becomes required in the cache; with it off, the table becomes
                                ' required only if the found name is a linked table in that
                                ' database.
                                For Each strName In objTable.GetPossibleTableNames
                                    bolHasTable = objConnection.HasTable(strName)
                                    If bolHasTable Then
                                        If bolLookForTablesAgainstStandardDatabase And objTable.IsStandardTable Then
                                            objTable.IsRequiredInMelbeTiaCache = True
                                        Else
                                            bolIsLinkedTable = objConnection.IsLinkedTable(strName)
                                            If bolIsLinkedTable Then objTable.IsRequiredInMelbeTiaCache = True
                                        End If
                                        ' Standard tables found here are marked unlicensed, so
                                        ' they survive culling only if the profile pass licenses
                                        ' them again; non-standard tables are licensed
                                        ' immediately.
                                        If objTable.IsStandardTable Then
                                            objTable.IsLicensed = False
                                        Else
                                            objTable.IsLicensed = True
                                        End If
                                        ' The canonical TableName, not the alternative name that
                                        ' matched, goes into the set, lowercased like every other
                                        ' key.
                                        strLower = objTable.TableName.ToLower
                                        If Not objNames.Contains(strLower) Then objNames.Add(strLower)
                                    End If
                                Next
                            End If
                        Next
                    End If
                Finally
                    objConnection = Nothing
                    objDataWarehouse.CloseConnection()
                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' Example for profile code 5: if any version with code 5 is enabled, the profile is included
    ''' and the scan stops at that version; if all such versions are disabled, it is excluded; if no
    ''' version has code 5, it is included.
    ''' </summary>
    Private Function CompileRequiredProfiles() As List(Of Data.Configuration.SystemProfile)
        Dim bolRequired As Boolean
        Dim bolHasVersion As Boolean
        Dim objReturn As List(Of Data.Configuration.SystemProfile)
        Dim objProfileVersions As Data.Configuration.LinkedProfiles
        Dim objProfileVersion As Data.Configuration.SystemProfile
        Dim objVersion As Workspace.Version

        objReturn = New List(Of Data.Configuration.SystemProfile)

        objProfileVersions = m_objEffectiveOptions.EffectiveLicensingProfiles

        For Each objProfileVersion In objProfileVersions
            bolRequired = False
            bolHasVersion = False
            For Each objVersion In m_objVersions
                If objVersion.ProfileCode = objProfileVersion.ProfileCode Then
                    bolHasVersion = True
                    If objVersion.Enabled Then
                        bolRequired = True
                    End If
                End If
                objVersion = Nothing
                If bolRequired Then Exit For
            Next

            If bolRequired Or Not bolHasVersion Then
                objReturn.Add(objProfileVersion)
            End If
        Next

        Return objReturn
    End Function

    Private Sub CompileTablesFromProfiles(ByVal objNames As HashSet(Of String))
        Dim bolLookForTablesAgainstStandardDatabase As Boolean
        Dim objRequiredProfiles As List(Of Data.Configuration.SystemProfile)
        Dim objProfile As Data.Configuration.SystemProfile
        Dim objTable As Data.Configuration.Table
        Dim strLower As String

        bolLookForTablesAgainstStandardDatabase = m_objEffectiveOptions.EffectiveLicensingOptions.UseBudgetLinkFunctions

        objRequiredProfiles = CompileRequiredProfiles()

        For Each objProfile In objRequiredProfiles
            For Each objTable In objProfile.LinkedTables
                strLower = objTable.TableName.ToLower
                ' STANDARD_DataFileInformation from a required profile is licensed and cached
                ' unconditionally. Other standard tables are licensed and cached when
                ' UseBudgetLinkFunctions is on; otherwise they are licensed only if the warehouse
                ' pass found them, and if not, IsLicensed keeps its earlier value.
                If String.Compare(objTable.TableName, "STANDARD_DataFileInformation", True) = 0 Then
                    objTable.IsLicensed = True
                    objTable.IsRequiredInMelbeTiaCache = True
                Else
                    If Not objTable.IsStandardTable Then
                        objTable.IsLicensed = True
                    ElseIf bolLookForTablesAgainstStandardDatabase Then
                        'we force the code to prepare the table if we are not going to look at specific tables in the original database
                        objTable.IsLicensed = True
                        objTable.IsRequiredInMelbeTiaCache = True
                    ElseIf objNames.Contains(strLower) Then
                        objTable.IsLicensed = True
                    End If
                End If
                ' The name is added even when the table is unlicensed; CullUnlicensedTables
                ' removes such names afterwards.
                If Not objNames.Contains(strLower) Then objNames.Add(strLower)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Works in two passes, gathering the names first and removing them afterwards, because
    ''' removing from a HashSet while For Each enumerates it throws InvalidOperationException;
    ''' lookups use the lowercase key names.
    ''' </summary>
    Private Sub CullUnlicensedTables(ByVal objNames As HashSet(Of String))
        Dim objTarget As HashSet(Of String)
        Dim strName As String

        objTarget = New HashSet(Of String)

        For Each strName In objNames
            If Not m_objTables.ItemByName(strName).IsLicensed Then
                If Not objTarget.Contains(strName) Then objTarget.Add(strName)
            End If
        Next
        For Each strName In objTarget
            If objNames.Contains(strName) Then
                objNames.Remove(strName)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Computes a fixed point: each pass collects the direct conversion dependencies of every name
    ''' in the set and then adds the new ones, and a pass that adds nothing ends the loop. Example:
    ''' if A needs B and B needs C, pass 1 adds b, pass 2 adds c, and pass 3 adds nothing, so the
    ''' loop stops. Cycles terminate too, because names already present are not added again.
    ''' </summary>
    Private Sub CompileConversionTables(ByVal objNames As HashSet(Of String))
        Dim intCountBefore As Integer
        Dim intCountAfter As Integer
        Dim objTable As Data.Configuration.Table
        Dim objConversionTable As Data.Configuration.Table
        Dim objLoopList As HashSet(Of String)
        Dim strName As String
        Dim strConversionName As String

        Do
            ' Dependencies are collected into a separate set because objNames cannot be modified
            ' while it is being enumerated.
            objLoopList = New HashSet(Of String)
            '---------------------------------------------------------------------
            For Each strName In objNames
                objTable = m_objTables.ItemByName(strName)
                For Each objConversionTable In objTable.ConversionDependencies
                    strConversionName = objConversionTable.TableName.ToLower
                    If Not objLoopList.Contains(strConversionName) Then
                        objLoopList.Add(strConversionName)
                    End If
                Next
                objTable = Nothing
            Next
            '---------------------------------------------------------------------
            intCountBefore = objNames.Count
            For Each strName In objLoopList
                If Not objNames.Contains(strName) Then
                    objNames.Add(strName)
                End If
            Next
            intCountAfter = objNames.Count
        Loop Until intCountBefore = intCountAfter
    End Sub

    ''' <summary>
    ''' Same fixed-point closure as CompileConversionTables but over GetDataDependencies; every pass
    ''' rescans all names, so the number of lookups grows with set size times the number of passes.
    ''' </summary>
    Private Sub CompileDependantTables(ByVal objNames As HashSet(Of String))
        Dim intCountBefore As Integer
        Dim intCountAfter As Integer
        Dim objTable As Data.Configuration.Table
        Dim objDependantTable As Data.Configuration.Table
        Dim objLoopList As HashSet(Of String)
        Dim strName As String
        Dim strDependantName As String

        Do
            objLoopList = New HashSet(Of String)
            '---------------------------------------------------------------------
            For Each strName In objNames
                objTable = m_objTables.ItemByName(strName)
                For Each objDependantTable In objTable.GetDataDependencies
                    strDependantName = objDependantTable.TableName.ToLower
                    If Not objLoopList.Contains(strDependantName) Then
                        objLoopList.Add(strDependantName)
                    End If
                Next
                objTable = Nothing
            Next
            '---------------------------------------------------------------------
            intCountBefore = objNames.Count
            For Each strName In objLoopList
                If Not objNames.Contains(strName) Then
                    objNames.Add(strName)
                End If
            Next
            intCountAfter = objNames.Count
        Loop Until intCountBefore = intCountAfter
    End Sub

    ''' <summary>
    ''' Walks the master Tables collection and keeps each table whose lowercase name is in the set,
    ''' so the output follows master order and a name matching no table is silently left out.
    ''' </summary>
    Private Function CreateTablesCollection(ByVal objNames As HashSet(Of String)) As Data.Configuration.LinkedTables
        Dim objNewTables As Data.Configuration.LinkedTables
        Dim objTable As Data.Configuration.Table
        Dim strName As String

        objNewTables = New Data.Configuration.LinkedTables

        For Each objTable In m_objTables
            strName = objTable.TableName.ToLower
            If objNames.Contains(strName) Then objNewTables.AddTable(objTable)
        Next

        Return objNewTables
    End Function

    ''' <summary>
    ''' Runs repeated passes, appending a table once all its data dependencies are placed. Trace for
    ''' a list B, A where B depends on A: pass 1 skips B and notes a as awaited, then places A and,
    ''' because a was awaited, leaves the pass early. Pass 2 places B, and the count of 2 equals the
    ''' initial count, so the order is A, B.
    ''' </summary>
    Private Function CreateOrderedTablesCollection(ByVal objUnorderedList As Data.Configuration.LinkedTables) As List(Of Data.Configuration.Table)
        Dim objOrderedList As List(Of Data.Configuration.Table)
        Dim objCompletedLowerNames As HashSet(Of String)
        Dim objLoopList As HashSet(Of String)
        Dim objTable As Data.Configuration.Table
        Dim objDependantTable As Data.Configuration.Table
        Dim strLower As String
        Dim strDependantTableLower As String
        Dim intInitialCount As Integer
        Dim intNewCount As Integer
        Dim intOldCount As Integer
        Dim bolAddTable As Boolean

        objOrderedList = New List(Of Data.Configuration.Table)
        objCompletedLowerNames = New HashSet(Of String)
        intInitialCount = objUnorderedList.Count

        'this is the starting situation (be carefull if you get any duplicate keys)
        Try
            Do
                objLoopList = New HashSet(Of String)
                '-------------------------
                For Each objTable In objUnorderedList
                    strLower = objTable.TableName.ToLower
                    If Not objCompletedLowerNames.Contains(strLower) Then
                        bolAddTable = True
                        For Each objDependantTable In objTable.GetDataDependencies()
                            strDependantTableLower = objDependantTable.TableName.ToLower
                            If Not objCompletedLowerNames.Contains(strDependantTableLower) Then
                                bolAddTable = False
                                'we only add those tables dependant on tables that are not system tables... in memory
                                If Not objTable.IsSystemTable() Then
                                    objLoopList.Add(strDependantTableLower)
                                End If
                            End If
                        Next
                        If bolAddTable Then
                            objOrderedList.Add(objTable)
                            objCompletedLowerNames.Add(strLower)
                            ' Leaving the pass as soon as an awaited table is placed restarts the
                            ' scan from the top, so earlier tables that were waiting on it are
                            ' placed before later ones.
                            If objLoopList.Contains(strLower) Then
                                Exit For
                            End If
                        End If
                    End If
                Next
                '-------------------------
                intOldCount = intNewCount
                ' The loop stops when every table is placed, when the list is empty, or when a
                ' pass places nothing (for example a cycle or a dependency outside the list);
                ' intNewCount starts at 0, so a first pass that places nothing also stops.
                intNewCount = objOrderedList.Count
            Loop Until intInitialCount = intNewCount Or intInitialCount = 0 Or intNewCount = intOldCount
        Catch objException As System.Exception
        End Try

        ' Tables left unplaced, whether by a cycle, an absent dependency or an exception swallowed
        ' above, are appended in their original order so the ordered view ends up with the same
        ' tables as the input.
        If objUnorderedList.Count <> objOrderedList.Count Then
            For Each objTable In objUnorderedList
                strLower = objTable.TableName.ToLower
                If Not objCompletedLowerNames.Contains(strLower) Then
                    objOrderedList.Add(objTable)
                    objCompletedLowerNames.Add(strLower)
                End If
            Next
        End If

        Return objOrderedList
    End Function

    ''' <summary>
    ''' For Each over this object yields the dependency-ordered full view, not the direct view;
    ''' DirectEnumerable gives the direct view instead.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_objAllOrderdedTables.GetEnumerator
    End Function

End Class
