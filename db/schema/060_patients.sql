-- The patients' data (007 PatientExplorer, 008 PtDataAdaptor, 005 TAVI, 006 QuestionAndAnswer, 012 SeldaRel's FormBase):
-- patients, their cases (studies), the cases' data forms with their signatures, documents, case access and Q&A.
-- The columns follow what the program sends and reads, and 002 DataIO's export (PT_Demographic, PT_Case, PT_Form).
-- RowStatus: 1 normal; a document with another RowStatus (2) is locked. Case Status: 1 active, 8888 reopened, 9999 closed.

-- The form types of a case type, as far as the case's form list needs them (the CRF definitions fill the rest).
-- Created here because nobody had it; kept minimal: the CRF/data dictionary files may add columns with ALTER TABLE.
CREATE TABLE FormType (
    FormTypeID SMALLINT NOT NULL PRIMARY KEY,
    CaseTypeID SMALLINT NOT NULL,
    FormName VARCHAR(200) NOT NULL,
    FormLabel VARCHAR(200) NOT NULL,
    SortOrder SMALLINT NOT NULL DEFAULT 0,
    AllowMultiple BOOLEAN NOT NULL DEFAULT FALSE,
    RowIsActive BOOLEAN NOT NULL DEFAULT TRUE
);

-- Identifier is kept as cssp_AddPatient/cssp_UpdatePatient receive it (plain, as the patient screens show it);
-- IdentifierKey is the identifier in the encrypted form the program searches with (pesp_GetPatientIDByIdentifier);
-- only the program holds that key, so IdentifierKey is filled only when the program sends it.
CREATE TABLE Patient (
    PatientID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    LastName VARCHAR(100) NULL,
    FirstName VARCHAR(100) NULL,
    MiddleName VARCHAR(100) NULL,
    FullName VARCHAR(300) NULL,
    Sex VARCHAR(10) NULL,
    BirthDate DATETIME(3) NULL,
    Street VARCHAR(200) NULL,
    City VARCHAR(100) NULL,
    Province VARCHAR(100) NULL,
    Country VARCHAR(100) NULL,
    PostalCode VARCHAR(20) NULL,
    HomePhone VARCHAR(50) NULL,
    WorkPhone VARCHAR(50) NULL,
    CellPhone VARCHAR(50) NULL,
    EMail VARCHAR(200) NULL,
    NextOfKin VARCHAR(200) NULL,
    ContactPhone VARCHAR(50) NULL,
    Identifier VARCHAR(100) NULL,
    IdentifierKey VARCHAR(400) NULL,
    GUID VARCHAR(36) NULL,
    FileNo VARCHAR(20) NULL,
    PatientAbbrev VARCHAR(20) NULL,
    DeceasedDate DATETIME(3) NULL,
    InstitutionID SMALLINT NULL,
    RowStatus TINYINT UNSIGNED NOT NULL DEFAULT 1,
    CreatedBy INT NULL,
    CreateTime DATETIME(3) NULL,
    UpdatedBy INT NULL,
    UpdateTime DATETIME(3) NULL,
    KEY (FileNo),
    KEY (PatientAbbrev),
    KEY (IdentifierKey)
);

CREATE TABLE PTCase (
    CaseID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    PatientID INT NOT NULL,
    CaseTypeID SMALLINT NOT NULL,
    InstitutionID SMALLINT NOT NULL,
    ScreeningID VARCHAR(50) NULL,
    StudyID VARCHAR(50) NULL,
    StartDate DATETIME(3) NULL,
    PhysicianID INT NULL,
    ScreeningDate DATETIME(3) NULL,
    ProcedureDate DATETIME(3) NULL,
    JValveUsed BOOLEAN NOT NULL DEFAULT FALSE,
    Status INT NOT NULL DEFAULT 1,
    PostalCode VARCHAR(20) NULL,
    CloseDate DATETIME(3) NULL,
    CaseProperties LONGTEXT NULL,
    StudyProtocolID INT NULL,
    DiseaseType VARCHAR(100) NULL,
    DiseaseValve VARCHAR(100) NULL,
    DiseaseSeverity VARCHAR(100) NULL,
    ProcType VARCHAR(200) NULL,
    FAS BOOLEAN NOT NULL DEFAULT FALSE,
    PPS BOOLEAN NOT NULL DEFAULT FALSE,
    SS BOOLEAN NOT NULL DEFAULT FALSE,
    AccessType VARCHAR(20) NULL,
    VMorphology VARCHAR(20) NULL,
    BicuspidType VARCHAR(50) NULL,
    ProcStatus VARCHAR(50) NULL,
    ProcReason VARCHAR(50) NULL,
    OHSRisks VARCHAR(50) NULL,
    VinV BOOLEAN NOT NULL DEFAULT FALSE,
    VinVPosition VARCHAR(50) NULL,
    MACE BOOLEAN NOT NULL DEFAULT FALSE,
    SAE BOOLEAN NOT NULL DEFAULT FALSE,
    DeceasedDate DATETIME(3) NULL,
    GUID CHAR(36) NULL,
    RowStatus TINYINT UNSIGNED NOT NULL DEFAULT 1,
    CreatedBy INT NULL,
    CreateTime DATETIME(3) NULL,
    KEY (PatientID)
);

