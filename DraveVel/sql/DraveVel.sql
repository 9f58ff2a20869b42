-- DraveVel's schema: notes and their history, contact details, documents (kept, deleted and their audit),
-- ClickIt's UserScore, sub-agents and the generic reporting tool, with the stored procedures Notes,
-- ContactDetails, BRIVOBEXDocuments, Form_WordEditor, InsertUserRoleMembership, frmUsers and
-- GenericReportingTool call, and the SQL Server names their given SQL uses that MariaDB lacks
-- (getdate(), sysobjects, sys.procedures, sys.parameters, sys.types). MariaDB, sql-mode MSSQL; loaded
-- after RalnoTor.sql. Inside a procedure a bare name that is also a parameter means the parameter, so
-- columns are always written with their table's alias. ValidDate (history) is accepted and not used,
-- except by sp_Notes_Load, which reads a note's history as of it.

-- SQL Server's current date and time.
CREATE FUNCTION getdate() RETURNS DATETIME(3) NOT DETERMINISTIC RETURN NOW(3);

-- SQL Server's old catalog of the database's objects: tables (xtype 'U') and views ('V').
CREATE VIEW sysobjects AS
SELECT t.TABLE_NAME AS name, CASE t.TABLE_TYPE WHEN 'VIEW' THEN 'V' ELSE 'U' END AS xtype
FROM information_schema.TABLES t WHERE t.TABLE_SCHEMA = DATABASE();

-- SQL Server's catalog of the current database's procedures and their parameters (names with "@"),
-- as the generic reporting tool reads it. object_id and user_type_id are names here.
CREATE OR REPLACE VIEW sys.procedures AS
SELECT r.ROUTINE_NAME AS name, r.ROUTINE_NAME AS object_id
FROM information_schema.ROUTINES r WHERE r.ROUTINE_SCHEMA = DATABASE() AND r.ROUTINE_TYPE = 'PROCEDURE';

CREATE OR REPLACE VIEW sys.parameters AS
SELECT p.SPECIFIC_NAME AS object_id, CONCAT('@', p.PARAMETER_NAME) AS name, p.DATA_TYPE AS user_type_id,
  CAST(NULL AS CHAR(4000)) AS default_value, p.PARAMETER_MODE <> 'IN' AS is_output
FROM information_schema.PARAMETERS p
WHERE p.SPECIFIC_SCHEMA = DATABASE() AND p.ROUTINE_TYPE = 'PROCEDURE' AND p.PARAMETER_NAME IS NOT NULL;

CREATE OR REPLACE VIEW sys.types AS
SELECT DISTINCT p.DATA_TYPE AS name, p.DATA_TYPE AS user_type_id
FROM information_schema.PARAMETERS p WHERE p.SPECIFIC_SCHEMA = DATABASE();

GRANT SELECT ON sys.procedures TO PUBLIC;
GRANT SELECT ON sys.parameters TO PUBLIC;
GRANT SELECT ON sys.types TO PUBLIC;

-- A note on a record (FK_TableRef, FK_SysRef). NotesRef: TEXT, IMAGE, PATH or PDF; the text is in
-- BlobText, a file's bytes in Blob (empty for a text note). ValidFrom: when this version was written.
CREATE TABLE Notes (
  SysRef INT AUTO_INCREMENT PRIMARY KEY,
  Summary VARCHAR(500) NOT NULL,
  NotesRef VARCHAR(20) NOT NULL,
  [Blob] LONGBLOB NOT NULL,
  BlobText LONGTEXT,
  FK_SysRef INT NOT NULL,
  FK_TableRef VARCHAR(100) NOT NULL,
  User_SysRef INT NOT NULL,
  ValidFrom DATETIME(3) NOT NULL
);

