-- The procurement cycle: purchase requests, RFQs, supplier quotations, orders and goods receipts
-- (Tbl_MasterPurchase / Tbl_DetailsPurchase with their PurchaseTypeID 3-7 and DocStatus), the
-- approval workflow and its log, decision notifications, approval rules, quotation awards,
-- the procurement dashboard and its reports.
-- DocStatus: 0 draft, 1 pending approval, 2 approved, 3 rejected, 4 cancelled, 5 sent,
-- 6 partially received, 7 fully received, 8 invoiced, 9 completed.
-- Actions: 1 submit, 2 approve, 3 reject, 4 send, 5 cancel, 6 close, 7 reopen.

IF TYPE_ID(N'dbo.PurchaseLineType') IS NULL
CREATE TYPE dbo.PurchaseLineType AS TABLE (
    IndexRow int NULL,
    ProductBarcode nvarchar(100) NULL,
    ProductsDesc nvarchar(400) NULL,
    Qty float NULL,
    UnitPrice float NULL,
    Total float NULL,
    LineStoreID int NULL,
    LineRequiredDate datetime NULL,
    GroupID int NULL,
    SourceIndexRow int NULL
);
GO
IF TYPE_ID(N'dbo.QuotationAwardType') IS NULL
CREATE TYPE dbo.QuotationAwardType AS TABLE (
    ProductBarcode nvarchar(100) NOT NULL,
    QuotationID int NOT NULL
);
GO
IF OBJECT_ID(N'dbo.Tbl_PurchaseWorkflowLog', N'U') IS NULL
CREATE TABLE dbo.Tbl_PurchaseWorkflowLog (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    InvoiceID int NOT NULL,
    TypeID int NOT NULL,
    ActionID int NOT NULL,
    UserID int NULL,
    Comment nvarchar(1000) NULL,
    FromStatus int NULL,
    ToStatus int NULL,
    LevelNo int NULL,
    ActionDate datetime NOT NULL DEFAULT (GETDATE())
);
GO
IF OBJECT_ID(N'dbo.Tbl_PurchaseNotification', N'U') IS NULL
CREATE TABLE dbo.Tbl_PurchaseNotification (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    UserID int NOT NULL,
    InvoiceID int NOT NULL,
    TypeID int NOT NULL,
    ActionID int NOT NULL,
    Comment nvarchar(1000) NULL,
    IsRead bit NOT NULL DEFAULT (0),
    CreatedAt datetime NOT NULL DEFAULT (GETDATE()),
    ReadAt datetime NULL
);
GO
-- Who approves what: per document type, optionally per branch, for totals in [MinAmount, MaxAmount],
-- at approval level LevelNo, by one user or (UserID NULL) anyone of GroupID (NULL = any group).
IF OBJECT_ID(N'dbo.Tbl_PurchaseApprovalRule', N'U') IS NULL
CREATE TABLE dbo.Tbl_PurchaseApprovalRule (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    TypeID int NOT NULL,
    BranchID int NULL,
    MinAmount float NOT NULL DEFAULT (0),
    MaxAmount float NULL,
    LevelNo int NOT NULL DEFAULT (1),
    UserID int NULL,
    GroupID int NULL,
    IsActive bit NOT NULL DEFAULT (1)
);
GO
IF OBJECT_ID(N'dbo.Tbl_QuotationAward', N'U') IS NULL
CREATE TABLE dbo.Tbl_QuotationAward (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RfqID int NOT NULL,
    ProductBarcode nvarchar(100) NOT NULL,
    QuotationID int NOT NULL,
    PoID int NULL,
    UserID int NULL,
    AwardDate datetime NOT NULL DEFAULT (GETDATE())
);
GO
-- The approval level a pending document waits on (0 when no rule applies to it).
CREATE OR ALTER FUNCTION dbo.FN_Purchase_PendingLevel(@InvoiceID int)
RETURNS int
AS
BEGIN
    DECLARE @lvl int, @type int, @branch int, @total float, @done int;
    SELECT @type = PurchaseTypeID, @branch = BranchID, @total = TotalValue, @done = ApprovedLevel
    FROM dbo.Tbl_MasterPurchase WHERE InvoiceID = @InvoiceID;
    SELECT @lvl = MIN(r.LevelNo) FROM dbo.Tbl_PurchaseApprovalRule r
    WHERE r.IsActive = 1 AND r.TypeID = @type AND (r.BranchID IS NULL OR r.BranchID = @branch)
        AND @total >= r.MinAmount AND (r.MaxAmount IS NULL OR @total <= r.MaxAmount) AND r.LevelNo > ISNULL(@done, 0);
    RETURN ISNULL(@lvl, 0);
