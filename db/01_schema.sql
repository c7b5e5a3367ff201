-- Base schema of the indent print utility (MariaDB). Later files in db/ add the procedures and
-- the tables of their own calls; the start script loads them in name order.
CREATE TABLE Zones (ZoneCode INT PRIMARY KEY, ZoneName VARCHAR(50) NOT NULL);
CREATE TABLE Regions (RegionCode INT PRIMARY KEY, RegionName VARCHAR(50) NOT NULL, ZoneCode INT NOT NULL);
CREATE TABLE StoreTypes (StoreTypeCode INT PRIMARY KEY, StoreTypeName VARCHAR(50) NOT NULL);
CREATE TABLE StoreClusters (StoreClusterCode INT PRIMARY KEY, StoreClusterName VARCHAR(50) NOT NULL);
CREATE TABLE StoreBrands (StoreBrandCode INT PRIMARY KEY, StoreBrandName VARCHAR(50) NOT NULL);
CREATE TABLE Stores (
  StoreCode INT PRIMARY KEY, StoreName VARCHAR(50) NOT NULL, StoreAbbrevation VARCHAR(10) NOT NULL DEFAULT '',
  RegionCode INT NOT NULL, StoreTypeCode INT NOT NULL DEFAULT 0, StoreClusterCode INT NOT NULL DEFAULT 0,
  StoreBrandCode INT NOT NULL DEFAULT 0, IsWarehouse TINYINT NOT NULL DEFAULT 0, WarehouseCode INT NOT NULL DEFAULT 0,
  Address1 VARCHAR(60) NOT NULL DEFAULT '', Address2 VARCHAR(60) NOT NULL DEFAULT '', Address3 VARCHAR(60) NOT NULL DEFAULT '',
  CityName VARCHAR(40) NOT NULL DEFAULT '', Pincode VARCHAR(10) NOT NULL DEFAULT '', StateCode INT NOT NULL DEFAULT 0,
  `Precision` INT NOT NULL DEFAULT 2);
-- DataAccessLevel 0 all, 1 own zone, 2 own region, 3 own store.
CREATE TABLE Users (UserName VARCHAR(30) PRIMARY KEY, StoreCode INT NOT NULL, DataAccessLevel INT NOT NULL DEFAULT 0, CanExport INT NOT NULL DEFAULT 1);
-- StoreCode 0 holds the store-independent default of each key.
CREATE TABLE WebSettings (OptionKey VARCHAR(50) NOT NULL, StoreCode INT NOT NULL DEFAULT 0, OptionValue VARCHAR(200), PRIMARY KEY (OptionKey, StoreCode));
CREATE TABLE Options (ParamKey VARCHAR(50) NOT NULL, StoreCode INT NOT NULL DEFAULT 0, ParamValue VARCHAR(200), PRIMARY KEY (ParamKey, StoreCode));
CREATE TABLE ReportSettings (ReportSettingID INT AUTO_INCREMENT PRIMARY KEY, ReportName VARCHAR(100) NOT NULL, UserName VARCHAR(30) NOT NULL, Settings MEDIUMTEXT);
CREATE TABLE Setup (SetupID INT PRIMARY KEY, Information VARCHAR(200) NOT NULL);
CREATE TABLE SMSOutbox (SMSID INT AUTO_INCREMENT PRIMARY KEY, MessageText VARCHAR(500), StoreCode INT, TerminalNumber INT, TransactionDate VARCHAR(30), TransactionSeries VARCHAR(10), TransactionNumber INT, CreatedOn TIMESTAMP DEFAULT CURRENT_TIMESTAMP);

CREATE TABLE Units (UnitCode INT PRIMARY KEY, UnitDescription VARCHAR(30) NOT NULL);
CREATE TABLE Products (
  ProductCode INT PRIMARY KEY, ProductName VARCHAR(100) NOT NULL, AlternateProductCodes VARCHAR(30),
  EANCode VARCHAR(20), UnitCode INT NOT NULL DEFAULT 0, PurchaseUnit INT NOT NULL DEFAULT 1,
  MRP DECIMAL(14,4) NOT NULL DEFAULT 0, PurchasePrice DECIMAL(14,4) NOT NULL DEFAULT 0, VAT DECIMAL(8,2) NOT NULL DEFAULT 0,
  IsActive TINYINT, IsBillable TINYINT, AllowDirectinward TINYINT);

