-- MelbeTia.Registration.mdb: registration infos and keys. No key is shipped; the code issues its
-- own automatic keys on first start.

CREATE TABLE SYSTEM_RegistrationInfos (RegistrationInfoID INTEGER, Value TEXT);
CREATE TABLE SYSTEM_RegistrationKeys (
    RegistrationKeyID INTEGER PRIMARY KEY AUTOINCREMENT,
    RegistrationKey VARCHAR(255),
    DateCreated DATETIME,
    DateActivated DATETIME);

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
-- Method 3 (FindAdd) updates an info already here; 2 (Skip) keeps a key already here.
INSERT INTO UPGRADE_Tables VALUES ('RG01', 1, 'Registration infos', 'SYSTEM_RegistrationInfos');
INSERT INTO UPGRADE_Tables VALUES ('RG02', 2, 'Registration keys', 'SYSTEM_RegistrationKeys');
INSERT INTO UPGRADE_TableSourceConnections SELECT UpgradeTableID, 1, 'MelbeTia.Registration.mdb' FROM UPGRADE_Tables;
INSERT INTO UPGRADE_TableSourceTables SELECT UpgradeTableID, 1, NameOrSQL FROM UPGRADE_Tables;
INSERT INTO UPGRADE_TableUniqueNames VALUES ('RG01', 'MelbeTia.SYSTEM_RegistrationInfos.RegistrationInfoID', 'RegistrationInfoID', 3);
INSERT INTO UPGRADE_TableUniqueNames VALUES ('RG02', 'MelbeTia.SYSTEM_RegistrationKeys.RegistrationKey', 'RegistrationKey', 2);
