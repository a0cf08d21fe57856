-- Institutions, persons, system users, the institutions a user may access, trusted computers.
CREATE TABLE Institution (
    InstitutionID SMALLINT NOT NULL PRIMARY KEY,
    InstitutionAbbrev VARCHAR(20) NOT NULL,
    InstitutionName VARCHAR(200) NOT NULL,
    InstitutionCode VARCHAR(20) NULL,
    RowIsActive BOOLEAN NOT NULL DEFAULT TRUE
);

CREATE TABLE Person (
    PersonID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    LastName VARCHAR(100) NULL,
    FirstName VARCHAR(100) NULL,
    MiddleName VARCHAR(100) NULL,
    DisplayName VARCHAR(300) NULL,
    InstitutionID SMALLINT NULL,
    RowIsActive BOOLEAN NOT NULL DEFAULT TRUE
);

-- One row a system user; UserID is the person's id. Password holds the encrypted text the program sends.
CREATE TABLE SystemUser (
    UserID INT NOT NULL PRIMARY KEY,
    UserName VARCHAR(100) NOT NULL UNIQUE,
    Password VARCHAR(200) NULL,
    DomainUserName VARCHAR(200) NULL,
    UserType SMALLINT NOT NULL DEFAULT 0,
    AccessLevel SMALLINT NOT NULL DEFAULT 1,
    HomeInstitutionID SMALLINT NOT NULL,
    Status TINYINT UNSIGNED NOT NULL DEFAULT 1,
    CanViewPatientID BOOLEAN NOT NULL DEFAULT FALSE,
    MustChangePwd BOOLEAN NOT NULL DEFAULT FALSE,
    AllowCopyDataDictionary BOOLEAN NOT NULL DEFAULT FALSE,
    AuthenticationType SMALLINT NOT NULL DEFAULT 0
);

-- The secure question of a Windows account, asked before a forgotten password is reset.
CREATE TABLE SecureQuestion (
    DomainUserName VARCHAR(200) NOT NULL PRIMARY KEY,
    UserID INT NOT NULL,
    Question VARCHAR(400) NOT NULL,
    Answer VARCHAR(400) NOT NULL
);

CREATE TABLE UserInstitution (
    UserID INT NOT NULL,
    InstitutionID SMALLINT NOT NULL,
    PRIMARY KEY (UserID, InstitutionID)
);

CREATE TABLE TrustedComputerUser (
    CPUID VARCHAR(200) NOT NULL,
    DomainUserName VARCHAR(200) NOT NULL,
    UserID INT NOT NULL,
    PRIMARY KEY (CPUID, DomainUserName)
);
