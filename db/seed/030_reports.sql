-- Report categories, groups, the administrator's categories and two sample reports over this database's rows.
INSERT INTO ReportCategory (ReportCategoryID, CategoryDesc) VALUES (1, 'Administration'), (2, 'Audit');
INSERT INTO ReportUserGroup (UserGroupID, GroupDesc) VALUES (1, 'Report users'), (2, 'Report designers');
INSERT INTO UserReportCategory (UserID, ReportCategoryID) VALUES (1, 1), (1, 2);
INSERT INTO ReportUserGroupMember (UserID, UserGroupID) VALUES (1, 1), (1, 2);

INSERT INTO Report (ReportID, ReportName, ReportDesc, ReportTypeID, Attributes) VALUES
    (1, 'Audit log', 'Audit log entries of the chosen hospitals between two dates', 1,
     '<SQLReportDetailsDataSet><ReportItem><Title>Audit log</Title><Subtitle>@StartDate to @EndDate</Subtitle><Subtitle2>Hospitals: @Hospital</Subtitle2><Script>SELECT e.LogTime, e.Level, e.Category, e.Source, e.AccessType, e.User, e.Institution, e.PatientID, e.EventData FROM vEventLog e WHERE DATE(e.LogTime) BETWEEN @StartDate AND @EndDate AND e.InstitutionID IN (@Hospitals) ORDER BY e.LogTime</Script><AutoFormat>0</AutoFormat><AutoFilter>true</AutoFilter></ReportItem></SQLReportDetailsDataSet>'),
    (2, 'System users', 'System users by home hospital', 2,
     '<SQLReportDetailsDataSet><ReportItem><Title>System users</Title><Subtitle>@Hospital</Subtitle><Script>rpt_SystemUsers</Script><AutoFormat>0</AutoFormat><AutoFilter>true</AutoFilter></ReportItem></SQLReportDetailsDataSet>');
INSERT INTO ReportInCategory (ReportID, ReportCategoryID) VALUES (1, 2), (2, 1);
