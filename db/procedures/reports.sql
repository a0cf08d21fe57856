-- Reports (013 DorriTec).
DELIMITER $$

-- The hospitals a report may be run for: id, name, abbreviation.
CREATE OR REPLACE PROCEDURE rptsp_GetReportInstitutions()
BEGIN
    SELECT i.InstitutionID, i.InstitutionName, i.InstitutionAbbrev FROM Institution i WHERE i.RowIsActive ORDER BY i.InstitutionName;
END$$

DELIMITER ;
