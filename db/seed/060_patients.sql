-- The studies (case types 1 approval, 3 sales, others numbered with their FileNoPrefix), the institutions taking part,
-- their form types (24 is the medication form), document types, the case dialog's lists, access groups and Q&A
-- categories. No patients: those are entered in the program.
INSERT INTO CaseType (CaseTypeID, CaseTypeName, ShortName, FileNoPrefix, CaseTypeNameZh) VALUES
    (1, 'TAVI approval study', 'APPROVAL', NULL, 'TAVI 注册研究'),
    (2, 'TAVI registry', 'REGISTRY', 'R', 'TAVI 登记研究'),
    (3, 'TAVI sales registry', 'SALES', NULL, 'TAVI 销售登记');

INSERT INTO InstitutionStudy (InstitutionID, CaseTypeID) VALUES (1, 1), (1, 2), (1, 3), (2, 1), (2, 2), (2, 3);

INSERT INTO FormType (FormTypeID, CaseTypeID, FormName, FormLabel, SortOrder, AllowMultiple) VALUES
    (1, 1, 'Baseline', 'Baseline', 1, FALSE),
    (2, 1, 'Procedure', 'Procedure', 2, FALSE),
    (24, 1, 'Medications', 'Medications', 3, FALSE),
    (3, 1, 'FollowUp', 'Follow-up', 4, TRUE),
    (4, 2, 'RegistryBaseline', 'Baseline', 1, FALSE),
    (5, 2, 'RegistryFollowUp', 'Follow-up', 2, TRUE),
    (6, 3, 'Implant', 'Implant', 1, FALSE),
    (7, 3, 'SalesFollowUp', 'Follow-up', 2, TRUE);

INSERT INTO PTDocType (DocTypeID, DocType) VALUES
    (1, 'Other'), (2, 'Image'), (3, 'Audio'), (4, 'Video'), (5, 'Document'), (6, 'Spreadsheet'), (7, 'Presentation'), (8, 'PDF');

INSERT INTO CaseLookup (CategoryID, Code, `Desc`, SortOrder) VALUES
    (1, 'AS', 'Aortic stenosis', 1), (1, 'AR', 'Aortic regurgitation', 2), (1, 'MR', 'Mitral regurgitation', 3),
    (1, 'MS', 'Mitral stenosis', 4), (1, 'MIX', 'Mixed valve disease', 5),
    (2, 'A', 'Aortic', 1), (2, 'M', 'Mitral', 2), (2, 'T', 'Tricuspid', 3), (2, 'P', 'Pulmonary', 4),
    (3, '1', 'Mild', 1), (3, '2', 'Moderate', 2), (3, '3', 'Severe', 3), (3, '4', 'Critical', 4),
    (4, 'TF', 'Transfemoral', 1), (4, 'TA', 'Transapical', 2), (4, 'TAo', 'Transaortic', 3), (4, 'SC', 'Subclavian', 4),
    (4, 'TC', 'Transcarotid', 5);

INSERT INTO AccessGroup (GroupID, GroupName) VALUES (1, 'Core laboratory'), (2, 'Study monitors');

INSERT INTO QACategory (CategoryID, CategoryName) VALUES (1, 'Data entry'), (2, 'Clinical'), (3, 'Query resolution');
