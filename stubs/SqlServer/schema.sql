-- Part of the SQL Server stand-in: the host point-of-sale database (store and headquarters alike), only the tables and
-- columns that the suite's code reads or writes. The stand-in runs it on each new database; schema-hq.sql follows for --hq names.
-- StoreID columns are what the headquarters purge filters on (005 MainModule.vb).

CREATE TABLE Configuration (StoreID int NOT NULL DEFAULT (0), StoreName nvarchar(30) NOT NULL DEFAULT (''), StoreAddress1 nvarchar(30) NOT NULL DEFAULT (''),
  StoreAddress2 nvarchar(30) NOT NULL DEFAULT (''), StoreCity nvarchar(30) NOT NULL DEFAULT (''), StoreState nvarchar(20) NOT NULL DEFAULT (''),
  StoreZip nvarchar(15) NOT NULL DEFAULT (''), StorePhone nvarchar(30) NOT NULL DEFAULT (''), StoreFax nvarchar(30) NOT NULL DEFAULT (''),
  StoreEmail nvarchar(255) NOT NULL DEFAULT (''))
CREATE TABLE Store (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY, Name nvarchar(50) NOT NULL DEFAULT (''), StoreCode nvarchar(20) NOT NULL DEFAULT (''))
CREATE TABLE Cashier (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY, Number nvarchar(9) NOT NULL DEFAULT (''), Name nvarchar(50) NOT NULL DEFAULT (''),
  Password nvarchar(50) NOT NULL DEFAULT (''))
CREATE TABLE CustomCaption (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY, Style int NOT NULL DEFAULT (0), Caption nvarchar(50) NOT NULL DEFAULT (''))
CREATE TABLE Department (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY, Name nvarchar(30) NOT NULL DEFAULT (''), Code nvarchar(17) NOT NULL DEFAULT (''))
CREATE TABLE Category (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY, DepartmentID int NOT NULL DEFAULT (0), Name nvarchar(30) NOT NULL DEFAULT (''),
  Code nvarchar(17) NOT NULL DEFAULT (''))
CREATE TABLE Supplier (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY, SupplierName nvarchar(30) NOT NULL DEFAULT (''), Code nvarchar(17) NOT NULL DEFAULT (''),
  Address1 nvarchar(30) NOT NULL DEFAULT (''), Address2 nvarchar(30) NOT NULL DEFAULT (''), City nvarchar(30) NOT NULL DEFAULT (''),
  State nvarchar(20) NOT NULL DEFAULT (''), Zip nvarchar(15) NOT NULL DEFAULT (''), PhoneNumber nvarchar(30) NOT NULL DEFAULT (''),
  FaxNumber nvarchar(30) NOT NULL DEFAULT (''))
CREATE TABLE ItemTax (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY, Code nvarchar(17) NOT NULL DEFAULT (''), Description nvarchar(30) NOT NULL DEFAULT (''))

