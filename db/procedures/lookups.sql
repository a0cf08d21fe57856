-- Lists behind auto-complete and choices (009 CydaLin AutoCompleteResource, 005 TAVI medications, 011 CSAdmin).
DELIMITER $$

-- The values of one lookup category, in their order.
CREATE OR REPLACE PROCEDURE cssp_GetLookups(CategoryID SMALLINT)
BEGIN
    SELECT l.LookupValue FROM Lookup l WHERE l.CategoryID = CategoryID ORDER BY l.SortOrder, l.LookupValue;
END$$

CREATE OR REPLACE PROCEDURE cssp_GetCountries()
BEGIN
    SELECT c.CountryID, c.CountryName FROM Country c ORDER BY c.CountryName;
END$$

-- The drug-name source of the medication pages' auto-complete.
CREATE OR REPLACE PROCEDURE cssp_GetDrugNames()
BEGIN
    SELECT d.DrugName, d.DrugClassID FROM DrugName d ORDER BY d.DrugName;
END$$

-- The class of a drug name; no row when the name is not on file.
CREATE OR REPLACE PROCEDURE cssp_GetDrugClassByDrugName(DrugName VARCHAR(200))
BEGIN
    SELECT d.DrugClassID FROM DrugName d WHERE d.DrugName = TRIM(DrugName);
END$$

-- Adds a drug name or changes its class; returns the class.
CREATE OR REPLACE PROCEDURE usp_AddOrUpdateDrugName(DrugName VARCHAR(200), DrugClassID SMALLINT, CurrentUserID INT,
    CurrentUserInstitution INT)
BEGIN
    INSERT INTO DrugName (DrugName, DrugClassID, UpdatedBy, UpdatedAt) VALUES (TRIM(DrugName), DrugClassID, CurrentUserID, UTC_TIMESTAMP(3))
    ON DUPLICATE KEY UPDATE DrugClassID = VALUES(DrugClassID), UpdatedBy = VALUES(UpdatedBy), UpdatedAt = VALUES(UpdatedAt);
    SELECT d.DrugClassID FROM DrugName d WHERE d.DrugName = TRIM(DrugName);
END$$

DELIMITER ;
