-- The audit log and its lookups. LogTime is UTC.
CREATE TABLE ELLevel (LevelID TINYINT UNSIGNED NOT NULL PRIMARY KEY, LevelName VARCHAR(50) NOT NULL);
CREATE TABLE ELCategory (CategoryID TINYINT UNSIGNED NOT NULL PRIMARY KEY, CategoryName VARCHAR(50) NOT NULL);
CREATE TABLE ELSource (SourceID SMALLINT NOT NULL PRIMARY KEY, SourceName VARCHAR(50) NOT NULL);
CREATE TABLE ELAccessType (AccessTypeID TINYINT UNSIGNED NOT NULL PRIMARY KEY, AccessTypeName VARCHAR(50) NOT NULL);

CREATE TABLE EventLog (
    EventLogID BIGINT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    LogTime DATETIME(3) NOT NULL,
    LevelID TINYINT UNSIGNED NOT NULL,
    CategoryID TINYINT UNSIGNED NOT NULL,
    SourceID SMALLINT NOT NULL,
    AccessTypeID TINYINT UNSIGNED NOT NULL,
    PersonID INT NULL,
    PatientID INT NULL,
    EntityID INT NULL,
    InstitutionID SMALLINT NULL,
    EventData LONGTEXT NULL
);

CREATE VIEW vEventLog AS
SELECT e.EventLogID, e.LogTime, l.LevelName AS `Level`, c.CategoryName AS Category, s.SourceName AS Source,
       a.AccessTypeName AS AccessType, COALESCE(p.DisplayName, u.UserName) AS `User`, e.PatientID, e.EntityID,
       i.InstitutionName AS Institution, e.EventData,
       e.LevelID, e.CategoryID, e.SourceID, e.AccessTypeID, e.PersonID, e.InstitutionID
FROM EventLog e
JOIN ELLevel l ON l.LevelID = e.LevelID
JOIN ELCategory c ON c.CategoryID = e.CategoryID
JOIN ELSource s ON s.SourceID = e.SourceID
JOIN ELAccessType a ON a.AccessTypeID = e.AccessTypeID
LEFT JOIN Person p ON p.PersonID = e.PersonID
LEFT JOIN SystemUser u ON u.UserID = e.PersonID
LEFT JOIN Institution i ON i.InstitutionID = e.InstitutionID;
