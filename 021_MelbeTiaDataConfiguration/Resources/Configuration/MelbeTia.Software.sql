-- MelbeTia.Software.mdb: the installation's workspaces, software options and startup infos.
-- Nothing is seeded: the options take the code's defaults until saved.

CREATE TABLE SYSTEM_Workspaces (
    WorkspaceID INTEGER PRIMARY KEY AUTOINCREMENT,
    WorkspaceName VARCHAR(255),
    WorkspaceDescription TEXT,
    Path VARCHAR(255),
    UNCPath VARCHAR(255),
    AutoUploadEnabled BIT);
CREATE TABLE SYSTEM_SoftwareOptions (SoftwareOptionID TINYINT, Value TEXT);
CREATE TABLE SYSTEM_StartupInfos (StartupInfoID TINYINT, Value TEXT);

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
-- Method 2 (Skip) keeps a workspace name already here; 3 (FindAdd) updates an option already here.
-- Workspace IDs are kept (PreserveAutoIncrement), so the options that name them still hold.
INSERT INTO UPGRADE_Tables VALUES ('SW01', 1, 'Workspaces', 'SYSTEM_Workspaces');
INSERT INTO UPGRADE_Tables VALUES ('SW02', 2, 'Software options', 'SYSTEM_SoftwareOptions');
INSERT INTO UPGRADE_Tables VALUES ('SW03', 3, 'Startup infos', 'SYSTEM_StartupInfos');
INSERT INTO UPGRADE_TableSourceConnections SELECT UpgradeTableID, 1, 'MelbeTia.Software.mdb' FROM UPGRADE_Tables;
INSERT INTO UPGRADE_TableSourceTables SELECT UpgradeTableID, 1, NameOrSQL FROM UPGRADE_Tables;
INSERT INTO UPGRADE_TableUniqueNames VALUES ('SW01', 'MelbeTia.SYSTEM_Workspaces.WorkspaceName', 'WorkspaceName', 2);
INSERT INTO UPGRADE_TableUniqueNames VALUES ('SW02', 'MelbeTia.SYSTEM_SoftwareOptions.SoftwareOptionID', 'SoftwareOptionID', 3);
INSERT INTO UPGRADE_TableUniqueNames VALUES ('SW03', 'MelbeTia.SYSTEM_StartupInfos.StartupInfoID', 'StartupInfoID', 3);
INSERT INTO UPGRADE_TablePrimaryIDs VALUES ('SW01', 'MelbeTia.SYSTEM_Workspaces.WorkspaceID', 'WorkspaceID', 1);