-- Every version of every note: Notes' columns in the same order, then ValidTo (9999-12-31 while the
-- version is current, just before the next version's ValidFrom or the deletion after).
CREATE TABLE Notes_History (
  SysRef INT NOT NULL,
  Summary VARCHAR(500) NOT NULL,
  NotesRef VARCHAR(20) NOT NULL,
  [Blob] LONGBLOB NOT NULL,
  BlobText LONGTEXT,
  FK_SysRef INT NOT NULL,
  FK_TableRef VARCHAR(100) NOT NULL,
  User_SysRef INT NOT NULL,
  ValidFrom DATETIME(3) NOT NULL,
  ValidTo DATETIME(3) NOT NULL
);

CREATE TABLE Contact_Details (
  SysRef INT AUTO_INCREMENT PRIMARY KEY,
  FK_SysRef INT NOT NULL,
  FK_TableRef VARCHAR(100) NOT NULL,
  Description VARCHAR(200),
  Comments VARCHAR(1000),
  Value VARCHAR(1000),
  User_SysRef INT
);

-- A document on a record: its bytes in Blob, or only PathToFile when it was saved to a file.
CREATE TABLE Documents (
  SysRef INT AUTO_INCREMENT PRIMARY KEY,
  FK_SysRef INT,
  FK_TableRef VARCHAR(100),
  DateCreated DATETIME,
  DateModified DATETIME,
  Summary VARCHAR(500),
  [Blob] LONGBLOB,
  PathToFile VARCHAR(1000),
  FileExtension VARCHAR(20),
  CreatedUser_SysRef INT,
  ModifiedUser_SysRef INT,
  EMail_Sent BOOLEAN NOT NULL DEFAULT 0,
  EMail_SentDate DATETIME,
  EMail_SentBy VARCHAR(200),
  EMail_SentTo VARCHAR(1000),
  Printed BOOLEAN NOT NULL DEFAULT 0,
  Printed_Date DATETIME,
  Printed_By VARCHAR(200)
);

-- Deleted documents keep their SysRef; DateModified and ModifiedUser_SysRef hold the deletion.
CREATE TABLE Documents_Deleted LIKE Documents;

-- Action: Created, Modified, Viewed, EMailed, Printed or Deleted.
CREATE TABLE Documents_Audit (
  SysRef INT AUTO_INCREMENT PRIMARY KEY,
  Documents_SysRef INT NOT NULL,
  Users_SysRef INT,
  Action VARCHAR(20) NOT NULL,
  [Date] DATETIME NOT NULL,
  EMail_SentBy VARCHAR(200),
  EMail_SentTo VARCHAR(1000)
);

-- ClickIt's best score per user (Type 'ClickIt').
CREATE TABLE UserScore (
  SysRef INT AUTO_INCREMENT PRIMARY KEY,
  User_SysRef INT NOT NULL,
  Type VARCHAR(50) NOT NULL,
  Score INT NOT NULL,
  [Date] DATETIME NOT NULL
);

-- Sub-agents a user may belong to (Users.sysagent_sysref).
CREATE TABLE SubAgent (
  SysRef INT AUTO_INCREMENT PRIMARY KEY,
  Code VARCHAR(50) NOT NULL,
  Name VARCHAR(200)
);

DELIMITER //

-- Notes
CREATE PROCEDURE sp_Notes_Load_forFK(IN FK_SysRef INT, IN FK_TableRef VARCHAR(100))
BEGIN
  SELECT n.* FROM Notes n WHERE n.FK_SysRef = FK_SysRef AND n.FK_TableRef = FK_TableRef ORDER BY n.ValidFrom DESC;
END //

CREATE PROCEDURE sp_Notes_Load_HistoryforFK(IN FK_SysRef INT, IN FK_TableRef VARCHAR(100))
BEGIN
  SELECT h.* FROM Notes_History h WHERE h.FK_SysRef = FK_SysRef AND h.FK_TableRef = FK_TableRef
  ORDER BY h.ValidFrom DESC;
END //

