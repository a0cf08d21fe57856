-- The audit log (002 EventLog, EventLogFilter, EventLogView).
DELIMITER $$

CREATE OR REPLACE PROCEDURE cssp_InsertEventLog(LevelID TINYINT UNSIGNED, CategoryID TINYINT UNSIGNED, SourceID SMALLINT,
    AccessTypeID TINYINT UNSIGNED, PersonID INT, PatientID INT, EntityID INT, InstitutionID SMALLINT, EventData LONGTEXT)
BEGIN
    INSERT INTO EventLog (LogTime, LevelID, CategoryID, SourceID, AccessTypeID, PersonID, PatientID, EntityID, InstitutionID, EventData)
    VALUES (UTC_TIMESTAMP(3), LevelID, CategoryID, SourceID, AccessTypeID, PersonID, PatientID, EntityID, InstitutionID, EventData);
END$$

CREATE OR REPLACE PROCEDURE cssp_GetELLevels()
BEGIN
    SELECT LevelID, LevelName FROM ELLevel ORDER BY LevelID;
END$$

CREATE OR REPLACE PROCEDURE cssp_GetELCategory()
BEGIN
    SELECT CategoryID, CategoryName FROM ELCategory ORDER BY CategoryID;
END$$

CREATE OR REPLACE PROCEDURE cssp_GetELSource()
BEGIN
    SELECT SourceID, SourceName FROM ELSource ORDER BY SourceID;
END$$

CREATE OR REPLACE PROCEDURE cssp_GetELAccessType()
BEGIN
    SELECT AccessTypeID, AccessTypeName FROM ELAccessType ORDER BY AccessTypeID;
END$$

-- Condition is the filter's predicate over vEventLog's id columns, with [name] quoting and the program's
-- culture date text ('12/15/2026 5:00:00 PM' in en-US); both are turned into MariaDB's forms here.
CREATE OR REPLACE PROCEDURE cssp_GetEventLogs(`Condition` LONGTEXT, CurrentUserID INT)
BEGIN
    DECLARE cond LONGTEXT DEFAULT REPLACE(REPLACE(IFNULL(`Condition`, ''), '[', '`'), ']', '`');
    SET cond = REGEXP_REPLACE(cond, '''([0-9]{1,2}/[0-9]{1,2}/[0-9]{4} [0-9]{1,2}:[0-9]{2}:[0-9]{2} [AP]M)''',
                              'STR_TO_DATE(''\\1'', ''%c/%e/%Y %r'')');
    SET @sql = CONCAT('SELECT EventLogID, LogTime, `Level`, Category, Source, AccessType, `User`, PatientID, EntityID, Institution ',
                      'FROM vEventLog', IF(cond = '', '', CONCAT(' WHERE ', cond)), ' ORDER BY EventLogID DESC');
    PREPARE stmt FROM @sql;
    EXECUTE stmt;
    DEALLOCATE PREPARE stmt;
END$$

DELIMITER ;
