-- Sample data for trying the pages by hand (scripts/start.sh --sample).
INSERT INTO Zones VALUES (1, 'South'), (2, 'North');
INSERT INTO Regions VALUES (10, 'Chennai', 1), (20, 'Delhi', 2);
INSERT INTO StoreTypes VALUES (1, 'Outlet');
INSERT INTO StoreClusters VALUES (1, 'Metro');
INSERT INTO StoreBrands VALUES (1, 'Fresh Mart');
INSERT INTO Stores (StoreCode, StoreName, StoreAbbrevation, RegionCode, StoreTypeCode, StoreClusterCode, StoreBrandCode, IsWarehouse, WarehouseCode, Address1, CityName, Pincode) VALUES
  (100, 'Central Warehouse', 'CWH', 10, 0, 0, 0, 1, 0, '1 Dock Road', 'Chennai', '600001'),
  (101, 'Anna Nagar', 'ANN', 10, 1, 1, 1, 0, 100, '12 Main Road', 'Chennai', '600040'),
  (102, 'T Nagar', 'TNG', 10, 1, 1, 0, 0, 100, '5 Usman Road', 'Chennai', '600017');
INSERT INTO Users VALUES ('admin', 100, 0, 1), ('zone', 101, 1, 1), ('region', 101, 2, 1), ('store', 101, 3, 0);
INSERT INTO Units VALUES (1, 'Nos'), (2, 'Kg');
INSERT INTO Products (ProductCode, ProductName, AlternateProductCodes, EANCode, UnitCode, PurchaseUnit, MRP, PurchasePrice, VAT) VALUES
  (1, 'Basmati Rice 5kg', 'RICE5', '8901000000011', 2, 4, 450, 400, 5), (2, 'Sunflower Oil 1l', 'OIL1', '8901000000028', 1, 12, 180, 160, 5);
