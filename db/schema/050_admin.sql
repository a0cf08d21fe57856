-- Administration (011 CSAdmin): the person and institution details the dialogs edit, person groups, case types
-- with the users' permissions and the institutions' studies, study protocols.
ALTER TABLE Person
    ADD COLUMN PersonTypeID SMALLINT NOT NULL DEFAULT 255,
    ADD COLUMN PhysicianCode VARCHAR(20) NULL,
    ADD COLUMN PersonTitle VARCHAR(50) NULL,
    ADD COLUMN ShortDisplayName VARCHAR(200) NULL,
    ADD COLUMN Address1 VARCHAR(200) NULL,
    ADD COLUMN Address2 VARCHAR(200) NULL,
    ADD COLUMN Address3 VARCHAR(200) NULL,
    ADD COLUMN City VARCHAR(100) NULL,
    ADD COLUMN Province VARCHAR(100) NULL,
    ADD COLUMN Country VARCHAR(100) NULL,
    ADD COLUMN PostalCode VARCHAR(20) NULL,
    ADD COLUMN Fax VARCHAR(50) NULL,
    ADD COLUMN Phone VARCHAR(50) NULL,
    ADD COLUMN EMail VARCHAR(200) NULL,
    ADD COLUMN AddressLock BOOLEAN NOT NULL DEFAULT FALSE;
-- Persons added in the tools get ids above 1000.
ALTER TABLE Person AUTO_INCREMENT = 1001;

ALTER TABLE Institution
    ADD COLUMN InstitutionDisplayName VARCHAR(200) NULL,
    ADD COLUMN HACode VARCHAR(20) NULL,
    ADD COLUMN Address1 VARCHAR(200) NULL,
    ADD COLUMN Address2 VARCHAR(200) NULL,
    ADD COLUMN City VARCHAR(100) NULL,
    ADD COLUMN Province VARCHAR(100) NULL,
    ADD COLUMN PostalCode VARCHAR(20) NULL,
    ADD COLUMN CountryID INT NULL,
    ADD COLUMN Phone VARCHAR(50) NULL,
    ADD COLUMN Fax VARCHAR(50) NULL;

CREATE TABLE PersonGroupType (
    PersonGroupTypeID SMALLINT NOT NULL PRIMARY KEY,
    GroupName VARCHAR(100) NOT NULL
);

CREATE TABLE PersonGroupMember (
    PersonGroupID SMALLINT NOT NULL,
    PersonID INT NOT NULL,
    InstitutionID SMALLINT NOT NULL,
    RowIsActive BOOLEAN NOT NULL DEFAULT TRUE,
    PRIMARY KEY (PersonGroupID, PersonID)
);

-- The studies (case types); db/seed/060_patients.sql and 070_crf.sql fill them.
CREATE TABLE CaseType (
    CaseTypeID SMALLINT NOT NULL PRIMARY KEY,
    CaseTypeName VARCHAR(200) NOT NULL,
    ShortName VARCHAR(50) NOT NULL,
    RowIsActive BOOLEAN NOT NULL DEFAULT TRUE,
    FileNoPrefix VARCHAR(10) NULL,
    CaseTypeNameZh VARCHAR(200) NULL,
    CRFID INT NULL
);

-- A user's access to the cases of a case type: 0 none, 1 read, 3 modify, 255 full control.
CREATE TABLE UserCasePermission (
    UserID INT NOT NULL,
    CaseTypeID SMALLINT NOT NULL,
    AccessPermission SMALLINT NOT NULL,
    PRIMARY KEY (UserID, CaseTypeID)
);

-- The studies an institution takes part in.
CREATE TABLE InstitutionStudy (
    InstitutionID SMALLINT NOT NULL,
    CaseTypeID SMALLINT NOT NULL,
    PRIMARY KEY (InstitutionID, CaseTypeID)
);

CREATE TABLE StudyProtocol (
    StudyProtocolID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    StudyCode VARCHAR(50) NOT NULL,
    ProtocolDesc VARCHAR(200) NOT NULL,
    CountryID INT NULL
);