-- With a ValidDate, the version of the note begun last by then.
CREATE PROCEDURE sp_Notes_Load(IN SysRef INT, IN ValidDate DATETIME(3))
BEGIN
  IF ValidDate IS NULL THEN
    SELECT n.* FROM Notes n WHERE n.SysRef = SysRef;
  ELSE
    SELECT h.* FROM Notes_History h WHERE h.SysRef = SysRef AND h.ValidFrom <= ValidDate
    ORDER BY h.ValidFrom DESC LIMIT 1;
  END IF;
END //

CREATE PROCEDURE sp_Notes_Insert(IN Summary VARCHAR(500), IN NotesRef VARCHAR(20), IN [Blob] LONGBLOB, IN BlobText LONGTEXT,
                                 IN FK_Sysref INT, IN FK_TableRef VARCHAR(100), IN User_SysRef INT, OUT Sysref INT)
BEGIN
  INSERT INTO Notes (Summary, NotesRef, [Blob], BlobText, FK_SysRef, FK_TableRef, User_SysRef, ValidFrom)
  VALUES (Summary, NotesRef, COALESCE([Blob], ''), BlobText, FK_Sysref, FK_TableRef, User_SysRef, getdate());
  SET Sysref = LAST_INSERT_ID();
  INSERT INTO Notes_History SELECT n.*, '9999-12-31' FROM Notes n WHERE n.SysRef = Sysref;
END //

CREATE PROCEDURE sp_Notes_Update(IN Sysref INT, IN Summary VARCHAR(500), IN NotesRef VARCHAR(20), IN [Blob] LONGBLOB,
                                 IN BlobText LONGTEXT, IN FK_Sysref INT, IN FK_TableRef VARCHAR(100), IN User_SysRef INT)
BEGIN
  DECLARE vNow DATETIME(3) DEFAULT getdate();
  UPDATE Notes n SET n.Summary = Summary, n.NotesRef = NotesRef, n.[Blob] = COALESCE([Blob], ''), n.BlobText = BlobText,
    n.FK_SysRef = FK_Sysref, n.FK_TableRef = FK_TableRef, n.User_SysRef = User_SysRef, n.ValidFrom = vNow
  WHERE n.SysRef = Sysref;
  UPDATE Notes_History h SET h.ValidTo = vNow - INTERVAL 1000 MICROSECOND WHERE h.SysRef = Sysref AND h.ValidTo = '9999-12-31';
  INSERT INTO Notes_History SELECT n.*, '9999-12-31' FROM Notes n WHERE n.SysRef = Sysref;
END //

CREATE PROCEDURE sp_Notes_Delete(IN SysRef INT, IN User_SysRef INT)
BEGIN
  UPDATE Notes_History h SET h.ValidTo = getdate() - INTERVAL 1000 MICROSECOND WHERE h.SysRef = SysRef AND h.ValidTo = '9999-12-31';
  DELETE n FROM Notes n WHERE n.SysRef = SysRef;
END //

-- Contact details
CREATE PROCEDURE sp_ContactDetail_Load_forFK(IN FK_SysRef INT, IN FK_TableRef VARCHAR(100))
BEGIN
  SELECT c.* FROM Contact_Details c WHERE c.FK_SysRef = FK_SysRef AND c.FK_TableRef = FK_TableRef ORDER BY c.Description;
END //

CREATE PROCEDURE sp_ContactDetail_Load(IN SysRef INT)
BEGIN
  SELECT c.* FROM Contact_Details c WHERE c.SysRef = SysRef;
END //

CREATE PROCEDURE sp_ContactDetail_Insert(IN FK_SysRef INT, IN FK_TableRef VARCHAR(100), IN Description VARCHAR(200),
                                         IN Comments VARCHAR(1000), IN Value VARCHAR(1000), IN User_SysRef INT, OUT Sysref INT)
BEGIN
  INSERT INTO Contact_Details (FK_SysRef, FK_TableRef, Description, Comments, Value, User_SysRef)
  VALUES (FK_SysRef, FK_TableRef, Description, Comments, Value, User_SysRef);
  SET Sysref = LAST_INSERT_ID();
