-- RalnoTor's schema: users, roles, functions (rights), their memberships and the error log, with the
-- stored procedures User, UserRole, UserFunctions and ErrorLogger call. MariaDB, sql-mode MSSQL.
-- Inside a procedure a bare name that is also a parameter means the parameter, so columns are
-- always written with their table's alias. ValidDate (history) is accepted and not used.

CREATE TABLE ErrorLog (
  SysRef INT AUTO_INCREMENT PRIMARY KEY,
  [DateTime] DATETIME NOT NULL,
  UserName VARCHAR(100),
  MachineName VARCHAR(100),
  ErrorDetail TEXT,
  ErrorMessage TEXT,
  StackTrace TEXT
);

CREATE TABLE Users (
  SysRef INT AUTO_INCREMENT PRIMARY KEY,
  UserName VARCHAR(100) NOT NULL,
  FullName VARCHAR(200),
  PassWord VARCHAR(200),
  LastLoginDate DATETIME,
  Online BOOLEAN NOT NULL DEFAULT 0,
  IsSubAgent BOOLEAN NOT NULL DEFAULT 0,
  sysagent_sysref INT,
  User_SysRef INT
);

CREATE TABLE UserRoles (
  SysRef INT AUTO_INCREMENT PRIMARY KEY,
  RoleDescription VARCHAR(200) NOT NULL,
  User_SysRef INT
);

CREATE TABLE UserRole_Membership (
  SysRef INT AUTO_INCREMENT PRIMARY KEY,
  UserRole_SysRef INT NOT NULL,
  Users_SysRef INT NOT NULL,
  User_SysRef INT
);

-- A function is a right: FunctionID under ParentFunction (NULL or '' at the top, shown as Root).
-- PerUser functions are granted to users, the others to roles.
CREATE TABLE UserFunctions (
  SysRef INT AUTO_INCREMENT PRIMARY KEY,
  FunctionDescription VARCHAR(400),
  FunctionID VARCHAR(200) NOT NULL,
  ParentFunction VARCHAR(200),
  PerUser BOOLEAN NOT NULL DEFAULT 0,
  User_SysRef INT
);

-- Grants of a function to a user (FK_TableRef 'User') or a role ('UserRole').
CREATE TABLE UserRoleFunction_Membership (
  SysRef INT AUTO_INCREMENT PRIMARY KEY,
  FK_SysRef INT NOT NULL,
  FK_TableRef VARCHAR(20) NOT NULL,
  UserFunction_SysRef INT NOT NULL,
  Allow BOOLEAN NOT NULL DEFAULT 0,
  User_SysRef INT
);

DELIMITER //

-- Users
CREATE PROCEDURE sp_Users_load(IN SysRef INT, IN ValidDate DATETIME)
BEGIN
  SELECT u.* FROM Users u WHERE u.SysRef = SysRef;
END //

CREATE PROCEDURE sp_Users_load_forSubagent(IN Subagent_SysRef INT, IN ValidDate DATETIME)
BEGIN
  SELECT u.* FROM Users u WHERE u.sysagent_sysref = Subagent_SysRef;
END //

CREATE PROCEDURE sp_Users_getList(IN ValidDate DATETIME)
BEGIN
  SELECT u.*, r.RoleDescription AS RoleDesc
  FROM Users u
  LEFT JOIN UserRole_Membership m ON m.Users_SysRef = u.SysRef
  LEFT JOIN UserRoles r ON r.SysRef = m.UserRole_SysRef
  ORDER BY u.UserName;
END //

CREATE PROCEDURE sp_Users_Insert(IN UserName VARCHAR(100), IN FullName VARCHAR(200), IN password VARCHAR(200),
                                 IN isSubAgent BOOLEAN, IN sysagent_sysref INT, IN User_SysRef INT, OUT SysRef INT)
BEGIN
  INSERT INTO Users (UserName, FullName, PassWord, IsSubAgent, sysagent_sysref, User_SysRef)
  VALUES (UserName, FullName, password, COALESCE(isSubAgent, 0), sysagent_sysref, User_SysRef);
  SET SysRef = LAST_INSERT_ID();
END //

CREATE PROCEDURE sp_Users_Update(IN UserName VARCHAR(100), IN FullName VARCHAR(200), IN password VARCHAR(200),
                                 IN isSubAgent BOOLEAN, IN sysagent_sysref INT, IN User_SysRef INT, IN SysRef INT)
