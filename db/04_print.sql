-- Printed indent copy (ShowIndentCopy4Print), printed indent list (ShowRIndentList4Print) and the
-- store details both print-outs head with. The stock in hand is the store's row of Stock
-- (db/06, db/07); IndentHeaders and IndentDetails are made in db/06.

DELIMITER //

-- Text made safe for an XML attribute value.
CREATE FUNCTION XmlAttr4Print(V VARCHAR(200)) RETURNS VARCHAR(1200) DETERMINISTIC
  RETURN REPLACE(REPLACE(REPLACE(REPLACE(REPLACE(IFNULL(V, ''), '&', '&amp;'), '<', '&lt;'), '>', '&gt;'), '"', '&quot;'), '''', '&apos;')
//

-- One row, one column: <StoreDetails><Store …/></StoreDetails>, or a plain message for a store
-- that is not there.
CREATE PROCEDURE ssp_GetStoreDetails4PrintOut(IN SCode VARCHAR(20))
BEGIN
  IF EXISTS (SELECT 1 FROM Stores WHERE StoreCode = SCode) THEN
    SELECT CONCAT('<StoreDetails><Store StoreName="', XmlAttr4Print(s.StoreName),
        '" StoreAbbrevation="', XmlAttr4Print(s.StoreAbbrevation),
        '" StoreBrandName="', XmlAttr4Print(b.StoreBrandName),
        '" Address1="', XmlAttr4Print(s.Address1), '" Address2="', XmlAttr4Print(s.Address2),
        '" Address3="', XmlAttr4Print(s.Address3), '" CityName="', XmlAttr4Print(s.CityName),
        '" Pincode="', XmlAttr4Print(s.Pincode), '" RegionName="', XmlAttr4Print(r.RegionName),
        '"/></StoreDetails>') AS StoreDetails
    FROM Stores s
    LEFT JOIN StoreBrands b ON b.StoreBrandCode = s.StoreBrandCode
    LEFT JOIN Regions r ON r.RegionCode = s.RegionCode
    WHERE s.StoreCode = SCode;
  ELSE
    SELECT CONCAT('Store ', IFNULL(SCode, ''), ' not found') AS StoreDetails;
  END IF;
END //

-- Header of one pending (Pending 1) or processed (0) indent of store SCode in region RCode (date,
-- series, number).
CREATE PROCEDURE IndentCopyHeader4Print(IN Pending TINYINT, IN gDate DATE, IN gSeries VARCHAR(10), IN gNumber INT, IN SCode INT, IN RCode INT)
BEGIN
  SELECT DATE_FORMAT(h.IndentDate, '%d/%m/%Y') AS IndentDate, CAST(h.IndentTime AS CHAR) AS IndentTime, h.IndentSeries, h.IndentNumber,
    s.StoreName, IFNULL(w.StoreName, '') AS WarehouseName,
    (SELECT SUM(d.IndentQuantity) FROM IndentDetails d WHERE d.IsPending = h.IsPending AND d.StoreCode = h.StoreCode
       AND d.IndentDate = h.IndentDate AND d.IndentSeries = h.IndentSeries AND d.IndentNumber = h.IndentNumber) AS NetQuantity,
    (SELECT ROUND(SUM(d.IndentQuantity * p.PurchasePrice), 2) FROM IndentDetails d JOIN Products p ON p.ProductCode = d.ProductCode
     WHERE d.IsPending = h.IsPending AND d.StoreCode = h.StoreCode AND d.IndentDate = h.IndentDate AND d.IndentSeries = h.IndentSeries
       AND d.IndentNumber = h.IndentNumber) AS TotalAmount,
    h.UserName, NULL AS ApprovedBy, h.Remarks
  FROM IndentHeaders h
  JOIN Stores s ON s.StoreCode = h.StoreCode
  LEFT JOIN Stores w ON w.StoreCode = h.WarehouseCode
  WHERE h.IsPending = Pending AND h.StoreCode = SCode AND h.IndentDate = gDate AND h.IndentSeries = gSeries AND h.IndentNumber = gNumber
    AND s.RegionCode = RCode;
END //

CREATE PROCEDURE ssp_IndentCopyHeaderXML(IN gDate DATE, IN gSeries VARCHAR(10), IN gNumber INT, IN SCode INT, IN RCode INT)
  CALL IndentCopyHeader4Print(1, gDate, gSeries, gNumber, SCode, RCode) //

CREATE PROCEDURE ssp_IndentCopyProcessedHeaderXML(IN gDate DATE, IN gSeries VARCHAR(10), IN gNumber INT, IN SCode INT, IN RCode INT)
  CALL IndentCopyHeader4Print(0, gDate, gSeries, gNumber, SCode, RCode) //

-- Lines of that indent in SNo order, with the store's stock in hand.
CREATE PROCEDURE IndentCopyDetail4Print(IN Pending TINYINT, IN gDate DATE, IN gSeries VARCHAR(10), IN gNumber INT, IN SCode INT, IN RCode INT)
BEGIN
  SELECT d.SNo AS Sno, d.ProductCode, p.ProductName, NULL AS ManufacturerName, d.IndentQuantity,
    d.IndentQuantity - d.SentQuantity AS PendingQty, d.SentQuantity AS Sent, ROUND(d.MRP, 2) AS MRP,
    ROUND(d.IndentQuantity * p.PurchasePrice, 2) AS Amount, IFNULL(u.UnitDescription, '') AS Unit, p.VAT, NULL AS Loc,
    d.Remarks, ROUND(d.IndentQuantity * d.MRP, 2) AS MRPValue, IFNULL(k.Stock, 0) AS StockInHand, p.AlternateProductCodes
  FROM IndentDetails d
  JOIN Stores s ON s.StoreCode = d.StoreCode
  JOIN Products p ON p.ProductCode = d.ProductCode
  LEFT JOIN Units u ON u.UnitCode = p.UnitCode
  LEFT JOIN Stock k ON k.StoreCode = d.StoreCode AND k.ProductCode = d.ProductCode
  WHERE d.IsPending = Pending AND d.StoreCode = SCode AND d.IndentDate = gDate AND d.IndentSeries = gSeries AND d.IndentNumber = gNumber
    AND s.RegionCode = RCode
  ORDER BY d.SNo;
END //

CREATE PROCEDURE ssp_IndentCopyDetailXML(IN gDate DATE, IN gSeries VARCHAR(10), IN gNumber INT, IN SCode INT, IN RCode INT)
  CALL IndentCopyDetail4Print(1, gDate, gSeries, gNumber, SCode, RCode) //

CREATE PROCEDURE ssp_IndentCopyProcessedDetailXML(IN gDate DATE, IN gSeries VARCHAR(10), IN gNumber INT, IN SCode INT, IN RCode INT)
  CALL IndentCopyDetail4Print(0, gDate, gSeries, gNumber, SCode, RCode) //

-- Per product, the quantity not yet sent in purchase units, of indents to warehouse WCode dated
-- fDate to tDate: pending indents when Status is 0, pending and processed ones otherwise.
CREATE PROCEDURE ssp_IndentList4ExtraReport(IN fDate DATE, IN tDate DATE, IN WCode INT, IN Status INT)
BEGIN
  SELECT p.ProductName, p.PurchaseUnit, ROUND(SUM(x.IndentQuantity - x.SentQuantity) / p.PurchaseUnit, 3) AS PendingBulkQty
  FROM IndentLines x
  JOIN Products p ON p.ProductCode = x.ProductCode
  WHERE x.WarehouseCode = WCode AND x.IndentDate BETWEEN fDate AND tDate AND (x.IsPending = 1 OR Status <> 0)
  GROUP BY p.ProductCode, p.ProductName, p.PurchaseUnit
  ORDER BY p.ProductName;
END //

DELIMITER ;
