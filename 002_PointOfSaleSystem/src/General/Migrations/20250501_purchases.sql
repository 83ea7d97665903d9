-- Purchases: invoice and return headers and lines (one header table for every purchase document:
-- PurchaseTypeID 1 invoice, 2 return, 3 request, 4 RFQ, 5 supplier quotation, 6 order, 7 goods
-- receipt), held purchases, the stock a saved document has put into the stores, and the
-- procedures of the purchase screen, its search and the purchase reports.

IF OBJECT_ID(N'dbo.Tbl_MasterPurchase', N'U') IS NULL
BEGIN
CREATE TABLE dbo.Tbl_MasterPurchase (
    InvoiceID int NOT NULL PRIMARY KEY,
    InvoiceDate datetime NOT NULL,
    InvoiceTime datetime NULL,
    PrintNo int NULL,
    UserID int NULL,
    PointNo int NULL,
    CompanyID int NULL,
    BranchID int NULL,
    StoreID int NULL,
    SupplierID int NULL,
    [Year] int NULL,
    InvoiceWithTax int NULL,
    TotalValue float NOT NULL DEFAULT (0),
    PurchaseTypeID int NOT NULL DEFAULT (1),
    SupplierInvoiceNumber nvarchar(100) NULL,
    Note nvarchar(1000) NULL,
    ChangeValue float NOT NULL DEFAULT (0),
    ReceivedStore int NULL,
    Recycle bit NOT NULL DEFAULT (0),
    CurrancyID int NULL,
    DocStatus int NOT NULL DEFAULT (0),
    RequesterUserID int NULL,
    DepartmentName nvarchar(200) NULL,
    Priority int NULL,
    RequiredDate datetime NULL,
    PaymentTerms nvarchar(400) NULL,
    DeliveryTerms nvarchar(400) NULL,
    ExpectedDeliveryDate datetime NULL,
    SourceInvoiceID int NULL,
    SourceTypeID int NULL,
    ApprovedLevel int NOT NULL DEFAULT (0),
    RejectReason nvarchar(1000) NULL,
    SubmittedAt datetime NULL,
    CreatedAt datetime NOT NULL DEFAULT (GETDATE())
);
CREATE INDEX IX_MasterPurchase_Type ON dbo.Tbl_MasterPurchase (PurchaseTypeID, InvoiceDate);
END
GO
IF OBJECT_ID(N'dbo.Tbl_DetailsPurchase', N'U') IS NULL
BEGIN
CREATE TABLE dbo.Tbl_DetailsPurchase (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    SInvoiceID int NOT NULL,
    ProductBarcode nvarchar(100) NOT NULL,
    UnitPrice float NULL,
    Qty float NOT NULL DEFAULT (0),
    Cost float NOT NULL DEFAULT (0),
    DiscountPer float NOT NULL DEFAULT (0),
    TaxPer float NOT NULL DEFAULT (0),
    serial bit NULL,
    PtoductsDesc nvarchar(400) NULL,
    ServicePer float NOT NULL DEFAULT (0),
    GroupID int NULL,
    SellPrice float NOT NULL DEFAULT (0),
    IndexRow int NULL,
    ExpiryDate datetime NULL,
    Bouns float NOT NULL DEFAULT (0),
    TaxValue float NOT NULL DEFAULT (0),
    DiscountValue float NOT NULL DEFAULT (0),
    Total float NULL,
    FirstCost float NOT NULL DEFAULT (0),
    LastCost float NOT NULL DEFAULT (0),
    ItemCost float NOT NULL DEFAULT (0),
    Recycle bit NOT NULL DEFAULT (0),
    LineStoreID int NULL,
    LineRequiredDate datetime NULL,
    SourceIndexRow int NULL,
    ReceivedQty float NOT NULL DEFAULT (0),
    InvoicedQty float NOT NULL DEFAULT (0)
);
CREATE INDEX IX_DetailsPurchase_Invoice ON dbo.Tbl_DetailsPurchase (SInvoiceID, IndexRow);
END
GO
-- The stock a saved purchase, return or posted goods receipt has put into (or taken out of) each
-- store, so that a save, an edit or a delete takes back exactly what was applied before.
IF OBJECT_ID(N'dbo.Tbl_PurchaseStock', N'U') IS NULL
CREATE TABLE dbo.Tbl_PurchaseStock (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    InvoiceID int NOT NULL,
    BarcodeNo nvarchar(100) NOT NULL,
    StoreID int NOT NULL,
    Qty float NOT NULL,
    UserID int NULL,
    AppliedAt datetime NOT NULL DEFAULT (GETDATE())
);
GO
IF OBJECT_ID(N'dbo.Tbl_PurchaseHoldInvoice', N'U') IS NULL
CREATE TABLE dbo.Tbl_PurchaseHoldInvoice (
    ID nvarchar(20) NOT NULL PRIMARY KEY,
    HoldStatus bit NOT NULL DEFAULT (0),
    StoreID int NULL,
    SupplierID int NULL,
    Total float NOT NULL DEFAULT (0)
);
GO
IF OBJECT_ID(N'dbo.Tbl_PurchaseDetailsHold', N'U') IS NULL
CREATE TABLE dbo.Tbl_PurchaseDetailsHold (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    SInvoiceID nvarchar(20) NOT NULL,
    ProductBarcode nvarchar(100) NOT NULL,
    UnitPrice float NOT NULL DEFAULT (0),
    Qty float NOT NULL DEFAULT (0),
    Cost float NOT NULL DEFAULT (0),
    DiscountPer float NOT NULL DEFAULT (0),
    TaxPer float NOT NULL DEFAULT (0),
    serial bit NULL,
    PtoductsDesc nvarchar(400) NULL,
    ServicePer float NOT NULL DEFAULT (0),
    GroupID int NULL,
    SellPrice float NOT NULL DEFAULT (0),
    IndexRow int NULL,
    ExpiryDate datetime NULL,
    Bouns float NOT NULL DEFAULT (0),
    TaxValue float NOT NULL DEFAULT (0),
    DiscountValue float NOT NULL DEFAULT (0),
    Total float NOT NULL DEFAULT (0),
    FirstCost float NOT NULL DEFAULT (0),
    LastCost float NOT NULL DEFAULT (0),
    ItemCost float NOT NULL DEFAULT (0),
    Recycle bit NOT NULL DEFAULT (0)
);
GO
-- Purchase invoice headers (and every other purchase document: the number is shared).
CREATE OR ALTER PROCEDURE dbo.SP_MasterPurchase
    @Type nvarchar(50),
    @InvoiceID int = NULL,
    @InvoiceDate datetime = NULL,
    @InvoiceTime datetime = NULL,
    @PrintNo int = 0,
    @UserID int = NULL,
    @PointNo int = NULL,
    @CompanyID int = NULL,
    @BranchID int = NULL,
    @StoreID int = NULL,
    @SupplierID int = NULL,
    @Year int = NULL,
    @InvoiceWithTax int = NULL,
    @TotalValue float = 0,
    @PurchaseTypeID int = 1,
    @SupplierInvoiceNumber nvarchar(100) = NULL,
    @Note nvarchar(1000) = NULL,
    @ChangeValue float = 0,
    @ReceivedStore int = NULL,
    @CurrancyID int = NULL,
    @FromDate datetime = NULL,
    @ToDate datetime = NULL,
    @Like1 nvarchar(200) = NULL,
    @Search nvarchar(200) = NULL,
    @isWithTax bit = NULL,
    @Language int = 0,
    @Branch int = -1
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'GetMaxID'
    BEGIN
        SELECT ISNULL(MAX(InvoiceID), 0) + 1 FROM dbo.Tbl_MasterPurchase;
        RETURN;
    END
    IF @Type = N'Insert'
    BEGIN
        DECLARE @id int;
        SELECT @id = ISNULL(MAX(InvoiceID), 0) + 1 FROM dbo.Tbl_MasterPurchase;
        INSERT INTO dbo.Tbl_MasterPurchase (InvoiceID, InvoiceDate, InvoiceTime, PrintNo, UserID, PointNo, CompanyID,
            BranchID, StoreID, SupplierID, [Year], InvoiceWithTax, TotalValue, PurchaseTypeID, SupplierInvoiceNumber,
            Note, ChangeValue, ReceivedStore, CurrancyID, RequesterUserID)
        VALUES (@id, ISNULL(@InvoiceDate, GETDATE()), @InvoiceTime, @PrintNo, @UserID, @PointNo, @CompanyID,
            @BranchID, @StoreID, @SupplierID, @Year, @InvoiceWithTax, ISNULL(@TotalValue, 0), ISNULL(@PurchaseTypeID, 1),
            @SupplierInvoiceNumber, @Note, ISNULL(@ChangeValue, 0), @ReceivedStore, @CurrancyID, @UserID);
        SELECT @id;
        RETURN;
    END
    IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_MasterPurchase SET InvoiceDate = ISNULL(@InvoiceDate, InvoiceDate), InvoiceTime = @InvoiceTime,
            PrintNo = @PrintNo, UserID = @UserID, PointNo = @PointNo, CompanyID = @CompanyID, BranchID = @BranchID,
            StoreID = @StoreID, SupplierID = @SupplierID, [Year] = @Year, InvoiceWithTax = @InvoiceWithTax,
            TotalValue = ISNULL(@TotalValue, 0), PurchaseTypeID = ISNULL(@PurchaseTypeID, PurchaseTypeID),
            SupplierInvoiceNumber = @SupplierInvoiceNumber, Note = @Note, ChangeValue = ISNULL(@ChangeValue, 0),
            ReceivedStore = @ReceivedStore, CurrancyID = @CurrancyID
        WHERE InvoiceID = @InvoiceID;
        SELECT @@ROWCOUNT;
        RETURN;
    END
    IF @Type = N'SelectByInvoiceID'
    BEGIN
        SELECT * FROM dbo.Tbl_MasterPurchase WHERE InvoiceID = @InvoiceID AND Recycle = 0;
        RETURN;
    END
    IF @Type = N'GetInvoiceByInvoiceSearch'
    BEGIN
        -- Invoices and returns of the period; @Like1 matches the number, the supplier's invoice
        -- number or the supplier; @isWithTax 1 lists tax invoices (InvoiceWithTax 2), 0 the others.
        SELECT m.InvoiceID, m.InvoiceDate, m.InvoiceTime, m.PrintNo, m.UserID, u.UserName, m.PointNo, m.CompanyID,
            m.BranchID, m.StoreID, m.SupplierID, s.SuppName AS SupplierName, m.[Year], m.InvoiceWithTax, m.PurchaseTypeID,
            m.SupplierInvoiceNumber, m.Note, m.TotalValue, m.ChangeValue, m.ReceivedStore, m.Recycle, m.CurrancyID,
            c.ArEnCurrencyName AS CoinType
        FROM dbo.Tbl_MasterPurchase m
        LEFT JOIN dbo.Tbl_Suppliers s ON s.ID = m.SupplierID
        LEFT JOIN dbo.Tbl_Gen_Users u ON u.ID = m.UserID
        LEFT JOIN dbo.Tbl_Coins c ON c.ID = m.CurrancyID
        WHERE m.Recycle = 0 AND m.PurchaseTypeID IN (1, 2)
            AND (@FromDate IS NULL OR m.InvoiceDate >= CAST(CAST(@FromDate AS date) AS datetime))
            AND (@ToDate IS NULL OR m.InvoiceDate < DATEADD(DAY, 1, CAST(CAST(@ToDate AS date) AS datetime)))
            AND (@isWithTax IS NULL OR ISNULL(m.InvoiceWithTax, 2) = CASE WHEN @isWithTax = 1 THEN 2 ELSE 1 END)
            AND (ISNULL(@Branch, -1) <= 0 OR m.BranchID = @Branch)
            AND (ISNULL(@Like1, N'') = N'' OR CAST(m.InvoiceID AS nvarchar(20)) = @Like1
                 OR m.SupplierInvoiceNumber LIKE N'%' + @Like1 + N'%' OR s.SuppName LIKE N'%' + @Like1 + N'%')
        ORDER BY m.InvoiceID DESC;
        RETURN;
    END
    IF @Type = N'GetProductsBySupplierInvoiceNumberSearch'
    BEGIN
        DECLARE @sin nvarchar(200);
        SET @sin = COALESCE(NULLIF(@Search, N''), NULLIF(@Like1, N''), @SupplierInvoiceNumber);
        SELECT d.SInvoiceID, p.ID, d.ProductBarcode, d.PtoductsDesc, d.Qty, d.ItemCost, d.DiscountPer, d.DiscountValue,
            ISNULL((SELECT TOP 1 t.ID FROM dbo.Tbl_Tax t WHERE ABS(t.TaxValue - d.TaxPer * 100) < 0.001 ORDER BY t.ID), 1) AS TaxPer,
            d.TaxValue, d.SellPrice, d.Bouns, d.Total, d.FirstCost, d.LastCost, d.Cost, d.UnitPrice, d.serial, d.ServicePer,
            d.GroupID, d.IndexRow, d.ExpiryDate, d.Recycle
        FROM dbo.Tbl_DetailsPurchase d
        JOIN dbo.Tbl_MasterPurchase m ON m.InvoiceID = d.SInvoiceID
        LEFT JOIN dbo.Tbl_Products p ON p.ProductBarcode = d.ProductBarcode
        WHERE m.Recycle = 0 AND d.Recycle = 0 AND m.PurchaseTypeID IN (1, 2) AND m.SupplierInvoiceNumber = @sin
        ORDER BY d.SInvoiceID, d.IndexRow;
        RETURN;
    END
    IF @Type = N'PrintInvoice'
    BEGIN
        SELECT m.InvoiceID, m.InvoiceDate, m.InvoiceTime, m.PrintNo, m.UserID, m.PointNo, m.CompanyID, m.BranchID,
            m.StoreID, m.SupplierID, m.[Year], m.InvoiceWithTax, m.PurchaseTypeID, m.SupplierInvoiceNumber, m.Note,
            m.TotalValue, m.ChangeValue, m.ReceivedStore, m.Recycle, m.CurrancyID, u.UserName, s.SuppName,
            c.ArEnCurrencyName AS CoinType
        FROM dbo.Tbl_MasterPurchase m
        LEFT JOIN dbo.Tbl_Suppliers s ON s.ID = m.SupplierID
        LEFT JOIN dbo.Tbl_Gen_Users u ON u.ID = m.UserID
        LEFT JOIN dbo.Tbl_Coins c ON c.ID = m.CurrancyID
        WHERE m.InvoiceID = @InvoiceID;
        SELECT SInvoiceID, ProductBarcode, UnitPrice, Qty, Cost, DiscountPer, TaxPer, serial, PtoductsDesc, ServicePer,
            GroupID, SellPrice, IndexRow, ExpiryDate, Bouns, Recycle, TaxValue, DiscountValue, Total, FirstCost, LastCost, ItemCost
        FROM dbo.Tbl_DetailsPurchase WHERE SInvoiceID = @InvoiceID AND Recycle = 0 ORDER BY IndexRow;
        RETURN;
    END
