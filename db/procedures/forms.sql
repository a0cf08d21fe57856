-- A case's data forms: the form slots and multiple forms, opening, saving, renaming, deleting, signing and withdrawing
-- a signature, the form's properties and history (007 FormListView, PtFormListView, StudyNode, ClinicDocumentTree,
-- PTFormAdaptor, FormPropertyPanel, FormPropertyDialog; 008 DataAdaptor, PTForm; 012 FormBase; 005 MedsDataSet).
-- The audit log (source 11, entity = the form) holds the form's data before each update and deletion.
DELIMITER $$

-- ---- form lists ----

-- The case type's single-form slots: the form's ID, or 0 for a form not yet written (left out when ExistOnly is 1).
CREATE OR REPLACE PROCEDURE usp_GetPTCaseFormList(CaseID INT, CaseTypeID SMALLINT, ExistOnly INT, CurrentUserID INT,
    CurrentUserInstitution INT)
BEGIN
    SELECT IFNULL(f.FormID, 0) AS FormID, ft.FormTypeID, ft.FormLabel, IFNULL(f.Locked, FALSE) AS Locked
    FROM FormType ft
    LEFT JOIN PTForm f ON f.FormID = (SELECT MIN(x.FormID) FROM PTForm x WHERE x.CaseID = CaseID AND x.FormTypeID = ft.FormTypeID)
    WHERE ft.CaseTypeID = CaseTypeID AND ft.RowIsActive AND NOT ft.AllowMultiple AND (IFNULL(ExistOnly, 0) = 0 OR f.FormID IS NOT NULL)
    ORDER BY ft.SortOrder, ft.FormTypeID;
END$$

CREATE OR REPLACE PROCEDURE pesp_GetPTCaseFormList(CaseID INT, CaseTypeID SMALLINT, ExistOnly INT, CurrentUserID INT,
    CurrentUserInstitution INT)
BEGIN
    CALL usp_GetPTCaseFormList(CaseID, CaseTypeID, ExistOnly, CurrentUserID, CurrentUserInstitution);
END$$

-- The case type's form types that a case holds several forms of (a folder each).
CREATE OR REPLACE PROCEDURE usp_GetCaseMultipleFormTypes(CaseTypeID SMALLINT, InstitutionID SMALLINT, CaseID INT)
BEGIN
    SELECT ft.FormLabel, ft.FormTypeID FROM FormType ft
    WHERE ft.CaseTypeID = CaseTypeID AND ft.RowIsActive AND ft.AllowMultiple
    ORDER BY ft.SortOrder, ft.FormTypeID;
END$$

CREATE OR REPLACE PROCEDURE pesp_GetCaseMultipleFormTypesA(CaseTypeID SMALLINT, InstitutionID SMALLINT, CaseID INT)
BEGIN
    CALL usp_GetCaseMultipleFormTypes(CaseTypeID, InstitutionID, CaseID);
END$$

-- The case's forms of a multiple form type, after a row with FormID 0 for a new one (left out when ExistOnly is 1).
CREATE OR REPLACE PROCEDURE pesp_GetPTCaseMultiForms(CaseID INT, FormTypeID SMALLINT, ExistOnly INT, CurrentUserID INT,
    CurrentUserInstitution INT)
BEGIN
    SELECT 0 AS FormID, ft.FormLabel AS FormName, FALSE AS Locked, NULL AS EventDate, 0 AS SortKey
    FROM FormType ft WHERE ft.FormTypeID = FormTypeID AND IFNULL(ExistOnly, 0) = 0
    UNION ALL
    SELECT f.FormID, f.FormName, f.Locked, f.EventDate, 1
    FROM PTForm f WHERE f.CaseID = CaseID AND f.FormTypeID = FormTypeID
    ORDER BY SortKey, EventDate, FormID;
END$$

-- ---- opening a form ----

CREATE OR REPLACE PROCEDURE cssp_GetPtFormProperties(FormID INT)
BEGIN
    SELECT f.CaseID, f.FormTypeID, ft.FormName AS FormTypeName, f.FormName, c.PatientID, c.InstitutionID, i.InstitutionAbbrev,
           i.InstitutionName, f.Locked
    FROM PTForm f JOIN PTCase c ON c.CaseID = f.CaseID JOIN Institution i ON i.InstitutionID = c.InstitutionID
    LEFT JOIN FormType ft ON ft.FormTypeID = f.FormTypeID
    WHERE f.FormID = FormID;
END$$

-- UserID is NULL for a form that is not signed; SignatureDate is UTC.
CREATE OR REPLACE PROCEDURE cssp_GetFormSignatureInfo(FormID INT)
BEGIN
    SELECT f.SignedBy AS UserID, f.SignatureDate, COALESCE(p.DisplayName, u.UserName) AS SignedBy
    FROM PTForm f LEFT JOIN SystemUser u ON u.UserID = f.SignedBy LEFT JOIN Person p ON p.PersonID = f.SignedBy
    WHERE f.FormID = FormID AND f.Locked;
