-- Patient cases (studies): the study tree, adding, closing, reopening, transferring and deleting a case, its properties
-- and lookups, access checks and grants (008 PTCase; 007 ClinicDocumentTree, PatientNode, StudyNode, PtCaseDialog,
-- CaseSelector, TransferCaseDialog, ReopenCaseDialog, GrantAccessDialog). Status 9999 is closed, 8888 reopened.
DELIMITER $$

-- A user's access to a case: 0 none, 1 read, 3 modify, 255 full control. A system administrator (user type 255) has
-- full control; others have their permission for the case type (UserCasePermission) where they reach the case:
-- every case with access level 2; with level 1 the cases of their institutions and those granted to them; cases
-- they registered; and cases granted to their access groups (read only unless the grant allows updates).
CREATE OR REPLACE FUNCTION fn_CaseAccess(CaseID INT, UserID INT) RETURNS SMALLINT
READS SQL DATA
BEGIN
    DECLARE userType, accessLevel, homeInst, caseType, caseInst, perm SMALLINT;
    DECLARE creator INT;
    SELECT u.UserType, u.AccessLevel, u.HomeInstitutionID INTO userType, accessLevel, homeInst
    FROM SystemUser u WHERE u.UserID = UserID;
    SELECT c.CaseTypeID, c.InstitutionID, IFNULL(c.CreatedBy, p.CreatedBy) INTO caseType, caseInst, creator
    FROM PTCase c JOIN Patient p ON p.PatientID = c.PatientID WHERE c.CaseID = CaseID;
    IF userType IS NULL OR caseType IS NULL THEN
        RETURN 0;
    END IF;
    IF userType = 255 THEN
        RETURN 255;
    END IF;
    SET perm = IFNULL((SELECT p.AccessPermission FROM UserCasePermission p WHERE p.UserID = UserID AND p.CaseTypeID = caseType), 0);
    IF perm = 0 THEN
        RETURN 0;
    END IF;
    IF accessLevel >= 2 OR creator = UserID THEN
        RETURN perm;
    END IF;
    IF accessLevel >= 1 AND (caseInst = homeInst
            OR caseInst IN (SELECT ui.InstitutionID FROM UserInstitution ui WHERE ui.UserID = UserID)
            OR EXISTS (SELECT 1 FROM PTCaseAccess a WHERE a.CaseID = CaseID AND (a.InstitutionID = homeInst
                       OR a.InstitutionID IN (SELECT ui.InstitutionID FROM UserInstitution ui WHERE ui.UserID = UserID)))) THEN
        RETURN perm;
    END IF;
    IF EXISTS (SELECT 1 FROM PTCaseAccess a JOIN AccessGroupMember m ON m.GroupID = a.GroupID
               WHERE a.CaseID = CaseID AND m.UserID = UserID AND a.CanUpdate) THEN
        RETURN perm;
    END IF;
    IF EXISTS (SELECT 1 FROM PTCaseAccess a JOIN AccessGroupMember m ON m.GroupID = a.GroupID
               WHERE a.CaseID = CaseID AND m.UserID = UserID) THEN
        RETURN LEAST(perm, 1);
    END IF;
    RETURN 0;
END$$

-- Whether the user may open new cases of the case type at the institution: the type is active, the institution
-- takes part in the study, and the user is a system administrator or may modify cases of the type.
CREATE OR REPLACE FUNCTION fn_CanAddCaseType(UserID INT, CaseTypeID SMALLINT, InstitutionID SMALLINT) RETURNS BOOLEAN
READS SQL DATA
BEGIN
    RETURN EXISTS (SELECT 1 FROM CaseType ct WHERE ct.CaseTypeID = CaseTypeID AND ct.RowIsActive)
       AND EXISTS (SELECT 1 FROM InstitutionStudy s WHERE s.InstitutionID = InstitutionID AND s.CaseTypeID = CaseTypeID)
       AND (EXISTS (SELECT 1 FROM SystemUser u WHERE u.UserID = UserID AND u.UserType = 255)
            OR EXISTS (SELECT 1 FROM UserCasePermission p WHERE p.UserID = UserID AND p.CaseTypeID = CaseTypeID AND p.AccessPermission >= 3));
