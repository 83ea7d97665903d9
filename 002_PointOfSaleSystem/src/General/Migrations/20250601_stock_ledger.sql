-- Part 6: stock ledger, stocktake, transfers between stores and branches, item movement, integrity.
-- Tables: stock settings, stock documents and their lines, the movement ledger; the line table type.
-- Stock documents: DocType 1 = stock count, 2 = store-to-store transfer.
-- Status: 0 draft, 2 approved, 4 cancelled, 10 posted.
-- TransferState (inter-branch transfers only): 1 in transit, 2 received, 3 rejected.
-- Tbl_StockMoves holds one signed quantity per item and store per movement (+ in, - out); the
-- movement report adds the sales (Tbl_MasterInvoice/Tbl_DetailsInvoice) and purchases
-- (Tbl_MasterPurchase/Tbl_DetailsPurchase) to it. The book balance: dbo.FN_Stock_BookQty.

IF OBJECT_ID(N'dbo.Tbl_StockSettings', N'U') IS NULL
CREATE TABLE dbo.Tbl_StockSettings (
    [Key] nvarchar(100) NOT NULL PRIMARY KEY,
    [Value] nvarchar(400) NULL,
    UpdatedBy int NULL,
    UpdatedAt datetime NULL
);
GO
IF OBJECT_ID(N'dbo.Tbl_StockDocs', N'U') IS NULL
CREATE TABLE dbo.Tbl_StockDocs (
    DocID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    DocType tinyint NOT NULL,
    Status tinyint NOT NULL DEFAULT (0),
    StoreID int NOT NULL,
    ToStoreID int NULL,
    BranchID int NULL,
    ToBranchID int NULL,
    Note nvarchar(400) NULL,
    ClientToken uniqueidentifier NULL,
    ReversesDocID int NULL,
    ReversedByDocID int NULL,
    TransferState tinyint NULL,
    CreatedBy int NULL,
    CreatedAt datetime NOT NULL DEFAULT (GETDATE()),
    ApprovedBy int NULL,
    ApprovedAt datetime NULL,
    PostedBy int NULL,
    PostedAt datetime NULL,
    ClosedBy int NULL,
    ClosedAt datetime NULL,
    CloseNote nvarchar(400) NULL
);
GO
IF OBJECT_ID(N'dbo.Tbl_StockDocLines', N'U') IS NULL
CREATE TABLE dbo.Tbl_StockDocLines (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    DocID int NOT NULL,
    Barcode nvarchar(50) NOT NULL,
    Qty decimal(18,3) NOT NULL DEFAULT (0),
    BookQty decimal(18,3) NULL,
    UnitCost decimal(18,4) NULL
);
GO
IF OBJECT_ID(N'dbo.Tbl_StockMoves', N'U') IS NULL
CREATE TABLE dbo.Tbl_StockMoves (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    MoveDate datetime NOT NULL DEFAULT (GETDATE()),
    Kind nvarchar(20) NOT NULL,
    DocID int NULL,
    Barcode nvarchar(50) NOT NULL,
    StoreID int NOT NULL,
    Qty decimal(18,3) NOT NULL,
    UnitCost decimal(18,4) NULL,
    UserID int NULL,
    BranchID int NULL,
    OtherStoreID int NULL,
    Note nvarchar(400) NULL
);
GO
IF TYPE_ID(N'dbo.StockLineType') IS NULL
CREATE TYPE dbo.StockLineType AS TABLE (
    Barcode nvarchar(50) NOT NULL PRIMARY KEY,
    Qty decimal(18,3) NULL,
    BookQty decimal(18,3) NULL,
    UnitCost decimal(18,4) NULL
);
GO

-- The book balance of an item in a store: the cashier's main store (IsMasterCasher) keeps it in
-- Tbl_Products.Qty, as the stocktake list (DA_Products.GetJard) reads it; every other store in
-- Tbl_MultiStore. That rule is dbo.FN_Stock_StoreQty's (20250204_products.sql); this gives it as decimal.
CREATE OR ALTER FUNCTION dbo.FN_Stock_BookQty(@Barcode nvarchar(50), @StoreID int)
RETURNS decimal(18,3)
AS
BEGIN
    RETURN CAST(dbo.FN_Stock_StoreQty(@Barcode, @StoreID) AS decimal(18,3));
END
GO

-- Applies the ledger rows of one document (those after @AfterMoveID) to the book balance, adding
-- a store row where an item has none yet. Internal: called by the procedures below.
CREATE OR ALTER PROCEDURE dbo.SP_Stock_ApplyDocMoves
    @DocID int,
    @AfterMoveID int = 0
