-- Administration (011 CSAdmin: ToolsList, PersonDialog, SystemUserDialog, PermissionView, GroupPersonDialog,
-- InstitutionDialog, StudyProtocolDialog). CurrentUserID and CurrentUserInstitution name the acting user.
DELIMITER $$

-- ---- lists of the tools view: ID, Name, then other columns ----

CREATE OR REPLACE PROCEDURE cssp_GetPersonList()
BEGIN
    SELECT p.PersonID AS ID, p.DisplayName AS Name, p.Phone, p.EMail, p.RowIsActive
    FROM Person p ORDER BY p.DisplayName;
END$$

CREATE OR REPLACE PROCEDURE cssp_GetSystemUserList()
BEGIN
    SELECT u.UserID AS ID, COALESCE(p.DisplayName, u.UserName) AS Name, u.UserName, i.InstitutionAbbrev, u.Status AS RowStatus
    FROM SystemUser u
    LEFT JOIN Person p ON p.PersonID = u.UserID
    LEFT JOIN Institution i ON i.InstitutionID = u.HomeInstitutionID
    ORDER BY Name;
END$$

CREATE OR REPLACE PROCEDURE cssp_GetGroupPersonList(GroupID SMALLINT)
BEGIN
    SELECT p.PersonID AS ID, p.DisplayName AS Name, i.InstitutionName, m.RowIsActive
    FROM PersonGroupMember m
    JOIN Person p ON p.PersonID = m.PersonID
    LEFT JOIN Institution i ON i.InstitutionID = m.InstitutionID
    WHERE m.PersonGroupID = GroupID
    ORDER BY p.DisplayName;
END$$

CREATE OR REPLACE PROCEDURE cssp_GetInstitutionList()
BEGIN
    SELECT i.InstitutionID AS ID, i.InstitutionName AS Name, i.InstitutionAbbrev, i.InstitutionCode AS Code, i.Phone, i.RowIsActive
    FROM Institution i ORDER BY i.InstitutionName;
END$$

CREATE OR REPLACE PROCEDURE usp_GetStudyProtocols()
BEGIN
    SELECT s.StudyProtocolID AS ID, s.ProtocolDesc AS Name, s.StudyCode, c.CountryName
    FROM StudyProtocol s LEFT JOIN Country c ON c.CountryID = s.CountryID
    ORDER BY s.ProtocolDesc;
END$$

-- ---- persons ----

CREATE OR REPLACE PROCEDURE cssp_GetPersonGroupTypes()
BEGIN
    SELECT t.PersonGroupTypeID AS ID, t.GroupName AS Name FROM PersonGroupType t ORDER BY t.PersonGroupTypeID;
END$$

-- The number of persons with this first, last and middle name.
CREATE OR REPLACE PROCEDURE cssp_IsPersonExisted(PersonFirstName VARCHAR(100), PersonLastName VARCHAR(100), PersonMiddleName VARCHAR(100))
BEGIN
    DECLARE n INT;
    SELECT COUNT(*) INTO n FROM Person p
    WHERE IFNULL(p.FirstName, '') = IFNULL(PersonFirstName, '') AND IFNULL(p.LastName, '') = IFNULL(PersonLastName, '')
      AND IFNULL(p.MiddleName, '') = IFNULL(PersonMiddleName, '');
    SELECT n AS PersonCount;
END$$