END //

CREATE PROCEDURE sp_ContactDetail_Update(IN FK_SysRef INT, IN FK_TableRef VARCHAR(100), IN Description VARCHAR(200),
                                         IN Comments VARCHAR(1000), IN Value VARCHAR(1000), IN User_SysRef INT, IN Sysref INT)
BEGIN
  UPDATE Contact_Details c SET c.FK_SysRef = FK_SysRef, c.FK_TableRef = FK_TableRef, c.Description = Description,
    c.Comments = Comments, c.Value = Value, c.User_SysRef = User_SysRef
  WHERE c.SysRef = Sysref;
END //

CREATE PROCEDURE sp_ContactDetail_Delete(IN SysRef INT, IN User_SysRef INT)
BEGIN
  DELETE c FROM Contact_Details c WHERE c.SysRef = SysRef;
END //

-- The list viewer's search (BRIVOBEXFrmViewTable) over contact details: SpecificFilter is the
-- record's table (all tables when empty), Filter a LIKE pattern on description, value and comments,
-- Top the most rows listed, newest first.
CREATE PROCEDURE sp_ContactDetail_View(IN SpecificFilter VARCHAR(100), IN Filter VARCHAR(1000), IN Top INT, IN ValidDate DATETIME)
BEGIN
  SELECT c.SysRef, c.FK_TableRef, c.FK_SysRef, c.Description, c.Value, c.Comments FROM Contact_Details c
  WHERE (IFNULL(SpecificFilter, '') = '' OR c.FK_TableRef = SpecificFilter)
    AND (c.Description LIKE Filter OR c.Value LIKE Filter OR c.Comments LIKE Filter)
  ORDER BY c.SysRef DESC LIMIT Top;
END //

-- Documents
CREATE PROCEDURE sp_Documents_FindFor_FK(IN FK_SysRef INT, IN FK_TableRef VARCHAR(100))
BEGIN
  SELECT d.* FROM Documents d WHERE d.FK_SysRef = FK_SysRef AND d.FK_TableRef = FK_TableRef ORDER BY d.DateCreated;
END //

CREATE PROCEDURE sp_Documents_FindDeletedFor_FK(IN FK_SysRef INT, IN FK_TableRef VARCHAR(100))
BEGIN
  SELECT d.* FROM Documents_Deleted d WHERE d.FK_SysRef = FK_SysRef AND d.FK_TableRef = FK_TableRef ORDER BY d.DateModified;
END //

CREATE PROCEDURE sp_Documents_Load(IN SysRef INT)
BEGIN
  SELECT d.* FROM Documents d WHERE d.SysRef = SysRef;
END //

CREATE PROCEDURE sp_Documents_LoadDeleted(IN SysRef INT)
BEGIN
  SELECT d.* FROM Documents_Deleted d WHERE d.SysRef = SysRef;
END //

-- The new SysRef is both the OUT parameter and the result (the caller reads the result).
CREATE PROCEDURE sp_Documents_Insert(IN FK_SysRef INT, IN FK_TableRef VARCHAR(100), IN DateCreated DATETIME, IN DateModified DATETIME,
                                     IN Summary VARCHAR(500), IN [Blob] LONGBLOB, IN PathToFile VARCHAR(1000),
                                     IN CreatedUser_SysRef INT, IN ModifiedUser_SysRef INT, IN FileExtension VARCHAR(20),
                                     IN EMail_Sent BOOLEAN, IN EMail_SentDate DATETIME, IN EMail_SentBy VARCHAR(200), IN EMail_SentTo VARCHAR(1000),
                                     IN Printed BOOLEAN, IN Printed_Date DATETIME, IN Printed_By VARCHAR(200), OUT Sysref INT)
