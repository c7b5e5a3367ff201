-- IndentHelper library: the tables and procedures behind the on-screen indent copy,
-- pending POs, pending indents at the warehouse, unsupplied products, transfers from bills and
-- drafts. Masters another file may also make are created only when missing, and their columns
-- added only when missing. Indents: TransID 29 is a manual indent (IM, MI), 35 an auto indent
-- (IA, AI). Parameters are qualified away from columns: every column below carries its alias.

-- Masters.
CREATE TABLE IF NOT EXISTS Manufacturers (ManufacturerCode INT PRIMARY KEY, ManufacturerName VARCHAR(50) NOT NULL);
CREATE TABLE IF NOT EXISTS Suppliers (SupplierCode INT PRIMARY KEY, SupplierName VARCHAR(50) NOT NULL);
CREATE TABLE IF NOT EXISTS Taxes (TaxCode INT PRIMARY KEY, Description VARCHAR(50));
ALTER TABLE Taxes ADD COLUMN IF NOT EXISTS LocalSalesTax DECIMAL(8,2), ADD COLUMN IF NOT EXISTS TaxonMRP DECIMAL(8,2);
CREATE TABLE IF NOT EXISTS IndentProductGroup (IndentProductGroupCode INT PRIMARY KEY, IndentProductGroupName VARCHAR(50) NOT NULL);
ALTER TABLE Products ADD COLUMN IF NOT EXISTS ManufacturerCode INT, ADD COLUMN IF NOT EXISTS PurchaseTaxCode INT,
  ADD COLUMN IF NOT EXISTS SalePrice DECIMAL(14,4), ADD COLUMN IF NOT EXISTS SaleUnit INT;
-- A store's stock levels of a product (db/07 adds its other columns).
CREATE TABLE IF NOT EXISTS Stock (StoreCode INT NOT NULL, ProductCode INT NOT NULL, PRIMARY KEY (StoreCode, ProductCode));
ALTER TABLE Stock ADD COLUMN IF NOT EXISTS MinStock DECIMAL(14,3), ADD COLUMN IF NOT EXISTS MaxStock DECIMAL(14,3);
-- A batch of a product at a store, with its stock there; garments carry their attributes on it.
CREATE TABLE IF NOT EXISTS Batches (StoreCode INT NOT NULL, BatchID BIGINT NOT NULL, ProductCode INT NOT NULL, PRIMARY KEY (StoreCode, BatchID));
ALTER TABLE Batches ADD COLUMN IF NOT EXISTS AlphaBatchID VARCHAR(30), ADD COLUMN IF NOT EXISTS BatchDescription VARCHAR(60),
  ADD COLUMN IF NOT EXISTS Stock DECIMAL(14,3) NOT NULL DEFAULT 0;

-- Indents: pending and processed tables keep the same columns in the same order (a move copies
-- rows whole). A line may name the batch it asks for (garments).
ALTER TABLE PendingIndentHeader ADD COLUMN IF NOT EXISTS IndentTime TIME, ADD COLUMN IF NOT EXISTS IndentProductGroupCode INT,
  ADD COLUMN IF NOT EXISTS PickNoteID INT, ADD COLUMN IF NOT EXISTS POStatus VARCHAR(20);
ALTER TABLE ProcessedIndentHeader ADD COLUMN IF NOT EXISTS IndentTime TIME, ADD COLUMN IF NOT EXISTS IndentProductGroupCode INT,
  ADD COLUMN IF NOT EXISTS PickNoteID INT, ADD COLUMN IF NOT EXISTS POStatus VARCHAR(20);
ALTER TABLE PendingIndentDetails ADD COLUMN IF NOT EXISTS BatchID BIGINT;
ALTER TABLE ProcessedIndentDetails ADD COLUMN IF NOT EXISTS BatchID BIGINT;
-- Every indent header and line, pending (IsPending 1) and processed (IsPending 0).
CREATE VIEW IndentHeaders AS SELECT 1 AS IsPending, h.* FROM PendingIndentHeader h UNION ALL SELECT 0, h.* FROM ProcessedIndentHeader h;
CREATE VIEW IndentDetails AS SELECT 1 AS IsPending, d.* FROM PendingIndentDetails d UNION ALL SELECT 0, d.* FROM ProcessedIndentDetails d;
-- The point-of-sale request an indent was made from.
CREATE TABLE IF NOT EXISTS pos_requesttransmap (
  RequestID INT AUTO_INCREMENT PRIMARY KEY, StoreCode INT NOT NULL, IndentDate DATE NOT NULL, IndentSeries VARCHAR(10) NOT NULL, IndentNumber INT NOT NULL);

