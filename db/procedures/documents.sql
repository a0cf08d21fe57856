-- A case's documents (008 PtDocument and DownloadDialog; 007 FormListView, PtFormListView, DocListViewItem; 005
-- DataFormWindow): attach, list, open, rename, lock, unlock, delete. RowStatus 1 is unlocked, 2 locked.
DELIMITER $$

CREATE OR REPLACE PROCEDURE pesp_IsPtDocumentExists(CaseID INT, FileName VARCHAR(255), Extension VARCHAR(50))
BEGIN
    SELECT EXISTS (SELECT 1 FROM PTDocument d WHERE d.CaseID = CaseID AND d.FileName = FileName
                   AND IFNULL(d.Extension, '') = IFNULL(Extension, '')) AS DocumentExists;
END$$

CREATE OR REPLACE PROCEDURE pesp_GetCaseDocumentList(CaseID INT)
BEGIN
    SELECT d.DocID, d.DocTypeID, t.DocType, d.FileName, d.Extension, d.DocProperties,
           COALESCE(p.DisplayName, u.UserName) AS CreatedBy, d.DateCreated, d.RowStatus
    FROM PTDocument d LEFT JOIN PTDocType t ON t.DocTypeID = d.DocTypeID
    LEFT JOIN SystemUser u ON u.UserID = d.CreatedBy LEFT JOIN Person p ON p.PersonID = d.CreatedBy
    WHERE d.CaseID = CaseID
    ORDER BY d.DateCreated, d.DocID;
END$$

-- CreateBy is the id of the user who attached the document.
CREATE OR REPLACE PROCEDURE usp_GetPTDocumentInfo(DocID INT)
BEGIN
    SELECT d.CaseID, d.DocTypeID, d.FileName, d.Extension, d.GUID, d.CreatedBy AS CreateBy, d.DateModified
    FROM PTDocument d WHERE d.DocID = DocID;
END$$

CREATE OR REPLACE PROCEDURE usp_DownloadPTDocument(DocID INT, CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    SELECT d.DocBody FROM PTDocument d WHERE d.DocID = DocID;
    CALL cssp_InsertEventLog(1, 3, 16, 4, CurrentUserID, (SELECT c.PatientID FROM PTDocument d JOIN PTCase c ON c.CaseID = d.CaseID
        WHERE d.DocID = DocID), DocID, CurrentUserInstitution, NULL);
END$$

-- The new document's id is the return status (RETURN_VALUE).
CREATE OR REPLACE PROCEDURE usp_AddPtDocument(CaseID INT, DocTypeID TINYINT UNSIGNED, FileName VARCHAR(255), Extension VARCHAR(50),
    DocBody LONGBLOB, Comments TEXT, DocProperties LONGTEXT, CurrentUserID INT, CurrentUserInstitution INT, GUID CHAR(36),
    OUT RETURN_VALUE INT)
BEGIN
    INSERT INTO PTDocument (CaseID, DocTypeID, FileName, Extension, DocBody, Comments, DocProperties, GUID, RowStatus, CreatedBy,
        DateCreated, ModifiedBy, DateModified)
    VALUES (CaseID, IFNULL(DocTypeID, 1), FileName, Extension, DocBody, Comments, DocProperties, IFNULL(GUID, UUID()), 1,
        CurrentUserID, UTC_TIMESTAMP(3), CurrentUserID, UTC_TIMESTAMP(3));
    SET RETURN_VALUE = LAST_INSERT_ID();
    CALL cssp_InsertEventLog(1, 3, 16, 1, CurrentUserID, (SELECT c.PatientID FROM PTCase c WHERE c.CaseID = CaseID), RETURN_VALUE,
        CurrentUserInstitution, NULL);
END$$

CREATE OR REPLACE PROCEDURE usp_UploadPtDocumentBody(DocID INT, DocBody LONGBLOB, CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    UPDATE PTDocument d SET d.DocBody = DocBody, d.ModifiedBy = CurrentUserID, d.DateModified = UTC_TIMESTAMP(3)
    WHERE d.DocID = DocID;
END$$

CREATE OR REPLACE PROCEDURE pesp_RenamePTDocument(DocID INT, NewName VARCHAR(255), CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    UPDATE PTDocument d SET d.FileName = NewName, d.ModifiedBy = CurrentUserID, d.DateModified = UTC_TIMESTAMP(3)
    WHERE d.DocID = DocID;
    CALL cssp_InsertEventLog(1, 3, 16, 19, CurrentUserID, (SELECT c.PatientID FROM PTDocument d JOIN PTCase c ON c.CaseID = d.CaseID
        WHERE d.DocID = DocID), DocID, CurrentUserInstitution, NULL);
END$$

CREATE OR REPLACE PROCEDURE usp_LockPtDocument(DocID INT, CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    UPDATE PTDocument d SET d.RowStatus = 2 WHERE d.DocID = DocID;
    CALL cssp_InsertEventLog(1, 3, 16, 20, CurrentUserID, (SELECT c.PatientID FROM PTDocument d JOIN PTCase c ON c.CaseID = d.CaseID
        WHERE d.DocID = DocID), DocID, CurrentUserInstitution, NULL);
END$$

CREATE OR REPLACE PROCEDURE usp_UnlockPtDocument(DocID INT, CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    UPDATE PTDocument d SET d.RowStatus = 1 WHERE d.DocID = DocID;
    CALL cssp_InsertEventLog(1, 3, 16, 21, CurrentUserID, (SELECT c.PatientID FROM PTDocument d JOIN PTCase c ON c.CaseID = d.CaseID
        WHERE d.DocID = DocID), DocID, CurrentUserInstitution, NULL);
END$$

CREATE OR REPLACE PROCEDURE pesp_DeletePtDocument(DocID INT, CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    CALL cssp_InsertEventLog(1, 3, 16, 3, CurrentUserID, (SELECT c.PatientID FROM PTDocument d JOIN PTCase c ON c.CaseID = d.CaseID
        WHERE d.DocID = DocID), DocID, CurrentUserInstitution, NULL);
    DELETE FROM PTDocument WHERE PTDocument.DocID = DocID;
END$$

DELIMITER ;
