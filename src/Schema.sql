-- Database schema for the central SQL Server database: every table and column that the data classes
-- (clsDB*.vb) name in their SQL, and that the forms set through the data classes' Update calls. The
-- SQL Server stand-in (stubs/SqlServer) creates a new database from this script.

CREATE TABLE [Warehouses] (
    [Warehouse] nvarchar(10) NULL,
    [WarehouseName] nvarchar(100) NULL,
    [IsActive] bit NULL
)
GO

CREATE TABLE [TransactionFiles] (
    [TransactionFileName] nvarchar(260) NULL,
    [IsProcessed] bit NULL,
    [DateProcessed] datetime NULL
)
GO

CREATE TABLE [StockMasters] (
    [StockCode] nvarchar(30) NULL,
    [StockEANBarcode] nvarchar(30) NULL,
    [StockTUN] nvarchar(30) NULL,
    [StockDescription] nvarchar(255) NULL,
    [IsActive] bit NULL
)
GO

CREATE TABLE [StockMasterDetails] (
    [StockCode] nvarchar(30) NULL,
    [Warehouse] nvarchar(10) NULL,
    [Location] nvarchar(30) NULL,
    [QtyOnHand] decimal(18, 2) NULL,
    [QtyAvailable] decimal(18, 2) NULL,
    [IsActive] bit NULL
)
GO

CREATE TABLE [PurchaseOrders] (
    [ID] bigint IDENTITY(1,1) PRIMARY KEY,
    [OrderNo] nvarchar(20) NULL,
    [SupplierCode] nvarchar(20) NULL,
    [SupplierName] nvarchar(100) NULL,
    [DeliveryDate] datetime NULL,
    [DeliveryName] nvarchar(100) NULL,
    [DeliveryAddress1] nvarchar(100) NULL,
    [DeliveryAddress2] nvarchar(100) NULL,
    [DeliveryAddress3] nvarchar(100) NULL,
    [DeliverySuburb] nvarchar(50) NULL,
    [DeliveryPostCode] nvarchar(10) NULL,
    [IsPicked] bit NULL,
    [IsActive] bit NULL,
    [IsExported] bit NULL
)
GO

CREATE TABLE [PurchaseOrderDetails] (
    [ID] bigint IDENTITY(1,1) PRIMARY KEY,
    [PurchaseOrderID] bigint NULL,
    [PurchaseOrderLineNo] int NULL,
    [Warehouse] nvarchar(10) NULL,
    [StockCode] nvarchar(30) NULL,
    [StockDescription] nvarchar(500) NULL,
    [Quantity] decimal(18, 2) NULL,
    [Unit] nvarchar(10) NULL,
    [SupplierStockCode] nvarchar(30) NULL,
    [SupplierStockDesccription] nvarchar(255) NULL,
    [SupplierUnit] nvarchar(10) NULL,
    [DeliveryDate] datetime NULL,
    [ReceivedQty] decimal(18, 2) NULL,
    [ReceivingQty] decimal(18, 2) NULL,
    [RemainingQty] decimal(18, 2) NULL
)
GO

CREATE TABLE [PurchaseOrderRecevings] (
    [ID] bigint IDENTITY(1,1) PRIMARY KEY,
    [PurchaseOrderDetailID] bigint NULL,
    [Quantity] decimal(18, 2) NULL,
    [DateEntered] datetime NULL,
    [IsExported] bit NULL
)
GO

CREATE TABLE [SalesOrders] (
    [ID] bigint IDENTITY(1,1) PRIMARY KEY,
    [OrderNo] nvarchar(20) NULL,
    [DebtorCode] nvarchar(20) NULL,
    [DebtorName] nvarchar(100) NULL,
    [DeliveryDate] datetime NULL,
    [DeliveryName] nvarchar(100) NULL,
    [DeliveryAddress1] nvarchar(100) NULL,
    [DeliveryAddress2] nvarchar(100) NULL,
    [DeliveryAddress3] nvarchar(100) NULL,
    [DeliverySuburb] nvarchar(50) NULL,
    [DeliveryPostCode] nvarchar(10) NULL,
    [IsPicked] bit NULL,
    [IsActive] bit NULL,
    [LockedBy] nvarchar(50) NULL
)
GO

CREATE TABLE [SalesOrderDetails] (
    [ID] bigint IDENTITY(1,1) PRIMARY KEY,
    [SalesOrderID] bigint NULL,
    [SalesOrderLineNo] int NULL,
    [Warehouse] nvarchar(10) NULL,
    [StockCode] nvarchar(30) NULL,
    [StockDescription] nvarchar(500) NULL,
    [OrderedQty] decimal(18, 2) NULL,
    [PickQty] decimal(18, 2) NULL,
    [BackOrderedQty] decimal(18, 2) NULL,
    [Unit] nvarchar(10) NULL,
    [AltPickQty] decimal(18, 2) NULL,
    [ConversionFactor] decimal(18, 4) NULL,
    [AltUnit] nvarchar(10) NULL,
    [PickedQty] decimal(18, 2) NULL,
    [Notes] nvarchar(500) NULL
)
GO

CREATE TABLE [StockAdjustments] (
    [ID] bigint IDENTITY(1,1) PRIMARY KEY,
    [Warehouse] nvarchar(10) NULL,
    [StockCode] nvarchar(30) NULL,
    [Quantity] decimal(18, 2) NULL,
    [Reference] nvarchar(50) NULL,
    [Notes] nvarchar(500) NULL,
    [DateEntered] datetime NULL,
    [IsExported] bit NULL
)
GO

CREATE TABLE [LabelPrintJobs] (
    [ID] bigint IDENTITY(1,1) PRIMARY KEY,
    [StockCode] nvarchar(30) NULL,
    [StockEANBarcode] nvarchar(30) NULL,
    [StockLocation] nvarchar(30) NULL,
    [Quantity] int NULL,
    [Reference] nvarchar(50) NULL,
    [DateEntered] datetime NULL,
    [IsPrinted] bit NULL
)
GO

CREATE TABLE [Stocktakes] (
    [ID] uniqueidentifier PRIMARY KEY,
    [Warehouse] nvarchar(10) NULL,
    [Location] nvarchar(30) NULL,
    [Reference] nvarchar(50) NULL,
    [IsActive] bit NULL,
    [IsFinished] bit NULL,
    [IsExported] bit NULL,
    [DateEntered] datetime NULL,
    [DateFinished] datetime NULL
)
GO

CREATE TABLE [StocktakeDetails] (
    [ID] uniqueidentifier PRIMARY KEY,
    [StocktakeID] uniqueidentifier NULL,
    [Warehouse] nvarchar(10) NULL,
    [Location] nvarchar(30) NULL,
    [Barcode] nvarchar(30) NULL,
    [StockCode] nvarchar(30) NULL,
    [StockDescription] nvarchar(255) NULL,
    [Quantity] decimal(18, 2) NULL,
    [DateEntered] datetime NULL
)
GO