-- Indents: a store's request for stock from its warehouse. Pending indents wait in the Pending*
-- tables; processed ones are moved to the Processed* tables. IndentType is e.g. Manual or Auto.
CREATE TABLE PendingIndentHeader (
  StoreCode INT NOT NULL, IndentDate DATE NOT NULL, IndentSeries VARCHAR(10) NOT NULL, IndentNumber INT NOT NULL,
  WarehouseCode INT NOT NULL, DeliveryDate DATE, IndentType VARCHAR(20) NOT NULL DEFAULT 'Manual',
  Remarks VARCHAR(200) NOT NULL DEFAULT '', UserName VARCHAR(30), TransID INT NOT NULL DEFAULT 29,
  PRIMARY KEY (StoreCode, IndentDate, IndentSeries, IndentNumber));
CREATE TABLE PendingIndentDetails (
  StoreCode INT NOT NULL, IndentDate DATE NOT NULL, IndentSeries VARCHAR(10) NOT NULL, IndentNumber INT NOT NULL,
  SNo INT NOT NULL, ProductCode INT NOT NULL, IndentQuantity DECIMAL(14,3) NOT NULL, SentQuantity DECIMAL(14,3) NOT NULL DEFAULT 0,
  MRP DECIMAL(14,4) NOT NULL DEFAULT 0, Remarks VARCHAR(100) NOT NULL DEFAULT '',
  PRIMARY KEY (StoreCode, IndentDate, IndentSeries, IndentNumber, SNo));
CREATE TABLE ProcessedIndentHeader LIKE PendingIndentHeader;
CREATE TABLE ProcessedIndentDetails LIKE PendingIndentDetails;
-- Every indent line with its header, pending (IsPending 1) and processed (IsPending 0).
CREATE VIEW IndentLines AS
  SELECT 1 AS IsPending, h.StoreCode, h.IndentDate, h.DeliveryDate, h.IndentSeries, h.IndentNumber, h.WarehouseCode, h.IndentType,
    h.TransID, d.SNo, d.ProductCode, d.IndentQuantity, d.SentQuantity, d.MRP
  FROM PendingIndentHeader h JOIN PendingIndentDetails d ON d.StoreCode = h.StoreCode AND d.IndentDate = h.IndentDate
    AND d.IndentSeries = h.IndentSeries AND d.IndentNumber = h.IndentNumber
  UNION ALL
  SELECT 0, h.StoreCode, h.IndentDate, h.DeliveryDate, h.IndentSeries, h.IndentNumber, h.WarehouseCode, h.IndentType,
    h.TransID, d.SNo, d.ProductCode, d.IndentQuantity, d.SentQuantity, d.MRP
  FROM ProcessedIndentHeader h JOIN ProcessedIndentDetails d ON d.StoreCode = h.StoreCode AND d.IndentDate = h.IndentDate
    AND d.IndentSeries = h.IndentSeries AND d.IndentNumber = h.IndentNumber;

INSERT INTO WebSettings (OptionKey, StoreCode, OptionValue) VALUES
  ('Precision', 0, '2'), ('Precision4Quantity', 0, '3'), ('Precision4Cost', 0, '2'),
  ('GridTitleAlignment', 0, '1'), ('UseZone', 0, '1'), ('UseCachingInReports', 0, '0');
INSERT INTO Options (ParamKey, StoreCode, ParamValue) VALUES
  ('LoadEANCode4CSV', 0, '1'), ('ISEnableJavaDownload', 0, '0'), ('JAVADownloadURL', 0, ''), ('PricePrecision', 0, '2');
INSERT INTO Setup (SetupID, Information) VALUES (1, 'Shopaid Retail');
