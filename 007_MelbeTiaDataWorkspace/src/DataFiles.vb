' Keeps the workspace's list of datafiles in memory, loads it from the SYSTEM_Companies and
' SYSTEM_CompanyGetDataTables tables, and writes saves, deletions and reordering back through the
' shared WorkspaceDatabase singleton. Each loaded DataFile sits in three indexes at once: by
' lowercased name, by ID, and by one-based Order in a list. The add, remove and move methods keep
' these three in step. A cached master datafile is settled after loading and kept current by
' SaveDataFile, RemoveDataFile and the disable methods, and saving a master clears the Master flag
' on every other row. Database methods catch their own errors and report them only as a False
' result, a failure progress event, or not at all.
Option Explicit On
Option Strict On

Imports ADODB
Imports MelbeTia.Core
Imports MelbeTia.Core.Ado
Imports MelbeTia.Data.Configuration

''' <summary>
''' A collection of datafiles.
''' </summary>
Public Class DataFiles
  Implements IEnumerable

  ''' <summary>
  ''' Raised only by Populate, normally twice per call: once right after the rows are read, and
  ''' again at the very end after the master is settled and success or failure is reported.
  ''' </summary>
  Public Event Updated As EventHandler

  ''' <summary>
  ''' Three indexes over the same DataFile objects, so AddDataFile and RemoveDataFileFromCollections
  ''' must both be used to keep them in step. The name index is keyed by the lowercased
  ''' DataFileName, which makes name lookups case-insensitive.
  ''' </summary>
  Private m_objDataFilesByID As SafeSortedList(Of Integer, DataFile)
  Private m_objDataFilesByName As SafeSortedList(Of String, DataFile)
  ''' <summary>
  ''' Kept in Order sequence: the file with Order n is expected at index n - 1.
  ''' RemoveDataFileFromCollections relies on this when it removes by position.
  ''' </summary>
  Private m_objDataFilesByOrder As List(Of DataFile)

  ''' <summary>
  ''' Cached master. While it is set, SetMasterDataFile does no search. Clear, RemoveDataFile and a
  ''' SaveDataFile of the cached file as non-master reset it to Nothing.
  ''' </summary>
  Private m_objMasterDataFile As DataFile

  ''' <summary>
  ''' Collaborators handed in by the constructor and used while rows are loaded and saved: table
  ''' definitions, type lookups, currencies, the warehouse connections used on delete, and licensing
  ''' and option flags.
  ''' </summary>
  Private m_objRequiredTables As RequiredTables
  Private m_objDataFileTypes As DataFileTypes
  Private m_objCurrencies As SystemCurrencies
  Private m_objDataWarehouses As DataWarehouses
  Private m_objEffectiveOptions As EffectiveOptions

#Region "Constructors and Destructors"

  ''' <summary>
  ''' Initialize the object.
  ''' </summary>
  Public Sub New(ByVal objDataFileTypes As DataFileTypes, ByVal objCurrencies As SystemCurrencies, ByVal objDataWarehouses As DataWarehouses, ByVal objRequiredTables As RequiredTables, ByVal objEffectiveOptions As EffectiveOptions)
    ' Clear runs first so the three indexes exist before anything can use them; it does not touch
    ' the collaborator fields set below.
    Me.Clear()
    m_objRequiredTables = objRequiredTables
    m_objDataFileTypes = objDataFileTypes
    m_objCurrencies = objCurrencies
    m_objDataWarehouses = objDataWarehouses
    m_objEffectiveOptions = objEffectiveOptions
  End Sub

  ''' <summary>
  ''' Clear the collections.
  ''' </summary>
  Public Sub Clear()
    ' New empty collections replace the old ones rather than being emptied, and the master cache
    ' is reset so the next SetMasterDataFile searches again. Updated is not raised here.
    m_objDataFilesByID = New SafeSortedList(Of Integer, DataFile)
    m_objDataFilesByName = New SafeSortedList(Of String, DataFile)
    m_objDataFilesByOrder = New List(Of DataFile)
    m_objMasterDataFile = Nothing
  End Sub

#End Region

#Region "Public Properties"

  Public ReadOnly Property Currencies() As SystemCurrencies
    Get
      Return m_objCurrencies
    End Get
  End Property

  ''' <summary>
  ''' Return the item with the specified key. If specified key does not exist then return null.
  ''' </summary>
  ''' <value>The item if it exists. Default Null.</value>
  Default Public ReadOnly Property ItemByID(ByVal intID As Integer) As DataFile
    Get
      ' This is the default property, so indexing a DataFiles instance with an Integer looks up by
      ' DataFileID, not by position. SafeItem gives Nothing for an unknown ID.
      Return m_objDataFilesByID.SafeItem(intID)
    End Get
  End Property

  ''' <summary>
  ''' Return the item with the specified key. If specified key does not exist then return null.
  ''' </summary>
  ''' <value>The item if it exists. Default Null.</value>
  Public ReadOnly Property ItemByName(ByVal strName As String) As DataFile
    Get
      ' Lowercasing matches the keys stored by AddDataFile, so "Sales" and "SALES" find the same
      ' file.
      strName = strName.ToLower()
      Return m_objDataFilesByName.SafeItem(strName)
    End Get
  End Property

  ''' <summary>
  ''' Return the item with the specified key. If specified key does not exist then return null.
  ''' </summary>
  ''' <value>The item if it exists. Default Null.</value>
  Public ReadOnly Property ItemByOrder(ByVal intOrder As Integer) As DataFile
    Get
      ' The index is zero-based while DataFile.Order starts at 1, so ItemByOrder(0) returns the
      ' file whose Order is 1. Negative or too-large values give Nothing instead of raising.
      If intOrder >= 0 And intOrder < m_objDataFilesByOrder.Count Then
        Return m_objDataFilesByOrder.Item(intOrder)
      Else
        Return Nothing
      End If
    End Get
  End Property

  ''' <summary>
  ''' Returns the cache as it stands; it stays Nothing until Populate, SaveDataFile or
  ''' SetMasterDataFile sets a master.
  ''' </summary>
  Public ReadOnly Property MasterDataFile() As DataFile
    Get
      Return m_objMasterDataFile
    End Get
  End Property

  ''' <summary>
  ''' Return true if the item exists, otherwise false.
  ''' </summary>
  ''' <value>True if the item exists.</value>
  Public ReadOnly Property Exists(ByVal strName As String) As Boolean
    Get
      ' Uses the same lowercased key as ItemByName, and a Nothing name raises here because ToLower
      ' is called on it.
      Return m_objDataFilesByName.ContainsKey(strName.ToLower())
    End Get
  End Property

  ''' <summary>
  ''' Total number of items in the collections.
  ''' </summary>
  ''' <value>Item count.</value>
  Public ReadOnly Property Count() As Integer
    Get
      ' Counts the name index, so it reflects files added through AddDataFile and not yet removed.
      Return m_objDataFilesByName.Count
    End Get
  End Property

  ''' <summary>
  ''' Counts files loaded either into the data warehouses or into memory. PopulateDataFiles reads
  ''' this while rows are still being added, to hold active files to the licensed count.
  ''' </summary>
  Public ReadOnly Property ActiveCount() As Integer
    Get
      Dim intActiveCount As Integer

      intActiveCount = 0
      For Each objDataFile As DataFile In m_objDataFilesByName.Values
        With objDataFile
          If .GetDataState.IsReadIntoDataWarehouses OrElse .GetDataState.IsReadIntoMemory Then
            intActiveCount += 1
          End If
        End With
      Next

      Return intActiveCount
    End Get
  End Property

  ''' <summary>
  ''' Counts warehouse-loaded files whose type is not Sample. Together with ActiveSampleCount it
  ''' splits ActiveReadCount: three warehouse-loaded files, one of them Sample, give 2 here and 1
  ''' there.
  ''' </summary>
  Public ReadOnly Property ActiveLiveCount() As Integer
    Get
      Dim intActiveLiveCount As Integer

      intActiveLiveCount = 0
      For Each objDataFile As DataFile In m_objDataFilesByName.Values
        With objDataFile
          If .GetDataState.IsReadIntoDataWarehouses Then
            If .DataFileType.DataFileTypeID <> DataFileTypeEnum.Sample Then
              intActiveLiveCount += 1
            End If
          End If
        End With
      Next

      Return intActiveLiveCount
    End Get
  End Property

  ''' <summary>
  ''' Counts only warehouse-loaded files whose type is Sample.
  ''' </summary>
  Public ReadOnly Property ActiveSampleCount() As Integer
    Get
      Dim intActiveLiveCount As Integer

      intActiveLiveCount = 0
      For Each objDataFile As DataFile In m_objDataFilesByName.Values
        With objDataFile
          If .GetDataState.IsReadIntoDataWarehouses Then
            If .DataFileType.DataFileTypeID = DataFileTypeEnum.Sample Then
              intActiveLiveCount += 1
            End If
          End If
        End With
      Next

      Return intActiveLiveCount
    End Get
  End Property

  ''' <summary>
  ''' Unlike ActiveCount, files held only in memory are not counted here.
  ''' </summary>
  Public ReadOnly Property ActiveReadCount() As Integer
    Get
      Dim intActiveReadCount As Integer

      intActiveReadCount = 0
      For Each objDataFile As DataFile In m_objDataFilesByName.Values
        With objDataFile
          If .GetDataState.IsReadIntoDataWarehouses Then
            intActiveReadCount += 1
          End If
        End With
      Next

      Return intActiveReadCount
    End Get
  End Property

