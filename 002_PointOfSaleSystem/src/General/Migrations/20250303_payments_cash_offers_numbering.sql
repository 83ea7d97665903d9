-- Part 3: payment methods and invoice payments, cash sessions, quantity offers, document numbering.

CREATE OR ALTER PROCEDURE dbo.SP_PaymentMethods_List
    @ActiveOnly bit = 1
AS
BEGIN
    SET NOCOUNT ON;
    SELECT ID, NameAr, NameEn, Icon, Kind, IsCash, LegacyPayType, AccountID, IsActive, SortOrder
    FROM dbo.Tbl_PaymentMethods
    WHERE ISNULL(@ActiveOnly, 0) = 0 OR IsActive = 1
    ORDER BY SortOrder, ID;
END
GO
-- Insert (@ID 0 or unknown) or update a payment method; returns its ID.
CREATE OR ALTER PROCEDURE dbo.SP_PaymentMethods_Save
    @ID int = 0,
    @NameAr nvarchar(100),
    @NameEn nvarchar(100) = NULL,
    @Icon nvarchar(50) = NULL,
    @AccountID int = NULL,
    @IsCash bit = 0,
    @IsActive bit = 1,
    @SortOrder int = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF LTRIM(RTRIM(ISNULL(@NameAr, N''))) = N''
        THROW 50000, N'اسم طريقة الدفع مطلوب', 1;
    IF EXISTS (SELECT 1 FROM dbo.Tbl_PaymentMethods WHERE ID = @ID)
        UPDATE dbo.Tbl_PaymentMethods SET NameAr = @NameAr, NameEn = @NameEn, Icon = @Icon, AccountID = @AccountID,
            IsCash = @IsCash, IsActive = @IsActive, SortOrder = @SortOrder
        WHERE ID = @ID;
    ELSE
    BEGIN
        SELECT @ID = ISNULL(MAX(ID), 0) + 1 FROM dbo.Tbl_PaymentMethods;
        INSERT INTO dbo.Tbl_PaymentMethods (ID, NameAr, NameEn, Icon, Kind, IsCash, LegacyPayType, AccountID, IsActive, SortOrder)
        VALUES (@ID, @NameAr, @NameEn, @Icon, CASE WHEN @IsCash = 1 THEN 0 ELSE 1 END, @IsCash, CASE WHEN @IsCash = 1 THEN 1 ELSE 3 END,
            @AccountID, @IsActive, @SortOrder);
    END
    SELECT @ID;
END
GO
-- Payment lines of the sales invoices in a period (-1 = no filter on branch, user, point).
CREATE OR ALTER FUNCTION dbo.FN_Rpt_InvoicePayments(@FromDate datetime, @ToDate datetime, @BranchID int, @UserID int, @PointNo int)
RETURNS TABLE
AS
RETURN (
    SELECT p.InvoiceID, p.BranchID, p.MethodID, p.Amount
    FROM dbo.Tbl_InvoicePayments p
    JOIN dbo.Tbl_MasterInvoice m ON m.InvoiceID = p.InvoiceID
    WHERE m.Recycle = 0 AND m.InvoiceDate >= @FromDate AND m.InvoiceDate <= @ToDate
        AND (ISNULL(@BranchID, -1) <= 0 OR m.BranchID = @BranchID)
        AND (ISNULL(@UserID, -1) <= 0 OR m.UserID = @UserID)
        AND (ISNULL(@PointNo, -1) <= 0 OR m.PointNo = @PointNo)
);
GO
CREATE OR ALTER PROCEDURE dbo.SP_Rpt_InvoicePayments
    @FromDate datetime,
    @ToDate datetime,
    @BranchID int = -1,
    @UserID int = -1,
    @PointNo int = -1
AS
BEGIN
    SET NOCOUNT ON;
    SELECT f.MethodID, pm.NameEn, pm.NameAr, f.InvoiceID, f.BranchID, f.Amount
    FROM dbo.FN_Rpt_InvoicePayments(@FromDate, @ToDate, @BranchID, @UserID, @PointNo) f
    LEFT JOIN dbo.Tbl_PaymentMethods pm ON pm.ID = f.MethodID
    ORDER BY f.InvoiceID, f.MethodID;