END
GO
-- 1 when the user may approve or reject the pending document now: a rule of the level it waits on
-- names the user (or the user's group, or anyone). With no rule for it nobody may, as the approval
-- rules screen warns ("no active rule - nobody can approve").
CREATE OR ALTER FUNCTION dbo.FN_Purchase_CanApprove(@InvoiceID int, @UserID int)
RETURNS bit
AS
BEGIN
    DECLARE @type int, @branch int, @total float, @status int, @lvl int, @grp int;
    SELECT @type = PurchaseTypeID, @branch = BranchID, @total = TotalValue, @status = DocStatus
    FROM dbo.Tbl_MasterPurchase WHERE InvoiceID = @InvoiceID AND Recycle = 0;
    IF @status IS NULL OR @status <> 1
        RETURN 0;
    SET @lvl = dbo.FN_Purchase_PendingLevel(@InvoiceID);
    IF @lvl = 0
        RETURN 0;
    SELECT @grp = UserGroup FROM dbo.Tbl_Gen_Users WHERE ID = @UserID;
    IF EXISTS (SELECT 1 FROM dbo.Tbl_PurchaseApprovalRule r
               WHERE r.IsActive = 1 AND r.TypeID = @type AND r.LevelNo = @lvl AND (r.BranchID IS NULL OR r.BranchID = @branch)
                   AND @total >= r.MinAmount AND (r.MaxAmount IS NULL OR @total <= r.MaxAmount)
                   AND (r.UserID = @UserID OR (r.UserID IS NULL AND (r.GroupID IS NULL OR r.GroupID = @grp))))
        RETURN 1;
    RETURN 0;
END
GO
-- Requests, RFQs, quotations, orders and receipts: Save (header parameters + @Lines), Load (header,
-- lines), List (one type, optionally one branch; type 1 lists purchase invoices).
CREATE OR ALTER PROCEDURE dbo.SP_PurchaseDocument
    @Type nvarchar(20),
    @InvoiceID int = NULL,
    @TypeID int = NULL,
    @InvoiceDate datetime = NULL,
    @BranchID int = NULL,
    @StoreID int = NULL,
    @SupplierID int = NULL,
    @UserID int = NULL,
    @RequesterUserID int = NULL,
    @DepartmentName nvarchar(200) = NULL,
    @Priority int = NULL,
    @RequiredDate datetime = NULL,
    @Note nvarchar(1000) = NULL,
    @PaymentTerms nvarchar(400) = NULL,
    @DeliveryTerms nvarchar(400) = NULL,
    @ExpectedDeliveryDate datetime = NULL,
    @Lines dbo.PurchaseLineType READONLY
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'Save'
    BEGIN
        DECLARE @status int, @id int, @total float;
        IF NOT EXISTS (SELECT 1 FROM @Lines WHERE Qty > 0 AND LTRIM(RTRIM(ISNULL(ProductBarcode, N''))) <> N'')
        BEGIN
            RAISERROR(N'أضف صنفاً واحداً على الأقل بكمية أكبر من صفر.', 16, 1);
            RETURN;
        END
        IF @TypeID IN (5, 6) AND @SupplierID IS NULL
        BEGIN
            RAISERROR(N'اختر المورّد.', 16, 1);
            RETURN;
        END
        SELECT @total = ISNULL(SUM(ISNULL(Total, Qty * ISNULL(UnitPrice, 0))), 0) FROM @Lines WHERE Qty > 0;
        IF @InvoiceID IS NOT NULL
        BEGIN
            SELECT @status = DocStatus FROM dbo.Tbl_MasterPurchase WHERE InvoiceID = @InvoiceID AND PurchaseTypeID = @TypeID AND Recycle = 0;
            IF @status IS NULL
            BEGIN
                RAISERROR(N'المستند غير موجود.', 16, 1);
                RETURN;
            END
            IF NOT (@status = 0 OR (@TypeID IN (4, 5, 7) AND @status = 9 AND @TypeID <> 7))
            BEGIN
                RAISERROR(N'المستند غير قابل للتعديل في حالته الحالية.', 16, 1);
                RETURN;
            END
            SET @id = @InvoiceID;
            UPDATE dbo.Tbl_MasterPurchase SET InvoiceDate = ISNULL(@InvoiceDate, InvoiceDate), BranchID = @BranchID,
                StoreID = @StoreID, SupplierID = @SupplierID, UserID = @UserID, DepartmentName = @DepartmentName,
                Priority = @Priority, RequiredDate = @RequiredDate, Note = @Note, TotalValue = @total,
                PaymentTerms = ISNULL(@PaymentTerms, PaymentTerms), DeliveryTerms = ISNULL(@DeliveryTerms, DeliveryTerms),
                ExpectedDeliveryDate = ISNULL(@ExpectedDeliveryDate, ExpectedDeliveryDate)
            WHERE InvoiceID = @id;
            DELETE FROM dbo.Tbl_DetailsPurchase WHERE SInvoiceID = @id;
        END
        ELSE
        BEGIN
            SELECT @id = ISNULL(MAX(InvoiceID), 0) + 1 FROM dbo.Tbl_MasterPurchase;
            INSERT INTO dbo.Tbl_MasterPurchase (InvoiceID, InvoiceDate, InvoiceTime, UserID, BranchID, StoreID, SupplierID,
                [Year], TotalValue, PurchaseTypeID, Note, DocStatus, RequesterUserID, DepartmentName, Priority, RequiredDate,
                PaymentTerms, DeliveryTerms, ExpectedDeliveryDate, InvoiceWithTax)
            VALUES (@id, ISNULL(@InvoiceDate, CAST(GETDATE() AS date)), GETDATE(), @UserID, @BranchID, @StoreID, @SupplierID,
                YEAR(ISNULL(@InvoiceDate, GETDATE())), @total, @TypeID, @Note, 0, ISNULL(@RequesterUserID, @UserID),
                @DepartmentName, @Priority, @RequiredDate, @PaymentTerms, @DeliveryTerms, @ExpectedDeliveryDate, 2);
        END
        INSERT INTO dbo.Tbl_DetailsPurchase (SInvoiceID, ProductBarcode, PtoductsDesc, Qty, UnitPrice, Total, ItemCost,
            LineStoreID, LineRequiredDate, GroupID, IndexRow, SourceIndexRow)
        SELECT @id, LTRIM(RTRIM(ProductBarcode)), ProductsDesc, Qty, UnitPrice, ISNULL(Total, Qty * ISNULL(UnitPrice, 0)),
            ISNULL(UnitPrice, 0), LineStoreID, LineRequiredDate, GroupID, IndexRow, SourceIndexRow
        FROM @Lines WHERE Qty > 0 AND LTRIM(RTRIM(ISNULL(ProductBarcode, N''))) <> N'';
        SELECT @id AS InvoiceID;
        RETURN;
    END
    IF @Type = N'Load'
    BEGIN
        SELECT m.InvoiceID, m.PurchaseTypeID AS TypeID, m.DocStatus, m.InvoiceDate, m.BranchID, b.ArName AS BranchName,
            m.StoreID, m.SupplierID, s.SuppName AS SupplierName, m.UserID, m.RequesterUserID, ru.UserName AS RequesterName,
            m.DepartmentName, m.Note, m.Priority, m.RequiredDate, m.PaymentTerms, m.DeliveryTerms, m.ExpectedDeliveryDate,
            m.TotalValue, m.CurrancyID, m.RejectReason, m.SourceInvoiceID, m.SourceTypeID, m.ApprovedLevel
        FROM dbo.Tbl_MasterPurchase m
        LEFT JOIN dbo.Tbl_Suppliers s ON s.ID = m.SupplierID
        LEFT JOIN dbo.Tbl_Branches b ON b.ID = m.BranchID
        LEFT JOIN dbo.Tbl_Gen_Users ru ON ru.ID = ISNULL(m.RequesterUserID, m.UserID)
        WHERE m.InvoiceID = @InvoiceID AND m.PurchaseTypeID = @TypeID AND m.Recycle = 0;
        SELECT d.IndexRow, d.ProductBarcode, d.PtoductsDesc AS ProductsDesc, ISNULL(p.ProductNameAr, d.PtoductsDesc) AS ProductName,
            d.Qty, d.UnitPrice, d.Total, d.LineStoreID, d.LineRequiredDate, d.GroupID, d.SourceIndexRow, d.ReceivedQty, d.InvoicedQty
        FROM dbo.Tbl_DetailsPurchase d
        JOIN dbo.Tbl_MasterPurchase m ON m.InvoiceID = d.SInvoiceID AND m.PurchaseTypeID = @TypeID
        LEFT JOIN dbo.Tbl_Products p ON p.ProductBarcode = d.ProductBarcode
        WHERE d.SInvoiceID = @InvoiceID AND d.Recycle = 0
        ORDER BY d.IndexRow;
        RETURN;
    END
    IF @Type = N'List'
    BEGIN
        SELECT m.InvoiceID, m.PurchaseTypeID AS TypeID, m.DocStatus, m.InvoiceDate, m.SupplierID, s.SuppName AS SupplierName,
            m.DepartmentName, ru.UserName AS RequesterName, m.RequiredDate, m.ExpectedDeliveryDate, m.TotalValue,
            m.BranchID, b.ArName AS BranchName, m.Priority, m.SourceInvoiceID
        FROM dbo.Tbl_MasterPurchase m
        LEFT JOIN dbo.Tbl_Suppliers s ON s.ID = m.SupplierID
        LEFT JOIN dbo.Tbl_Branches b ON b.ID = m.BranchID
        LEFT JOIN dbo.Tbl_Gen_Users ru ON ru.ID = ISNULL(m.RequesterUserID, m.UserID)
        WHERE m.Recycle = 0 AND m.PurchaseTypeID = @TypeID
            AND (ISNULL(@BranchID, -1) <= 0 OR m.BranchID = @BranchID)
        ORDER BY m.InvoiceID DESC;
        RETURN;
    END
END
GO
-- Makes the next document of the chain from a source document, with the quantities still open:
-- request -> RFQ or order, RFQ -> quotation, quotation -> order, order -> goods receipt or invoice,
-- goods receipt -> invoice. Returns the new document's number.
CREATE OR ALTER PROCEDURE dbo.SP_PurchaseConvert
    @SourceInvoiceID int,
    @SourceTypeID int,
    @TargetTypeID int,
    @UserID int,
    @SupplierID int = NULL,
    @ExpectedDate datetime = NULL,
    @PaymentTerms nvarchar(400) = NULL,
    @DeliveryTerms nvarchar(400) = NULL
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @status int, @supplier int, @id int, @po int;
    SELECT @status = DocStatus, @supplier = ISNULL(@SupplierID, SupplierID)
    FROM dbo.Tbl_MasterPurchase WHERE InvoiceID = @SourceInvoiceID AND PurchaseTypeID = @SourceTypeID AND Recycle = 0;
    IF @status IS NULL
    BEGIN
        RAISERROR(N'المستند المصدر غير موجود.', 16, 1);
        RETURN;
    END
    IF NOT ((@SourceTypeID = 3 AND @TargetTypeID IN (4, 6)) OR (@SourceTypeID = 4 AND @TargetTypeID = 5)
            OR (@SourceTypeID = 5 AND @TargetTypeID = 6) OR (@SourceTypeID = 6 AND @TargetTypeID IN (7, 1))
            OR (@SourceTypeID = 7 AND @TargetTypeID = 1))
    BEGIN
        RAISERROR(N'لا يمكن تحويل هذا النوع من المستندات إلى النوع المطلوب.', 16, 1);
        RETURN;
    END
    IF NOT (@status IN (2, 5, 6, 7) OR (@SourceTypeID IN (4, 5) AND @status NOT IN (3, 4)) OR (@SourceTypeID = 7 AND @status = 9))
    BEGIN
        RAISERROR(N'لا يُحوَّل المستند قبل اعتماده.', 16, 1);
        RETURN;
    END
    IF @TargetTypeID IN (5, 6, 7, 1) AND @supplier IS NULL
    BEGIN
        RAISERROR(N'اختر المورّد أولاً ثم أعد التحويل.', 16, 1);
        RETURN;
    END
    DECLARE @lines TABLE (IndexRow int, ProductBarcode nvarchar(100), ProductsDesc nvarchar(400), Qty float, UnitPrice float,
        LineStoreID int, LineRequiredDate datetime, GroupID int);
    INSERT INTO @lines (IndexRow, ProductBarcode, ProductsDesc, Qty, UnitPrice, LineStoreID, LineRequiredDate, GroupID)
    -- An RFQ goes whole to each supplier's quotation (SP_QuotationEnsure); other conversions take what live earlier ones
    -- of the same source line have not, a receipt what live receipts have not (a line saved again from the screen loses
    -- SourceIndexRow: matched by barcode).
    SELECT s.IndexRow, s.ProductBarcode, s.PtoductsDesc,
        CASE WHEN @TargetTypeID = 1 AND @SourceTypeID = 6 THEN s.Qty - s.InvoicedQty
            WHEN @TargetTypeID = 5 THEN s.Qty
            ELSE s.Qty - ISNULL((SELECT SUM(c.Qty) FROM dbo.Tbl_DetailsPurchase c JOIN dbo.Tbl_MasterPurchase cm ON cm.InvoiceID = c.SInvoiceID
                WHERE cm.SourceInvoiceID = @SourceInvoiceID AND cm.SourceTypeID = @SourceTypeID AND cm.Recycle = 0
                    AND cm.DocStatus NOT IN (3, 4) AND (@TargetTypeID <> 7 OR cm.PurchaseTypeID = 7) AND c.Recycle = 0 AND (c.SourceIndexRow = s.IndexRow
                    OR (c.SourceIndexRow IS NULL AND c.ProductBarcode = s.ProductBarcode))), 0) END,
        s.UnitPrice, s.LineStoreID, s.LineRequiredDate, s.GroupID
    FROM dbo.Tbl_DetailsPurchase s WHERE s.SInvoiceID = @SourceInvoiceID AND s.Recycle = 0;
    DELETE FROM @lines WHERE Qty <= 0;
    IF NOT EXISTS (SELECT 1 FROM @lines)
    BEGIN
        RAISERROR(N'لا توجد كميات متبقّية للتحويل.', 16, 1);
        RETURN;
    END
    BEGIN TRAN;
    SELECT @id = ISNULL(MAX(InvoiceID), 0) + 1 FROM dbo.Tbl_MasterPurchase;
    INSERT INTO dbo.Tbl_MasterPurchase (InvoiceID, InvoiceDate, InvoiceTime, UserID, PointNo, CompanyID, BranchID, StoreID,
        SupplierID, [Year], TotalValue, PurchaseTypeID, Note, DocStatus, RequesterUserID, DepartmentName, Priority, RequiredDate,
        PaymentTerms, DeliveryTerms, ExpectedDeliveryDate, SourceInvoiceID, SourceTypeID, CurrancyID, InvoiceWithTax, SupplierInvoiceNumber)
    SELECT @id, CAST(GETDATE() AS date), GETDATE(), @UserID, PointNo, CompanyID, BranchID, StoreID, @supplier, YEAR(GETDATE()),
        (SELECT ISNULL(SUM(Qty * ISNULL(UnitPrice, 0)), 0) FROM @lines), @TargetTypeID, Note, 0, RequesterUserID, DepartmentName,
        Priority, RequiredDate, ISNULL(@PaymentTerms, PaymentTerms), ISNULL(@DeliveryTerms, DeliveryTerms),
        ISNULL(@ExpectedDate, ExpectedDeliveryDate), @SourceInvoiceID, @SourceTypeID, CurrancyID, 2, NULL
    FROM dbo.Tbl_MasterPurchase WHERE InvoiceID = @SourceInvoiceID;
    -- The item's group and expiry, as the purchases screen saves its lines (it saves a converted invoice again).
    INSERT INTO dbo.Tbl_DetailsPurchase (SInvoiceID, ProductBarcode, PtoductsDesc, Qty, UnitPrice, Total, ItemCost, Cost,
        LineStoreID, LineRequiredDate, GroupID, IndexRow, SourceIndexRow, ExpiryDate)
    SELECT @id, ProductBarcode, ProductsDesc, Qty, CASE WHEN @TargetTypeID = 5 THEN NULL ELSE UnitPrice END,
        CASE WHEN @TargetTypeID = 5 THEN NULL ELSE Qty * ISNULL(UnitPrice, 0) END, ISNULL(UnitPrice, 0), ISNULL(UnitPrice, 0),
        LineStoreID, LineRequiredDate, ISNULL(GroupID, p.ProductsGroup), IndexRow, IndexRow, p.EndDate
    FROM @lines l OUTER APPLY (SELECT TOP (1) pp.ProductsGroup, pp.EndDate FROM dbo.Tbl_Products pp WHERE pp.ProductBarcode = l.ProductBarcode) p;
    IF @TargetTypeID = 5
        UPDATE dbo.Tbl_MasterPurchase SET TotalValue = 0 WHERE InvoiceID = @id;
    -- An invoice made from an order counts as invoiced on the order and brings in the stock its
    -- receipts did not; one made from a goods receipt was stocked by the receipt.
    IF @TargetTypeID = 1
    BEGIN
        SET @po = CASE WHEN @SourceTypeID = 6 THEN @SourceInvoiceID ELSE (SELECT SourceInvoiceID FROM dbo.Tbl_MasterPurchase
                  WHERE InvoiceID = @SourceInvoiceID AND SourceTypeID = 6) END;
        IF @po IS NOT NULL
        BEGIN
            UPDATE dbo.Tbl_DetailsPurchase SET InvoicedQty = InvoicedQty + ISNULL((SELECT SUM(l.Qty) FROM @lines l
                    WHERE l.ProductBarcode = dbo.Tbl_DetailsPurchase.ProductBarcode), 0)
            WHERE SInvoiceID = @po AND Recycle = 0;
            IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_DetailsPurchase WHERE SInvoiceID = @po AND Recycle = 0 AND InvoicedQty < Qty)
                UPDATE dbo.Tbl_MasterPurchase SET DocStatus = 8 WHERE InvoiceID = @po;
        END
        IF @SourceTypeID = 6
            EXEC dbo.SP_Purchase_StockApply @id, @UserID;
    END
    COMMIT;
    SELECT @id AS InvoiceID;