#End Region

#Region "Database Read Methods"

  ''' <summary>
  ''' Reloads everything from the workspace database, replacing the current contents. The steps run
  ''' in this order: clear, read rows, raise Updated, settle the master, close the connection, then
  ''' report the result to the optional progress events and raise Updated again.
  ''' </summary>
  Public Sub Populate(Optional ByVal objEvents As ScrollingProgressEvents = Nothing)
    Dim objWorkspaceDatabase As WorkspaceDatabase = Nothing
    Dim bolSuccess As Boolean

    Try
      ' The progress text started here is completed at the end with success or failure, so both
      ' progress calls must stay paired.
      If objEvents IsNot Nothing Then objEvents.AddProgressTextEvent.FireEvent("Retrieving company information ... ")

      ' Clearing first also resets the master cache, so the SetMasterDataFile call below searches
      ' only the freshly loaded files.
      Me.Clear()

      objWorkspaceDatabase = WorkspaceDatabase.Singleton()
      objWorkspaceDatabase.OpenConnection(Nothing)

      bolSuccess = Me.PopulateDataFiles(objWorkspaceDatabase)

      RaiseEvent Updated(Me, New EventArgs)

      ' A failed load sets no master, so a partial list cannot make a wrong file master.
      If bolSuccess Then Me.SetMasterDataFile()

      If bolSuccess AndAlso m_objMasterDataFile Is Nothing Then
        ' Reached only when no loaded file is flagged Master and none is active, so the first file
        ' in order becomes master. SaveDataFile raises an Inactive master to Active before
        ' writing, so a lone inactive file ends up an active master.
        m_objMasterDataFile = Me.ItemByOrder(0)
        If m_objMasterDataFile IsNot Nothing Then
          m_objMasterDataFile.Master = True
          ' Make it a permanent thing ...
          Me.SaveDataFile(m_objMasterDataFile)
        End If
      End If

    Catch ex As Exception
      ' Any failure, including one thrown while settling the master, is reported only as a False
      ' result.
      bolSuccess = False
    End Try

    Try
      ' Closed in its own Try so that an error on close cannot change the result reported below.
      If objWorkspaceDatabase IsNot Nothing Then objWorkspaceDatabase.CloseConnection() : objWorkspaceDatabase = Nothing
    Catch ex As Exception

    End Try

    If objEvents IsNot Nothing Then objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(bolSuccess)

    ' Raised even after a failure, so listeners see the list as it stands, which may be partial or
    ' empty.
    RaiseEvent Updated(Me, New EventArgs)

  End Sub

  ''' <summary>
  ''' Reads every SYSTEM_Companies row, sorted by stored Order and then by name, builds a DataFile
  ''' for each and adds it to the indexes. Order is renumbered 1, 2, 3 and so on from this sort,
  ''' which closes gaps or ties in the stored values. The new numbers reach the database only when a
  ''' file is later saved. Returns True only when the whole recordset was read without an exception.
  ''' </summary>
  Private Function PopulateDataFiles(ByVal objWorkspaceDatabase As WorkspaceDatabase) As Boolean
    Dim blnResult As Boolean
    Dim objDataFile As DataFile
    Dim objRecordset As Recordset = Nothing
    Dim strSQL As String
    Dim intOrder As Integer
    Dim blnUseAdvancedDataFileManagement As Boolean
    Dim lngDataFilesCount As Long

    Try
      ' Licensing options are read once before the loop: whether per-file get-data states are
      ' honoured, and how many files may be active.
      blnUseAdvancedDataFileManagement = m_objEffectiveOptions.EffectiveLicensingOptions.UseAdvancedDataFileManagement()
      lngDataFilesCount = m_objEffectiveOptions.EffectiveLicensingOptions.DataFilesCount

      strSQL = " SELECT * " & _
               " FROM SYSTEM_Companies " & _
               " ORDER BY [Order] ASC, CompanyName ASC "
      objRecordset = objWorkspaceDatabase.OpenCommandRecordset(strSQL)

      ' Order comes from the row position, not from the Order column.
      intOrder = 1
      With objRecordset
        Do While Not .EOF
          objDataFile = New DataFile()
          objDataFile.DataFileID = SafeInt32(.Fields("CompanyRecordID").Value, 0)
          objDataFile.DataFileName = SafeString(.Fields("CompanyName").Value, "")
          objDataFile.Order = intOrder
          objDataFile.DataFileType = m_objDataFileTypes.ItemByName(SafeString(.Fields("DatafileType").Value, ""))
          objDataFile.DSN = SafeString(.Fields("DSN").Value, "")
          objDataFile.DatafilePath = SafeString(.Fields("Path").Value, "")
          objDataFile.DatafileUNCPath = SafeString(.Fields("UNCPath").Value, "")
          ' An empty UNC path falls back to the plain path, so the UNC value is only blank when
          ' the path is blank too.
          If objDataFile.DatafileUNCPath.Length = 0 Then objDataFile.DatafileUNCPath = objDataFile.DatafilePath
          objDataFile.ServerName = SafeString(.Fields("ServerName").Value, "")
          objDataFile.PortNumber = SafeInt32(.Fields("PortNumber").Value, 0)
          objDataFile.DatabaseName = SafeString(.Fields("DatabaseName").Value, "")
          objDataFile.UserName = SafeString(.Fields("UserName").Value, "")
          objDataFile.Password = SafeString(.Fields("Password").Value, "")
          objDataFile.UseTrustedConnection = SafeBoolean(.Fields("UseTrustedConnection").Value, False)
          objDataFile.NetworkProtocol = SafeString(.Fields("NetworkProtocol").Value, "")
          objDataFile.ODBCDriver = SafeString(.Fields("ODBCDriver").Value, "")
          objDataFile.AutoDetectedODBCDriver = SafeString(.Fields("AutoDetectedODBCDriver").Value, "")
          ' Stored integers become enum wrappers through their FromInt32 methods; a NULL column
          ' first becomes the SafeInt32 default given beside it.
          objDataFile.MYOBConnectionType.Value = MYOBConnectionType.FromInt32(SafeInt32(.Fields("MYOBConnectionType").Value, 0), MYOBConnectionTypeEnum.UseFilePath)
          objDataFile.MYOBExePath = SafeString(.Fields("MYOBExePath").Value, "")
          objDataFile.GALTAREXConnectionType.Value = GALTAREXConnectionType.FromInt32(SafeInt32(.Fields("GALTAREXConnectionType").Value, 0), GALTAREXConnectionTypeEnum.LocalGALTAREX)
          objDataFile.GALTAREXLoginType.Value = GALTAREXLoginType.FromInt32(SafeInt32(.Fields("GALTAREXLoginType").Value, 0), GALTAREXLoginTypeEnum.StandardGALTAREXLogin)
          objDataFile.GALTAREXAccessToken = SafeString(.Fields("GALTAREXAccessToken").Value, "")
          objDataFile.GALTAREXRefreshToken = SafeString(.Fields("GALTAREXRefreshToken").Value, "")
          objDataFile.QuickbooksConnectionType.value = QuickbooksConnectionType.FromInt32(SafeInt32(.Fields("QuickbooksConnectionType").Value, 1), QuickbooksConnectionTypeEnum.Unknown)
          objDataFile.XeroConnectionType.Value = XeroConnectionType.FromInt32(SafeInt32(.Fields("XeroConnectionType").Value, 2), XeroConnectionTypeEnum.Xero20)
          objDataFile.XeroAccessToken = SafeString(.Fields("XeroAccessToken").Value, "")
          objDataFile.XeroAccessTokenSecret = SafeString(.Fields("XeroAccessTokenSecret").Value, "")
          objDataFile.XeroRefreshToken = SafeString(.Fields("XeroRefreshToken").Value, "")
          objDataFile.XeroRsaSha1PrivateKey = SafeString(.Fields("XeroRsaSha1PrivateKey").Value, "")
          objDataFile.XeroTenantID = SafeString(.Fields("XeroTenantID").Value, "")
          objDataFile.XeroTrackingCategoryJobs.ID = SafeString(.Fields("XeroJobsTrackingCategoryID").Value, "")
          objDataFile.XeroTrackingCategoryJobs.Name = SafeString(.Fields("XeroJobsTrackingCategoryName").Value, "")
          objDataFile.XeroTrackingCategoryJobs.Index = SafeInt32(.Fields("XeroJobsTrackingCategoryIndex").Value, 0)
          objDataFile.XeroTrackingCategoryCostCentres.ID = SafeString(.Fields("XeroCostCentresTrackingCategoryID").Value, "")
          objDataFile.XeroTrackingCategoryCostCentres.Name = SafeString(.Fields("XeroCostCentresTrackingCategoryName").Value, "")
          objDataFile.XeroTrackingCategoryCostCentres.Index = SafeInt32(.Fields("XeroCostCentresTrackingCategoryIndex").Value, 0)
          objDataFile.Master = SafeBoolean(.Fields("Master").Value, False)
          objDataFile.IsElimination = SafeBoolean(.Fields("IsElimination").Value, False)
          objDataFile.CurrentFinancialYear = SafeInt16(.Fields("CurrentFinancialYear").Value, 0)
          objDataFile.LastMonthInFinancialYear = SafeByte(.Fields("LastMonthInFinancialYear").Value, 0)
          objDataFile.DataFileCompanyName = SafeString(.Fields("DataFileCompanyName").Value, "")
          objDataFile.DataFileSerialNumber = SafeString(.Fields("DataFileSerialNumber").Value, "")
          objDataFile.DataFileVersionNumber = SafeString(.Fields("DataFileVersionNumber").Value, "")
          objDataFile.DataFileServerURL = SafeString(.Fields("DataFileServerURL").Value, "")
          objDataFile.DataFileGUID = SafeString(.Fields("DataFileGUID").Value, "")
          objDataFile.DataFileLastPurgeDate = SafeDate(.Fields("DataFileLastPurgeDate").Value, Nothing)
          objDataFile.DataFileLockPeriodDate = SafeDate(.Fields("DataFileLockPeriodDate").Value, Nothing)
          ' The stored state is read first and then overridden by the rules below, in this order:
          ' licensing without advanced management, then the licensed count, then the master rule.
          objDataFile.GetDataState.value = DataFileGetDataState.FromInt32(SafeInt32(.Fields("GetDataState").Value, 0), DataFileGetDataStateEnum.Active)
          If Not blnUseAdvancedDataFileManagement Then
            ' Make sure that all datafiles are loaded into the database.
            objDataFile.GetDataState.value = DataFileGetDataStateEnum.Active
          End If
          ' This is checked against files already added, before this one. With DataFilesCount 2
          ' and three active rows A, B and C, ActiveCount is 0 for A, 1 for B and 2 for C, so only
          ' C is forced Inactive.
          If lngDataFilesCount <= Me.ActiveCount Then
            ' Make sure that once the surplus datafiles are inactive, they stay that way.
            objDataFile.GetDataState.value = DataFileGetDataStateEnum.Inactive
          End If

          ' Runs after both overrides, so a master is brought back to Active even when it lies
          ' beyond the licensed count.
          If objDataFile.Master And objDataFile.GetDataState.value = DataFileGetDataStateEnum.Inactive Then
            objDataFile.GetDataState.value = DataFileGetDataStateEnum.Active
          End If

          objDataFile.GetDataStartDate = SafeDate(.Fields("GetDataStartDate").Value, Nothing)
          objDataFile.GetDataEndDate = SafeDate(.Fields("GetDataEndDate").Value, Nothing)
          objDataFile.ArchiveHistoricalDataMethod.value = ArchiveHistoricalDataMethod.FromInt32(SafeInt32(.Fields("ArchiveHistoricalDataMethod").Value, 0))
          objDataFile.ArchiveHistoricalDataMethod.FixedDays = SafeInt32(.Fields("ArchiveHistoricalDataMethodDays").Value, 0)
          objDataFile.ArchiveHistoricalDataMethod.FixedDate = SafeDate(.Fields("ArchiveHistoricalDataMethodDate").Value)
          objDataFile.ArchiveHistoricalDataMethod.UpdateHistory = SafeBoolean(.Fields("ArchiveHistoricalDataMethodUpdateHistory").Value, False)
          objDataFile.LastGetDataDateModified = SafeDate(.Fields("LastGetDataDateModified").Value, Nothing)
          objDataFile.LastGetDataDateRetrieved = SafeDate(.Fields("LastGetDataDateRetrieved").Value, Nothing)
          objDataFile.LastGetDataCurrentFinancialYear = SafeInt16(.Fields("LastGetDataCurrentFinancialYear").Value, 0)
          objDataFile.LastGetDataLastMonthInFinancialYear = SafeByte(.Fields("LastGetDataLastMonthInFinancialYear").Value, 0)

          ' An unmatched or NULL CurrencyID falls back to the reporting currency, and the row is
          ' saved at once so the fallback is stored. That save opens and closes the shared
          ' connection itself. If the file is flagged Master, the save also caches it and clears
          ' Master on every other row.
          objDataFile.Currency = m_objCurrencies.ItemByID(SafeInt32(.Fields("CurrencyID").Value, 0))
          If objDataFile.Currency Is Nothing Then
            objDataFile.Currency = m_objCurrencies.ReportingCurrency()
            Me.SaveDataFile(objDataFile)
          End If

          ' Get-data table values are filled in before the file is added, using the DataFileID
          ' just read.
          Me.PopulateDataFileGetDataTables(objDataFile, objWorkspaceDatabase)

          ' Added only once the row is complete, so ActiveCount for the next row includes this
          ' file.
          Me.AddDataFile(objDataFile)

          .MoveNext()
          intOrder += 1
        Loop
      End With

      ' Reached only when every row was read. An exception skips this and leaves the result False,
      ' while the files added so far stay in the indexes.
      blnResult = True

    Catch ex As Exception

    End Try

    Try
      ' The recordset is closed whether or not reading succeeded.
      If objRecordset IsNot Nothing Then objRecordset.Close() : objRecordset = Nothing
    Catch ex As Exception

    End Try

    Return blnResult
  End Function

  ''' <summary>
  ''' Copies the last get-data date, financial year and month from SYSTEM_CompanyGetDataTables onto
  ''' the file's existing DataFileGetDataTable entries. A row is skipped when its TableID is not
  ''' among the required tables or the file has no entry for that table, and no entries are created
  ''' here.
  ''' </summary>
  Private Function PopulateDataFileGetDataTables(ByVal objDataFile As DataFile, ByVal objWorkspaceDatabase As WorkspaceDatabase) As Boolean
    Dim blnResult As Boolean
    Dim objTables As Configuration.Tables
    Dim objTable As Configuration.Table
    Dim objDataFileGetDataTables As DataFileGetDataTables
    Dim objDataFileGetDataTable As DataFileGetDataTable
    Dim strSQL As String
    Dim objRecordset As Recordset = Nothing

    Try
      blnResult = True

      ' The file's own table list is the target, so its entries must already exist when this runs.
      objDataFileGetDataTables = objDataFile.DataFileGetDataTables()
      objTables = m_objRequiredTables.Tables()

      strSQL = " SELECT * " & _
               " FROM SYSTEM_CompanyGetDataTables " & _
               " WHERE [CompanyRecordID] = " & objDataFile.DataFileID & " "
      objRecordset = objWorkspaceDatabase.OpenReadOnlyRecordset(strSQL)

      With objRecordset
        Do While Not .EOF
          ' A NULL TableID becomes 0 and is looked up like any other ID.
          objTable = objTables.ItemByID(SafeInt32(.Fields("TableID").Value, 0))
          If objTable IsNot Nothing Then
            objDataFileGetDataTable = objDataFileGetDataTables.ItemByTable(objTable)
            If objDataFileGetDataTable IsNot Nothing Then
              objDataFileGetDataTable.LastGetDataDateRetrieved = SafeDate(.Fields("LastGetDataDateRetrieved").Value, Nothing)
              objDataFileGetDataTable.LastGetDataCurrentFinancialYear = SafeInt16(.Fields("LastGetDataCurrentFinancialYear").Value, 0)
              objDataFileGetDataTable.LastGetDataLastMonthInFinancialYear = SafeByte(.Fields("LastGetDataLastMonthInFinancialYear").Value, 0)
            End If
          End If

          objDataFileGetDataTable = Nothing
          objTable = Nothing

          .MoveNext()
        Loop
      End With

    Catch ex As Exception

    End Try

    Try
      If objRecordset IsNot Nothing Then objRecordset.Close() : objRecordset = Nothing
    Catch ex As Exception

    End Try

    Return blnResult
  End Function

#End Region

#Region "DataFile Add/Update Methods"

  ''' <summary>
  ''' Add the datafile to the collections.
  ''' </summary>
  ''' <param name="objDataFile">The datafile.</param>
  Public Sub AddDataFile(ByVal objDataFile As DataFile)
    ' Add the datafile to the collections.
    m_objDataFilesByName.SafeAdd(objDataFile.DataFileName.ToLower(), objDataFile)
    ' The ID key is whatever DataFileID the file holds at this moment, so an unsaved file from
    ' CreateNewDataFile is keyed by -1 here.
    m_objDataFilesByID.SafeAdd(objDataFile.DataFileID, objDataFile)
    ' Appended at the end, so files must be added in Order sequence to keep index n - 1 holding
    ' Order n. PopulateDataFiles adds them that way.
    m_objDataFilesByOrder.Add(objDataFile)
  End Sub

  ''' <summary>
  ''' Create a new datafile.
  ''' </summary>
  ''' <returns>A new datafile.</returns>
  Public Function CreateNewDataFile() As DataFile
    ' Create new datafile.
    Dim objDataFile As DataFile

    ' The file is only built here; it is neither added to the indexes nor saved. ID -1 makes
    ' SaveDataFile find no existing row and insert one with the next ID. With an empty collection
    ' Count is 0, so Order is 1 and the file starts as master; with three files it gets Order 4
    ' and is not master.
    objDataFile = New DataFile()
    objDataFile.DataFileType = m_objDataFileTypes.ItemByID(DataFileTypeEnum.Live)
    objDataFile.DataFileID = -1
    objDataFile.Order = Me.Count + 1
    objDataFile.Master = (objDataFile.Order = 1)
    objDataFile.Currency = m_objCurrencies.ReportingCurrency
    Return objDataFile

  End Function

  ''' <summary>
  ''' Writes one file to SYSTEM_Companies, inserting a row when none has its ID, then writes its
  ''' get-data tables. When the file is master it also clears Master on other rows and updates the
  ''' master cache. It leaves the three indexes unchanged. Returns False on any exception, after
  ''' closing the recordset and the connection.
  ''' </summary>
  Public Function SaveDataFile(ByVal objDataFile As DataFile) As Boolean
    Dim objWorkspaceDatabase As WorkspaceDatabase = Nothing
    Dim objRecordset As Recordset = Nothing
    Dim strSQL As String

    Dim blnResult As Boolean

    Try
      objWorkspaceDatabase = WorkspaceDatabase.Singleton()
      objWorkspaceDatabase.OpenConnection(Nothing)

      ' A master is never written as Inactive, so its state is raised to Active first.
      If objDataFile.Master And objDataFile.GetDataState.value = DataFileGetDataStateEnum.Inactive Then
        objDataFile.GetDataState.value = DataFileGetDataStateEnum.Active
      End If

      ' For a new file, DataFileID is still -1 here, so this clears Master on every existing row;
      ' the real ID is assigned only further down.
      If objDataFile.Master Then
        ' Set all other files to not master.
        strSQL = " UPDATE SYSTEM_Companies " & _
                 " SET Master = FALSE " & _
                 " WHERE CompanyRecordID <> " & objDataFile.DataFileID & " "
        objWorkspaceDatabase.RunStatement(strSQL, 0, 0, True)

        ' In single-company mode, saving a master also makes every other row Inactive, both in the
        ' database and for the previous cached master below. Other in-memory files keep their
        ' state.
        If Not m_objEffectiveOptions.UseMultipleCompanies Then
          ' Set all other files to not active.
          strSQL = " UPDATE SYSTEM_Companies " & _
                   " SET GetDataState = " & DataFileGetDataStateEnum.Inactive & _
                   "  WHERE CompanyRecordID <> " & objDataFile.DataFileID & " "
          objWorkspaceDatabase.RunStatement(strSQL, 0, 0, True)
        End If

        If m_objMasterDataFile IsNot Nothing Then
          If m_objMasterDataFile.DataFileID <> objDataFile.DataFileID Then
            m_objMasterDataFile.Master = False
            If Not m_objEffectiveOptions.UseMultipleCompanies Then
              m_objMasterDataFile.GetDataState.value = DataFileGetDataStateEnum.Inactive
            End If
          End If
        End If
        m_objMasterDataFile = objDataFile
      Else
        ' Saving the cached master as non-master empties the cache, so a later SetMasterDataFile
        ' searches again.
        If m_objMasterDataFile IsNot Nothing Then
          If m_objMasterDataFile.DataFileID = objDataFile.DataFileID Then
            m_objMasterDataFile = Nothing
          End If
        End If
      End If

      strSQL = " SELECT * " & _
               " FROM SYSTEM_Companies " & _
               " WHERE CompanyRecordID = " & objDataFile.DataFileID & " " & _
               " ORDER BY CompanyName "
      ' A write recordset on the single row for this ID; an empty result means the file is new.
      objRecordset = objWorkspaceDatabase.OpenWriteRecordset(strSQL)

      With objRecordset
        If .EOF Then
          .AddNew()
          ' The new ID comes from GetNextID and is read back into the file after Update.
          .Fields("CompanyRecordID").Value = objWorkspaceDatabase.GetNextID("SYSTEM_Companies", "CompanyRecordID")
        End If

        .Fields("CompanyName").Value = objDataFile.DataFileName
        .Fields("Order").Value = objDataFile.Order
        .Fields("DatafileType").Value = objDataFile.DataFileType.Name
        .Fields("DSN").Value = objDataFile.DSN
        .Fields("Path").Value = objDataFile.DatafilePath
        .Fields("UNCPath").Value = objDataFile.DatafileUNCPath
        .Fields("ServerName").Value = objDataFile.ServerName
        .Fields("PortNumber").Value = objDataFile.PortNumber
        .Fields("DatabaseName").Value = objDataFile.DatabaseName
        .Fields("UserName").Value = objDataFile.UserName
        .Fields("Password").Value = objDataFile.Password
        .Fields("UseTrustedConnection").Value = objDataFile.UseTrustedConnection
        .Fields("NetworkProtocol").Value = objDataFile.NetworkProtocol
        .Fields("ODBCDriver").Value = objDataFile.ODBCDriver
        .Fields("AutoDetectedODBCDriver").Value = objDataFile.AutoDetectedODBCDriver
        .Fields("MYOBConnectionType").Value = objDataFile.MYOBConnectionType.Value
        .Fields("MYOBExePath").Value = objDataFile.MYOBExePath
        .Fields("GALTAREXConnectionType").Value = objDataFile.GALTAREXConnectionType.Value
        .Fields("GALTAREXLoginType").Value = objDataFile.GALTAREXLoginType.Value
        .Fields("GALTAREXAccessToken").Value = objDataFile.GALTAREXAccessToken
        .Fields("GALTAREXRefreshToken").Value = objDataFile.GALTAREXRefreshToken
        .Fields("QuickbooksConnectionType").Value = objDataFile.QuickbooksConnectionType.value
        .Fields("XeroConnectionType").Value = objDataFile.XeroConnectionType.Value
        .Fields("XeroAccessToken").Value = objDataFile.XeroAccessToken
        .Fields("XeroAccessTokenSecret").Value = objDataFile.XeroAccessTokenSecret
        .Fields("XeroRefreshToken").Value = objDataFile.XeroRefreshToken
        .Fields("XeroRsaSha1PrivateKey").Value = objDataFile.XeroRsaSha1PrivateKey
        .Fields("XeroTenantID").Value = objDataFile.XeroTenantID
        .Fields("XeroJobsTrackingCategoryID").Value = objDataFile.XeroTrackingCategoryJobs.ID
        .Fields("XeroJobsTrackingCategoryName").Value = objDataFile.XeroTrackingCategoryJobs.Name
        .Fields("XeroJobsTrackingCategoryIndex").Value = objDataFile.XeroTrackingCategoryJobs.Index
        .Fields("XeroCostCentresTrackingCategoryID").Value = objDataFile.XeroTrackingCategoryCostCentres.ID
        .Fields("XeroCostCentresTrackingCategoryName").Value = objDataFile.XeroTrackingCategoryCostCentres.Name
        .Fields("XeroCostCentresTrackingCategoryIndex").Value = objDataFile.XeroTrackingCategoryCostCentres.Index
        .Fields("CurrentFinancialYear").Value = objDataFile.CurrentFinancialYear
        .Fields("LastMonthInFinancialYear").Value = objDataFile.LastMonthInFinancialYear
        .Fields("DataFileCompanyName").Value = objDataFile.DataFileCompanyName
        .Fields("DataFileSerialNumber").Value = objDataFile.DataFileSerialNumber
        .Fields("DataFileVersionNumber").Value = objDataFile.DataFileVersionNumber
        .Fields("DataFileServerURL").Value = objDataFile.DataFileServerURL
        .Fields("DataFileGUID").Value = objDataFile.DataFileGUID
        ' An unset date equals the default Date value and is stored as NULL. PopulateDataFiles
        ' reads NULL back with a Nothing default, so the date stays unset through a save and
        ' reload.
        If objDataFile.DataFileLastPurgeDate <> Nothing Then
          .Fields("DataFileLastPurgeDate").Value = objDataFile.DataFileLastPurgeDate
        Else
          .Fields("DataFileLastPurgeDate").Value = System.DBNull.Value
        End If
        If objDataFile.DataFileLockPeriodDate <> Nothing Then
          .Fields("DataFileLockPeriodDate").Value = objDataFile.DataFileLockPeriodDate
        Else
          .Fields("DataFileLockPeriodDate").Value = System.DBNull.Value
        End If
        .Fields("Master").Value = objDataFile.Master
        .Fields("IsElimination").Value = objDataFile.IsElimination
        .Fields("GetDataState").Value = objDataFile.GetDataState.value
        ' A file without a currency gets a NULL CurrencyID. PopulateDataFiles later resolves that
        ' through ItemByID(0) and, when that finds nothing, the reporting currency.
        If objDataFile.Currency IsNot Nothing Then
          .Fields("CurrencyID").Value = objDataFile.Currency.CurrencyID
        Else
          .Fields("CurrencyID").Value = System.DBNull.Value
        End If

        If objDataFile.GetDataStartDate <> Nothing Then
          .Fields("GetDataStartDate").Value = objDataFile.GetDataStartDate
        Else
          .Fields("GetDataStartDate").Value = System.DBNull.Value
        End If
        If objDataFile.GetDataEndDate <> Nothing Then
          .Fields("GetDataEndDate").Value = objDataFile.GetDataEndDate
        Else
          .Fields("GetDataEndDate").Value = System.DBNull.Value
        End If
        .Fields("ArchiveHistoricalDataMethod").Value = objDataFile.ArchiveHistoricalDataMethod.value
        .Fields("ArchiveHistoricalDataMethodUpdateHistory").Value = objDataFile.ArchiveHistoricalDataMethod.UpdateHistory
        ' The day count is stored only when the method uses fixed days; otherwise it is NULL,
        ' which loads back as 0.
        If objDataFile.ArchiveHistoricalDataMethod.UseFixedDays Then
          .Fields("ArchiveHistoricalDataMethodDays").Value = objDataFile.ArchiveHistoricalDataMethod.FixedDays
        Else
          .Fields("ArchiveHistoricalDataMethodDays").Value = System.DBNull.Value
        End If
        If objDataFile.ArchiveHistoricalDataMethod.FixedDate <> Nothing Then
          .Fields("ArchiveHistoricalDataMethodDate").Value = objDataFile.ArchiveHistoricalDataMethod.FixedDate
        Else
          .Fields("ArchiveHistoricalDataMethodDate").Value = System.DBNull.Value
        End If
        If objDataFile.LastGetDataDateRetrieved <> Nothing Then
          .Fields("LastGetDataDateRetrieved").Value = objDataFile.LastGetDataDateRetrieved
        Else
          .Fields("LastGetDataDateRetrieved").Value = System.DBNull.Value
        End If
        If objDataFile.LastGetDataDateModified <> Nothing Then
          .Fields("LastGetDataDateModified").Value = objDataFile.LastGetDataDateModified
        Else
          .Fields("LastGetDataDateModified").Value = System.DBNull.Value
        End If
        .Fields("LastGetDataCurrentFinancialYear").Value = objDataFile.LastGetDataCurrentFinancialYear
        .Fields("LastGetDataLastMonthInFinancialYear").Value = objDataFile.LastGetDataLastMonthInFinancialYear

        .Update()

        ' Read back after Update so that a newly inserted file has its real ID before its get-data
        ' tables are written with it below.
        objDataFile.DataFileID = SafeInt32(.Fields("CompanyRecordID").Value, 0)
      End With

      ' Runs on the same open connection, and its Boolean result is not used here.
      Me.SaveDataFileGetDataTables(objDataFile, objWorkspaceDatabase)

      blnResult = True

    Catch ex As Exception
      blnResult = False
    End Try

    Try
      If objRecordset IsNot Nothing Then objRecordset.Close() : objRecordset = Nothing
    Catch ex As Exception

    End Try

    Try
      If objWorkspaceDatabase IsNot Nothing Then objWorkspaceDatabase.CloseConnection() : objWorkspaceDatabase = Nothing
    Catch ex As Exception

    End Try

    Return blnResult
  End Function

  ''' <summary>
  ''' For each get-data table entry whose table applies to the file's type, inserts or updates one
  ''' SYSTEM_CompanyGetDataTables row keyed by company ID and TableID. Rows for tables that do not
  ''' apply are left as they are in the database.
  ''' </summary>
  Private Function SaveDataFileGetDataTables(ByVal objDataFile As DataFile, ByVal objWorkspaceDatabase As WorkspaceDatabase) As Boolean
    Dim blnResult As Boolean
    Dim strSQL As String
    Dim objRecordset As Recordset = Nothing
    Dim objDataFileGetDataTables As DataFileGetDataTables
    Dim objDataFileGetDataTable As DataFileGetDataTable

    Try
      blnResult = True

      objDataFileGetDataTables = objDataFile.DataFileGetDataTables
      For Each objDataFileGetDataTable In objDataFileGetDataTables
        If objDataFileGetDataTable.Table.IsDataFileTypeTable(objDataFile.DataFileType) Then
          strSQL = " SELECT * " & _
                   " FROM [SYSTEM_CompanyGetDataTables] " & _
                   " WHERE ([CompanyRecordID] = " & objDataFile.DataFileID & ") " & _
                   " AND ([TableID] = " & objDataFileGetDataTable.Table.TableID & ") "
          ' Each entry gets its own write recordset, opened and closed inside the loop, so the
          ' cleanup below only sees one that an exception interrupted.
          objRecordset = objWorkspaceDatabase.OpenWriteRecordset(strSQL)

          With objRecordset
            If .EOF Then
              .AddNew()
            End If

            .Fields("CompanyRecordID").Value = objDataFile.DataFileID
            .Fields("TableID").Value = objDataFileGetDataTable.Table.TableID
            If objDataFileGetDataTable.LastGetDataDateRetrieved <> Nothing Then
              .Fields("LastGetDataDateRetrieved").Value = objDataFileGetDataTable.LastGetDataDateRetrieved
            Else
              .Fields("LastGetDataDateRetrieved").Value = System.DBNull.Value
            End If
            .Fields("LastGetDataCurrentFinancialYear").Value = objDataFileGetDataTable.LastGetDataCurrentFinancialYear
            .Fields("LastGetDataLastMonthInFinancialYear").Value = objDataFileGetDataTable.LastGetDataLastMonthInFinancialYear

            .Update()

            .Close()
            objRecordset = Nothing
          End With
        End If

        If Not blnResult Then Exit For
      Next

      blnResult = True

    Catch ex As Exception
      blnResult = False
    End Try

    Try
      If objRecordset IsNot Nothing Then objRecordset.Close() : objRecordset = Nothing
    Catch ex As Exception

    End Try

    Return blnResult
  End Function