END$$

-- ---- the study tree ----

CREATE OR REPLACE PROCEDURE usp_GetPatientCaseList(PatientID INT)
BEGIN
    SELECT ct.CaseTypeName, ct.CaseTypeNameZh, c.Status, i.InstitutionAbbrev, i.InstitutionName, i.InstitutionID,
           c.DiseaseType, c.DiseaseValve, c.DiseaseSeverity, c.ProcType, c.VinV, c.VinVPosition, c.CaseTypeID, c.CaseID
    FROM PTCase c JOIN CaseType ct ON ct.CaseTypeID = c.CaseTypeID JOIN Institution i ON i.InstitutionID = c.InstitutionID
    WHERE c.PatientID = PatientID
    ORDER BY c.StartDate, c.CaseID;
END$$

-- The institutions holding the patient's open (IsOpened 1) or closed cases that the user may see.
CREATE OR REPLACE PROCEDURE pesp_GetInstitutionsWithCases(PatientID INT, IsOpened INT, CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    SELECT i.InstitutionID, i.InstitutionAbbrev, i.InstitutionName
    FROM Institution i
    WHERE EXISTS (SELECT 1 FROM PTCase c WHERE c.PatientID = PatientID AND c.InstitutionID = i.InstitutionID
                  AND (c.Status <> 9999) = (IsOpened = 1) AND fn_CaseAccess(c.CaseID, CurrentUserID) > 0)
    ORDER BY i.InstitutionID = CurrentUserInstitution DESC, i.InstitutionName;
END$$

CREATE OR REPLACE PROCEDURE pesp_GetPatientInstitutionCaseList(PatientID INT, InstitutionID INT, IsActive INT)
BEGIN
    SELECT ct.CaseTypeName, ct.CaseTypeNameZh, c.CaseTypeID, c.CaseID
    FROM PTCase c JOIN CaseType ct ON ct.CaseTypeID = c.CaseTypeID
    WHERE c.PatientID = PatientID AND c.InstitutionID = InstitutionID AND (c.Status <> 9999) = (IsActive = 1)
    ORDER BY c.StartDate, c.CaseID;
END$$

CREATE OR REPLACE PROCEDURE cssp_GetCaseNumberByStatus(PatientID INT, CaseStatus INT)
BEGIN
    DECLARE n INT;
    SET n = (SELECT COUNT(*) FROM PTCase c WHERE c.PatientID = PatientID AND c.Status = CaseStatus);
    SELECT n AS CaseNumber;
END$$

-- ---- case types and institutions ----

-- The case types the user may open a case of at the home institution.
CREATE OR REPLACE PROCEDURE cssp_GetAvailableCaseTypes(CurrentUserID INT)
BEGIN
    SELECT ct.CaseTypeID, ct.CaseTypeName
    FROM CaseType ct
    WHERE fn_CanAddCaseType(CurrentUserID, ct.CaseTypeID, (SELECT u.HomeInstitutionID FROM SystemUser u WHERE u.UserID = CurrentUserID))
    ORDER BY ct.CaseTypeID;
END$$

CREATE OR REPLACE PROCEDURE cssp_GetCaseTypeNameByID(CaseTypeID SMALLINT)
BEGIN
    SELECT ct.CaseTypeName, ct.CaseTypeNameZh FROM CaseType ct WHERE ct.CaseTypeID = CaseTypeID;
END$$

CREATE OR REPLACE PROCEDURE usp_GetActiveInstitutions()
BEGIN
    SELECT i.InstitutionID AS ID, i.InstitutionName AS Name FROM Institution i WHERE i.RowIsActive ORDER BY i.InstitutionName;
END$$

-- ---- adding, closing, reopening, transferring and deleting a case ----

CREATE OR REPLACE PROCEDURE cssp_AddAPTCase(CaseTypeID SMALLINT, PatientID INT, StartDate DATETIME(3), InstitutionID SMALLINT,
    OUT CaseID INT)
BEGIN
    INSERT INTO PTCase (PatientID, CaseTypeID, InstitutionID, StartDate, Status, GUID, CreateTime)
    VALUES (PatientID, CaseTypeID, InstitutionID, StartDate, 1, UUID(), UTC_TIMESTAMP(3));
    SET CaseID = LAST_INSERT_ID();
    CALL cssp_InsertEventLog(1, 3, 10, 1, NULL, PatientID, CaseID, InstitutionID, NULL);
END$$

CREATE OR REPLACE PROCEDURE cssp_CloseAPTCase(CaseID INT)
BEGIN
    UPDATE PTCase c SET c.Status = 9999, c.CloseDate = UTC_TIMESTAMP(3) WHERE c.CaseID = CaseID;
    CALL cssp_InsertEventLog(1, 3, 10, 16, NULL, (SELECT c.PatientID FROM PTCase c WHERE c.CaseID = CaseID), CaseID,
        (SELECT c.InstitutionID FROM PTCase c WHERE c.CaseID = CaseID), NULL);
END$$

-- Reopens a closed case; the comment is kept in the audit log with the user who reopened it.
CREATE OR REPLACE PROCEDURE cssp_ReopenCase(CaseID INT, InstitutionID SMALLINT, CurrentUserID INT, UserName VARCHAR(100),
    Comments LONGTEXT)
BEGIN
    UPDATE PTCase c SET c.Status = 8888, c.CloseDate = NULL WHERE c.CaseID = CaseID;
    CALL cssp_InsertEventLog(1, 3, 10, 18, CurrentUserID, (SELECT c.PatientID FROM PTCase c WHERE c.CaseID = CaseID), CaseID,
        InstitutionID, CONCAT('<ReopenCase><UserName>', fn_XmlText(UserName), '</UserName><Comments>', fn_XmlText(Comments),
        '</Comments></ReopenCase>'));
END$$

CREATE OR REPLACE FUNCTION fn_XmlText(value LONGTEXT) RETURNS LONGTEXT
DETERMINISTIC
BEGIN
    RETURN REPLACE(REPLACE(REPLACE(IFNULL(value, ''), '&', '&amp;'), '<', '&lt;'), '>', '&gt;');
END$$

CREATE OR REPLACE PROCEDURE cssp_TransferAPTCase(CaseID INT, FromInstitutionID SMALLINT, ToInstitutionID SMALLINT)
BEGIN
    UPDATE PTCase c SET c.InstitutionID = ToInstitutionID WHERE c.CaseID = CaseID AND c.InstitutionID = FromInstitutionID;
    IF ROW_COUNT() > 0 THEN
        CALL cssp_InsertEventLog(1, 3, 10, 15, NULL, (SELECT c.PatientID FROM PTCase c WHERE c.CaseID = CaseID), CaseID,
            ToInstitutionID, CONCAT('<TransferCase><From>', FromInstitutionID, '</From><To>', ToInstitutionID, '</To></TransferCase>'));
    END IF;
END$$

-- Deletes the case with its forms, documents, questions and grants.
CREATE OR REPLACE PROCEDURE cssp_DeleteAPTCase(CaseID INT)
BEGIN
    DECLARE patientID INT;
    DECLARE institutionID SMALLINT;
    SELECT c.PatientID, c.InstitutionID INTO patientID, institutionID FROM PTCase c WHERE c.CaseID = CaseID;
    DELETE a FROM QAAnswer a JOIN QAQuestion q ON q.QuestionID = a.QuestionID JOIN PTForm f ON f.FormID = q.FormID WHERE f.CaseID = CaseID;
    DELETE q FROM QAQuestion q JOIN PTForm f ON f.FormID = q.FormID WHERE f.CaseID = CaseID;
    DELETE FROM PTForm WHERE PTForm.CaseID = CaseID;
    DELETE FROM PTDocument WHERE PTDocument.CaseID = CaseID;
    DELETE FROM PTCaseAccess WHERE PTCaseAccess.CaseID = CaseID;
    DELETE FROM PTCase WHERE PTCase.CaseID = CaseID;
    CALL cssp_InsertEventLog(1, 3, 10, 3, NULL, patientID, CaseID, institutionID, NULL);
END$$

-- ---- case properties (PtCaseDialog, StudyPropertiesDataSet) ----

CREATE OR REPLACE PROCEDURE cssp_GetAPTCaseByID(CaseID INT)
BEGIN
    SELECT c.CaseTypeID, c.ScreeningID, c.StudyID, i.InstitutionName, c.JValveUsed, c.Status, c.StudyProtocolID, c.DiseaseType,
           c.DiseaseValve, c.DiseaseSeverity, c.ProcType, c.FAS, c.PPS, c.SS, c.AccessType, c.VMorphology, c.BicuspidType,
           c.ProcStatus, c.ProcReason, c.OHSRisks, c.VinV, c.VinVPosition, c.MACE, c.SAE, c.DeceasedDate
    FROM PTCase c JOIN Institution i ON i.InstitutionID = c.InstitutionID
    WHERE c.CaseID = CaseID;
END$$

-- StudyProtocolID 0 means none.
CREATE OR REPLACE PROCEDURE cssp_UpdateAPTCase(CaseID INT, CaseTypeID SMALLINT, ScreeningID VARCHAR(50), StudyID VARCHAR(50),
    JValveUsed BOOLEAN, Status INT, StudyProtocolID INT, DiseaseType VARCHAR(100), DiseaseValve VARCHAR(100),
    DiseaseSeverity VARCHAR(100), ProcType VARCHAR(200), FAS BOOLEAN, PPS BOOLEAN, SS BOOLEAN, AccessType VARCHAR(20),
    VMorphology VARCHAR(20), BicuspidType VARCHAR(50), ProcStatus VARCHAR(50), ProcReason VARCHAR(50), OHSRisks VARCHAR(50),
    VinV BOOLEAN, VinVPosition VARCHAR(50), MACE BOOLEAN, SAE BOOLEAN, DeceasedDate DATETIME(3), CurrentUserID INT,
    CurrentUserInstitution INT)
BEGIN
    UPDATE PTCase c SET c.CaseTypeID = CaseTypeID, c.ScreeningID = ScreeningID, c.StudyID = StudyID,
        c.JValveUsed = IFNULL(JValveUsed, FALSE), c.Status = Status, c.StudyProtocolID = NULLIF(StudyProtocolID, 0),
        c.DiseaseType = DiseaseType, c.DiseaseValve = DiseaseValve, c.DiseaseSeverity = DiseaseSeverity, c.ProcType = ProcType,
        c.FAS = IFNULL(FAS, FALSE), c.PPS = IFNULL(PPS, FALSE), c.SS = IFNULL(SS, FALSE), c.AccessType = AccessType,
        c.VMorphology = VMorphology, c.BicuspidType = BicuspidType, c.ProcStatus = ProcStatus, c.ProcReason = ProcReason,
        c.OHSRisks = OHSRisks, c.VinV = IFNULL(VinV, FALSE), c.VinVPosition = VinVPosition, c.MACE = IFNULL(MACE, FALSE),
        c.SAE = IFNULL(SAE, FALSE), c.DeceasedDate = DeceasedDate,
        c.CloseDate = IF(Status = 9999, IFNULL(c.CloseDate, UTC_TIMESTAMP(3)), NULL)
    WHERE c.CaseID = CaseID;
    CALL cssp_InsertEventLog(1, 3, 10, 2, CurrentUserID, (SELECT c.PatientID FROM PTCase c WHERE c.CaseID = CaseID), CaseID,
        CurrentUserInstitution, NULL);
END$$

CREATE OR REPLACE PROCEDURE cssp_GetCaseStatus(CaseID INT)
BEGIN
    SELECT c.Status FROM PTCase c WHERE c.CaseID = CaseID;
END$$

CREATE OR REPLACE PROCEDURE cssp_GetCaseProperties(CaseID INT)
BEGIN
    SELECT c.CaseProperties FROM PTCase c WHERE c.CaseID = CaseID;
END$$

CREATE OR REPLACE PROCEDURE cssp_UpdateCaseProperties(CaseID INT, CaseProperties LONGTEXT)
BEGIN
    UPDATE PTCase c SET c.CaseProperties = CaseProperties WHERE c.CaseID = CaseID;
END$$

CREATE OR REPLACE PROCEDURE usp_GetDiseaseTypes()
BEGIN
    SELECT l.`Desc` FROM CaseLookup l WHERE l.CategoryID = 1 AND l.RowActive ORDER BY l.SortOrder, l.`Desc`;
END$$

CREATE OR REPLACE PROCEDURE usp_GetDiseaseValves()
BEGIN
    SELECT l.`Desc`, l.RowActive FROM CaseLookup l WHERE l.CategoryID = 2 ORDER BY l.SortOrder, l.`Desc`;
END$$

CREATE OR REPLACE PROCEDURE usp_GetDiseaseSeverities()
BEGIN
    SELECT l.`Desc`, l.RowActive FROM CaseLookup l WHERE l.CategoryID = 3 ORDER BY l.SortOrder, l.`Desc`;
END$$

CREATE OR REPLACE PROCEDURE usp_GetAccessTypes()
BEGIN
    SELECT l.Code AS AccessType, l.`Desc` FROM CaseLookup l WHERE l.CategoryID = 4 AND l.RowActive ORDER BY l.SortOrder, l.`Desc`;
END$$

-- ---- access checks and grants ----

CREATE OR REPLACE PROCEDURE cssp_CanAccessCase(CaseID INT, CurrentUserID INT)
BEGIN
    SELECT fn_CaseAccess(CaseID, CurrentUserID) AS AccessPermission;
END$$

-- A closed case, or one the user may not modify, is read-only; no row for a case that does not exist.
CREATE OR REPLACE PROCEDURE cssp_IsCaseReadOnly(CaseID INT, CurrentUserID INT)
BEGIN
    SELECT (c.Status = 9999 OR fn_CaseAccess(c.CaseID, CurrentUserID) < 3) AS IsReadOnly FROM PTCase c WHERE c.CaseID = CaseID;
END$$

-- How far the user owns the case: registered the case or its patient.
CREATE OR REPLACE PROCEDURE cssp_IsUserOwnedPtCase(CaseID INT, CurrentUserID INT)
BEGIN
    DECLARE n INT;
    SET n = (SELECT COUNT(*) FROM PTCase c JOIN Patient p ON p.PatientID = c.PatientID
             WHERE c.CaseID = CaseID AND (c.CreatedBy = CurrentUserID OR p.CreatedBy = CurrentUserID));
    SELECT n AS Owned;
END$$

CREATE OR REPLACE PROCEDURE cssp_GetAccessGroups()
BEGIN
    SELECT g.GroupID, g.GroupName FROM AccessGroup g ORDER BY g.GroupName;
END$$

CREATE OR REPLACE PROCEDURE cssp_GrantAccessToAccessGroup(CaseID INT, GroupID SMALLINT, CanUpdate BOOLEAN, MetaData LONGTEXT,
    CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    DELETE FROM PTCaseAccess WHERE PTCaseAccess.CaseID = CaseID AND PTCaseAccess.GroupID = GroupID;
    INSERT INTO PTCaseAccess (CaseID, GroupID, CanUpdate, MetaData, GrantedBy, GrantTime)
    VALUES (CaseID, GroupID, IFNULL(CanUpdate, FALSE), MetaData, CurrentUserID, UTC_TIMESTAMP(3));
    CALL cssp_InsertEventLog(1, 2, 10, 8, CurrentUserID, (SELECT c.PatientID FROM PTCase c WHERE c.CaseID = CaseID), CaseID,
        CurrentUserInstitution, MetaData);
END$$

CREATE OR REPLACE PROCEDURE cssp_GrantAccessToInstitution(CaseID INT, InstitutionID SMALLINT, MetaData LONGTEXT,
    CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    DELETE FROM PTCaseAccess WHERE PTCaseAccess.CaseID = CaseID AND PTCaseAccess.InstitutionID = InstitutionID;
    INSERT INTO PTCaseAccess (CaseID, InstitutionID, CanUpdate, MetaData, GrantedBy, GrantTime)
    VALUES (CaseID, InstitutionID, TRUE, MetaData, CurrentUserID, UTC_TIMESTAMP(3));
    CALL cssp_InsertEventLog(1, 2, 10, 8, CurrentUserID, (SELECT c.PatientID FROM PTCase c WHERE c.CaseID = CaseID), CaseID,
        CurrentUserInstitution, MetaData);
END$$

DELIMITER ;
