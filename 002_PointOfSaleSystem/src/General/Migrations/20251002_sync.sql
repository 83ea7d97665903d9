-- Branch-to-centre sync (SyncAgent, LOCAL edition). A branch queues its new sales in Sync_Outbox
-- (SP_Sync_Pending picks up the sales saved since its last pick-up), SyncAgent pushes them with their
-- payload (SP_Sync_Payload) and marks each sent or failed; on pull, SP_Sync_Receive stores each
-- message once and, at the centre, enters the branch's sale with its lines under a local number.
IF OBJECT_ID(N'dbo.Sync_Settings', N'U') IS NULL
CREATE TABLE dbo.Sync_Settings (
    [Key] nvarchar(100) NOT NULL PRIMARY KEY,
    [Value] nvarchar(400) NULL
);
GO
IF OBJECT_ID(N'dbo.Sync_Log', N'U') IS NULL
CREATE TABLE dbo.Sync_Log (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    LoggedAt datetime NOT NULL DEFAULT (GETDATE()),
    Level nvarchar(20) NOT NULL,
    Message nvarchar(1000) NULL
);
GO
IF OBJECT_ID(N'dbo.Sync_Outbox', N'U') IS NULL
CREATE TABLE dbo.Sync_Outbox (
    MsgId uniqueidentifier NOT NULL PRIMARY KEY,
    Entity nvarchar(50) NOT NULL,
    EntityKey nvarchar(100) NOT NULL,
    Op char(1) NOT NULL,
    BranchID int NULL,
    CreatedAt datetime NOT NULL DEFAULT (GETDATE()),
    Status tinyint NOT NULL DEFAULT (0),
    Attempts int NOT NULL DEFAULT (0),
    LastError nvarchar(400) NULL,
    SentAt datetime NULL
);
GO
IF OBJECT_ID(N'dbo.Sync_Inbox', N'U') IS NULL
CREATE TABLE dbo.Sync_Inbox (
    MsgId uniqueidentifier NOT NULL PRIMARY KEY,
    Entity nvarchar(50) NOT NULL,
    EntityKey nvarchar(100) NOT NULL,
    Op char(1) NOT NULL,
    LocalKey int NULL,
    ReceivedAt datetime NOT NULL DEFAULT (GETDATE())
);
GO
IF NOT EXISTS (SELECT 1 FROM dbo.Sync_Settings WHERE [Key] = N'Enabled')
    INSERT INTO dbo.Sync_Settings ([Key], [Value]) VALUES (N'Enabled', N'0');
IF NOT EXISTS (SELECT 1 FROM dbo.Sync_Settings WHERE [Key] = N'Role')
    INSERT INTO dbo.Sync_Settings ([Key], [Value]) VALUES (N'Role', N'Branch');
GO
-- Text made safe for an XML attribute value.
CREATE OR ALTER FUNCTION dbo.FN_Sync_Attr(@v nvarchar(max))
RETURNS nvarchar(max)
AS
BEGIN
    RETURN REPLACE(REPLACE(REPLACE(REPLACE(ISNULL(@v, N''), N'&', N'&amp;'), N'<', N'&lt;'), N'>', N'&gt;'), N'"', N'&quot;');
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Sync_Pending
    @Top int = 100
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @mark int = 0, @last int;
    -- A branch queues the sales saved since the last pick-up; the centre pushes nothing of its own.
    IF ISNULL((SELECT [Value] FROM dbo.Sync_Settings WHERE [Key] = N'Role'), N'Branch') = N'Branch'
    BEGIN
        SELECT @mark = CAST([Value] AS int) FROM dbo.Sync_Settings WHERE [Key] = N'SaleMark';
        SELECT @last = MAX(InvoiceID) FROM dbo.Tbl_MasterInvoice;
        IF @last > ISNULL(@mark, 0)
        BEGIN
            INSERT INTO dbo.Sync_Outbox (MsgId, Entity, EntityKey, Op, BranchID)
            SELECT NEWID(), N'Sale', CAST(InvoiceID AS nvarchar(100)), 'I', BranchID
            FROM dbo.Tbl_MasterInvoice WHERE InvoiceID > ISNULL(@mark, 0) AND InvoiceID <= @last;
            IF EXISTS (SELECT 1 FROM dbo.Sync_Settings WHERE [Key] = N'SaleMark')
                UPDATE dbo.Sync_Settings SET [Value] = CAST(@last AS nvarchar(20)) WHERE [Key] = N'SaleMark';
            ELSE
                INSERT INTO dbo.Sync_Settings ([Key], [Value]) VALUES (N'SaleMark', CAST(@last AS nvarchar(20)));
        END
    END
    SELECT TOP (@Top) MsgId, Entity, EntityKey, Op, BranchID FROM dbo.Sync_Outbox WHERE Status <> 1 ORDER BY CreatedAt, EntityKey;
