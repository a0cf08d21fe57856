-- Lists behind auto-complete and choices: lookups by category, countries, drug names and their classes.
-- Lookup categories (cssp_GetLookups @CategoryID): 1 units, 2 routes, 3 drug frequencies, 4 stop reasons, 9 cities.
CREATE TABLE Lookup (
    LookupID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    CategoryID SMALLINT NOT NULL,
    LookupValue VARCHAR(200) NOT NULL,
    SortOrder SMALLINT NOT NULL DEFAULT 0,
    UNIQUE (CategoryID, LookupValue)
);

CREATE TABLE Country (
    CountryID INT NOT NULL PRIMARY KEY,
    CountryName VARCHAR(100) NOT NULL UNIQUE
);

-- Drug classes as 005 TAVI's DrugTypeBox numbers them.
CREATE TABLE DrugClass (
    DrugClassID SMALLINT NOT NULL PRIMARY KEY,
    DrugClassName VARCHAR(100) NOT NULL
);

CREATE TABLE DrugName (
    DrugNameID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    DrugName VARCHAR(200) NOT NULL UNIQUE,
    DrugClassID SMALLINT NOT NULL,
    UpdatedBy INT NULL,
    UpdatedAt DATETIME(3) NULL
);
