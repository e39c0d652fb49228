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