END
GO
-- Order lines with what was ordered, received and invoiced.
CREATE OR ALTER PROCEDURE dbo.SP_PurchaseProgress
    @InvoiceID int,
    @TypeID int = 6
AS
BEGIN
    SET NOCOUNT ON;
    SELECT d.IndexRow, d.ProductBarcode, ISNULL(p.ProductNameAr, d.PtoductsDesc) AS ProductName, d.Qty AS OrderedQty,
        d.ReceivedQty, d.InvoicedQty, d.Qty - d.InvoicedQty AS Remaining, ISNULL(d.UnitPrice, 0) AS UnitPrice
    FROM dbo.Tbl_DetailsPurchase d
    JOIN dbo.Tbl_MasterPurchase m ON m.InvoiceID = d.SInvoiceID AND m.PurchaseTypeID = @TypeID
    LEFT JOIN dbo.Tbl_Products p ON p.ProductBarcode = d.ProductBarcode
    WHERE d.SInvoiceID = @InvoiceID AND d.Recycle = 0
    ORDER BY d.IndexRow;
END
GO
-- Links a saved purchase invoice to the order it bills: the order's lines count the invoice's
-- quantities as invoiced (once), its stock leaves out what the order's receipts brought in,
-- and a fully invoiced order becomes Invoiced.
CREATE OR ALTER PROCEDURE dbo.SP_PurchaseLinkInvoice
    @InvoiceID int,
    @PoID int,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_MasterPurchase WHERE InvoiceID = @InvoiceID AND PurchaseTypeID = 1 AND Recycle = 0)
       OR NOT EXISTS (SELECT 1 FROM dbo.Tbl_MasterPurchase WHERE InvoiceID = @PoID AND PurchaseTypeID = 6 AND Recycle = 0)
    BEGIN
        SELECT 0 AS Linked;
        RETURN;
    END
    IF EXISTS (SELECT 1 FROM dbo.Tbl_MasterPurchase WHERE InvoiceID = @InvoiceID AND SourceTypeID = 6 AND SourceInvoiceID = @PoID)
    BEGIN
        SELECT 1 AS Linked;
        RETURN;
    END
    UPDATE dbo.Tbl_MasterPurchase SET SourceInvoiceID = @PoID, SourceTypeID = 6 WHERE InvoiceID = @InvoiceID;
    -- Now the order's invoice, it counts in the order's invoiced quantities, which SP_Purchase_StockApply works out.
    EXEC dbo.SP_Purchase_StockApply @InvoiceID, @UserID;
    IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_DetailsPurchase WHERE SInvoiceID = @PoID AND Recycle = 0 AND InvoicedQty < Qty)
        UPDATE dbo.Tbl_MasterPurchase SET DocStatus = 8 WHERE InvoiceID = @PoID;
    SELECT 1 AS Linked;
