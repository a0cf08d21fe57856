-- CRF definitions: form types with their pages (005 DataFormWindow, 012 FormBase/PageBase/PageManager), the CRF
-- tree of the data dictionary window, image resources, form resources, data review (012 FormMapView) and the
-- CRF copy of 002 CRFSync (S = read from Prod, T = written into the target database).
DELIMITER $$

-- ---- opening a data form ----

-- The form's settings: formSettings lists its pages, Mutations the edits applied after its data is read.
CREATE OR REPLACE PROCEDURE usp_GetFormTypeInfo(FormTypeID INT)
BEGIN
    SELECT f.FormTypeID, f.CaseTypeID, f.FormName, f.FormLabel, f.Namespaces, f.formSettings, f.Mutations, f.AllowMultiple
    FROM FormType f WHERE f.FormTypeID = FormTypeID;
END$$

-- The page's cache folder and version; a page with no row in the language asked for uses another language's row.
CREATE OR REPLACE PROCEDURE usp_GetPageSettingInfo(PageID SMALLINT, languageID SMALLINT)
BEGIN
    SELECT s.Folder AS folder, s.LastUpdateDate, s.PageName AS pageName
    FROM PageSetting s WHERE s.PageID = PageID
    ORDER BY s.LanguageID = IFNULL(languageID, 0) DESC, s.LanguageID LIMIT 1;
END$$

-- The page-layout XML, column 0.
CREATE OR REPLACE PROCEDURE usp_GetPageDefinition(PageID INT, languageID SMALLINT)
BEGIN
    SELECT s.PageSetting
    FROM PageSetting s WHERE s.PageID = PageID
    ORDER BY s.LanguageID = IFNULL(languageID, 0) DESC, s.LanguageID LIMIT 1;
END$$

-- A named value list for combo boxes and prompted text boxes, column 0.
CREATE OR REPLACE PROCEDURE usp_GetFormResource(ResourceName VARCHAR(100))
BEGIN
    SELECT r.ResourceValue FROM FormResource r WHERE r.ResourceName = ResourceName ORDER BY r.SortOrder, r.ResourceValue;
END$$

-- ---- image resources ----

CREATE OR REPLACE PROCEDURE usp_GetAnImageResource(guid VARCHAR(40))
BEGIN
    SELECT i.Extension, i.image FROM ImageResource i WHERE i.guid = guid;
END$$

CREATE OR REPLACE PROCEDURE usp_AddAnImageResource(Image LONGBLOB, Extension VARCHAR(100), OUT guid CHAR(36))
BEGIN
    SET guid = UUID();
    INSERT INTO ImageResource (guid, Extension, image, CreateTime) VALUES (guid, Extension, Image, UTC_TIMESTAMP(3));
END$$

CREATE OR REPLACE PROCEDURE usp_GetAllImageResources()
BEGIN
    SELECT i.guid, i.Extension FROM ImageResource i ORDER BY i.CreateTime;
END$$

