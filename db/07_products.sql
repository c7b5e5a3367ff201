-- IndentHelper library: the product masters (manufacturers, brands, categories, suppliers, taxes,
-- excise duties, units of measure, garment attributes), each store's stock of a product, its
-- batches, and the procedures that read them.
CREATE TABLE IF NOT EXISTS Manufacturers (ManufacturerCode INT PRIMARY KEY, ManufacturerName VARCHAR(50) NOT NULL);
CREATE TABLE IF NOT EXISTS Brands (BrandCode INT PRIMARY KEY, BrandName VARCHAR(50) NOT NULL);
-- A product's category (department), sub category (class) and sub category II (sub class) are all categories.
CREATE TABLE IF NOT EXISTS Categories (CategoryCode INT PRIMARY KEY, CategoryName VARCHAR(50) NOT NULL);
CREATE TABLE IF NOT EXISTS Suppliers (SupplierCode INT PRIMARY KEY, SupplierName VARCHAR(50) NOT NULL);
ALTER TABLE Suppliers ADD COLUMN IF NOT EXISTS CurrencyCode VARCHAR(5);
CREATE TABLE IF NOT EXISTS IndentProductGroup (IndentProductGroupCode INT PRIMARY KEY, IndentProductGroupName VARCHAR(50) NOT NULL);
CREATE TABLE IF NOT EXISTS Locations (LocationID INT PRIMARY KEY, Description VARCHAR(50) NOT NULL);
-- AttributeType is Color, Size, AgeGroup, Gender, GarmentType, Season, Shape or ToonLabel.
CREATE TABLE IF NOT EXISTS ProductAttributes (AttributeType VARCHAR(20) NOT NULL, AttributeCode VARCHAR(10) NOT NULL, AttributeName VARCHAR(50) NOT NULL, PRIMARY KEY (AttributeType, AttributeCode));
-- Units of measure a product can be counted in besides its own unit; UOMQty is how many of the
-- product's own unit one UOM holds.
CREATE TABLE IF NOT EXISTS UOM (UOMCode INT PRIMARY KEY, UOMDescription VARCHAR(30), UOMAbbreviation VARCHAR(10));
CREATE TABLE IF NOT EXISTS ProductUOM (ProductCode INT NOT NULL, UOMCode INT NOT NULL, UOMQty DECIMAL(14,3), PRIMARY KEY (ProductCode, UOMCode));
CREATE TABLE IF NOT EXISTS ExciseDuty (ExciseDutyCode INT PRIMARY KEY, ExciseDutyDescription VARCHAR(50), Abatement DECIMAL(8,2), Cenvat DECIMAL(8,2), EduCess DECIMAL(8,2), ShEduCess DECIMAL(8,2));
-- A tax with a StateCode applies in that state only.
CREATE TABLE IF NOT EXISTS Taxes (TaxCode INT PRIMARY KEY);
ALTER TABLE Taxes ADD COLUMN IF NOT EXISTS Description VARCHAR(50), ADD COLUMN IF NOT EXISTS CentralSalesTax DECIMAL(8,2),
  ADD COLUMN IF NOT EXISTS LocalSalesTax DECIMAL(8,2), ADD COLUMN IF NOT EXISTS TaxonMRP DECIMAL(8,2), ADD COLUMN IF NOT EXISTS TCS DECIMAL(8,2),
  ADD COLUMN IF NOT EXISTS SurchargeOnTCS DECIMAL(8,2), ADD COLUMN IF NOT EXISTS CESS DECIMAL(8,2), ADD COLUMN IF NOT EXISTS ServiceTax DECIMAL(8,2),
  ADD COLUMN IF NOT EXISTS MRPInclusive TINYINT, ADD COLUMN IF NOT EXISTS EffectiveTaxPercentage DECIMAL(8,2), ADD COLUMN IF NOT EXISTS StateCode INT;