END
GO
-- Purchase invoice lines. Update writes the line of the same IndexRow (adding it when missing).
-- SelectBySInvoiceID gives the purchase grid's columns: ID is the item's ID and TaxPer the tax's ID.
CREATE OR ALTER PROCEDURE dbo.SP_DetailsPurchase
    @Type nvarchar(50),
    @SInvoiceID int = NULL,
    @ProductBarcode nvarchar(100) = NULL,
    @UnitPrice float = 0,
    @Qty float = 0,
    @Cost float = 0,
    @DiscountPer float = 0,
    @TaxPer float = 0,
    @serial bit = NULL,
    @PtoductsDesc nvarchar(400) = NULL,
    @ServicePer float = 0,
    @GroupID int = NULL,
    @SellPrice float = 0,
    @IndexRow int = NULL,
    @ExpiryDate datetime = NULL,
    @Bouns float = 0,
    @TaxValue float = 0,
    @DiscountValue float = 0,
    @Total float = 0,
    @FirstCost float = 0,
    @LastCost float = 0,
    @ItemCost float = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_DetailsPurchase SET ProductBarcode = @ProductBarcode, UnitPrice = @UnitPrice, Qty = @Qty,
            Cost = @Cost, DiscountPer = @DiscountPer, TaxPer = @TaxPer, serial = @serial, PtoductsDesc = @PtoductsDesc,
            ServicePer = @ServicePer, GroupID = @GroupID, SellPrice = @SellPrice, ExpiryDate = @ExpiryDate,
            Bouns = ISNULL(@Bouns, 0), TaxValue = @TaxValue, DiscountValue = @DiscountValue, Total = @Total,
            FirstCost = @FirstCost, LastCost = @LastCost, ItemCost = @ItemCost, Recycle = 0
        WHERE SInvoiceID = @SInvoiceID AND IndexRow = @IndexRow;
        IF @@ROWCOUNT > 0
        BEGIN
            SELECT 1;
            RETURN;
        END
        SET @Type = N'Insert';
    END
    IF @Type = N'Insert'
    BEGIN
        IF @Qty IS NULL OR @Qty <= 0
        BEGIN
            RAISERROR(N'كمية السطر يجب أن تكون أكبر من صفر.', 16, 1);
            RETURN;
        END
        INSERT INTO dbo.Tbl_DetailsPurchase (SInvoiceID, ProductBarcode, UnitPrice, Qty, Cost, DiscountPer, TaxPer, serial,
            PtoductsDesc, ServicePer, GroupID, SellPrice, IndexRow, ExpiryDate, Bouns, TaxValue, DiscountValue, Total,
            FirstCost, LastCost, ItemCost)
        VALUES (@SInvoiceID, @ProductBarcode, @UnitPrice, @Qty, @Cost, @DiscountPer, @TaxPer, @serial,
            @PtoductsDesc, @ServicePer, @GroupID, @SellPrice, @IndexRow, @ExpiryDate, ISNULL(@Bouns, 0), @TaxValue,
            @DiscountValue, @Total, @FirstCost, @LastCost, @ItemCost);
        SELECT 1;
        RETURN;
    END
    IF @Type = N'SelectBySInvoiceID'
    BEGIN
        SELECT d.SInvoiceID, ISNULL(p.ID, 0) AS ID, d.ProductBarcode, d.PtoductsDesc, d.Qty, d.ItemCost, d.DiscountPer,
            d.DiscountValue,
            ISNULL((SELECT TOP 1 t.ID FROM dbo.Tbl_Tax t WHERE ABS(t.TaxValue - d.TaxPer * 100) < 0.001 ORDER BY t.ID), 1) AS TaxPer,
            d.TaxPer AS TaxPer1, d.TaxValue, d.SellPrice, d.Bouns, d.Total, d.FirstCost, d.LastCost, d.Cost, d.UnitPrice,
            d.serial, d.ServicePer, d.GroupID, d.IndexRow, d.ExpiryDate, d.Recycle
        FROM dbo.Tbl_DetailsPurchase d
        LEFT JOIN dbo.Tbl_Products p ON p.ProductBarcode = d.ProductBarcode
        WHERE d.SInvoiceID = @SInvoiceID AND d.Recycle = 0
        ORDER BY d.IndexRow;
        RETURN;
    END