END
GO
-- Goods receipt: Preview gives each line's ordered and earlier received quantity on its order;
-- Post brings the receipt's quantities into stock once and updates the order; Cancel (SP_PurchaseWorkflow,
-- on a posted receipt it has just cancelled) takes them back the same way.
CREATE OR ALTER PROCEDURE dbo.SP_PurchaseReceipt
    @Type nvarchar(20),
    @InvoiceID int,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @po int, @status int, @inv int, @sign int = CASE WHEN @Type = N'Cancel' THEN -1 ELSE 1 END;
    SELECT @po = CASE WHEN SourceTypeID = 6 THEN SourceInvoiceID END, @status = DocStatus
    FROM dbo.Tbl_MasterPurchase WHERE InvoiceID = @InvoiceID AND PurchaseTypeID = 7 AND Recycle = 0;
    IF @Type = N'Preview'
    BEGIN
        SELECT d.ProductBarcode, d.Qty,
            ISNULL((SELECT SUM(o.Qty) FROM dbo.Tbl_DetailsPurchase o WHERE o.SInvoiceID = @po AND o.Recycle = 0 AND o.ProductBarcode = d.ProductBarcode), 0) AS OrderedQty,
            ISNULL((SELECT SUM(o.ReceivedQty) FROM dbo.Tbl_DetailsPurchase o WHERE o.SInvoiceID = @po AND o.Recycle = 0 AND o.ProductBarcode = d.ProductBarcode), 0) AS ReceivedBefore
        FROM dbo.Tbl_DetailsPurchase d
        WHERE d.SInvoiceID = @InvoiceID AND d.Recycle = 0
        ORDER BY d.IndexRow;
        RETURN;
    END
    IF @Type IN (N'Post', N'Cancel')
    BEGIN
        IF @status IS NULL
        BEGIN
            RAISERROR(N'سند الاستلام غير موجود.', 16, 1);
            RETURN;
        END
        IF @status IN (3, 4, 9) AND @sign = 1
        BEGIN
            RAISERROR(N'سند الاستلام معتمد أو ملغى من قبل.', 16, 1);
            RETURN;
        END
        IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_MasterPurchase WHERE InvoiceID = @InvoiceID AND StoreID IS NOT NULL)
           AND EXISTS (SELECT 1 FROM dbo.Tbl_DetailsPurchase WHERE SInvoiceID = @InvoiceID AND Recycle = 0 AND LineStoreID IS NULL)
        BEGIN
            RAISERROR(N'اختر المستودع الذي تُستلم إليه البضاعة.', 16, 1);
            RETURN;
        END
        BEGIN TRAN;
        EXEC dbo.SP_Purchase_StockApply @InvoiceID, @UserID;
        UPDATE dbo.Tbl_MasterPurchase SET DocStatus = 9 WHERE InvoiceID = @InvoiceID AND @sign = 1;
        IF @po IS NOT NULL
        BEGIN
            UPDATE dbo.Tbl_DetailsPurchase SET ReceivedQty = ReceivedQty + @sign * ISNULL((SELECT SUM(r.Qty) FROM dbo.Tbl_DetailsPurchase r
                    WHERE r.SInvoiceID = @InvoiceID AND r.Recycle = 0 AND r.ProductBarcode = dbo.Tbl_DetailsPurchase.ProductBarcode), 0)
            WHERE SInvoiceID = @po AND Recycle = 0;
            UPDATE dbo.Tbl_MasterPurchase SET DocStatus = CASE
                    WHEN NOT EXISTS (SELECT 1 FROM dbo.Tbl_DetailsPurchase WHERE SInvoiceID = @po AND Recycle = 0 AND ReceivedQty < Qty) THEN 7
                    WHEN EXISTS (SELECT 1 FROM dbo.Tbl_DetailsPurchase WHERE SInvoiceID = @po AND Recycle = 0 AND ReceivedQty > 0) THEN 6
                    ELSE ISNULL((SELECT MAX(ToStatus) FROM dbo.Tbl_PurchaseWorkflowLog WHERE InvoiceID = @po AND ToStatus IN (2, 5)), 2) END
            WHERE InvoiceID = @po AND DocStatus IN (2, 5, 6, 7);
            -- The order's invoices made before this receipt stocked its goods: applied again, they leave them to the receipt.
            WHILE 1 = 1
            BEGIN
                SELECT @inv = MIN(InvoiceID) FROM dbo.Tbl_MasterPurchase WHERE SourceTypeID = 6 AND SourceInvoiceID = @po
                    AND PurchaseTypeID = 1 AND Recycle = 0 AND InvoiceID > ISNULL(@inv, 0);
                IF @inv IS NULL BREAK;
                EXEC dbo.SP_Purchase_StockApply @inv, @UserID;
            END
        END
        IF @sign = 1
            INSERT INTO dbo.Tbl_PurchaseWorkflowLog (InvoiceID, TypeID, ActionID, UserID, Comment, FromStatus, ToStatus)
            VALUES (@InvoiceID, 7, 6, @UserID, NULL, @status, 9);
        COMMIT;
        IF @sign = 1
            SELECT @InvoiceID AS InvoiceID;
    END
END
GO
-- The documents a document came from and the ones made from it.
CREATE OR ALTER PROCEDURE dbo.SP_PurchaseRelated
    @InvoiceID int,
    @TypeID int
AS
BEGIN
    SET NOCOUNT ON;
    SELECT m.InvoiceID, m.PurchaseTypeID AS TypeID, m.DocStatus, m.InvoiceDate, m.TotalValue, s.SuppName AS SupplierName,
        CASE WHEN m.InvoiceID = src.SourceInvoiceID THEN N'Source' ELSE N'Derived' END AS Relation
    FROM dbo.Tbl_MasterPurchase src
    JOIN dbo.Tbl_MasterPurchase m ON (m.InvoiceID = src.SourceInvoiceID AND m.PurchaseTypeID = src.SourceTypeID)
        OR (m.SourceInvoiceID = src.InvoiceID AND m.SourceTypeID = src.PurchaseTypeID)
    LEFT JOIN dbo.Tbl_Suppliers s ON s.ID = m.SupplierID
    WHERE src.InvoiceID = @InvoiceID AND src.PurchaseTypeID = @TypeID AND m.Recycle = 0
    ORDER BY m.InvoiceID;
END
GO
-- Workflow actions and the approval inbox. Perform refuses with error 50000 and a message.
CREATE OR ALTER PROCEDURE dbo.SP_PurchaseWorkflow
    @Type nvarchar(30),
    @InvoiceID int = NULL,
    @TypeID int = NULL,
    @ActionID int = NULL,
    @UserID int = NULL,
    @Comment nvarchar(1000) = NULL,
    @Branch int = -1
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'Perform'
    BEGIN
        DECLARE @status int, @new int, @needs bit, @lvl int, @requester int, @msg nvarchar(400);
        SELECT @status = DocStatus, @requester = ISNULL(RequesterUserID, UserID)
        FROM dbo.Tbl_MasterPurchase WHERE InvoiceID = @InvoiceID AND PurchaseTypeID = @TypeID AND Recycle = 0;
        IF @status IS NULL
        BEGIN
            RAISERROR(N'المستند غير موجود.', 16, 1);
            RETURN;
        END
        SET @needs = CASE WHEN @TypeID IN (3, 6) THEN 1 ELSE 0 END;
        SET @new = CASE
            WHEN @needs = 1 AND @ActionID = 1 AND @status = 0 THEN 1
            WHEN @needs = 1 AND @ActionID IN (2, 3) AND @status = 1 THEN CASE WHEN @ActionID = 2 THEN 2 ELSE 3 END
            WHEN @needs = 1 AND @ActionID = 4 AND @status = 2 AND @TypeID = 6 THEN 5
            WHEN @needs = 1 AND @ActionID = 6 AND (@status = 5 OR (@status = 2 AND @TypeID <> 6)) THEN 9
            WHEN @needs = 1 AND @ActionID = 5 AND @status IN (0, 1, 2, 5) THEN 4
            WHEN @needs = 1 AND @ActionID = 7 AND @status IN (3, 4) THEN 0
            WHEN @needs = 0 AND @ActionID = 6 AND @status = 0 THEN 9
            WHEN @needs = 0 AND @ActionID = 5 AND @status IN (0, 9) THEN 4
            WHEN @needs = 0 AND @ActionID = 7 AND @status = 4 THEN 0
            END;
        IF @new IS NULL
        BEGIN
            RAISERROR(N'هذا الإجراء غير متاح للمستند في حالته الحالية.', 16, 1);
            RETURN;
        END
        IF @ActionID IN (3, 5) AND LTRIM(RTRIM(ISNULL(@Comment, N''))) = N''
        BEGIN
            RAISERROR(N'اكتب سبب الرفض أو الإلغاء.', 16, 1);
            RETURN;
        END
        IF @ActionID = 1 AND NOT EXISTS (SELECT 1 FROM dbo.Tbl_DetailsPurchase WHERE SInvoiceID = @InvoiceID AND Recycle = 0 AND Qty > 0)
        BEGIN
            RAISERROR(N'لا يُرسل للموافقة مستند بلا أصناف.', 16, 1);
            RETURN;
        END
        SET @lvl = NULL;
        IF @ActionID IN (2, 3)
        BEGIN
            IF dbo.FN_Purchase_CanApprove(@InvoiceID, @UserID) = 0
            BEGIN
                RAISERROR(N'لا تملك صلاحية اعتماد هذا المستند في مرحلته الحالية.', 16, 1);
                RETURN;
            END
            SET @lvl = dbo.FN_Purchase_PendingLevel(@InvoiceID);
            -- Another level still to come keeps the document pending.
            IF @ActionID = 2 AND @lvl > 0
            BEGIN
                UPDATE dbo.Tbl_MasterPurchase SET ApprovedLevel = @lvl WHERE InvoiceID = @InvoiceID;
                IF dbo.FN_Purchase_PendingLevel(@InvoiceID) > 0
                    SET @new = 1;
            END
        END
        BEGIN TRAN;
        UPDATE dbo.Tbl_MasterPurchase SET DocStatus = @new,
            ApprovedLevel = CASE WHEN @new IN (0, 1) AND @ActionID <> 2 THEN 0 ELSE ApprovedLevel END,
            SubmittedAt = CASE WHEN @ActionID = 1 THEN GETDATE() ELSE SubmittedAt END,
            RejectReason = CASE WHEN @ActionID IN (3, 5) THEN @Comment WHEN @ActionID = 7 THEN NULL ELSE RejectReason END
        WHERE InvoiceID = @InvoiceID;
        -- A posted goods receipt that is cancelled gives back its stock and its order's received quantities.
        IF @TypeID = 7 AND @status = 9 AND EXISTS (SELECT 1 FROM dbo.Tbl_PurchaseStock WHERE InvoiceID = @InvoiceID)
            EXEC dbo.SP_PurchaseReceipt N'Cancel', @InvoiceID, @UserID;
        INSERT INTO dbo.Tbl_PurchaseWorkflowLog (InvoiceID, TypeID, ActionID, UserID, Comment, FromStatus, ToStatus, LevelNo)
        VALUES (@InvoiceID, @TypeID, @ActionID, @UserID, @Comment, @status, @new, @lvl);
        IF (@ActionID = 3 OR (@ActionID = 2 AND @new = 2)) AND @requester IS NOT NULL
            INSERT INTO dbo.Tbl_PurchaseNotification (UserID, InvoiceID, TypeID, ActionID, Comment)
            VALUES (@requester, @InvoiceID, @TypeID, @ActionID, @Comment);
        COMMIT;
        SELECT @new AS DocStatus;
        RETURN;
    END
    IF @Type IN (N'GetPending', N'GetPendingCount')
    BEGIN
        DECLARE @p TABLE (InvoiceID int, TypeID int, SupplierName nvarchar(200), DepartmentName nvarchar(200),
            RequestedBy nvarchar(100), InvoiceDate datetime, TotalValue float, PendingLevel int, TotalLevels int, WaitingDays int);
        INSERT INTO @p
        SELECT m.InvoiceID, m.PurchaseTypeID, s.SuppName, m.DepartmentName, ru.UserName, m.InvoiceDate, m.TotalValue,
            dbo.FN_Purchase_PendingLevel(m.InvoiceID),
            (SELECT COUNT(DISTINCT r.LevelNo) FROM dbo.Tbl_PurchaseApprovalRule r WHERE r.IsActive = 1 AND r.TypeID = m.PurchaseTypeID
                AND (r.BranchID IS NULL OR r.BranchID = m.BranchID) AND m.TotalValue >= r.MinAmount
                AND (r.MaxAmount IS NULL OR m.TotalValue <= r.MaxAmount)),
            DATEDIFF(DAY, ISNULL(m.SubmittedAt, m.InvoiceDate), GETDATE())
        FROM dbo.Tbl_MasterPurchase m
        LEFT JOIN dbo.Tbl_Suppliers s ON s.ID = m.SupplierID
        LEFT JOIN dbo.Tbl_Gen_Users ru ON ru.ID = ISNULL(m.RequesterUserID, m.UserID)
        WHERE m.Recycle = 0 AND m.DocStatus = 1 AND m.PurchaseTypeID IN (3, 6)
            AND (ISNULL(@Branch, -1) <= 0 OR m.BranchID = @Branch)
            AND dbo.FN_Purchase_CanApprove(m.InvoiceID, @UserID) = 1;
        IF @Type = N'GetPendingCount'
            SELECT COUNT(*) AS PendingCount FROM @p;
        ELSE
            SELECT * FROM @p ORDER BY InvoiceDate, InvoiceID;
        RETURN;
    END
    IF @Type = N'GetTimeline'
    BEGIN
        SELECT l.ID, l.ActionID, l.UserID, u.UserName, l.ActionDate, l.Comment, l.FromStatus, l.ToStatus, l.LevelNo
        FROM dbo.Tbl_PurchaseWorkflowLog l
        LEFT JOIN dbo.Tbl_Gen_Users u ON u.ID = l.UserID
        WHERE l.InvoiceID = @InvoiceID AND l.TypeID = @TypeID
        ORDER BY l.ActionDate, l.ID;
        RETURN;
    END
    IF @Type = N'GetStatus'
    BEGIN
        SELECT m.InvoiceID, m.PurchaseTypeID AS TypeID, m.DocStatus, s.SuppName AS SupplierName, m.DepartmentName,
            m.InvoiceDate, m.TotalValue, m.RejectReason
        FROM dbo.Tbl_MasterPurchase m
        LEFT JOIN dbo.Tbl_Suppliers s ON s.ID = m.SupplierID
        WHERE m.InvoiceID = @InvoiceID AND m.PurchaseTypeID = @TypeID;
        RETURN;
    END
    IF @Type = N'GetApprovalState'
    BEGIN
        SELECT m.DocStatus, dbo.FN_Purchase_PendingLevel(m.InvoiceID) AS PendingLevel,
            dbo.FN_Purchase_CanApprove(m.InvoiceID, @UserID) AS CanCurrentUserApprove
        FROM dbo.Tbl_MasterPurchase m
        WHERE m.InvoiceID = @InvoiceID AND m.PurchaseTypeID = @TypeID;
        RETURN;
    END