-- A store's stock of a product, its stock levels and its sales of this and the previous month.
CREATE TABLE IF NOT EXISTS Stock (StoreCode INT NOT NULL, ProductCode INT NOT NULL, PRIMARY KEY (StoreCode, ProductCode));
ALTER TABLE Stock ADD COLUMN IF NOT EXISTS Stock DECIMAL(14,3), ADD COLUMN IF NOT EXISTS MinStock DECIMAL(14,3), ADD COLUMN IF NOT EXISTS MaxStock DECIMAL(14,3),
  ADD COLUMN IF NOT EXISTS CurMonthQty DECIMAL(14,3), ADD COLUMN IF NOT EXISTS PrevMonthQty DECIMAL(14,3);
-- A batch of a product received at a store, with its prices, stock and garment attributes.
CREATE TABLE IF NOT EXISTS Batches (StoreCode INT NOT NULL, BatchID BIGINT NOT NULL, ProductCode INT NOT NULL, PRIMARY KEY (StoreCode, BatchID));
-- (db/06 makes its alpha batch ID, description and stock.)
ALTER TABLE Batches ADD COLUMN IF NOT EXISTS BatchCode VARCHAR(30),
  ADD COLUMN IF NOT EXISTS PurchasePrice DECIMAL(14,4), ADD COLUMN IF NOT EXISTS SalePrice DECIMAL(14,4), ADD COLUMN IF NOT EXISTS MRP DECIMAL(14,4),
  ADD COLUMN IF NOT EXISTS ItemCost DECIMAL(14,4), ADD COLUMN IF NOT EXISTS ExpiryDate DATE,
  ADD COLUMN IF NOT EXISTS LastReceiveDate DATE, ADD COLUMN IF NOT EXISTS LocationID INT, ADD COLUMN IF NOT EXISTS SupplierCode INT,
  ADD COLUMN IF NOT EXISTS InvoiceNo VARCHAR(30), ADD COLUMN IF NOT EXISTS ColorCode VARCHAR(10), ADD COLUMN IF NOT EXISTS SizeCode VARCHAR(10),
  ADD COLUMN IF NOT EXISTS AgeGroupCode VARCHAR(10), ADD COLUMN IF NOT EXISTS GenderCode VARCHAR(10), ADD COLUMN IF NOT EXISTS GarmentTypeCode VARCHAR(10),
  ADD COLUMN IF NOT EXISTS SeasonCode VARCHAR(10), ADD COLUMN IF NOT EXISTS ShapeCode VARCHAR(10), ADD COLUMN IF NOT EXISTS ToonLabelCode VARCHAR(10);
ALTER TABLE Products ADD COLUMN IF NOT EXISTS ManufacturerCode INT, ADD COLUMN IF NOT EXISTS BrandCode INT, ADD COLUMN IF NOT EXISTS CategoryCode INT,
  ADD COLUMN IF NOT EXISTS SubCategoryCode INT, ADD COLUMN IF NOT EXISTS SubCategoryIICode INT, ADD COLUMN IF NOT EXISTS SupplierCode INT,
  ADD COLUMN IF NOT EXISTS IndentProductGroupCode INT, ADD COLUMN IF NOT EXISTS ProductType VARCHAR(20), ADD COLUMN IF NOT EXISTS ProductTypeForProduction VARCHAR(20),
  ADD COLUMN IF NOT EXISTS StyleCode VARCHAR(30) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS BulkDescription VARCHAR(100), ADD COLUMN IF NOT EXISTS Remarks VARCHAR(100),
  ADD COLUMN IF NOT EXISTS PurchaseTaxCode INT, ADD COLUMN IF NOT EXISTS SalesTaxCode INT, ADD COLUMN IF NOT EXISTS SalePrice DECIMAL(14,4),
  ADD COLUMN IF NOT EXISTS SaleUnit INT, ADD COLUMN IF NOT EXISTS ItemCost DECIMAL(14,4), ADD COLUMN IF NOT EXISTS StandardMargin DECIMAL(8,2),
  ADD COLUMN IF NOT EXISTS PriceUOMCode INT, ADD COLUMN IF NOT EXISTS PurchaseUOMCode INT, ADD COLUMN IF NOT EXISTS IndentUOMCode INT,
  ADD COLUMN IF NOT EXISTS AllowFractions TINYINT, ADD COLUMN IF NOT EXISTS DoNotCheckStock TINYINT, ADD COLUMN IF NOT EXISTS ScheduleCode VARCHAR(10),
  ADD COLUMN IF NOT EXISTS HasProductOrderAttributes TINYINT, ADD COLUMN IF NOT EXISTS MinimumCOQuantity DECIMAL(14,3),
  ADD COLUMN IF NOT EXISTS UnitBasedBilling TINYINT, ADD COLUMN IF NOT EXISTS Weight DECIMAL(14,3);