BEGIN
  UPDATE Users u SET u.UserName = UserName, u.FullName = FullName, u.PassWord = password,
    u.IsSubAgent = COALESCE(isSubAgent, u.IsSubAgent), u.sysagent_sysref = COALESCE(sysagent_sysref, u.sysagent_sysref),
    u.User_SysRef = User_SysRef
  WHERE u.SysRef = SysRef;
END //

CREATE PROCEDURE sp_Users_Delete(IN SysRef INT)
BEGIN
  DELETE m FROM UserRole_Membership m WHERE m.Users_SysRef = SysRef;
  DELETE f FROM UserRoleFunction_Membership f WHERE f.FK_TableRef = 'User' AND f.FK_SysRef = SysRef;
  DELETE u FROM Users u WHERE u.SysRef = SysRef;
END //

CREATE PROCEDURE sp_Users_Update_LoginDateTime(IN SysRef INT)
BEGIN
  UPDATE Users u SET u.LastLoginDate = NOW(), u.Online = 1 WHERE u.SysRef = SysRef;
END //

CREATE PROCEDURE sp_Users_Update_Logoff(IN SysRef INT)
BEGIN
  UPDATE Users u SET u.Online = 0 WHERE u.SysRef = SysRef;
END //

CREATE PROCEDURE sp_Users_GetRights_forFunction(IN SysRef INT, IN ParentFunction VARCHAR(200), IN FunctionID VARCHAR(200))
BEGIN
  SELECT m.Allow FROM UserRoleFunction_Membership m JOIN UserFunctions f ON f.SysRef = m.UserFunction_SysRef
  WHERE m.FK_TableRef = 'User' AND m.FK_SysRef = SysRef AND f.ParentFunction = ParentFunction AND f.FunctionID = FunctionID;
END //

-- Roles
CREATE PROCEDURE sp_UserRoles_load(IN SysRef INT, IN ValidDate DATETIME)
BEGIN
  SELECT r.SysRef, r.RoleDescription FROM UserRoles r WHERE r.SysRef = SysRef;
END //

CREATE PROCEDURE sp_UserRoles_getList(IN ValidDate DATETIME)
BEGIN
  SELECT r.SysRef, r.RoleDescription FROM UserRoles r ORDER BY r.RoleDescription;
END //

CREATE PROCEDURE sp_UserRoles_GetList_for_User(IN Users_SysRef INT, IN ValidDate DATETIME)
BEGIN
  SELECT r.SysRef, r.RoleDescription FROM UserRoles r JOIN UserRole_Membership m ON m.UserRole_SysRef = r.SysRef
  WHERE m.Users_SysRef = Users_SysRef;
END //

CREATE PROCEDURE sp_UserRole_Insert(IN RoleDescription VARCHAR(200), IN User_SysRef INT, OUT SysRef INT)
BEGIN
  INSERT INTO UserRoles (RoleDescription, User_SysRef) VALUES (RoleDescription, User_SysRef);
  SET SysRef = LAST_INSERT_ID();
END //

CREATE PROCEDURE sp_UserRole_Update(IN RoleDescription VARCHAR(200), IN User_SysRef INT, IN SysRef INT)
BEGIN
  UPDATE UserRoles r SET r.RoleDescription = RoleDescription, r.User_SysRef = User_SysRef WHERE r.SysRef = SysRef;
END //

CREATE PROCEDURE sp_UserRole_Delete(IN SysRef INT)
BEGIN
  DELETE m FROM UserRole_Membership m WHERE m.UserRole_SysRef = SysRef;
  DELETE f FROM UserRoleFunction_Membership f WHERE f.FK_TableRef = 'UserRole' AND f.FK_SysRef = SysRef;
  DELETE r FROM UserRoles r WHERE r.SysRef = SysRef;
END //

CREATE PROCEDURE sp_UserRoles_GetRights_forFunction(IN SysRef INT, IN ParentFunction VARCHAR(200), IN FunctionID VARCHAR(200))
BEGIN
  SELECT m.Allow FROM UserRoleFunction_Membership m JOIN UserFunctions f ON f.SysRef = m.UserFunction_SysRef
  WHERE m.FK_TableRef = 'UserRole' AND m.FK_SysRef = SysRef AND f.ParentFunction = ParentFunction AND f.FunctionID = FunctionID;
END //

