CREATE TABLE UserAccounts (UserID VARCHAR(100) PRIMARY KEY, FirstName VARCHAR(100), Surname VARCHAR(100), EmailAddress VARCHAR(255));
CREATE TABLE SecurityAdminRoles (UserID VARCHAR(100), Role VARCHAR(100));
CREATE TABLE SystemSettings (MaintenanceModeUserID VARCHAR(100));
INSERT INTO SystemSettings (MaintenanceModeUserID) VALUES ('');