END
GO
-- Takes back the stock a document applied before (Tbl_PurchaseStock) and applies its live lines
-- again: invoices and posted goods receipts add to the line's store, returns take out of it.
-- A deleted (Recycle) or cancelled document applies nothing. As everywhere, the cashier's main store
-- (Tbl_Stores.IsMasterCasher) keeps its stock in Tbl_Products.Qty, every other store in Tbl_MultiStore.
CREATE OR ALTER PROCEDURE dbo.SP_Purchase_StockApply
    @InvoiceID int,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @type int, @store int, @recycle bit, @dir int, @pass int, @po int;
    SELECT @type = PurchaseTypeID, @store = StoreID, @recycle = CASE WHEN DocStatus = 4 THEN 1 ELSE Recycle END, @po = CASE WHEN SourceTypeID = 6 THEN SourceInvoiceID END
    FROM dbo.Tbl_MasterPurchase WHERE InvoiceID = @InvoiceID;
    -- An order's invoiced quantities are those of its live invoices (made from it or from its receipts) as saved,
    -- and it is Invoiced (8) while they cover it, else received as its receipts left it.
    IF @type = 1 AND @po IS NOT NULL
    BEGIN
        UPDATE dbo.Tbl_DetailsPurchase SET InvoicedQty = ISNULL((SELECT SUM(i.Qty) FROM dbo.Tbl_DetailsPurchase i JOIN dbo.Tbl_MasterPurchase im
                ON im.InvoiceID = i.SInvoiceID AND im.PurchaseTypeID = 1 AND im.Recycle = 0 WHERE i.Recycle = 0 AND i.ProductBarcode = dbo.Tbl_DetailsPurchase.ProductBarcode
                AND ((im.SourceTypeID = 6 AND im.SourceInvoiceID = @po) OR (im.SourceTypeID = 7 AND im.SourceInvoiceID IN
                    (SELECT g.InvoiceID FROM dbo.Tbl_MasterPurchase g WHERE g.SourceTypeID = 6 AND g.SourceInvoiceID = @po)))), 0)
        WHERE SInvoiceID = @po;
        UPDATE dbo.Tbl_MasterPurchase SET DocStatus = CASE WHEN NOT EXISTS (SELECT 1 FROM dbo.Tbl_DetailsPurchase WHERE SInvoiceID = @po AND Recycle = 0 AND InvoicedQty < Qty) THEN 8
                WHEN DocStatus <> 8 THEN DocStatus
                WHEN NOT EXISTS (SELECT 1 FROM dbo.Tbl_DetailsPurchase WHERE SInvoiceID = @po AND Recycle = 0 AND ReceivedQty < Qty) THEN 7
                WHEN EXISTS (SELECT 1 FROM dbo.Tbl_DetailsPurchase WHERE SInvoiceID = @po AND ReceivedQty > 0) THEN 6 ELSE 2 END
        WHERE InvoiceID = @po AND DocStatus IN (2, 5, 6, 7, 8);
    END
    -- Pass 1 takes back what was applied (sign -1), pass 2 applies the document as it is now.
    SET @pass = 1;
    WHILE @pass <= 2
    BEGIN
        IF @pass = 2
        BEGIN
            DELETE FROM dbo.Tbl_PurchaseStock WHERE InvoiceID = @InvoiceID;
            SET @dir = CASE WHEN @type IN (1, 7) THEN 1 WHEN @type = 2 THEN -1 ELSE 0 END;
            IF @type IS NULL OR @recycle = 1 OR @dir = 0
                RETURN;
            INSERT INTO dbo.Tbl_PurchaseStock (InvoiceID, BarcodeNo, StoreID, Qty, UserID)
            SELECT @InvoiceID, d.ProductBarcode, ISNULL(d.LineStoreID, @store), @dir * SUM(d.Qty + CASE WHEN d.Bouns > 0 THEN d.Bouns ELSE 0 END), @UserID
            FROM dbo.Tbl_DetailsPurchase d
            WHERE d.SInvoiceID = @InvoiceID AND d.Recycle = 0 AND ISNULL(d.LineStoreID, @store) IS NOT NULL
            GROUP BY d.ProductBarcode, ISNULL(d.LineStoreID, @store);
            -- An invoice of an order brings in only what the order's invoices (this one counted) take beyond its
            -- posted receipts, which stocked the rest; at most its own quantity.
            IF @type = 1 AND @po IS NOT NULL
                UPDATE a SET Qty = CASE WHEN r.Rest >= 0 THEN 0 WHEN r.Rest + a.Qty <= 0 THEN a.Qty ELSE -r.Rest END
                FROM dbo.Tbl_PurchaseStock a JOIN (SELECT ProductBarcode, SUM(ReceivedQty - InvoicedQty) AS Rest FROM dbo.Tbl_DetailsPurchase
                    WHERE SInvoiceID = @po AND Recycle = 0 GROUP BY ProductBarcode) r ON r.ProductBarcode = a.BarcodeNo
                WHERE a.InvoiceID = @InvoiceID;
            INSERT INTO dbo.Tbl_MultiStore (BarcodeNo, StoreID, Quantity, FirstCost, LastCost, Cost)
            SELECT a.BarcodeNo, a.StoreID, 0, 0, 0, 0 FROM dbo.Tbl_PurchaseStock a
            WHERE a.InvoiceID = @InvoiceID
                AND NOT EXISTS (SELECT 1 FROM dbo.Tbl_Stores s WHERE s.ID = a.StoreID AND s.IsMasterCasher = 1)
                AND NOT EXISTS (SELECT 1 FROM dbo.Tbl_MultiStore m WHERE m.BarcodeNo = a.BarcodeNo AND m.StoreID = a.StoreID);
        END
        UPDATE dbo.Tbl_MultiStore SET Quantity = Quantity + CASE WHEN @pass = 1 THEN -1 ELSE 1 END * ISNULL((SELECT SUM(a.Qty) FROM dbo.Tbl_PurchaseStock a
                WHERE a.InvoiceID = @InvoiceID AND a.BarcodeNo = dbo.Tbl_MultiStore.BarcodeNo AND a.StoreID = dbo.Tbl_MultiStore.StoreID), 0)
        WHERE EXISTS (SELECT 1 FROM dbo.Tbl_PurchaseStock a WHERE a.InvoiceID = @InvoiceID
                AND a.BarcodeNo = dbo.Tbl_MultiStore.BarcodeNo AND a.StoreID = dbo.Tbl_MultiStore.StoreID)
            AND NOT EXISTS (SELECT 1 FROM dbo.Tbl_Stores s WHERE s.ID = dbo.Tbl_MultiStore.StoreID AND s.IsMasterCasher = 1);
        UPDATE dbo.Tbl_Products SET Qty = Qty + CASE WHEN @pass = 1 THEN -1 ELSE 1 END * ISNULL((SELECT SUM(a.Qty) FROM dbo.Tbl_PurchaseStock a
                JOIN dbo.Tbl_Stores s ON s.ID = a.StoreID AND s.IsMasterCasher = 1
                WHERE a.InvoiceID = @InvoiceID AND a.BarcodeNo = dbo.Tbl_Products.ProductBarcode), 0)
        WHERE EXISTS (SELECT 1 FROM dbo.Tbl_PurchaseStock a JOIN dbo.Tbl_Stores s ON s.ID = a.StoreID AND s.IsMasterCasher = 1
                WHERE a.InvoiceID = @InvoiceID AND a.BarcodeNo = dbo.Tbl_Products.ProductBarcode);
        SET @pass = @pass + 1;
    END
    -- An invoice's unit cost becomes the item's last cost: in the store, and the item's final cost.
    IF @type = 1
    BEGIN
        UPDATE dbo.Tbl_MultiStore SET LastCost = (SELECT TOP 1 d.ItemCost FROM dbo.Tbl_DetailsPurchase d
                WHERE d.SInvoiceID = @InvoiceID AND d.Recycle = 0 AND d.ProductBarcode = dbo.Tbl_MultiStore.BarcodeNo AND d.ItemCost > 0
                ORDER BY d.IndexRow DESC)
        WHERE EXISTS (SELECT 1 FROM dbo.Tbl_DetailsPurchase d WHERE d.SInvoiceID = @InvoiceID AND d.Recycle = 0
                AND d.ProductBarcode = dbo.Tbl_MultiStore.BarcodeNo AND d.ItemCost > 0
                AND ISNULL(d.LineStoreID, @store) = dbo.Tbl_MultiStore.StoreID);
        UPDATE dbo.Tbl_Products SET FinalCost = (SELECT TOP 1 d.ItemCost FROM dbo.Tbl_DetailsPurchase d
                WHERE d.SInvoiceID = @InvoiceID AND d.Recycle = 0 AND d.ProductBarcode = dbo.Tbl_Products.ProductBarcode AND d.ItemCost > 0
                ORDER BY d.IndexRow DESC)
        WHERE EXISTS (SELECT 1 FROM dbo.Tbl_DetailsPurchase d WHERE d.SInvoiceID = @InvoiceID AND d.Recycle = 0
                AND d.ProductBarcode = dbo.Tbl_Products.ProductBarcode AND d.ItemCost > 0);
    END