AS
BEGIN
    SET NOCOUNT ON;
    UPDATE dbo.Tbl_Products
    SET Qty = ISNULL(Qty, 0) + (SELECT SUM(m.Qty) FROM dbo.Tbl_StockMoves m JOIN dbo.Tbl_Stores s ON s.ID = m.StoreID
                                WHERE m.DocID = @DocID AND m.ID > @AfterMoveID AND s.IsMasterCasher = 1 AND m.Barcode = Tbl_Products.ProductBarcode)
    WHERE EXISTS (SELECT 1 FROM dbo.Tbl_StockMoves m JOIN dbo.Tbl_Stores s ON s.ID = m.StoreID
                  WHERE m.DocID = @DocID AND m.ID > @AfterMoveID AND s.IsMasterCasher = 1 AND m.Barcode = Tbl_Products.ProductBarcode);

    INSERT INTO dbo.Tbl_MultiStore (BarcodeNo, StoreID, Quantity, FirstCost, LastCost, Cost)
    SELECT m.Barcode, m.StoreID, 0, 0, 0, MAX(ISNULL(m.UnitCost, 0))
    FROM dbo.Tbl_StockMoves m JOIN dbo.Tbl_Stores s ON s.ID = m.StoreID
    WHERE m.DocID = @DocID AND m.ID > @AfterMoveID AND ISNULL(s.IsMasterCasher, 0) = 0
      AND NOT EXISTS (SELECT 1 FROM dbo.Tbl_MultiStore x WHERE x.BarcodeNo = m.Barcode AND x.StoreID = m.StoreID)
    GROUP BY m.Barcode, m.StoreID;

    UPDATE dbo.Tbl_MultiStore
    SET Quantity = ISNULL(Quantity, 0) + (SELECT SUM(m.Qty) FROM dbo.Tbl_StockMoves m
                                          WHERE m.DocID = @DocID AND m.ID > @AfterMoveID AND m.Barcode = Tbl_MultiStore.BarcodeNo AND m.StoreID = Tbl_MultiStore.StoreID)
    WHERE EXISTS (SELECT 1 FROM dbo.Tbl_StockMoves m
                  WHERE m.DocID = @DocID AND m.ID > @AfterMoveID AND m.Barcode = Tbl_MultiStore.BarcodeNo AND m.StoreID = Tbl_MultiStore.StoreID)
      AND NOT EXISTS (SELECT 1 FROM dbo.Tbl_Stores s WHERE s.ID = Tbl_MultiStore.StoreID AND s.IsMasterCasher = 1);
END
GO

-- Sets an item's quantity in a store through a posted stock-count document (one line, counted
-- = @NewQty), so that a quantity typed on the item card is a movement like any other. For the
-- procedures of other areas: no result set; the document number comes back in @DocID (NULL when
-- the quantity is unchanged).
CREATE OR ALTER PROCEDURE dbo.SP_Stock_PostQty
    @Barcode nvarchar(50),
    @StoreID int,
    @NewQty decimal(18,3),
    @UnitCost decimal(18,4) = NULL,
    @UserID int = NULL,
    @Note nvarchar(400) = NULL,
    @DocID int = NULL OUTPUT
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @book decimal(18,3) = dbo.FN_Stock_BookQty(@Barcode, @StoreID);
    SET @DocID = NULL;
    IF @NewQty IS NULL OR ABS(@NewQty - @book) < 0.0005 RETURN;
    INSERT INTO dbo.Tbl_StockDocs (DocType, Status, StoreID, BranchID, Note, CreatedBy, CreatedAt, ApprovedBy, ApprovedAt, PostedBy, PostedAt)
    VALUES (1, 10, @StoreID, (SELECT BranchID FROM dbo.Tbl_Stores WHERE ID = @StoreID), ISNULL(@Note, N'رصيد من كرت المادة'),
            @UserID, GETDATE(), @UserID, GETDATE(), @UserID, GETDATE());
    SET @DocID = CAST(SCOPE_IDENTITY() AS int);
    INSERT INTO dbo.Tbl_StockDocLines (DocID, Barcode, Qty, BookQty, UnitCost) VALUES (@DocID, @Barcode, @NewQty, @book, @UnitCost);
    INSERT INTO dbo.Tbl_StockMoves (MoveDate, Kind, DocID, Barcode, StoreID, Qty, UnitCost, UserID, BranchID, Note)
    VALUES (GETDATE(), CASE WHEN @book = 0 AND NOT EXISTS (SELECT 1 FROM dbo.Tbl_StockMoves WHERE Barcode = @Barcode AND StoreID = @StoreID)
                            THEN 'OPENING' ELSE 'COUNT_ADJUST' END,
            @DocID, @Barcode, @StoreID, @NewQty - @book, @UnitCost, @UserID, (SELECT BranchID FROM dbo.Tbl_Stores WHERE ID = @StoreID), @Note);
    EXEC dbo.SP_Stock_ApplyDocMoves @DocID;
END
GO

