-- Lookup lists, countries, drug classes and common drug names.
INSERT INTO Lookup (CategoryID, LookupValue, SortOrder) VALUES
    (1, 'mg', 1), (1, 'mcg', 2), (1, 'g', 3), (1, 'mL', 4), (1, 'units', 5), (1, 'mmol', 6), (1, 'mEq', 7), (1, 'tablet', 8),
    (1, 'puff', 9), (1, 'drop', 10),
    (2, 'PO', 1), (2, 'IV', 2), (2, 'SC', 3), (2, 'IM', 4), (2, 'SL', 5), (2, 'Topical', 6), (2, 'Inhaled', 7), (2, 'PR', 8),
    (3, 'Daily', 1), (3, 'BID', 2), (3, 'TID', 3), (3, 'QID', 4), (3, 'q4h', 5), (3, 'q6h', 6), (3, 'q8h', 7), (3, 'q12h', 8),
    (3, 'At bedtime', 9), (3, 'Weekly', 10), (3, 'PRN', 11),
    (4, 'Adverse effects', 1), (4, 'Not effective', 2), (4, 'Course completed', 3), (4, 'Patient preference', 4),
    (4, 'Drug interaction', 5), (4, 'Cost', 6), (4, 'Procedure', 7),
    (9, 'Abbotsford', 0), (9, 'Burnaby', 0), (9, 'Calgary', 0), (9, 'Edmonton', 0), (9, 'Kamloops', 0), (9, 'Kelowna', 0),
    (9, 'Nanaimo', 0), (9, 'Prince George', 0), (9, 'Richmond', 0), (9, 'Surrey', 0), (9, 'Toronto', 0), (9, 'Vancouver', 0),
    (9, 'Victoria', 0), (9, 'Winnipeg', 0);

INSERT INTO Country (CountryID, CountryName) VALUES
    (1, 'Canada'), (2, 'United States'), (3, 'United Kingdom'), (4, 'Australia'), (5, 'France'), (6, 'Germany'),
    (7, 'Netherlands'), (8, 'Italy'), (9, 'Spain'), (10, 'Switzerland'), (11, 'Denmark'), (12, 'Sweden'), (13, 'Japan'),
    (14, 'China'), (15, 'India'), (16, 'Brazil'), (17, 'Mexico'), (18, 'New Zealand');

INSERT INTO DrugClass (DrugClassID, DrugClassName) VALUES (0, 'Other'), (1, 'Anticoagulants'), (2, 'Inotropes');

INSERT INTO DrugName (DrugName, DrugClassID) VALUES
    ('Acetylsalicylic acid', 0), ('Amiodarone', 0), ('Atorvastatin', 0), ('Bisoprolol', 0), ('Clopidogrel', 0),
    ('Furosemide', 0), ('Metoprolol', 0), ('Ramipril', 0), ('Spironolactone', 0),
    ('Apixaban', 1), ('Dabigatran', 1), ('Enoxaparin', 1), ('Heparin', 1), ('Rivaroxaban', 1), ('Warfarin', 1),
    ('Dobutamine', 2), ('Dopamine', 2), ('Milrinone', 2), ('Norepinephrine', 2), ('Digoxin', 2);