END
GO
-- Before an edit: a document whose applied stock was never recorded gets its current lines
-- recorded, so that the apply after the edit takes them back.
CREATE OR ALTER PROCEDURE dbo.SP_Purchase_StockCapture
    @InvoiceID int
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @type int, @store int;
    SELECT @type = PurchaseTypeID, @store = StoreID FROM dbo.Tbl_MasterPurchase WHERE InvoiceID = @InvoiceID AND Recycle = 0;
    IF @type IS NULL OR @type NOT IN (1, 2) OR EXISTS (SELECT 1 FROM dbo.Tbl_PurchaseStock WHERE InvoiceID = @InvoiceID)
        RETURN;
    INSERT INTO dbo.Tbl_PurchaseStock (InvoiceID, BarcodeNo, StoreID, Qty)
    SELECT @InvoiceID, d.ProductBarcode, ISNULL(d.LineStoreID, @store),
        CASE WHEN @type = 2 THEN -1 ELSE 1 END * SUM(d.Qty + CASE WHEN d.Bouns > 0 THEN d.Bouns ELSE 0 END)
    FROM dbo.Tbl_DetailsPurchase d
    WHERE d.SInvoiceID = @InvoiceID AND d.Recycle = 0 AND ISNULL(d.LineStoreID, @store) IS NOT NULL
    GROUP BY d.ProductBarcode, ISNULL(d.LineStoreID, @store);