ALTER TABLE Stores ADD COLUMN IF NOT EXISTS CurrencyCode VARCHAR(5);

-- A product as a store holds it: its Stock row with the product, its unit, the stock of the
-- store's warehouse (WareHouse), what the store's pending indents still wait for (OrderedQty) and
-- its units of measure (IndentUOM: the product's units in one indent UOM; StockUOM: the stock in
-- indent UOMs).
CREATE OR REPLACE VIEW StoreProducts AS
SELECT st.StoreCode, st.Stock, st.MinStock, st.MaxStock, st.CurMonthQty, st.PrevMonthQty, p.*, un.UnitDescription, w.Stock AS WareHouse,
  (SELECT IFNULL(SUM(d.IndentQuantity - d.SentQuantity), 0) FROM PendingIndentDetails d WHERE d.StoreCode = st.StoreCode AND d.ProductCode = p.ProductCode) AS OrderedQty,
  (SELECT COUNT(*) > 1 FROM ProductUOM pu WHERE pu.ProductCode = p.ProductCode) AS HasMultipleUnits,
  iu.UOMQty AS IndentUOM, st.Stock / iu.UOMQty AS StockUOM, u.UOMDescription AS IndentUOMDesc
FROM Stock st JOIN Products p ON p.ProductCode = st.ProductCode
LEFT JOIN Units un ON un.UnitCode = p.UnitCode
LEFT JOIN Stores s ON s.StoreCode = st.StoreCode
LEFT JOIN Stock w ON w.StoreCode = s.WarehouseCode AND w.ProductCode = st.ProductCode
LEFT JOIN ProductUOM iu ON iu.ProductCode = p.ProductCode AND iu.UOMCode = p.IndentUOMCode
LEFT JOIN UOM u ON u.UOMCode = p.IndentUOMCode;

-- A batch with its product, its taxes' rates, location, supplier, store currency and attribute names.
CREATE OR REPLACE VIEW BatchDetails AS
SELECT b.*, p.ProductName, p.AlternateProductCodes, p.StyleCode, p.ProductType, p.ProductTypeForProduction, p.Remarks, p.ScheduleCode,
  p.PurchaseUnit, p.SaleUnit, p.PurchaseTaxCode, p.SalesTaxCode, p.PriceUOMCode, p.PurchaseUOMCode, p.AllowFractions,
  p.HasProductOrderAttributes, p.MinimumCOQuantity, p.UnitBasedBilling, p.Weight,
  pt.LocalSalesTax AS PurchaseTax, sx.LocalSalesTax AS SaleTax, l.Description, su.SupplierName, su.CurrencyCode AS SupCurrency, s.CurrencyCode AS StoreCurrency,
  co.AttributeName AS Color, si.AttributeName AS Size, ag.AttributeName AS AgeGroup, ge.AttributeName AS Gender,
  gt.AttributeName AS GarmentType, se.AttributeName AS Season, sh.AttributeName AS Shape, tl.AttributeName AS ToonLabel
