-- CAT database schema for MariaDB (run with lower_case_table_names=1: the parts write Users and users, EventLog and eventlog).
-- Loaded into an empty database: mysql catdb < CATSERVERDLL2Lib/catdb.sql
-- The tables start empty (the console's DSN test wants Users, Server, EventLog and Logons empty);
-- Validator.Initialize adds the Server row and the root administrator.

-- Identities. UserID..DeployedPW are the columns the console's database check asks for; UserAuthLevel and DeployedVT
-- are written by the console, the web service and the AD sync; LastOTPStep and UsedRandom are the engine's replay marks.
CREATE TABLE IF NOT EXISTS Users (
  UserID INT NOT NULL AUTO_INCREMENT,
  LoginName VARCHAR(100) NOT NULL,
  FullName VARCHAR(100) NULL,
  Password VARCHAR(200) NULL,
  SecretData VARCHAR(100) NULL,
  CreationDate DATETIME NULL,
  Enabled BIT(1) NOT NULL DEFAULT b'1',
  ExpirationDate DATETIME NULL,
  Email VARCHAR(255) NULL,
  Comment VARCHAR(255) NULL,
  Administrator BIT(1) NOT NULL DEFAULT b'0',
  Creator VARCHAR(100) NULL,
  SMSEnabled BIT(1) NOT NULL DEFAULT b'0',
  SMSNumber VARCHAR(50) NULL,
  CellularNo VARCHAR(50) NULL,
  CellularType VARCHAR(50) NULL,
  OrgUnit VARCHAR(255) NULL,
  Random VARCHAR(50) NULL,
  ADUpdateDate DATETIME NULL,
  ADUpdUID INT NOT NULL DEFAULT 0,
  ADGroup VARCHAR(255) NULL,
  FailedRequests INT NOT NULL DEFAULT 0,
  OnFixedPassword BIT(1) NOT NULL DEFAULT b'0',
  LastSMSSentDate DATETIME NULL,
  DeployedKey VARCHAR(100) NULL,
  DeployedDate DATETIME NULL,
  DeployedDownDate DATETIME NULL,
  DeployedJad VARCHAR(255) NULL,
  DeployedEncrypted BIT(1) NOT NULL DEFAULT b'0',
  DeployedPW VARCHAR(100) NULL,
  DeployedVT VARCHAR(255) NULL,
  UserAuthLevel INT NOT NULL DEFAULT 0,
  LastOTPStep BIGINT NOT NULL DEFAULT 0,
  UsedRandom VARCHAR(50) NULL,
  PRIMARY KEY (UserID),
  UNIQUE KEY UX_Users_LoginName (LoginName)
) DEFAULT CHARSET=utf8mb4;

-- One row once the system is initialized (Validator.Initialized).
CREATE TABLE IF NOT EXISTS Server (
  ServerID INT NOT NULL AUTO_INCREMENT,
  InitDate DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  RootLoginName VARCHAR(100) NOT NULL,
  PRIMARY KEY (ServerID)
) DEFAULT CHARSET=utf8mb4;

-- General events: written by the console, the web service, the RADIUS server and the AD sync.
CREATE TABLE IF NOT EXISTS EventLog (
  ID INT NOT NULL AUTO_INCREMENT,
  Date DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  EventID INT NOT NULL DEFAULT 0,
  UserID INT NOT NULL DEFAULT 0,
  Description VARCHAR(1000) NULL,
  AdminUserID INT NOT NULL DEFAULT 0,
  PRIMARY KEY (ID),
  KEY IX_EventLog_Date (Date)
) DEFAULT CHARSET=utf8mb4;

-- Successful logons, written by Validator.CheckLogon.
CREATE TABLE IF NOT EXISTS Logons (
  ID INT NOT NULL AUTO_INCREMENT,
  Date DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  UserID INT NOT NULL DEFAULT 0,
  UserAgent VARCHAR(255) NULL,
  RemoteAddress VARCHAR(255) NULL,
  PRIMARY KEY (ID),
  KEY IX_Logons_Date (Date)
) DEFAULT CHARSET=utf8mb4;

-- RADIUS clients (read by LANTATRA.DataAccess.Sql, edited by the console and the monitor).
CREATE TABLE IF NOT EXISTS clients (
  ip_address VARCHAR(45) NOT NULL,
  shared_secret VARCHAR(128) NOT NULL,
  PRIMARY KEY (ip_address)
) DEFAULT CHARSET=utf8mb4;

-- System settings kept in the database: the console writes the encrypted licence key here (UPDATE Settings SET CATKey = ...).
CREATE TABLE IF NOT EXISTS Settings (
  CATKey VARCHAR(1000) NULL
) DEFAULT CHARSET=utf8mb4;
INSERT INTO Settings (CATKey) SELECT '' FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM Settings);

-- Authentication log (console: Authentication Log, export, reports).
CREATE OR REPLACE VIEW QLogons AS
  SELECT L.Date, U.LoginName, U.FullName, L.UserAgent, L.RemoteAddress, L.ID, L.UserID
  FROM Logons L LEFT JOIN Users U ON U.UserID = L.UserID;

-- General events log (console: General Events Log, export, reports).
CREATE OR REPLACE VIEW QEventsLog AS
  SELECT E.Date, U.LoginName, U.FullName, E.EventID, E.Description, U.Comment, E.ID, E.UserID, E.AdminUserID
  FROM EventLog E LEFT JOIN Users U ON U.UserID = E.UserID;

-- Events and logons together (console: All Events report).
CREATE OR REPLACE VIEW AllEventsLog AS
  SELECT E.Date, U.LoginName, U.FullName, E.Description, U.Comment
  FROM EventLog E LEFT JOIN Users U ON U.UserID = E.UserID
  UNION ALL
  SELECT L.Date, U.LoginName, U.FullName, CONCAT('Logon by ', COALESCE(L.UserAgent, ''), ' from ', COALESCE(L.RemoteAddress, '')), U.Comment
  FROM Logons L LEFT JOIN Users U ON U.UserID = L.UserID;