END
GO
-- Deletes an invoice or return: its stock is taken back, header and lines are marked Recycle,
-- and an order it was linked to counts its quantities as not invoiced again.
CREATE OR ALTER PROCEDURE dbo.SP_Purchase_Delete
    @InvoiceID int,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @type int, @po int;
    SELECT @type = PurchaseTypeID, @po = CASE WHEN SourceTypeID = 6 THEN SourceInvoiceID END
    FROM dbo.Tbl_MasterPurchase WHERE InvoiceID = @InvoiceID AND Recycle = 0;
    IF @type IS NULL OR @type NOT IN (1, 2)
    BEGIN
        SELECT N'NOT_FOUND' AS Result, @type AS PurchaseTypeID;
        RETURN;
    END
    UPDATE dbo.Tbl_MasterPurchase SET Recycle = 1 WHERE InvoiceID = @InvoiceID;
    EXEC dbo.SP_Purchase_StockApply @InvoiceID, @UserID;
    UPDATE dbo.Tbl_DetailsPurchase SET Recycle = 1 WHERE SInvoiceID = @InvoiceID;
    SELECT N'DELETED' AS Result, @type AS PurchaseTypeID;
END
GO
-- The header of one purchase document; type 1 also finds returns (the purchase screen asks with 1).
CREATE OR ALTER PROCEDURE dbo.SP_PurchaseInvoiceHeader
    @InvoiceID int,
    @TypeID int = 1
