-- MelbeTia.Configuration.mdb: the product catalogue that ActiveAppSpace reads (tables, profiles,
-- data file types, licensable reports, system data warehouses, products, editions and their
-- options and links). The build turns this text into the SQLite file of the install layout.

CREATE TABLE SYSTEM_Tables (
    TableID INTEGER PRIMARY KEY AUTOINCREMENT,
    TableName VARCHAR(255),
    TableType INTEGER,
    IDFieldName VARCHAR(255),
    DateFieldName VARCHAR(255),
    QueryPrefix VARCHAR(255),
    SystemDataWarehouseName VARCHAR(255),
    ConversionQueryPrefix VARCHAR(255),
    XeroScope10a VARCHAR(255),
    XeroScope20 VARCHAR(255),
    XeroProvideProgrammaticID VARCHAR(255),
    XeroProvideXmlName VARCHAR(255),
    XeroConsumeProgrammaticID VARCHAR(255),
    XeroConsumeXmlName VARCHAR(255),
    ParentTableID INTEGER);
CREATE TABLE SYSTEM_TableDependencies (TableID INTEGER, SourceTableID INTEGER);
CREATE TABLE SYSTEM_TableDependenciesConversion (TableID INTEGER, SourceTableID INTEGER);
CREATE TABLE SYSTEM_TableUniquenessFields (TableID INTEGER, FieldName VARCHAR(255));
CREATE TABLE SYSTEM_TableDeprecatedNames (TableID INTEGER, DeprecatedName VARCHAR(255));

CREATE TABLE SYSTEM_Profiles (
    ProfileID INTEGER PRIMARY KEY AUTOINCREMENT,
    ProfileName VARCHAR(255),
    ProfileDesc TEXT,
    ProfileCode INTEGER);
CREATE TABLE SYSTEM_ProfilesTables (ProfileID INTEGER, TableID INTEGER, "Update" BIT);

CREATE TABLE SYSTEM_DataFileTypes (
    DataFileTypeID INTEGER PRIMARY KEY AUTOINCREMENT,
    "Order" TINYINT,
    Name VARCHAR(255),
    Caption VARCHAR(255),
    ShortCaption VARCHAR(255),
    Publisher VARCHAR(255),
    FolderName VARCHAR(255),
    DatabaseFileName VARCHAR(255),
    HasSchemaIniFile BIT);
CREATE TABLE SYSTEM_DataFileTypePrefixes (DataFileTypeID INTEGER, Prefix VARCHAR(255));

CREATE TABLE SYSTEM_LicensableReports (
    ReportID INTEGER PRIMARY KEY AUTOINCREMENT,
    ReportName VARCHAR(255),
    ReportCode INTEGER);

CREATE TABLE SYSTEM_SystemDataWarehouses (
    SystemDataWarehouseID INTEGER PRIMARY KEY AUTOINCREMENT,
    SystemDataWarehouseName VARCHAR(255),
    SystemDataWarehouseCode INTEGER);

CREATE TABLE SYSTEM_SystemProducts (
    SystemProductID INTEGER PRIMARY KEY AUTOINCREMENT,
    ProductName VARCHAR(100),
    ProductCode TINYINT,
    SupportWebsite VARCHAR(255));

CREATE TABLE SYSTEM_SystemEditions (
    SystemEditionID INTEGER PRIMARY KEY AUTOINCREMENT,
    SystemProductID INTEGER,
    EditionName VARCHAR(100),
    EditionType VARCHAR(255),
    EditionCode INTEGER,
    EditionDescription TEXT,
    AutoTrialLength INTEGER,
    IsMainEdition BIT,
    IsFreeEdition BIT,
    IsFreeEditionAutoLicensed BIT,
    Rank TINYINT,
    SubscribeURL VARCHAR(255));
CREATE TABLE SYSTEM_SystemOptions (SystemEditionID INTEGER, SystemOptionID INTEGER, Value INTEGER);
CREATE TABLE SYSTEM_LicensedDataFileTypes (SystemEditionID INTEGER, DataFileTypeID INTEGER);
CREATE TABLE SYSTEM_LicensedEditionReports (SystemEditionID INTEGER, ReportID INTEGER);
CREATE TABLE SYSTEM_LicensedEditionProfiles (SystemEditionID INTEGER, ProfileID INTEGER);
CREATE TABLE SYSTEM_LicensedSystemDataWarehouses (SystemEditionID INTEGER, SystemDataWarehouseID INTEGER);

