-- The audit lookups, as the program's EventLog enums number them.
INSERT INTO ELLevel VALUES (1, 'Information'), (2, 'Warning'), (3, 'Error');
INSERT INTO ELCategory VALUES (1, 'System'), (2, 'Security'), (3, 'Application');
INSERT INTO ELSource VALUES (1, 'Undefined'), (2, 'Person'), (3, 'Consultant'), (4, 'Triage'), (5, 'Medication'),
    (6, 'Institution'), (7, 'AF Clinic'), (8, 'System user'), (9, 'Patient'), (10, 'Patient case'), (11, 'Patient data form'),
    (12, 'Lookup'), (13, 'Access group'), (14, 'Drug class'), (15, 'MRN'), (16, 'Document'), (17, 'Report');
INSERT INTO ELAccessType VALUES (1, 'Create'), (2, 'Update'), (3, 'Delete'), (4, 'Open'), (5, 'Print'), (6, 'Merge'),
    (7, 'Unlock'), (8, 'Grant permission'), (9, 'Success'), (10, 'Failure'), (11, 'Sign agreement'), (12, 'Export form data'),
    (13, 'Generate form report'), (14, 'Large file'), (15, 'Transfer case'), (16, 'Close case'), (17, 'Reset data form'),
    (18, 'Reopen patient case'), (19, 'Rename'), (20, 'Lock form'), (21, 'Unlock form'), (22, 'Signing form'),
    (23, 'Export patient data'), (24, 'Import patient data'), (25, 'Restore');