AS
BEGIN
    SET NOCOUNT ON;
    SELECT m.InvoiceID, m.PurchaseTypeID, m.PointNo, m.SupplierID, m.UserID, m.BranchID, m.StoreID, m.CurrancyID,
        m.InvoiceDate, m.SupplierInvoiceNumber, m.InvoiceWithTax, m.TotalValue, m.Note
    FROM dbo.Tbl_MasterPurchase m
    WHERE m.InvoiceID = @InvoiceID AND m.Recycle = 0
        AND (m.PurchaseTypeID = @TypeID OR (@TypeID IN (1, 2) AND m.PurchaseTypeID IN (1, 2)));
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_PurchaseHoldInvoice
    @Type nvarchar(50),
    @ID nvarchar(20) = NULL,
    @HoldStatus bit = 1,
    @StoreID int = NULL,
    @SupplierID int = NULL,
    @Total float = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'Insert'
    BEGIN
        DECLARE @n int;
        SET @n = 1 + ISNULL((SELECT MAX(TRY_CAST(ID AS int)) FROM dbo.Tbl_PurchaseHoldInvoice), 0);
        INSERT INTO dbo.Tbl_PurchaseHoldInvoice (ID, HoldStatus, StoreID, SupplierID, Total)
        VALUES (CONVERT(nvarchar(20), @n), ISNULL(@HoldStatus, 1), @StoreID, @SupplierID, ISNULL(@Total, 0));
        SELECT CONVERT(nvarchar(20), @n);
        RETURN;
    END
    IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_PurchaseHoldInvoice SET HoldStatus = ISNULL(@HoldStatus, 0), StoreID = @StoreID,
            SupplierID = @SupplierID, Total = ISNULL(@Total, 0)
        WHERE ID = @ID;
        SELECT @@ROWCOUNT;
        RETURN;
    END
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_PurchaseDetailsHold
    @Type nvarchar(50),
    @SInvoiceID nvarchar(20) = NULL,
    @ProductBarcode nvarchar(100) = NULL,
    @UnitPrice float = 0,
    @Qty float = 0,
    @Cost float = 0,
    @DiscountPer float = 0,
    @TaxPer float = 0,
    @serial bit = NULL,
    @PtoductsDesc nvarchar(400) = NULL,
    @ServicePer float = 0,
    @GroupID int = NULL,
    @SellPrice float = 0,
    @IndexRow int = NULL,
    @ExpiryDate datetime = NULL,
    @Bouns float = 0,
    @TaxValue float = 0,
    @DiscountValue float = 0,
    @Total float = 0,
    @FirstCost float = 0,
    @LastCost float = 0,
    @ItemCost float = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'Delete'
    BEGIN
        DELETE FROM dbo.Tbl_PurchaseDetailsHold WHERE SInvoiceID = @SInvoiceID;
        SELECT @@ROWCOUNT;
        RETURN;
    END
    IF @Type = N'Insert'
    BEGIN
        INSERT INTO dbo.Tbl_PurchaseDetailsHold (SInvoiceID, ProductBarcode, UnitPrice, Qty, Cost, DiscountPer, TaxPer,
            serial, PtoductsDesc, ServicePer, GroupID, SellPrice, IndexRow, ExpiryDate, Bouns, TaxValue, DiscountValue,
            Total, FirstCost, LastCost, ItemCost)
        VALUES (@SInvoiceID, @ProductBarcode, ISNULL(@UnitPrice, 0), ISNULL(@Qty, 0), ISNULL(@Cost, 0), ISNULL(@DiscountPer, 0),
            ISNULL(@TaxPer, 0), @serial, @PtoductsDesc, ISNULL(@ServicePer, 0), @GroupID, ISNULL(@SellPrice, 0), @IndexRow,
            @ExpiryDate, ISNULL(@Bouns, 0), ISNULL(@TaxValue, 0), ISNULL(@DiscountValue, 0), ISNULL(@Total, 0),
            ISNULL(@FirstCost, 0), ISNULL(@LastCost, 0), ISNULL(@ItemCost, 0));
        SELECT 1;
        RETURN;
    END
    IF @Type = N'SelectBySInvoiceID'
        SELECT * FROM dbo.Tbl_PurchaseDetailsHold WHERE SInvoiceID = @SInvoiceID AND Recycle = 0 ORDER BY IndexRow;