-- Tables of the standard kind (TableType 11), each with its shape in MelbeTia.Definitions.sql:
-- the data file's information, which the code always licenses and caches, and the accounts.
INSERT INTO SYSTEM_Tables (TableID, TableName, TableType) VALUES (1, 'STANDARD_DataFileInformation', 11);
INSERT INTO SYSTEM_Tables (TableID, TableName, TableType) VALUES (2, 'STANDARD_Accounts', 11);

-- Seed: the product named by Platform.ini's ProductName, a free edition that the code licenses
-- itself on first start and a standard edition that it puts on an automatic trial. The built-in
-- editions (Effective, Custom, Additional ...) are written by SystemEditions.Populate itself.
INSERT INTO SYSTEM_DataFileTypes (DataFileTypeID, "Order", Name, Caption, ShortCaption, Publisher, FolderName, DatabaseFileName, HasSchemaIniFile)
    VALUES (5, 1, 'GALTAREX', 'MYOB AccountRight Live (2013 or higher)', 'MYOB AccountRight Live', 'MYOB', 'GALTAREX', '', 0);
INSERT INTO SYSTEM_DataFileTypes (DataFileTypeID, "Order", Name, Caption, ShortCaption, Publisher, FolderName, DatabaseFileName, HasSchemaIniFile)
    VALUES (8, 2, 'Sample', 'Sample Data File', 'Sample', '', 'Sample', '', 0);
INSERT INTO SYSTEM_DataFileTypes (DataFileTypeID, "Order", Name, Caption, ShortCaption, Publisher, FolderName, DatabaseFileName, HasSchemaIniFile)
    VALUES (10, 3, 'Custom', 'Custom Data File', 'Custom', '', 'Custom', '', 0);
INSERT INTO SYSTEM_DataFileTypes (DataFileTypeID, "Order", Name, Caption, ShortCaption, Publisher, FolderName, DatabaseFileName, HasSchemaIniFile)
    VALUES (1, 4, 'MYOB', 'MYOB AccountRight (ODBC)', 'MYOB AccountRight', 'MYOB', 'MYOB', '', 0);
INSERT INTO SYSTEM_DataFileTypes (DataFileTypeID, "Order", Name, Caption, ShortCaption, Publisher, FolderName, DatabaseFileName, HasSchemaIniFile)
    VALUES (6, 5, 'Quickbooks', 'QuickBooks', 'QuickBooks', 'Intuit', 'Quickbooks', '', 0);
INSERT INTO SYSTEM_DataFileTypes (DataFileTypeID, "Order", Name, Caption, ShortCaption, Publisher, FolderName, DatabaseFileName, HasSchemaIniFile)
    VALUES (9, 6, 'XERO', 'Xero', 'Xero', 'Xero', 'XERO', '', 0);
INSERT INTO SYSTEM_DataFileTypes (DataFileTypeID, "Order", Name, Caption, ShortCaption, Publisher, FolderName, DatabaseFileName, HasSchemaIniFile)
    VALUES (3, 7, 'MYOBMAC', 'MYOB AccountRight (Mac)', 'MYOB AccountRight Mac', 'MYOB', 'MYOBMAC', '', 0);
INSERT INTO SYSTEM_DataFileTypes (DataFileTypeID, "Order", Name, Caption, ShortCaption, Publisher, FolderName, DatabaseFileName, HasSchemaIniFile)
    VALUES (4, 8, 'MYOBEXO', 'MYOB EXO Business', 'MYOB EXO', 'MYOB', 'MYOBEXO', '', 0);

INSERT INTO SYSTEM_SystemProducts (SystemProductID, ProductName, ProductCode, SupportWebsite)
    VALUES (1, 'BudgetLink', 1, '');

INSERT INTO SYSTEM_SystemEditions (SystemEditionID, SystemProductID, EditionName, EditionType, EditionCode, EditionDescription, AutoTrialLength, IsMainEdition, IsFreeEdition, IsFreeEditionAutoLicensed, Rank, SubscribeURL)
    VALUES (1, 1, 'BudgetLink Free', 'Core Edition', 101, '', 0, 1, 1, 1, 1, '');
INSERT INTO SYSTEM_SystemEditions (SystemEditionID, SystemProductID, EditionName, EditionType, EditionCode, EditionDescription, AutoTrialLength, IsMainEdition, IsFreeEdition, IsFreeEditionAutoLicensed, Rank, SubscribeURL)
    VALUES (2, 1, 'BudgetLink Standard', 'Core Edition', 102, '', 30, 1, 0, 0, 2, '');