-- Purchase orders proposed at a store, not yet confirmed.
CREATE TABLE IF NOT EXISTS PendingPOHeader (
  StoreCode INT NOT NULL, PODate DATE NOT NULL, TempPOSeries VARCHAR(10) NOT NULL, TempPONumber INT NOT NULL,
  POType TINYINT NOT NULL DEFAULT 1, SupplierCode INT, UserName VARCHAR(30),
  PRIMARY KEY (StoreCode, PODate, TempPOSeries, TempPONumber));
CREATE TABLE IF NOT EXISTS PendingPODetails (
  StoreCode INT NOT NULL, PODate DATE NOT NULL, TempPOSeries VARCHAR(10) NOT NULL, TempPONumber INT NOT NULL,
  ProductCode INT NOT NULL, Ordered INT NOT NULL,
  PRIMARY KEY (StoreCode, PODate, TempPOSeries, TempPONumber, ProductCode));

-- Bills and their lines; a bill's rows are copied whole into the pending transfer tables.
CREATE TABLE IF NOT EXISTS SaleInformation (
  StoreCode INT NOT NULL, BillDate DATE NOT NULL, BillSeries VARCHAR(10) NOT NULL, BillNumber INT NOT NULL,
  BillTime TIME, CustomerName VARCHAR(60), NetAmount DECIMAL(14,4) NOT NULL DEFAULT 0, UserName VARCHAR(30));