CREATE OR ALTER PROCEDURE dbo.SP_Stock_Settings
    @Key nvarchar(100) = NULL,
    @Value nvarchar(400) = NULL,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF @Key IS NOT NULL AND @Value IS NOT NULL
    BEGIN
        IF EXISTS (SELECT 1 FROM dbo.Tbl_StockSettings WHERE [Key] = @Key)
            UPDATE dbo.Tbl_StockSettings SET [Value] = @Value, UpdatedBy = @UserID, UpdatedAt = GETDATE() WHERE [Key] = @Key;
        ELSE
            INSERT INTO dbo.Tbl_StockSettings ([Key], [Value], UpdatedBy, UpdatedAt) VALUES (@Key, @Value, @UserID, GETDATE());
    END
    SELECT [Key], [Value], UpdatedBy, UpdatedAt FROM dbo.Tbl_StockSettings
    WHERE @Key IS NULL OR [Key] = @Key
    ORDER BY [Key];
END
GO

-- Stores (ID, StoreName, BranchID), item groups (ID, GroupName) and users (ID, UserName).
-- @Branch -1 = all branches.
CREATE OR ALTER PROCEDURE dbo.SP_StockLookups
    @Branch int = -1
AS
BEGIN
    SET NOCOUNT ON;
    SELECT s.ID, s.ArName AS StoreName, s.BranchID, s.IsMasterStore
    FROM dbo.Tbl_Stores s
    WHERE ISNULL(s.IsArchived, 0) = 0 AND (@Branch = -1 OR s.BranchID = @Branch OR s.BranchID IS NULL)
    ORDER BY s.IsMasterStore DESC, s.ID;
    SELECT g.ID, g.ArName AS GroupName FROM dbo.Tbl_GroupItems g ORDER BY g.ID;
    SELECT u.ID, u.UserName FROM dbo.Tbl_Gen_Users u ORDER BY u.ID;
END
GO

-- The item as the transfer screen shows it, with the quantity available in the source store;
-- the second result set lists the related units that move with it (none are moved here).
CREATE OR ALTER PROCEDURE dbo.SP_Stock_TransferItemInfo
    @Barcode nvarchar(50),
    @StoreID int,
    @ToStoreID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    SELECT p.ProductBarcode AS Barcode, p.ProductNameAr AS ItemName,
           ISNULL((SELECT TOP 1 u.ArName FROM dbo.Tbl_Units u WHERE u.ID = p.Units), N'') AS UnitName,
           CAST(CASE WHEN p.ProductType = 1 THEN 1 ELSE 0 END AS bit) AS IsService,
           CAST(dbo.FN_Stock_BookQty(p.ProductBarcode, @StoreID) AS decimal(18,3)) AS Available,
           CAST(ISNULL((SELECT MAX(s.Cost) FROM dbo.Tbl_MultiStore s WHERE s.BarcodeNo = p.ProductBarcode AND s.StoreID = @StoreID AND s.Cost > 0), p.Cost) AS decimal(18,4)) AS UnitCost,
           CAST(dbo.FN_Stock_BookQty(p.ProductBarcode, @ToStoreID) AS decimal(18,3)) AS ToAvailable
    FROM dbo.Tbl_Products p
    WHERE p.ProductBarcode = @Barcode;
    SELECT CAST(N'' AS nvarchar(50)) AS Barcode, CAST(N'' AS nvarchar(200)) AS ItemName,
           CAST(N'' AS nvarchar(100)) AS UnitName, CAST(0 AS decimal(18,3)) AS Factor
    WHERE 1 = 0;
END
GO

CREATE OR ALTER PROCEDURE dbo.SP_StockItemLookup
    @Search nvarchar(200) = NULL,
    @StoreID int
AS
BEGIN
    SET NOCOUNT ON;
    SELECT TOP 200 p.ProductBarcode AS Barcode, p.ProductNameAr AS ItemName, p.Cost, p.SellPrice, p.LimitsDemand,
           dbo.FN_Stock_BookQty(p.ProductBarcode, @StoreID) AS Qty
    FROM dbo.Tbl_Products p
    WHERE @Search IS NULL OR p.ProductBarcode = @Search OR p.ProductNameAr LIKE N'%' + @Search + N'%'
    ORDER BY p.ProductNameAr;
END
GO

-- Stock documents: Create, SetLines, Approve, Cancel, Post, Reverse, Get, List.
CREATE OR ALTER PROCEDURE dbo.SP_StockDoc
    @Action nvarchar(20),
    @DocID int = NULL,
    @DocType tinyint = NULL,
    @StoreID int = NULL,
    @ToStoreID int = NULL,
    @Note nvarchar(400) = NULL,
    @UserID int = NULL,
    @Branch int = -1,
    @Lines dbo.StockLineType READONLY,
    @FromDate date = NULL,
    @ToDate date = NULL