-- Option 156 WorkspaceCount, 130 DataFilesCount, 128 DataWarehouseCount, 129 DataWarehouseTableCount, 7 UseDataWarehousesAccess2003,
-- 126 UseDataWarehousesSQLServer, 155 UseDataWarehousesMySQL, 99 UseMultiCurrencyReporting (currencies) and
-- 153 BudgetVersionCount (versions) (Standard only).
INSERT INTO SYSTEM_SystemOptions (SystemEditionID, SystemOptionID, Value) VALUES (1, 156, 1);
INSERT INTO SYSTEM_SystemOptions (SystemEditionID, SystemOptionID, Value) VALUES (1, 130, 1);
INSERT INTO SYSTEM_SystemOptions (SystemEditionID, SystemOptionID, Value) VALUES (1, 128, 1);
INSERT INTO SYSTEM_SystemOptions (SystemEditionID, SystemOptionID, Value) VALUES (1, 129, 5);
INSERT INTO SYSTEM_SystemOptions (SystemEditionID, SystemOptionID, Value) VALUES (1, 7, 1);
INSERT INTO SYSTEM_SystemOptions (SystemEditionID, SystemOptionID, Value) VALUES (2, 156, 5);
INSERT INTO SYSTEM_SystemOptions (SystemEditionID, SystemOptionID, Value) VALUES (2, 130, 5);
INSERT INTO SYSTEM_SystemOptions (SystemEditionID, SystemOptionID, Value) VALUES (2, 128, 5);
INSERT INTO SYSTEM_SystemOptions (SystemEditionID, SystemOptionID, Value) VALUES (2, 129, 20);
INSERT INTO SYSTEM_SystemOptions (SystemEditionID, SystemOptionID, Value) VALUES (2, 7, 1);
INSERT INTO SYSTEM_SystemOptions (SystemEditionID, SystemOptionID, Value) VALUES (2, 126, 1);
INSERT INTO SYSTEM_SystemOptions (SystemEditionID, SystemOptionID, Value) VALUES (2, 155, 1);
INSERT INTO SYSTEM_SystemOptions (SystemEditionID, SystemOptionID, Value) VALUES (2, 99, 1);
INSERT INTO SYSTEM_SystemOptions (SystemEditionID, SystemOptionID, Value) VALUES (2, 153, 5);

INSERT INTO SYSTEM_LicensedDataFileTypes (SystemEditionID, DataFileTypeID) VALUES (1, 5);
INSERT INTO SYSTEM_LicensedDataFileTypes (SystemEditionID, DataFileTypeID) VALUES (2, 5);
INSERT INTO SYSTEM_LicensedDataFileTypes (SystemEditionID, DataFileTypeID) VALUES (1, 8);
INSERT INTO SYSTEM_LicensedDataFileTypes (SystemEditionID, DataFileTypeID) VALUES (2, 8);
INSERT INTO SYSTEM_LicensedDataFileTypes (SystemEditionID, DataFileTypeID) VALUES (1, 10);
INSERT INTO SYSTEM_LicensedDataFileTypes (SystemEditionID, DataFileTypeID) VALUES (2, 10);
INSERT INTO SYSTEM_LicensedDataFileTypes (SystemEditionID, DataFileTypeID) VALUES (1, 1);
INSERT INTO SYSTEM_LicensedDataFileTypes (SystemEditionID, DataFileTypeID) VALUES (2, 1);
INSERT INTO SYSTEM_LicensedDataFileTypes (SystemEditionID, DataFileTypeID) VALUES (1, 6);
INSERT INTO SYSTEM_LicensedDataFileTypes (SystemEditionID, DataFileTypeID) VALUES (2, 6);
INSERT INTO SYSTEM_LicensedDataFileTypes (SystemEditionID, DataFileTypeID) VALUES (1, 9);
INSERT INTO SYSTEM_LicensedDataFileTypes (SystemEditionID, DataFileTypeID) VALUES (2, 9);
INSERT INTO SYSTEM_LicensedDataFileTypes (SystemEditionID, DataFileTypeID) VALUES (1, 3);
INSERT INTO SYSTEM_LicensedDataFileTypes (SystemEditionID, DataFileTypeID) VALUES (2, 3);
INSERT INTO SYSTEM_LicensedDataFileTypes (SystemEditionID, DataFileTypeID) VALUES (1, 4);
INSERT INTO SYSTEM_LicensedDataFileTypes (SystemEditionID, DataFileTypeID) VALUES (2, 4);