END
GO
-- Opening cash (Frm_BeginCash). A user holds one open session per point at a time.
CREATE OR ALTER PROCEDURE dbo.SP_BeginCash
    @Type nvarchar(50),
    @ID int = NULL,
    @PointID int = NULL,
    @OnDate datetime = NULL,
    @CashValue float = 0,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'Insert'
    BEGIN
        IF ISNULL(@CashValue, 0) < 0
            THROW 50000, N'قيمة بداية الصندوق لا تكون سالبة', 1;
        IF EXISTS (SELECT 1 FROM dbo.Tbl_BeginCash b
                   WHERE b.PointID = @PointID AND ISNULL(b.UserID, -1) = ISNULL(@UserID, -1)
                     AND NOT EXISTS (SELECT 1 FROM dbo.Tbl_EndCash e WHERE e.BeginID = b.ID
                                        OR (e.BeginID IS NULL AND e.PointID = b.PointID AND ISNULL(e.UserID, -1) = ISNULL(b.UserID, -1) AND e.OnDate >= b.OnDate)))
            THROW 50000, N'يوجد صندوق مفتوح لهذا المستخدم على هذه النقطة', 1;
        INSERT INTO dbo.Tbl_BeginCash (PointID, UserID, OnDate, CashValue)
        VALUES (@PointID, @UserID, ISNULL(@OnDate, GETDATE()), ISNULL(@CashValue, 0));
        SELECT CAST(SCOPE_IDENTITY() AS int);
        RETURN;
    END
    IF @Type = N'Update'
    BEGIN
        IF ISNULL(@CashValue, 0) < 0
            THROW 50000, N'قيمة بداية الصندوق لا تكون سالبة', 1;
        UPDATE dbo.Tbl_BeginCash SET CashValue = ISNULL(@CashValue, 0), PointID = @PointID, UserID = @UserID
        WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    THROW 50000, N'SP_BeginCash: unknown @Type', 1;
END
GO
-- Open cash sessions (no closing row yet), filtered by branch, point and user (-1 = all).
CREATE OR ALTER PROCEDURE dbo.SP_CashSession_ListOpen
    @BranchID int = -1,
    @PointID int = -1,
    @UserID int = -1
AS
BEGIN
    SET NOCOUNT ON;
    SELECT b.ID AS BeginID, b.UserID, u.UserName, b.PointID, p.ArName AS PointName, p.BranchID,
        b.OnDate AS BeginAt, b.CashValue AS BeginValue
    FROM dbo.Tbl_BeginCash b
    LEFT JOIN dbo.Tbl_Gen_Users u ON u.ID = b.UserID
    LEFT JOIN dbo.Tbl_Points p ON p.ID = b.PointID
    WHERE NOT EXISTS (SELECT 1 FROM dbo.Tbl_EndCash e WHERE e.BeginID = b.ID
                         OR (e.BeginID IS NULL AND e.PointID = b.PointID AND ISNULL(e.UserID, -1) = ISNULL(b.UserID, -1) AND e.OnDate >= b.OnDate))
        AND (ISNULL(@BranchID, -1) <= 0 OR p.BranchID = @BranchID)
        AND (ISNULL(@PointID, -1) <= 0 OR b.PointID = @PointID)
        AND (ISNULL(@UserID, -1) <= 0 OR b.UserID = @UserID)
    ORDER BY b.OnDate;
END
GO
-- Close a session with the counted cash; a session closes once.
CREATE OR ALTER PROCEDURE dbo.SP_CashSession_Close
    @BeginID int,
    @CashValue float = 0
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @point int, @user int, @at datetime, @endId int;
    SELECT @point = PointID, @user = UserID, @at = OnDate FROM dbo.Tbl_BeginCash WHERE ID = @BeginID;
    IF @point IS NULL
        THROW 50000, N'الوردية غير موجودة', 1;
    IF EXISTS (SELECT 1 FROM dbo.Tbl_EndCash e WHERE e.BeginID = @BeginID
                  OR (e.BeginID IS NULL AND e.PointID = @point AND ISNULL(e.UserID, -1) = ISNULL(@user, -1) AND e.OnDate >= @at))
        THROW 50000, N'الوردية مقفلة بالفعل', 1;
    INSERT INTO dbo.Tbl_EndCash (PointID, UserID, OnDate, CashValue, BeginID)
    VALUES (@point, @user, GETDATE(), ISNULL(@CashValue, 0), @BeginID);
    SET @endId = CAST(SCOPE_IDENTITY() AS int);
    SELECT ID AS EndID, BeginID, PointID, UserID, OnDate AS ClosedAt, CashValue FROM dbo.Tbl_EndCash WHERE ID = @endId;
