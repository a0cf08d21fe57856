-- Reports (013 DorriTec's report list and viewer, 011 CSAdmin's report permissions).
-- ReportTypeID: 0 built-in, 1 SQL (Attributes' Script is the SQL text), 2 stored procedure (Script is its name).
CREATE TABLE Report (
    ReportID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    ReportName VARCHAR(200) NOT NULL,
    ReportDesc VARCHAR(1000) NULL,
    ReportTypeID INT NOT NULL,
    Attributes LONGTEXT NULL,
    RowActive BOOLEAN NOT NULL DEFAULT TRUE
);

CREATE TABLE ReportCategory (
    ReportCategoryID INT NOT NULL PRIMARY KEY,
    CategoryDesc VARCHAR(200) NOT NULL
);

-- The categories a report is listed under.
CREATE TABLE ReportInCategory (
    ReportID INT NOT NULL,
    ReportCategoryID INT NOT NULL,
    PRIMARY KEY (ReportID, ReportCategoryID)
);

-- The report categories a user sees.
CREATE TABLE UserReportCategory (
    UserID INT NOT NULL,
    ReportCategoryID INT NOT NULL,
    PRIMARY KEY (UserID, ReportCategoryID)
);

CREATE TABLE ReportUserGroup (
    UserGroupID INT NOT NULL PRIMARY KEY,
    GroupDesc VARCHAR(200) NOT NULL
);

CREATE TABLE ReportUserGroupMember (
    UserID INT NOT NULL,
    UserGroupID INT NOT NULL,
    PRIMARY KEY (UserID, UserGroupID)
);