-- A signed form is Locked, with SignedBy and SignatureDate; withdrawing the signature keeps its reason here.
CREATE TABLE PTForm (
    FormID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    CaseID INT NOT NULL,
    FormTypeID SMALLINT NOT NULL,
    FormName VARCHAR(200) NULL,
    EventDate DATETIME(3) NULL,
    FormData LONGTEXT NULL,
    GUID CHAR(36) NULL,
    ProcessStatusID SMALLINT NOT NULL DEFAULT 0,
    Locked BOOLEAN NOT NULL DEFAULT FALSE,
    SignedBy INT NULL,
    SignatureDate DATETIME(3) NULL,
    UnsignReason VARCHAR(4000) NULL,
    RowStatus TINYINT UNSIGNED NOT NULL DEFAULT 1,
    InstitutionID SMALLINT NULL,
    CreatedBy INT NULL,
    CreateTime DATETIME(3) NULL,
    UpdatedBy INT NULL,
    UpdateTime DATETIME(3) NULL,
    KEY (CaseID)
);

CREATE TABLE PTDocType (
    DocTypeID TINYINT UNSIGNED NOT NULL PRIMARY KEY,
    DocType VARCHAR(50) NOT NULL
);

CREATE TABLE PTDocument (
    DocID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    CaseID INT NOT NULL,
    DocTypeID TINYINT UNSIGNED NOT NULL DEFAULT 1,
    FileName VARCHAR(255) NOT NULL,
    Extension VARCHAR(50) NULL,
    DocBody LONGBLOB NULL,
    Comments TEXT NULL,
    DocProperties LONGTEXT NULL,
    GUID CHAR(36) NULL,
    RowStatus TINYINT UNSIGNED NOT NULL DEFAULT 1,
    CreatedBy INT NULL,
    DateCreated DATETIME(3) NOT NULL,
    ModifiedBy INT NULL,
    DateModified DATETIME(3) NOT NULL,
    KEY (CaseID)
);

-- Access to a case granted beyond its own institution: to another institution, or to an access group.
CREATE TABLE AccessGroup (
    GroupID SMALLINT NOT NULL PRIMARY KEY,
    GroupName VARCHAR(100) NOT NULL
);

CREATE TABLE AccessGroupMember (
    GroupID SMALLINT NOT NULL,
    UserID INT NOT NULL,
    PRIMARY KEY (GroupID, UserID)
);

CREATE TABLE PTCaseAccess (
    CaseAccessID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    CaseID INT NOT NULL,
    InstitutionID SMALLINT NULL,
    GroupID SMALLINT NULL,
    CanUpdate BOOLEAN NOT NULL DEFAULT FALSE,
    MetaData LONGTEXT NULL,
    GrantedBy INT NULL,
    GrantTime DATETIME(3) NULL,
    KEY (CaseID)
);

-- The case dialog's lists. Category: 1 disease types, 2 disease valves, 3 disease severities, 4 access types (Code).
CREATE TABLE CaseLookup (
    CategoryID SMALLINT NOT NULL,
    Code VARCHAR(20) NOT NULL,
    `Desc` VARCHAR(200) NOT NULL,
    RowActive BOOLEAN NOT NULL DEFAULT TRUE,
    SortOrder SMALLINT NOT NULL DEFAULT 0,
    PRIMARY KEY (CategoryID, Code)
);

-- Q&A about a data form. Category 0 is "General" (the dialog adds it); FormTypeID NULL = offered for every form type.
-- AnswerTypeID: 0 an answer by the asker, 1 by someone else.
CREATE TABLE QACategory (
    CategoryID SMALLINT NOT NULL PRIMARY KEY,
    CategoryName VARCHAR(100) NOT NULL,
    FormTypeID SMALLINT NULL
);

CREATE TABLE QAQuestion (
    QuestionID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    FormID INT NOT NULL,
    PageNum INT NULL,
    CategoryID SMALLINT NOT NULL DEFAULT 0,
    Question TEXT NOT NULL,
    UserID INT NOT NULL,
    TimeAsked DATETIME(3) NOT NULL,
    KEY (FormID)
);

CREATE TABLE QAAnswer (
    AnswerID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    QuestionID INT NOT NULL,
    UserID INT NOT NULL,
    AnswerTypeID SMALLINT NOT NULL,
    Answer TEXT NOT NULL,
    TimeAnswered DATETIME(3) NOT NULL,
    KEY (QuestionID)
);
