-- MelbeTia.Definitions.mdb: one empty table per SYSTEM_Tables row of the configuration database,
-- the shapes that data warehouse tables are created from (an INTEGER PRIMARY KEY AUTOINCREMENT
-- column is read as an AutoNumber, VARCHAR(n) as text of that size).
-- Each keeps CompanyRecordID, the data file a row is of, by which GetDataProcess.RemoveCachedData
-- deletes rows. STANDARD_DataFileInformation: the company details that the code reads from a data
-- file's DataFileInformation table. STANDARD_Accounts: an ID and a name.

CREATE TABLE STANDARD_DataFileInformation (
    CompanyRecordID INT,
    CompanyName VARCHAR(255),
    SerialNumber VARCHAR(255),
    DataFileVersion VARCHAR(255),
    CurrentFinancialYear INT,
    LastMonthInFinancialYear INT);

CREATE TABLE STANDARD_Accounts (
    AccountID INTEGER PRIMARY KEY AUTOINCREMENT,
    CompanyRecordID INT,
    AccountName VARCHAR(255));