END$$

-- The form's data, for a user who may see its case (no row otherwise); the opening is logged.
CREATE OR REPLACE PROCEDURE cssp_OpenPtForm(FormID INT, CurrentUserID INT)
BEGIN
    DECLARE caseID INT;
    SET caseID = (SELECT f.CaseID FROM PTForm f WHERE f.FormID = FormID);
    IF fn_CaseAccess(caseID, CurrentUserID) > 0 THEN
        SELECT f.FormData FROM PTForm f WHERE f.FormID = FormID;
        CALL cssp_InsertEventLog(1, 3, 11, 4, CurrentUserID, (SELECT c.PatientID FROM PTCase c WHERE c.CaseID = caseID), FormID,
            (SELECT u.HomeInstitutionID FROM SystemUser u WHERE u.UserID = CurrentUserID), NULL);
    END IF;
END$$

-- ---- saving, renaming, deleting ----

CREATE OR REPLACE PROCEDURE cssp_AddPTForm(OUT FormID INT, CaseID INT, FormTypeID SMALLINT, FormName VARCHAR(200),
    EventDate DATETIME(3), GUID CHAR(36), FormData LONGTEXT, CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    INSERT INTO PTForm (CaseID, FormTypeID, FormName, EventDate, FormData, GUID, InstitutionID, CreatedBy, CreateTime)
    VALUES (CaseID, FormTypeID, FormName, EventDate, FormData, IFNULL(GUID, UUID()), CurrentUserInstitution, CurrentUserID,
        UTC_TIMESTAMP(3));
    SET FormID = LAST_INSERT_ID();
    CALL cssp_InsertEventLog(1, 3, 11, 1, CurrentUserID, (SELECT c.PatientID FROM PTCase c WHERE c.CaseID = CaseID), FormID,
        CurrentUserInstitution, NULL);
END$$

-- The data before the update goes to the audit log, from where the form's history shows and restores it.
CREATE OR REPLACE PROCEDURE cssp_UpdatePtForm(CaseID INT, FormID INT, FormName VARCHAR(200), EventDate DATETIME(3),
    FormData LONGTEXT, CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    CALL cssp_InsertEventLog(1, 3, 11, 2, CurrentUserID, (SELECT c.PatientID FROM PTCase c WHERE c.CaseID = CaseID), FormID,
        CurrentUserInstitution, (SELECT f.FormData FROM PTForm f WHERE f.FormID = FormID));
    UPDATE PTForm f SET f.FormName = IFNULL(NULLIF(FormName, ''), f.FormName), f.EventDate = EventDate, f.FormData = FormData,
        f.UpdatedBy = CurrentUserID, f.UpdateTime = UTC_TIMESTAMP(3)
    WHERE f.FormID = FormID;
END$$

CREATE OR REPLACE PROCEDURE cssp_RenamePtForm(FormID INT, FormName VARCHAR(200))
BEGIN
    UPDATE PTForm f SET f.FormName = FormName WHERE f.FormID = FormID;
    CALL cssp_InsertEventLog(1, 3, 11, 19, NULL, (SELECT c.PatientID FROM PTForm f JOIN PTCase c ON c.CaseID = f.CaseID
        WHERE f.FormID = FormID), FormID, NULL, NULL);
END$$

-- Deletes the form and its questions; its data goes to the audit log.
CREATE OR REPLACE PROCEDURE cssp_DeleteAPTForm(CaseID INT, FormID INT)
BEGIN
    CALL cssp_InsertEventLog(1, 3, 11, 3, NULL, (SELECT c.PatientID FROM PTCase c WHERE c.CaseID = CaseID), FormID, NULL,
        (SELECT f.FormData FROM PTForm f WHERE f.FormID = FormID AND f.CaseID = CaseID));
    DELETE a FROM QAAnswer a JOIN QAQuestion q ON q.QuestionID = a.QuestionID WHERE q.FormID = FormID;
    DELETE FROM QAQuestion WHERE QAQuestion.FormID = FormID;
    DELETE FROM PTForm WHERE PTForm.FormID = FormID AND PTForm.CaseID = CaseID;
END$$

-- The name a new form of the type gets when it was given none.
CREATE OR REPLACE PROCEDURE cssp_GetFormDefaultName(FormTypeID SMALLINT)
BEGIN
    SELECT ft.FormLabel FROM FormType ft WHERE ft.FormTypeID = FormTypeID;
END$$

-- ---- signatures ----

-- A user may sign an unsigned form of an open case that the user may modify.
CREATE OR REPLACE PROCEDURE cssp_CanSignPtForm(FormID INT, CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    SELECT (NOT f.Locked AND c.Status <> 9999 AND fn_CaseAccess(c.CaseID, CurrentUserID) >= 3) AS CanSign
    FROM PTForm f JOIN PTCase c ON c.CaseID = f.CaseID WHERE f.FormID = FormID;
END$$

-- Signing locks the form.
CREATE OR REPLACE PROCEDURE cssp_SignPtForm(FormID INT, CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    IF NOT EXISTS (SELECT 1 FROM PTForm f JOIN PTCase c ON c.CaseID = f.CaseID
                   WHERE f.FormID = FormID AND NOT f.Locked AND c.Status <> 9999 AND fn_CaseAccess(c.CaseID, CurrentUserID) >= 3) THEN
        SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'The form cannot be signed: it is signed already, its case is closed, or you may not modify it.';
    END IF;
    UPDATE PTForm f SET f.Locked = TRUE, f.SignedBy = CurrentUserID, f.SignatureDate = UTC_TIMESTAMP(3), f.UnsignReason = NULL
    WHERE f.FormID = FormID;
    CALL cssp_InsertEventLog(1, 3, 11, 22, CurrentUserID, (SELECT c.PatientID FROM PTForm f JOIN PTCase c ON c.CaseID = f.CaseID
        WHERE f.FormID = FormID), FormID, CurrentUserInstitution, NULL);
END$$

-- Withdrawing the signature unlocks the form and keeps the reason; the signer, or a user with full control of the case.
CREATE OR REPLACE PROCEDURE cssp_UnsignPtForm(FormID INT, Reason VARCHAR(4000), CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    IF NOT EXISTS (SELECT 1 FROM PTForm f WHERE f.FormID = FormID AND f.Locked
                   AND (f.SignedBy = CurrentUserID OR fn_CaseAccess(f.CaseID, CurrentUserID) = 255)) THEN
        SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'Only the signer can withdraw the signature of a signed form.';
    END IF;
    UPDATE PTForm f SET f.Locked = FALSE, f.SignedBy = NULL, f.SignatureDate = NULL, f.UnsignReason = Reason
    WHERE f.FormID = FormID;
    CALL cssp_InsertEventLog(1, 3, 11, 21, CurrentUserID, (SELECT c.PatientID FROM PTForm f JOIN PTCase c ON c.CaseID = f.CaseID
        WHERE f.FormID = FormID), FormID, CurrentUserInstitution, NULL);
END$$

-- ---- properties and history ----

CREATE OR REPLACE PROCEDURE cssp_GetPTFormInfo(FormID INT)
BEGIN
    SELECT f.EventDate, i.InstitutionName, f.CreateTime, COALESCE(cp.DisplayName, cu.UserName) AS CreateBy,
           f.UpdateTime AS LastUpdateTime, COALESCE(up.DisplayName, uu.UserName) AS LastUpdateBy
    FROM PTForm f JOIN PTCase c ON c.CaseID = f.CaseID JOIN Institution i ON i.InstitutionID = c.InstitutionID
    LEFT JOIN SystemUser cu ON cu.UserID = f.CreatedBy LEFT JOIN Person cp ON cp.PersonID = f.CreatedBy
    LEFT JOIN SystemUser uu ON uu.UserID = f.UpdatedBy LEFT JOIN Person up ON up.PersonID = f.UpdatedBy
    WHERE f.FormID = FormID;
END$$

CREATE OR REPLACE PROCEDURE cssp_GetFormProperties(FormID INT)
BEGIN
    SELECT f.FormID, ft.FormLabel AS FormTypeName, c.CaseID, ct.CaseTypeName, c.PatientID, i.InstitutionName, c.StartDate,
           CASE c.Status WHEN 9999 THEN 'Closed' WHEN 8888 THEN 'Re-open' ELSE 'Active' END AS CaseStatusName
    FROM PTForm f JOIN PTCase c ON c.CaseID = f.CaseID JOIN Institution i ON i.InstitutionID = c.InstitutionID
    LEFT JOIN FormType ft ON ft.FormTypeID = f.FormTypeID LEFT JOIN CaseType ct ON ct.CaseTypeID = c.CaseTypeID
    WHERE f.FormID = FormID;
END$$

-- The form's audit entries, newest first.
CREATE OR REPLACE PROCEDURE cssp_GetFormHistory(FormID INT)
BEGIN
    SELECT e.EventLogID, e.LogTime AS `DateTime`, a.AccessTypeName AS AccessType, COALESCE(p.DisplayName, u.UserName) AS UserName
    FROM EventLog e JOIN ELAccessType a ON a.AccessTypeID = e.AccessTypeID
    LEFT JOIN Person p ON p.PersonID = e.PersonID LEFT JOIN SystemUser u ON u.UserID = e.PersonID
    WHERE e.SourceID = 11 AND e.EntityID = FormID
    ORDER BY e.EventLogID DESC;
END$$

DELIMITER ;
