-- The institutions and the first system administrator (user name admin; see the README for the password,
-- stored as the program encrypts it).
INSERT INTO Institution (InstitutionID, InstitutionAbbrev, InstitutionName, InstitutionCode) VALUES
    (1, 'GEN', 'General Hospital', '01'),
    (2, 'COM', 'Community Hospital', '02');

INSERT INTO Person (PersonID, LastName, FirstName, DisplayName, InstitutionID) VALUES
    (1, 'Administrator', 'System', 'Administrator, System', 1);

INSERT INTO SystemUser (UserID, UserName, Password, UserType, AccessLevel, HomeInstitutionID, Status, CanViewPatientID,
                        AllowCopyDataDictionary) VALUES
    (1, 'admin', 'OwGiMfi3nVD2UkCjxvC2sbs5rFo9cI+3', 255, 2, 1, 1, TRUE, TRUE);

-- The administrator may switch the home institution between both (File > Switch home institution).
INSERT INTO UserInstitution (UserID, InstitutionID) VALUES (1, 1), (1, 2);
