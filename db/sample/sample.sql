-- Sample data for trying the pages by hand (scripts/start.sh --sample).
INSERT INTO Zones VALUES (1, 'South'), (2, 'North');
INSERT INTO Regions VALUES (10, 'Chennai', 1), (20, 'Delhi', 2);
INSERT INTO StoreTypes VALUES (1, 'Outlet');
INSERT INTO StoreClusters VALUES (1, 'Metro');
INSERT INTO StoreBrands VALUES (1, 'Fresh Mart');
INSERT INTO Stores (StoreCode, StoreName, StoreAbbrevation, RegionCode, StoreTypeCode, StoreClusterCode, StoreBrandCode, IsWarehouse, WarehouseCode, Address1, CityName, Pincode) VALUES
  (100, 'Central Warehouse', 'CWH', 10, 0, 0, 0, 1, 100, '1 Dock Road', 'Chennai', '600001'),
  (101, 'Anna Nagar', 'ANN', 10, 1, 1, 1, 0, 100, '12 Main Road', 'Chennai', '600040'),
  (102, 'T Nagar', 'TNG', 10, 1, 1, 0, 0, 100, '5 Usman Road', 'Chennai', '600017');
INSERT INTO Users VALUES ('admin', 100, 0, 1), ('zone', 101, 1, 1), ('region', 101, 2, 1), ('store', 101, 3, 0);
INSERT INTO Units VALUES (1, 'Nos'), (2, 'Kg');
INSERT INTO Products (ProductCode, ProductName, AlternateProductCodes, EANCode, UnitCode, PurchaseUnit, MRP, PurchasePrice, VAT) VALUES
  (1, 'Basmati Rice 5kg', 'RICE5', '8901000000011', 2, 4, 450, 400, 5), (2, 'Sunflower Oil 1l', 'OIL1', '8901000000028', 1, 12, 180, 160, 5);
-- Indents of the two stores to the warehouse (one processed), and transfers out of the warehouse.
INSERT INTO PendingIndentHeader (StoreCode, IndentDate, IndentSeries, IndentNumber, WarehouseCode, DeliveryDate, IndentType, Remarks, UserName, TransID) VALUES
  (101, '2026-12-01', 'IN', 1, 100, '2026-12-05', 'Manual', 'Weekly stock', 'store', 29),
  (102, '2026-12-02', 'IN', 1, 100, '2026-12-06', 'Auto', '', 'admin', 35);
INSERT INTO PendingIndentDetails (StoreCode, IndentDate, IndentSeries, IndentNumber, SNo, ProductCode, IndentQuantity, SentQuantity, MRP) VALUES
  (101, '2026-12-01', 'IN', 1, 1, 1, 8, 2, 450), (101, '2026-12-01', 'IN', 1, 2, 2, 24, 0, 180),
  (102, '2026-12-02', 'IN', 1, 1, 1, 4, 0, 450);
INSERT INTO ProcessedIndentHeader (StoreCode, IndentDate, IndentSeries, IndentNumber, WarehouseCode, DeliveryDate, IndentType, Remarks, UserName) VALUES
  (101, '2026-11-20', 'IN', 2, 100, '2026-11-25', 'Manual', 'Done', 'store');
INSERT INTO ProcessedIndentDetails (StoreCode, IndentDate, IndentSeries, IndentNumber, SNo, ProductCode, IndentQuantity, SentQuantity, MRP) VALUES
  (101, '2026-11-20', 'IN', 2, 1, 2, 12, 12, 180);
INSERT INTO TransferOutHeader VALUES (100, '2026-12-03', 'TO', 1, 101, 'Manual'), (100, '2026-12-04', 'TO', 2, 102, 'Auto');
INSERT INTO TransferOutDetails VALUES (100, '2026-12-03', 'TO', 1, 1, 1, 6), (100, '2026-12-03', 'TO', 1, 2, 2, 24), (100, '2026-12-04', 'TO', 2, 1, 1, 4);
