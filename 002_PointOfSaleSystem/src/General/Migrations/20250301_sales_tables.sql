-- Part 3: sales, payments, cash sessions, returns, offers and document numbers - the tables.
-- Tbl_MasterInvoice, Tbl_DetailsInvoice, Tbl_BeginCash and Tbl_EndCash come from 20250104/20250105.

-- External accounting (DA_AccConfigrations.UpdateMasterInvoice) stamps the voucher type and number.
IF COL_LENGTH('dbo.Tbl_MasterInvoice', 'TypeID') IS NULL ALTER TABLE dbo.Tbl_MasterInvoice ADD TypeID int NULL;
GO
IF COL_LENGTH('dbo.Tbl_MasterInvoice', 'VoID') IS NULL ALTER TABLE dbo.Tbl_MasterInvoice ADD VoID int NULL;
GO
-- Payment methods: Kind 0 cash, 1 card, 2 credit, 3 split, 4 delivery (Frm_Payment);
-- LegacyPayType is the PayTypeID a method stands for (1 cash, 2 credit, 3 card, 4 split).
IF OBJECT_ID(N'dbo.Tbl_PaymentMethods', N'U') IS NULL
CREATE TABLE dbo.Tbl_PaymentMethods (
    ID int NOT NULL PRIMARY KEY,
    NameAr nvarchar(100) NOT NULL,
    NameEn nvarchar(100) NULL,
    Icon nvarchar(50) NULL,
    Kind int NOT NULL DEFAULT (1),
    IsCash bit NOT NULL DEFAULT (0),
    LegacyPayType int NOT NULL DEFAULT (0),
    AccountID int NULL,
    IsActive bit NOT NULL DEFAULT (1),
    SortOrder int NOT NULL DEFAULT (0)
);
GO
IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_PaymentMethods)
BEGIN
    INSERT INTO dbo.Tbl_PaymentMethods (ID, NameAr, NameEn, Icon, Kind, IsCash, LegacyPayType, SortOrder) VALUES (1, N'نقدي', N'Cash', N'Cash', 0, 1, 1, 1);
    INSERT INTO dbo.Tbl_PaymentMethods (ID, NameAr, NameEn, Icon, Kind, IsCash, LegacyPayType, SortOrder) VALUES (2, N'فيزا', N'Card', N'Wallet', 1, 0, 3, 2);
    INSERT INTO dbo.Tbl_PaymentMethods (ID, NameAr, NameEn, Icon, Kind, IsCash, LegacyPayType, SortOrder) VALUES (3, N'آجل', N'Credit', N'Calendar', 2, 0, 2, 3);
    INSERT INTO dbo.Tbl_PaymentMethods (ID, NameAr, NameEn, Icon, Kind, IsCash, LegacyPayType, SortOrder) VALUES (4, N'متعدّد', N'Split', N'Calculator', 3, 0, 4, 4);
    INSERT INTO dbo.Tbl_PaymentMethods (ID, NameAr, NameEn, Icon, Kind, IsCash, LegacyPayType, SortOrder) VALUES (5, N'توصيل', N'Delivery', N'Delivery', 4, 0, 1, 5);