BEGIN
  INSERT INTO Documents (FK_SysRef, FK_TableRef, DateCreated, DateModified, Summary, [Blob], PathToFile, CreatedUser_SysRef,
    ModifiedUser_SysRef, FileExtension, EMail_Sent, EMail_SentDate, EMail_SentBy, EMail_SentTo, Printed, Printed_Date, Printed_By)
  VALUES (FK_SysRef, FK_TableRef, DateCreated, DateModified, Summary, [Blob], PathToFile, CreatedUser_SysRef,
    ModifiedUser_SysRef, FileExtension, COALESCE(EMail_Sent, 0), EMail_SentDate, EMail_SentBy, EMail_SentTo, COALESCE(Printed, 0),
    Printed_Date, Printed_By);
  SET Sysref = LAST_INSERT_ID();
  SELECT Sysref;
END //

CREATE PROCEDURE sp_Documents_Update(IN Sysref INT, IN FK_SysRef INT, IN FK_TableRef VARCHAR(100), IN DateCreated DATETIME,
                                     IN DateModified DATETIME, IN Summary VARCHAR(500), IN [Blob] LONGBLOB, IN PathToFile VARCHAR(1000),
                                     IN CreatedUser_SysRef INT, IN ModifiedUser_SysRef INT, IN FileExtension VARCHAR(20),
                                     IN EMail_Sent BOOLEAN, IN EMail_SentDate DATETIME, IN EMail_SentBy VARCHAR(200), IN EMail_SentTo VARCHAR(1000),
                                     IN Printed BOOLEAN, IN Printed_Date DATETIME, IN Printed_By VARCHAR(200))
BEGIN
  UPDATE Documents d SET d.FK_SysRef = FK_SysRef, d.FK_TableRef = FK_TableRef, d.DateCreated = DateCreated,
    d.DateModified = DateModified, d.Summary = Summary, d.[Blob] = [Blob], d.PathToFile = PathToFile,
    d.CreatedUser_SysRef = CreatedUser_SysRef, d.ModifiedUser_SysRef = ModifiedUser_SysRef, d.FileExtension = FileExtension,
    d.EMail_Sent = COALESCE(EMail_Sent, 0), d.EMail_SentDate = EMail_SentDate, d.EMail_SentBy = EMail_SentBy,
    d.EMail_SentTo = EMail_SentTo, d.Printed = COALESCE(Printed, 0), d.Printed_Date = Printed_Date, d.Printed_By = Printed_By
  WHERE d.SysRef = Sysref;
END //

-- The document moves to Documents_Deleted with the deletion's date and user.
CREATE PROCEDURE sp_Documents_Delete(IN SysRef INT, IN User_SysRef INT, IN [Date] DATETIME)
BEGIN
  INSERT INTO Documents_Deleted SELECT d.* FROM Documents d WHERE d.SysRef = SysRef;
  UPDATE Documents_Deleted x SET x.DateModified = COALESCE([Date], NOW()), x.ModifiedUser_SysRef = User_SysRef WHERE x.SysRef = SysRef;
  DELETE d FROM Documents d WHERE d.SysRef = SysRef;
END //

-- Document audit. The Created one also returns the new SysRef as its result (the caller reads it).
CREATE PROCEDURE sp_Documents_Audit_Created_Insert(IN Documents_SysRef INT, IN Users_SysRef INT, OUT Sysref INT)
BEGIN
  INSERT INTO Documents_Audit (Documents_SysRef, Users_SysRef, Action, [Date]) VALUES (Documents_SysRef, Users_SysRef, 'Created', NOW());
  SET Sysref = LAST_INSERT_ID();
  SELECT Sysref;
END //

CREATE PROCEDURE sp_Documents_Audit_Modified_Insert(IN Documents_SysRef INT, IN Users_SysRef INT, OUT Sysref INT)
BEGIN
  INSERT INTO Documents_Audit (Documents_SysRef, Users_SysRef, Action, [Date]) VALUES (Documents_SysRef, Users_SysRef, 'Modified', NOW());
  SET Sysref = LAST_INSERT_ID();