CREATE OR REPLACE PROCEDURE cssp_GetPersonByID(PersonID INT, CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    SELECT p.PersonID, p.PersonTypeID, p.PhysicianCode, p.PersonTitle, p.FirstName AS PersonFirstName, p.LastName AS PersonLastName,
           p.MiddleName AS PersonMiddleName, p.DisplayName, p.ShortDisplayName, p.Address1, p.Address2, p.Address3, p.City,
           p.Province, p.Country, p.PostalCode, p.Fax, p.Phone, p.EMail, p.RowIsActive, p.AddressLock
    FROM Person p WHERE p.PersonID = PersonID;
END$$

CREATE OR REPLACE PROCEDURE cssp_GetPersonDisplayNameByID(PersonID INT)
BEGIN
    SELECT p.DisplayName FROM Person p WHERE p.PersonID = PersonID;
END$$

CREATE OR REPLACE PROCEDURE cssp_AddPerson(PersonTypeID SMALLINT, PhysicianCode VARCHAR(20), PersonTitle VARCHAR(50),
    PersonFirstName VARCHAR(100), PersonLastName VARCHAR(100), PersonMiddleName VARCHAR(100), DisplayName VARCHAR(300),
    ShortDisplayName VARCHAR(200), Address1 VARCHAR(200), Address2 VARCHAR(200), Address3 VARCHAR(200), City VARCHAR(100),
    Province VARCHAR(100), Country VARCHAR(100), PostalCode VARCHAR(20), Fax VARCHAR(50), Phone VARCHAR(50), EMail VARCHAR(200),
    RowIsActive BOOLEAN, AddressLock BOOLEAN, CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    INSERT INTO Person (PersonTypeID, PhysicianCode, PersonTitle, FirstName, LastName, MiddleName, DisplayName, ShortDisplayName,
        Address1, Address2, Address3, City, Province, Country, PostalCode, Fax, Phone, EMail, RowIsActive, AddressLock, InstitutionID)
    VALUES (IFNULL(PersonTypeID, 255), PhysicianCode, PersonTitle, PersonFirstName, PersonLastName, PersonMiddleName, DisplayName,
        ShortDisplayName, Address1, Address2, Address3, City, Province, Country, PostalCode, Fax, Phone, EMail,
        IFNULL(RowIsActive, TRUE), IFNULL(AddressLock, FALSE), CurrentUserInstitution);
END$$

-- UpdateUser2's copy of a person into another database: returns the new person's id.
CREATE OR REPLACE PROCEDURE cssp_AddPerson2(PersonTypeID SMALLINT, PhysicianCode VARCHAR(20), PersonTitle VARCHAR(50),
    PersonFirstName VARCHAR(100), PersonLastName VARCHAR(100), PersonMiddleName VARCHAR(100), DisplayName VARCHAR(300),
    ShortDisplayName VARCHAR(200), Address1 VARCHAR(200), Address2 VARCHAR(200), Address3 VARCHAR(200), City VARCHAR(100),
    Province VARCHAR(100), Country VARCHAR(100), PostalCode VARCHAR(20), Fax VARCHAR(50), Phone VARCHAR(50), EMail VARCHAR(200))
BEGIN
    CALL cssp_AddPerson(PersonTypeID, PhysicianCode, PersonTitle, PersonFirstName, PersonLastName, PersonMiddleName, DisplayName,
        ShortDisplayName, Address1, Address2, Address3, City, Province, Country, PostalCode, Fax, Phone, EMail, TRUE, FALSE, NULL, NULL);
    SELECT CAST(LAST_INSERT_ID() AS INT) AS PersonID;
END$$

CREATE OR REPLACE PROCEDURE cssp_UpdatePerson(PersonID INT, PersonTypeID SMALLINT, PhysicianCode VARCHAR(20), PersonTitle VARCHAR(50),
    PersonFirstName VARCHAR(100), PersonLastName VARCHAR(100), PersonMiddleName VARCHAR(100), DisplayName VARCHAR(300),
    ShortDisplayName VARCHAR(200), Address1 VARCHAR(200), Address2 VARCHAR(200), Address3 VARCHAR(200), City VARCHAR(100),
    Province VARCHAR(100), Country VARCHAR(100), PostalCode VARCHAR(20), Fax VARCHAR(50), Phone VARCHAR(50), EMail VARCHAR(200),
    RowIsActive BOOLEAN, AddressLock BOOLEAN, CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    UPDATE Person p SET p.PersonTypeID = IFNULL(PersonTypeID, 255), p.PhysicianCode = PhysicianCode, p.PersonTitle = PersonTitle,
        p.FirstName = PersonFirstName, p.LastName = PersonLastName, p.MiddleName = PersonMiddleName, p.DisplayName = DisplayName,
        p.ShortDisplayName = ShortDisplayName, p.Address1 = Address1, p.Address2 = Address2, p.Address3 = Address3, p.City = City,
        p.Province = Province, p.Country = Country, p.PostalCode = PostalCode, p.Fax = Fax, p.Phone = Phone, p.EMail = EMail,
        p.RowIsActive = IFNULL(RowIsActive, TRUE), p.AddressLock = IFNULL(AddressLock, FALSE)
    WHERE p.PersonID = PersonID;
END$$

-- Deletes the person (RETURN 1); one with event logs, or a system user, is disabled instead (RETURN 0).
CREATE OR REPLACE PROCEDURE cssp_DeletePerson(PersonID INT, CurrentUserID INT, CurrentUserInstitution INT, OUT RETURN_VALUE INT)
BEGIN
    IF EXISTS (SELECT 1 FROM EventLog e WHERE e.PersonID = PersonID) OR EXISTS (SELECT 1 FROM SystemUser u WHERE u.UserID = PersonID) THEN
        UPDATE Person p SET p.RowIsActive = FALSE WHERE p.PersonID = PersonID;
        SET RETURN_VALUE = 0;
    ELSE
        DELETE FROM PersonGroupMember WHERE PersonGroupMember.PersonID = PersonID;
        DELETE FROM Person WHERE Person.PersonID = PersonID;
        SET RETURN_VALUE = 1;
    END IF;
END$$

-- ---- person groups ----

CREATE OR REPLACE PROCEDURE cssp_GetPersonInGroupByID(PersonGroupID SMALLINT, PersonID INT)
BEGIN
    SELECT p.DisplayName, t.GroupName, m.RowIsActive, CAST(m.InstitutionID AS INT) AS InstitutionID
    FROM PersonGroupMember m
    JOIN Person p ON p.PersonID = m.PersonID
    JOIN PersonGroupType t ON t.PersonGroupTypeID = m.PersonGroupID
    WHERE m.PersonGroupID = PersonGroupID AND m.PersonID = PersonID;
END$$

CREATE OR REPLACE PROCEDURE cssp_AddOrUpdatePersonGroup(PersonGroupID SMALLINT, PersonID INT, InstitutionID SMALLINT, RowIsActive BOOLEAN,
    CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    INSERT INTO PersonGroupMember (PersonGroupID, PersonID, InstitutionID, RowIsActive)
    VALUES (PersonGroupID, PersonID, InstitutionID, IFNULL(RowIsActive, TRUE))
    ON DUPLICATE KEY UPDATE InstitutionID = VALUES(InstitutionID), RowIsActive = VALUES(RowIsActive);
END$$

CREATE OR REPLACE PROCEDURE cssp_DeletePersonInGroupByID(PersonGroupID SMALLINT, PersonID INT, CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    DELETE FROM PersonGroupMember WHERE PersonGroupMember.PersonGroupID = PersonGroupID AND PersonGroupMember.PersonID = PersonID;
END$$

-- ---- system users ----

CREATE OR REPLACE PROCEDURE cssp_IsUserExisted(UserID INT)
BEGIN
    SELECT EXISTS (SELECT 1 FROM SystemUser u WHERE u.UserID = UserID) AS IsExisted;
END$$

CREATE OR REPLACE PROCEDURE cssp_GetUser(UserID INT, CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    SELECT u.UserID, COALESCE(p.DisplayName, u.UserName) AS FullName, CAST(u.AuthenticationType AS INT) AS AuthenticationType,
           u.UserName, CAST(u.UserType AS INT) AS UserType, u.AccessLevel, u.Status AS RowStatus, u.HomeInstitutionID, u.CanViewPatientID
    FROM SystemUser u LEFT JOIN Person p ON p.PersonID = u.UserID
    WHERE u.UserID = UserID;
END$$

-- Adds the person UserID as a system user, or changes the user. A Windows account's user name is its domain user name.
CREATE OR REPLACE PROCEDURE cssp_AddOrUpdateSystemUser(UserID INT, UserType DOUBLE, AuthenticationType INT, UserName VARCHAR(100),
    FullName VARCHAR(300), HomeInstitutionID SMALLINT, IPAddress VARCHAR(16), AccessLevel SMALLINT, AccessGroupID SMALLINT,
    RowStatus SMALLINT, CanViewPatientID BOOLEAN, CurrentUserID INT, CurrentUserInstitution INT, OUT RETURN_VALUE INT)
BEGIN
    INSERT INTO SystemUser (UserID, UserName, DomainUserName, UserType, AccessLevel, HomeInstitutionID, Status, CanViewPatientID, AuthenticationType)
    VALUES (UserID, UserName, IF(AuthenticationType = 1, UserName, NULL), UserType, AccessLevel, HomeInstitutionID, RowStatus,
        IFNULL(CanViewPatientID, FALSE), AuthenticationType)
    ON DUPLICATE KEY UPDATE UserName = VALUES(UserName), DomainUserName = IF(VALUES(AuthenticationType) = 1, VALUES(UserName), DomainUserName),
        UserType = VALUES(UserType), AccessLevel = VALUES(AccessLevel), HomeInstitutionID = VALUES(HomeInstitutionID), Status = VALUES(Status),
        CanViewPatientID = VALUES(CanViewPatientID), AuthenticationType = VALUES(AuthenticationType);
    SET RETURN_VALUE = 0;
END$$

-- The administrator (user 1) stays.
CREATE OR REPLACE PROCEDURE cssp_DeleteSystemUser(UserID INT, CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    IF UserID = 1 THEN
        SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'The system administrator cannot be deleted.';
    END IF;
    DELETE FROM UserInstitution WHERE UserInstitution.UserID = UserID;
    DELETE FROM UserCasePermission WHERE UserCasePermission.UserID = UserID;
    DELETE FROM UserReportCategory WHERE UserReportCategory.UserID = UserID;
    DELETE FROM ReportUserGroupMember WHERE ReportUserGroupMember.UserID = UserID;
    DELETE FROM SystemUser WHERE SystemUser.UserID = UserID;
END$$

-- Sets the password (as the program encrypts it), to be changed at the next logon; RETURN 1 when the user exists.
CREATE OR REPLACE PROCEDURE cssp_ResetPasswrod(UserID INT, NewPassword VARCHAR(200), CurrentUserID INT, CurrentUserInstitution INT,
    OUT RETURN_VALUE INT)
BEGIN
    UPDATE SystemUser u SET u.Password = NewPassword, u.MustChangePwd = TRUE WHERE u.UserID = UserID;
    SET RETURN_VALUE = ROW_COUNT() > 0;
END$$

-- The hospitals a user may access besides the home one: a comma-separated list of ids ('' for none).
CREATE OR REPLACE PROCEDURE cssp_AddUserInstitutions(UserID INT, Institutions VARCHAR(4000))
BEGIN
    DELETE FROM UserInstitution WHERE UserInstitution.UserID = UserID;
    INSERT INTO UserInstitution (UserID, InstitutionID)
    SELECT UserID, i.InstitutionID FROM Institution i WHERE FIND_IN_SET(i.InstitutionID, REPLACE(IFNULL(Institutions, ''), ' ', ''));
END$$

-- ---- case-type permissions ----

CREATE OR REPLACE PROCEDURE cssp_GetCaseTypes()
BEGIN
    SELECT c.CaseTypeID, c.ShortName, c.CaseTypeName FROM CaseType c WHERE c.RowIsActive ORDER BY c.CaseTypeID;
END$$

CREATE OR REPLACE PROCEDURE cssp_GetUserCasePermission(UserID INT, CaseTypeID SMALLINT)
BEGIN
    SELECT p.AccessPermission FROM UserCasePermission p WHERE p.UserID = UserID AND p.CaseTypeID = CaseTypeID;
END$$

CREATE OR REPLACE PROCEDURE cssp_AddUpdateUserCasePermission(UserID INT, CaseTypeID SMALLINT, AccessPermission SMALLINT,
    CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    INSERT INTO UserCasePermission (UserID, CaseTypeID, AccessPermission) VALUES (UserID, CaseTypeID, AccessPermission)
    ON DUPLICATE KEY UPDATE AccessPermission = VALUES(AccessPermission);
END$$

-- ---- institutions ----

-- One institution's details; InstitutionID -1 gives the institutions the current user may choose.
CREATE OR REPLACE PROCEDURE cssp_GetInstitutionByID(InstitutionID SMALLINT, CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    IF InstitutionID = -1 THEN
        CALL cssp_GetAccessibleHospitals(CurrentUserID);
    ELSE
        SELECT i.InstitutionID, i.InstitutionName, i.InstitutionDisplayName, i.InstitutionAbbrev, i.InstitutionCode, i.Address1,
               i.Address2, i.City, i.Province, i.PostalCode, i.CountryID, i.Phone, i.Fax, i.RowIsActive
        FROM Institution i WHERE i.InstitutionID = InstitutionID;
    END IF;
END$$

CREATE OR REPLACE PROCEDURE cssp_AddInstitution(InstitutionCode VARCHAR(20), InstitutionAbbrev VARCHAR(20), InstitutionName VARCHAR(200),
    InstitutionDisplayName VARCHAR(200), HACode VARCHAR(20), Address1 VARCHAR(200), Address2 VARCHAR(200), City VARCHAR(100),
    Province VARCHAR(100), PostalCode VARCHAR(20), CountryID INT, Phone VARCHAR(50), Fax VARCHAR(50), RowIsActive BOOLEAN,
    CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    INSERT INTO Institution (InstitutionID, InstitutionCode, InstitutionAbbrev, InstitutionName, InstitutionDisplayName, HACode, Address1,
        Address2, City, Province, PostalCode, CountryID, Phone, Fax, RowIsActive)
    SELECT IFNULL(MAX(i.InstitutionID), 0) + 1, InstitutionCode, InstitutionAbbrev, InstitutionName, InstitutionDisplayName, HACode,
        Address1, Address2, City, Province, PostalCode, CountryID, Phone, Fax, IFNULL(RowIsActive, TRUE)
    FROM Institution i;
END$$

CREATE OR REPLACE PROCEDURE cssp_UpdateInstitution(InstitutionID SMALLINT, InstitutionCode VARCHAR(20), InstitutionAbbrev VARCHAR(20),
    InstitutionName VARCHAR(200), InstitutionDisplayName VARCHAR(200), HACode VARCHAR(20), Address1 VARCHAR(200), Address2 VARCHAR(200),
    City VARCHAR(100), Province VARCHAR(100), PostalCode VARCHAR(20), CountryID INT, Phone VARCHAR(50), Fax VARCHAR(50),
    RowIsActive BOOLEAN, CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    UPDATE Institution i SET i.InstitutionCode = InstitutionCode, i.InstitutionAbbrev = InstitutionAbbrev, i.InstitutionName = InstitutionName,
        i.InstitutionDisplayName = InstitutionDisplayName, i.HACode = HACode, i.Address1 = Address1, i.Address2 = Address2, i.City = City,
        i.Province = Province, i.PostalCode = PostalCode, i.CountryID = CountryID, i.Phone = Phone, i.Fax = Fax,
        i.RowIsActive = IFNULL(RowIsActive, TRUE)
    WHERE i.InstitutionID = InstitutionID;
END$$

-- An institution that is a user's home institution stays.
CREATE OR REPLACE PROCEDURE cssp_DeleteInstitution(InstitutionID SMALLINT, CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    IF EXISTS (SELECT 1 FROM SystemUser u WHERE u.HomeInstitutionID = InstitutionID) THEN
        SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'The institution is the home institution of a system user and cannot be deleted.';
    END IF;
    DELETE FROM InstitutionStudy WHERE InstitutionStudy.InstitutionID = InstitutionID;
    DELETE FROM UserInstitution WHERE UserInstitution.InstitutionID = InstitutionID;
    DELETE FROM Institution WHERE Institution.InstitutionID = InstitutionID;
END$$

CREATE OR REPLACE PROCEDURE usp_GetInstitutionStudies(InstitutionID INT)
BEGIN
    SELECT s.CaseTypeID FROM InstitutionStudy s WHERE s.InstitutionID = InstitutionID;
END$$

CREATE OR REPLACE PROCEDURE usp_ClearInstitutionStudies(InstitutionID INT)
BEGIN
    DELETE FROM InstitutionStudy WHERE InstitutionStudy.InstitutionID = InstitutionID;
END$$

CREATE OR REPLACE PROCEDURE usp_AddInstitutionStudy(InstitutionID INT, CaseTypeID INT)
BEGIN
    INSERT IGNORE INTO InstitutionStudy (InstitutionID, CaseTypeID) VALUES (InstitutionID, CaseTypeID);
END$$

-- ---- study protocols ----

CREATE OR REPLACE PROCEDURE usp_GetStudyProtocolByID(StudyProtocolID INT)
BEGIN
    SELECT s.ProtocolDesc AS `Desc`, s.StudyCode, s.CountryID FROM StudyProtocol s WHERE s.StudyProtocolID = StudyProtocolID;
END$$

-- StudyProtocolID -1 adds a protocol.
CREATE OR REPLACE PROCEDURE usp_AddOrUpdateStudyProtocol(StudyProtocolID INT, CountryID INT, StudyCode VARCHAR(50), `Desc` VARCHAR(200),
    CurrentUserID INT, CurrentUserInstitution INT)
BEGIN
    IF EXISTS (SELECT 1 FROM StudyProtocol s WHERE s.StudyProtocolID = StudyProtocolID) THEN
        UPDATE StudyProtocol s SET s.CountryID = CountryID, s.StudyCode = StudyCode, s.ProtocolDesc = `Desc`
        WHERE s.StudyProtocolID = StudyProtocolID;
    ELSE
        INSERT INTO StudyProtocol (StudyCode, ProtocolDesc, CountryID) VALUES (StudyCode, `Desc`, CountryID);
    END IF;
END$$

DELIMITER ;