AS
BEGIN
    SET NOCOUNT ON;
    SET XACT_ABORT ON;
    DECLARE @Status int, @Type int, @Src int, @Dst int, @NewID int, @Reversed int, @Reverses int, @State int;

    IF @Action = 'List'
    BEGIN
        SELECT d.DocID, d.DocType, d.Status, d.CreatedAt, d.PostedAt, d.StoreID, s.ArName AS StoreName,
               d.ToStoreID, t.ArName AS ToStoreName,
               (SELECT COUNT(*) FROM dbo.Tbl_StockDocLines l WHERE l.DocID = d.DocID) AS Lines,
               d.Note, d.ReversedByDocID, d.ReversesDocID, d.TransferState
        FROM dbo.Tbl_StockDocs d
        LEFT JOIN dbo.Tbl_Stores s ON s.ID = d.StoreID
        LEFT JOIN dbo.Tbl_Stores t ON t.ID = d.ToStoreID
        WHERE d.DocType = @DocType
          AND d.TransferState IS NULL
          AND (@Branch = -1 OR d.BranchID = @Branch OR d.BranchID IS NULL)
          AND CAST(ISNULL(d.PostedAt, d.CreatedAt) AS date) >= @FromDate
          AND CAST(ISNULL(d.PostedAt, d.CreatedAt) AS date) <= @ToDate
        ORDER BY d.DocID DESC;
        RETURN;
    END

    IF @Action = 'Create'
    BEGIN
        IF @DocType NOT IN (1, 2) THROW 50010, N'نوع مستند المخزون غير معروف.', 1;
        IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_Stores WHERE ID = @StoreID) THROW 50011, N'المستودع غير موجود.', 1;
        IF @DocType = 2 AND (@ToStoreID IS NULL OR @ToStoreID = @StoreID) THROW 50012, N'اختر مستودعين مختلفين.', 1;
        INSERT INTO dbo.Tbl_StockDocs (DocType, Status, StoreID, ToStoreID, BranchID, ToBranchID, Note, CreatedBy, CreatedAt)
        VALUES (@DocType, 0, @StoreID, @ToStoreID,
                (SELECT BranchID FROM dbo.Tbl_Stores WHERE ID = @StoreID),
                (SELECT BranchID FROM dbo.Tbl_Stores WHERE ID = @ToStoreID),
                @Note, @UserID, GETDATE());
        SELECT CAST(SCOPE_IDENTITY() AS int) AS DocID;
        RETURN;
    END

    SELECT @Status = Status, @Type = DocType, @Src = StoreID, @Dst = ToStoreID,
           @Reversed = ReversedByDocID, @Reverses = ReversesDocID, @State = TransferState
    FROM dbo.Tbl_StockDocs WHERE DocID = @DocID;
    IF @Status IS NULL THROW 50013, N'مستند المخزون غير موجود.', 1;

    IF @Action = 'Get'
    BEGIN
        SELECT d.*, s.ArName AS StoreName, t.ArName AS ToStoreName
        FROM dbo.Tbl_StockDocs d
        LEFT JOIN dbo.Tbl_Stores s ON s.ID = d.StoreID
        LEFT JOIN dbo.Tbl_Stores t ON t.ID = d.ToStoreID
        WHERE d.DocID = @DocID;
        SELECT l.Barcode, p.ProductNameAr AS ItemName, l.Qty, l.BookQty, l.UnitCost
        FROM dbo.Tbl_StockDocLines l LEFT JOIN dbo.Tbl_Products p ON p.ProductBarcode = l.Barcode
        WHERE l.DocID = @DocID ORDER BY l.ID;
        RETURN;
    END

    IF @Action = 'SetLines'
    BEGIN
        IF @Status <> 0 THROW 50014, N'لا تُعدَّل أسطر مستند بعد اعتماده.', 1;
        IF EXISTS (SELECT 1 FROM @Lines WHERE Qty IS NULL OR Qty < 0) THROW 50015, N'كمية سالبة أو فارغة في أسطر المستند.', 1;
        IF EXISTS (SELECT 1 FROM @Lines l WHERE NOT EXISTS (SELECT 1 FROM dbo.Tbl_Products p WHERE p.ProductBarcode = l.Barcode))
            THROW 50016, N'مادة غير معروفة في أسطر المستند.', 1;
        DELETE FROM dbo.Tbl_StockDocLines WHERE DocID = @DocID;
        INSERT INTO dbo.Tbl_StockDocLines (DocID, Barcode, Qty, BookQty, UnitCost)
        SELECT @DocID, Barcode, Qty, BookQty, UnitCost FROM @Lines;
        SELECT @DocID AS DocID, (SELECT COUNT(*) FROM dbo.Tbl_StockDocLines WHERE DocID = @DocID) AS Lines;
        RETURN;
    END

    IF @Action = 'Approve'
    BEGIN
        IF @Status <> 0 THROW 50017, N'المستند ليس مسودة.', 1;
        IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_StockDocLines WHERE DocID = @DocID) THROW 50018, N'المستند بلا أسطر.', 1;
        UPDATE dbo.Tbl_StockDocs SET Status = 2, ApprovedBy = @UserID, ApprovedAt = GETDATE() WHERE DocID = @DocID;
        SELECT @DocID AS DocID, 'APPROVED' AS Result;
        RETURN;
    END

    IF @Action = 'Cancel'
    BEGIN
        IF @Status NOT IN (0, 2) THROW 50019, N'لا يُلغى مستند مرحَّل؛ اعكسه.', 1;
        UPDATE dbo.Tbl_StockDocs SET Status = 4 WHERE DocID = @DocID;
        SELECT @DocID AS DocID, 'CANCELLED' AS Result;
        RETURN;
    END

    IF @Action = 'Post'
    BEGIN
        IF @Status = 10 BEGIN SELECT @DocID AS DocID, 'ALREADY_POSTED' AS Result; RETURN; END
        IF @Status <> 2 THROW 50020, N'يُرحَّل المستند بعد اعتماده.', 1;
        BEGIN TRANSACTION;
        IF @Type = 1
        BEGIN
            -- Count: the balance moves by (counted - quantity at load); without a quantity at
            -- load the count replaces the current balance.
            INSERT INTO dbo.Tbl_StockMoves (MoveDate, Kind, DocID, Barcode, StoreID, Qty, UnitCost, UserID, BranchID, Note)
            SELECT GETDATE(), 'COUNT_ADJUST', @DocID, l.Barcode, @Src,
                   l.Qty - ISNULL(l.BookQty, dbo.FN_Stock_BookQty(l.Barcode, @Src)),
                   l.UnitCost, @UserID, (SELECT BranchID FROM dbo.Tbl_Stores WHERE ID = @Src), N'جرد'
            FROM dbo.Tbl_StockDocLines l
            WHERE l.DocID = @DocID;
            DELETE FROM dbo.Tbl_StockMoves WHERE DocID = @DocID AND Qty = 0;
        END
        ELSE
        BEGIN
            INSERT INTO dbo.Tbl_StockMoves (MoveDate, Kind, DocID, Barcode, StoreID, Qty, UnitCost, UserID, BranchID, OtherStoreID)
            SELECT GETDATE(), 'TRANSFER_OUT', @DocID, l.Barcode, @Src, -l.Qty, l.UnitCost, @UserID, (SELECT BranchID FROM dbo.Tbl_Stores WHERE ID = @Src), @Dst
            FROM dbo.Tbl_StockDocLines l WHERE l.DocID = @DocID;
            INSERT INTO dbo.Tbl_StockMoves (MoveDate, Kind, DocID, Barcode, StoreID, Qty, UnitCost, UserID, BranchID, OtherStoreID)
            SELECT GETDATE(), 'TRANSFER_IN', @DocID, l.Barcode, @Dst, l.Qty, l.UnitCost, @UserID, (SELECT BranchID FROM dbo.Tbl_Stores WHERE ID = @Dst), @Src
            FROM dbo.Tbl_StockDocLines l WHERE l.DocID = @DocID;
        END
        EXEC dbo.SP_Stock_ApplyDocMoves @DocID;
        UPDATE dbo.Tbl_StockDocs SET Status = 10, PostedBy = @UserID, PostedAt = GETDATE() WHERE DocID = @DocID;
        COMMIT TRANSACTION;
        SELECT @DocID AS DocID, 'POSTED' AS Result,
               (SELECT COUNT(*) FROM dbo.Tbl_StockMoves WHERE DocID = @DocID) AS Moves;
        RETURN;
    END

    IF @Action = 'Reverse'
    BEGIN
        IF @Status <> 10 THROW 50021, N'لا يُعكس إلا مستند مرحَّل.', 1;
        IF @Reversed IS NOT NULL THROW 50022, N'هذا المستند معكوس من قبل.', 1;
        IF @Reverses IS NOT NULL THROW 50023, N'لا يُعكس مستند العكس.', 1;
        IF @State IS NOT NULL THROW 50024, N'التحويل بين الفروع لا يُعكس: يرفضه الفرع المستلم فتعود الكميات.', 1;
        IF ISNULL((SELECT [Value] FROM dbo.Tbl_StockSettings WHERE [Key] = 'AllowNegativeTransfer'), '0') <> '1'
           AND EXISTS (SELECT 1 FROM dbo.Tbl_StockMoves m
                       WHERE m.DocID = @DocID AND m.Qty > 0
                         AND m.Qty > dbo.FN_Stock_BookQty(m.Barcode, m.StoreID))
            THROW 50025, N'لا يكفي الرصيد لعكس المستند: بيع أو حُوِّل جزء من الكمية بعده.', 1;
        BEGIN TRANSACTION;
        INSERT INTO dbo.Tbl_StockDocs (DocType, Status, StoreID, ToStoreID, BranchID, ToBranchID, Note, ReversesDocID, CreatedBy, CreatedAt, ApprovedBy, ApprovedAt, PostedBy, PostedAt)
        SELECT DocType, 10, ISNULL(ToStoreID, StoreID), CASE WHEN ToStoreID IS NULL THEN NULL ELSE StoreID END,
               ISNULL(ToBranchID, BranchID), CASE WHEN ToStoreID IS NULL THEN NULL ELSE BranchID END,
               N'عكس المستند ' + CAST(@DocID AS nvarchar(20)), @DocID, @UserID, GETDATE(), @UserID, GETDATE(), @UserID, GETDATE()
        FROM dbo.Tbl_StockDocs WHERE DocID = @DocID;
        SET @NewID = CAST(SCOPE_IDENTITY() AS int);
        INSERT INTO dbo.Tbl_StockDocLines (DocID, Barcode, Qty, BookQty, UnitCost)
        SELECT @NewID, Barcode, Qty, NULL, UnitCost FROM dbo.Tbl_StockDocLines WHERE DocID = @DocID;
        INSERT INTO dbo.Tbl_StockMoves (MoveDate, Kind, DocID, Barcode, StoreID, Qty, UnitCost, UserID, BranchID, OtherStoreID, Note)
        SELECT GETDATE(),
               CASE m.Kind WHEN 'TRANSFER_OUT' THEN 'TRANSFER_IN' WHEN 'TRANSFER_IN' THEN 'TRANSFER_OUT' ELSE m.Kind END,
               @NewID, m.Barcode, m.StoreID, -m.Qty, m.UnitCost, @UserID, m.BranchID, m.OtherStoreID,
               N'عكس المستند ' + CAST(@DocID AS nvarchar(20))
        FROM dbo.Tbl_StockMoves m WHERE m.DocID = @DocID;
        EXEC dbo.SP_Stock_ApplyDocMoves @NewID;
        UPDATE dbo.Tbl_StockDocs SET ReversedByDocID = @NewID WHERE DocID = @DocID;
        COMMIT TRANSACTION;
        SELECT @NewID AS DocID, 'REVERSED' AS Result;
        RETURN;
    END

    THROW 50026, N'عملية غير معروفة على مستند المخزون.', 1;
