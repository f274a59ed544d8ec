-- RMS Import Items (006): the program's own database objects. Run once on each store or headquarters
-- database (BC Administrator, SQL Objects, single script); batches are separated by GO lines.
--   bcNiMain              the items being imported, one set of rows per computer (Computer)
--   bcNiValidate          sets each row's ItemStatus: 0 = new item, 1 = existing item, 2 = error (LogText)
--   bcNiCreate            creates the new items (ItemStatus 0)
--   bcNiUpdateItemPart2   the part of an update of existing items (ItemStatus 1) that the program's own
--                         batch (part 1, the plain Item columns shown in the grid) leaves: prices, cost,
--                         department, category, supplier, tax, alias, notes

IF NOT EXISTS (SELECT * FROM information_schema.tables WHERE table_name = 'bcNiMain')
CREATE TABLE bcNiMain (
  ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  Alias nvarchar(25) NULL DEFAULT (''), BarcodeFormat smallint NULL DEFAULT (0),
  BinLocation nvarchar(20) NULL DEFAULT (''), BuydownPrice money NULL DEFAULT (0),
  BuydownQuantity float NULL DEFAULT (0), Category nvarchar(30) NULL DEFAULT (''), Cost money NULL DEFAULT (0),
  Department nvarchar(30) NULL DEFAULT (''), Description nvarchar(30) NULL DEFAULT (''), ExtendedDescription ntext NULL,
  FoodStampable bit NULL DEFAULT (0), ItemLookupCode nvarchar(25) NULL DEFAULT (''),
  ItemNotDiscountable bit NULL DEFAULT (0), ItemType smallint NULL DEFAULT (0), LastCost money NULL DEFAULT (0),
  LastReceived datetime NULL, LastSold datetime NULL, LastUpdated datetime NULL, MPQ int NULL DEFAULT (0),
  MinimumOrder float NULL DEFAULT (0), MSRP money NULL DEFAULT (0), Notes ntext NULL,
  ParentItem nvarchar(25) NULL DEFAULT (''), ParentQuantity float NULL DEFAULT (0),
  PictureName nvarchar(50) NULL DEFAULT (''), Price money NULL DEFAULT (0), PriceA money NULL DEFAULT (0),
  PriceB money NULL DEFAULT (0), PriceC money NULL DEFAULT (0), PriceLowerBound money NULL DEFAULT (0),
  PriceMustBeEntered bit NULL DEFAULT (0), PriceUpperBound money NULL DEFAULT (0), Quantity float NULL DEFAULT (0),
  QuantityCommitted float NULL DEFAULT (0), QuantityEntryNotAllowed bit NULL DEFAULT (0),
  QuantityPOPlanner float NULL DEFAULT (0), ReorderPoint float NULL DEFAULT (0),
  ReorderNumber nvarchar(25) NULL DEFAULT (''), ReplacementCost money NULL DEFAULT (0),
  RestockLevel float NULL DEFAULT (0), SaleEndDate datetime NULL, SalePrice money NULL DEFAULT (0),
  SaleStartDate datetime NULL, SubDescription1 nvarchar(30) NULL DEFAULT (''),
  SubDescription2 nvarchar(30) NULL DEFAULT (''), SubDescription3 nvarchar(30) NULL DEFAULT (''),
  Supplier nvarchar(30) NULL DEFAULT (''), SupplierCost money NULL DEFAULT (0), TareWeight float NULL DEFAULT (0),
  TareWeightPercent float NULL DEFAULT (0), TaxCode nvarchar(17) NULL DEFAULT (''),
  UnitOfMeasure nvarchar(4) NULL DEFAULT (''), WebItem bit NULL DEFAULT (0), Weight float NULL DEFAULT (0),
  Computer nvarchar(255) NOT NULL DEFAULT (''), ItemStatus tinyint NOT NULL DEFAULT (0), LogText nvarchar(255) NULL DEFAULT (''),
  LogTime datetime NULL)
GO