CREATE TABLE IF NOT EXISTS ProductSaleInformation (
  StoreCode INT NOT NULL, BillDate DATE NOT NULL, BillSeries VARCHAR(10) NOT NULL, BillNumber INT NOT NULL,
  SNo INT NOT NULL, ProductCode INT NOT NULL, BatchID BIGINT, Quantity DECIMAL(14,3) NOT NULL, MRP DECIMAL(14,4) NOT NULL DEFAULT 0,
  SalePrice DECIMAL(14,4) NOT NULL DEFAULT 0, Amount DECIMAL(14,4) NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS PendingTransferHeader LIKE SaleInformation;
CREATE TABLE IF NOT EXISTS PendingTransferDetails LIKE ProductSaleInformation;

-- Drafts a user saved at a till terminal (SaveType 1: saved to finish later).
CREATE TABLE IF NOT EXISTS InterimData (
  InterimID INT AUTO_INCREMENT PRIMARY KEY, StoreCode INT NOT NULL, TerminalNumber INT NOT NULL, UserName VARCHAR(30) NOT NULL,
  ModuleName VARCHAR(50) NOT NULL, SaveType INT NOT NULL DEFAULT 1, SavedOn DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP, InterimXML MEDIUMTEXT);

DELIMITER //

-- Indent copy on screen: one pending (Pending 1) or processed (0) indent of store SCode in
-- region RCode; each ssp_ pair names the two kinds.
CREATE PROCEDURE IndentCopyHeader(IN Pending TINYINT, IN gDate DATE, IN gSeries VARCHAR(10), IN gNumber INT, IN SCode INT, IN RCode INT)
BEGIN
  SELECT h.IndentDate, h.IndentSeries, h.IndentNumber, s.StoreName, w.StoreName AS WarehouseName,
         (SELECT SUM(d.IndentQuantity) FROM IndentDetails d WHERE d.IsPending = h.IsPending AND d.StoreCode = h.StoreCode
            AND d.IndentDate = h.IndentDate AND d.IndentSeries = h.IndentSeries AND d.IndentNumber = h.IndentNumber) AS NetQuantity,
         s.RegionCode, h.StoreCode, h.IndentType, h.Remarks
  FROM IndentHeaders h JOIN Stores s ON s.StoreCode = h.StoreCode LEFT JOIN Stores w ON w.StoreCode = h.WarehouseCode
  WHERE h.IsPending = Pending AND h.StoreCode = SCode AND h.IndentDate = gDate AND h.IndentSeries = gSeries AND h.IndentNumber = gNumber
    AND s.RegionCode = RCode;
END //

CREATE PROCEDURE ssp_IndentCopyHeader(IN gDate DATE, IN gSeries VARCHAR(10), IN gNumber INT, IN SCode INT, IN RCode INT)
  CALL IndentCopyHeader(1, gDate, gSeries, gNumber, SCode, RCode) //

CREATE PROCEDURE ssp_IndentCopyProcessedHeader(IN gDate DATE, IN gSeries VARCHAR(10), IN gNumber INT, IN SCode INT, IN RCode INT)
  CALL IndentCopyHeader(0, gDate, gSeries, gNumber, SCode, RCode) //

-- The lines: product, maker, unit and tax; the line's batch (at the warehouse) gives the batch
-- id and the garment attributes. GrossAmount is quantity times the line's MRP.
CREATE PROCEDURE IndentCopyDetail(IN Pending TINYINT, IN gDate DATE, IN gSeries VARCHAR(10), IN gNumber INT, IN SCode INT, IN RCode INT)
BEGIN
  SELECT p.ProductName, m.ManufacturerName, d.IndentQuantity, d.IndentQuantity * d.MRP AS GrossAmount, d.Remarks,
         p.AlternateProductCodes AS AltProdCode, p.EANCode, b.AlphaBatchID AS AlphaBatchId, b.Season, b.Size, b.Color, b.Gender,
         b.GarmentType, b.ToonLabel, b.AgeGroup, u.UnitDescription, d.MRP, p.VAT, t.Description AS TaxDesc
  FROM IndentHeaders h JOIN Stores s ON s.StoreCode = h.StoreCode
  JOIN IndentDetails d ON d.IsPending = h.IsPending AND d.StoreCode = h.StoreCode AND d.IndentDate = h.IndentDate
    AND d.IndentSeries = h.IndentSeries AND d.IndentNumber = h.IndentNumber
  JOIN Products p ON p.ProductCode = d.ProductCode LEFT JOIN Manufacturers m ON m.ManufacturerCode = p.ManufacturerCode
  LEFT JOIN Units u ON u.UnitCode = p.UnitCode LEFT JOIN Taxes t ON t.TaxCode = p.PurchaseTaxCode
  LEFT JOIN BatchDetails b ON b.StoreCode = h.WarehouseCode AND b.BatchID = d.BatchID
  WHERE h.IsPending = Pending AND h.StoreCode = SCode AND h.IndentDate = gDate AND h.IndentSeries = gSeries AND h.IndentNumber = gNumber
    AND s.RegionCode = RCode
  ORDER BY d.SNo;
END //

CREATE PROCEDURE ssp_IndentCopyDetail(IN gDate DATE, IN gSeries VARCHAR(10), IN gNumber INT, IN SCode INT, IN RCode INT)
  CALL IndentCopyDetail(1, gDate, gSeries, gNumber, SCode, RCode) //

CREATE PROCEDURE ssp_IndentCopyProcessedDetail(IN gDate DATE, IN gSeries VARCHAR(10), IN gNumber INT, IN SCode INT, IN RCode INT)
  CALL IndentCopyDetail(0, gDate, gSeries, gNumber, SCode, RCode) //

-- Garments, on screen and in print: the lines with their batch.
CREATE PROCEDURE IndentCopyGarments(IN Pending TINYINT, IN gDate DATE, IN gSeries VARCHAR(10), IN gNumber INT, IN SCode INT, IN RCode INT)
BEGIN
  SELECT d.ProductCode, p.ProductName, b.BatchDescription, d.BatchID AS BatchId, d.IndentQuantity, d.SentQuantity AS Sent,
         d.MRP, d.IndentQuantity * d.MRP AS Amount, d.IndentQuantity * d.MRP AS GrossAmount
  FROM IndentHeaders h JOIN Stores s ON s.StoreCode = h.StoreCode
  JOIN IndentDetails d ON d.IsPending = h.IsPending AND d.StoreCode = h.StoreCode AND d.IndentDate = h.IndentDate
    AND d.IndentSeries = h.IndentSeries AND d.IndentNumber = h.IndentNumber
  JOIN Products p ON p.ProductCode = d.ProductCode LEFT JOIN BatchDetails b ON b.StoreCode = h.WarehouseCode AND b.BatchID = d.BatchID
  WHERE h.IsPending = Pending AND h.StoreCode = SCode AND h.IndentDate = gDate AND h.IndentSeries = gSeries AND h.IndentNumber = gNumber
    AND s.RegionCode = RCode
  ORDER BY d.SNo;
END //

CREATE PROCEDURE ssp_IndentCopyDetail4Garments(IN gDate DATE, IN gSeries VARCHAR(10), IN gNumber INT, IN SCode INT, IN RCode INT)
  CALL IndentCopyGarments(1, gDate, gSeries, gNumber, SCode, RCode) //

CREATE PROCEDURE ssp_IndentCopyProcessedDetail4Garments(IN gDate DATE, IN gSeries VARCHAR(10), IN gNumber INT, IN SCode INT, IN RCode INT)
  CALL IndentCopyGarments(0, gDate, gSeries, gNumber, SCode, RCode) //

-- Indent copy for print, garments.
CREATE PROCEDURE ssp_IndentCopyDetailXML4Garments(IN gDate DATE, IN gSeries VARCHAR(10), IN gNumber INT, IN SCode INT, IN RCode INT)
  CALL IndentCopyGarments(1, gDate, gSeries, gNumber, SCode, RCode) //

CREATE PROCEDURE ssp_IndentCopyProcessedDetailXML4Garments(IN gDate DATE, IN gSeries VARCHAR(10), IN gNumber INT, IN SCode INT, IN RCode INT)
  CALL IndentCopyGarments(0, gDate, gSeries, gNumber, SCode, RCode) //

-- Pending POs of store SCode in region RCode.
CREATE PROCEDURE ssp_GetPendingPOHeader(IN RCode INT, IN SCode INT)
BEGIN
  SELECT s.RegionCode, h.StoreCode, s.StoreName, h.PODate, su.SupplierName, h.TempPOSeries, h.TempPONumber, h.POType, h.UserName
  FROM PendingPOHeader h JOIN Stores s ON s.StoreCode = h.StoreCode LEFT JOIN Suppliers su ON su.SupplierCode = h.SupplierCode
  WHERE h.StoreCode = SCode AND s.RegionCode = RCode
  ORDER BY h.PODate, h.TempPOSeries, h.TempPONumber;
END //

-- The lines of one pending PO with the store's stock and its sales of this and the
-- last calendar month. Value is Ordered times the purchase price; the taxes are the percentages
-- of the product's purchase tax, NULL when it has none.
CREATE PROCEDURE ssp_GetPendingPODetails(IN POSeries VARCHAR(10), IN PONumber INT, IN PODate DATE, IN SCode INT, IN RCode INT, IN POType TINYINT)
BEGIN
  SELECT d.ProductCode, p.ProductName, st.MinStock, st.MaxStock,
         IFNULL(st.Stock, 0) AS Stock,
         p.MRP, p.PurchasePrice, p.PurchaseUnit, p.PurchaseTaxCode, p.SalePrice AS SalesPrice, p.SaleUnit AS SalesUnit, d.Ordered,
         d.Ordered * p.PurchaseUnit AS OrderedQty,
         (SELECT IFNULL(SUM(ps.Quantity), 0) FROM ProductSaleInformation ps WHERE ps.StoreCode = h.StoreCode AND ps.ProductCode = d.ProductCode
            AND ps.BillDate >= DATE_FORMAT(CURDATE() - INTERVAL 1 MONTH, '%Y-%m-01') AND ps.BillDate < DATE_FORMAT(CURDATE(), '%Y-%m-01')) AS PrevMonthSaleQty,
         (SELECT IFNULL(SUM(ps.Quantity), 0) FROM ProductSaleInformation ps WHERE ps.StoreCode = h.StoreCode AND ps.ProductCode = d.ProductCode
            AND ps.BillDate >= DATE_FORMAT(CURDATE(), '%Y-%m-01') AND ps.BillDate <= CURDATE()) AS CurMonthSaleQty,
         d.Ordered * p.PurchasePrice AS Value, t.LocalSalesTax, t.TaxonMRP AS TaxOnMRP
  FROM PendingPOHeader h JOIN Stores s ON s.StoreCode = h.StoreCode
  JOIN PendingPODetails d ON d.StoreCode = h.StoreCode AND d.PODate = h.PODate AND d.TempPOSeries = h.TempPOSeries AND d.TempPONumber = h.TempPONumber
  JOIN Products p ON p.ProductCode = d.ProductCode LEFT JOIN Taxes t ON t.TaxCode = p.PurchaseTaxCode
  LEFT JOIN Stock st ON st.StoreCode = h.StoreCode AND st.ProductCode = d.ProductCode
  WHERE h.StoreCode = SCode AND s.RegionCode = RCode AND h.PODate = PODate AND h.TempPOSeries = POSeries AND h.TempPONumber = PONumber
    AND h.POType = POType
  ORDER BY d.ProductCode;
END //

-- Pending indents to warehouse WareHouseCode of one kind (TransID: 35 auto for IA, 29 manual
-- for IM; IndentSelection names the same kind), with their totals. The time goes out as text (the
-- caller turns each value into an attribute string).
CREATE PROCEDURE ssp_PendingIndent4PendingProcessing(IN IndentSelection VARCHAR(2), IN WareHouseCode INT, IN TransID INT)
BEGIN
  SELECT h.StoreCode, s.StoreName, g.IndentProductGroupName, h.IndentDate, CAST(h.IndentTime AS CHAR) AS IndentTime, h.IndentSeries, h.IndentNumber,
         SUM(d.IndentQuantity) AS NetQuantity, SUM(d.IndentQuantity * d.MRP) AS NetGross, h.PickNoteID, h.Remarks, h.POStatus
  FROM PendingIndentHeader h JOIN Stores s ON s.StoreCode = h.StoreCode
  LEFT JOIN IndentProductGroup g ON g.IndentProductGroupCode = h.IndentProductGroupCode
  LEFT JOIN PendingIndentDetails d ON d.StoreCode = h.StoreCode AND d.IndentDate = h.IndentDate AND d.IndentSeries = h.IndentSeries AND d.IndentNumber = h.IndentNumber
  WHERE h.WarehouseCode = WareHouseCode AND h.TransID = TransID
  GROUP BY h.StoreCode, h.IndentDate, h.IndentSeries, h.IndentNumber
  ORDER BY h.IndentDate, h.IndentTime, h.StoreCode, h.IndentSeries, h.IndentNumber;
END //

-- The lines of one pending indent to warehouse WarehouseCode with the warehouse's stock of
-- each product. ListType 'Pending' keeps the lines not fully sent, any other value all lines;
-- IsSpecific '1' (or 'True') keeps only product Specificcode.
CREATE PROCEDURE ssp_LoadIndentProducts(IN StoreCode INT, IN IndentSeries VARCHAR(10), IN WarehouseCode INT, IN IndentNumber INT,
  IN IndentDate DATE, IN ListType VARCHAR(20), IN IsSpecific VARCHAR(10), IN Specificcode VARCHAR(30))
BEGIN
  SELECT d.SNo, d.ProductCode, p.ProductName, p.AlternateProductCodes, u.UnitDescription, d.IndentQuantity, d.SentQuantity,
         d.IndentQuantity - d.SentQuantity AS PendingQuantity, d.MRP,
         IFNULL(w.Stock, 0) AS WHStock,
         d.Remarks
  FROM PendingIndentHeader h
  JOIN PendingIndentDetails d ON d.StoreCode = h.StoreCode AND d.IndentDate = h.IndentDate AND d.IndentSeries = h.IndentSeries AND d.IndentNumber = h.IndentNumber
  JOIN Products p ON p.ProductCode = d.ProductCode LEFT JOIN Units u ON u.UnitCode = p.UnitCode
  LEFT JOIN Stock w ON w.StoreCode = h.WarehouseCode AND w.ProductCode = d.ProductCode
  WHERE h.StoreCode = StoreCode AND h.IndentDate = IndentDate AND h.IndentSeries = IndentSeries AND h.IndentNumber = IndentNumber
    AND h.WarehouseCode = WarehouseCode
    AND (ListType <> 'Pending' OR d.SentQuantity < d.IndentQuantity)
    AND (IsSpecific NOT IN ('1', 'True') OR d.ProductCode = Specificcode)
  ORDER BY d.SNo;
END //

CREATE PROCEDURE ssp_LoadIndentProducts_New(IN StoreCode INT, IN IndentSeries VARCHAR(10), IN WarehouseCode INT, IN IndentNumber INT,
  IN IndentDate DATE, IN ListType VARCHAR(20), IN IsSpecific VARCHAR(10), IN Specificcode VARCHAR(30))
BEGIN
  CALL ssp_LoadIndentProducts(StoreCode, IndentSeries, WarehouseCode, IndentNumber, IndentDate, ListType, IsSpecific, Specificcode);
END //

-- Moving pending indents (of store SCode, series and number, any date) to the processed tables.
CREATE PROCEDURE ssp_MovePendingIndents2Processed(IN SCode INT, IN IndentSeries VARCHAR(10), IN IndentNumber INT)
BEGIN
  INSERT INTO ProcessedIndentHeader SELECT h.* FROM PendingIndentHeader h
    WHERE h.StoreCode = SCode AND h.IndentSeries = IndentSeries AND h.IndentNumber = IndentNumber;
  INSERT INTO ProcessedIndentDetails SELECT d.* FROM PendingIndentDetails d
    WHERE d.StoreCode = SCode AND d.IndentSeries = IndentSeries AND d.IndentNumber = IndentNumber;
  DELETE d FROM PendingIndentDetails d WHERE d.StoreCode = SCode AND d.IndentSeries = IndentSeries AND d.IndentNumber = IndentNumber;
  DELETE h FROM PendingIndentHeader h WHERE h.StoreCode = SCode AND h.IndentSeries = IndentSeries AND h.IndentNumber = IndentNumber;
END //

-- One pending indent to warehouse WareHouseCode leaves the pending tables for the processed ones
-- once every line is fully sent or it is TransValidity days old.
CREATE PROCEDURE ssp_DeletePendingIndent2Processed(IN IndentDate DATE, IN IndentNumber INT, IN IndentSeries VARCHAR(10), IN storeCode INT,
  IN WareHouseCode INT, IN TransValidity INT)
BEGIN
  IF EXISTS (SELECT 1 FROM PendingIndentHeader h WHERE h.StoreCode = storeCode AND h.IndentDate = IndentDate AND h.IndentSeries = IndentSeries
               AND h.IndentNumber = IndentNumber AND h.WarehouseCode = WareHouseCode
               AND (h.IndentDate <= CURDATE() - INTERVAL TransValidity DAY
                    OR NOT EXISTS (SELECT 1 FROM PendingIndentDetails d WHERE d.StoreCode = h.StoreCode AND d.IndentDate = h.IndentDate
                                     AND d.IndentSeries = h.IndentSeries AND d.IndentNumber = h.IndentNumber AND d.SentQuantity < d.IndentQuantity))) THEN
    INSERT INTO ProcessedIndentHeader SELECT h.* FROM PendingIndentHeader h
      WHERE h.StoreCode = storeCode AND h.IndentDate = IndentDate AND h.IndentSeries = IndentSeries AND h.IndentNumber = IndentNumber;
    INSERT INTO ProcessedIndentDetails SELECT d.* FROM PendingIndentDetails d
      WHERE d.StoreCode = storeCode AND d.IndentDate = IndentDate AND d.IndentSeries = IndentSeries AND d.IndentNumber = IndentNumber;
    DELETE d FROM PendingIndentDetails d
      WHERE d.StoreCode = storeCode AND d.IndentDate = IndentDate AND d.IndentSeries = IndentSeries AND d.IndentNumber = IndentNumber;
    DELETE h FROM PendingIndentHeader h
      WHERE h.StoreCode = storeCode AND h.IndentDate = IndentDate AND h.IndentSeries = IndentSeries AND h.IndentNumber = IndentNumber;
  END IF;
END //

-- Pending indents older than LifeTime days are deleted, with their request-map rows.
CREATE PROCEDURE ssp_GetIndentProductsWithLifeTime(IN LifeTime INT)
BEGIN
  DELETE m FROM pos_requesttransmap m JOIN PendingIndentHeader h ON h.StoreCode = m.StoreCode AND h.IndentDate = m.IndentDate
    AND h.IndentSeries = m.IndentSeries AND h.IndentNumber = m.IndentNumber
    WHERE h.IndentDate < CURDATE() - INTERVAL LifeTime DAY;
  DELETE d FROM PendingIndentDetails d WHERE d.IndentDate < CURDATE() - INTERVAL LifeTime DAY;
  DELETE h FROM PendingIndentHeader h WHERE h.IndentDate < CURDATE() - INTERVAL LifeTime DAY;
END //

-- Summary of one pending indent to warehouse WareHouseCode: its lines, the lines something
-- was sent for, and the quantities asked and sent.
CREATE PROCEDURE ssp_LoadIndentSummaryProductsValues(IN IndentDate DATE, IN IndentNumber INT, IN IndentSeries VARCHAR(10), IN storeCode INT, IN WareHouseCode INT)
BEGIN
  SELECT COUNT(*) AS IndentItems, SUM(d.SentQuantity > 0) AS ProcessedItems, SUM(d.IndentQuantity) AS IndentQty, SUM(d.SentQuantity) AS SentQty
  FROM PendingIndentHeader h
  JOIN PendingIndentDetails d ON d.StoreCode = h.StoreCode AND d.IndentDate = h.IndentDate AND d.IndentSeries = h.IndentSeries AND d.IndentNumber = h.IndentNumber
  WHERE h.StoreCode = storeCode AND h.IndentDate = IndentDate AND h.IndentSeries = IndentSeries AND h.IndentNumber = IndentNumber
    AND h.WarehouseCode = WareHouseCode
  GROUP BY h.StoreCode, h.IndentDate, h.IndentSeries, h.IndentNumber;
END //

-- Unsupplied products: lines of pending manual (MI) or auto (AI) indents to warehouse Wcode
-- dated fDate to tDate that are not fully sent; the update clears what is left of them.
CREATE PROCEDURE ClearUnsuppliedProducts(IN TransID INT, IN fDate DATE, IN tDate DATE, IN Wcode INT)
BEGIN
  SELECT h.StoreCode, s.StoreName, h.IndentDate, h.IndentSeries, h.IndentNumber, d.SNo, d.ProductCode, p.ProductName,
         d.IndentQuantity, d.SentQuantity, d.IndentQuantity - d.SentQuantity AS UnsuppliedQuantity
  FROM PendingIndentHeader h JOIN Stores s ON s.StoreCode = h.StoreCode
  JOIN PendingIndentDetails d ON d.StoreCode = h.StoreCode AND d.IndentDate = h.IndentDate AND d.IndentSeries = h.IndentSeries AND d.IndentNumber = h.IndentNumber
  JOIN Products p ON p.ProductCode = d.ProductCode
  WHERE h.WarehouseCode = Wcode AND h.TransID = TransID AND h.IndentDate BETWEEN fDate AND tDate AND d.SentQuantity < d.IndentQuantity
  ORDER BY h.IndentDate, h.StoreCode, h.IndentSeries, h.IndentNumber, d.SNo;
END //

CREATE PROCEDURE ClearUnsuppliedProductsUpdate(IN TransID INT, IN fDate DATE, IN tDate DATE, IN Wcode INT)
  UPDATE PendingIndentDetails d JOIN PendingIndentHeader h ON h.StoreCode = d.StoreCode AND h.IndentDate = d.IndentDate
    AND h.IndentSeries = d.IndentSeries AND h.IndentNumber = d.IndentNumber
  SET d.IndentQuantity = d.SentQuantity
  WHERE h.WarehouseCode = Wcode AND h.TransID = TransID AND h.IndentDate BETWEEN fDate AND tDate AND d.SentQuantity < d.IndentQuantity //

CREATE PROCEDURE ssp_ClearUnsuppliedProductsMI(IN fDate DATE, IN tDate DATE, IN Wcode INT)
  CALL ClearUnsuppliedProducts(29, fDate, tDate, Wcode) //

CREATE PROCEDURE ssp_ClearUnsuppliedProductsAI(IN fDate DATE, IN tDate DATE, IN Wcode INT)
  CALL ClearUnsuppliedProducts(35, fDate, tDate, Wcode) //

CREATE PROCEDURE ssp_ClearUnsuppliedProductsUpdateMI(IN fDate DATE, IN tDate DATE, IN Wcode INT)
  CALL ClearUnsuppliedProductsUpdate(29, fDate, tDate, Wcode) //

CREATE PROCEDURE ssp_ClearUnsuppliedProductsUpdateAI(IN fDate DATE, IN tDate DATE, IN Wcode INT)
  CALL ClearUnsuppliedProductsUpdate(35, fDate, tDate, Wcode) //

-- The drafts of one user at one till terminal of a store.
CREATE PROCEDURE ssp_GetInterimDataInfo(IN StoreCode INT, IN TermNumber INT, IN UserName VARCHAR(30))
BEGIN
  SELECT i.InterimID, i.ModuleName, i.SaveType, i.SavedOn, i.InterimXML
  FROM InterimData i
  WHERE i.StoreCode = StoreCode AND i.TerminalNumber = TermNumber AND i.UserName = UserName
  ORDER BY i.InterimID;
END //

DELIMITER ;