END
GO

-- A store-to-store transfer in one step (out and in in one transaction), keyed by the screen's
-- token so a repeated click does not post twice. Between branches the goods leave now and stay
-- in transit until the receiving branch accepts or rejects them.
CREATE OR ALTER PROCEDURE dbo.SP_Stock_TransferPost
    @ClientToken uniqueidentifier,
    @StoreID int,
    @ToStoreID int,
    @Note nvarchar(400) = NULL,
    @Lines dbo.StockLineType READONLY,
    @UserID int,
    @Branch int = -1
AS
BEGIN
    SET NOCOUNT ON;
    SET XACT_ABORT ON;
    DECLARE @DocID int, @FromBranch int, @ToBranch int, @Inter bit;
    SELECT @DocID = DocID FROM dbo.Tbl_StockDocs WHERE ClientToken = @ClientToken;
    IF @DocID IS NOT NULL
    BEGIN
        SELECT 'ALREADY_POSTED' AS Result, @DocID AS DocID;
        RETURN;
    END
    IF @StoreID = @ToStoreID THROW 50030, N'اختر مستودعين مختلفين.', 1;
    IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_Stores WHERE ID = @StoreID) OR NOT EXISTS (SELECT 1 FROM dbo.Tbl_Stores WHERE ID = @ToStoreID)
        THROW 50031, N'المستودع غير موجود.', 1;
    IF NOT EXISTS (SELECT 1 FROM @Lines WHERE Qty > 0) THROW 50032, N'أضف مادة واحدة على الأقل بكمية أكبر من صفر.', 1;
    IF EXISTS (SELECT 1 FROM @Lines WHERE Qty IS NULL OR Qty <= 0) THROW 50033, N'الكمية رقم أكبر من صفر.', 1;
    IF EXISTS (SELECT 1 FROM @Lines l WHERE NOT EXISTS (SELECT 1 FROM dbo.Tbl_Products p WHERE p.ProductBarcode = l.Barcode))
        THROW 50034, N'مادة غير معروفة في التحويل.', 1;
    IF EXISTS (SELECT 1 FROM @Lines l JOIN dbo.Tbl_Products p ON p.ProductBarcode = l.Barcode WHERE p.ProductType = 1)
        THROW 50035, N'المواد من نوع خدمة لا تُحوَّل.', 1;
    IF ISNULL((SELECT [Value] FROM dbo.Tbl_StockSettings WHERE [Key] = 'AllowNegativeTransfer'), '0') <> '1'
       AND EXISTS (SELECT 1 FROM @Lines l
                   WHERE l.Qty > dbo.FN_Stock_BookQty(l.Barcode, @StoreID))
        THROW 50036, N'الكمية أكبر من المتاح في المستودع المصدر، والرصيد السالب غير مسموح.', 1;

    SELECT @FromBranch = BranchID FROM dbo.Tbl_Stores WHERE ID = @StoreID;
    SELECT @ToBranch = BranchID FROM dbo.Tbl_Stores WHERE ID = @ToStoreID;
    SET @Inter = CASE WHEN ISNULL(@FromBranch, 0) <> ISNULL(@ToBranch, 0) THEN 1 ELSE 0 END;

    BEGIN TRANSACTION;
    INSERT INTO dbo.Tbl_StockDocs (DocType, Status, StoreID, ToStoreID, BranchID, ToBranchID, Note, ClientToken, TransferState,
                                   CreatedBy, CreatedAt, ApprovedBy, ApprovedAt, PostedBy, PostedAt)
    VALUES (2, 10, @StoreID, @ToStoreID, @FromBranch, @ToBranch, @Note, @ClientToken, CASE WHEN @Inter = 1 THEN 1 ELSE NULL END,
            @UserID, GETDATE(), @UserID, GETDATE(), @UserID, GETDATE());
    SET @DocID = CAST(SCOPE_IDENTITY() AS int);
    INSERT INTO dbo.Tbl_StockDocLines (DocID, Barcode, Qty, BookQty, UnitCost)
    SELECT @DocID, l.Barcode, l.Qty,
           dbo.FN_Stock_BookQty(l.Barcode, @StoreID),
           ISNULL(l.UnitCost, ISNULL((SELECT MAX(s.Cost) FROM dbo.Tbl_MultiStore s WHERE s.BarcodeNo = l.Barcode AND s.StoreID = @StoreID),
                                     (SELECT p.Cost FROM dbo.Tbl_Products p WHERE p.ProductBarcode = l.Barcode)))
    FROM @Lines l;
    INSERT INTO dbo.Tbl_StockMoves (MoveDate, Kind, DocID, Barcode, StoreID, Qty, UnitCost, UserID, BranchID, OtherStoreID, Note)
    SELECT GETDATE(), 'TRANSFER_OUT', @DocID, l.Barcode, @StoreID, -l.Qty, l.UnitCost, @UserID, @FromBranch, @ToStoreID,
           CASE WHEN @Inter = 1 THEN N'قيد النقل' ELSE @Note END
    FROM dbo.Tbl_StockDocLines l WHERE l.DocID = @DocID;
    IF @Inter = 0
        INSERT INTO dbo.Tbl_StockMoves (MoveDate, Kind, DocID, Barcode, StoreID, Qty, UnitCost, UserID, BranchID, OtherStoreID, Note)
        SELECT GETDATE(), 'TRANSFER_IN', @DocID, l.Barcode, @ToStoreID, l.Qty, l.UnitCost, @UserID, @ToBranch, @StoreID, @Note
        FROM dbo.Tbl_StockDocLines l WHERE l.DocID = @DocID;
    EXEC dbo.SP_Stock_ApplyDocMoves @DocID;
    COMMIT TRANSACTION;
    SELECT CASE WHEN @Inter = 1 THEN 'SENT' ELSE 'POSTED' END AS Result, @DocID AS DocID;