FROM Batches b JOIN Products p ON p.ProductCode = b.ProductCode
LEFT JOIN Taxes pt ON pt.TaxCode = p.PurchaseTaxCode
LEFT JOIN Taxes sx ON sx.TaxCode = p.SalesTaxCode
LEFT JOIN Locations l ON l.LocationID = b.LocationID
LEFT JOIN Suppliers su ON su.SupplierCode = b.SupplierCode
LEFT JOIN Stores s ON s.StoreCode = b.StoreCode
LEFT JOIN ProductAttributes co ON co.AttributeType = 'Color' AND co.AttributeCode = b.ColorCode
LEFT JOIN ProductAttributes si ON si.AttributeType = 'Size' AND si.AttributeCode = b.SizeCode
LEFT JOIN ProductAttributes ag ON ag.AttributeType = 'AgeGroup' AND ag.AttributeCode = b.AgeGroupCode
LEFT JOIN ProductAttributes ge ON ge.AttributeType = 'Gender' AND ge.AttributeCode = b.GenderCode
LEFT JOIN ProductAttributes gt ON gt.AttributeType = 'GarmentType' AND gt.AttributeCode = b.GarmentTypeCode
LEFT JOIN ProductAttributes se ON se.AttributeType = 'Season' AND se.AttributeCode = b.SeasonCode
LEFT JOIN ProductAttributes sh ON sh.AttributeType = 'Shape' AND sh.AttributeCode = b.ShapeCode
LEFT JOIN ProductAttributes tl ON tl.AttributeType = 'ToonLabel' AND tl.AttributeCode = b.ToonLabelCode;

DELIMITER //

-- Auto indent: the store's products whose stock is below their minimum, grouped under the name of
-- their manufacturer, brand, category or supplier (GroupBy). Ordered fills the stock up to its
-- maximum less what pending indents still wait for; Value is Ordered at the purchase price.
CREATE PROCEDURE GetProducts4AutoIndent(IN GroupBy VARCHAR(20), IN SCode INT)
SELECT COALESCE(m.ManufacturerName, b.BrandName, c.CategoryName, su.SupplierName) AS Name, sp.*, sp.SalePrice AS SalesPrice,
  sp.SaleUnit AS SalesUnit, sp.MaxStock - sp.Stock - sp.OrderedQty AS Ordered, (sp.MaxStock - sp.Stock - sp.OrderedQty) * sp.PurchasePrice AS Value,
  sp.CurMonthQty AS CurMonthSaleQty, sp.PrevMonthQty AS PrevMonthSaleQty
FROM StoreProducts sp
LEFT JOIN Manufacturers m ON GroupBy = 'Manufacturer' AND m.ManufacturerCode = sp.ManufacturerCode
LEFT JOIN Brands b ON GroupBy = 'Brand' AND b.BrandCode = sp.BrandCode
LEFT JOIN Categories c ON GroupBy = 'Category' AND c.CategoryCode = sp.CategoryCode
LEFT JOIN Suppliers su ON GroupBy = 'Supplier' AND su.SupplierCode = sp.SupplierCode
WHERE sp.StoreCode = SCode AND sp.Stock < sp.MinStock HAVING Name IS NOT NULL ORDER BY Name, sp.ProductName//

CREATE PROCEDURE ssp_GetProducts4AutoIndentMfrwise(IN SCode INT) CALL GetProducts4AutoIndent('Manufacturer', SCode)//
CREATE PROCEDURE ssp_GetProducts4AutoIndentBrandwise(IN SCode INT) CALL GetProducts4AutoIndent('Brand', SCode)//
CREATE PROCEDURE ssp_GetProducts4AutoIndentCategorywise(IN SCode INT) CALL GetProducts4AutoIndent('Category', SCode)//
CREATE PROCEDURE ssp_GetProducts4AutoIndentSupplierwise(IN SCode INT) CALL GetProducts4AutoIndent('Supplier', SCode)//