-- Item: the columns the item importer (006) creates, updates and validates, and the purge's DateCreated and Quantity.
CREATE TABLE Item (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY, ItemLookupCode nvarchar(25) NOT NULL DEFAULT (''),
  Description nvarchar(30) NOT NULL DEFAULT (''), ExtendedDescription ntext NULL, SubDescription1 nvarchar(30) NOT NULL DEFAULT (''),
  SubDescription2 nvarchar(30) NOT NULL DEFAULT (''), SubDescription3 nvarchar(30) NOT NULL DEFAULT (''), Notes ntext NULL,
  DepartmentID int NOT NULL DEFAULT (0), CategoryID int NOT NULL DEFAULT (0), SupplierID int NOT NULL DEFAULT (0), TaxID int NOT NULL DEFAULT (0),
  ItemType smallint NOT NULL DEFAULT (0), BarcodeFormat smallint NOT NULL DEFAULT (0), BinLocation nvarchar(20) NOT NULL DEFAULT (''),
  Price money NOT NULL DEFAULT (0), PriceA money NOT NULL DEFAULT (0), PriceB money NOT NULL DEFAULT (0), PriceC money NOT NULL DEFAULT (0),
  PriceLowerBound money NOT NULL DEFAULT (0), PriceUpperBound money NOT NULL DEFAULT (0), PriceMustBeEntered bit NOT NULL DEFAULT (0),
  SalePrice money NOT NULL DEFAULT (0), SaleStartDate datetime NULL, SaleEndDate datetime NULL, MSRP money NOT NULL DEFAULT (0),
  Cost money NOT NULL DEFAULT (0), LastCost money NOT NULL DEFAULT (0), ReplacementCost money NOT NULL DEFAULT (0),
  BuydownPrice money NOT NULL DEFAULT (0), BuydownQuantity float NOT NULL DEFAULT (0),
  Quantity float NOT NULL DEFAULT (0), QuantityCommitted float NOT NULL DEFAULT (0), QuantityEntryNotAllowed bit NOT NULL DEFAULT (0),
  ReorderPoint float NOT NULL DEFAULT (0), RestockLevel float NOT NULL DEFAULT (0), FoodStampable bit NOT NULL DEFAULT (0),
  ItemNotDiscountable bit NOT NULL DEFAULT (0), WebItem bit NOT NULL DEFAULT (0), Taxable bit NOT NULL DEFAULT (1),
  ParentItem int NOT NULL DEFAULT (0), ParentQuantity float NOT NULL DEFAULT (0), PictureName nvarchar(50) NOT NULL DEFAULT (''),
  TareWeight float NOT NULL DEFAULT (0), TareWeightPercent float NOT NULL DEFAULT (0), UnitOfMeasure nvarchar(4) NOT NULL DEFAULT (''),
  Weight float NOT NULL DEFAULT (0), LastReceived datetime NULL, LastSold datetime NULL, LastUpdated datetime NOT NULL DEFAULT (getdate()),
  DateCreated datetime NOT NULL DEFAULT (getdate()))
CREATE TABLE Alias (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY, ItemID int NOT NULL DEFAULT (0), Alias nvarchar(25) NOT NULL DEFAULT (''))
CREATE TABLE SupplierList (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY, ItemID int NOT NULL DEFAULT (0), SupplierID int NOT NULL DEFAULT (0),
  ReorderNumber nvarchar(25) NOT NULL DEFAULT (''), Cost money NOT NULL DEFAULT (0), MinimumOrder float NOT NULL DEFAULT (0),
  MasterPackQuantity int NOT NULL DEFAULT (0))
CREATE TABLE Kit (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY, KitItemID int NOT NULL DEFAULT (0), ComponentItemID int NOT NULL DEFAULT (0))
CREATE TABLE ItemClass (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY)
CREATE TABLE ItemClassComponent (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY, ItemClassID int NOT NULL DEFAULT (0), ItemID int NOT NULL DEFAULT (0))

