-- Questions and answers about a data form (006 QAPanel, QAQuestionItem, NewQuestionDialog; 007 QAViewer).
-- Category 0 is "General". A question counts as answered once someone other than the asker answered (AnswerTypeID 1).
-- Times are the server's local time, as the chat balloons show them.
DELIMITER $$

-- The categories offered for the form type (besides "General", which the dialog adds).
CREATE OR REPLACE PROCEDURE usp_GetQuestionCategories(FormTypeID SMALLINT)
BEGIN
    SELECT c.CategoryID, c.CategoryName FROM QACategory c
    WHERE c.CategoryID > 0 AND (c.FormTypeID IS NULL OR c.FormTypeID = FormTypeID)
    ORDER BY c.CategoryName;
END$$

CREATE OR REPLACE PROCEDURE usp_GetFormQuestions(FormID INT)
BEGIN
    SELECT q.QuestionID, IFNULL(c.CategoryName, 'General') AS CategoryName
    FROM QAQuestion q LEFT JOIN QACategory c ON c.CategoryID = q.CategoryID
    WHERE q.FormID = FormID
    ORDER BY q.TimeAsked, q.QuestionID;
END$$

-- Returns the new question's id.
CREATE OR REPLACE PROCEDURE usp_AddQuestion(FormID INT, PageNum INT, CategoryID SMALLINT, Question TEXT, UserID INT)
BEGIN
    DECLARE newID INT;
    INSERT INTO QAQuestion (FormID, PageNum, CategoryID, Question, UserID, TimeAsked)
    VALUES (FormID, PageNum, IFNULL(CategoryID, 0), Question, UserID, NOW(3));
    SET newID = LAST_INSERT_ID();
    SELECT newID AS QuestionID;
END$$

-- The question itself first (AnswerID 0), then its answers in order.
CREATE OR REPLACE PROCEDURE usp_GetQuestionAnswers(QuestionID INT)
BEGIN
    SELECT t.UserName, t.UserID, t.TimeAnswered, t.Answer, t.AnswerTypeID, t.AnswerID
    FROM (SELECT COALESCE(p.DisplayName, u.UserName, '') AS UserName, q.UserID, q.TimeAsked AS TimeAnswered, q.Question AS Answer,
                 CAST(0 AS SIGNED) AS AnswerTypeID, 0 AS AnswerID, 0 AS SortKey
          FROM QAQuestion q LEFT JOIN SystemUser u ON u.UserID = q.UserID LEFT JOIN Person p ON p.PersonID = q.UserID
          WHERE q.QuestionID = QuestionID
          UNION ALL
          SELECT COALESCE(p.DisplayName, u.UserName, ''), a.UserID, a.TimeAnswered, a.Answer, a.AnswerTypeID, a.AnswerID, 1
          FROM QAAnswer a LEFT JOIN SystemUser u ON u.UserID = a.UserID LEFT JOIN Person p ON p.PersonID = a.UserID
          WHERE a.QuestionID = QuestionID) t
    ORDER BY t.SortKey, t.TimeAnswered, t.AnswerID;
END$$

-- Returns the new answer's id.
CREATE OR REPLACE PROCEDURE usp_AddAnswer(QuestionID INT, UserID INT, AnswerTypeID SMALLINT, Answer TEXT)
BEGIN
    DECLARE newID INT;
    INSERT INTO QAAnswer (QuestionID, UserID, AnswerTypeID, Answer, TimeAnswered)
    VALUES (QuestionID, UserID, IFNULL(AnswerTypeID, 1), Answer, NOW(3));
    SET newID = LAST_INSERT_ID();
    SELECT newID AS AnswerID;
END$$

-- ---- the Q&A viewer: questions on the forms the user may see; Answered 0 not answered, 1 answered, NULL all ----

CREATE OR REPLACE PROCEDURE usp_GetQuestionList(CurrentUserID INT, Answered INT)
BEGIN
    SELECT q.QuestionID, q.FormID, c.PatientID, pt.PatientAbbrev, f.FormName, IFNULL(qc.CategoryName, 'General') AS Category,
           q.Question, COALESCE(p.DisplayName, u.UserName) AS AskedBy, q.TimeAsked,
           (SELECT COUNT(*) FROM QAAnswer a WHERE a.QuestionID = q.QuestionID) AS Answers
    FROM QAQuestion q JOIN PTForm f ON f.FormID = q.FormID JOIN PTCase c ON c.CaseID = f.CaseID
    JOIN Patient pt ON pt.PatientID = c.PatientID
    LEFT JOIN QACategory qc ON qc.CategoryID = q.CategoryID
    LEFT JOIN SystemUser u ON u.UserID = q.UserID LEFT JOIN Person p ON p.PersonID = q.UserID
    WHERE (q.UserID = CurrentUserID OR fn_CaseAccess(c.CaseID, CurrentUserID) > 0)
      AND (Answered IS NULL OR EXISTS (SELECT 1 FROM QAAnswer a WHERE a.QuestionID = q.QuestionID AND a.AnswerTypeID = 1) = (Answered = 1))
    ORDER BY q.TimeAsked DESC, q.QuestionID DESC;
END$$

CREATE OR REPLACE PROCEDURE usp_GetNotAnsweredQuestions(CurrentUserID INT)
BEGIN
    CALL usp_GetQuestionList(CurrentUserID, 0);
END$$

CREATE OR REPLACE PROCEDURE usp_GetAnsweredQuestions(CurrentUserID INT)
BEGIN
    CALL usp_GetQuestionList(CurrentUserID, 1);
END$$

CREATE OR REPLACE PROCEDURE usp_GetAllQuestions(CurrentUserID INT)
BEGIN
    CALL usp_GetQuestionList(CurrentUserID, NULL);
END$$

DELIMITER ;