#End Region

#Region "DataFile deletion methods"

  ''' <summary>
  ''' Removes the file from the indexes first and then from the databases, so the renumbering there
  ''' walks only the remaining files. Afterwards a new master is searched for if the cache is empty.
  ''' </summary>
  Public Sub RemoveDataFile(ByVal objCompany As DataFile)

    'Remove from collection.
    RemoveDataFileFromCollections(objCompany)

    'Remove from database.
    RemoveDataFileFromDatabase(objCompany)

    ' A removed master is dropped from the cache, so that a new master is picked.
    If m_objMasterDataFile IsNot Nothing AndAlso m_objMasterDataFile.DataFileID = objCompany.DataFileID Then m_objMasterDataFile = Nothing
    ' With the old master gone, the search takes the first file still flagged Master, otherwise
    ' the first active one, and saves it as master.
    If m_objMasterDataFile Is Nothing Then Me.SetMasterDataFile()

  End Sub

  ''' <summary>
  ''' Removal by position assumes Order n sits at index n - 1, so removing the file with Order 3
  ''' takes index 2. An Order outside 1 to Count leaves the order list unchanged.
  ''' </summary>
  Private Sub RemoveDataFileFromCollections(ByVal objDataFile As DataFile)
    Dim strName As String

    strName = objDataFile.DataFileName.ToLower()
    m_objDataFilesByName.SafeRemove(strName)
    m_objDataFilesByID.SafeRemove(objDataFile.DataFileID)
    If objDataFile.Order >= 1 AndAlso objDataFile.Order <= m_objDataFilesByOrder.Count Then
      m_objDataFilesByOrder.RemoveAt(objDataFile.Order - 1)
    End If

  End Sub

  ''' <summary>
  ''' Deletes the file's SYSTEM_Companies row in the workspace database, runs the same statement
  ''' against the data warehouses, then closes the Order gap. For example, removing Order 2 of 4
  ''' turns stored Orders 3 and 4 into 2 and 3, and the loop below does the same to the in-memory
  ''' files. An exception skips the remaining steps without any report.
  ''' </summary>
  Private Sub RemoveDataFileFromDatabase(ByVal objDataFile As DataFile)
    Dim objWorkspaceDatabase As WorkspaceDatabase = Nothing
    Dim objTempDataFile As DataFile
    Dim strSQL As String

    Try
      objWorkspaceDatabase = WorkspaceDatabase.Singleton()
      objWorkspaceDatabase.OpenConnection(Nothing)

      ' Warehouse connections are opened only for the delete and are closed before the in-memory
      ' renumbering.
      m_objDataWarehouses.OpenAllConnections()

      strSQL = " DELETE * " & _
               " FROM SYSTEM_Companies " & _
               " WHERE CompanyRecordID = " & objDataFile.DataFileID & " "
      objWorkspaceDatabase.RunStatement(strSQL, 0, 0, True)
      m_objDataWarehouses.RunStatement(strSQL, 0, 0)

      strSQL = " UPDATE SYSTEM_Companies " & _
               " SET [Order] = [Order] - 1 " & _
               " WHERE [Order] > " & objDataFile.Order & " "
      ' Renumbering runs only in the workspace database; the warehouses get the delete but not
      ' this update.
      objWorkspaceDatabase.RunStatement(strSQL, 0, 0, True)

      m_objDataWarehouses.CloseAllConnections()

      ' When called from RemoveDataFile, this list no longer holds the removed file, so only the
      ' files that followed it are shifted down.
      For Each objTempDataFile In m_objDataFilesByOrder
        If objTempDataFile.Order > objDataFile.Order Then
          objTempDataFile.Order -= 1
        End If
      Next

    Catch ex As Exception

    End Try

    Try
      If objWorkspaceDatabase IsNot Nothing Then objWorkspaceDatabase.CloseConnection() : objWorkspaceDatabase = Nothing
    Catch ex As Exception

    End Try

  End Sub