END
GO
-- The row of a queued change as XML: <row .../> with its lines for a sale.
CREATE OR ALTER PROCEDURE dbo.SP_Sync_Payload
    @Entity nvarchar(50),
    @EntityKey nvarchar(100)
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @x nvarchar(max) = N'', @id int = TRY_CAST(@EntityKey AS int);
    IF @Entity = N'Sale'
    BEGIN
        SELECT @x = N'<row InvoiceID="' + CAST(InvoiceID AS nvarchar(20)) + N'" InvoiceDate="' + CONVERT(nvarchar(30), InvoiceDate, 126) +
                    N'" InvoiceTime="' + CONVERT(nvarchar(30), ISNULL(InvoiceTime, InvoiceDate), 126) + N'" BranchID="' + CAST(ISNULL(BranchID, 0) AS nvarchar(20)) +
                    N'" UserID="' + CAST(ISNULL(UserID, 0) AS nvarchar(20)) + N'" CustomerID="' + CAST(ISNULL(CustomerID, 0) AS nvarchar(20)) +
                    N'" PayTypeID="' + CAST(ISNULL(PayTypeID, 1) AS nvarchar(20)) + N'" InvoiceType="' + CAST(ISNULL(InvoiceType, 1) AS nvarchar(20)) +
                    N'" TotalValue="' + CAST(ISNULL(TotalValue, 0) AS nvarchar(40)) + N'" TotalTax="' + CAST(ISNULL(TotalTax, 0) AS nvarchar(40)) +
                    N'" TotalDiscount="' + CAST(ISNULL(TotalDiscount, 0) AS nvarchar(40)) + N'">'
        FROM dbo.Tbl_MasterInvoice WHERE InvoiceID = @id;
        SELECT @x = @x + N'<line IndexRow="' + CAST(ISNULL(IndexRow, 0) AS nvarchar(20)) + N'" ProductBarcode="' + dbo.FN_Sync_Attr(ProductBarcode) +
                    N'" PtoductsDesc="' + dbo.FN_Sync_Attr(PtoductsDesc) + N'" Qty="' + CAST(ISNULL(Qty, 0) AS nvarchar(40)) +
                    N'" Price="' + CAST(ISNULL(Price, 0) AS nvarchar(40)) + N'" SellPrice="' + CAST(ISNULL(SellPrice, 0) AS nvarchar(40)) +
                    N'" TaxPer="' + CAST(ISNULL(TaxPer, 0) AS nvarchar(40)) + N'" TaxValue="' + CAST(ISNULL(TaxValue, 0) AS nvarchar(40)) +
                    N'" DisVal="' + CAST(ISNULL(DisVal, 0) AS nvarchar(40)) + N'" Total="' + CAST(ISNULL(Total, 0) AS nvarchar(40)) + N'"/>'
        FROM dbo.Tbl_DetailsInvoice WHERE SInvoiceID = @id ORDER BY IndexRow;
        SET @x = @x + N'</row>';
    END
    SELECT @x AS Payload;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Sync_MarkSent
    @MsgId uniqueidentifier,
    @Error nvarchar(400) = NULL
AS
BEGIN
    SET NOCOUNT ON;
    UPDATE dbo.Sync_Outbox SET Status = 1, SentAt = GETDATE(), Attempts = Attempts + 1, LastError = NULL WHERE MsgId = @MsgId;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Sync_MarkFailed
    @MsgId uniqueidentifier,
    @Error nvarchar(400) = NULL
