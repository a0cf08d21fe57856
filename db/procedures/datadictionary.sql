-- The data dictionary (012 SeldaRel's data dictionary window, item editor and reader, code dialogs) and its copy
-- by 002 CRFSync. Grid lists (CategoryView, searches) give the item id as column 0, named ID.
DELIMITER $$

-- ---- categories and lists ----

-- The categories under a parent; no parent (the item editor, the new-code dialog) gives the top-level ones.
CREATE OR REPLACE PROCEDURE usp_GetDDCategories(ParentCatID INT)
BEGIN
    SELECT c.CategoryID, c.`Desc`, c.CatAbbrev, c.NextID
    FROM DDCategory c WHERE c.ParentCatID = IFNULL(ParentCatID, 0) ORDER BY c.SortOrder, c.`Desc`;
END$$

CREATE OR REPLACE PROCEDURE usp_GetCategoryItems(CategoryID INT)
BEGIN
    SELECT i.ID, i.Name, i.DataField, i.CatAbbrev, i.CCode
    FROM DDItem i WHERE i.CategoryID = CategoryID ORDER BY i.CCode, i.Name;
END$$

-- The items of a category and of its subcategories.
CREATE OR REPLACE PROCEDURE usp_GetItemsInACategory(CategoryID INT)
BEGIN
    WITH RECURSIVE cats (ID) AS (
        SELECT CategoryID
        UNION SELECT c.CategoryID FROM DDCategory c JOIN cats ON c.ParentCatID = cats.ID)
    SELECT i.ID, i.CCode, i.Name, i.DataField, t.`Desc` AS DataType, i.Units, i.Definition
    FROM DDItem i JOIN cats ON i.CategoryID = cats.ID LEFT JOIN DDDataType t ON t.DataTypeID = i.DataType
    ORDER BY i.CCode, i.Name;
END$$

CREATE OR REPLACE PROCEDURE usp_GetElementsInAPage(PageID INT)
BEGIN
    SELECT l.DDItemID AS ID, i.Name, i.CCode, l.DataFieldName AS DataField, l.DataCategory
    FROM DDPageLayout l JOIN DDItem i ON i.ID = l.DDItemID
    WHERE l.PageID = PageID ORDER BY l.SortOrder, l.LayoutID;
END$$

CREATE OR REPLACE PROCEDURE usp_GetElementsInAForm(FormTypeID INT)
BEGIN
    SELECT l.DDItemID AS ID, i.Name, i.CCode, l.DataFieldName AS DataField, l.DataCategory, l.PageID
    FROM FormPage fp JOIN DDPageLayout l ON l.PageID = fp.PageID JOIN DDItem i ON i.ID = l.DDItemID
    WHERE fp.FormTypeID = FormTypeID ORDER BY fp.SortOrder, l.SortOrder, l.LayoutID;
END$$

-- Items stored in a table; an item's DBTable may name several tables separated by ';'.
CREATE OR REPLACE PROCEDURE usp_GetDDItemsByDBTable(DBTable VARCHAR(200))
BEGIN
    SELECT i.ID, i.CCode, i.Name, i.DataField, i.DBTable, i.DBColumn, t.`Desc` AS DataType, i.Units, i.Definition
    FROM DDItem i LEFT JOIN DDDataType t ON t.DataTypeID = i.DataType
    WHERE FIND_IN_SET(DBTable, REPLACE(REPLACE(i.DBTable, ' ', ''), ';', ',')) > 0
    ORDER BY i.DBColumn, i.CCode;
END$$

-- The tables of this database, and a table's columns.
CREATE OR REPLACE PROCEDURE usp_GetDataTables()
BEGIN
    SELECT t.TABLE_NAME AS TableName FROM information_schema.TABLES t
    WHERE t.TABLE_SCHEMA = DATABASE() AND t.TABLE_TYPE = 'BASE TABLE' ORDER BY t.TABLE_NAME;
END$$

CREATE OR REPLACE PROCEDURE usp_GetDataTableColumns(TableName VARCHAR(200))
BEGIN
    SELECT c.COLUMN_NAME AS ColumnName FROM information_schema.COLUMNS c
    WHERE c.TABLE_SCHEMA = DATABASE() AND c.TABLE_NAME = TableName ORDER BY c.ORDINAL_POSITION;
END$$

CREATE OR REPLACE PROCEDURE usp_GetDataTypes()
BEGIN
    SELECT t.`Desc`, t.DataTypeID FROM DDDataType t ORDER BY t.DataTypeID;
END$$

-- Where a code stands on the CRFs' pages.
CREATE OR REPLACE PROCEDURE usp_GetCodeUsage(Code VARCHAR(20))
BEGIN
    SELECT DISTINCT ct.CaseTypeName AS StudyType, f.FormName, s.PageName, l.DataCategory, l.DataFieldName
    FROM DDPageLayout l JOIN FormPage fp ON fp.PageID = l.PageID JOIN FormType f ON f.FormTypeID = fp.FormTypeID
    LEFT JOIN CaseType ct ON ct.CaseTypeID = f.CaseTypeID
    LEFT JOIN PageSetting s ON s.PageID = l.PageID AND s.LanguageID = 0
    WHERE l.Code = Code ORDER BY StudyType, f.FormName;
END$$

-- ---- searches ----

CREATE OR REPLACE PROCEDURE usp_SearchDDItemsByCCode(SearchFor VARCHAR(200))
BEGIN
    SELECT i.ID, i.CCode, i.Name, i.DataField, c.`Desc` AS Category
    FROM DDItem i LEFT JOIN DDCategory c ON c.CategoryID = i.CategoryID WHERE i.CCode = TRIM(SearchFor);
END$$

CREATE OR REPLACE PROCEDURE usp_GetDDItemIDByICD10Code(SearchFor VARCHAR(200))
BEGIN
    SELECT DISTINCT i.ID, i.CCode, i.Name, i.DataField, i.ICD10
    FROM DDItem i LEFT JOIN DDLookup k ON k.ItemID = i.ID
    WHERE i.ICD10 = TRIM(SearchFor) OR k.ICD10 = TRIM(SearchFor);
END$$

CREATE OR REPLACE PROCEDURE usp_SearchDDItemsByControlName(SearchFor VARCHAR(200))
BEGIN
    SELECT i.ID, i.CCode, i.Name, i.ControlName, i.DataField
    FROM DDItem i WHERE i.ControlName LIKE CONCAT(TRIM(SearchFor), '%') ORDER BY i.ControlName;
END$$

-- SearchFor comes wrapped in % wildcards.
CREATE OR REPLACE PROCEDURE usp_SearchDataDictionary(SearchFor VARCHAR(200))
BEGIN
    SELECT i.ID, i.CCode, i.Name, i.DataField, c.`Desc` AS Category
    FROM DDItem i LEFT JOIN DDCategory c ON c.CategoryID = i.CategoryID
    WHERE i.Name LIKE SearchFor OR i.`Desc` LIKE SearchFor OR i.DataField LIKE SearchFor OR i.CCode LIKE SearchFor
       OR i.Definition LIKE SearchFor OR i.Caption LIKE SearchFor
    ORDER BY i.CCode, i.Name;
END$$

CREATE OR REPLACE PROCEDURE usp_GetDDItemIDByCCode(CCode VARCHAR(20))
BEGIN
    SELECT i.ID FROM DDItem i WHERE i.CCode = TRIM(CCode) ORDER BY i.ID;
END$$

CREATE OR REPLACE PROCEDURE usp_GetDDItemIDByName(Name VARCHAR(400))
BEGIN
    SELECT i.ID FROM DDItem i WHERE i.Name = TRIM(Name) ORDER BY i.ID;
END$$

CREATE OR REPLACE PROCEDURE usp_GetDDItemIDByDataFieldName(Name VARCHAR(200))
BEGIN
    SELECT i.ID FROM DDItem i WHERE i.DataField = TRIM(Name) ORDER BY i.ID;
END$$

-- ---- an item: edit ----

-- The item editor lists top-level categories only, so the item's top-level one (L1CatID) stands as its CategoryID.
CREATE OR REPLACE PROCEDURE usp_GetDDItemDefinition(ID INT)
BEGIN
    SELECT i.ID, i.Name, i.ControlName, i.DataField, i.`Desc`, i.CCode, i.ICD10, IFNULL(i.L1CatID, i.CategoryID) AS CategoryID, i.DBTable, i.DBColumn, i.Definition,
           i.`MinValue`, i.`MaxValue`, i.MaxLength, i.NormalValueRange, i.Units, i.BusinessRules, i.Comments, i.Format, i.Caption,
           i.CaptionZh, i.ValuesZh, i.CatAbbrev, i.L1CatID, i.DataType AS DataTypeID, i.ValueSelections
    FROM DDItem i WHERE i.ID = ID;
END$$

-- ID -1 adds an item; returns the item's ID. ValueSelections and MaxLength left out keep what the item had.
CREATE OR REPLACE PROCEDURE usp_AddOrUpdateDataDictionItem(ID INT, Name VARCHAR(400), CategoryID INT, ControlName VARCHAR(200),
    DataField VARCHAR(200), CCode VARCHAR(20), ICD10 VARCHAR(50), `Desc` TEXT, DBTable VARCHAR(400), DBColumn VARCHAR(200),
    Definition TEXT, DataType INT, `MinValue` VARCHAR(50), `MaxValue` VARCHAR(50), MaxLength BIGINT, Format VARCHAR(400),
    NormalValueRange VARCHAR(200), ValueSelections TEXT, BusinessRules TEXT, Comments TEXT, CatAbbrev VARCHAR(10), L1CatID INT,
    Units VARCHAR(50), Caption VARCHAR(400), CaptionZh VARCHAR(400), ValuesZh TEXT)
BEGIN
    DECLARE itemID INT DEFAULT IFNULL(ID, -1);
    IF itemID <= 0 THEN
        INSERT INTO DDItem (Name, CategoryID, ControlName, DataField, CCode, ICD10, `Desc`, DBTable, DBColumn, Definition, DataType,
            `MinValue`, `MaxValue`, MaxLength, Format, NormalValueRange, ValueSelections, BusinessRules, Comments, CatAbbrev, L1CatID,
            Units, Caption, CaptionZh, ValuesZh)
        VALUES (IFNULL(Name, ''), CategoryID, ControlName, DataField, CCode, ICD10, `Desc`, DBTable, DBColumn, Definition, DataType,
            `MinValue`, `MaxValue`, MaxLength, Format, NormalValueRange, ValueSelections, BusinessRules, Comments, CatAbbrev, L1CatID,
            Units, Caption, CaptionZh, ValuesZh);
        SET itemID = LAST_INSERT_ID();
    ELSE
        UPDATE DDItem i SET i.Name = IFNULL(Name, ''), i.CategoryID = CategoryID, i.ControlName = ControlName, i.DataField = DataField,
            i.CCode = CCode, i.ICD10 = ICD10, i.`Desc` = `Desc`, i.DBTable = DBTable, i.DBColumn = DBColumn, i.Definition = Definition,
            i.DataType = DataType, i.`MinValue` = `MinValue`, i.`MaxValue` = `MaxValue`, i.MaxLength = IFNULL(MaxLength, i.MaxLength),
            i.Format = Format, i.NormalValueRange = NormalValueRange, i.ValueSelections = IFNULL(ValueSelections, i.ValueSelections),
            i.BusinessRules = BusinessRules, i.Comments = Comments, i.CatAbbrev = CatAbbrev, i.L1CatID = L1CatID, i.Units = Units,
            i.Caption = Caption, i.CaptionZh = CaptionZh, i.ValuesZh = ValuesZh
        WHERE i.ID = itemID;
    END IF;
    SELECT itemID AS ID;
END$$

-- Moves a top-level category's next code number past a code just saved (never back).
CREATE OR REPLACE PROCEDURE usp_UpdateDDCategoryNextID(Cat VARCHAR(10), NewID DOUBLE)
BEGIN
    UPDATE DDCategory c SET c.NextID = GREATEST(c.NextID, CAST(NewID AS INT)) WHERE c.CatAbbrev = Cat AND c.ParentCatID = 0;
END$$

CREATE OR REPLACE PROCEDURE usp_DeleteDictionItem(ID INT)
BEGIN
    DELETE FROM DDLookup WHERE DDLookup.ItemID = ID;
    DELETE FROM DDItem WHERE DDItem.ID = ID;
END$$

CREATE OR REPLACE PROCEDURE usp_AddDDItemLookup(ItemID INT, ItemValue VARCHAR(200), `Desc` VARCHAR(400), ICD10 VARCHAR(50),
    SortOrder SMALLINT)
BEGIN
    INSERT INTO DDLookup (ItemID, ItemValue, `Desc`, SortOrder, ICD10) VALUES (ItemID, IFNULL(ItemValue, ''), `Desc`, IFNULL(SortOrder, 0), ICD10);
END$$

CREATE OR REPLACE PROCEDURE usp_DeleteDDItemLookups(ItemID INT)
BEGIN
    DELETE FROM DDLookup WHERE DDLookup.ItemID = ItemID;
END$$

-- ---- an item: read ----

CREATE OR REPLACE PROCEDURE usp_GetDDItemDefinitionRead(ID INT)
BEGIN
    SELECT i.ID AS id, i.CCode, i.Name, c.`Desc` AS CatSubgroup, i.`Desc`, i.Definition, t.`Desc` AS DataType,
           IFNULL(i.DataType, 0) AS DataTypeID, i.`MinValue`, i.`MaxValue`, i.NormalValueRange, i.Units, i.Comments
    FROM DDItem i LEFT JOIN DDCategory c ON c.CategoryID = i.CategoryID LEFT JOIN DDDataType t ON t.DataTypeID = i.DataType
    WHERE i.ID = ID;
END$$

CREATE OR REPLACE PROCEDURE usp_GetDDItemDefinitionByCode(CCode VARCHAR(20))
BEGIN
    DECLARE itemID INT;
    SELECT MIN(i.ID) INTO itemID FROM DDItem i WHERE i.CCode = TRIM(CCode);
    CALL usp_GetDDItemDefinitionRead(itemID);
END$$

-- The pages an item stands on: study, form, data group and field.
CREATE OR REPLACE PROCEDURE usp_GetDDItemPageLocation(ItemID INT)
BEGIN
    SELECT DISTINCT l.DataCategory, ct.CaseTypeName AS StudyType, f.FormName, l.DataFieldName
    FROM DDPageLayout l JOIN FormPage fp ON fp.PageID = l.PageID JOIN FormType f ON f.FormTypeID = fp.FormTypeID
    LEFT JOIN CaseType ct ON ct.CaseTypeID = f.CaseTypeID
    WHERE l.DDItemID = ItemID ORDER BY StudyType, f.FormName;
END$$

CREATE OR REPLACE PROCEDURE usp_GetDDItemLookupsByItemID(ItemID INT)
BEGIN
    SELECT k.ItemValue, k.`Desc`, k.ICD10, k.SortOrder FROM DDLookup k WHERE k.ItemID = ItemID ORDER BY k.SortOrder, k.ItemValue;
END$$

-- The studies (case types) whose forms use the code.
CREATE OR REPLACE PROCEDURE usp_GetCodeAppliedStudies(Code VARCHAR(20))
BEGIN
    SELECT DISTINCT ct.CaseTypeName
    FROM DDPageLayout l JOIN FormPage fp ON fp.PageID = l.PageID JOIN FormType f ON f.FormTypeID = fp.FormTypeID
    JOIN CaseType ct ON ct.CaseTypeID = f.CaseTypeID
    WHERE l.Code = Code ORDER BY ct.CaseTypeName;
END$$

-- ---- CRFSync: the whole dictionary ----

CREATE OR REPLACE PROCEDURE usp_GetAllDDItemLookups()
BEGIN
    SELECT k.ItemID, k.ItemValue, k.`Desc`, k.SortOrder, k.ICD10 FROM DDLookup k ORDER BY k.ItemID, k.SortOrder;
END$$

CREATE OR REPLACE PROCEDURE usp_GetAllDDItems()
BEGIN
    SELECT i.ID, i.Name, i.CategoryID, i.ControlName, i.DataField, i.`Desc`, i.CatAbbrev, i.DBTable, i.DBColumn, i.Definition, i.DataType,
           i.`MinValue`, i.`MaxValue`, i.ValueSelections, i.ParentField, i.ParentValue, i.Comments, i.CCode, i.ICD10, i.L1CatID,
           i.MaxLength, i.Format, i.NormalValueRange, i.Units, i.BusinessRules
    FROM DDItem i ORDER BY i.ID;
END$$

CREATE OR REPLACE PROCEDURE usp_GetAllPageLayouts()
BEGIN
    SELECT l.PageID, l.DataCategory, l.DDItemID, l.Code, l.Locations, l.Attributes, l.Caption, l.CaptionLocation, l.CaptionAttributes,
           l.SortOrder, l.ControlName, l.DataFieldName
    FROM DDPageLayout l ORDER BY l.PageID, l.SortOrder, l.LayoutID;
END$$

-- The items, their lookups and page layouts go; categories stay.
CREATE OR REPLACE PROCEDURE usp_CleanDataDictionary()
BEGIN
    DELETE FROM DDLookup;
    DELETE FROM DDPageLayout;
    DELETE FROM DDItem;
END$$

CREATE OR REPLACE PROCEDURE usp_AddDDItem(ID INT, Name VARCHAR(400), CategoryID INT, ControlName VARCHAR(200), DataField VARCHAR(200),
    `Desc` TEXT, CatAbbrev VARCHAR(10), DBTable VARCHAR(400), DBColumn VARCHAR(200), Definition TEXT, DataType INT,
    `MinValue` VARCHAR(50), `MaxValue` VARCHAR(50), ValueSelections TEXT, ParentField VARCHAR(200), ParentValue VARCHAR(200),
    Comments TEXT, CCode VARCHAR(20), ICD10 VARCHAR(50), L1CatID INT, MaxLength BIGINT, Format VARCHAR(400),
    NormalValueRange VARCHAR(200), Units VARCHAR(50), BusinessRules TEXT)
BEGIN
    INSERT INTO DDItem (ID, Name, CategoryID, ControlName, DataField, `Desc`, CatAbbrev, DBTable, DBColumn, Definition, DataType,
        `MinValue`, `MaxValue`, ValueSelections, ParentField, ParentValue, Comments, CCode, ICD10, L1CatID, MaxLength, Format,
        NormalValueRange, Units, BusinessRules)
    VALUES (ID, IFNULL(Name, ''), CategoryID, ControlName, DataField, `Desc`, CatAbbrev, DBTable, DBColumn, Definition, DataType,
        `MinValue`, `MaxValue`, ValueSelections, ParentField, ParentValue, Comments, CCode, ICD10, L1CatID, MaxLength, Format,
        NormalValueRange, Units, BusinessRules);
END$$

CREATE OR REPLACE PROCEDURE usp_AddDDLookupItem(ItemID INT, ItemValue VARCHAR(200), `Desc` VARCHAR(400), SortOrder SMALLINT,
    ICD10 VARCHAR(50))
BEGIN
    CALL usp_AddDDItemLookup(ItemID, ItemValue, `Desc`, ICD10, SortOrder);
END$$

CREATE OR REPLACE PROCEDURE usp_InsertDDPageLayoutItem(PageID SMALLINT, DataCategory VARCHAR(200), DDItemID INT, Code VARCHAR(20),
    Locations VARCHAR(400), Attributes TEXT, Caption VARCHAR(400), CaptionLocation VARCHAR(50), CaptionAttributes TEXT,
    SortOrder SMALLINT, ControlName VARCHAR(200), DataFieldName VARCHAR(200))
BEGIN
    INSERT INTO DDPageLayout (PageID, DataCategory, DDItemID, Code, Locations, Attributes, Caption, CaptionLocation, CaptionAttributes,
        SortOrder, ControlName, DataFieldName)
    VALUES (PageID, DataCategory, DDItemID, Code, Locations, Attributes, Caption, CaptionLocation, CaptionAttributes,
        IFNULL(SortOrder, 0), ControlName, DataFieldName);
END$$

DELIMITER ;