END
GO
-- Quantity offers: the rules, their tiers and their items (three result sets).
CREATE OR ALTER PROCEDURE dbo.SP_Offer_List
AS
BEGIN
    SET NOCOUNT ON;
    SELECT r.RuleID, r.Name, r.TargetType, r.GroupID, g.ArName AS GroupName,
        CAST(CASE WHEN r.TargetType = 3 THEN 1 ELSE 0 END AS bit) AS AllItems,
        (SELECT COUNT(*) FROM dbo.Tbl_OfferItems i WHERE i.RuleID = r.RuleID) AS ItemCount,
        (SELECT TOP (1) ISNULL(p.ProductNameAr, i.Barcode) FROM dbo.Tbl_OfferItems i
         LEFT JOIN dbo.Tbl_Products p ON p.ProductBarcode = i.Barcode WHERE i.RuleID = r.RuleID ORDER BY i.Barcode) AS FirstItemName,
        r.QtyMode, r.FreeFrom, r.StartDate, r.EndDate, r.BranchID, r.StoreID, r.Priority, r.PercentScope, r.IsActive
    FROM dbo.Tbl_OfferRules r
    LEFT JOIN dbo.Tbl_GroupItems g ON g.ID = r.GroupID
    ORDER BY r.Priority DESC, r.RuleID;
    SELECT RuleID, FromQty, ToQty, TierType, Value FROM dbo.Tbl_OfferTiers ORDER BY RuleID, FromQty;
    SELECT i.RuleID, i.Barcode, ISNULL(p.ProductNameAr, i.Barcode) AS ItemName
    FROM dbo.Tbl_OfferItems i
    LEFT JOIN dbo.Tbl_Products p ON p.ProductBarcode = i.Barcode
    ORDER BY i.RuleID, i.Barcode;
END
GO
-- The offers in force now for a branch and store (NULL = any): rules, tiers, items.
CREATE OR ALTER PROCEDURE dbo.SP_Offer_ActiveRules
    @BranchID int = NULL,
    @StoreID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @now datetime;
    SET @now = GETDATE();
    SELECT r.RuleID, r.Name, r.GroupID, CAST(CASE WHEN r.TargetType = 3 THEN 1 ELSE 0 END AS bit) AS AllItems,
        r.QtyMode, r.FreeFrom, r.Priority, r.PercentScope,
        CASE WHEN (SELECT COUNT(*) FROM dbo.Tbl_OfferItems i WHERE i.RuleID = r.RuleID) = 1
             THEN (SELECT TOP (1) i.Barcode FROM dbo.Tbl_OfferItems i WHERE i.RuleID = r.RuleID) END AS Barcode
    FROM dbo.Tbl_OfferRules r
    WHERE r.IsActive = 1 AND r.StartDate <= @now AND r.EndDate >= @now
        AND (r.BranchID IS NULL OR @BranchID IS NULL OR r.BranchID = @BranchID)
        AND (r.StoreID IS NULL OR @StoreID IS NULL OR r.StoreID = @StoreID)
        AND (r.TargetType <> 2 OR r.GroupID IS NOT NULL)
    ORDER BY r.RuleID;
    SELECT t.RuleID, t.FromQty, t.ToQty, t.TierType, t.Value
    FROM dbo.Tbl_OfferTiers t JOIN dbo.Tbl_OfferRules r ON r.RuleID = t.RuleID
    WHERE r.IsActive = 1 AND r.StartDate <= @now AND r.EndDate >= @now
    ORDER BY t.RuleID, t.FromQty;
    SELECT i.RuleID, i.Barcode
    FROM dbo.Tbl_OfferItems i JOIN dbo.Tbl_OfferRules r ON r.RuleID = i.RuleID
    WHERE r.IsActive = 1 AND r.StartDate <= @now AND r.EndDate >= @now AND r.TargetType = 1
    ORDER BY i.RuleID, i.Barcode;