AS
BEGIN
    SET NOCOUNT ON;
    UPDATE dbo.Sync_Outbox SET Status = 2, Attempts = Attempts + 1, LastError = @Error WHERE MsgId = @MsgId;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Sync_Receive
    @MsgId uniqueidentifier,
    @Entity nvarchar(50),
    @EntityKey nvarchar(100),
    @Op nvarchar(1),
    @Payload xml = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF EXISTS (SELECT 1 FROM dbo.Sync_Inbox WHERE MsgId = @MsgId) RETURN;
    DECLARE @local int = NULL;
    BEGIN TRANSACTION;
    IF @Entity = N'Sale' AND @Op <> 'D' AND @Payload IS NOT NULL
    BEGIN
        SELECT @local = ISNULL(MAX(InvoiceID), 0) + 1 FROM dbo.Tbl_MasterInvoice;
        INSERT INTO dbo.Tbl_MasterInvoice (InvoiceID, InvoiceDate, InvoiceTime, BranchID, UserID, CustomerID, PayTypeID, InvoiceType,
            TotalValue, TotalTax, TotalDiscount, Recycle)
        SELECT @local, r.value('@InvoiceDate', 'datetime'), r.value('@InvoiceTime', 'datetime'), r.value('@BranchID', 'int'),
            r.value('@UserID', 'int'), r.value('@CustomerID', 'int'), r.value('@PayTypeID', 'int'), r.value('@InvoiceType', 'int'),
            r.value('@TotalValue', 'float'), r.value('@TotalTax', 'float'), r.value('@TotalDiscount', 'float'), 0
        FROM (SELECT @Payload AS p) s CROSS APPLY s.p.nodes('/row') x(r);
        INSERT INTO dbo.Tbl_DetailsInvoice (SInvoiceID, SBranchID, IndexRow, ProductBarcode, PtoductsDesc, Qty, Price, SellPrice, TaxPer, TaxValue, DisVal, Total)
        SELECT @local, (SELECT BranchID FROM dbo.Tbl_MasterInvoice WHERE InvoiceID = @local), l.value('@IndexRow', 'int'),
            l.value('@ProductBarcode', 'nvarchar(100)'), l.value('@PtoductsDesc', 'nvarchar(400)'), l.value('@Qty', 'float'),
            l.value('@Price', 'float'), l.value('@SellPrice', 'float'), l.value('@TaxPer', 'float'), l.value('@TaxValue', 'float'),
            l.value('@DisVal', 'float'), l.value('@Total', 'float')
        FROM (SELECT @Payload AS p) s CROSS APPLY s.p.nodes('/row/line') x(l);
    END
    ELSE IF @Entity = N'Sale' AND @Op = 'D'
    BEGIN
        SELECT TOP 1 @local = LocalKey FROM dbo.Sync_Inbox WHERE Entity = N'Sale' AND EntityKey = @EntityKey AND LocalKey IS NOT NULL ORDER BY ReceivedAt DESC;
        DELETE FROM dbo.Tbl_DetailsInvoice WHERE SInvoiceID = @local;
        DELETE FROM dbo.Tbl_MasterInvoice WHERE InvoiceID = @local;
    END
    INSERT INTO dbo.Sync_Inbox (MsgId, Entity, EntityKey, Op, LocalKey) VALUES (@MsgId, @Entity, @EntityKey, @Op, @local);
    COMMIT TRANSACTION;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Sync_Status
AS
BEGIN
    SET NOCOUNT ON;
    SELECT CAST(CASE WHEN (SELECT [Value] FROM dbo.Sync_Settings WHERE [Key] = N'Enabled') = N'1' THEN 1 ELSE 0 END AS bit) AS Enabled,
           (SELECT COUNT(*) FROM dbo.Sync_Outbox WHERE Status <> 1) AS Pending,
           (SELECT [Value] FROM dbo.Sync_Settings WHERE [Key] = N'LastSync') AS LastSync,
           (SELECT TOP 1 LastError FROM dbo.Sync_Outbox WHERE Status = 2 ORDER BY CreatedAt DESC) AS LastError;
END
GO