END
GO
-- Approval and rejection decisions for the document's requester, until read.
CREATE OR ALTER PROCEDURE dbo.SP_PurchaseNotification
    @Type nvarchar(20),
    @UserID int = NULL,
    @ID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'GetUnread'
        SELECT ID, InvoiceID, TypeID, ActionID, Comment, CreatedAt FROM dbo.Tbl_PurchaseNotification
        WHERE UserID = @UserID AND IsRead = 0 ORDER BY ID;
    ELSE IF @Type = N'MarkRead'
        UPDATE dbo.Tbl_PurchaseNotification SET IsRead = 1, ReadAt = GETDATE() WHERE ID = @ID;
    ELSE IF @Type = N'MarkAllRead'
        UPDATE dbo.Tbl_PurchaseNotification SET IsRead = 1, ReadAt = GETDATE() WHERE UserID = @UserID AND IsRead = 0;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_PurchaseApprovalRule
    @Type nvarchar(20),
    @ID int = NULL,
    @TypeID int = NULL,
    @BranchID int = NULL,
    @MinAmount float = 0,
    @MaxAmount float = NULL,
    @LevelNo int = 1,
    @UserID int = NULL,
    @GroupID int = NULL,
    @IsActive bit = 1
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'List'
    BEGIN
        SELECT r.ID, r.TypeID, CASE r.TypeID WHEN 3 THEN N'طلب شراء' WHEN 6 THEN N'أمر شراء' ELSE CAST(r.TypeID AS nvarchar(10)) END AS DocTypeName,
            r.BranchID, ISNULL(b.ArName, N'كل الفروع') AS BranchName, r.UserID, ISNULL(u.UserName, N'أي معتمِد') AS UserName,
            r.GroupID, ISNULL(g.ArName, N'كل المجموعات') AS GroupName, r.MinAmount, r.MaxAmount, r.LevelNo, r.IsActive
        FROM dbo.Tbl_PurchaseApprovalRule r
        LEFT JOIN dbo.Tbl_Branches b ON b.ID = r.BranchID
        LEFT JOIN dbo.Tbl_Gen_Users u ON u.ID = r.UserID
        LEFT JOIN dbo.UserGroups g ON g.ID = r.GroupID
        ORDER BY r.TypeID, r.LevelNo, r.MinAmount, r.ID;
        RETURN;
    END
    IF @Type = N'CheckCoverage'
    BEGIN
        SELECT t.TypeID, t.DocTypeName,
            (SELECT COUNT(*) FROM dbo.Tbl_PurchaseApprovalRule r WHERE r.TypeID = t.TypeID AND r.IsActive = 1) AS ActiveRules,
            (SELECT MIN(r.MinAmount) FROM dbo.Tbl_PurchaseApprovalRule r WHERE r.TypeID = t.TypeID AND r.IsActive = 1) AS LowestMin,
            CASE WHEN EXISTS (SELECT 1 FROM dbo.Tbl_PurchaseApprovalRule r WHERE r.TypeID = t.TypeID AND r.IsActive = 1 AND r.MaxAmount IS NULL)
                 THEN NULL
                 ELSE (SELECT MAX(r.MaxAmount) FROM dbo.Tbl_PurchaseApprovalRule r WHERE r.TypeID = t.TypeID AND r.IsActive = 1) END AS HighestMax
        FROM (SELECT 3 AS TypeID, N'طلب شراء' AS DocTypeName UNION ALL SELECT 6, N'أمر شراء') t
        ORDER BY t.TypeID;
        RETURN;
    END
    IF @Type = N'Save'
    BEGIN
        IF @TypeID NOT IN (3, 6)
        BEGIN
            RAISERROR(N'القواعد لطلبات الشراء وأوامر الشراء فقط.', 16, 1);
            RETURN;
        END
        IF ISNULL(@MinAmount, 0) < 0 OR (@MaxAmount IS NOT NULL AND @MaxAmount < ISNULL(@MinAmount, 0))
        BEGIN
            RAISERROR(N'الحد الأعلى يجب ألا يقل عن الحد الأدنى.', 16, 1);
            RETURN;
        END
        IF ISNULL(@LevelNo, 0) < 1
        BEGIN
            RAISERROR(N'المستوى يبدأ من 1.', 16, 1);
            RETURN;
        END
        IF @BranchID <= 0 SET @BranchID = NULL;
        IF @UserID <= 0 SET @UserID = NULL;
        IF @GroupID <= 0 SET @GroupID = NULL;
        IF @ID IS NOT NULL AND EXISTS (SELECT 1 FROM dbo.Tbl_PurchaseApprovalRule WHERE ID = @ID)
            UPDATE dbo.Tbl_PurchaseApprovalRule SET TypeID = @TypeID, BranchID = @BranchID, MinAmount = ISNULL(@MinAmount, 0),
                MaxAmount = @MaxAmount, LevelNo = @LevelNo, UserID = @UserID, GroupID = @GroupID, IsActive = ISNULL(@IsActive, 1)
            WHERE ID = @ID;
        ELSE
        BEGIN
            INSERT INTO dbo.Tbl_PurchaseApprovalRule (TypeID, BranchID, MinAmount, MaxAmount, LevelNo, UserID, GroupID, IsActive)
            VALUES (@TypeID, @BranchID, ISNULL(@MinAmount, 0), @MaxAmount, @LevelNo, @UserID, @GroupID, ISNULL(@IsActive, 1));
            SET @ID = SCOPE_IDENTITY();
        END
        SELECT @ID AS ID;
        RETURN;
    END
    IF @Type = N'Delete'
    BEGIN
        DELETE FROM dbo.Tbl_PurchaseApprovalRule WHERE ID = @ID;
        SELECT @@ROWCOUNT AS Deleted;
    END