-- Bulk indent: the store's products of one product type; MaxStkLev is what fills the stock up to its maximum.
CREATE PROCEDURE ssp_GetProducts4BulkIndent(IN SCode INT, IN ProdType VARCHAR(20))
SELECT sp.*, sp.ProductType AS ProdType, sp.AlternateProductCodes AS AltProdCode, c1.CategoryName AS Category, c2.CategoryName AS SubCategory,
  c3.CategoryName AS SubCategoryII, sp.MaxStock - sp.Stock AS MaxStkLev, sp.CategoryCode AS DeptCode, sp.SubCategoryCode AS ClassCode,
  sp.IndentProductGroupCode AS IndProdCode, sp.ManufacturerCode AS MfrCode
FROM StoreProducts sp LEFT JOIN Categories c1 ON c1.CategoryCode = sp.CategoryCode
LEFT JOIN Categories c2 ON c2.CategoryCode = sp.SubCategoryCode LEFT JOIN Categories c3 ON c3.CategoryCode = sp.SubCategoryIICode
WHERE sp.StoreCode = SCode AND sp.ProductType = ProdType ORDER BY sp.ProductName//

-- One product at the user's store, with its latest batch there and what the store's pending
-- indents still wait for (UnsuppliedQuantity) and have received (Supplied).
CREATE PROCEDURE ssp_GetProductInfo4XML(IN PCode INT, IN UserStore INT)
SELECT sp.*, sp.SaleUnit AS SalesUnit, sp.SalePrice AS SalesPrice, sp.OrderedQty AS UnsuppliedQuantity,
  (SELECT SUM(d.SentQuantity) FROM PendingIndentDetails d WHERE d.StoreCode = sp.StoreCode AND d.ProductCode = sp.ProductCode) AS Supplied,
  (SELECT b.AlphaBatchID FROM Batches b WHERE b.StoreCode = sp.StoreCode AND b.ProductCode = sp.ProductCode ORDER BY b.BatchID DESC LIMIT 1) AS AlphaBatchID,
  sp.IndentUOMCode AS UOMCode, sp.IndentUOMDesc AS UOMDesc, sp.IndentUOM AS BaseUOMQty
FROM StoreProducts sp WHERE sp.ProductCode = PCode AND sp.StoreCode = UserStore//

-- The product's batches at the store.
CREATE PROCEDURE ssp_Batch4Invoice(IN pcode INT, IN scode INT)
SELECT * FROM BatchDetails WHERE ProductCode = pcode AND StoreCode = scode ORDER BY BatchID//

-- The product as the store holds it.
CREATE PROCEDURE ssp_SelectProductSpecific(IN PCode INT, IN SCode INT)
SELECT sp.*, sp.AlternateProductCodes AS AltProdCode, sp.SalePrice AS SalesPrice, sp.SubCategoryCode AS SubCategory
FROM StoreProducts sp WHERE sp.ProductCode = PCode AND sp.StoreCode = SCode//

-- The product's stock at the store's warehouse, and that stock less what the warehouse's pending
-- indents still wait for (TempWHStock); no row when the warehouse holds no stock of it.
CREATE PROCEDURE ssp_GetWHStock(IN pcode INT, IN scode INT)
SELECT w.Stock AS WHStock, w.Stock - (SELECT IFNULL(SUM(d.IndentQuantity - d.SentQuantity), 0) FROM PendingIndentHeader h
    JOIN PendingIndentDetails d ON d.StoreCode = h.StoreCode AND d.IndentDate = h.IndentDate AND d.IndentSeries = h.IndentSeries AND d.IndentNumber = h.IndentNumber
    WHERE h.WarehouseCode = w.StoreCode AND d.ProductCode = w.ProductCode) AS TempWHStock
FROM Stores s JOIN Stock w ON w.StoreCode = s.WarehouseCode AND w.ProductCode = pcode WHERE s.StoreCode = scode//

