-- Part of the SQL Server stand-in: the tables only a headquarters database has (run after schema.sql for --hq names).
-- HQVersionHistory is how the suite tells a headquarters database from a store one (SQLClass.CheckVersion).
CREATE TABLE HQVersionHistory (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY)
CREATE TABLE ItemDynamic (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY, ItemID int NOT NULL DEFAULT (0), StoreID int NOT NULL DEFAULT (0))
-- Worksheets, the minimum a procedure needs to create one per store for a distribution list or a PO planner.
CREATE TABLE Worksheet (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY, Style int NOT NULL DEFAULT (0), Status int NOT NULL DEFAULT (0),
  Title nvarchar(50) NOT NULL DEFAULT (''), EffectiveDate datetime NULL, DateCreated datetime NOT NULL DEFAULT (getdate()))
CREATE TABLE WorksheetStore (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY, WorksheetID int NOT NULL DEFAULT (0), StoreID int NOT NULL DEFAULT (0))
CREATE TABLE WorksheetEntry (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY, WorksheetID int NOT NULL DEFAULT (0), StoreID int NOT NULL DEFAULT (0),
  ItemID int NOT NULL DEFAULT (0), Quantity float NOT NULL DEFAULT (0))
