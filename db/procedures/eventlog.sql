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
-- culture date text ('12/15/2026 5:00:00 PM' in en-US, '12/15/2026 17:00:00' in the invariant culture);
-- both are turned into MariaDB's forms here.
CREATE OR REPLACE PROCEDURE cssp_GetEventLogs(`Condition` LONGTEXT, CurrentUserID INT)
BEGIN
    DECLARE cond LONGTEXT DEFAULT REPLACE(REPLACE(IFNULL(`Condition`, ''), '[', '`'), ']', '`');
    SET cond = REGEXP_REPLACE(cond, '''([0-9]{1,2}/[0-9]{1,2}/[0-9]{4} [0-9]{1,2}:[0-9]{2}:[0-9]{2} [AP]M)''',
                              'STR_TO_DATE(''\\1'', ''%c/%e/%Y %r'')');
    SET cond = REGEXP_REPLACE(cond, '''([0-9]{1,2}/[0-9]{1,2}/[0-9]{4} [0-9]{1,2}:[0-9]{2}:[0-9]{2})''',
                              'STR_TO_DATE(''\\1'', ''%c/%e/%Y %H:%i:%s'')');
    SET @sql = CONCAT('SELECT EventLogID, LogTime, `Level`, Category, Source, AccessType, `User`, PatientID, EntityID, Institution ',
                      'FROM vEventLog', IF(cond = '', '', CONCAT(' WHERE ', cond)), ' ORDER BY EventLogID DESC');
    PREPARE stmt FROM @sql;
    EXECUTE stmt;
    DEALLOCATE PREPARE stmt;
END$$

-- The PersonID of a name the event-log filter's user box (003 UserNameBox) took from cssp_GetSystemUserList
-- (procedures/admin.sql, column Name).
CREATE OR REPLACE PROCEDURE cssp_GetPersonByDisplayName(DisplayName VARCHAR(300))
BEGIN
    SELECT p.PersonID FROM Person p WHERE p.DisplayName = DisplayName ORDER BY p.PersonID;
END$$

-- Puts a patient data form's logged version (the entry's EventData, EntityID = the form) back into PTForm.
-- The form's data before the restore is logged as a Restore entry, so that it can be restored in turn.
CREATE OR REPLACE PROCEDURE usp_RestoreFormDataFromLog(EventLogID BIGINT, CurrentUserID INT, CurrentUserInstitution SMALLINT)
BEGIN
    DECLARE formID INT;
    DECLARE patientID INT;
    DECLARE formData LONGTEXT;
    SELECT e.EntityID, e.PatientID, e.EventData INTO formID, patientID, formData
    FROM EventLog e WHERE e.EventLogID = EventLogID AND e.SourceID = 11 AND e.EventData IS NOT NULL;
    IF NOT EXISTS (SELECT 1 FROM PTForm f WHERE f.FormID = formID) THEN
        SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'The log entry holds no data of an existing form.';
    END IF;
    INSERT INTO EventLog (LogTime, LevelID, CategoryID, SourceID, AccessTypeID, PersonID, PatientID, EntityID, InstitutionID, EventData)
        SELECT UTC_TIMESTAMP(3), 1, 3, 11, 25, CurrentUserID, patientID, formID, CurrentUserInstitution, f.FormData
        FROM PTForm f WHERE f.FormID = formID;
    UPDATE PTForm f SET f.FormData = formData WHERE f.FormID = formID;
END$$

DELIMITER ;