END
GO
-- Save an offer. @Items: barcodes separated by commas; @Tiers: "from|to|type|value" separated by ';'.
CREATE OR ALTER PROCEDURE dbo.SP_Offer_Save
    @RuleID int = NULL,
    @Name nvarchar(200),
    @TargetType int = 1,
    @Items nvarchar(max) = N'',
    @GroupID int = NULL,
    @QtyMode int = 1,
    @FreeFrom int = 1,
    @StartDate datetime,
    @EndDate datetime,
    @BranchID int = NULL,
    @StoreID int = NULL,
    @Priority int = 0,
    @PercentScope int = 1,
    @IsActive bit = 1,
    @Tiers nvarchar(max) = N'',
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @rest nvarchar(max), @part nvarchar(400), @pos int, @p1 int, @p2 int, @p3 int, @code nvarchar(100);
    SET @Name = LTRIM(RTRIM(ISNULL(@Name, N'')));
    IF @Name = N''
        THROW 50000, N'اكتب اسم العرض.', 1;
    IF @EndDate < @StartDate
        THROW 50000, N'تاريخ نهاية العرض قبل بدايته.', 1;
    IF @TargetType = 2 AND @GroupID IS NULL
        THROW 50000, N'اختر مجموعة العرض.', 1;
    IF @TargetType = 1 AND LTRIM(RTRIM(ISNULL(@Items, N''))) = N''
        THROW 50000, N'أضف صنفاً واحداً على الأقل.', 1;
    IF LTRIM(RTRIM(ISNULL(@Tiers, N''))) = N''
        THROW 50000, N'أضف شريحة واحدة على الأقل.', 1;
    IF EXISTS (SELECT 1 FROM dbo.Tbl_OfferRules WHERE Name = @Name AND RuleID <> ISNULL(@RuleID, -1))
        THROW 50000, N'يوجد عرض بهذا الاسم.', 1;

    BEGIN TRAN;
    IF @RuleID IS NOT NULL AND EXISTS (SELECT 1 FROM dbo.Tbl_OfferRules WHERE RuleID = @RuleID)
        UPDATE dbo.Tbl_OfferRules SET Name = @Name, TargetType = @TargetType,
            GroupID = CASE WHEN @TargetType = 2 THEN @GroupID END, QtyMode = ISNULL(@QtyMode, 1), FreeFrom = ISNULL(@FreeFrom, 1),
            StartDate = @StartDate, EndDate = @EndDate, BranchID = @BranchID, StoreID = @StoreID, Priority = ISNULL(@Priority, 0),
            PercentScope = ISNULL(@PercentScope, 1), IsActive = ISNULL(@IsActive, 1), UpdatedAt = GETDATE()
        WHERE RuleID = @RuleID;
    ELSE
    BEGIN
        INSERT INTO dbo.Tbl_OfferRules (Name, TargetType, GroupID, QtyMode, FreeFrom, StartDate, EndDate, BranchID, StoreID,
            Priority, PercentScope, IsActive, CreatedBy)
        VALUES (@Name, @TargetType, CASE WHEN @TargetType = 2 THEN @GroupID END, ISNULL(@QtyMode, 1), ISNULL(@FreeFrom, 1),
            @StartDate, @EndDate, @BranchID, @StoreID, ISNULL(@Priority, 0), ISNULL(@PercentScope, 1), ISNULL(@IsActive, 1), @UserID);
        SET @RuleID = CAST(SCOPE_IDENTITY() AS int);
    END
    DELETE FROM dbo.Tbl_OfferTiers WHERE RuleID = @RuleID;
    DELETE FROM dbo.Tbl_OfferItems WHERE RuleID = @RuleID;

    SET @rest = @Tiers + N';';
    WHILE LEN(@rest) > 0
    BEGIN
        SET @pos = CHARINDEX(N';', @rest);
        SET @part = SUBSTRING(@rest, 1, @pos - 1);
        SET @rest = SUBSTRING(@rest, @pos + 1, LEN(@rest));
        IF LEN(@part) > 0
        BEGIN
            SET @p1 = CHARINDEX(N'|', @part);
            SET @p2 = CHARINDEX(N'|', @part, @p1 + 1);
            SET @p3 = CHARINDEX(N'|', @part, @p2 + 1);
            INSERT INTO dbo.Tbl_OfferTiers (RuleID, FromQty, ToQty, TierType, Value)
            VALUES (@RuleID, CAST(SUBSTRING(@part, 1, @p1 - 1) AS decimal(19,3)),
                CASE WHEN @p2 - @p1 > 1 THEN CAST(SUBSTRING(@part, @p1 + 1, @p2 - @p1 - 1) AS decimal(19,3)) END,
                CAST(SUBSTRING(@part, @p2 + 1, @p3 - @p2 - 1) AS int),
                CAST(SUBSTRING(@part, @p3 + 1, LEN(@part)) AS decimal(19,3)));
        END
    END
    IF @TargetType = 1
    BEGIN
        SET @rest = ISNULL(@Items, N'') + N',';
        WHILE LEN(@rest) > 0
        BEGIN
            SET @pos = CHARINDEX(N',', @rest);
            SET @code = LTRIM(RTRIM(SUBSTRING(@rest, 1, @pos - 1)));
            SET @rest = SUBSTRING(@rest, @pos + 1, LEN(@rest));
            IF LEN(@code) > 0 AND NOT EXISTS (SELECT 1 FROM dbo.Tbl_OfferItems WHERE RuleID = @RuleID AND Barcode = @code)
                INSERT INTO dbo.Tbl_OfferItems (RuleID, Barcode) VALUES (@RuleID, @code);
        END
    END
    COMMIT;
    SELECT @RuleID AS RuleID;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Offer_Delete
    @RuleID int