#End Region

#Region "DataFile rename methods"

  ''' <summary>
  ''' Only the name index is re-keyed, with both names lowercased. The file's own DataFileName, its
  ''' ID key and its database row are left as they are.
  ''' </summary>
  Public Sub RenameDataFile(ByVal strOldName As String, ByVal strNewName As String)
    m_objDataFilesByName.ReplaceKey(strOldName.ToLower(), strNewName.ToLower())
  End Sub

#End Region

#Region "DataFile movement methods"

  ''' <summary>
  ''' Picks the master in two passes over the order list: first the file already flagged Master,
  ''' otherwise the first file loaded into warehouses or memory. A file chosen by the second pass is
  ''' flagged Master, made Active and saved, which clears Master on every other row. If no file
  ''' qualifies, the cache stays Nothing.
  ''' </summary>
  Public Sub SetMasterDataFile()
    Dim objDataFile As DataFile
    Dim objMasterDataFile As DataFile

    ' Nothing happens while a master is cached. Clear, SaveDataFile and RemoveDataFile reset the
    ' cache so the search can run again.
    If m_objMasterDataFile Is Nothing Then
      ' First see if there is already a designated master datafile.
      objMasterDataFile = Nothing
      For Each objDataFile In m_objDataFilesByOrder
        If objDataFile.Master Then
          objMasterDataFile = objDataFile
          Exit For
        End If
      Next
      If objMasterDataFile Is Nothing Then
        ' Use the first active datafile.
        For Each objDataFile In m_objDataFilesByOrder
          If objDataFile.GetDataState.IsReadIntoDataWarehouses OrElse objDataFile.GetDataState.IsReadIntoMemory Then
            objMasterDataFile = objDataFile
            Exit For
          End If
        Next
      End If

      If objMasterDataFile IsNot Nothing Then
        If Not objMasterDataFile.Master Then
          objMasterDataFile.Master = True
          objMasterDataFile.GetDataState.value = DataFileGetDataStateEnum.Active
          ' Make it a permanent thing ...
          Me.SaveDataFile(objMasterDataFile)
        End If
      End If

      ' SaveDataFile has already cached a newly flagged master. This line also caches a file found
      ' by the first pass, or Nothing when none was found.
      m_objMasterDataFile = objMasterDataFile
    End If

  End Sub

  ''' <remarks><para>Sample datafiles can't be export datafiles.</para></remarks>
  Public Sub DisableSampleDatafiles()
    Dim objDataFile As DataFile

    ' Each Sample file that is not already Inactive loses Master, is made Inactive and is saved.
    ' Saving the cached master this way empties the cache, so the search below picks another file
    ' if one qualifies.
    For Each objDataFile In m_objDataFilesByOrder
      If objDataFile.DataFileType.DataFileTypeID = DataFileTypeEnum.Sample And Not objDataFile.GetDataState.value = DataFileGetDataStateEnum.Inactive Then
        objDataFile.Master = False
        objDataFile.GetDataState.value = DataFileGetDataStateEnum.Inactive
        Me.SaveDataFile(objDataFile)
      End If
    Next

    ' A non-sample master that was already cached stays in place, and no search is done.
    If m_objMasterDataFile Is Nothing Then
      Me.SetMasterDataFile()
    End If
  End Sub

  ''' <summary>
  ''' Makes the given file the only active one. Every other file that is not Inactive, compared by
  ''' reference with Is, loses Master, is made Inactive and is saved. The given file is then flagged
  ''' master, made Active and saved, which also caches it as master.
  ''' </summary>
  Public Sub DisableAllOtherDataFiles(ByVal objThisDataFile As DataFile)
    Dim objDataFile As DataFile

    For Each objDataFile In m_objDataFilesByOrder
      If Not objDataFile Is objThisDataFile And Not objDataFile.GetDataState.value = DataFileGetDataStateEnum.Inactive Then
        objDataFile.Master = False
        objDataFile.GetDataState.value = DataFileGetDataStateEnum.Inactive
        Me.SaveDataFile(objDataFile)
      End If
    Next

    ' When Nothing is passed, every file is disabled and the search below runs; with no file
    ' flagged or active, it leaves no master.
    If objThisDataFile IsNot Nothing Then
      objThisDataFile.Master = True
      objThisDataFile.GetDataState.value = DataFileGetDataStateEnum.Active
      Me.SaveDataFile(objThisDataFile)
    End If

    If m_objMasterDataFile Is Nothing Then
      Me.SetMasterDataFile()
    End If
  End Sub

  ''' <summary>
  ''' Move the datafile up one place.
  ''' </summary>
  ''' <param name="objDataFile">The datafile to move.</param>
  ''' <returns>True if at least 1 datafile been move.</returns>
  Public Function MoveDataFileUp(ByVal objDataFile As DataFile) As Boolean
    Dim lstData As New List(Of DataFile)
    Dim objTempDataFile As DataFile
    Dim intOrder As Integer
    Dim blnMoved As Boolean

    ' Create a new list with the new order.
    For Each objTempDataFile In m_objDataFilesByOrder
      ' The new order is built from the current Order values. With files at Orders 1 to 4 and the
      ' file at 3 moving up, this pass takes only Order 1, the moved file follows, and the pass
      ' below adds Orders 2 and 4, giving 1, 3, 2, 4.
      If objTempDataFile.Order + 1 < objDataFile.Order Then
        lstData.Add(objTempDataFile)
      End If
    Next
    lstData.Add(objDataFile)
    For Each objTempDataFile In m_objDataFilesByOrder
      ' Moving the file at Order 1 rebuilds the list as it was, so nothing is renumbered and the
      ' function returns False.
      If objTempDataFile.Order + 1 >= objDataFile.Order And Not objTempDataFile.Order = objDataFile.Order Then
        lstData.Add(objTempDataFile)
      End If
    Next

    ' Renumber the items according to their list order.
    blnMoved = False
    intOrder = 1
    For Each objTempDataFile In lstData
      ' Only files whose position changed are renumbered and saved, one SaveDataFile each. In the
      ' example, the moved file becomes 2 and its neighbour becomes 3.
      If objTempDataFile.Order <> intOrder Then
        objTempDataFile.Order = intOrder
        Me.SaveDataFile(objTempDataFile)
        blnMoved = True
      End If

      intOrder += 1
    Next

    ' Set the new list.
    m_objDataFilesByOrder = lstData

    ' The order list was replaced even when nothing moved; the name and ID indexes need no change
    ' for a move.
    Return blnMoved
  End Function

  ''' <summary>
  ''' Move the datafile down one place.
  ''' </summary>
  ''' <param name="objDataFile">The datafile to move.</param>
  ''' <returns>True if the datafile has been moved.</returns>
  Public Function MoveDataFileDown(ByVal objDataFile As DataFile) As Boolean
    Dim lstData As New List(Of DataFile)
    Dim objTempDataFile As DataFile
    Dim intOrder As Integer
    Dim blnMoved As Boolean

    ' Create a new list with the new order.
    For Each objTempDataFile In m_objDataFilesByOrder
      ' With Orders 1 to 4 and the file at 2 moving down, this pass takes Orders 1 and 3, the
      ' moved file follows, and the next pass adds 4, giving 1, 3, 2, 4. Moving the last file
      ' rebuilds the same list, so nothing is saved.
      If objTempDataFile.Order <= objDataFile.Order + 1 AndAlso
         objTempDataFile.Order <> objDataFile.Order Then
        lstData.Add(objTempDataFile)
      End If
    Next

    lstData.Add(objDataFile)

    For Each objTempDataFile In m_objDataFilesByOrder
      If objTempDataFile.Order > objDataFile.Order + 1 Then
        lstData.Add(objTempDataFile)
      End If
    Next

    ' Renumber the items according to their list order.
    blnMoved = False
    intOrder = 1
    For Each objTempDataFile In lstData
      ' As in MoveDataFileUp, only files whose position changed are renumbered and saved, and any
      ' change makes the result True.
      If objTempDataFile.Order <> intOrder Then
        objTempDataFile.Order = intOrder
        Me.SaveDataFile(objTempDataFile)
        blnMoved = True
      End If

      intOrder += 1
    Next

    ' Set the new list.
    m_objDataFilesByOrder = lstData

    Return blnMoved
  End Function

  Public Function GetMasterDataFileCompanyName() As String

    ' Returns an empty string when no master is cached; no search for a master is made here.
    If m_objMasterDataFile IsNot Nothing Then
      Return m_objMasterDataFile.DataFileCompanyName
    Else
      Return ""
    End If

  End Function

  Public Function GetMasterCurrentFinancialYear() As Integer
    Dim intYear As Integer

    If m_objMasterDataFile IsNot Nothing Then
      intYear = m_objMasterDataFile.CurrentFinancialYear
      ' A year below 2000, including the 0 loaded for a NULL CurrentFinancialYear, is replaced by
      ' the current calendar year.
      If intYear < 2000 Then
        intYear = Date.Now().Year
      End If
      Return intYear
    Else
      Return Date.Now().Year
    End If

  End Function

  Public Function GetMasterLastMonthInFinancialYear() As Integer

    If m_objMasterDataFile IsNot Nothing Then
      Return m_objMasterDataFile.LastMonthInFinancialYear
    Else
      ' Without a master the month falls back to 6; with one, its stored value is returned even
      ' when it is 0.
      Return 6
    End If

  End Function

