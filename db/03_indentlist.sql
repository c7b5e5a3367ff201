-- Indent list (ShowIndentList.aspx through IndentHelper.GetIndentList, and DownloadCSV.aspx):
-- one row per indent line of the stores picked by zone, region, store, type, cluster and brand,
-- or of the stores that warehouse WCode serves. A NULL filter means all; Type 'All' means all
-- types. Status '1' lists pending lines only; any other Status adds the processed lines.
-- ssp_IndentList picks by indent date, ssp_IndentList_DeliveryDatewise by delivery date; both
-- run ssp_IndentList_Lines.
DELIMITER //
CREATE PROCEDURE ssp_IndentList_Lines(ByDeliveryDate TINYINT, fDate DATE, tDate DATE, SCode INT, RCode INT, WCode INT,
  Status VARCHAR(10), Type VARCHAR(20), ZCode INT, SType INT, SCluster INT, SBrand INT, TransID INT)
BEGIN
  SELECT DATE_FORMAT(x.IndentDate, '%d/%m/%Y') AS IndentDate, DATE_FORMAT(x.DeliveryDate, '%d/%m/%Y') AS DeliveryDate,
    x.IndentSeries, x.IndentNumber, x.IndentType, s.StoreName, x.ProductCode, p.ProductName, p.EANCode,
    x.IndentQuantity, x.SentQuantity, x.IndentQuantity - x.SentQuantity AS ToBeSent, x.MRP,
    CAST(x.IndentQuantity * x.MRP AS DECIMAL(18,4)) AS NetStkValueRequsted,
    CAST(x.SentQuantity * x.MRP AS DECIMAL(18,4)) AS NetStkValueSent
  FROM IndentLines x
  JOIN Stores s ON s.StoreCode = x.StoreCode
  JOIN Regions r ON r.RegionCode = s.RegionCode
  JOIN Products p ON p.ProductCode = x.ProductCode
  WHERE IF(ByDeliveryDate = 1, x.DeliveryDate, x.IndentDate) BETWEEN fDate AND tDate
    AND (x.IsPending = 1 OR IFNULL(Status, '') <> '1')
    AND (SCode IS NULL OR x.StoreCode = SCode)
    AND (RCode IS NULL OR s.RegionCode = RCode)
    AND (WCode IS NULL OR s.WarehouseCode = WCode)
    AND (ZCode IS NULL OR r.ZoneCode = ZCode)
    AND (SType IS NULL OR s.StoreTypeCode = SType)
    AND (SCluster IS NULL OR s.StoreClusterCode = SCluster)
    AND (SBrand IS NULL OR s.StoreBrandCode = SBrand)
    AND (Type IS NULL OR Type = 'All' OR x.IndentType = Type)
    AND (TransID IS NULL OR x.TransID = TransID)
  ORDER BY x.IndentDate, x.StoreCode, x.IndentSeries, x.IndentNumber, x.SNo;
END //

CREATE PROCEDURE ssp_IndentList(fDate DATE, tDate DATE, SCode INT, RCode INT, WCode INT, Status VARCHAR(10), Type VARCHAR(20),
  ZCode INT, SType INT, SCluster INT, SBrand INT, TransID INT)
BEGIN
  CALL ssp_IndentList_Lines(0, fDate, tDate, SCode, RCode, WCode, Status, Type, ZCode, SType, SCluster, SBrand, TransID);
END //

CREATE PROCEDURE ssp_IndentList_DeliveryDatewise(fDate DATE, tDate DATE, SCode INT, RCode INT, WCode INT, Status VARCHAR(10),
  Type VARCHAR(20), ZCode INT, SType INT, SCluster INT, SBrand INT, TransID INT)
BEGIN
  CALL ssp_IndentList_Lines(1, fDate, tDate, SCode, RCode, WCode, Status, Type, ZCode, SType, SCluster, SBrand, TransID);
END //
DELIMITER ;
