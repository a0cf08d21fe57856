-- Patient export and import, backup and restore (002 DataIO, CSPSMain's Backup menu).
-- Export and backup give three result sets, which the program names PT_Demographic, PT_Case and PT_Form and writes
-- to a .jcmdat/.jcmbak file; import and restore match each row to a local patient, case and form or add it.
-- Cases and forms keep the GUID of the file, so that a second import of the same file finds them again.
-- Adds and restores are written to the audit log (sources 9 patient, 10 case, 11 form; access 1 create, 25 restore).
DELIMITER $$

-- One patient's data; PatientID NULL gives every patient's (usp_BackupDataTables).
CREATE OR REPLACE PROCEDURE usp_GetPatientData(PatientID INT)
BEGIN
    SELECT p.PatientID, p.BirthDate, p.PatientAbbrev, p.FileNo, p.Sex, p.LastName, p.FirstName, p.MiddleName, p.FullName,
           p.Street, p.City, p.Province, p.Country, p.PostalCode, p.HomePhone, p.WorkPhone, p.CellPhone, p.EMail,
           p.NextOfKin, p.ContactPhone, p.Identifier, p.GUID
    FROM Patient p WHERE PatientID IS NULL OR p.PatientID = PatientID ORDER BY p.PatientID;
    SELECT c.PatientID, c.CaseID, c.RowStatus, c.CaseTypeID, c.ScreeningID, c.StudyID, c.StartDate, c.InstitutionID,
           c.PhysicianID, c.ScreeningDate, c.ProcedureDate, c.JValveUsed, c.Status, c.PostalCode, c.CloseDate,
           c.CaseProperties, c.StudyProtocolID, c.DiseaseType, c.DiseaseValve, c.DiseaseSeverity, c.ProcType, c.FAS, c.PPS,
           c.SS, c.AccessType, c.VMorphology, c.BicuspidType, c.ProcStatus, c.ProcReason, c.OHSRisks, c.VinV,
           c.VinVPosition, c.MACE, c.SAE, c.DeceasedDate, c.GUID
    FROM PTCase c WHERE PatientID IS NULL OR c.PatientID = PatientID ORDER BY c.CaseID;
    SELECT f.CaseID, f.RowStatus, f.GUID, f.FormTypeID, f.FormName, f.EventDate, f.FormData, f.Locked, f.SignedBy,
           f.SignatureDate, f.CreateTime
    FROM PTForm f JOIN PTCase c ON c.CaseID = f.CaseID WHERE PatientID IS NULL OR c.PatientID = PatientID ORDER BY f.FormID;
END$$

-- Tools > Backup: every patient's data. Pass is what the program sends (its placeholder text, kept as it is);
-- any other value is refused.
CREATE OR REPLACE PROCEDURE usp_BackupDataTables(Pass VARCHAR(200))
BEGIN
    IF NOT (Pass <=> '<BACKUP_PASSWORD>') THEN
        SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'The backup password is wrong.';
    END IF;
    CALL usp_GetPatientData(NULL);
END$$

-- A patient with the same abbreviation, file number, sex and birth date.
CREATE OR REPLACE PROCEDURE usp_FindMatchedPatient(PatientAbbrev VARCHAR(20), Sex VARCHAR(10), BirthDate DATETIME(3),
    FileNo VARCHAR(20))
BEGIN
    SELECT p.PatientID FROM Patient p
    WHERE IFNULL(p.PatientAbbrev, '') = IFNULL(PatientAbbrev, '') AND IFNULL(p.FileNo, '') = IFNULL(FileNo, '')
      AND IFNULL(p.Sex, '') = IFNULL(Sex, '') AND DATE(p.BirthDate) = DATE(BirthDate)
    ORDER BY p.PatientID;
END$$

-- The matched patient takes the demographics of the file (a changed identifier loses its search form, as in
-- cssp_UpdatePatient).
CREATE OR REPLACE PROCEDURE usp_RestoreAPatient(PatientID INT, LastName VARCHAR(100), FirstName VARCHAR(100),
    MiddleName VARCHAR(100), FullName VARCHAR(300), Sex VARCHAR(10), BirthDate DATETIME(3), Street VARCHAR(200),
    City VARCHAR(100), Province VARCHAR(100), Country VARCHAR(100), PostalCode VARCHAR(20), HomePhone VARCHAR(50),
    WorkPhone VARCHAR(50), CellPhone VARCHAR(50), EMail VARCHAR(200), NextOfKin VARCHAR(200), ContactPhone VARCHAR(50),
    Identifier VARCHAR(100), GUID VARCHAR(36), FileNo VARCHAR(20), PatientAbbrev VARCHAR(20), CurrentUserID INT,
    CurrentUserInstitution INT)
BEGIN
    UPDATE Patient p SET p.LastName = LastName, p.FirstName = FirstName, p.MiddleName = MiddleName, p.FullName = FullName,
        p.Sex = Sex, p.BirthDate = BirthDate, p.Street = Street, p.City = City, p.Province = Province, p.Country = Country,
        p.PostalCode = PostalCode, p.HomePhone = HomePhone, p.WorkPhone = WorkPhone, p.CellPhone = CellPhone, p.EMail = EMail,
        p.NextOfKin = NextOfKin, p.ContactPhone = ContactPhone,
        p.IdentifierKey = IF(p.Identifier <=> Identifier, p.IdentifierKey, NULL), p.Identifier = Identifier,
        p.GUID = NULLIF(GUID, ''), p.FileNo = FileNo, p.PatientAbbrev = PatientAbbrev,
        p.UpdatedBy = CurrentUserID, p.UpdateTime = UTC_TIMESTAMP(3)
    WHERE p.PatientID = PatientID;
    CALL cssp_InsertEventLog(1, 3, 9, 25, CurrentUserID, PatientID, PatientID, CurrentUserInstitution, NULL);
END$$

-- The local patient's case with the institution, start date and GUID of the file's case.
CREATE OR REPLACE PROCEDURE usp_FindMatchedCase(PatientID INT, InstitutionID SMALLINT, StartDate DATETIME(3), GUID CHAR(36))
BEGIN
    SELECT c.CaseID FROM PTCase c
    WHERE c.PatientID = PatientID AND c.InstitutionID = InstitutionID AND DATE(c.StartDate) <=> DATE(StartDate)
      AND c.GUID <=> NULLIF(GUID, '')
    ORDER BY c.CaseID;
END$$

CREATE OR REPLACE PROCEDURE usp_AddPatientCaseFull(CaseTypeID SMALLINT, PatientID INT, ScreeningID VARCHAR(50),
    StudyID VARCHAR(50), StartDate DATETIME(3), InstitutionID SMALLINT, PhysicianID INT, ScreeningDate DATETIME(3),
    ProcedureDate DATETIME(3), JValveUsed BOOLEAN, Status INT, PostalCode VARCHAR(20), CloseDate DATETIME(3),
    CaseProperties LONGTEXT, StudyProtocolID INT, DiseaseType VARCHAR(100), DiseaseValve VARCHAR(100),
    DiseaseSeverity VARCHAR(100), ProcType VARCHAR(200), FAS BOOLEAN, PPS BOOLEAN, SS BOOLEAN, AccessType VARCHAR(20),
    VMorphology VARCHAR(20), BicuspidType VARCHAR(50), ProcStatus VARCHAR(50), ProcReason VARCHAR(50), OHSRisks VARCHAR(50),
    VinV BOOLEAN, VinVPosition VARCHAR(50), MACE BOOLEAN, SAE BOOLEAN, DeceasedDate DATETIME(3), GUID CHAR(36),
    CurrentUserID INT, CurrentUserInstitution INT, OUT CaseID INT)
BEGIN
    INSERT INTO PTCase (PatientID, CaseTypeID, InstitutionID, ScreeningID, StudyID, StartDate, PhysicianID, ScreeningDate,
        ProcedureDate, JValveUsed, Status, PostalCode, CloseDate, CaseProperties, StudyProtocolID, DiseaseType, DiseaseValve,
        DiseaseSeverity, ProcType, FAS, PPS, SS, AccessType, VMorphology, BicuspidType, ProcStatus, ProcReason, OHSRisks, VinV,
        VinVPosition, MACE, SAE, DeceasedDate, GUID, CreatedBy, CreateTime)
    VALUES (PatientID, CaseTypeID, InstitutionID, ScreeningID, StudyID, StartDate, PhysicianID, ScreeningDate,
        ProcedureDate, IFNULL(JValveUsed, FALSE), IFNULL(Status, 1), PostalCode, CloseDate, CaseProperties, StudyProtocolID,
        DiseaseType, DiseaseValve, DiseaseSeverity, ProcType, IFNULL(FAS, FALSE), IFNULL(PPS, FALSE), IFNULL(SS, FALSE),
        AccessType, VMorphology, BicuspidType, ProcStatus, ProcReason, OHSRisks, IFNULL(VinV, FALSE), VinVPosition,
        IFNULL(MACE, FALSE), IFNULL(SAE, FALSE), DeceasedDate, IFNULL(NULLIF(GUID, ''), UUID()), CurrentUserID,
        UTC_TIMESTAMP(3));
    SET CaseID = LAST_INSERT_ID();
    CALL cssp_InsertEventLog(1, 3, 10, 1, CurrentUserID, PatientID, CaseID, CurrentUserInstitution, NULL);
END$$

CREATE OR REPLACE PROCEDURE usp_RestoreAPatientCase(CaseID INT, CaseTypeID SMALLINT, PatientID INT, ScreeningID VARCHAR(50),
    StudyID VARCHAR(50), StartDate DATETIME(3), InstitutionID SMALLINT, PhysicianID INT, ScreeningDate DATETIME(3),
    ProcedureDate DATETIME(3), JValveUsed BOOLEAN, Status INT, PostalCode VARCHAR(20), CloseDate DATETIME(3),
    CaseProperties LONGTEXT, StudyProtocolID INT, DiseaseType VARCHAR(100), DiseaseValve VARCHAR(100),
    DiseaseSeverity VARCHAR(100), ProcType VARCHAR(200), FAS BOOLEAN, PPS BOOLEAN, SS BOOLEAN, AccessType VARCHAR(20),
    VMorphology VARCHAR(20), BicuspidType VARCHAR(50), ProcStatus VARCHAR(50), ProcReason VARCHAR(50), OHSRisks VARCHAR(50),
    VinV BOOLEAN, VinVPosition VARCHAR(50), MACE BOOLEAN, SAE BOOLEAN, DeceasedDate DATETIME(3), GUID CHAR(36),
    CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    UPDATE PTCase c SET c.CaseTypeID = CaseTypeID, c.PatientID = PatientID, c.ScreeningID = ScreeningID, c.StudyID = StudyID,
        c.StartDate = StartDate, c.InstitutionID = InstitutionID, c.PhysicianID = PhysicianID, c.ScreeningDate = ScreeningDate,
        c.ProcedureDate = ProcedureDate, c.JValveUsed = IFNULL(JValveUsed, FALSE), c.Status = IFNULL(Status, 1),
        c.PostalCode = PostalCode, c.CloseDate = CloseDate, c.CaseProperties = CaseProperties,
        c.StudyProtocolID = StudyProtocolID, c.DiseaseType = DiseaseType, c.DiseaseValve = DiseaseValve,
        c.DiseaseSeverity = DiseaseSeverity, c.ProcType = ProcType, c.FAS = IFNULL(FAS, FALSE), c.PPS = IFNULL(PPS, FALSE),
        c.SS = IFNULL(SS, FALSE), c.AccessType = AccessType, c.VMorphology = VMorphology, c.BicuspidType = BicuspidType,
        c.ProcStatus = ProcStatus, c.ProcReason = ProcReason, c.OHSRisks = OHSRisks, c.VinV = IFNULL(VinV, FALSE),
        c.VinVPosition = VinVPosition, c.MACE = IFNULL(MACE, FALSE), c.SAE = IFNULL(SAE, FALSE), c.DeceasedDate = DeceasedDate,
        c.GUID = IFNULL(NULLIF(GUID, ''), c.GUID), c.RowStatus = 1
    WHERE c.CaseID = CaseID;
    CALL cssp_InsertEventLog(1, 3, 10, 25, CurrentUserID, PatientID, CaseID, CurrentUserInstitution, NULL);
END$$

CREATE OR REPLACE PROCEDURE usp_GetPtFormByGUID(GUID CHAR(36))
BEGIN
    SELECT f.FormID FROM PTForm f WHERE f.GUID = GUID ORDER BY f.FormID;
END$$

CREATE OR REPLACE PROCEDURE usp_AddPatientFormFull(PatientID INT, CaseID INT, FormTypeID SMALLINT, FormName VARCHAR(200),
    EventDate DATETIME(3), FormData LONGTEXT, ProcessStatusID SMALLINT, GUID CHAR(36), Locked BOOLEAN, SignedBy INT,
    SignatureDate DATETIME(3), CurrentUserID INT, CurrentUserInstitution INT, OUT FormID INT)
BEGIN
    INSERT INTO PTForm (CaseID, FormTypeID, FormName, EventDate, FormData, GUID, ProcessStatusID, Locked, SignedBy,
        SignatureDate, InstitutionID, CreatedBy, CreateTime)
    VALUES (CaseID, FormTypeID, FormName, EventDate, FormData, IFNULL(NULLIF(GUID, ''), UUID()), IFNULL(ProcessStatusID, 0),
        IFNULL(Locked, FALSE), SignedBy, SignatureDate, CurrentUserInstitution, CurrentUserID, UTC_TIMESTAMP(3));
    SET FormID = LAST_INSERT_ID();
    CALL cssp_InsertEventLog(1, 3, 11, 1, CurrentUserID, PatientID, FormID, CurrentUserInstitution, NULL);
END$$

-- The data before the restore goes to the audit log, as with an update, so that the form's history can bring it back.
CREATE OR REPLACE PROCEDURE usp_RestoreAPatientForm(PatientID INT, FormID INT, CaseID INT, FormTypeID SMALLINT,
    FormName VARCHAR(200), EventDate DATETIME(3), FormData LONGTEXT, ProcessStatusID SMALLINT, CreateTime DATETIME(3),
    GUID CHAR(36), Locked BOOLEAN, SignedBy INT, SignatureDate DATETIME(3), CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    CALL cssp_InsertEventLog(1, 3, 11, 25, CurrentUserID, PatientID, FormID, CurrentUserInstitution,
        (SELECT f.FormData FROM PTForm f WHERE f.FormID = FormID));
    UPDATE PTForm f SET f.CaseID = CaseID, f.FormTypeID = FormTypeID, f.FormName = FormName, f.EventDate = EventDate,
        f.FormData = FormData, f.ProcessStatusID = IFNULL(ProcessStatusID, 0), f.CreateTime = IFNULL(CreateTime, f.CreateTime),
        f.GUID = IFNULL(NULLIF(GUID, ''), f.GUID), f.Locked = IFNULL(Locked, FALSE), f.SignedBy = SignedBy,
        f.SignatureDate = SignatureDate, f.RowStatus = 1, f.UpdatedBy = CurrentUserID, f.UpdateTime = UTC_TIMESTAMP(3)
    WHERE f.FormID = FormID;
END$$

DELIMITER ;