END
GO
-- Purchase invoices and returns for the purchase reports; -1 (or '' for texts) means no filter.
CREATE OR ALTER PROCEDURE dbo.SP_Rpt_PurchaseInvoices
    @fromDate datetime,
    @ToDate datetime,
    @ProductBarcode nvarchar(100) = N'',
    @SalePoint int = -1,
    @SupplierName int = -1,
    @Branch int = -1,
    @Store int = -1,
    @CasherName int = -1,
    @ProductName nvarchar(200) = N'',
    @SuppInvoiceNumber nvarchar(100) = N'',
    @Transaction int = -1,
    @InvoiceWithTax int = 0,
    @FromInvoice nvarchar(20) = N'',
    @ToInvoice nvarchar(20) = N'',
    @GroupItem int = -1,
    @GroupID int = -1,
    @Language int = 0,
    @Users nvarchar(max) = N'',
    @Suppliers nvarchar(max) = N'',
    @Stores nvarchar(max) = N'',
    @Branches nvarchar(max) = N''
AS
BEGIN
    SET NOCOUNT ON;
    SELECT m.InvoiceID, m.InvoiceDate, m.InvoiceTime, m.PrintNo, m.UserID, u.UserName, m.PointNo, m.CompanyID,
        m.BranchID, m.StoreID, m.SupplierID, s.SuppName AS SupplierName, m.[Year], m.InvoiceWithTax, m.PurchaseTypeID,
        m.SupplierInvoiceNumber, m.Note, m.TotalValue, m.ChangeValue, m.ReceivedStore, m.Recycle, m.CurrancyID,
        c.ArEnCurrencyName AS CoinType
    FROM dbo.Tbl_MasterPurchase m
    LEFT JOIN dbo.Tbl_Suppliers s ON s.ID = m.SupplierID
    LEFT JOIN dbo.Tbl_Gen_Users u ON u.ID = m.UserID
    LEFT JOIN dbo.Tbl_Coins c ON c.ID = m.CurrancyID
    WHERE m.Recycle = 0 AND m.PurchaseTypeID IN (1, 2)
        AND m.InvoiceDate >= CAST(CAST(@fromDate AS date) AS datetime)
        AND m.InvoiceDate < DATEADD(DAY, 1, CAST(CAST(@ToDate AS date) AS datetime))
        AND (ISNULL(@SalePoint, -1) <= 0 OR m.PointNo = @SalePoint)
        AND (ISNULL(@SupplierName, -1) <= 0 OR m.SupplierID = @SupplierName)
        AND (ISNULL(@Branch, -1) <= 0 OR m.BranchID = @Branch)
        AND (ISNULL(@Store, -1) <= 0 OR m.StoreID = @Store)
        AND (ISNULL(@CasherName, -1) <= 0 OR m.UserID = @CasherName)
        AND (ISNULL(@Transaction, -1) <= 0 OR m.PurchaseTypeID = @Transaction)
        AND (ISNULL(@InvoiceWithTax, 0) NOT IN (1, 2) OR ISNULL(m.InvoiceWithTax, 2) = @InvoiceWithTax)
        AND (ISNULL(@SuppInvoiceNumber, N'') = N'' OR m.SupplierInvoiceNumber = @SuppInvoiceNumber)
        AND (ISNULL(@FromInvoice, N'') = N'' OR m.InvoiceID >= CAST(@FromInvoice AS int))
        AND (ISNULL(@ToInvoice, N'') = N'' OR m.InvoiceID <= CAST(@ToInvoice AS int))
        AND (ISNULL(@Users, N'') = N'' OR N',' + @Users + N',' LIKE N'%,' + CAST(m.UserID AS nvarchar(12)) + N',%')
        AND (ISNULL(@Suppliers, N'') = N'' OR N',' + @Suppliers + N',' LIKE N'%,' + CAST(m.SupplierID AS nvarchar(12)) + N',%')
        AND (ISNULL(@Stores, N'') = N'' OR N',' + @Stores + N',' LIKE N'%,' + CAST(m.StoreID AS nvarchar(12)) + N',%')
        AND (ISNULL(@Branches, N'') = N'' OR N',' + @Branches + N',' LIKE N'%,' + CAST(m.BranchID AS nvarchar(12)) + N',%')
        AND ((ISNULL(@ProductBarcode, N'') = N'' AND ISNULL(@ProductName, N'') = N'' AND ISNULL(@GroupItem, -1) <= 0
              AND ISNULL(@GroupID, -1) <= 0)
             OR EXISTS (SELECT 1 FROM dbo.Tbl_DetailsPurchase d
                        LEFT JOIN dbo.Tbl_Products p ON p.ProductBarcode = d.ProductBarcode
                        WHERE d.SInvoiceID = m.InvoiceID AND d.Recycle = 0
                          AND (ISNULL(@ProductBarcode, N'') = N'' OR d.ProductBarcode = @ProductBarcode)
                          AND (ISNULL(@ProductName, N'') = N'' OR p.ProductNameAr = @ProductName OR p.ProductNameEn = @ProductName)
                          AND (ISNULL(@GroupItem, -1) <= 0 OR p.ProductsGroup = @GroupItem)
                          AND (ISNULL(@GroupID, -1) <= 0 OR d.GroupID = @GroupID)))
    ORDER BY m.InvoiceID;
