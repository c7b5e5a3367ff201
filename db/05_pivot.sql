-- Indent pivot and transfer-out pivot (ShowIndentListPivot.aspx, ShowTransferOutPivot.aspx).
-- Transfers out: stock a store sends to another store, keyed like the indents. TransferType is
-- e.g. Manual or Auto.
CREATE TABLE TransferOutHeader (
  FromStoreCode INT NOT NULL, TransferDate DATE NOT NULL, TransferSeries VARCHAR(10) NOT NULL, TransferNumber INT NOT NULL,
  ToStoreCode INT NOT NULL, TransferType VARCHAR(20) NOT NULL DEFAULT 'Manual',
  PRIMARY KEY (FromStoreCode, TransferDate, TransferSeries, TransferNumber));
CREATE TABLE TransferOutDetails (
  FromStoreCode INT NOT NULL, TransferDate DATE NOT NULL, TransferSeries VARCHAR(10) NOT NULL, TransferNumber INT NOT NULL,
  SNo INT NOT NULL, ProductCode INT NOT NULL, Quantity DECIMAL(14,3) NOT NULL,
  PRIMARY KEY (FromStoreCode, TransferDate, TransferSeries, TransferNumber, SNo));

DELIMITER //
-- Indent quantities per product and indenting store, of the indents to warehouse WCode dated in the
-- range: Status 0 the pending indents only, else the processed ones too. Bulk quantities are in
-- purchase units.
CREATE PROCEDURE ssp_IndentListPivot(IN fDate DATE, IN tDate DATE, IN WCode INT, IN Status INT)
BEGIN
  SELECT SUM(i.IndentQuantity) AS IndentQuantity, SUM(i.SentQuantity) AS SentQuantity,
    SUM(i.IndentQuantity - i.SentQuantity) AS PendingQty, p.ProductCode, p.ProductName,
    SUM(i.IndentQuantity - i.SentQuantity) / p.PurchaseUnit AS PendingBulkQty, p.PurchaseUnit,
    u.UnitDescription, s.StoreName
  FROM IndentLines i
  JOIN Products p ON p.ProductCode = i.ProductCode
  LEFT JOIN Units u ON u.UnitCode = p.UnitCode
  JOIN Stores s ON s.StoreCode = i.StoreCode
  WHERE i.WarehouseCode = WCode AND i.IndentDate BETWEEN fDate AND tDate AND (i.IsPending = 1 OR Status <> 0)
  GROUP BY p.ProductCode, p.ProductName, p.PurchaseUnit, u.UnitDescription, s.StoreCode, s.StoreName
  ORDER BY p.ProductCode, s.StoreName;
END //

-- Quantities sent per product and receiving store, of the transfers out of store FSCode dated in
-- the range: to store TSCode (every store when NULL), of type Type (every type when NULL).
CREATE PROCEDURE ssp_GetTransferOutPivot(IN FSCode INT, IN TSCode INT, IN FromDate DATE, IN ToDate DATE, IN Type VARCHAR(20))
BEGIN
  SELECT SUM(d.Quantity) AS TfrOutQty, p.ProductCode, p.ProductName, SUM(d.Quantity) / p.PurchaseUnit AS TfrOutBulkQty,
    p.PurchaseUnit AS PUnit, u.UnitDescription AS UnitDesc, s.StoreName
  FROM TransferOutHeader h
  JOIN TransferOutDetails d ON d.FromStoreCode = h.FromStoreCode AND d.TransferDate = h.TransferDate
    AND d.TransferSeries = h.TransferSeries AND d.TransferNumber = h.TransferNumber
  JOIN Products p ON p.ProductCode = d.ProductCode
  LEFT JOIN Units u ON u.UnitCode = p.UnitCode
  JOIN Stores s ON s.StoreCode = h.ToStoreCode
  WHERE h.FromStoreCode = FSCode AND h.TransferDate BETWEEN FromDate AND ToDate
    AND (TSCode IS NULL OR h.ToStoreCode = TSCode) AND (Type IS NULL OR h.TransferType = Type)
  GROUP BY p.ProductCode, p.ProductName, p.PurchaseUnit, u.UnitDescription, s.StoreCode, s.StoreName
  ORDER BY p.ProductCode, s.StoreName;
END //
DELIMITER ;
