-- The mobile main database (ClsCommon.pDatabaseName) that DesktopMobileSync uploads to,
-- with the columns ClsPubs inserts, and the user the settings service hands out.
CREATE DATABASE IF NOT EXISTS kuber_erp_maindb;
USE kuber_erp_maindb;

CREATE TABLE IF NOT EXISTS prodmaster (
  ColID INT NOT NULL, d_id INT NOT NULL, firm_id INT NOT NULL,
  ColName VARCHAR(100), ColGrpID INT, ColGrpName VARCHAR(100), ColCatID INT, ColCatName VARCHAR(100),
  ColTypID INT, ColTypName VARCHAR(100), ColSalRate DECIMAL(18,3), ColOpStk DECIMAL(18,3), status INT,
  CreatedDateTime DATETIME, ModifiedDateTime DATETIME, IsSync INT
);

CREATE TABLE IF NOT EXISTS partymaster (
  ColID INT NOT NULL, d_id INT NOT NULL, firm_id INT NOT NULL,
  ColName VARCHAR(100), ColAddress VARCHAR(255), ColCityID INT, ColCityName VARCHAR(100),
  ColAreaID INT, ColAreaName VARCHAR(100), ColMobNo VARCHAR(20), ColOpBal DECIMAL(18,2), ColAccType VARCHAR(10),
  CreatedDateTime DATETIME, ModifiedDateTime DATETIME, IsSync INT
);

CREATE TABLE IF NOT EXISTS ko_salesman (
  ColID VARCHAR(20) NOT NULL, d_id INT NOT NULL, firm_id INT NOT NULL,
  Fullname VARCHAR(100), Mobileno VARCHAR(20), Username VARCHAR(50), Password VARCHAR(50), Pass VARCHAR(50)
);

CREATE USER IF NOT EXISTS 'sync'@'localhost' IDENTIFIED BY 'sync';
CREATE USER IF NOT EXISTS 'sync'@'127.0.0.1' IDENTIFIED BY 'sync';
GRANT ALL ON kuber_erp_maindb.* TO 'sync'@'localhost';
GRANT ALL ON kuber_erp_maindb.* TO 'sync'@'127.0.0.1';