END
GO
-- One row per method an invoice was paid with (DA_PaymentMethods.SaveInvoicePayments).
IF OBJECT_ID(N'dbo.Tbl_InvoicePayments', N'U') IS NULL
BEGIN
CREATE TABLE dbo.Tbl_InvoicePayments (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    InvoiceID int NOT NULL,
    BranchID int NULL,
    MethodID int NOT NULL,
    Amount decimal(19,3) NOT NULL DEFAULT (0)
);
CREATE INDEX IX_InvoicePayments_Invoice ON dbo.Tbl_InvoicePayments (InvoiceID, BranchID);
END
GO
-- Return documents (ReturnDocumentStore makes the same tables when they are missing).
IF OBJECT_ID(N'dbo.Tbl_ReturnDocuments', N'U') IS NULL
BEGIN
CREATE TABLE dbo.Tbl_ReturnDocuments (
    ReturnID int IDENTITY(1,1) NOT NULL CONSTRAINT PK_Tbl_ReturnDocuments PRIMARY KEY,
    OriginalInvoiceID int NOT NULL,
    PointNo int NULL,
    UserID int NULL,
    ReturnDate date NOT NULL,
    UUID char(36) NOT NULL CONSTRAINT DF_RetDoc_UUID DEFAULT (LOWER(CONVERT(char(36), NEWID()))),
    TaxStatus tinyint NOT NULL CONSTRAINT DF_RetDoc_Status DEFAULT (0),
    Attempts int NOT NULL CONSTRAINT DF_RetDoc_Attempts DEFAULT (0),
    LastHttpStatus int NULL,
    LastError nvarchar(2000) NULL,
    ResponseBody nvarchar(max) NULL,
    QR_Code nvarchar(max) NULL,
    CreatedUtc datetime2(0) NOT NULL CONSTRAINT DF_RetDoc_Created DEFAULT (SYSUTCDATETIME()),
    LastAttemptUtc datetime2(0) NULL,
    AcceptedUtc datetime2(0) NULL
);
CREATE INDEX IX_RetDoc_Original ON dbo.Tbl_ReturnDocuments (OriginalInvoiceID);
CREATE INDEX IX_RetDoc_Status ON dbo.Tbl_ReturnDocuments (TaxStatus);
END
GO
IF OBJECT_ID(N'dbo.Tbl_ReturnDocumentLines', N'U') IS NULL
CREATE TABLE dbo.Tbl_ReturnDocumentLines (
    ReturnID int NOT NULL,
    IndexRow int NOT NULL,
    Barcode nvarchar(100) NULL,
    ItemDesc nvarchar(400) NULL,
    Qty decimal(19,9) NOT NULL,
    Price decimal(19,9) NOT NULL,
    TaxPer decimal(19,9) NOT NULL,
    DisVal decimal(19,9) NOT NULL CONSTRAINT DF_RetLine_Dis DEFAULT (0),
    CONSTRAINT PK_Tbl_ReturnDocumentLines PRIMARY KEY (ReturnID, IndexRow),
    CONSTRAINT FK_RetLine_Doc FOREIGN KEY (ReturnID) REFERENCES dbo.Tbl_ReturnDocuments (ReturnID)
);
GO
-- Legacy sale-return headers (DocScope.FilterInvoices for Masters.SaleReturn).
IF OBJECT_ID(N'dbo.Tbl_RMasterInvoice', N'U') IS NULL
CREATE TABLE dbo.Tbl_RMasterInvoice (
    InvoiceID int NOT NULL PRIMARY KEY,
    OriginalInvoiceID int NULL,
    InvoiceDate datetime NULL,
    BranchID int NULL,
    UserID int NULL,
    TotalValue float NOT NULL DEFAULT (0)
);
GO
-- Branch/user/point of a document (DocScope.Stamp / HiddenIds).
IF OBJECT_ID(N'dbo.Tbl_DocStamp', N'U') IS NULL
CREATE TABLE dbo.Tbl_DocStamp (
    DocType nvarchar(30) NOT NULL,
    DocID int NOT NULL,
    BranchID int NULL,
    UserID int NULL,
    PointNo int NULL,
    StampedAt datetime NOT NULL DEFAULT (GETDATE()),
    CONSTRAINT PK_Tbl_DocStamp PRIMARY KEY (DocType, DocID)
);
GO
-- Document numbering per type: one counter for the company, or one per branch (PerBranch).
IF OBJECT_ID(N'dbo.Tbl_DocNumbering', N'U') IS NULL
CREATE TABLE dbo.Tbl_DocNumbering (
    DocType nvarchar(30) NOT NULL PRIMARY KEY,
    Enabled bit NOT NULL DEFAULT (1),
    PerBranch bit NOT NULL DEFAULT (0),
    StartNo int NOT NULL DEFAULT (1),
    DefaultPrefix nvarchar(6) NULL,
    UpdatedBy int NULL,
    UpdatedAt datetime NULL
);
GO
IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_DocNumbering)
BEGIN
    INSERT INTO dbo.Tbl_DocNumbering (DocType, DefaultPrefix) VALUES (N'Sale', N'INV-');
    INSERT INTO dbo.Tbl_DocNumbering (DocType, DefaultPrefix) VALUES (N'Return', N'RET-');
    INSERT INTO dbo.Tbl_DocNumbering (DocType, DefaultPrefix) VALUES (N'Purchase', N'PUR-');
    INSERT INTO dbo.Tbl_DocNumbering (DocType, DefaultPrefix) VALUES (N'PurchaseReturn', N'PRT-');
    INSERT INTO dbo.Tbl_DocNumbering (DocType, DefaultPrefix) VALUES (N'PurchaseOrder', N'PO-');
    INSERT INTO dbo.Tbl_DocNumbering (DocType, DefaultPrefix) VALUES (N'PurchaseRequest', N'PR-');
    INSERT INTO dbo.Tbl_DocNumbering (DocType, DefaultPrefix) VALUES (N'Rfq', N'RFQ-');
    INSERT INTO dbo.Tbl_DocNumbering (DocType, DefaultPrefix) VALUES (N'SupplierQuote', N'SQ-');
    INSERT INTO dbo.Tbl_DocNumbering (DocType, DefaultPrefix) VALUES (N'GoodsReceipt', N'GRN-');
    INSERT INTO dbo.Tbl_DocNumbering (DocType, DefaultPrefix) VALUES (N'Receipt', N'RCV-');
    INSERT INTO dbo.Tbl_DocNumbering (DocType, DefaultPrefix) VALUES (N'Payment', N'PAY-');
    INSERT INTO dbo.Tbl_DocNumbering (DocType, DefaultPrefix) VALUES (N'Expense', N'EXP-');
    INSERT INTO dbo.Tbl_DocNumbering (DocType, DefaultPrefix) VALUES (N'Journal', N'JV-');
    INSERT INTO dbo.Tbl_DocNumbering (DocType, DefaultPrefix) VALUES (N'StockCount', N'CNT-');
    INSERT INTO dbo.Tbl_DocNumbering (DocType, DefaultPrefix) VALUES (N'Transfer', N'TRF-');