-- A user has one role: inserting a membership replaces the user's previous one.
CREATE PROCEDURE sp_UserRole_Membership_Insert(IN UserRole_SysRef INT, IN Users_SysRef INT, IN User_SysRef INT)
BEGIN
  DELETE m FROM UserRole_Membership m WHERE m.Users_SysRef = Users_SysRef;
  INSERT INTO UserRole_Membership (UserRole_SysRef, Users_SysRef, User_SysRef) VALUES (UserRole_SysRef, Users_SysRef, User_SysRef);
END //

CREATE PROCEDURE sp_UserRole_Membership_Update(IN UserRole_SysRef INT, IN Users_SysRef INT, IN User_SysRef INT)
BEGIN
  CALL sp_UserRole_Membership_Insert(UserRole_SysRef, Users_SysRef, User_SysRef);
END //

CREATE PROCEDURE sp_UserRole_Membership_Delete(IN UserRole_SysRef INT, IN Users_SysRef INT, IN User_SysRef INT)
BEGIN
  DELETE m FROM UserRole_Membership m WHERE m.UserRole_SysRef = UserRole_SysRef AND m.Users_SysRef = Users_SysRef;
END //

-- Functions. The tree: the top functions (ParentFunction NULL or '', shown as Root) and under each
-- function those whose ParentFunction is its FunctionID.
CREATE PROCEDURE sp_UserFunction_load(IN SysRef INT, IN ValidDate DATETIME)
BEGIN
  SELECT f.* FROM UserFunctions f WHERE f.SysRef = SysRef;
END //

CREATE PROCEDURE sp_UserFunction_loadRoot(IN SysRef INT, IN ValidDate DATETIME)
BEGIN
  SELECT 0 AS SysRef, 'Root' AS FunctionDescription, 'Root' AS FunctionID, NULL AS ParentFunction, 0 AS PerUser;
END //

CREATE PROCEDURE sp_UserFunctions_FindFor_FunctionID(IN ParentFunction VARCHAR(200), IN FunctionID VARCHAR(200))
BEGIN
  SELECT f.* FROM UserFunctions f WHERE f.ParentFunction = ParentFunction AND f.FunctionID = FunctionID;
END //

-- A new function under a parent that is not a function yet also registers the parent at the top,
-- under 'Root' (as the code reads an empty parent), so the rights syncs find its grants.
CREATE PROCEDURE sp_UserFunctions_Insert(IN FunctionDescription VARCHAR(400), IN FunctionID VARCHAR(200), IN ParentFunction VARCHAR(200),
                                         IN PerUser BOOLEAN, IN User_SysRef INT, OUT SysRef INT)
BEGIN
  IF COALESCE(ParentFunction, '') NOT IN ('', 'Root')
     AND NOT EXISTS (SELECT 1 FROM UserFunctions p WHERE p.FunctionID = ParentFunction AND p.PerUser = PerUser) THEN
    INSERT INTO UserFunctions (FunctionDescription, FunctionID, ParentFunction, PerUser, User_SysRef)
    VALUES (ParentFunction, ParentFunction, 'Root', PerUser, User_SysRef);
  END IF;
  INSERT INTO UserFunctions (FunctionDescription, FunctionID, ParentFunction, PerUser, User_SysRef)
  VALUES (FunctionDescription, FunctionID, ParentFunction, PerUser, User_SysRef);
  SET SysRef = LAST_INSERT_ID();
END //

CREATE PROCEDURE sp_UserFunctions_getFullList()
BEGIN
  SELECT f.SysRef, f.ParentFunction, f.FunctionID, f.PerUser FROM UserFunctions f;
END //

CREATE PROCEDURE sp_UserFunctions_GetFullList_for_Users(IN User_SysRef INT)
BEGIN
  SELECT f.ParentFunction, f.FunctionID FROM UserFunctions f JOIN UserRoleFunction_Membership m ON m.UserFunction_SysRef = f.SysRef
  WHERE m.FK_TableRef = 'User' AND m.FK_SysRef = User_SysRef;
END //

CREATE PROCEDURE sp_UserFunctions_GetFullList_for_UserRoles(IN UserRole_SysRef INT)
BEGIN
  SELECT f.ParentFunction, f.FunctionID FROM UserFunctions f JOIN UserRoleFunction_Membership m ON m.UserFunction_SysRef = f.SysRef
  WHERE m.FK_TableRef = 'UserRole' AND m.FK_SysRef = UserRole_SysRef;