-- The store's batches of the products with the alternate code; Margin is the margin on the sale price in percent.
CREATE PROCEDURE ssp_BatchAltPCodewise4Indent(IN AltPCode VARCHAR(30), IN SCode INT)
SELECT *, (SalePrice - PurchasePrice) * 100 / SalePrice AS Margin FROM BatchDetails
WHERE AlternateProductCodes = AltPCode AND StoreCode = SCode ORDER BY ProductCode, BatchID//

-- The colours, sizes, age groups, genders, garment types, seasons and shapes of those batches.
CREATE PROCEDURE ssp_GetAttributes4AltCodewise(IN AltPCode VARCHAR(30), IN SCode INT)
BEGIN
  SELECT DISTINCT ColorCode, Color AS ColorName FROM BatchDetails WHERE AlternateProductCodes = AltPCode AND StoreCode = SCode AND Color IS NOT NULL ORDER BY ColorCode;
  SELECT DISTINCT SizeCode, Size AS SizeName FROM BatchDetails WHERE AlternateProductCodes = AltPCode AND StoreCode = SCode AND Size IS NOT NULL ORDER BY SizeCode;
  SELECT DISTINCT AgeGroupCode, AgeGroup AS AgeGroupName FROM BatchDetails WHERE AlternateProductCodes = AltPCode AND StoreCode = SCode AND AgeGroup IS NOT NULL ORDER BY AgeGroupCode;
  SELECT DISTINCT GenderCode, Gender AS GenderName FROM BatchDetails WHERE AlternateProductCodes = AltPCode AND StoreCode = SCode AND Gender IS NOT NULL ORDER BY GenderCode;
  SELECT DISTINCT GarmentTypeCode, GarmentType AS GarmentTypeName FROM BatchDetails WHERE AlternateProductCodes = AltPCode AND StoreCode = SCode AND GarmentType IS NOT NULL ORDER BY GarmentTypeCode;
  SELECT DISTINCT SeasonCode, Season AS SeasonName FROM BatchDetails WHERE AlternateProductCodes = AltPCode AND StoreCode = SCode AND Season IS NOT NULL ORDER BY SeasonCode;
  SELECT DISTINCT ShapeCode, Shape AS ShapeName FROM BatchDetails WHERE AlternateProductCodes = AltPCode AND StoreCode = SCode AND Shape IS NOT NULL ORDER BY ShapeCode;
END//

-- The product of a code: CodeType 1 an EAN code, 2 an alpha batch ID and 3 a batch ID at the
-- store, 4 an alternate product code.
CREATE PROCEDURE ssp_GetProductCode(IN Code VARCHAR(30), IN SCode INT, IN CodeType INT)
SELECT ProductCode FROM Products WHERE (CodeType = 1 AND EANCode = Code) OR (CodeType = 4 AND AlternateProductCodes = Code)
UNION ALL
SELECT ProductCode FROM Batches WHERE StoreCode = SCode AND ((CodeType = 2 AND AlphaBatchID = Code) OR (CodeType = 3 AND BatchID = Code))//

-- The product's units of measure; Selected is the product's indent UOM.
CREATE PROCEDURE SSP_GetUomDetail(IN ProductCode INT)
SELECT pu.UOMCode, u.UOMDescription, u.UOMAbbreviation, pu.UOMQty AS BaseUOMQty, p.IndentUOMCode AS Selected
FROM ProductUOM pu JOIN Products p ON p.ProductCode = pu.ProductCode LEFT JOIN UOM u ON u.UOMCode = pu.UOMCode
WHERE pu.ProductCode = ProductCode ORDER BY pu.UOMCode//

CREATE PROCEDURE ssp_GetTaxes()
SELECT * FROM Taxes ORDER BY TaxCode//

CREATE PROCEDURE ssp_GetStateSpecificTaxes(IN StatCode INT)
SELECT * FROM Taxes WHERE StateCode = StatCode ORDER BY TaxCode//

CREATE PROCEDURE ssp_GetExciseDuty()
SELECT * FROM ExciseDuty ORDER BY ExciseDutyCode//

DELIMITER ;
