-- The sample CRF 1 of case type 1 (060's TAVI approval study): form types 1 Baseline (page 1), 2 Procedure (page 2),
-- 3 FollowUp (page 3, several forms a case) and 24 Medications (opened as 005's MedicationForm, no pages); the data
-- dictionary behind the pages' fields. Page 1 holds the mandatory field (weight) and rules between elements.
-- Case and form types come from 060's seed; only their CRF columns are set here (the rows are added if missing).
INSERT INTO CaseType (CaseTypeID, CaseTypeName, ShortName, RowIsActive, CRFID) VALUES (1, 'TAVI approval study', 'APPROVAL', TRUE, 1)
ON DUPLICATE KEY UPDATE CRFID = VALUES(CRFID);

INSERT INTO CRF (ID, Name, Version, LastUpdateDate) VALUES (1, 'TAVI CRF', '1.0', '2026-01-01');

INSERT INTO FormType (FormTypeID, CaseTypeID, FormName, FormLabel, SortOrder, AllowMultiple, formSettings, CRFID, Timing) VALUES
(1, 1, 'Baseline', 'Baseline', 1, FALSE, '<x><Page pageid="1" title="Baseline" pagename="Demographics"/></x>', 1, 'Baseline'),
(2, 1, 'Procedure', 'Procedure', 2, FALSE, '<x><Page pageid="2" title="Procedure" pagename="Procedure"/></x>', 1, 'Procedure'),
(3, 1, 'FollowUp', 'Follow-up', 4, TRUE, '<x><Page pageid="3" title="Follow-up" pagename="FollowUp"/></x>', 1, '30 days'),
(24, 1, 'Medications', 'Medications', 3, FALSE, NULL, 1, NULL)
ON DUPLICATE KEY UPDATE formSettings = VALUES(formSettings), CRFID = VALUES(CRFID), Timing = VALUES(Timing);

INSERT INTO FormPage (FormTypeID, PageID, SortOrder) VALUES (1, 1, 1), (2, 2, 1), (3, 3, 1);

INSERT INTO PageSetting (PageID, LanguageID, PageName, Folder, LastUpdateDate, PageSetting) VALUES
(1, 0, 'Demographics', 'TAVI', '2026-01-01',
'<root><Page id="Demographics" pagename="Demographics" paper="Letter" orientation="Portrait" font="Arial, 10pt"/>
<Styles><Style Name="Title" font="Arial, 14pt"/></Styles>
<Body>
<label id="title" text="Baseline Assessment" style="Title" location="40,30" size="400,30"/>
<section id="Demographics" desc="Demographics"/>
<label id="lblWeight" text="Weight (kg)" location="40,80" size="120,20"/>
<numericbox id="weight" code="A1001" datafield="Weight" desc="Weight" mandatory="true" location="170,80" size="60,20"/>
<label id="lblHeight" text="Height (cm)" location="40,110" size="120,20"/>
<numericbox id="height" code="A1002" datafield="Height" desc="Height" location="170,110" size="60,20"/>
<label id="lblDate" text="Assessment date" location="40,140" size="120,20"/>
<datebox id="assessDate" code="A1003" datafield="AssessmentDate" desc="Assessment date" location="170,140" size="100,20"/>
<label id="lblTime" text="Time" location="300,140" size="40,20"/>
<timebox id="assessTime" code="A1004" datafield="AssessmentTime" desc="Assessment time" location="340,140" size="80,20"/>
<label id="lblSex" text="Sex" location="40,170" size="120,20"/>
<singlechoice id="sex" code="A1005" datafield="Sex" desc="Sex" values="M|F" texts="Male|Female" locations="170,170;250,170"><actions>
<OnDataChange action="Hide" element="pregnant" onvalue="M"/>
<OnDataChange action="Visible" element="pregnant" onvalue="!M"/></actions></singlechoice>
<checkbox id="pregnant" code="A1006" datafield="Pregnant" desc="Pregnant" text="Pregnant" location="170,200"/>
<section id="History" desc="Medical history"/>
<checkbox id="smoker" code="B1001" datafield="Smoker" desc="Current smoker" text="Current smoker" location="40,250"><actions>
<OnDataChange action="Enable" element="packs" onvalue="True"/>
<OnDataChange action="Disable" element="packs" onvalue="!True"/></actions></checkbox>
<label id="lblPacks" text="Packs a day" location="200,250" size="90,20"/>
<numericbox id="packs" code="B1002" datafield="PacksPerDay" desc="Packs a day" location="300,250" size="60,20"/>
<label id="lblHistory" text="History" location="40,280" size="120,20"/>
<multichoice id="history" code="B1003" datafield="History" desc="Medical history" values="DM|HTN|CAD" texts="Diabetes|Hypertension|Coronary artery disease" locations="170,280;270,280;390,280"/>
<label id="lblNyha" text="NYHA class" location="40,310" size="120,20"/>
<combobox id="nyha" code="B1004" datafield="NYHAClass" desc="NYHA class" items="I|II|III|IV" location="170,310" size="80,20"/>
<label id="lblComments" text="Comments" location="40,340" size="120,20"/>
<textbox id="comments" code="B1005" datafield="HistoryComments" desc="History comments" location="170,340" size="300,20"/>
</Body></root>'),
(2, 0, 'Procedure', 'TAVI', '2026-01-01',
'<root><Page id="Procedure" pagename="Procedure" paper="Letter" orientation="Portrait" font="Arial, 10pt"/>
<Styles/>
<Body>
<section id="Procedure" desc="Procedure"/>
<label id="lblProcDate" text="Procedure date and time" location="40,40" size="160,20"/>
<datetimebox id="procDateTime" code="C1001" datafield="ProcedureDateTime" desc="Procedure date and time" location="210,40" size="160,20"/>
<label id="lblValve" text="Valve" location="40,70" size="160,20"/>
<combobox id="valveType" code="C1002" datafield="ValveType" desc="Valve type" resource="ValveTypes" location="210,70" size="160,20"/>
<label id="lblAccess" text="Access route" location="40,100" size="160,20"/>
<singlechoice id="access" code="C1003" datafield="AccessRoute" desc="Access route" values="TF|TA|TAo|SC" texts="Transfemoral|Transapical|Transaortic|Subclavian" locations="210,100;320,100;430,100;540,100"/>
<label id="lblFluoro" text="Fluoroscopy (s)" location="40,130" size="160,20"/>
<numericbox id="fluoroSec" code="C1004" datafield="FluoroSeconds" desc="Fluoroscopy time (s)" location="210,130" size="60,20"><actions>
<OnDataChange action="ChangeValue" element="fluoroMin" onvalue="!" setvalue="=[fluoroSec]/60"/></actions></numericbox>
<label id="lblFluoroMin" text="(min)" location="280,130" size="40,20"/>
<numericbox id="fluoroMin" code="C1005" datafield="FluoroMinutes" desc="Fluoroscopy time (min)" enabled="false" location="320,130" size="60,20"/>
<label id="lblDevices" text="Devices" location="40,170" size="160,20"/>
<datagrid id="devices" tablename="Devices" desc="Devices" location="40,190" size="400,100" rowheight="20" headerheight="20">
<Column name="DeviceName" code="C1006" desc="Device" width="300"><textbox id="DeviceName" datafield="DeviceName" location="0,0" size="300,20"/></Column>
<Column name="DeviceSize" code="C1007" desc="Size (mm)" width="100"><numericbox id="DeviceSize" datafield="DeviceSize" location="300,0" size="100,20"/></Column>
</datagrid>
</Body></root>'),
(3, 0, 'FollowUp', 'TAVI', '2026-01-01',
'<root><Page id="FollowUp" pagename="FollowUp" paper="Letter" orientation="Portrait" font="Arial, 10pt"/>
<Styles/>
<Body>
<section id="FollowUp" desc="Follow-up"/>
<label id="lblFuDate" text="Visit date" location="40,40" size="120,20"/>
<datebox id="fuDate" code="F1001" datafield="FollowUpDate" desc="Visit date" location="170,40" size="100,20"/>
<label id="lblStatus" text="Vital status" location="40,70" size="120,20"/>
<singlechoice id="status" code="F1002" datafield="VitalStatus" desc="Vital status" values="A|D" texts="Alive|Dead" locations="170,70;250,70"><actions>
<OnDataChange action="Enable" element="deathDate" onvalue="D"/>
<OnDataChange action="Disable" element="deathDate" onvalue="!D"/></actions></singlechoice>
<label id="lblDeath" text="Date of death" location="40,100" size="120,20"/>
<datebox id="deathDate" code="F1003" datafield="DeathDate" desc="Date of death" location="170,100" size="100,20"/>
<label id="lblNotes" text="Notes" location="40,130" size="120,20"/>
<textbox id="fuNotes" code="F1004" datafield="FollowUpNotes" desc="Follow-up notes" location="170,130" size="300,20"/>
</Body></root>');

INSERT INTO FormResource (ResourceName, ResourceValue, SortOrder) VALUES
('ValveTypes', 'Balloon-expandable', 1), ('ValveTypes', 'Self-expanding', 2), ('ValveTypes', 'Mechanically expanded', 3);

-- ---- data dictionary ----

INSERT INTO DDDataType (DataTypeID, `Desc`) VALUES
(0, 'Not specified'), (1, 'Yes/No'), (2, 'Yes/No/Unknown'), (3, 'True/False'), (4, 'Date'), (5, 'Time'), (6, 'Date and time'),
(7, 'Numeric'), (8, 'Single choice'), (9, 'Single choice with other'), (10, 'Multiple choice'), (11, 'Multiple choice with other'),
(12, 'Dropdown list'), (255, 'Text');

INSERT INTO DDCategory (CategoryID, ParentCatID, `Desc`, CatAbbrev, NextID, SortOrder) VALUES
(1, 0, 'Demographics', 'A', 1007, 1), (2, 0, 'Medical history', 'B', 1006, 2), (3, 0, 'Procedure', 'C', 1008, 3),
(4, 0, 'Follow-up', 'F', 1005, 4), (5, 1, 'Vital signs', 'A', 0, 1);

INSERT INTO DDItem (ID, CCode, Name, CategoryID, L1CatID, CatAbbrev, ControlName, DataField, DataType, Units, `MinValue`, `MaxValue`,
    NormalValueRange, DBTable, DBColumn, Definition, ICD10) VALUES
(1, 'A1001', 'Weight', 5, 1, 'A', 'txtWeight', 'Weight', 7, 'kg', '20', '250', '50-100', 'PTForm', 'FormData', 'Body weight at assessment.', NULL),
(2, 'A1002', 'Height', 5, 1, 'A', 'txtHeight', 'Height', 7, 'cm', '100', '230', NULL, 'PTForm', 'FormData', 'Body height.', NULL),
(3, 'A1003', 'Assessment date', 1, 1, 'A', 'ctlAssessmentDate', 'AssessmentDate', 4, NULL, NULL, NULL, NULL, 'PTForm', 'FormData', 'Date of the baseline assessment.', NULL),
(4, 'A1004', 'Assessment time', 1, 1, 'A', 'ctlAssessmentTime', 'AssessmentTime', 5, NULL, NULL, NULL, NULL, 'PTForm', 'FormData', 'Time of the baseline assessment.', NULL),
(5, 'A1005', 'Sex', 1, 1, 'A', 'ctlSex', 'Sex', 8, NULL, NULL, NULL, NULL, 'PTForm', 'FormData', 'Sex of the patient.', NULL),
(6, 'A1006', 'Pregnant', 1, 1, 'A', 'chkPregnant', 'Pregnant', 3, NULL, NULL, NULL, NULL, 'PTForm', 'FormData', 'Pregnant at assessment.', 'Z33'),
(7, 'B1001', 'Current smoker', 2, 2, 'B', 'chkSmoker', 'Smoker', 3, NULL, NULL, NULL, NULL, 'PTForm', 'FormData', 'Smokes at assessment.', NULL),
(8, 'B1002', 'Packs a day', 2, 2, 'B', 'txtPacksPerDay', 'PacksPerDay', 7, 'packs', '0', '10', NULL, 'PTForm', 'FormData', 'Cigarette packs a day.', NULL),
(9, 'B1003', 'Medical history', 2, 2, 'B', 'ctlHistory', 'History', 10, NULL, NULL, NULL, NULL, 'PTForm', 'FormData', 'Conditions known before the procedure.', NULL),
(10, 'B1004', 'NYHA class', 2, 2, 'B', 'ctlNYHAClass', 'NYHAClass', 12, NULL, NULL, NULL, NULL, 'PTForm', 'FormData', 'New York Heart Association class.', NULL),
(11, 'B1005', 'History comments', 2, 2, 'B', 'txtHistoryComments', 'HistoryComments', 255, NULL, NULL, NULL, NULL, 'PTForm', 'FormData', NULL, NULL),
(12, 'C1001', 'Procedure date and time', 3, 3, 'C', 'ctlProcedureDateTime', 'ProcedureDateTime', 6, NULL, NULL, NULL, NULL, 'PTForm', 'FormData', 'Start of the procedure.', NULL),
(13, 'C1002', 'Valve type', 3, 3, 'C', 'ctlValveType', 'ValveType', 12, NULL, NULL, NULL, NULL, 'PTForm', 'FormData', 'Kind of valve implanted.', NULL),
(14, 'C1003', 'Access route', 3, 3, 'C', 'ctlAccessRoute', 'AccessRoute', 8, NULL, NULL, NULL, NULL, 'PTForm', 'FormData', 'Route of valve delivery.', NULL),
(15, 'C1004', 'Fluoroscopy time (s)', 3, 3, 'C', 'txtFluoroSeconds', 'FluoroSeconds', 7, 's', '0', '36000', NULL, 'PTForm', 'FormData', NULL, NULL),
(16, 'C1005', 'Fluoroscopy time (min)', 3, 3, 'C', 'txtFluoroMinutes', 'FluoroMinutes', 7, 'min', '0', '600', NULL, 'PTForm', 'FormData', 'Worked out from the seconds.', NULL),
(17, 'C1006', 'Device', 3, 3, 'C', 'txtDeviceName', 'DeviceName', 255, NULL, NULL, NULL, NULL, 'PTForm', 'FormData', 'Device used (Devices table).', NULL),
(18, 'C1007', 'Device size', 3, 3, 'C', 'txtDeviceSize', 'DeviceSize', 7, 'mm', '0', '40', NULL, 'PTForm', 'FormData', NULL, NULL),
(19, 'F1001', 'Visit date', 4, 4, 'F', 'ctlFollowUpDate', 'FollowUpDate', 4, NULL, NULL, NULL, NULL, 'PTForm', 'FormData', NULL, NULL),
(20, 'F1002', 'Vital status', 4, 4, 'F', 'ctlVitalStatus', 'VitalStatus', 8, NULL, NULL, NULL, NULL, 'PTForm', 'FormData', NULL, NULL),
(21, 'F1003', 'Date of death', 4, 4, 'F', 'ctlDeathDate', 'DeathDate', 4, NULL, NULL, NULL, NULL, 'PTForm', 'FormData', NULL, NULL),
(22, 'F1004', 'Follow-up notes', 4, 4, 'F', 'txtFollowUpNotes', 'FollowUpNotes', 255, NULL, NULL, NULL, NULL, 'PTForm', 'FormData', NULL, NULL);

INSERT INTO DDLookup (ItemID, ItemValue, `Desc`, SortOrder, ICD10) VALUES
(5, 'M', 'Male', 1, NULL), (5, 'F', 'Female', 2, NULL),
(9, 'DM', 'Diabetes', 1, 'E11'), (9, 'HTN', 'Hypertension', 2, 'I10'), (9, 'CAD', 'Coronary artery disease', 3, 'I25'),
(10, 'I', 'Class I', 1, NULL), (10, 'II', 'Class II', 2, NULL), (10, 'III', 'Class III', 3, NULL), (10, 'IV', 'Class IV', 4, NULL),
(13, 'Balloon-expandable', NULL, 1, NULL), (13, 'Self-expanding', NULL, 2, NULL), (13, 'Mechanically expanded', NULL, 3, NULL),
(14, 'TF', 'Transfemoral', 1, NULL), (14, 'TA', 'Transapical', 2, NULL), (14, 'TAo', 'Transaortic', 3, NULL), (14, 'SC', 'Subclavian', 4, NULL),
(20, 'A', 'Alive', 1, NULL), (20, 'D', 'Dead', 2, NULL);

INSERT INTO DDPageLayout (PageID, DataCategory, DDItemID, Code, Locations, Caption, SortOrder, ControlName, DataFieldName) VALUES
(1, 'Demographics', 1, 'A1001', '170,80', 'Weight (kg)', 1, 'weight', 'Weight'),
(1, 'Demographics', 2, 'A1002', '170,110', 'Height (cm)', 2, 'height', 'Height'),
(1, 'Demographics', 3, 'A1003', '170,140', 'Assessment date', 3, 'assessDate', 'AssessmentDate'),
(1, 'Demographics', 4, 'A1004', '340,140', 'Time', 4, 'assessTime', 'AssessmentTime'),
(1, 'Demographics', 5, 'A1005', '170,170;250,170', 'Sex', 5, 'sex', 'Sex'),
(1, 'Demographics', 6, 'A1006', '170,200', 'Pregnant', 6, 'pregnant', 'Pregnant'),
(1, 'History', 7, 'B1001', '40,250', 'Current smoker', 7, 'smoker', 'Smoker'),
(1, 'History', 8, 'B1002', '300,250', 'Packs a day', 8, 'packs', 'PacksPerDay'),
(1, 'History', 9, 'B1003', '170,280;270,280;390,280', 'History', 9, 'history', 'History'),
(1, 'History', 10, 'B1004', '170,310', 'NYHA class', 10, 'nyha', 'NYHAClass'),
(1, 'History', 11, 'B1005', '170,340', 'Comments', 11, 'comments', 'HistoryComments'),
(2, 'Procedure', 12, 'C1001', '210,40', 'Procedure date and time', 1, 'procDateTime', 'ProcedureDateTime'),
(2, 'Procedure', 13, 'C1002', '210,70', 'Valve', 2, 'valveType', 'ValveType'),
(2, 'Procedure', 14, 'C1003', '210,100;320,100;430,100;540,100', 'Access route', 3, 'access', 'AccessRoute'),
(2, 'Procedure', 15, 'C1004', '210,130', 'Fluoroscopy (s)', 4, 'fluoroSec', 'FluoroSeconds'),
(2, 'Procedure', 16, 'C1005', '320,130', '(min)', 5, 'fluoroMin', 'FluoroMinutes'),
(2, 'Devices', 17, 'C1006', '40,190', 'Device', 6, 'DeviceName', 'DeviceName'),
(2, 'Devices', 18, 'C1007', '340,190', 'Size (mm)', 7, 'DeviceSize', 'DeviceSize'),
(3, 'FollowUp', 19, 'F1001', '170,40', 'Visit date', 1, 'fuDate', 'FollowUpDate'),
(3, 'FollowUp', 20, 'F1002', '170,70;250,70', 'Vital status', 2, 'status', 'VitalStatus'),
(3, 'FollowUp', 21, 'F1003', '170,100', 'Date of death', 3, 'deathDate', 'DeathDate'),
(3, 'FollowUp', 22, 'F1004', '170,130', 'Notes', 4, 'fuNotes', 'FollowUpNotes');