END
GO

-- Inter-branch transfers. @Mode INCOMING: in transit to @Branch; TRANSIT: in transit from or to
-- @Branch; ALL: every inter-branch transfer of the last 90 days that touches @Branch (-1 = all).
CREATE OR ALTER PROCEDURE dbo.SP_Stock_BranchTransferList
    @Mode nvarchar(20) = 'INCOMING',
    @Branch int = -1
AS
BEGIN
    SET NOCOUNT ON;
    SELECT d.DocID, CAST(d.TransferState AS int) AS State,
           CASE d.TransferState WHEN 1 THEN N'قيد النقل' WHEN 2 THEN N'مستلَم' WHEN 3 THEN N'مرفوض' ELSE N'' END AS StateName,
           d.PostedAt AS SentAt,
           fb.ArName AS FromBranchName, fs.ArName AS FromStoreName,
           tb.ArName AS ToBranchName, ts.ArName AS ToStoreName,
           (SELECT COUNT(*) FROM dbo.Tbl_StockDocLines l WHERE l.DocID = d.DocID) AS Lines,
           CAST((SELECT SUM(l.Qty) FROM dbo.Tbl_StockDocLines l WHERE l.DocID = d.DocID) AS decimal(18,3)) AS TotalQty,
           CAST((SELECT SUM(l.Qty * ISNULL(l.UnitCost, 0)) FROM dbo.Tbl_StockDocLines l WHERE l.DocID = d.DocID) AS decimal(18,3)) AS TotalCost,
           u.UserName AS SentByName, d.ClosedAt, d.Note, d.CloseNote,
           d.BranchID AS FromBranchID, d.ToBranchID
    FROM dbo.Tbl_StockDocs d
    LEFT JOIN dbo.Tbl_Stores fs ON fs.ID = d.StoreID
    LEFT JOIN dbo.Tbl_Stores ts ON ts.ID = d.ToStoreID
    LEFT JOIN dbo.Tbl_Branches fb ON fb.ID = d.BranchID
    LEFT JOIN dbo.Tbl_Branches tb ON tb.ID = d.ToBranchID
    LEFT JOIN dbo.Tbl_Gen_Users u ON u.ID = d.PostedBy
    WHERE d.TransferState IS NOT NULL
      AND ((@Mode = 'INCOMING' AND d.TransferState = 1 AND (@Branch = -1 OR d.ToBranchID = @Branch))
        OR (@Mode = 'TRANSIT' AND d.TransferState = 1 AND (@Branch = -1 OR d.ToBranchID = @Branch OR d.BranchID = @Branch))
        OR (@Mode = 'ALL' AND d.PostedAt >= DATEADD(day, -90, GETDATE()) AND (@Branch = -1 OR d.ToBranchID = @Branch OR d.BranchID = @Branch)))
    ORDER BY d.DocID DESC;
