-- The workspace template database's upgrade rules: read after "MelbeTia Workspace.sql" of 007 into
-- the same template. An old workspace database is found as MelbeTia Workspace.mdb or, older, BudgetLink Data.mdb.
-- The upgrade rules that UpgradeAlgorithm reads from this database: the tables it clears, and the
-- tables it fills from an old installation's copy of the database (found by file name), with
-- their unique names, primary and foreign IDs, default, ignored and replaced values.
CREATE TABLE UPGRADE_ClearTables ([Index] INT, Caption TEXT, NameOrSQL TEXT);
CREATE TABLE UPGRADE_Tables (UpgradeTableID TEXT, [Index] INT, Caption TEXT, NameOrSQL TEXT);
CREATE TABLE UPGRADE_TableSourceConnections (UpgradeTableID TEXT, [Index] INT, SourceConnectionPath TEXT);
CREATE TABLE UPGRADE_TableSourceTables (UpgradeTableID TEXT, [Index] INT, NameOrSQL TEXT);
CREATE TABLE UPGRADE_TableUniqueNames (UpgradeTableID TEXT, UpgradeTableUniqueNameID TEXT, FieldName TEXT, Method TINYINT);
CREATE TABLE UPGRADE_TablePrimaryIDs (UpgradeTableID TEXT, UpgradeTablePrimaryID TEXT, FieldName TEXT, PreserveAutoIncrement BIT);
CREATE TABLE UPGRADE_TableForeignIDs (UpgradeTableID TEXT, UpgradeTablePrimaryID TEXT, ForeignFieldName TEXT, AllowNull BIT, DefaultValue TEXT, RequiredFieldName TEXT);
CREATE TABLE UPGRADE_TableDefaultFields (UpgradeTableID TEXT, [Index] INT, SourceFieldName TEXT, DestinationFieldName TEXT);
CREATE TABLE UPGRADE_TableDefaultValues (UpgradeTableID TEXT, FieldName TEXT, DefaultValue TEXT, Algorithm TINYINT);
CREATE TABLE UPGRADE_TableIgnoreFields (UpgradeTableID TEXT, FieldName TEXT, ResetValue TEXT);
CREATE TABLE UPGRADE_TableReplaceValues (UpgradeTableID TEXT, [Index] INT, SourceFieldName TEXT, SourceValue TEXT, DestinationFieldName TEXT, DestinationValue TEXT);
-- Each table is cleared, then filled from the old one in this order, so that the IDs a table
-- refers to were paired before it: data files after currencies, versions before what names them.
INSERT INTO UPGRADE_Tables VALUES ('WS01', 1, 'Currencies', 'SYSTEM_Currencies');
INSERT INTO UPGRADE_Tables VALUES ('WS02', 2, 'Data files', 'SYSTEM_Companies');
INSERT INTO UPGRADE_Tables VALUES ('WS03', 3, 'Data file tables', 'SYSTEM_CompanyGetDataTables');
INSERT INTO UPGRADE_Tables VALUES ('WS04', 4, 'Exchange rates', 'SYSTEM_ExchangeRates');
INSERT INTO UPGRADE_Tables VALUES ('WS05', 5, 'Versions', 'SYSTEM_Versions');
INSERT INTO UPGRADE_Tables VALUES ('WS06', 6, 'Linked versions', 'SYSTEM_LinkedVersions');
INSERT INTO UPGRADE_Tables VALUES ('WS07', 7, 'Budgets', 'SYSTEM_Budgets');
INSERT INTO UPGRADE_Tables VALUES ('WS08', 8, 'Cash flow ageings', 'SYSTEM_CashFlowAgeings');
INSERT INTO UPGRADE_Tables VALUES ('WS09', 9, 'Comments', 'SYSTEM_Comments');
INSERT INTO UPGRADE_Tables VALUES ('WS10', 10, 'Security logins', 'SYSTEM_SecurityLogins');
INSERT INTO UPGRADE_Tables VALUES ('WS11', 11, 'Security login job sets', 'SYSTEM_SecurityLoginJobSets');
INSERT INTO UPGRADE_Tables VALUES ('WS12', 12, 'Four weekly periods settings', 'SYSTEM_FourWeeklyPeriodsSettings');
INSERT INTO UPGRADE_Tables VALUES ('WS13', 13, 'Workspace options', 'SYSTEM_WorkspaceOptions');
INSERT INTO UPGRADE_ClearTables SELECT [Index], Caption, NameOrSQL FROM UPGRADE_Tables;
INSERT INTO UPGRADE_TableSourceConnections SELECT UpgradeTableID, 1, 'MelbeTia Workspace.mdb' FROM UPGRADE_Tables;
INSERT INTO UPGRADE_TableSourceConnections SELECT UpgradeTableID, 2, 'BudgetLink Data.mdb' FROM UPGRADE_Tables;
INSERT INTO UPGRADE_TableSourceTables SELECT UpgradeTableID, 1, NameOrSQL FROM UPGRADE_Tables;
INSERT INTO UPGRADE_TablePrimaryIDs VALUES ('WS01', 'MelbeTia.SYSTEM_Currencies.CurrencyID', 'CurrencyID', 0);
INSERT INTO UPGRADE_TablePrimaryIDs VALUES ('WS02', 'MelbeTia.SYSTEM_Companies.CompanyRecordID', 'CompanyRecordID', 0);
INSERT INTO UPGRADE_TablePrimaryIDs VALUES ('WS05', 'MelbeTia.SYSTEM_Versions.VersionID', 'VersionID', 0);
INSERT INTO UPGRADE_TablePrimaryIDs VALUES ('WS10', 'MelbeTia.SYSTEM_SecurityLogins.SecurityLoginID', 'SecurityLoginID', 0);
INSERT INTO UPGRADE_TableForeignIDs VALUES ('WS02', 'MelbeTia.SYSTEM_Currencies.CurrencyID', 'CurrencyID', 1, NULL, NULL);
INSERT INTO UPGRADE_TableForeignIDs VALUES ('WS03', 'MelbeTia.SYSTEM_Companies.CompanyRecordID', 'CompanyRecordID', 0, NULL, NULL);
INSERT INTO UPGRADE_TableForeignIDs VALUES ('WS04', 'MelbeTia.SYSTEM_Currencies.CurrencyID', 'CurrencyID', 0, NULL, NULL);
INSERT INTO UPGRADE_TableForeignIDs VALUES ('WS06', 'MelbeTia.SYSTEM_Versions.VersionID', 'SourceVersionID', 0, NULL, NULL);
INSERT INTO UPGRADE_TableForeignIDs VALUES ('WS06', 'MelbeTia.SYSTEM_Versions.VersionID', 'LinkedVersionID', 0, NULL, NULL);
INSERT INTO UPGRADE_TableForeignIDs VALUES ('WS07', 'MelbeTia.SYSTEM_Versions.VersionID', 'VersionID', 0, NULL, NULL);
INSERT INTO UPGRADE_TableForeignIDs VALUES ('WS08', 'MelbeTia.SYSTEM_Versions.VersionID', 'VersionID', 0, NULL, NULL);
INSERT INTO UPGRADE_TableForeignIDs VALUES ('WS09', 'MelbeTia.SYSTEM_Versions.VersionID', 'VersionID', 0, NULL, NULL);
INSERT INTO UPGRADE_TableForeignIDs VALUES ('WS11', 'MelbeTia.SYSTEM_SecurityLogins.SecurityLoginID', 'SecurityLoginID', 0, NULL, NULL);
