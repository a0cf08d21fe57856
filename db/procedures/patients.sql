-- Patients (008 PTDemographics; 007 DemographicPanel, FileNoPanel, MyPatientsForm, the new-patient wizard).
-- CurrentUserID and CurrentUserInstitution name the acting user. Changes are written to the audit log (source 9).
DELIMITER $$

CREATE OR REPLACE PROCEDURE cssp_GetPTDemographicByPatientID(PatientID INT, InstitutionID SMALLINT, CurrentUserID INT,
    CurrentUserInstitution INT)
BEGIN
    SELECT p.LastName, p.FirstName, p.MiddleName, p.FullName, p.Sex, p.BirthDate, p.Street, p.City, p.Province, p.Country,
           p.PostalCode, p.HomePhone, p.WorkPhone, p.Identifier, p.DeceasedDate, p.FileNo AS fileNo, p.PatientAbbrev,
           p.GUID AS guid, p.CellPhone, p.EMail, p.NextOfKin, p.ContactPhone
    FROM Patient p WHERE p.PatientID = PatientID;
END$$

-- The patient's implantation date: the earliest procedure date of the patient's cases.
CREATE OR REPLACE PROCEDURE cdsp_GetImplantationDate(PatientID INT)
BEGIN
    SELECT MIN(c.ProcedureDate) AS ImplantationDate FROM PTCase c WHERE c.PatientID = PatientID;
END$$