IF EXISTS (SELECT * FROM sysobjects WHERE id = object_id('bcNiValidate')) DROP PROCEDURE bcNiValidate
GO
-- Marks this computer's rows: existing items 1 (or an error when they may not be updated), new items
-- 0, and 2 with the first error found in LogText.
CREATE PROCEDURE bcNiValidate @Computer nvarchar(255), @UpdateExistingItems bit = 1, @CreateNewDepartments bit = 1,
  @UpdatePrice bit = 1, @BlockItemWithZeroPrice bit = 0
AS
SET NOCOUNT ON
UPDATE bcNiMain SET ItemStatus = 0, LogText = '', LogTime = GETDATE() WHERE Computer = @Computer
UPDATE bcNiMain SET ItemStatus = 1 FROM bcNiMain INNER JOIN Item ON Item.ItemLookupCode = bcNiMain.ItemLookupCode
  WHERE bcNiMain.Computer = @Computer

UPDATE bcNiMain SET ItemStatus = 2, LogText = 'The item lookup code is missing.'
  WHERE Computer = @Computer AND ISNULL(ItemLookupCode, '') = ''
UPDATE bcNiMain SET ItemStatus = 2, LogText = 'The item lookup code is repeated in the list.'
  WHERE Computer = @Computer AND ItemStatus <> 2 AND ItemLookupCode IN
  (SELECT ItemLookupCode FROM bcNiMain WHERE Computer = @Computer GROUP BY ItemLookupCode HAVING COUNT(*) > 1)
IF @UpdateExistingItems = 0
  UPDATE bcNiMain SET ItemStatus = 2, LogText = 'The item exists already.' WHERE Computer = @Computer AND ItemStatus = 1
UPDATE bcNiMain SET ItemStatus = 2, LogText = 'The description is missing.'
  WHERE Computer = @Computer AND ItemStatus = 0 AND ISNULL(Description, '') = ''
IF @CreateNewDepartments = 0
  UPDATE bcNiMain SET ItemStatus = 2, LogText = 'The department does not exist.'
    WHERE Computer = @Computer AND ItemStatus <> 2 AND ISNULL(Department, '') <> ''
    AND NOT EXISTS (SELECT * FROM Department WHERE Department.Name = bcNiMain.Department)
UPDATE bcNiMain SET ItemStatus = 2, LogText = 'A category needs a department.'
  WHERE Computer = @Computer AND ItemStatus <> 2 AND ISNULL(Category, '') <> '' AND ISNULL(Department, '') = ''
UPDATE bcNiMain SET ItemStatus = 2, LogText = 'The supplier does not exist.'
  WHERE Computer = @Computer AND ItemStatus <> 2 AND ISNULL(Supplier, '') <> ''
  AND NOT EXISTS (SELECT * FROM Supplier WHERE Supplier.SupplierName = bcNiMain.Supplier)
UPDATE bcNiMain SET ItemStatus = 2, LogText = 'The tax code does not exist.'
  WHERE Computer = @Computer AND ItemStatus <> 2 AND ISNULL(TaxCode, '') <> ''
  AND NOT EXISTS (SELECT * FROM ItemTax WHERE ItemTax.Code = bcNiMain.TaxCode)
IF @BlockItemWithZeroPrice = 1 AND @UpdatePrice = 1
  UPDATE bcNiMain SET ItemStatus = 2, LogText = 'The price must be greater than zero.'
    WHERE Computer = @Computer AND ItemStatus <> 2 AND ISNULL(Price, 0) <= 0
GO

