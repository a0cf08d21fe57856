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
    WHERE i.RowIsActive AND i.InstitutionID IN (SELECT ui.InstitutionID FROM UserInstitution ui WHERE ui.UserID = UserID)
    ORDER BY i.InstitutionName;
END$$

-- A trusted computer's logon: the user saved for this processor id and Windows account.
CREATE OR REPLACE PROCEDURE cssp_TrustLogon(CPUID VARCHAR(200), DomainUserName VARCHAR(200))
BEGIN
    SELECT u.UserID AS UserId, u.UserName, u.UserType, u.HomeInstitutionID, u.AccessLevel,
           COALESCE(p.DisplayName, u.UserName) AS FullName, i.InstitutionName, i.InstitutionAbbrev,
           i.InstitutionCode, u.CanViewPatientID
    FROM TrustedComputerUser t
    JOIN SystemUser u ON u.UserID = t.UserID
    JOIN Institution i ON i.InstitutionID = u.HomeInstitutionID
    LEFT JOIN Person p ON p.PersonID = u.UserID
    WHERE t.CPUID = CPUID AND t.DomainUserName = DomainUserName AND u.Status = 1;
END$$

CREATE OR REPLACE PROCEDURE usp_AddTrustedComputerUser(CPUID VARCHAR(200), DomainUserName VARCHAR(200), UserID INT)
BEGIN
    INSERT INTO TrustedComputerUser (CPUID, DomainUserName, UserID) VALUES (CPUID, DomainUserName, UserID)
    ON DUPLICATE KEY UPDATE UserID = VALUES(UserID);
END$$

CREATE OR REPLACE PROCEDURE usp_RemoveTrustedComputerUser(CPUID VARCHAR(200), DomainUserName VARCHAR(200))
BEGIN
    DELETE FROM TrustedComputerUser WHERE TrustedComputerUser.CPUID = CPUID AND TrustedComputerUser.DomainUserName = DomainUserName;
END$$

-- Column 0 tells whether the password was changed: only when the old password is the stored one.
CREATE OR REPLACE PROCEDURE cssp_ChangePasswrod(OldPassword VARCHAR(200), NewPassword VARCHAR(200), CurrentUserID INT)
BEGIN
    DECLARE changed BOOLEAN DEFAULT FALSE;
    IF EXISTS (SELECT 1 FROM SystemUser u WHERE u.UserID = CurrentUserID AND u.Password = OldPassword) THEN
        UPDATE SystemUser u SET u.Password = NewPassword, u.MustChangePwd = FALSE WHERE u.UserID = CurrentUserID;
        SET changed = TRUE;
    END IF;
    SELECT changed AS Result;
END$$

-- Resets the password of the user who stored this secure question and answer for the Windows account;
-- column 0 tells whether it was reset. The reset is written to the audit log.
CREATE OR REPLACE PROCEDURE cssp_ResetUserPasswrod(DomainUserName VARCHAR(200), SecureQuestion VARCHAR(400), SecureAnswer VARCHAR(400),
    NewPassword VARCHAR(200), CurrentUserID INT, CurrentUserInstitution SMALLINT)
BEGIN
    DECLARE userID INT DEFAULT (SELECT q.UserID FROM SecureQuestion q WHERE q.DomainUserName = DomainUserName
                                AND q.Question = SecureQuestion AND q.Answer = SecureAnswer);
    DECLARE done BOOLEAN DEFAULT FALSE;
    IF userID IS NOT NULL THEN
        UPDATE SystemUser u SET u.Password = NewPassword, u.MustChangePwd = FALSE WHERE u.UserID = userID;
        CALL cssp_InsertEventLog(1, 2, 8, 2, CurrentUserID, NULL, userID, CurrentUserInstitution, NULL);
        SET done = TRUE;
    END IF;
    SELECT done AS Result;
END$$

-- Makes another accessible institution the user's home (the old home stays accessible) and returns it.
CREATE OR REPLACE PROCEDURE cssp_ChangeHomeInstitution(UserID INT, InstitutionID SMALLINT)
BEGIN
    INSERT IGNORE INTO UserInstitution (UserID, InstitutionID)
        SELECT u.UserID, u.HomeInstitutionID FROM SystemUser u WHERE u.UserID = UserID;
    UPDATE SystemUser u SET u.HomeInstitutionID = InstitutionID WHERE u.UserID = UserID;
    SELECT i.InstitutionAbbrev, i.InstitutionCode, i.InstitutionName FROM Institution i WHERE i.InstitutionID = InstitutionID;
END$$

DELIMITER ;
