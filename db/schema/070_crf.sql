-- CRF definitions (012 SeldaRel's form engine, 005 TAVI's data form window, 002 CRFSync), the data dictionary
-- behind their fields (012's data dictionary window) and the data review of saved forms (012 FormMapView).
-- Column names follow what the program reads and what CRFSync copies from one database to another.

-- A case report form: the form types of a case type (CaseType.CRFID) belong to it.
CREATE TABLE CRF (
    ID INT NOT NULL PRIMARY KEY,
    Name VARCHAR(200) NOT NULL,
    Version VARCHAR(50) NOT NULL DEFAULT '',
    LastUpdateDate DATETIME(3) NOT NULL
);

-- FormType is created by 060_patients.sql; these are the columns of its definition. formSettings lists the
-- pages the data form opens: <x><Page pageid="1" title="..." pagename="..."/>...<Modification PageID="1">
-- <Modify ElementName="id" .../></Modification></x>. Form type 24 is the medication form (no pages).
ALTER TABLE FormType
    ADD COLUMN ObjectName VARCHAR(200) NULL,
    ADD COLUMN FormNS VARCHAR(400) NULL,
    ADD COLUMN FormDef LONGTEXT NULL,
    ADD COLUMN Namespaces VARCHAR(400) NULL,
    ADD COLUMN formSettings LONGTEXT NULL,
    ADD COLUMN ExpiryDate DATETIME(3) NOT NULL DEFAULT '2099-12-31',
    ADD COLUMN Mutations LONGTEXT NULL,
    ADD COLUMN CRFID INT NULL,
    ADD COLUMN Timing VARCHAR(200) NULL,
    ADD COLUMN TimingZh VARCHAR(200) NULL;

-- A page's layout XML (sfml) in one language (0 English, 1 Chinese); PageManager caches it in
-- PageSettings\<En|Cn>\<Folder>\P<PageID>.xml and fetches it again when LastUpdateDate is newer.
CREATE TABLE PageSetting (
    PageID SMALLINT NOT NULL,
    LanguageID SMALLINT NOT NULL DEFAULT 0,
    PageName VARCHAR(200) NOT NULL,
    Folder VARCHAR(200) NOT NULL DEFAULT '',
    PageSetting LONGTEXT NULL,
    LastUpdateDate DATETIME(3) NOT NULL,
    PRIMARY KEY (PageID, LanguageID)
);

-- The pages of a form type, in order.
CREATE TABLE FormPage (
    FormTypeID SMALLINT NOT NULL,
    PageID SMALLINT NOT NULL,
    SortOrder SMALLINT NOT NULL DEFAULT 0,
    PRIMARY KEY (FormTypeID, PageID)
);

-- Images that page elements show (image element's resource = the guid).
CREATE TABLE ImageResource (
    guid CHAR(36) NOT NULL PRIMARY KEY,
    Extension VARCHAR(100) NOT NULL,
    image LONGBLOB NOT NULL,
    CreateTime DATETIME(3) NOT NULL
);

-- Named value lists of combo boxes and prompted text boxes (the element's resource attribute).
CREATE TABLE FormResource (
    ResourceName VARCHAR(100) NOT NULL,
    ResourceValue VARCHAR(400) NOT NULL,
    SortOrder SMALLINT NOT NULL DEFAULT 0,
    PRIMARY KEY (ResourceName, ResourceValue)
);

-- Data review of a saved form: one row a data group (the form map's section), and the form's overall status.
CREATE TABLE FormDataReview (
    FormID INT NOT NULL,
    Category VARCHAR(200) NOT NULL,
    Completed BOOLEAN NOT NULL DEFAULT FALSE,
    IncompleteItems TEXT NULL,
    Comments TEXT NULL,
    PRIMARY KEY (FormID, Category)
);

CREATE TABLE FormDataReviewStatus (
    FormID INT NOT NULL PRIMARY KEY,
    Complete BOOLEAN NOT NULL DEFAULT FALSE,
    Comments TEXT NULL,
    UpdateTime DATETIME(3) NULL
);

-- ---- data dictionary ----

-- Categories form a tree (ParentCatID 0 = top level). A top-level category's CatAbbrev and NextID give the
-- next item code (e.g. A + 1004 = A1004).
CREATE TABLE DDCategory (
    CategoryID INT NOT NULL PRIMARY KEY,
    ParentCatID INT NOT NULL DEFAULT 0,
    `Desc` VARCHAR(200) NOT NULL,
    CatAbbrev VARCHAR(10) NOT NULL DEFAULT '',
    NextID INT NOT NULL DEFAULT 1,
    SortOrder SMALLINT NOT NULL DEFAULT 0
);

-- The ids are DDItemView.DataTypes: 0-12 and 255 (text).
CREATE TABLE DDDataType (
    DataTypeID INT NOT NULL PRIMARY KEY,
    `Desc` VARCHAR(100) NOT NULL
);

-- A data item: what a page element's value means. DataType is a DDDataType id; DBTable may list several
-- tables separated by ';'.
CREATE TABLE DDItem (
    ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    Name VARCHAR(400) NOT NULL DEFAULT '',
    CategoryID INT NULL,
    ControlName VARCHAR(200) NULL,
    DataField VARCHAR(200) NULL,
    `Desc` TEXT NULL,
    CatAbbrev VARCHAR(10) NULL,
    DBTable VARCHAR(400) NULL,
    DBColumn VARCHAR(200) NULL,
    Definition TEXT NULL,
    DataType INT NULL,
    MinValue VARCHAR(50) NULL,
    `MaxValue` VARCHAR(50) NULL,
    ValueSelections TEXT NULL,
    ParentField VARCHAR(200) NULL,
    ParentValue VARCHAR(200) NULL,
    Comments TEXT NULL,
    CCode VARCHAR(20) NULL,
    ICD10 VARCHAR(50) NULL,
    L1CatID INT NULL,
    MaxLength BIGINT NULL,
    Format VARCHAR(400) NULL,
    NormalValueRange VARCHAR(200) NULL,
    Units VARCHAR(50) NULL,
    BusinessRules TEXT NULL,
    Caption VARCHAR(400) NULL,
    CaptionZh VARCHAR(400) NULL,
    ValuesZh TEXT NULL,
    KEY (CCode),
    KEY (CategoryID)
);

-- The choices of a categorical item.
CREATE TABLE DDLookup (
    ItemID INT NOT NULL,
    ItemValue VARCHAR(200) NOT NULL,
    `Desc` VARCHAR(400) NULL,
    SortOrder SMALLINT NOT NULL DEFAULT 0,
    ICD10 VARCHAR(50) NULL,
    KEY (ItemID)
);

-- Where a data item stands on a page (the element with its code and data field).
CREATE TABLE DDPageLayout (
    LayoutID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    PageID SMALLINT NOT NULL,
    DataCategory VARCHAR(200) NULL,
    DDItemID INT NULL,
    Code VARCHAR(20) NULL,
    Locations VARCHAR(400) NULL,
    Attributes TEXT NULL,
    Caption VARCHAR(400) NULL,
    CaptionLocation VARCHAR(50) NULL,
    CaptionAttributes TEXT NULL,
    SortOrder SMALLINT NOT NULL DEFAULT 0,
    ControlName VARCHAR(200) NULL,
    DataFieldName VARCHAR(200) NULL,
    KEY (PageID),
    KEY (DDItemID)
);