END
GO
-- The cost (total value) of the same invoices, as the report's grid total sums them.
CREATE OR ALTER PROCEDURE dbo.SP_Rpt_PurchaseCost
    @fromDate datetime,
    @ToDate datetime,
    @ProductBarcode nvarchar(100) = N'',
    @SalePoint int = -1,
    @SupplierName int = -1,
    @Branch int = -1,
    @Store int = -1,
    @CasherName int = -1,
    @ProductName nvarchar(200) = N'',
    @SuppInvoiceNumber nvarchar(100) = N'',
    @Transaction int = -1,
    @InvoiceWithTax int = 0,
    @FromInvoice nvarchar(20) = N'',
    @ToInvoice nvarchar(20) = N'',
    @GroupItem int = -1,
    @Users nvarchar(max) = N'',
    @Suppliers nvarchar(max) = N'',
    @Stores nvarchar(max) = N'',
    @Branches nvarchar(max) = N''
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @t TABLE (InvoiceID int, InvoiceDate datetime, InvoiceTime datetime, PrintNo int, UserID int, UserName nvarchar(100),
        PointNo int, CompanyID int, BranchID int, StoreID int, SupplierID int, SupplierName nvarchar(200), [Year] int,
        InvoiceWithTax int, PurchaseTypeID int, SupplierInvoiceNumber nvarchar(100), Note nvarchar(1000), TotalValue float,
        ChangeValue float, ReceivedStore int, Recycle bit, CurrancyID int, CoinType nvarchar(100));
    INSERT INTO @t EXEC dbo.SP_Rpt_PurchaseInvoices @fromDate, @ToDate, @ProductBarcode, @SalePoint, @SupplierName, @Branch,
        @Store, @CasherName, @ProductName, @SuppInvoiceNumber, @Transaction, @InvoiceWithTax, @FromInvoice, @ToInvoice,
        @GroupItem, -1, 0, @Users, @Suppliers, @Stores, @Branches;
    SELECT ISNULL(SUM(TotalValue), 0) AS CostVaue FROM @t;
END
GO
