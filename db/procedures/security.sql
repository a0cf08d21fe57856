-- Logon and the user's institutions (001 CSSecurity).
DELIMITER $$

-- The logged-on user's row, as every logon procedure returns it.
CREATE OR REPLACE PROCEDURE cssp_SystemAuthenticationLogon(UserName VARCHAR(100), Password VARCHAR(200))
BEGIN
    SELECT u.UserID AS UserId, u.UserName, u.UserType, u.HomeInstitutionID, u.AccessLevel,
           COALESCE(p.DisplayName, u.UserName) AS FullName, i.InstitutionName, i.InstitutionAbbrev,
           i.InstitutionCode, u.CanViewPatientID, u.MustChangePwd
    FROM SystemUser u
    JOIN Institution i ON i.InstitutionID = u.HomeInstitutionID
    LEFT JOIN Person p ON p.PersonID = u.UserID
    WHERE u.UserName = UserName AND u.Password = Password AND u.Status = 1;
END$$

-- A Windows account's user (a user name with a backslash, or the account of this computer's session).
CREATE OR REPLACE PROCEDURE cssp_WindowsAuthenticationLogon(DomainUserName VARCHAR(200))
BEGIN
    SELECT u.UserID AS UserId, u.UserName, u.UserType, u.HomeInstitutionID, u.AccessLevel,
           COALESCE(p.DisplayName, u.UserName) AS FullName, i.InstitutionName, i.InstitutionAbbrev,
           i.InstitutionCode, u.CanViewPatientID
    FROM SystemUser u
    JOIN Institution i ON i.InstitutionID = u.HomeInstitutionID
    LEFT JOIN Person p ON p.PersonID = u.UserID
    WHERE u.DomainUserName = DomainUserName AND u.Status = 1;
END$$

CREATE OR REPLACE PROCEDURE usp_GetSecureQuestion(DomainUserName VARCHAR(200))
BEGIN
    SELECT q.Question, q.Answer FROM SecureQuestion q WHERE q.DomainUserName = DomainUserName;
END$$

CREATE OR REPLACE PROCEDURE usp_AddSecureQuestion(DomainUserName VARCHAR(200), Question VARCHAR(400), Answer VARCHAR(400), ProdUserID INT)
BEGIN
    INSERT INTO SecureQuestion (DomainUserName, UserID, Question, Answer) VALUES (DomainUserName, ProdUserID, Question, Answer)
    ON DUPLICATE KEY UPDATE UserID = VALUES(UserID), Question = VALUES(Question), Answer = VALUES(Answer);
END$$

-- The Training database's user that has the same name and home institution as the Prod user.
CREATE OR REPLACE PROCEDURE usp_GetUserIDByNameInstitution(UserFullName VARCHAR(300), HomeInstitutionID SMALLINT)
BEGIN
    SELECT u.UserID AS UserId, u.AuthenticationType, u.UserName
    FROM SystemUser u JOIN Person p ON p.PersonID = u.UserID
    WHERE p.DisplayName = UserFullName AND u.HomeInstitutionID = HomeInstitutionID;
END$$

-- Lets the user log on to this database with the Windows account too.
CREATE OR REPLACE PROCEDURE usp_ChangeAuthentication(UserID INT, DomainUserName VARCHAR(200))
BEGIN
    UPDATE SystemUser u SET u.DomainUserName = DomainUserName, u.AuthenticationType = 1 WHERE u.UserID = UserID;
END$$

CREATE OR REPLACE PROCEDURE cssp_GetAccessibleHospitals(UserID INT)
BEGIN
    SELECT i.InstitutionID, i.InstitutionName
    FROM Institution i
    WHERE i.RowIsActive AND (i.InstitutionID IN (SELECT ui.InstitutionID FROM UserInstitution ui WHERE ui.UserID = UserID)
        OR i.InstitutionID = (SELECT u.HomeInstitutionID FROM SystemUser u WHERE u.UserID = UserID))
    ORDER BY i.InstitutionName;
END$$

DELIMITER ;