#End Region

#Region "Conversion Methods"

  ''' <summary>
  ''' Deletes SYSTEM_CompanyGetDataTables rows whose TableID is not among the required tables. The
  ''' list comes from the active workspace's RequiredTables, not the instance passed to the
  ''' constructor. Tables 3, 7 and 9 build "3,7,9", and only rows for those tables remain. Any
  ''' error, including one from the statement, is swallowed.
  ''' </summary>
  Public Sub RemoveCompanyGetDataTablesNotRequired()
    Dim objWorkspaceDatabase As WorkspaceDatabase = Nothing
    Dim objRequiredTables As RequiredTables
    Dim objTable As Table
    Dim strSQL As String
    Dim strTableIDList As String

    Try
      objRequiredTables = ActiveWorkspace.Singleton().RequiredTables

      strTableIDList = ""
      For Each objTable In objRequiredTables
        If strTableIDList.Length > 0 Then strTableIDList &= ","
        strTableIDList &= objTable.TableID
      Next

      objWorkspaceDatabase = WorkspaceDatabase.Singleton()
      objWorkspaceDatabase.OpenConnection(Nothing)

      strSQL = " DELETE * " & _
               " FROM [SYSTEM_CompanyGetDataTables] " & _
               " WHERE [TableID] NOT IN (" & strTableIDList & ") "
      objWorkspaceDatabase.RunStatement(strSQL, 0, 0, True)

    Catch ex As Exception

    End Try

    Try
      If objWorkspaceDatabase IsNot Nothing Then objWorkspaceDatabase.CloseConnection() : objWorkspaceDatabase = Nothing
    Catch ex As Exception

    End Try

  End Sub

#End Region

#Region "IEnumerable Interface Methods"

  Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
    ' For Each over the collection walks the order list, so files come out in Order sequence,
    ' unlike the count properties, which walk the name index.
    Return m_objDataFilesByOrder.GetEnumerator()
  End Function

#End Region

End Class
