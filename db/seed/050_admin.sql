-- The person groups (as the audit log's sources name them) and a study protocol.
INSERT INTO PersonGroupType (PersonGroupTypeID, GroupName) VALUES (1, 'Consultants'), (2, 'Triage'), (3, 'AF Clinic');
UPDATE Institution SET InstitutionDisplayName = InstitutionName, CountryID = 1 WHERE InstitutionID = 1;
INSERT INTO StudyProtocol (StudyCode, ProtocolDesc, CountryID) VALUES ('REG-01', 'Registry protocol', 1);