-- IdentifierKey: the identifier in the encrypted form the identifier search sends; NULL when the caller sends none.
CREATE OR REPLACE PROCEDURE cssp_AddPatient(OUT PatientID INT, LastName VARCHAR(100), FirstName VARCHAR(100),
    MiddleName VARCHAR(100), FullName VARCHAR(300), Sex VARCHAR(10), BirthDate DATETIME(3), Street VARCHAR(200),
    City VARCHAR(100), Province VARCHAR(100), Country VARCHAR(100), PostalCode VARCHAR(20), HomePhone VARCHAR(50),
    WorkPhone VARCHAR(50), CellPhone VARCHAR(50), EMail VARCHAR(200), NextOfKin VARCHAR(200), ContactPhone VARCHAR(50),
    Identifier VARCHAR(100), IdentifierKey VARCHAR(400), GUID CHAR(36), FileNo VARCHAR(20), PatientAbbrev VARCHAR(20),
    CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    INSERT INTO Patient (LastName, FirstName, MiddleName, FullName, Sex, BirthDate, Street, City, Province, Country, PostalCode,
        HomePhone, WorkPhone, CellPhone, EMail, NextOfKin, ContactPhone, Identifier, IdentifierKey, GUID, FileNo, PatientAbbrev,
        InstitutionID, CreatedBy, CreateTime)
    VALUES (LastName, FirstName, MiddleName, FullName, Sex, BirthDate, Street, City, Province, Country, PostalCode,
        HomePhone, WorkPhone, CellPhone, EMail, NextOfKin, ContactPhone, Identifier, IdentifierKey, NULLIF(GUID, ''), FileNo, PatientAbbrev,
        CurrentUserInstitution, CurrentUserID, UTC_TIMESTAMP(3));
    SET PatientID = LAST_INSERT_ID();
    CALL cssp_InsertEventLog(1, 3, 9, 1, CurrentUserID, PatientID, PatientID, CurrentUserInstitution, NULL);
END$$

CREATE OR REPLACE PROCEDURE cssp_UpdatePatient(PatientID INT, LastName VARCHAR(100), FirstName VARCHAR(100),
    MiddleName VARCHAR(100), FullName VARCHAR(300), Sex VARCHAR(10), BirthDate DATETIME(3), Street VARCHAR(200),
    City VARCHAR(100), Province VARCHAR(100), Country VARCHAR(100), PostalCode VARCHAR(20), HomePhone VARCHAR(50),
    WorkPhone VARCHAR(50), CellPhone VARCHAR(50), EMail VARCHAR(200), NextOfKin VARCHAR(200), ContactPhone VARCHAR(50),
    Identifier VARCHAR(100), IdentifierKey VARCHAR(400), GUID CHAR(36), FileNo VARCHAR(20), PatientAbbrev VARCHAR(20),
    CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    -- A changed identifier without its search form loses the old one, so that it can't find this patient any more.
    UPDATE Patient p SET p.LastName = LastName, p.FirstName = FirstName, p.MiddleName = MiddleName, p.FullName = FullName,
        p.Sex = Sex, p.BirthDate = BirthDate, p.Street = Street, p.City = City, p.Province = Province, p.Country = Country,
        p.PostalCode = PostalCode, p.HomePhone = HomePhone, p.WorkPhone = WorkPhone, p.CellPhone = CellPhone, p.EMail = EMail,
        p.NextOfKin = NextOfKin, p.ContactPhone = ContactPhone,
        p.IdentifierKey = IF(IdentifierKey IS NULL AND NOT (p.Identifier <=> Identifier), NULL, IFNULL(IdentifierKey, p.IdentifierKey)),
        p.Identifier = Identifier, p.GUID = NULLIF(GUID, ''), p.FileNo = FileNo, p.PatientAbbrev = PatientAbbrev,
        p.UpdatedBy = CurrentUserID, p.UpdateTime = UTC_TIMESTAMP(3)
    WHERE p.PatientID = PatientID;
    CALL cssp_InsertEventLog(1, 3, 9, 2, CurrentUserID, PatientID, PatientID, CurrentUserInstitution, NULL);
END$$

-- Deletes the patient with the cases' forms, documents and questions.
CREATE OR REPLACE PROCEDURE cssp_DeleteAPatient(PatientID INT, CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    DELETE a FROM QAAnswer a JOIN QAQuestion q ON q.QuestionID = a.QuestionID JOIN PTForm f ON f.FormID = q.FormID
        JOIN PTCase c ON c.CaseID = f.CaseID WHERE c.PatientID = PatientID;
    DELETE q FROM QAQuestion q JOIN PTForm f ON f.FormID = q.FormID JOIN PTCase c ON c.CaseID = f.CaseID WHERE c.PatientID = PatientID;
    DELETE f FROM PTForm f JOIN PTCase c ON c.CaseID = f.CaseID WHERE c.PatientID = PatientID;
    DELETE d FROM PTDocument d JOIN PTCase c ON c.CaseID = d.CaseID WHERE c.PatientID = PatientID;
    DELETE a FROM PTCaseAccess a JOIN PTCase c ON c.CaseID = a.CaseID WHERE c.PatientID = PatientID;
    DELETE FROM PTCase WHERE PTCase.PatientID = PatientID;
    DELETE FROM Patient WHERE Patient.PatientID = PatientID;
    CALL cssp_InsertEventLog(1, 3, 9, 3, CurrentUserID, PatientID, PatientID, CurrentUserInstitution, NULL);
END$$

-- ---- searches: each returns PatientID ----

CREATE OR REPLACE PROCEDURE pesp_GetPatientIDByIdentifier(identifier VARCHAR(400), CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    SELECT p.PatientID FROM Patient p WHERE p.IdentifierKey = identifier ORDER BY p.PatientID;
END$$

CREATE OR REPLACE PROCEDURE usp_SearchPatientByFileNo(FileNo VARCHAR(20), CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    SELECT p.PatientID FROM Patient p WHERE p.FileNo = TRIM(FileNo) ORDER BY p.PatientID;
END$$

CREATE OR REPLACE PROCEDURE usp_SearchPatientByPatientAbbrev(PatientAbbrev VARCHAR(20), CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    SELECT p.PatientID FROM Patient p WHERE p.PatientAbbrev = TRIM(PatientAbbrev) ORDER BY p.PatientID;
END$$

CREATE OR REPLACE PROCEDURE pesp_SearchPatientByPatientID(PatientID INT, CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    SELECT p.PatientID FROM Patient p WHERE p.PatientID = PatientID;
END$$

CREATE OR REPLACE PROCEDURE pesp_GetPatientIDByCaseID(CaseID INT, CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    SELECT c.PatientID FROM PTCase c WHERE c.CaseID = CaseID;
END$$

CREATE OR REPLACE PROCEDURE pesp_GetPatientIDByFormID(FormID INT, CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    SELECT c.PatientID FROM PTForm f JOIN PTCase c ON c.CaseID = f.CaseID WHERE f.FormID = FormID;
END$$

-- FullName comes wrapped in % wildcards; it is matched against the full name and "last, first". The last columns
-- are the ones 007 PickupPatientDialog shows when several patients match.
CREATE OR REPLACE PROCEDURE pesp_SearchPatientByFullName(FullName VARCHAR(300), CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    SELECT p.PatientID, p.LastName, p.FirstName, p.MiddleName, p.FileNo,
           IFNULL(p.FullName, CONCAT_WS(', ', p.LastName, p.FirstName)) AS PatientName, p.Sex, p.BirthDate, p.Identifier
    FROM Patient p
    WHERE p.FullName LIKE FullName OR CONCAT_WS(', ', p.LastName, p.FirstName) LIKE FullName
    ORDER BY p.LastName, p.FirstName;
END$$

-- A patient other than ExcludePatientID, registered at the institution, with this abbreviation (any row = taken).
CREATE OR REPLACE PROCEDURE usp_IsPatientAbbrevExists(PatientAbbrev VARCHAR(20), Institution INT, ExcludePatientID INT)
BEGIN
    SELECT p.PatientID FROM Patient p
    WHERE p.PatientAbbrev = TRIM(PatientAbbrev) AND p.InstitutionID = Institution AND p.PatientID <> IFNULL(ExcludePatientID, 0);
END$$

-- The file-number series the user may register patients in at the institution, one a case type, with the number
-- the next patient gets (LastFileNo). A number is prefix + the institution code in 3 digits + 4 digits; the prefix
-- is none for case type 1, "S" for 3, else the case type's FileNoPrefix (as 007 FileNoPanel builds them).
CREATE OR REPLACE PROCEDURE usp_GetLastFileNo(InstitutionID INT, UserID INT)
BEGIN
    SELECT s.CaseTypeID, s.CaseTypeName, s.FileNoPrefix,
           (SELECT IFNULL(MAX(CAST(RIGHT(p.FileNo, 4) AS UNSIGNED)), 0) + 1 FROM Patient p
            WHERE p.FileNo LIKE CONCAT(s.SeriesPrefix, '____') AND CHAR_LENGTH(p.FileNo) = CHAR_LENGTH(s.SeriesPrefix) + 4) AS LastFileNo
    FROM (SELECT ct.CaseTypeID, ct.CaseTypeName, ct.FileNoPrefix,
                 CONCAT(CASE ct.CaseTypeID WHEN 1 THEN '' WHEN 3 THEN 'S' ELSE RTRIM(IFNULL(ct.FileNoPrefix, '')) END,
                        LPAD(CAST(IFNULL(i.InstitutionCode, '0') AS UNSIGNED), 3, '0')) AS SeriesPrefix
          FROM CaseType ct JOIN Institution i ON i.InstitutionID = InstitutionID
          WHERE fn_CanAddCaseType(UserID, ct.CaseTypeID, InstitutionID)) s
    ORDER BY s.CaseTypeID;
END$$

-- The patients the user registered or whose forms the user wrote.
CREATE OR REPLACE PROCEDURE usp_GetMyPatientList(UserID INT)
BEGIN
    SELECT p.PatientID, p.PatientAbbrev, p.FileNo
    FROM Patient p
    WHERE p.CreatedBy = UserID
       OR EXISTS (SELECT 1 FROM PTCase c JOIN PTForm f ON f.CaseID = c.CaseID
                  WHERE c.PatientID = p.PatientID AND (f.CreatedBy = UserID OR f.UpdatedBy = UserID))
    ORDER BY p.PatientAbbrev;
END$$

DELIMITER ;