END
GO
-- The supplier's quotation on an RFQ: the open one, or a new one with the RFQ's lines unpriced.
CREATE OR ALTER PROCEDURE dbo.SP_QuotationEnsure
    @RfqID int,
    @SupplierID int,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @q int;
    IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_MasterPurchase WHERE InvoiceID = @RfqID AND PurchaseTypeID = 4 AND Recycle = 0 AND DocStatus NOT IN (3, 4))
    BEGIN
        RAISERROR(N'طلب عروض الأسعار غير موجود أو ملغى.', 16, 1);
        RETURN;
    END
    SELECT @q = MIN(InvoiceID) FROM dbo.Tbl_MasterPurchase
    WHERE PurchaseTypeID = 5 AND SourceTypeID = 4 AND SourceInvoiceID = @RfqID AND SupplierID = @SupplierID
        AND Recycle = 0 AND DocStatus NOT IN (3, 4);
    IF @q IS NULL
    BEGIN
        DECLARE @t TABLE (InvoiceID int);
        INSERT INTO @t EXEC dbo.SP_PurchaseConvert @RfqID, 4, 5, @UserID, @SupplierID;
        SELECT @q = InvoiceID FROM @t;
    END
    SELECT @q AS QuotationID;
END
GO
-- A supplier's unit price for one item of a quotation (the quotation's total follows).
CREATE OR ALTER PROCEDURE dbo.SP_QuotationSetPrice
    @QuotationID int,
    @ProductBarcode nvarchar(100),
    @UnitPrice float
AS
BEGIN
    SET NOCOUNT ON;
    IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_MasterPurchase WHERE InvoiceID = @QuotationID AND PurchaseTypeID = 5 AND Recycle = 0 AND DocStatus NOT IN (3, 4))
    BEGIN
        RAISERROR(N'عرض السعر غير موجود أو مقفل.', 16, 1);
        RETURN;
    END
    IF @UnitPrice IS NULL OR @UnitPrice < 0
    BEGIN
        RAISERROR(N'السعر يجب ألا يكون سالباً.', 16, 1);
        RETURN;
    END
    UPDATE dbo.Tbl_DetailsPurchase SET UnitPrice = @UnitPrice, ItemCost = @UnitPrice, Total = Qty * @UnitPrice
    WHERE SInvoiceID = @QuotationID AND ProductBarcode = @ProductBarcode AND Recycle = 0;
    UPDATE dbo.Tbl_MasterPurchase SET TotalValue = (SELECT ISNULL(SUM(Total), 0) FROM dbo.Tbl_DetailsPurchase
            WHERE SInvoiceID = @QuotationID AND Recycle = 0)
    WHERE InvoiceID = @QuotationID;
    SELECT 1;
END
GO
-- The comparison of an RFQ's quotations: quotations, their prices, the RFQ's items, and the awards made.
CREATE OR ALTER PROCEDURE dbo.SP_QuotationComparison
    @RfqID int
AS
BEGIN
    SET NOCOUNT ON;
    SELECT q.InvoiceID AS QuotationID, q.SupplierID, s.SuppName AS SupplierName, q.DocStatus,
        (SELECT ISNULL(SUM(d.Total), 0) FROM dbo.Tbl_DetailsPurchase d WHERE d.SInvoiceID = q.InvoiceID AND d.Recycle = 0) AS TotalValue,
        CASE WHEN q.ExpectedDeliveryDate IS NULL THEN NULL ELSE DATEDIFF(DAY, q.InvoiceDate, q.ExpectedDeliveryDate) END AS DeliveryDays,
        q.PaymentTerms
    FROM dbo.Tbl_MasterPurchase q
    LEFT JOIN dbo.Tbl_Suppliers s ON s.ID = q.SupplierID
    WHERE q.PurchaseTypeID = 5 AND q.SourceTypeID = 4 AND q.SourceInvoiceID = @RfqID AND q.Recycle = 0 AND q.DocStatus <> 4
    ORDER BY q.InvoiceID;
    SELECT d.SInvoiceID AS QuotationID, d.ProductBarcode, d.UnitPrice
    FROM dbo.Tbl_DetailsPurchase d
    JOIN dbo.Tbl_MasterPurchase q ON q.InvoiceID = d.SInvoiceID
    WHERE q.PurchaseTypeID = 5 AND q.SourceTypeID = 4 AND q.SourceInvoiceID = @RfqID AND q.Recycle = 0 AND q.DocStatus <> 4 AND d.Recycle = 0;
    SELECT d.ProductBarcode, ISNULL(p.ProductNameAr, d.PtoductsDesc) AS ProductName, SUM(d.Qty) AS RequiredQty
    FROM dbo.Tbl_DetailsPurchase d
    LEFT JOIN dbo.Tbl_Products p ON p.ProductBarcode = d.ProductBarcode
    WHERE d.SInvoiceID = @RfqID AND d.Recycle = 0
    GROUP BY d.ProductBarcode, ISNULL(p.ProductNameAr, d.PtoductsDesc)
    ORDER BY MIN(d.IndexRow);
    SELECT ProductBarcode, QuotationID, PoID FROM dbo.Tbl_QuotationAward WHERE RfqID = @RfqID;
END
GO
-- Awards the RFQ's items: one purchase order (draft, for approval) per winning quotation with the
-- awarded items at the RFQ's quantity and the quotation's price; winning quotations are completed,
-- the others rejected. An RFQ is awarded once.
CREATE OR ALTER PROCEDURE dbo.SP_QuotationAward
    @RfqID int,
    @UserID int,
    @Awards dbo.QuotationAwardType READONLY
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @q int, @po int;
    DECLARE @out TABLE (PoID int, QuotationID int);
    IF EXISTS (SELECT 1 FROM dbo.Tbl_QuotationAward WHERE RfqID = @RfqID)
    BEGIN
        RAISERROR(N'هذا الطلب رست أصنافه بالفعل.', 16, 1);
        RETURN;
    END
    IF NOT EXISTS (SELECT 1 FROM @Awards)
    BEGIN
        RAISERROR(N'أرسِ صنفاً واحداً على الأقل.', 16, 1);
        RETURN;
    END
    IF EXISTS (SELECT 1 FROM @Awards a WHERE NOT EXISTS (SELECT 1 FROM dbo.Tbl_MasterPurchase q
               WHERE q.InvoiceID = a.QuotationID AND q.PurchaseTypeID = 5 AND q.SourceTypeID = 4 AND q.SourceInvoiceID = @RfqID
                   AND q.Recycle = 0 AND q.DocStatus NOT IN (3, 4)))
       OR EXISTS (SELECT 1 FROM @Awards a WHERE NOT EXISTS (SELECT 1 FROM dbo.Tbl_DetailsPurchase d
               WHERE d.SInvoiceID = a.QuotationID AND d.ProductBarcode = a.ProductBarcode AND d.Recycle = 0 AND d.UnitPrice > 0))
    BEGIN
        RAISERROR(N'كل صنف يُرسى على عرض سعرٍ مسعَّر من عروض هذا الطلب.', 16, 1);
        RETURN;
    END
    BEGIN TRAN;
    SET @q = 0;
    WHILE 1 = 1
    BEGIN
        SET @po = NULL;
        SELECT @q = MIN(QuotationID) FROM @Awards WHERE QuotationID > @q;
        IF @q IS NULL BREAK;
        SELECT @po = ISNULL(MAX(InvoiceID), 0) + 1 FROM dbo.Tbl_MasterPurchase;
        INSERT INTO dbo.Tbl_MasterPurchase (InvoiceID, InvoiceDate, InvoiceTime, UserID, CompanyID, BranchID, StoreID, SupplierID,
            [Year], TotalValue, PurchaseTypeID, Note, DocStatus, RequesterUserID, DepartmentName, Priority, RequiredDate,
            PaymentTerms, DeliveryTerms, ExpectedDeliveryDate, SourceInvoiceID, SourceTypeID, CurrancyID, InvoiceWithTax)
        SELECT @po, CAST(GETDATE() AS date), GETDATE(), @UserID, q.CompanyID, q.BranchID, q.StoreID, q.SupplierID, YEAR(GETDATE()),
            0, 6, q.Note, 0, q.RequesterUserID, q.DepartmentName, q.Priority, q.RequiredDate, q.PaymentTerms, q.DeliveryTerms,
            q.ExpectedDeliveryDate, q.InvoiceID, 5, q.CurrancyID, 2
        FROM dbo.Tbl_MasterPurchase q WHERE q.InvoiceID = @q;
        INSERT INTO dbo.Tbl_DetailsPurchase (SInvoiceID, ProductBarcode, PtoductsDesc, Qty, UnitPrice, Total, ItemCost, Cost,
            LineStoreID, LineRequiredDate, GroupID, IndexRow, SourceIndexRow)
        SELECT @po, d.ProductBarcode, d.PtoductsDesc, d.Qty, d.UnitPrice, d.Qty * d.UnitPrice, d.UnitPrice, d.UnitPrice,
            d.LineStoreID, d.LineRequiredDate, d.GroupID, d.IndexRow, d.IndexRow
        FROM dbo.Tbl_DetailsPurchase d
        JOIN @Awards a ON a.QuotationID = d.SInvoiceID AND a.ProductBarcode = d.ProductBarcode
        WHERE d.SInvoiceID = @q AND d.Recycle = 0;
        UPDATE dbo.Tbl_MasterPurchase SET TotalValue = (SELECT ISNULL(SUM(Total), 0) FROM dbo.Tbl_DetailsPurchase WHERE SInvoiceID = @po)
        WHERE InvoiceID = @po;
        INSERT INTO dbo.Tbl_QuotationAward (RfqID, ProductBarcode, QuotationID, PoID, UserID)
        SELECT @RfqID, ProductBarcode, QuotationID, @po, @UserID FROM @Awards WHERE QuotationID = @q;
        INSERT INTO @out (PoID, QuotationID) VALUES (@po, @q);
    END
    UPDATE dbo.Tbl_MasterPurchase SET DocStatus = CASE WHEN EXISTS (SELECT 1 FROM @out o WHERE o.QuotationID = dbo.Tbl_MasterPurchase.InvoiceID) THEN 9 ELSE 3 END,
        RejectReason = CASE WHEN EXISTS (SELECT 1 FROM @out o WHERE o.QuotationID = dbo.Tbl_MasterPurchase.InvoiceID) THEN RejectReason ELSE N'لم يرسُ عليه أي صنف' END
    WHERE PurchaseTypeID = 5 AND SourceTypeID = 4 AND SourceInvoiceID = @RfqID AND Recycle = 0 AND DocStatus NOT IN (3, 4);
    UPDATE dbo.Tbl_MasterPurchase SET DocStatus = 9 WHERE InvoiceID = @RfqID;
    COMMIT;
    SELECT PoID, QuotationID FROM @out ORDER BY PoID;
