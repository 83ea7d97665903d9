-- Master data of items, units, taxes, currencies, customers and suppliers (part 2). Other areas
-- read these tables; the procedures come in 20250202_master_procs.sql.

IF OBJECT_ID(N'dbo.Tbl_GroupItems', N'U') IS NULL
CREATE TABLE dbo.Tbl_GroupItems (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    ArName nvarchar(200) NOT NULL,
    EnName nvarchar(200) NULL,
    GroupImage varbinary(max) NULL,
    IsActive bit NOT NULL DEFAULT (1),
    PrinterName nvarchar(200) NULL,
    Ordered int NOT NULL DEFAULT (0)
);
GO
IF OBJECT_ID(N'dbo.Tbl_Units', N'U') IS NULL
CREATE TABLE dbo.Tbl_Units (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    ArName nvarchar(100) NOT NULL,
    EnName nvarchar(100) NULL
);
GO
-- Pack units: ProductBarcode is sold as Rate units of MasterBarcode.
IF OBJECT_ID(N'dbo.Tbl_RelatedUnits', N'U') IS NULL
CREATE TABLE dbo.Tbl_RelatedUnits (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    MasterBarcode nvarchar(100) NOT NULL,
    ItemName nvarchar(400) NULL,
    ProductBarcode nvarchar(100) NOT NULL,
    UnitID int NULL,
    Rate float NOT NULL DEFAULT (1),
    [Min] float NOT NULL DEFAULT (0),
    [Max] float NOT NULL DEFAULT (0)
);
GO
-- Flavours: child items (ProductBarcode) of a master item.
IF OBJECT_ID(N'dbo.Tbl_ProductFlavor', N'U') IS NULL
CREATE TABLE dbo.Tbl_ProductFlavor (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    MasterBarcode nvarchar(100) NOT NULL,
    ItemName nvarchar(400) NULL,
    ProductBarcode nvarchar(100) NOT NULL
);
GO
-- Alternatives: items offered in place of MasterBarcode when it is out of stock.
IF OBJECT_ID(N'dbo.Tbl_ProductAlternatives', N'U') IS NULL
CREATE TABLE dbo.Tbl_ProductAlternatives (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    MasterBarcode nvarchar(100) NOT NULL,
    ProductBarcode nvarchar(100) NOT NULL,
    SortOrder int NOT NULL DEFAULT (0)
);
GO
IF TYPE_ID(N'dbo.BarcodeListType') IS NULL
CREATE TYPE dbo.BarcodeListType AS TABLE (
    Barcode nvarchar(100) NULL
);
GO
-- Quantities per store other than the master (cashier) store, whose stock is Tbl_Products.Qty.
IF OBJECT_ID(N'dbo.Tbl_MultiStore', N'U') IS NULL
BEGIN
CREATE TABLE dbo.Tbl_MultiStore (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    BarcodeNo nvarchar(100) NOT NULL,
    StoreID int NOT NULL,
    Quantity float NOT NULL DEFAULT (0),
    FirstCost float NOT NULL DEFAULT (0),
    LastCost float NOT NULL DEFAULT (0),
    Cost float NOT NULL DEFAULT (0)
);
CREATE INDEX IX_MultiStore_Barcode ON dbo.Tbl_MultiStore (BarcodeNo, StoreID);
END
GO
-- Sale-time add-ons: option groups and their priced details.
IF OBJECT_ID(N'dbo.Tbl_OptionsGroup', N'U') IS NULL
CREATE TABLE dbo.Tbl_OptionsGroup (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    ArName nvarchar(200) NOT NULL,
    EnName nvarchar(200) NULL,
    IsActive bit NOT NULL DEFAULT (1)
);
GO
IF OBJECT_ID(N'dbo.Tbl_OptionsGroupDetail', N'U') IS NULL
CREATE TABLE dbo.Tbl_OptionsGroupDetail (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GroupID int NOT NULL,
    Descriptions nvarchar(400) NOT NULL,
    Price float NOT NULL DEFAULT (0),
    SortOrder int NOT NULL DEFAULT (0)
);
GO
-- Scale barcode formats: ClassType is the barcode prefix the POS recognises as a scale label.
IF OBJECT_ID(N'dbo.Tbl_ScaleSettings', N'U') IS NULL
CREATE TABLE dbo.Tbl_ScaleSettings (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    ScaleModel int NOT NULL DEFAULT (0),
    ClassType int NOT NULL,
    ScaleName nvarchar(200) NOT NULL,
    ExportPath nvarchar(400) NULL,
    RunPath nvarchar(400) NULL,
    ConversionFactor float NOT NULL DEFAULT (1000),
    ScaleWeight bit NOT NULL DEFAULT (1),
    ScalePrice bit NOT NULL DEFAULT (0),
    HideFirstRow bit NOT NULL DEFAULT (0)
);
GO
IF OBJECT_ID(N'dbo.Tbl_Tax', N'U') IS NULL
CREATE TABLE dbo.Tbl_Tax (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    ArTax nvarchar(100) NOT NULL,
    EnTax nvarchar(100) NULL,
    TaxValue float NOT NULL DEFAULT (0),
    IsActive bit NOT NULL DEFAULT (1)
);
GO
IF OBJECT_ID(N'dbo.Tbl_Coins', N'U') IS NULL
CREATE TABLE dbo.Tbl_Coins (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    ArEnCurrencyName nvarchar(100) NOT NULL,
    CurrencySymbol nvarchar(20) NULL,
    NumberOfDecimalPlaces int NOT NULL DEFAULT (2),
    ConversionFactor float NOT NULL DEFAULT (1),
    LocalCurrency bit NOT NULL DEFAULT (0)
);
GO
IF OBJECT_ID(N'dbo.Tbl_PaymentType', N'U') IS NULL
CREATE TABLE dbo.Tbl_PaymentType (
    Pymnt_Type_ID int NOT NULL PRIMARY KEY,
    ArName nvarchar(100) NOT NULL,
    EnName nvarchar(100) NULL
);
GO
IF OBJECT_ID(N'dbo.Tbl_CustomersGroups', N'U') IS NULL
CREATE TABLE dbo.Tbl_CustomersGroups (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    ArName nvarchar(200) NOT NULL,
    EnName nvarchar(200) NULL,
    IsActive bit NOT NULL DEFAULT (1)
);
GO
-- Customer 1 is the cash customer (sales without a named customer).
IF OBJECT_ID(N'dbo.Tbl_Customers', N'U') IS NULL
CREATE TABLE dbo.Tbl_Customers (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GroupID int NULL,
    CustName nvarchar(200) NOT NULL,
    Phone1 nvarchar(50) NULL,
    Phone2 nvarchar(50) NULL,
    Fax nvarchar(50) NULL,
    Address1 nvarchar(400) NULL,
    Email nvarchar(200) NULL,
    Notes nvarchar(1000) NULL,
    PriceType int NOT NULL DEFAULT (1),
    PayType int NOT NULL DEFAULT (1),
    Discount float NOT NULL DEFAULT (0),
    IsActive bit NOT NULL DEFAULT (1),
    RegisterDate datetime NULL,
    CardNo nvarchar(100) NULL,
    MaxLimit float NOT NULL DEFAULT (0),
    CustBalance float NOT NULL DEFAULT (0)
);
GO
IF OBJECT_ID(N'dbo.Tbl_SuppliersGroup', N'U') IS NULL
CREATE TABLE dbo.Tbl_SuppliersGroup (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    ArName nvarchar(200) NOT NULL,
    EnName nvarchar(200) NULL,
    IsActive bit NOT NULL DEFAULT (1)
);
GO
-- Supplier 1 is the cash supplier.
IF OBJECT_ID(N'dbo.Tbl_Suppliers', N'U') IS NULL
CREATE TABLE dbo.Tbl_Suppliers (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GroupID int NULL,
    SuppName nvarchar(200) NOT NULL,
    Phone1 nvarchar(50) NULL,
    Phone2 nvarchar(50) NULL,
    Fax nvarchar(50) NULL,
    Address nvarchar(400) NULL,
    Email nvarchar(200) NULL,
    RegisterDate datetime NULL,
    Notes nvarchar(1000) NULL,
    PersonName nvarchar(200) NULL
);
GO
-- Starting rows: a general item group, the piece unit, a zero tax, the local currency, the
-- payment types, the cash customer and the cash supplier with their general groups.
IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_GroupItems)
    INSERT INTO dbo.Tbl_GroupItems (ArName, EnName, IsActive, Ordered) VALUES (N'عام', N'General', 1, 0);
IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_Units)
    INSERT INTO dbo.Tbl_Units (ArName, EnName) VALUES (N'حبة', N'Piece');
IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_Tax)
    INSERT INTO dbo.Tbl_Tax (ArTax, EnTax, TaxValue, IsActive) VALUES (N'معفى', N'Exempt', 0, 1);
IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_Coins)
    INSERT INTO dbo.Tbl_Coins (ArEnCurrencyName, CurrencySymbol, NumberOfDecimalPlaces, ConversionFactor, LocalCurrency)
    VALUES (N'دينار', N'JD', 3, 1, 1);
IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_PaymentType)
BEGIN
    INSERT INTO dbo.Tbl_PaymentType (Pymnt_Type_ID, ArName, EnName) VALUES (1, N'نقدي', N'Cash');
    INSERT INTO dbo.Tbl_PaymentType (Pymnt_Type_ID, ArName, EnName) VALUES (2, N'آجل', N'Credit');
END
IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_CustomersGroups)
    INSERT INTO dbo.Tbl_CustomersGroups (ArName, EnName, IsActive) VALUES (N'عام', N'General', 1);
IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_Customers)
    INSERT INTO dbo.Tbl_Customers (GroupID, CustName, PriceType, PayType, IsActive, RegisterDate)
    VALUES (1, N'زبون نقدي', 1, 1, 1, GETDATE());
IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_SuppliersGroup)
    INSERT INTO dbo.Tbl_SuppliersGroup (ArName, EnName, IsActive) VALUES (N'عام', N'General', 1);
IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_Suppliers)
    INSERT INTO dbo.Tbl_Suppliers (GroupID, SuppName, RegisterDate) VALUES (1, N'مورد نقدي', GETDATE());
GO