END //

CREATE PROCEDURE sp_Documents_Audit_Viewed_Insert(IN Documents_SysRef INT, IN Users_SysRef INT, OUT Sysref INT)
BEGIN
  INSERT INTO Documents_Audit (Documents_SysRef, Users_SysRef, Action, [Date]) VALUES (Documents_SysRef, Users_SysRef, 'Viewed', NOW());
  SET Sysref = LAST_INSERT_ID();
END //

CREATE PROCEDURE sp_Documents_Audit_Printed_Insert(IN Documents_SysRef INT, IN Users_SysRef INT, OUT Sysref INT)
BEGIN
  INSERT INTO Documents_Audit (Documents_SysRef, Users_SysRef, Action, [Date]) VALUES (Documents_SysRef, Users_SysRef, 'Printed', NOW());
  SET Sysref = LAST_INSERT_ID();
END //

CREATE PROCEDURE sp_Documents_Audit_Deleted_Insert(IN Documents_SysRef INT, IN Users_SysRef INT, OUT Sysref INT)
BEGIN
  INSERT INTO Documents_Audit (Documents_SysRef, Users_SysRef, Action, [Date]) VALUES (Documents_SysRef, Users_SysRef, 'Deleted', NOW());
  SET Sysref = LAST_INSERT_ID();
END //

CREATE PROCEDURE sp_Documents_Audit_EMailed_Insert(IN Documents_SysRef INT, IN Users_SysRef INT, IN EMail_SentBy VARCHAR(200),
                                                   IN EMail_SentTo VARCHAR(1000), OUT Sysref INT)
BEGIN
  INSERT INTO Documents_Audit (Documents_SysRef, Users_SysRef, Action, [Date], EMail_SentBy, EMail_SentTo)
  VALUES (Documents_SysRef, Users_SysRef, 'EMailed', NOW(), EMail_SentBy, EMail_SentTo);
  SET Sysref = LAST_INSERT_ID();
END //

-- User is left blank: the caller fills it with the user's full name.
CREATE PROCEDURE sp_Documents_Audit_FindFor_Document(IN Documents_SysRef INT)
BEGIN
  SELECT a.SysRef, a.Action, a.[Date], CAST('' AS CHAR(200)) AS [User], a.Users_SysRef, a.EMail_SentBy, a.EMail_SentTo
  FROM Documents_Audit a WHERE a.Documents_SysRef = Documents_SysRef ORDER BY a.[Date], a.SysRef;
END //

-- Roles and sub-agents for the user forms' combos
CREATE PROCEDURE sp_UserRoles_FindAll()
BEGIN
  SELECT r.SysRef, r.RoleDescription FROM UserRoles r ORDER BY r.RoleDescription;
END //

CREATE PROCEDURE sp_subagent_findall()
BEGIN
  SELECT s.SysRef AS sysref, s.Code AS code, s.Name AS name FROM SubAgent s ORDER BY s.Code;
END //

-- Generic reporting tool: the reports it offers ([Procedure] to run, Description shown), and one report.
CREATE PROCEDURE sp_GetGenericReportingProcedures()
BEGIN
  SELECT 'sp_Report_Users' AS [Procedure], 'Users and their roles' AS Description;
END //

CREATE PROCEDURE sp_Report_Users(IN UserName VARCHAR(100))
BEGIN
  SELECT u.UserName, u.FullName, r.RoleDescription AS Role, u.LastLoginDate, u.Online
  FROM Users u
  LEFT JOIN UserRole_Membership m ON m.Users_SysRef = u.SysRef
  LEFT JOIN UserRoles r ON r.SysRef = m.UserRole_SysRef
  WHERE u.UserName LIKE CONCAT('%', COALESCE(UserName, ''), '%')
  ORDER BY u.UserName;
END //

DELIMITER ;
