-- HQ Distribution List (004): its tables and procedures in the headquarters database.
-- Run by the BC Administrator's single-script mode (SQL Objects tab); batches end at GO lines.

-- This computer's distribution list: the item and its quantity for each of up to ten stores.
IF object_id('bcIDL_TmpDistribution') IS NULL
CREATE TABLE bcIDL_TmpDistribution (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY, ItemID int NOT NULL DEFAULT (0),
  ItemLookupCode nvarchar(25) NOT NULL DEFAULT (''), Description nvarchar(30) NOT NULL DEFAULT (''),
  Col1 int NOT NULL DEFAULT (0), Col2 int NOT NULL DEFAULT (0), Col3 int NOT NULL DEFAULT (0), Col4 int NOT NULL DEFAULT (0),
  Col5 int NOT NULL DEFAULT (0), Col6 int NOT NULL DEFAULT (0), Col7 int NOT NULL DEFAULT (0), Col8 int NOT NULL DEFAULT (0),
  Col9 int NOT NULL DEFAULT (0), Col10 int NOT NULL DEFAULT (0), Computer nvarchar(50) NOT NULL DEFAULT (''))
GO
-- Which store each quantity column (ColumnOrder 1 to 10 = Col1 to Col10) goes to, and the worksheet style (TypeID) made for it.
IF object_id('bcIDL_StoreOrder') IS NULL
CREATE TABLE bcIDL_StoreOrder (ColumnOrder int NOT NULL PRIMARY KEY, StoreID int NOT NULL DEFAULT (0), TypeID int NOT NULL DEFAULT (0))
GO
IF object_id('bcIDL_TmpDistributionImport') IS NOT NULL DROP PROCEDURE bcIDL_TmpDistributionImport
GO
-- Adds the items of a <FileItems> document that are in the database to this computer's list,
-- and returns the item lookup codes that are not.
CREATE PROCEDURE bcIDL_TmpDistributionImport @XMLData ntext, @Computer nvarchar(50)
AS
SET NOCOUNT ON
DECLARE @hDoc int
EXEC sp_xml_preparedocument @hDoc OUTPUT, @XMLData
SELECT * INTO #FileItems FROM OPENXML(@hDoc, '/FileItems/FileItem', 2)
  WITH (ItemLookupCode nvarchar(25), Col1 int, Col2 int, Col3 int, Col4 int, Col5 int, Col6 int, Col7 int, Col8 int, Col9 int, Col10 int)
EXEC sp_xml_removedocument @hDoc

INSERT INTO bcIDL_TmpDistribution (ItemID, ItemLookupCode, Description, Col1, Col2, Col3, Col4, Col5, Col6, Col7, Col8, Col9, Col10, Computer)
SELECT Item.ID, Item.ItemLookupCode, Item.Description, f.Col1, f.Col2, f.Col3, f.Col4, f.Col5, f.Col6, f.Col7, f.Col8, f.Col9, f.Col10, @Computer
FROM #FileItems f INNER JOIN Item ON Item.ItemLookupCode = f.ItemLookupCode

SELECT f.ItemLookupCode FROM #FileItems f LEFT JOIN Item ON Item.ItemLookupCode = f.ItemLookupCode WHERE Item.ID IS NULL
DROP TABLE #FileItems
GO
IF object_id('bcIDL_ExecuteCreateWorksheet') IS NOT NULL DROP PROCEDURE bcIDL_ExecuteCreateWorksheet
GO
-- One worksheet for each store of bcIDL_StoreOrder whose column in this computer's list has at
-- least one quantity, effective from @EffectiveDate, with an entry for each such item.
CREATE PROCEDURE bcIDL_ExecuteCreateWorksheet @EffectiveDate datetime, @Computer nvarchar(50)
AS
SET NOCOUNT ON
DECLARE @ColumnOrder int, @StoreID int, @TypeID int, @WorksheetID int
SET @ColumnOrder = 1
WHILE @ColumnOrder <= 10
BEGIN
  SET @StoreID = NULL
  SELECT @StoreID = StoreID, @TypeID = TypeID FROM bcIDL_StoreOrder WHERE ColumnOrder = @ColumnOrder
  IF @StoreID IS NOT NULL
  BEGIN
    SELECT ItemID, CASE @ColumnOrder WHEN 1 THEN Col1 WHEN 2 THEN Col2 WHEN 3 THEN Col3 WHEN 4 THEN Col4 WHEN 5 THEN Col5
         WHEN 6 THEN Col6 WHEN 7 THEN Col7 WHEN 8 THEN Col8 WHEN 9 THEN Col9 ELSE Col10 END AS Quantity
      INTO #Entries FROM bcIDL_TmpDistribution WHERE Computer = @Computer
    DELETE FROM #Entries WHERE Quantity = 0
    IF EXISTS (SELECT * FROM #Entries)
    BEGIN
      INSERT INTO Worksheet (Style, Title, EffectiveDate) VALUES (@TypeID, 'Distribution List', @EffectiveDate)
      SET @WorksheetID = @@IDENTITY
      INSERT INTO WorksheetStore (WorksheetID, StoreID) VALUES (@WorksheetID, @StoreID)
      INSERT INTO WorksheetEntry (WorksheetID, StoreID, ItemID, Quantity)
      SELECT @WorksheetID, @StoreID, ItemID, Quantity FROM #Entries
    END
    DROP TABLE #Entries
  END
  SET @ColumnOrder = @ColumnOrder + 1
END
GO