END
GO

CREATE OR ALTER PROCEDURE dbo.SP_Stock_BranchTransferLines
    @DocID int
AS
BEGIN
    SET NOCOUNT ON;
    SELECT l.Barcode, p.ProductNameAr AS ItemName, l.Qty, l.UnitCost,
           CAST(l.Qty * ISNULL(l.UnitCost, 0) AS decimal(18,3)) AS LineCost, N'' AS Note
    FROM dbo.Tbl_StockDocLines l
    LEFT JOIN dbo.Tbl_Products p ON p.ProductBarcode = l.Barcode
    WHERE l.DocID = @DocID
    ORDER BY l.ID;
END
GO

-- The receiving branch accepts (the goods enter its store at the sending cost) or rejects (they
-- return to the source store) a transfer in transit.
CREATE OR ALTER PROCEDURE dbo.SP_Stock_BranchTransferClose
    @DocID int,
    @Accept bit,
    @UserID int,
    @Branch int = -1,
    @Note nvarchar(400) = NULL
AS
BEGIN
    SET NOCOUNT ON;
    SET XACT_ABORT ON;
    DECLARE @State int, @ToBranch int, @Src int, @Dst int, @SrcBranch int;
    SELECT @State = TransferState, @ToBranch = ToBranchID, @Src = StoreID, @Dst = ToStoreID, @SrcBranch = BranchID
    FROM dbo.Tbl_StockDocs WHERE DocID = @DocID;
    IF @State IS NULL THROW 50040, N'التحويل بين الفروع غير موجود.', 1;
    IF @State <> 1 THROW 50041, N'بُتّ في هذا التحويل من قبل.', 1;
    IF @Branch <> -1 AND ISNULL(@ToBranch, 0) <> @Branch THROW 50042, N'يستلم التحويلَ الفرعُ المرسَل إليه فقط.', 1;
    IF @Accept = 0 AND (@Note IS NULL OR LTRIM(RTRIM(@Note)) = N'') THROW 50043, N'اكتب سبب الرفض.', 1;
    DECLARE @LastMove int = ISNULL((SELECT MAX(ID) FROM dbo.Tbl_StockMoves), 0);
    BEGIN TRANSACTION;
    INSERT INTO dbo.Tbl_StockMoves (MoveDate, Kind, DocID, Barcode, StoreID, Qty, UnitCost, UserID, BranchID, OtherStoreID, Note)
    SELECT GETDATE(), 'TRANSFER_IN', @DocID, l.Barcode,
           CASE WHEN @Accept = 1 THEN @Dst ELSE @Src END, l.Qty, l.UnitCost, @UserID,
           CASE WHEN @Accept = 1 THEN @ToBranch ELSE @SrcBranch END,
           CASE WHEN @Accept = 1 THEN @Src ELSE @Dst END,
           CASE WHEN @Accept = 1 THEN N'استلام تحويل بين الفروع' ELSE N'رفض: ' + @Note END
    FROM dbo.Tbl_StockDocLines l WHERE l.DocID = @DocID;
    -- Only the new rows are applied: the send was applied when it was posted.
    EXEC dbo.SP_Stock_ApplyDocMoves @DocID, @LastMove;
    UPDATE dbo.Tbl_StockDocs
    SET TransferState = CASE WHEN @Accept = 1 THEN 2 ELSE 3 END, ClosedBy = @UserID, ClosedAt = GETDATE(), CloseNote = @Note
    WHERE DocID = @DocID;
    COMMIT TRANSACTION;
    SELECT CASE WHEN @Accept = 1 THEN 'RECEIVED' ELSE 'REJECTED' END AS Result, @DocID AS DocID;