-- ---- data review (the form map's review mode) ----

CREATE OR REPLACE PROCEDURE usp_GetFormDataReview(FormID INT)
BEGIN
    SELECT r.Category, r.Completed, r.IncompleteItems, r.Comments FROM FormDataReview r WHERE r.FormID = FormID;
END$$

CREATE OR REPLACE PROCEDURE usp_GetFormDataReviewStatus(FormID INT)
BEGIN
    SELECT s.Complete, s.Comments FROM FormDataReviewStatus s WHERE s.FormID = FormID;
END$$

CREATE OR REPLACE PROCEDURE usp_ClearFormDataReview(FormID INT)
BEGIN
    DELETE FROM FormDataReview WHERE FormDataReview.FormID = FormID;
END$$

CREATE OR REPLACE PROCEDURE usp_UpdateFormDataReview(FormID INT, Category VARCHAR(200), Completed BOOLEAN,
    IncompleteItems TEXT, Comments TEXT)
BEGIN
    INSERT INTO FormDataReview (FormID, Category, Completed, IncompleteItems, Comments)
    VALUES (FormID, IFNULL(Category, ''), IFNULL(Completed, FALSE), IncompleteItems, Comments)
    ON DUPLICATE KEY UPDATE Completed = VALUES(Completed), IncompleteItems = VALUES(IncompleteItems), Comments = VALUES(Comments);
END$$

CREATE OR REPLACE PROCEDURE usp_UpdateFormDataReviewStatus(FormID INT, Complete BOOLEAN, Comments TEXT)
BEGIN
    INSERT INTO FormDataReviewStatus (FormID, Complete, Comments, UpdateTime)
    VALUES (FormID, IFNULL(Complete, FALSE), Comments, UTC_TIMESTAMP(3))
    ON DUPLICATE KEY UPDATE Complete = VALUES(Complete), Comments = VALUES(Comments), UpdateTime = VALUES(UpdateTime);
END$$

-- ---- the CRF tree (data dictionary window) ----

CREATE OR REPLACE PROCEDURE usp_GetCRFs()
BEGIN
    SELECT c.ID, c.Name, c.Version, c.LastUpdateDate FROM CRF c ORDER BY c.Name, c.Version;
END$$

CREATE OR REPLACE PROCEDURE usp_GetCRFForms(CRFID INT)
BEGIN
    SELECT f.FormTypeID, f.FormName FROM FormType f WHERE f.CRFID = CRFID ORDER BY f.SortOrder, f.FormTypeID;
END$$

CREATE OR REPLACE PROCEDURE usp_GetCRFFormPages(FormTypeID INT)
BEGIN
    SELECT fp.PageID,
           (SELECT s.PageName FROM PageSetting s WHERE s.PageID = fp.PageID ORDER BY s.LanguageID LIMIT 1) AS PageName
    FROM FormPage fp WHERE fp.FormTypeID = FormTypeID ORDER BY fp.SortOrder, fp.PageID;
END$$

-- ---- CRFSync ----

CREATE OR REPLACE PROCEDURE usp_GetCRFByID(ID INT)
BEGIN
    SELECT c.ID, c.Name, c.Version, c.LastUpdateDate FROM CRF c WHERE c.ID = ID;
END$$

CREATE OR REPLACE PROCEDURE usp_AddOrUpdateCRF(ID INT, Name VARCHAR(200), Version VARCHAR(50), LastUpdateDate DATETIME(3))
BEGIN
    INSERT INTO CRF (ID, Name, Version, LastUpdateDate) VALUES (ID, Name, IFNULL(Version, ''), LastUpdateDate)
    ON DUPLICATE KEY UPDATE Name = VALUES(Name), Version = VALUES(Version), LastUpdateDate = VALUES(LastUpdateDate);
END$$

CREATE OR REPLACE PROCEDURE usp_GetFormTypesByCRFType(CRFID INT)
BEGIN
    SELECT f.FormTypeID, f.CaseTypeID, f.FormName, f.FormLabel, f.ObjectName, f.FormNS, f.FormDef, f.SortOrder, f.AllowMultiple,
           f.Namespaces, f.formSettings, f.ExpiryDate, f.Mutations, f.CRFID, f.Timing, f.TimingZh
    FROM FormType f WHERE f.CRFID = CRFID ORDER BY f.SortOrder, f.FormTypeID;
END$$

CREATE OR REPLACE PROCEDURE usp_UpdateFormType(FormTypeID SMALLINT, CaseTypeID SMALLINT, FormName VARCHAR(200), FormLabel VARCHAR(200),
    ObjectName VARCHAR(200), FormNS VARCHAR(400), FormDef LONGTEXT, SortOrder SMALLINT, AllowMultiple BOOLEAN, RowIsActive BOOLEAN,
    Namespaces VARCHAR(400), formSettings LONGTEXT, ExpiryDate DATETIME(3), Mutation LONGTEXT, CRFID INT, timing VARCHAR(200),
    timingZh VARCHAR(200))
BEGIN
    INSERT INTO FormType (FormTypeID, CaseTypeID, FormName, FormLabel, ObjectName, FormNS, FormDef, SortOrder, AllowMultiple, RowIsActive,
        Namespaces, formSettings, ExpiryDate, Mutations, CRFID, Timing, TimingZh)
    VALUES (FormTypeID, CaseTypeID, FormName, IFNULL(FormLabel, ''), ObjectName, FormNS, FormDef, IFNULL(SortOrder, 0),
        IFNULL(AllowMultiple, FALSE), IFNULL(RowIsActive, TRUE), Namespaces, formSettings, IFNULL(ExpiryDate, '2099-12-31'), Mutation,
        CRFID, timing, timingZh)
    ON DUPLICATE KEY UPDATE CaseTypeID = VALUES(CaseTypeID), FormName = VALUES(FormName), FormLabel = VALUES(FormLabel),
        ObjectName = VALUES(ObjectName), FormNS = VALUES(FormNS), FormDef = VALUES(FormDef), SortOrder = VALUES(SortOrder),
        AllowMultiple = VALUES(AllowMultiple), RowIsActive = VALUES(RowIsActive), Namespaces = VALUES(Namespaces),
        formSettings = VALUES(formSettings), ExpiryDate = VALUES(ExpiryDate), Mutations = VALUES(Mutations), CRFID = VALUES(CRFID),
        Timing = VALUES(Timing), TimingZh = VALUES(TimingZh);
END$$

-- Every language version of the pages of the CRF's form types.
CREATE OR REPLACE PROCEDURE usp_GetCRFPages(CRFID INT)
BEGIN
    SELECT DISTINCT s.PageID, s.LanguageID AS languageID
    FROM FormType f JOIN FormPage fp ON fp.FormTypeID = f.FormTypeID JOIN PageSetting s ON s.PageID = fp.PageID
    WHERE f.CRFID = CRFID ORDER BY s.PageID, s.LanguageID;
END$$

CREATE OR REPLACE PROCEDURE usp_GetPageSettingsByPageID(PageID SMALLINT, LanguageID SMALLINT)
BEGIN
    SELECT s.PageName AS pageName, s.Folder AS folder, s.PageSetting AS pageSetting, s.LastUpdateDate
    FROM PageSetting s WHERE s.PageID = PageID AND s.LanguageID = IFNULL(LanguageID, 0);
END$$

-- A changed page gets a new LastUpdateDate, so PageManager fetches it again instead of its cached copy.
CREATE OR REPLACE PROCEDURE usp_UpdatePageSettings(PageID SMALLINT, LanguageID SMALLINT, pageName VARCHAR(200), folder VARCHAR(200),
    pageSetting LONGTEXT)
BEGIN
    INSERT INTO PageSetting (PageID, LanguageID, PageName, Folder, PageSetting, LastUpdateDate)
    VALUES (PageID, IFNULL(LanguageID, 0), IFNULL(pageName, ''), IFNULL(folder, ''), pageSetting, UTC_TIMESTAMP(3))
    ON DUPLICATE KEY UPDATE PageName = VALUES(PageName), Folder = VALUES(Folder), PageSetting = VALUES(PageSetting),
        LastUpdateDate = VALUES(LastUpdateDate);
END$$

CREATE OR REPLACE PROCEDURE usp_GetFormPagesByCRFType(CRFID INT)
BEGIN
    SELECT fp.FormTypeID, fp.PageID, fp.SortOrder
    FROM FormPage fp JOIN FormType f ON f.FormTypeID = fp.FormTypeID WHERE f.CRFID = CRFID ORDER BY fp.FormTypeID, fp.SortOrder;
END$$

CREATE OR REPLACE PROCEDURE usp_DeleteFormPagesByCRFType(CRFID INT)
BEGIN
    DELETE fp FROM FormPage fp JOIN FormType f ON f.FormTypeID = fp.FormTypeID WHERE f.CRFID = CRFID;
END$$

CREATE OR REPLACE PROCEDURE usp_AddFormPage(FormTypeID SMALLINT, PageID SMALLINT, SortOrder SMALLINT)
BEGIN
    INSERT INTO FormPage (FormTypeID, PageID, SortOrder) VALUES (FormTypeID, PageID, IFNULL(SortOrder, 0))
    ON DUPLICATE KEY UPDATE SortOrder = VALUES(SortOrder);
END$$

CREATE OR REPLACE PROCEDURE usp_GetCaseTypeByID(CaseTypeID SMALLINT)
BEGIN
    SELECT c.CaseTypeID, c.CaseTypeName, c.ShortName, c.RowIsActive, c.FileNoPrefix, c.CaseTypeNameZh, c.CRFID
    FROM CaseType c WHERE c.CaseTypeID = CaseTypeID;
END$$

CREATE OR REPLACE PROCEDURE usp_AddOrUpdateCaseType(CaseTypeID SMALLINT, CaseTypeName VARCHAR(200), ShortName VARCHAR(50),
    RowIsActive BOOLEAN, FileNoPrefix VARCHAR(10), CaseTypeNameZh VARCHAR(200), CRFID INT)
BEGIN
    INSERT INTO CaseType (CaseTypeID, CaseTypeName, ShortName, RowIsActive, FileNoPrefix, CaseTypeNameZh, CRFID)
    VALUES (CaseTypeID, CaseTypeName, IFNULL(ShortName, ''), IFNULL(RowIsActive, TRUE), FileNoPrefix, CaseTypeNameZh, CRFID)
    ON DUPLICATE KEY UPDATE CaseTypeName = VALUES(CaseTypeName), ShortName = VALUES(ShortName), RowIsActive = VALUES(RowIsActive),
        FileNoPrefix = VALUES(FileNoPrefix), CaseTypeNameZh = VALUES(CaseTypeNameZh), CRFID = VALUES(CRFID);
END$$

DELIMITER ;