END
GO
IF OBJECT_ID(N'dbo.Tbl_DocNumberPrefix', N'U') IS NULL
CREATE TABLE dbo.Tbl_DocNumberPrefix (
    DocType nvarchar(30) NOT NULL,
    BranchID int NOT NULL,
    Prefix nvarchar(10) NOT NULL,
    CONSTRAINT PK_Tbl_DocNumberPrefix PRIMARY KEY (DocType, BranchID)
);
GO
-- The numbers handed out: CounterBranch is the branch whose counter gave the number (0 = company).
IF OBJECT_ID(N'dbo.Tbl_DocNumbers', N'U') IS NULL
BEGIN
CREATE TABLE dbo.Tbl_DocNumbers (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    DocType nvarchar(30) NOT NULL,
    SourceID bigint NOT NULL,
    CounterBranch int NOT NULL DEFAULT (0),
    DocNo int NOT NULL,
    DocPrefix nvarchar(10) NULL,
    IssuedAt datetime NOT NULL DEFAULT (GETDATE())
);
CREATE INDEX IX_DocNumbers_Source ON dbo.Tbl_DocNumbers (DocType, SourceID);
CREATE INDEX IX_DocNumbers_Counter ON dbo.Tbl_DocNumbers (DocType, CounterBranch, DocNo);
END
GO
-- Quantity offers (Frm_QuantityOffers, OfferEngine). TargetType 1 items, 2 group, 3 all items.
IF OBJECT_ID(N'dbo.Tbl_OfferRules', N'U') IS NULL
CREATE TABLE dbo.Tbl_OfferRules (
    RuleID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Name nvarchar(200) NOT NULL,
    TargetType int NOT NULL DEFAULT (1),
    GroupID int NULL,
    QtyMode int NOT NULL DEFAULT (1),
    FreeFrom int NOT NULL DEFAULT (1),
    StartDate datetime NOT NULL,
    EndDate datetime NOT NULL,
    BranchID int NULL,
    StoreID int NULL,
    Priority int NOT NULL DEFAULT (0),
    PercentScope int NOT NULL DEFAULT (1),
    IsActive bit NOT NULL DEFAULT (1),
    CreatedBy int NULL,
    UpdatedAt datetime NOT NULL DEFAULT (GETDATE())
);
GO
-- TierType 1 unit price, 2 percent, 3 free pieces, 4 X pieces for a price.
IF OBJECT_ID(N'dbo.Tbl_OfferTiers', N'U') IS NULL
CREATE TABLE dbo.Tbl_OfferTiers (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RuleID int NOT NULL,
    FromQty decimal(19,3) NOT NULL,
    ToQty decimal(19,3) NULL,
    TierType int NOT NULL,
    Value decimal(19,3) NOT NULL
);
GO
IF OBJECT_ID(N'dbo.Tbl_OfferItems', N'U') IS NULL
CREATE TABLE dbo.Tbl_OfferItems (
    RuleID int NOT NULL,
    Barcode nvarchar(100) NOT NULL,
    CONSTRAINT PK_Tbl_OfferItems PRIMARY KEY (RuleID, Barcode)
);
GO