-- The purge lists (005): each table's date and key columns.
CREATE TABLE CalendarEvent (StoreID int NOT NULL DEFAULT (0), [DateTime] datetime NULL)
CREATE TABLE DailySales (StoreID int NOT NULL DEFAULT (0), [Date] datetime NULL)
CREATE TABLE DropPayOut (StoreID int NOT NULL DEFAULT (0), [Time] datetime NULL)
CREATE TABLE Exchange (DateCreated datetime NULL)
CREATE TABLE HQMessage (FromStoreID int NOT NULL DEFAULT (0), ToStoreID int NOT NULL DEFAULT (0), DateSent datetime NULL)
CREATE TABLE InventoryOffline (StoreID int NOT NULL DEFAULT (0), [Date] datetime NULL)
CREATE TABLE InventoryTransferLog (StoreID int NOT NULL DEFAULT (0), ItemID int NOT NULL DEFAULT (0), DateTransferred datetime NULL)
CREATE TABLE Journal (StoreID int NOT NULL DEFAULT (0), [Time] datetime NULL)
CREATE TABLE [Message] (StoreID int NOT NULL DEFAULT (0), DateRead datetime NULL)
CREATE TABLE NonTenderTransaction (StoreID int NOT NULL DEFAULT (0), [Time] datetime NULL)
CREATE TABLE OldJournal (StoreID int NOT NULL DEFAULT (0), ClosingTime datetime NULL)
CREATE TABLE ReasonCode (StartDate datetime NULL)
CREATE TABLE RecordDeletedLog (StoreID int NOT NULL DEFAULT (0), WhenDeleted datetime NULL)
CREATE TABLE Shipping (StoreID int NOT NULL DEFAULT (0), DateCreated datetime NULL)
CREATE TABLE TaxTotals (StoreID int NOT NULL DEFAULT (0), [Date] datetime NULL)
CREATE TABLE TimeCard (StoreID int NOT NULL DEFAULT (0), TimeIn datetime NULL)
CREATE TABLE TimeClock (StoreID int NOT NULL DEFAULT (0), TimeIn datetime NULL)
CREATE TABLE VisaNetAuthorization (StoreID int NOT NULL DEFAULT (0), ResponseLocalTransactionDateTime datetime NULL)
CREATE TABLE VisaNetBatch (StoreID int NOT NULL DEFAULT (0), RequestTransmissionDate datetime NULL)
CREATE TABLE Batch (StoreID int NOT NULL DEFAULT (0), BatchNumber int NOT NULL DEFAULT (0), ClosingTime datetime NULL)
CREATE TABLE TenderTotals (StoreID int NOT NULL DEFAULT (0), BatchNumber int NOT NULL DEFAULT (0))
CREATE TABLE AccountReceivable (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY, StoreID int NOT NULL DEFAULT (0), [Date] datetime NULL)
CREATE TABLE AccountReceivableHistory (StoreID int NOT NULL DEFAULT (0), AccountReceivableID int NOT NULL DEFAULT (0))
CREATE TABLE [Order] (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY, StoreID int NOT NULL DEFAULT (0), [Time] datetime NULL)
CREATE TABLE OrderEntry (StoreID int NOT NULL DEFAULT (0), OrderID int NOT NULL DEFAULT (0), ItemID int NOT NULL DEFAULT (0))
CREATE TABLE OrderHistory (StoreID int NOT NULL DEFAULT (0), OrderID int NOT NULL DEFAULT (0))
CREATE TABLE [Transaction] (TransactionNumber int IDENTITY(1,1) NOT NULL PRIMARY KEY, StoreID int NOT NULL DEFAULT (0), [Time] datetime NULL)
CREATE TABLE TransactionEntry (StoreID int NOT NULL DEFAULT (0), TransactionNumber int NOT NULL DEFAULT (0), ItemID int NOT NULL DEFAULT (0))
CREATE TABLE TenderEntry (StoreID int NOT NULL DEFAULT (0), TransactionNumber int NOT NULL DEFAULT (0))
CREATE TABLE TaxEntry (StoreID int NOT NULL DEFAULT (0), TransactionNumber int NOT NULL DEFAULT (0))
CREATE TABLE Voucher (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY, StoreID int NOT NULL DEFAULT (0), ExpirationDate datetime NULL)
CREATE TABLE VoucherEntry (StoreID int NOT NULL DEFAULT (0), VoucherID int NOT NULL DEFAULT (0))
CREATE TABLE TransactionHold (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY, StoreID int NOT NULL DEFAULT (0), TransactionTime datetime NULL)
CREATE TABLE TransactionHoldEntry (StoreID int NOT NULL DEFAULT (0), TransactionHoldID int NOT NULL DEFAULT (0))
CREATE TABLE PhysicalInventory (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY, CloseTime datetime NULL)
CREATE TABLE PhysicalInventoryEntry (PhysicalInventoryID int NOT NULL DEFAULT (0))
CREATE TABLE Import (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Date] datetime NULL)
CREATE TABLE ImportEntry (ImportID int NOT NULL DEFAULT (0))
CREATE TABLE PurchaseOrder (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY, StoreID int NOT NULL DEFAULT (0), DateCreated datetime NULL)
CREATE TABLE PurchaseOrderEntry (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY, StoreID int NOT NULL DEFAULT (0), PurchaseOrderID int NOT NULL DEFAULT (0))
CREATE TABLE PurchaseOrderEntryDetail (StoreID int NOT NULL DEFAULT (0), PurchaseOrderEntryID int NOT NULL DEFAULT (0))