END
GO

CREATE OR ALTER PROCEDURE dbo.SP_Stock_BranchTransferPending
    @Branch int = -1
AS
BEGIN
    SET NOCOUNT ON;
    SELECT COUNT(*) AS Pending FROM dbo.Tbl_StockDocs
    WHERE TransferState = 1 AND (@Branch = -1 OR ToBranchID = @Branch);
END
GO

CREATE OR ALTER PROCEDURE dbo.SP_Stock_UpdateItemPricing
    @Barcode nvarchar(50),
    @StoreID int,
    @Cost float = NULL,
    @SellPrice float = NULL,
    @LimitsDemand float = NULL,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_Products WHERE ProductBarcode = @Barcode) THROW 50050, N'المادة غير موجودة.', 1;
    UPDATE dbo.Tbl_Products
    SET Cost = ISNULL(@Cost, Cost), SellPrice = ISNULL(@SellPrice, SellPrice), LimitsDemand = ISNULL(@LimitsDemand, LimitsDemand)
    WHERE ProductBarcode = @Barcode;
    IF @Cost IS NOT NULL
        UPDATE dbo.Tbl_MultiStore SET Cost = @Cost WHERE BarcodeNo = @Barcode AND StoreID = @StoreID;
    SELECT 'UPDATED' AS Result;
END
GO