AS
BEGIN
    SET NOCOUNT ON;
    DELETE FROM dbo.Tbl_OfferTiers WHERE RuleID = @RuleID;
    DELETE FROM dbo.Tbl_OfferItems WHERE RuleID = @RuleID;
    DELETE FROM dbo.Tbl_OfferRules WHERE RuleID = @RuleID;
    SELECT @@ROWCOUNT AS Deleted;
END
GO
-- Save a document type's numbering. In per-branch mode each branch's next number is shown,
-- with StartRaised = 1 where numbers already given in the branch pass the start number.
CREATE OR ALTER PROCEDURE dbo.SP_DocNumbering_Save
    @DocType nvarchar(30),
    @PerBranch bit = 0,
    @StartNo int = 1,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF LTRIM(RTRIM(ISNULL(@DocType, N''))) = N''
        THROW 50000, N'نوع المستند مطلوب', 1;
    IF ISNULL(@StartNo, 1) < 1 SET @StartNo = 1;
    IF EXISTS (SELECT 1 FROM dbo.Tbl_DocNumbering WHERE DocType = @DocType)
        UPDATE dbo.Tbl_DocNumbering SET PerBranch = ISNULL(@PerBranch, 0), StartNo = @StartNo, Enabled = 1,
            UpdatedBy = @UserID, UpdatedAt = GETDATE()
        WHERE DocType = @DocType;
    ELSE
        INSERT INTO dbo.Tbl_DocNumbering (DocType, Enabled, PerBranch, StartNo, UpdatedBy, UpdatedAt)
        VALUES (@DocType, 1, ISNULL(@PerBranch, 0), @StartNo, @UserID, GETDATE());
    SELECT b.ID AS BranchID, b.ArName AS BranchName, dbo.FN_Doc_NextFor(@DocType, b.ID) AS NextNo,
        CASE WHEN EXISTS (SELECT 1 FROM dbo.Tbl_DocNumbers n WHERE n.DocType = @DocType AND n.CounterBranch = b.ID AND n.DocNo >= @StartNo)
             THEN 1 ELSE 0 END AS StartRaised
    FROM dbo.Tbl_Branches b
    WHERE b.IsArchived = 0 AND ISNULL(@PerBranch, 0) = 1
    ORDER BY b.ID;
END
GO