END
GO
-- The procurement workspace's figures for a period (default: this month): KPIs, a twelve-month
-- trend of purchases and the top suppliers of the period.
CREATE OR ALTER PROCEDURE dbo.SP_ProcurementDashboard
    @FromDate datetime = NULL,
    @ToDate datetime = NULL,
    @Branch int = -1
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @f datetime, @t datetime, @pf datetime, @unpaidN int, @unpaidV float;
    SET @f = ISNULL(CAST(CAST(@FromDate AS date) AS datetime), DATEADD(DAY, 1 - DAY(GETDATE()), CAST(CAST(GETDATE() AS date) AS datetime)));
    SET @t = DATEADD(DAY, 1, ISNULL(CAST(CAST(@ToDate AS date) AS datetime), CAST(CAST(GETDATE() AS date) AS datetime)));
    SET @pf = DATEADD(DAY, -DATEDIFF(DAY, @f, @t), @f);
    SET @unpaidN = 0;
    SET @unpaidV = 0;
    IF OBJECT_ID(N'dbo.Tbl_PaymentVouchers', N'U') IS NOT NULL
        SELECT @unpaidN = COUNT(*), @unpaidV = ISNULL(SUM(m.TotalValue - ISNULL((SELECT SUM(v.Total) FROM dbo.Tbl_PaymentVouchers v
                WHERE v.InvoiceID = m.InvoiceID AND ISNULL(v.Recycle, 0) = 0), 0)), 0)
        FROM dbo.Tbl_MasterPurchase m
        WHERE m.Recycle = 0 AND m.PurchaseTypeID = 1 AND (ISNULL(@Branch, -1) <= 0 OR m.BranchID = @Branch)
            AND m.TotalValue > ISNULL((SELECT SUM(v.Total) FROM dbo.Tbl_PaymentVouchers v WHERE v.InvoiceID = m.InvoiceID AND ISNULL(v.Recycle, 0) = 0), 0) + 0.0001;
    SELECT
        ISNULL((SELECT SUM(CASE WHEN PurchaseTypeID = 2 THEN -TotalValue ELSE TotalValue END) FROM dbo.Tbl_MasterPurchase
            WHERE Recycle = 0 AND PurchaseTypeID IN (1, 2) AND InvoiceDate >= @f AND InvoiceDate < @t
            AND (ISNULL(@Branch, -1) <= 0 OR BranchID = @Branch)), 0) AS TotalPurchases,
        ISNULL((SELECT SUM(CASE WHEN PurchaseTypeID = 2 THEN -TotalValue ELSE TotalValue END) FROM dbo.Tbl_MasterPurchase
            WHERE Recycle = 0 AND PurchaseTypeID IN (1, 2) AND InvoiceDate >= @pf AND InvoiceDate < @f
            AND (ISNULL(@Branch, -1) <= 0 OR BranchID = @Branch)), 0) AS TotalPurchasesPrev,
        (SELECT COUNT(*) FROM dbo.Tbl_MasterPurchase WHERE Recycle = 0 AND DocStatus = 1 AND PurchaseTypeID IN (3, 6)
            AND (ISNULL(@Branch, -1) <= 0 OR BranchID = @Branch)) AS AwaitingApproval,
        ISNULL((SELECT MAX(DATEDIFF(DAY, ISNULL(SubmittedAt, InvoiceDate), GETDATE())) FROM dbo.Tbl_MasterPurchase
            WHERE Recycle = 0 AND DocStatus = 1 AND PurchaseTypeID IN (3, 6) AND (ISNULL(@Branch, -1) <= 0 OR BranchID = @Branch)), 0) AS OldestPendingDays,
        (SELECT COUNT(*) FROM dbo.Tbl_MasterPurchase WHERE Recycle = 0 AND PurchaseTypeID = 3 AND DocStatus IN (0, 1)
            AND (ISNULL(@Branch, -1) <= 0 OR BranchID = @Branch)) AS PendingRequests,
        (SELECT COUNT(*) FROM dbo.Tbl_MasterPurchase WHERE Recycle = 0 AND PurchaseTypeID = 6 AND DocStatus IN (0, 1, 2, 5, 6)
            AND (ISNULL(@Branch, -1) <= 0 OR BranchID = @Branch)) AS OpenPurchaseOrders,
        (SELECT COUNT(*) FROM dbo.Tbl_MasterPurchase WHERE Recycle = 0 AND PurchaseTypeID = 6 AND DocStatus IN (2, 5, 6)
            AND ExpectedDeliveryDate < CAST(CAST(GETDATE() AS date) AS datetime) AND (ISNULL(@Branch, -1) <= 0 OR BranchID = @Branch)) AS OverduePurchaseOrders,
        (SELECT COUNT(*) FROM dbo.Tbl_MasterPurchase WHERE Recycle = 0 AND PurchaseTypeID = 4 AND DocStatus NOT IN (3, 4, 9)
            AND (ISNULL(@Branch, -1) <= 0 OR BranchID = @Branch)) AS OpenRfqs,
        (SELECT COUNT(*) FROM dbo.Tbl_MasterPurchase WHERE Recycle = 0 AND PurchaseTypeID = 5 AND DocStatus NOT IN (3, 4, 9)
            AND (ISNULL(@Branch, -1) <= 0 OR BranchID = @Branch)) AS QuotationsToReview,
        @unpaidN AS UnpaidInvoicesCount,
        @unpaidV AS UnpaidInvoicesValue;
    SELECT CONVERT(nvarchar(7), InvoiceDate, 120) AS MonthLabel,
        SUM(CASE WHEN PurchaseTypeID = 2 THEN -TotalValue ELSE TotalValue END) AS Amount
    FROM dbo.Tbl_MasterPurchase
    WHERE Recycle = 0 AND PurchaseTypeID IN (1, 2) AND InvoiceDate >= DATEADD(MONTH, -11, DATEADD(DAY, 1 - DAY(@f), @f)) AND InvoiceDate < @t
        AND (ISNULL(@Branch, -1) <= 0 OR BranchID = @Branch)
    GROUP BY CONVERT(nvarchar(7), InvoiceDate, 120)
    ORDER BY CONVERT(nvarchar(7), InvoiceDate, 120);
    SELECT TOP 5 ISNULL(s.SuppName, N'—') AS SupplierName,
        SUM(CASE WHEN m.PurchaseTypeID = 2 THEN -m.TotalValue ELSE m.TotalValue END) AS Amount
    FROM dbo.Tbl_MasterPurchase m
    LEFT JOIN dbo.Tbl_Suppliers s ON s.ID = m.SupplierID
    WHERE m.Recycle = 0 AND m.PurchaseTypeID IN (1, 2) AND m.InvoiceDate >= @f AND m.InvoiceDate < @t
        AND (ISNULL(@Branch, -1) <= 0 OR m.BranchID = @Branch)
    GROUP BY ISNULL(s.SuppName, N'—')
    ORDER BY SUM(CASE WHEN m.PurchaseTypeID = 2 THEN -m.TotalValue ELSE m.TotalValue END) DESC;