END //

CREATE PROCEDURE sp_UserFunctions_GetParentList_for_Users(IN User_SysRef INT, IN ValidDate DATETIME)
BEGIN
  SELECT f.*, COALESCE(m.Allow, 0) AS Allow, COALESCE(m.SysRef, 0) AS MembershipSysRef
  FROM UserFunctions f
  LEFT JOIN UserRoleFunction_Membership m ON m.UserFunction_SysRef = f.SysRef AND m.FK_TableRef = 'User' AND m.FK_SysRef = User_SysRef
  WHERE f.PerUser = 1 AND COALESCE(f.ParentFunction, '') IN ('', 'Root')
  ORDER BY f.FunctionDescription;
END //

CREATE PROCEDURE sp_UserFunctions_GetParentList_for_UserRoles(IN UserRole_SysRef INT, IN ValidDate DATETIME)
BEGIN
  SELECT f.*, COALESCE(m.Allow, 0) AS Allow, COALESCE(m.SysRef, 0) AS MembershipSysRef
  FROM UserFunctions f
  LEFT JOIN UserRoleFunction_Membership m ON m.UserFunction_SysRef = f.SysRef AND m.FK_TableRef = 'UserRole' AND m.FK_SysRef = UserRole_SysRef
  WHERE f.PerUser = 0 AND COALESCE(f.ParentFunction, '') IN ('', 'Root')
  ORDER BY f.FunctionDescription;
END //

CREATE PROCEDURE sp_UserFunctions_GetSubList_for_Users(IN ParentFunction VARCHAR(200), IN User_SysRef INT, IN ValidDate DATETIME)
BEGIN
  SELECT f.*, COALESCE(m.Allow, 0) AS Allow, COALESCE(m.SysRef, 0) AS MembershipSysRef
  FROM UserFunctions f
  LEFT JOIN UserRoleFunction_Membership m ON m.UserFunction_SysRef = f.SysRef AND m.FK_TableRef = 'User' AND m.FK_SysRef = User_SysRef
  WHERE f.PerUser = 1 AND COALESCE(NULLIF(f.ParentFunction, ''), 'Root') = ParentFunction
  ORDER BY f.FunctionDescription;
END //

CREATE PROCEDURE sp_UserFunctions_GetSubList_for_UserRoles(IN ParentFunction VARCHAR(200), IN UserRole_SysRef INT, IN ValidDate DATETIME)
BEGIN
  SELECT f.*, COALESCE(m.Allow, 0) AS Allow, COALESCE(m.SysRef, 0) AS MembershipSysRef
  FROM UserFunctions f
  LEFT JOIN UserRoleFunction_Membership m ON m.UserFunction_SysRef = f.SysRef AND m.FK_TableRef = 'UserRole' AND m.FK_SysRef = UserRole_SysRef
  WHERE f.PerUser = 0 AND COALESCE(NULLIF(f.ParentFunction, ''), 'Root') = ParentFunction
  ORDER BY f.FunctionDescription;
END //

CREATE PROCEDURE sp_UserRoleFunction_Membership_Insert(IN FK_SysRef INT, IN UserFunction_SysRef INT, IN Allow BOOLEAN,
                                                       IN FK_TableRef VARCHAR(20), IN User_SysRef INT)
BEGIN
  INSERT INTO UserRoleFunction_Membership (FK_SysRef, FK_TableRef, UserFunction_SysRef, Allow, User_SysRef)
  VALUES (FK_SysRef, FK_TableRef, UserFunction_SysRef, COALESCE(Allow, 0), User_SysRef);
END //

CREATE PROCEDURE sp_UserRoleFunction_Membership_Update(IN SysRef INT, IN Allow BOOLEAN, IN User_SysRef INT)
BEGIN
  UPDATE UserRoleFunction_Membership m SET m.Allow = Allow, m.User_SysRef = User_SysRef WHERE m.SysRef = SysRef;
END //

DELIMITER ;

-- One user and role for tries: admin / admin.
INSERT INTO UserRoles (RoleDescription) VALUES ('Administrators');
INSERT INTO Users (UserName, FullName, PassWord) VALUES ('admin', 'Administrator', 'admin');
INSERT INTO UserRole_Membership (UserRole_SysRef, Users_SysRef) VALUES (1, 1);
