-- The workspace template database, "MelbeTia Workspace.mdb": the SYSTEM_ tables and columns that
-- MelbeTia.Data.Workspace reads and writes, and the seed rows a new workspace starts from. The
-- build turns this text into a SQLite file at Resources/Workspace/System Files/ of the system
-- folder, where a new workspace's files are copied from.

CREATE TABLE SYSTEM_WorkspaceInfos (WorkspaceInfoID INT PRIMARY KEY, Value TEXT);
-- The product and version a new workspace belongs to (ProductName and ProductVersion of the ini).
INSERT INTO SYSTEM_WorkspaceInfos VALUES (1, 'BudgetLink');
INSERT INTO SYSTEM_WorkspaceInfos VALUES (2, '1.0.0');

CREATE TABLE SYSTEM_WorkspaceOptions (WorkspaceOptionID INT PRIMARY KEY, Value TEXT);

CREATE TABLE SYSTEM_Companies (
  CompanyRecordID INTEGER PRIMARY KEY, CompanyName TEXT, [Order] INT, DatafileType TEXT,
  DSN TEXT, Path TEXT, UNCPath TEXT, ServerName TEXT, PortNumber INT, DatabaseName TEXT,
  UserName TEXT, Password TEXT, UseTrustedConnection BIT, NetworkProtocol TEXT, ODBCDriver TEXT,
  AutoDetectedODBCDriver TEXT, MYOBConnectionType INT, MYOBExePath TEXT,
  GALTAREXConnectionType INT, GALTAREXLoginType INT, GALTAREXAccessToken TEXT, GALTAREXRefreshToken TEXT,
  QuickbooksConnectionType INT, XeroConnectionType INT, XeroAccessToken TEXT, XeroAccessTokenSecret TEXT,
  XeroRefreshToken TEXT, XeroRsaSha1PrivateKey TEXT, XeroTenantID TEXT,
  XeroJobsTrackingCategoryID TEXT, XeroJobsTrackingCategoryName TEXT, XeroJobsTrackingCategoryIndex INT,
  XeroCostCentresTrackingCategoryID TEXT, XeroCostCentresTrackingCategoryName TEXT, XeroCostCentresTrackingCategoryIndex INT,
  Master BIT, IsElimination BIT, CurrentFinancialYear SMALLINT, LastMonthInFinancialYear TINYINT,
  DataFileCompanyName TEXT, DataFileSerialNumber TEXT, DataFileVersionNumber TEXT, DataFileServerURL TEXT,
  DataFileGUID TEXT, DataFileLastPurgeDate DATETIME, DataFileLockPeriodDate DATETIME, GetDataState SMALLINT,
  CurrencyID INT, GetDataStartDate DATETIME, GetDataEndDate DATETIME,
  ArchiveHistoricalDataMethod TINYINT, ArchiveHistoricalDataMethodDays INT, ArchiveHistoricalDataMethodDate DATETIME,
  ArchiveHistoricalDataMethodUpdateHistory BIT, LastGetDataDateModified DATETIME, LastGetDataDateRetrieved DATETIME,
  LastGetDataCurrentFinancialYear SMALLINT, LastGetDataLastMonthInFinancialYear TINYINT);

CREATE TABLE SYSTEM_CompanyGetDataTables (
  CompanyRecordID INT, TableID INT, LastGetDataDateRetrieved DATETIME,
  LastGetDataCurrentFinancialYear SMALLINT, LastGetDataLastMonthInFinancialYear TINYINT);

CREATE TABLE SYSTEM_DataWarehouses (
  DataWarehouseID INTEGER PRIMARY KEY AUTOINCREMENT, DataWarehouseName TEXT, DataWarehouseDescription TEXT,
  DataWarehouseType TEXT, DatabasePath TEXT, DatabaseUNCPath TEXT, ODBCDriver TEXT, ServerName TEXT,
  PortNumber INT, DatabaseName TEXT, UserName TEXT, Password TEXT, UseTrustedConnection BIT, Enabled BIT,
  InsertMethod TINYINT, InsertRecordCount INT);

CREATE TABLE SYSTEM_Currencies (
  CurrencyID INTEGER PRIMARY KEY AUTOINCREMENT, CurrencyName TEXT, CurrencyCode TEXT, CurrencySymbol TEXT,
  IsReportingCurrency BIT);

CREATE TABLE SYSTEM_ExchangeRates (ExchangeRateID INTEGER PRIMARY KEY AUTOINCREMENT, CurrencyID INT);

CREATE TABLE SYSTEM_Versions (
  VersionID INTEGER PRIMARY KEY AUTOINCREMENT, VersionName TEXT, VersionType TEXT, PeriodsType TEXT,
  EarningsCalculationType TEXT, VersionOpeningBalanceType INT, VersionDescription TEXT, CommentType TEXT,
  Enabled BIT, Locked BIT, UnlockPassword TEXT, ProfileCode INT);

CREATE TABLE SYSTEM_LinkedVersions (
  SourceVersionID INT, LinkedVersionID INT, AdjustmentType TEXT, AdjustmentFromYear INT, AdjustmentToYear INT);

CREATE TABLE SYSTEM_Budgets (BudgetID INTEGER PRIMARY KEY AUTOINCREMENT, VersionID INT);

CREATE TABLE SYSTEM_CashFlowAgeings (CashFlowAgeingID INTEGER PRIMARY KEY AUTOINCREMENT, VersionID INT);

CREATE TABLE SYSTEM_Comments (CommentID INTEGER PRIMARY KEY AUTOINCREMENT, VersionID INT);

CREATE TABLE SYSTEM_SecurityLogins (
  SecurityLoginID INTEGER PRIMARY KEY AUTOINCREMENT, SecurityLoginName TEXT, SecurityLoginPassword TEXT,
  WorksheetSetID INT, Enabled BIT);

CREATE TABLE SYSTEM_SecurityLoginJobSets (SecurityLoginID INT, JobSetID INT);

CREATE TABLE SYSTEM_FourWeeklyPeriodsSettings (FYear SMALLINT, PeriodIndex SMALLINT, WeeksCount TINYINT);
