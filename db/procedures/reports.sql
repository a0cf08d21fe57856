-- Reports (013 DorriTec: report list, editor, viewer; 011 CSAdmin: a user's report groups and categories).
-- The report procedures of schema ELRIREL: the stand-in drops a schema prefix from a procedure's name, so a
-- report procedure lives in this database under its bare name (ELRIREL.rpt_SystemUsers calls rpt_SystemUsers).
DELIMITER $$

-- The hospitals a report may be run for: id, name, abbreviation.
CREATE OR REPLACE PROCEDURE rptsp_GetReportInstitutions()
BEGIN
    SELECT i.InstitutionID, i.InstitutionName, i.InstitutionAbbrev FROM Institution i WHERE i.RowIsActive ORDER BY i.InstitutionName;
END$$

CREATE OR REPLACE PROCEDURE rptsp_GetReportCategories()
BEGIN
    SELECT c.ReportCategoryID AS id, c.CategoryDesc AS `desc` FROM ReportCategory c ORDER BY c.CategoryDesc;
END$$

-- The categories a user sees.
CREATE OR REPLACE PROCEDURE rptsp_GetUserReportCategories(UserID INT)
BEGIN
    SELECT c.ReportCategoryID AS ID, c.CategoryDesc AS `Desc`
    FROM ReportCategory c JOIN UserReportCategory u ON u.ReportCategoryID = c.ReportCategoryID
    WHERE u.UserID = UserID ORDER BY c.CategoryDesc;
END$$

CREATE OR REPLACE PROCEDURE rptsp_ClearUserReportCategories(userID INT)
BEGIN
    DELETE FROM UserReportCategory WHERE UserReportCategory.UserID = userID;
END$$

CREATE OR REPLACE PROCEDURE rptsp_AddUserReportCategory(userID INT, categoryID INT)
BEGIN
    INSERT IGNORE INTO UserReportCategory (UserID, ReportCategoryID) VALUES (userID, categoryID);
END$$

-- The user's reports in a category; category 0 gives those of all the user's categories and those in none.
CREATE OR REPLACE PROCEDURE rptsp_GetUserReports(reportCategoryID SMALLINT, userID INT)
BEGIN
    SELECT r.ReportID AS reportID, r.ReportName AS reportName, r.ReportDesc AS reportDesc, r.RowActive AS rowActive,
           r.ReportTypeID AS reportTypeID
    FROM Report r
    WHERE (IFNULL(reportCategoryID, 0) = 0 AND NOT EXISTS (SELECT 1 FROM ReportInCategory rc WHERE rc.ReportID = r.ReportID))
       OR EXISTS (SELECT 1 FROM ReportInCategory rc JOIN UserReportCategory u ON u.ReportCategoryID = rc.ReportCategoryID
                  WHERE rc.ReportID = r.ReportID AND u.UserID = userID
                    AND (IFNULL(reportCategoryID, 0) = 0 OR rc.ReportCategoryID = reportCategoryID))
    ORDER BY r.ReportName;
END$$

-- The user's reports (as category 0 gives them) whose name or description is LIKE searchFor.
CREATE OR REPLACE PROCEDURE rptsp_SearchUserReports(searchFor VARCHAR(200), userID INT)
BEGIN
    SELECT r.ReportID AS reportID, r.ReportName AS reportName, r.ReportDesc AS reportDesc, r.RowActive AS rowActive,
           r.ReportTypeID AS reportTypeID
    FROM Report r
    WHERE (r.ReportName LIKE searchFor OR r.ReportDesc LIKE searchFor)
      AND (NOT EXISTS (SELECT 1 FROM ReportInCategory rc WHERE rc.ReportID = r.ReportID)
           OR EXISTS (SELECT 1 FROM ReportInCategory rc JOIN UserReportCategory u ON u.ReportCategoryID = rc.ReportCategoryID
                      WHERE rc.ReportID = r.ReportID AND u.UserID = userID))
    ORDER BY r.ReportName;
END$$

CREATE OR REPLACE PROCEDURE rptsp_GetAReport(reportID INT)
BEGIN
    SELECT r.ReportID AS reportID, r.ReportName AS reportName, r.ReportDesc AS reportDesc, r.ReportTypeID AS reportTypeID,
           r.Attributes AS attributes, r.RowActive AS rowActive
    FROM Report r WHERE r.ReportID = reportID;
END$$

-- Adds the report when reportID is -1 (or not on file), else updates it; returns the report's ID.
CREATE OR REPLACE PROCEDURE rptsp_SaveReport(reportID INT, reportName VARCHAR(200), reportDesc VARCHAR(1000),
    reportTypeID INT, attributes LONGTEXT)
BEGIN
    DECLARE id INT DEFAULT reportID;
    IF EXISTS (SELECT 1 FROM Report r WHERE r.ReportID = reportID) THEN
        UPDATE Report r SET r.ReportName = reportName, r.ReportDesc = reportDesc, r.ReportTypeID = reportTypeID,
            r.Attributes = attributes
        WHERE r.ReportID = reportID;
    ELSE
        INSERT INTO Report (ReportName, ReportDesc, ReportTypeID, Attributes) VALUES (reportName, reportDesc, reportTypeID, attributes);
        SET id = LAST_INSERT_ID();
    END IF;
    SELECT id AS reportID;
END$$

CREATE OR REPLACE PROCEDURE rptsp_DeleteReport(reportID INT)
BEGIN
    DELETE FROM ReportInCategory WHERE ReportInCategory.ReportID = reportID;
    DELETE FROM Report WHERE Report.ReportID = reportID;
END$$

CREATE OR REPLACE PROCEDURE rptsp_GetCategoriesOfAReport(reportID INT)
BEGIN
    SELECT rc.ReportCategoryID AS categoryID FROM ReportInCategory rc WHERE rc.ReportID = reportID;
END$$

CREATE OR REPLACE PROCEDURE rptsp_ClearAReportCategory(reportID INT)
BEGIN
    DELETE FROM ReportInCategory WHERE ReportInCategory.ReportID = reportID;
END$$

CREATE OR REPLACE PROCEDURE rptsp_AddReportCategory(reportID INT, categoryID INT)
BEGIN
    INSERT IGNORE INTO ReportInCategory (ReportID, ReportCategoryID) VALUES (reportID, categoryID);
END$$

-- A stored-procedure report's parameters in order: name with @, type, mode. Schema names the report schema,
-- which is this database (see the top of this file).
CREATE OR REPLACE PROCEDURE rptsp_GetSPReportParameters(`Schema` VARCHAR(128), SPName VARCHAR(128))
BEGIN
    SELECT CONCAT('@', p.PARAMETER_NAME) AS ParameterName, p.DATA_TYPE AS DataType, p.PARAMETER_MODE AS ParameterMode
    FROM information_schema.PARAMETERS p
    WHERE p.SPECIFIC_SCHEMA = DATABASE() AND p.SPECIFIC_NAME = SPName AND p.ROUTINE_TYPE = 'PROCEDURE'
    ORDER BY p.ORDINAL_POSITION;
END$$

CREATE OR REPLACE PROCEDURE rptsp_GetReportUserGroups()
BEGIN
    SELECT g.UserGroupID AS userGroupID, g.GroupDesc AS `desc` FROM ReportUserGroup g ORDER BY g.GroupDesc;
END$$

CREATE OR REPLACE PROCEDURE rptsp_GetReportUserGroupByUserID(userID INT)
BEGIN
    SELECT m.UserGroupID AS userGroupID FROM ReportUserGroupMember m WHERE m.UserID = userID;
END$$

CREATE OR REPLACE PROCEDURE rptsp_ClearReportUserGroupForAUser(userID INT)
BEGIN
    DELETE FROM ReportUserGroupMember WHERE ReportUserGroupMember.UserID = userID;
END$$

CREATE OR REPLACE PROCEDURE rptsp_AddUserIntoAUserGroup(userID INT, userGroupID INT)
BEGIN
    INSERT IGNORE INTO ReportUserGroupMember (UserID, UserGroupID) VALUES (userID, userGroupID);
END$$

-- Report ELRIREL.rpt_SystemUsers: the system users whose home hospital has the abbreviation Hospital (NULL: all).
CREATE OR REPLACE PROCEDURE rpt_SystemUsers(Hospital VARCHAR(20))
BEGIN
    SELECT u.UserName AS `User name`, p.DisplayName AS `Name`, i.InstitutionAbbrev AS `Home hospital`,
           u.AccessLevel AS `Access level`, u.Status
    FROM SystemUser u
    JOIN Institution i ON i.InstitutionID = u.HomeInstitutionID
    LEFT JOIN Person p ON p.PersonID = u.UserID
    WHERE Hospital IS NULL OR i.InstitutionAbbrev = Hospital
    ORDER BY u.UserName;
END$$

DELIMITER ;