END
GO
-- Procurement analytics for a period: supplier performance, orders not received yet, the approval
-- cycle's times, and purchases by item.
CREATE OR ALTER PROCEDURE dbo.SP_ProcurementReports
    @Type nvarchar(30),
    @FromDate datetime,
    @ToDate datetime,
    @Branch int = -1
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @f datetime, @t datetime, @today datetime;
    SET @f = CAST(CAST(@FromDate AS date) AS datetime);
    SET @t = DATEADD(DAY, 1, CAST(CAST(@ToDate AS date) AS datetime));
    SET @today = CAST(CAST(GETDATE() AS date) AS datetime);
    IF @Type = N'SupplierPerformance'
    BEGIN
        SELECT s.SuppName AS SupplierName, COUNT(*) AS Orders, SUM(m.TotalValue) AS TotalValue,
            100.0 * SUM(CASE WHEN m.ExpectedDeliveryDate IS NULL OR ISNULL(r.LastReceipt, @today) <= m.ExpectedDeliveryDate THEN 1 ELSE 0 END) / COUNT(*) AS OnTimeRate,
            AVG(CASE WHEN m.ExpectedDeliveryDate IS NOT NULL AND ISNULL(r.LastReceipt, @today) > m.ExpectedDeliveryDate
                     THEN 1.0 * DATEDIFF(DAY, m.ExpectedDeliveryDate, ISNULL(r.LastReceipt, @today)) ELSE 0 END) AS AvgDelayDays,
            SUM(CASE WHEN m.DocStatus IN (0, 1, 2, 5, 6) THEN 1 ELSE 0 END) AS OpenOrders,
            SUM(CASE WHEN m.DocStatus IN (2, 5, 6) AND m.ExpectedDeliveryDate < @today THEN 1 ELSE 0 END) AS OverdueOrders
        FROM dbo.Tbl_MasterPurchase m
        LEFT JOIN dbo.Tbl_Suppliers s ON s.ID = m.SupplierID
        LEFT JOIN (SELECT SourceInvoiceID, MAX(InvoiceDate) AS LastReceipt FROM dbo.Tbl_MasterPurchase
                   WHERE PurchaseTypeID = 7 AND SourceTypeID = 6 AND DocStatus = 9 AND Recycle = 0 GROUP BY SourceInvoiceID) r
            ON r.SourceInvoiceID = m.InvoiceID
        WHERE m.Recycle = 0 AND m.PurchaseTypeID = 6 AND m.DocStatus NOT IN (3, 4) AND m.InvoiceDate >= @f AND m.InvoiceDate < @t
            AND (ISNULL(@Branch, -1) <= 0 OR m.BranchID = @Branch)
        GROUP BY s.SuppName
        ORDER BY SUM(m.TotalValue) DESC;
        RETURN;
    END
    IF @Type = N'OpenOrders'
    BEGIN
        SELECT m.InvoiceID, m.InvoiceDate, s.SuppName AS SupplierName, b.ArName AS BranchName, m.TotalValue, m.ExpectedDeliveryDate,
            CASE WHEN m.ExpectedDeliveryDate < @today THEN DATEDIFF(DAY, m.ExpectedDeliveryDate, @today) ELSE 0 END AS DaysLate,
            (SELECT CASE WHEN SUM(d.Qty) > 0 THEN 100.0 * SUM(d.ReceivedQty) / SUM(d.Qty) ELSE 0 END FROM dbo.Tbl_DetailsPurchase d
                WHERE d.SInvoiceID = m.InvoiceID AND d.Recycle = 0) AS ReceivedPercent, m.DocStatus
        FROM dbo.Tbl_MasterPurchase m
        LEFT JOIN dbo.Tbl_Suppliers s ON s.ID = m.SupplierID
        LEFT JOIN dbo.Tbl_Branches b ON b.ID = m.BranchID
        WHERE m.Recycle = 0 AND m.PurchaseTypeID = 6 AND m.DocStatus IN (0, 1, 2, 5, 6) AND m.InvoiceDate >= @f AND m.InvoiceDate < @t
            AND (ISNULL(@Branch, -1) <= 0 OR m.BranchID = @Branch)
        ORDER BY m.ExpectedDeliveryDate, m.InvoiceID;
        RETURN;
    END
    IF @Type = N'ApprovalCycle'
    BEGIN
        SELECT t.DocTypeName,
            (SELECT COUNT(DISTINCT l.InvoiceID) FROM dbo.Tbl_PurchaseWorkflowLog l JOIN dbo.Tbl_MasterPurchase m ON m.InvoiceID = l.InvoiceID
                WHERE l.TypeID = t.TypeID AND l.ActionID = 1 AND l.ToStatus = 1 AND l.ActionDate >= @f AND l.ActionDate < @t
                AND (ISNULL(@Branch, -1) <= 0 OR m.BranchID = @Branch)) AS Submitted,
            (SELECT COUNT(*) FROM dbo.Tbl_PurchaseWorkflowLog l JOIN dbo.Tbl_MasterPurchase m ON m.InvoiceID = l.InvoiceID
                WHERE l.TypeID = t.TypeID AND l.ActionID = 2 AND l.ToStatus = 2 AND l.ActionDate >= @f AND l.ActionDate < @t
                AND (ISNULL(@Branch, -1) <= 0 OR m.BranchID = @Branch)) AS Approved,
            (SELECT COUNT(*) FROM dbo.Tbl_PurchaseWorkflowLog l JOIN dbo.Tbl_MasterPurchase m ON m.InvoiceID = l.InvoiceID
                WHERE l.TypeID = t.TypeID AND l.ActionID = 3 AND l.ActionDate >= @f AND l.ActionDate < @t
                AND (ISNULL(@Branch, -1) <= 0 OR m.BranchID = @Branch)) AS Rejected,
            (SELECT COUNT(*) FROM dbo.Tbl_MasterPurchase m WHERE m.PurchaseTypeID = t.TypeID AND m.DocStatus = 1 AND m.Recycle = 0
                AND (ISNULL(@Branch, -1) <= 0 OR m.BranchID = @Branch)) AS StillPending,
            (SELECT AVG(DATEDIFF(MINUTE, m.SubmittedAt, l.ActionDate) / 60.0) FROM dbo.Tbl_PurchaseWorkflowLog l
                JOIN dbo.Tbl_MasterPurchase m ON m.InvoiceID = l.InvoiceID
                WHERE l.TypeID = t.TypeID AND l.ActionID IN (2, 3) AND l.ToStatus IN (2, 3) AND m.SubmittedAt IS NOT NULL
                AND l.ActionDate >= @f AND l.ActionDate < @t AND (ISNULL(@Branch, -1) <= 0 OR m.BranchID = @Branch)) AS AvgHoursToDecision,
            (SELECT MAX(DATEDIFF(HOUR, m.SubmittedAt, l.ActionDate)) FROM dbo.Tbl_PurchaseWorkflowLog l
                JOIN dbo.Tbl_MasterPurchase m ON m.InvoiceID = l.InvoiceID
                WHERE l.TypeID = t.TypeID AND l.ActionID IN (2, 3) AND l.ToStatus IN (2, 3) AND m.SubmittedAt IS NOT NULL
                AND l.ActionDate >= @f AND l.ActionDate < @t AND (ISNULL(@Branch, -1) <= 0 OR m.BranchID = @Branch)) AS MaxHoursToDecision
        FROM (SELECT 3 AS TypeID, N'طلب شراء' AS DocTypeName UNION ALL SELECT 6, N'أمر شراء') t
        ORDER BY t.TypeID;
        RETURN;
    END
    IF @Type = N'ByItem'
    BEGIN
        SELECT d.ProductBarcode, ISNULL(MAX(p.ProductNameAr), MAX(d.PtoductsDesc)) AS ProductName,
            SUM(CASE WHEN m.PurchaseTypeID = 2 THEN -d.Qty ELSE d.Qty END) AS TotalQty,
            SUM(CASE WHEN m.PurchaseTypeID = 2 THEN -1 ELSE 1 END * d.Qty * d.ItemCost) AS TotalValue,
            CASE WHEN SUM(d.Qty) > 0 THEN SUM(d.Qty * d.ItemCost) / SUM(d.Qty) ELSE 0 END AS AvgPrice,
            (SELECT TOP 1 x.ItemCost FROM dbo.Tbl_DetailsPurchase x JOIN dbo.Tbl_MasterPurchase y ON y.InvoiceID = x.SInvoiceID
                WHERE x.ProductBarcode = d.ProductBarcode AND x.Recycle = 0 AND y.Recycle = 0 AND y.PurchaseTypeID = 1
                ORDER BY y.InvoiceDate DESC, y.InvoiceID DESC) AS LastPrice,
            COUNT(DISTINCT m.InvoiceID) AS Invoices
        FROM dbo.Tbl_DetailsPurchase d
        JOIN dbo.Tbl_MasterPurchase m ON m.InvoiceID = d.SInvoiceID
        LEFT JOIN dbo.Tbl_Products p ON p.ProductBarcode = d.ProductBarcode
        WHERE m.Recycle = 0 AND d.Recycle = 0 AND m.PurchaseTypeID IN (1, 2) AND m.InvoiceDate >= @f AND m.InvoiceDate < @t
            AND (ISNULL(@Branch, -1) <= 0 OR m.BranchID = @Branch)
        GROUP BY d.ProductBarcode
        ORDER BY SUM(d.Qty * d.ItemCost) DESC;
    END
END
GO