IF EXISTS (SELECT * FROM sysobjects WHERE id = object_id('bcNiCreate')) DROP PROCEDURE bcNiCreate
GO
-- Creates this computer's new items (ItemStatus 0) with their departments and categories (made when
-- missing), supplier, tax (the imported code, or none when each store's own tax applies), alias and
-- supplier entry. On headquarters: the items in the chosen stores (@StoresIDs, "1,4,7") and, with a
-- warehouse (@POPlannerStoreID), a PO planner worksheet of the quantities given.
CREATE PROCEDURE bcNiCreate @Computer nvarchar(255), @StoresIDs nvarchar(4000) = '', @UseStoreConfig bit = 0,
  @POPlannerStoreID int = 0
AS
SET NOCOUNT ON
DECLARE @WorksheetID int
INSERT INTO Department (Name, Code)
  SELECT DISTINCT Department, LEFT(Department, 17) FROM bcNiMain
  WHERE Computer = @Computer AND ItemStatus = 0 AND ISNULL(Department, '') <> ''
  AND NOT EXISTS (SELECT * FROM Department WHERE Department.Name = bcNiMain.Department)
INSERT INTO Category (DepartmentID, Name, Code)
  SELECT DISTINCT Department.ID, bcNiMain.Category, LEFT(bcNiMain.Category, 17)
  FROM bcNiMain INNER JOIN Department ON Department.Name = bcNiMain.Department
  WHERE bcNiMain.Computer = @Computer AND bcNiMain.ItemStatus = 0 AND ISNULL(bcNiMain.Category, '') <> ''
  AND NOT EXISTS (SELECT * FROM Category WHERE Category.DepartmentID = Department.ID AND Category.Name = bcNiMain.Category)

INSERT INTO Item (ItemLookupCode, Description, ExtendedDescription, SubDescription1, SubDescription2, SubDescription3, Notes,
  DepartmentID, CategoryID, SupplierID, TaxID, ItemType, BarcodeFormat, BinLocation, Price, PriceA, PriceB, PriceC,
  PriceLowerBound, PriceUpperBound, PriceMustBeEntered, SalePrice, SaleStartDate, SaleEndDate, MSRP, Cost, LastCost,
  ReplacementCost, BuydownPrice, BuydownQuantity, Quantity, QuantityCommitted, QuantityEntryNotAllowed, ReorderPoint,
  RestockLevel, FoodStampable, ItemNotDiscountable, WebItem, ParentQuantity, PictureName, TareWeight, TareWeightPercent,
  UnitOfMeasure, Weight, LastReceived, LastSold)
SELECT m.ItemLookupCode, ISNULL(m.Description, ''), m.ExtendedDescription, ISNULL(m.SubDescription1, ''),
  ISNULL(m.SubDescription2, ''), ISNULL(m.SubDescription3, ''), m.Notes, ISNULL(d.ID, 0), ISNULL(c.ID, 0), ISNULL(s.ID, 0),
  CASE WHEN @UseStoreConfig = 1 THEN 0 ELSE ISNULL(t.ID, 0) END, ISNULL(m.ItemType, 0), ISNULL(m.BarcodeFormat, 0),
  ISNULL(m.BinLocation, ''), ISNULL(m.Price, 0), ISNULL(m.PriceA, 0), ISNULL(m.PriceB, 0), ISNULL(m.PriceC, 0),
  ISNULL(m.PriceLowerBound, 0), ISNULL(m.PriceUpperBound, 0), ISNULL(m.PriceMustBeEntered, 0), ISNULL(m.SalePrice, 0),
  m.SaleStartDate, m.SaleEndDate, ISNULL(m.MSRP, 0), ISNULL(m.Cost, 0), ISNULL(m.LastCost, 0), ISNULL(m.ReplacementCost, 0),
  ISNULL(m.BuydownPrice, 0), ISNULL(m.BuydownQuantity, 0), ISNULL(m.Quantity, 0), ISNULL(m.QuantityCommitted, 0),
  ISNULL(m.QuantityEntryNotAllowed, 0), ISNULL(m.ReorderPoint, 0), ISNULL(m.RestockLevel, 0), ISNULL(m.FoodStampable, 0),
  ISNULL(m.ItemNotDiscountable, 0), ISNULL(m.WebItem, 0), ISNULL(m.ParentQuantity, 0), ISNULL(m.PictureName, ''),
  ISNULL(m.TareWeight, 0), ISNULL(m.TareWeightPercent, 0), ISNULL(m.UnitOfMeasure, ''), ISNULL(m.Weight, 0),
  m.LastReceived, m.LastSold
FROM bcNiMain m LEFT JOIN Department d ON d.Name = m.Department
  LEFT JOIN Category c ON c.DepartmentID = d.ID AND c.Name = m.Category
  LEFT JOIN Supplier s ON s.SupplierName = m.Supplier LEFT JOIN ItemTax t ON t.Code = m.TaxCode
WHERE m.Computer = @Computer AND m.ItemStatus = 0

INSERT INTO Alias (ItemID, Alias)
  SELECT Item.ID, bcNiMain.Alias FROM bcNiMain INNER JOIN Item ON Item.ItemLookupCode = bcNiMain.ItemLookupCode
  WHERE bcNiMain.Computer = @Computer AND bcNiMain.ItemStatus = 0 AND ISNULL(bcNiMain.Alias, '') <> ''
INSERT INTO SupplierList (ItemID, SupplierID, ReorderNumber, Cost, MinimumOrder, MasterPackQuantity)
  SELECT Item.ID, Supplier.ID, ISNULL(bcNiMain.ReorderNumber, ''), ISNULL(NULLIF(bcNiMain.SupplierCost, 0), ISNULL(bcNiMain.Cost, 0)),
  ISNULL(bcNiMain.MinimumOrder, 0), ISNULL(bcNiMain.MPQ, 0)
  FROM bcNiMain INNER JOIN Item ON Item.ItemLookupCode = bcNiMain.ItemLookupCode
  INNER JOIN Supplier ON Supplier.SupplierName = bcNiMain.Supplier
  WHERE bcNiMain.Computer = @Computer AND bcNiMain.ItemStatus = 0

IF OBJECT_ID('ItemDynamic') IS NOT NULL
BEGIN
  INSERT INTO ItemDynamic (ItemID, StoreID)
    SELECT Item.ID, Store.ID FROM bcNiMain INNER JOIN Item ON Item.ItemLookupCode = bcNiMain.ItemLookupCode, Store
    WHERE bcNiMain.Computer = @Computer AND bcNiMain.ItemStatus = 0
    AND CHARINDEX(',' + CAST(Store.ID AS nvarchar(10)) + ',', ',' + @StoresIDs + ',') > 0
  IF @POPlannerStoreID > 0
  BEGIN
    INSERT INTO Worksheet (Title) VALUES ('PO Planner - imported items')
    SET @WorksheetID = SCOPE_IDENTITY()
    INSERT INTO WorksheetStore (WorksheetID, StoreID) VALUES (@WorksheetID, @POPlannerStoreID)
    INSERT INTO WorksheetEntry (WorksheetID, StoreID, ItemID, Quantity)
      SELECT @WorksheetID, @POPlannerStoreID, Item.ID, bcNiMain.QuantityPOPlanner
      FROM bcNiMain INNER JOIN Item ON Item.ItemLookupCode = bcNiMain.ItemLookupCode
      WHERE bcNiMain.Computer = @Computer AND bcNiMain.ItemStatus = 0 AND ISNULL(bcNiMain.QuantityPOPlanner, 0) > 0
  END
END
GO

IF EXISTS (SELECT * FROM sysobjects WHERE id = object_id('bcNiUpdateItemPart2')) DROP PROCEDURE bcNiUpdateItemPart2
GO
-- Updates this computer's existing items (ItemStatus 1): each price and the cost whose flag is set
-- (the column is shown), and, where the row gives them, department and category (made when missing),
-- supplier and supplier entry, tax (unless each store's own tax applies), notes and alias (the
-- earlier aliases removed first with @DeletePreviousAlias). On headquarters the items are added to
-- the chosen stores (@StoresID) that lack them.
CREATE PROCEDURE bcNiUpdateItemPart2 @Computer nvarchar(255), @StoresID nvarchar(4000) = '', @UseStoreConfig bit = 0,
  @DeletePreviousAlias bit = 0, @UpdatePrice bit = 0, @UpdateCost bit = 0, @UpdatePriceLevelA bit = 0,
  @UpdatePriceLevelB bit = 0, @UpdatePriceLevelC bit = 0, @UpdatePriceLowerBound bit = 0, @UpdatePriceUpperBound bit = 0,
  @UpdateSalePrice bit = 0, @UpdateSalePriceStartDate bit = 0, @UpdateSalePriceEndDate bit = 0
AS
SET NOCOUNT ON
SELECT Item.ID AS ItemID, bcNiMain.* INTO #bcNiUpdate FROM bcNiMain INNER JOIN Item ON Item.ItemLookupCode = bcNiMain.ItemLookupCode
  WHERE bcNiMain.Computer = @Computer AND bcNiMain.ItemStatus = 1

IF @UpdatePrice = 1 UPDATE Item SET Price = ISNULL(u.Price, 0) FROM Item INNER JOIN #bcNiUpdate u ON u.ItemID = Item.ID
IF @UpdateCost = 1 UPDATE Item SET Cost = ISNULL(u.Cost, 0) FROM Item INNER JOIN #bcNiUpdate u ON u.ItemID = Item.ID
IF @UpdatePriceLevelA = 1 UPDATE Item SET PriceA = ISNULL(u.PriceA, 0) FROM Item INNER JOIN #bcNiUpdate u ON u.ItemID = Item.ID
IF @UpdatePriceLevelB = 1 UPDATE Item SET PriceB = ISNULL(u.PriceB, 0) FROM Item INNER JOIN #bcNiUpdate u ON u.ItemID = Item.ID
IF @UpdatePriceLevelC = 1 UPDATE Item SET PriceC = ISNULL(u.PriceC, 0) FROM Item INNER JOIN #bcNiUpdate u ON u.ItemID = Item.ID
IF @UpdatePriceLowerBound = 1
  UPDATE Item SET PriceLowerBound = ISNULL(u.PriceLowerBound, 0) FROM Item INNER JOIN #bcNiUpdate u ON u.ItemID = Item.ID
IF @UpdatePriceUpperBound = 1
  UPDATE Item SET PriceUpperBound = ISNULL(u.PriceUpperBound, 0) FROM Item INNER JOIN #bcNiUpdate u ON u.ItemID = Item.ID
IF @UpdateSalePrice = 1 UPDATE Item SET SalePrice = ISNULL(u.SalePrice, 0) FROM Item INNER JOIN #bcNiUpdate u ON u.ItemID = Item.ID
IF @UpdateSalePriceStartDate = 1
  UPDATE Item SET SaleStartDate = u.SaleStartDate FROM Item INNER JOIN #bcNiUpdate u ON u.ItemID = Item.ID
IF @UpdateSalePriceEndDate = 1
  UPDATE Item SET SaleEndDate = u.SaleEndDate FROM Item INNER JOIN #bcNiUpdate u ON u.ItemID = Item.ID

INSERT INTO Department (Name, Code)
  SELECT DISTINCT Department, LEFT(Department, 17) FROM #bcNiUpdate u WHERE ISNULL(Department, '') <> ''
  AND NOT EXISTS (SELECT * FROM Department WHERE Department.Name = u.Department)
INSERT INTO Category (DepartmentID, Name, Code)
  SELECT DISTINCT Department.ID, u.Category, LEFT(u.Category, 17) FROM #bcNiUpdate u INNER JOIN Department ON Department.Name = u.Department
  WHERE ISNULL(u.Category, '') <> ''
  AND NOT EXISTS (SELECT * FROM Category WHERE Category.DepartmentID = Department.ID AND Category.Name = u.Category)
UPDATE Item SET DepartmentID = Department.ID FROM Item INNER JOIN #bcNiUpdate u ON u.ItemID = Item.ID
  INNER JOIN Department ON Department.Name = u.Department
UPDATE Item SET CategoryID = Category.ID FROM Item INNER JOIN #bcNiUpdate u ON u.ItemID = Item.ID
  INNER JOIN Department ON Department.Name = u.Department
  INNER JOIN Category ON Category.DepartmentID = Department.ID AND Category.Name = u.Category
UPDATE Item SET SupplierID = Supplier.ID FROM Item INNER JOIN #bcNiUpdate u ON u.ItemID = Item.ID
  INNER JOIN Supplier ON Supplier.SupplierName = u.Supplier
IF @UseStoreConfig = 0
  UPDATE Item SET TaxID = ItemTax.ID FROM Item INNER JOIN #bcNiUpdate u ON u.ItemID = Item.ID INNER JOIN ItemTax ON ItemTax.Code = u.TaxCode
UPDATE Item SET ExtendedDescription = u.ExtendedDescription FROM Item INNER JOIN #bcNiUpdate u ON u.ItemID = Item.ID
  WHERE u.ExtendedDescription IS NOT NULL
UPDATE Item SET Notes = u.Notes FROM Item INNER JOIN #bcNiUpdate u ON u.ItemID = Item.ID WHERE u.Notes IS NOT NULL

UPDATE SupplierList SET ReorderNumber = ISNULL(NULLIF(u.ReorderNumber, ''), SupplierList.ReorderNumber),
  Cost = ISNULL(NULLIF(u.SupplierCost, 0), SupplierList.Cost), MasterPackQuantity = ISNULL(NULLIF(u.MPQ, 0), SupplierList.MasterPackQuantity)
  FROM SupplierList INNER JOIN #bcNiUpdate u ON u.ItemID = SupplierList.ItemID
  INNER JOIN Supplier ON Supplier.SupplierName = u.Supplier WHERE SupplierList.SupplierID = Supplier.ID
INSERT INTO SupplierList (ItemID, SupplierID, ReorderNumber, Cost, MinimumOrder, MasterPackQuantity)
  SELECT u.ItemID, Supplier.ID, ISNULL(u.ReorderNumber, ''), ISNULL(NULLIF(u.SupplierCost, 0), ISNULL(u.Cost, 0)), ISNULL(u.MinimumOrder, 0),
  ISNULL(u.MPQ, 0) FROM #bcNiUpdate u INNER JOIN Supplier ON Supplier.SupplierName = u.Supplier
  WHERE NOT EXISTS (SELECT * FROM SupplierList WHERE SupplierList.ItemID = u.ItemID AND SupplierList.SupplierID = Supplier.ID)

IF @DeletePreviousAlias = 1
  DELETE Alias FROM Alias INNER JOIN #bcNiUpdate u ON u.ItemID = Alias.ItemID WHERE ISNULL(u.Alias, '') <> ''
INSERT INTO Alias (ItemID, Alias)
  SELECT u.ItemID, u.Alias FROM #bcNiUpdate u WHERE ISNULL(u.Alias, '') <> ''
  AND NOT EXISTS (SELECT * FROM Alias WHERE Alias.ItemID = u.ItemID AND Alias.Alias = u.Alias)

IF OBJECT_ID('ItemDynamic') IS NOT NULL
  INSERT INTO ItemDynamic (ItemID, StoreID)
    SELECT u.ItemID, Store.ID FROM #bcNiUpdate u, Store
    WHERE CHARINDEX(',' + CAST(Store.ID AS nvarchar(10)) + ',', ',' + @StoresID + ',') > 0
    AND NOT EXISTS (SELECT * FROM ItemDynamic WHERE ItemDynamic.ItemID = u.ItemID AND ItemDynamic.StoreID = Store.ID)

UPDATE Item SET LastUpdated = GETDATE() FROM Item INNER JOIN #bcNiUpdate u ON u.ItemID = Item.ID
DROP TABLE #bcNiUpdate
GO
