-- MelbeTia.Registration.mdb: registration infos and keys. No key is shipped; the code issues its
-- own automatic keys on first start.

CREATE TABLE SYSTEM_RegistrationInfos (RegistrationInfoID INTEGER, Value TEXT);
CREATE TABLE SYSTEM_RegistrationKeys (
    RegistrationKeyID INTEGER PRIMARY KEY AUTOINCREMENT,
    RegistrationKey VARCHAR(255),
    DateCreated DATETIME,
    DateActivated DATETIME);
