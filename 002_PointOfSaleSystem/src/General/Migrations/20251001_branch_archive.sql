-- Branch archive and purge (Frm_Branches delete, Frm_Archived, DatabaseUpgrader's leftover cleanup).
-- Tbl_BranchDataMap lists every table that holds a branch's rows and the condition that picks
-- them (@b = the branch), in the order a purge removes them (lines before their documents, the
-- branch row last); a restore puts them back in the reverse order. A purge in Archive mode first
-- copies those rows into dbo.Arc_<table> (the table's columns plus Arc_ArchiveId) and lists the
-- tables in Tbl_BranchArchiveTables under one Tbl_BranchArchives row.
IF OBJECT_ID(N'dbo.Tbl_BranchArchives', N'U') IS NULL
CREATE TABLE dbo.Tbl_BranchArchives (
    ArchiveId int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    BranchID int NOT NULL,
    BranchName nvarchar(200) NOT NULL,
    ArchivedAt datetime NOT NULL DEFAULT (GETDATE()),
    ArchivedBy int NULL,
    Reason nvarchar(400) NULL,
    RowsTotal int NOT NULL DEFAULT (0),
    RestoredAt datetime NULL,
    RestoredBy int NULL
);
GO
IF OBJECT_ID(N'dbo.Tbl_BranchArchiveTables', N'U') IS NULL
CREATE TABLE dbo.Tbl_BranchArchiveTables (
    ArchiveId int NOT NULL,
    Ord int NOT NULL,
    TableName nvarchar(128) NOT NULL,
    RowsCount int NOT NULL DEFAULT (0),
    PRIMARY KEY (ArchiveId, Ord)
);
GO
IF OBJECT_ID(N'dbo.Tbl_BranchDataMap', N'U') IS NULL
CREATE TABLE dbo.Tbl_BranchDataMap (
    Ord int NOT NULL PRIMARY KEY,
    TableName nvarchar(128) NOT NULL,
    Filter nvarchar(400) NOT NULL,
    Item nvarchar(100) NOT NULL
);
GO
DELETE FROM dbo.Tbl_BranchDataMap;
INSERT INTO dbo.Tbl_BranchDataMap (Ord, TableName, Filter, Item) VALUES (10, N'Tbl_InvoicePayments', N'InvoiceID IN (SELECT InvoiceID FROM dbo.Tbl_MasterInvoice WHERE BranchID = @b)', N'دفعات فواتير المبيعات');
INSERT INTO dbo.Tbl_BranchDataMap (Ord, TableName, Filter, Item) VALUES (12, N'Tbl_TaxSubmissions', N'InvoiceID IN (SELECT InvoiceID FROM dbo.Tbl_MasterInvoice WHERE BranchID = @b)', N'ترحيلات الفوترة الضريبية');
INSERT INTO dbo.Tbl_BranchDataMap (Ord, TableName, Filter, Item) VALUES (14, N'Tbl_ReturnDocumentLines', N'ReturnID IN (SELECT r.ReturnID FROM dbo.Tbl_ReturnDocuments r JOIN dbo.Tbl_MasterInvoice m ON m.InvoiceID = r.OriginalInvoiceID WHERE m.BranchID = @b)', N'أسطر المرتجعات');
INSERT INTO dbo.Tbl_BranchDataMap (Ord, TableName, Filter, Item) VALUES (16, N'Tbl_ReturnDocuments', N'OriginalInvoiceID IN (SELECT InvoiceID FROM dbo.Tbl_MasterInvoice WHERE BranchID = @b)', N'المرتجعات');
INSERT INTO dbo.Tbl_BranchDataMap (Ord, TableName, Filter, Item) VALUES (18, N'Tbl_DetailsInvoice', N'SInvoiceID IN (SELECT InvoiceID FROM dbo.Tbl_MasterInvoice WHERE BranchID = @b)', N'أسطر فواتير المبيعات');
INSERT INTO dbo.Tbl_BranchDataMap (Ord, TableName, Filter, Item) VALUES (20, N'Tbl_MasterInvoice', N'BranchID = @b', N'فواتير المبيعات');
INSERT INTO dbo.Tbl_BranchDataMap (Ord, TableName, Filter, Item) VALUES (22, N'Tbl_DetailsHold', N'SInvoiceID IN (SELECT ID FROM dbo.Tbl_HoldInvoice WHERE BranchID = @b)', N'أسطر الفواتير المعلّقة');
INSERT INTO dbo.Tbl_BranchDataMap (Ord, TableName, Filter, Item) VALUES (24, N'Tbl_HoldInvoice', N'BranchID = @b', N'الفواتير المعلّقة');
INSERT INTO dbo.Tbl_BranchDataMap (Ord, TableName, Filter, Item) VALUES (30, N'Tbl_PurchaseStock', N'InvoiceID IN (SELECT InvoiceID FROM dbo.Tbl_MasterPurchase WHERE BranchID = @b)', N'حركات مخزون المشتريات');
INSERT INTO dbo.Tbl_BranchDataMap (Ord, TableName, Filter, Item) VALUES (32, N'Tbl_DetailsPurchase', N'SInvoiceID IN (SELECT InvoiceID FROM dbo.Tbl_MasterPurchase WHERE BranchID = @b)', N'أسطر المشتريات');
INSERT INTO dbo.Tbl_BranchDataMap (Ord, TableName, Filter, Item) VALUES (34, N'Tbl_MasterPurchase', N'BranchID = @b', N'فواتير المشتريات');
INSERT INTO dbo.Tbl_BranchDataMap (Ord, TableName, Filter, Item) VALUES (40, N'Tbl_StockDocLines', N'DocID IN (SELECT DocID FROM dbo.Tbl_StockDocs WHERE BranchID = @b AND ISNULL(ToBranchID, @b) = @b)', N'أسطر مستندات المخزون');
INSERT INTO dbo.Tbl_BranchDataMap (Ord, TableName, Filter, Item) VALUES (42, N'Tbl_StockDocs', N'BranchID = @b AND ISNULL(ToBranchID, @b) = @b', N'مستندات المخزون');
INSERT INTO dbo.Tbl_BranchDataMap (Ord, TableName, Filter, Item) VALUES (44, N'Tbl_StockMoves', N'BranchID = @b', N'حركات المخزون');
INSERT INTO dbo.Tbl_BranchDataMap (Ord, TableName, Filter, Item) VALUES (46, N'Tbl_MultiStore', N'StoreID IN (SELECT ID FROM dbo.Tbl_Stores WHERE BranchID = @b)', N'أرصدة المستودعات');
INSERT INTO dbo.Tbl_BranchDataMap (Ord, TableName, Filter, Item) VALUES (50, N'Tbl_EnterExpense', N'BranchID = @b', N'المصاريف');
INSERT INTO dbo.Tbl_BranchDataMap (Ord, TableName, Filter, Item) VALUES (52, N'Acc_JournalLines', N'JournalID IN (SELECT JournalID FROM dbo.Acc_Journals WHERE BranchID = @b)', N'أسطر القيود');
INSERT INTO dbo.Tbl_BranchDataMap (Ord, TableName, Filter, Item) VALUES (54, N'Acc_Journals', N'BranchID = @b', N'القيود');
INSERT INTO dbo.Tbl_BranchDataMap (Ord, TableName, Filter, Item) VALUES (60, N'Tbl_EndCash', N'PointID IN (SELECT ID FROM dbo.Tbl_Points WHERE BranchID = @b)', N'إغلاقات الصندوق');
INSERT INTO dbo.Tbl_BranchDataMap (Ord, TableName, Filter, Item) VALUES (62, N'Tbl_BeginCash', N'PointID IN (SELECT ID FROM dbo.Tbl_Points WHERE BranchID = @b)', N'بدايات الصندوق');
INSERT INTO dbo.Tbl_BranchDataMap (Ord, TableName, Filter, Item) VALUES (64, N'Tbl_DocNumberPrefix', N'BranchID = @b', N'بادئات ترقيم المستندات');
INSERT INTO dbo.Tbl_BranchDataMap (Ord, TableName, Filter, Item) VALUES (70, N'Tbl_UserPins', N'BranchID = @b', N'رموز دخول الفرع');
INSERT INTO dbo.Tbl_BranchDataMap (Ord, TableName, Filter, Item) VALUES (72, N'Tbl_UserBranches', N'BranchID = @b', N'صلاحيات المستخدمين على الفرع');
INSERT INTO dbo.Tbl_BranchDataMap (Ord, TableName, Filter, Item) VALUES (74, N'Tbl_Gen_Users', N'BranchID = @b', N'مستخدمو الفرع');
INSERT INTO dbo.Tbl_BranchDataMap (Ord, TableName, Filter, Item) VALUES (80, N'Tbl_Points', N'BranchID = @b', N'نقاط البيع');
INSERT INTO dbo.Tbl_BranchDataMap (Ord, TableName, Filter, Item) VALUES (82, N'Tbl_Stores', N'BranchID = @b', N'المستودعات');
INSERT INTO dbo.Tbl_BranchDataMap (Ord, TableName, Filter, Item) VALUES (90, N'Tbl_Branches', N'ID = @b', N'الفرع');
GO
-- Counts the rows of each mapped table that belong to the branch into the caller's #BranchItems
-- (tables not created yet are left out).
CREATE OR ALTER PROCEDURE dbo.SP_Branch_CountRows
    @BranchID int
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @ord int, @t nvarchar(128), @f nvarchar(400), @item nvarchar(100), @n int, @sql nvarchar(max);
    DELETE FROM #BranchItems;
    DECLARE c CURSOR LOCAL FAST_FORWARD FOR SELECT Ord, TableName, Filter, Item FROM dbo.Tbl_BranchDataMap ORDER BY Ord;
    OPEN c;
    FETCH NEXT FROM c INTO @ord, @t, @f, @item;
    WHILE @@FETCH_STATUS = 0
    BEGIN
        IF OBJECT_ID(N'dbo.' + @t, N'U') IS NOT NULL
        BEGIN
            SET @sql = N'SELECT @n = COUNT(*) FROM dbo.[' + @t + N'] WHERE ' + @f;
            SET @n = 0;
            EXEC sp_executesql @sql, N'@b int, @n int OUTPUT', @b = @BranchID, @n = @n OUTPUT;
            IF @n > 0 INSERT INTO #BranchItems (Ord, TableName, Filter, Item, Cnt) VALUES (@ord, @t, @f, @item, @n);
        END
        FETCH NEXT FROM c INTO @ord, @t, @f, @item;
    END
    CLOSE c;
    DEALLOCATE c;
END
GO
-- What belongs to the branch, per table (Item, Cnt).
CREATE OR ALTER PROCEDURE dbo.SP_Branch_LinkedSummary
    @BranchID int
AS
BEGIN
    SET NOCOUNT ON;
    CREATE TABLE #BranchItems (Ord int, TableName nvarchar(128), Filter nvarchar(400), Item nvarchar(100), Cnt int);
    EXEC dbo.SP_Branch_CountRows @BranchID = @BranchID;
    SELECT Item, Cnt, TableName FROM #BranchItems ORDER BY Ord;
    DROP TABLE #BranchItems;
END
GO
-- Copies the rows of one mapped table into dbo.Arc_<table> under an archive; columns that the
-- table gained since the archive table was made are added to it.
CREATE OR ALTER PROCEDURE dbo.SP_Branch_ArchiveTable
    @ArchiveId int, @TableName nvarchar(128), @Filter nvarchar(400), @BranchID int
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @arc nvarchar(140) = N'Arc_' + @TableName, @sql nvarchar(max), @cols nvarchar(max), @col nvarchar(128);
    IF OBJECT_ID(N'dbo.' + @arc, N'U') IS NULL
    BEGIN
        SET @sql = N'SELECT CAST(0 AS int) AS Arc_ArchiveId, x.* INTO dbo.[' + @arc + N'] FROM dbo.[' + @TableName + N'] x WHERE 1 = 0';
        EXEC (@sql);
    END
    DECLARE m CURSOR LOCAL FAST_FORWARD FOR
        SELECT name FROM sys.columns WHERE object_id = OBJECT_ID(N'dbo.' + @TableName)
          AND name NOT IN (SELECT name FROM sys.columns WHERE object_id = OBJECT_ID(N'dbo.' + @arc));
    OPEN m;
    FETCH NEXT FROM m INTO @col;
    WHILE @@FETCH_STATUS = 0
    BEGIN
        SET @sql = N'ALTER TABLE dbo.[' + @arc + N'] ADD [' + @col + N'] nvarchar(max) NULL';
        EXEC (@sql);
        FETCH NEXT FROM m INTO @col;
    END
    CLOSE m;
    DEALLOCATE m;
    SELECT @cols = STRING_AGG(N'[' + name + N']', N', ') FROM sys.columns WHERE object_id = OBJECT_ID(N'dbo.' + @TableName);
    SET @sql = N'INSERT INTO dbo.[' + @arc + N'] (Arc_ArchiveId, ' + @cols + N') SELECT @a, ' + @cols +
               N' FROM dbo.[' + @TableName + N'] WHERE ' + @Filter;
    EXEC sp_executesql @sql, N'@a int, @b int', @a = @ArchiveId, @b = @BranchID;
END
GO
-- Preview: what a purge would remove (Item, Cnt) and the transfers shared with other branches.
-- Archive / Delete: removes the branch and everything mapped to it, in Archive mode after copying
-- it into an archive; returns ArchiveId, RowsTotal and UsersDisabled (users of the branch who have
-- sales in other branches are kept, disabled and moved to the main branch).
CREATE OR ALTER PROCEDURE dbo.SP_Branch_Purge
    @BranchID int,
    @UserID int = 0,
    @Mode nvarchar(20) = N'Preview',
    @ConfirmName nvarchar(200) = NULL,
    @AllowCross bit = 0,
    @CurrentBranch int = 0,
    @Reason nvarchar(400) = NULL
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @name nvarchar(200), @cross int = 0, @aid int = NULL, @total int = 0, @disabled int = 0, @main int;
    SELECT @name = ArName FROM dbo.Tbl_Branches WHERE ID = @BranchID;
    IF @name IS NULL
    BEGIN
        RAISERROR(N'الفرع غير موجود.', 16, 1);
        RETURN;
    END
    IF OBJECT_ID(N'dbo.Tbl_StockDocs', N'U') IS NOT NULL
        EXEC sp_executesql N'SELECT @c = COUNT(*) FROM dbo.Tbl_StockDocs WHERE ToBranchID IS NOT NULL AND ((BranchID = @b AND ToBranchID <> @b) OR (ToBranchID = @b AND BranchID <> @b))',
             N'@b int, @c int OUTPUT', @b = @BranchID, @c = @cross OUTPUT;
    CREATE TABLE #BranchItems (Ord int, TableName nvarchar(128), Filter nvarchar(400), Item nvarchar(100), Cnt int);
    EXEC dbo.SP_Branch_CountRows @BranchID = @BranchID;
    IF @Mode = N'Preview'
    BEGIN
        SELECT Item, Cnt FROM #BranchItems WHERE TableName <> N'Tbl_Branches' ORDER BY Ord;
        SELECT @cross AS CrossTransfers;
        RETURN;
    END
    IF @BranchID = @CurrentBranch
    BEGIN
        RAISERROR(N'لا يُحذف فرع الجلسة الحالية.', 16, 1);
        RETURN;
    END
    IF LTRIM(RTRIM(ISNULL(@ConfirmName, N''))) <> LTRIM(RTRIM(@name))
    BEGIN
        RAISERROR(N'الاسم المكتوب لا يطابق اسم الفرع.', 16, 1);
        RETURN;
    END
    IF @cross > 0 AND ISNULL(@AllowCross, 0) = 0
    BEGIN
        RAISERROR(N'للفرع تحويلات مع فروع أخرى: يلزم الموافقة على إلغاء طرفه منها.', 16, 1);
        RETURN;
    END
    SELECT @main = MIN(ID) FROM dbo.Tbl_Branches WHERE ID <> @BranchID AND IsMaster = 1;
    IF @main IS NULL SELECT @main = MIN(ID) FROM dbo.Tbl_Branches WHERE ID <> @BranchID;
    BEGIN TRANSACTION;
    -- Users with sales in other branches stay (disabled, moved to the main branch).
    UPDATE dbo.Tbl_Gen_Users SET IsActive = 0, BranchID = @main
    WHERE BranchID = @BranchID
      AND EXISTS (SELECT 1 FROM dbo.Tbl_MasterInvoice m WHERE m.UserID = dbo.Tbl_Gen_Users.ID AND m.BranchID <> @BranchID);
    SET @disabled = @@ROWCOUNT;
    EXEC dbo.SP_Branch_CountRows @BranchID = @BranchID;
    SELECT @total = ISNULL(SUM(Cnt), 0) FROM #BranchItems;
    IF @Mode = N'Archive'
    BEGIN
        INSERT INTO dbo.Tbl_BranchArchives (BranchID, BranchName, ArchivedBy, Reason, RowsTotal)
        VALUES (@BranchID, @name, NULLIF(@UserID, 0), @Reason, @total);
        SET @aid = SCOPE_IDENTITY();
    END
    DECLARE @ord int, @t nvarchar(128), @f nvarchar(400), @n int, @sql nvarchar(max);
    DECLARE c CURSOR LOCAL FAST_FORWARD FOR SELECT Ord, TableName, Filter, Cnt FROM #BranchItems ORDER BY Ord;
    OPEN c;
    FETCH NEXT FROM c INTO @ord, @t, @f, @n;
    WHILE @@FETCH_STATUS = 0
    BEGIN
        IF @aid IS NOT NULL
        BEGIN
            EXEC dbo.SP_Branch_ArchiveTable @ArchiveId = @aid, @TableName = @t, @Filter = @f, @BranchID = @BranchID;
            INSERT INTO dbo.Tbl_BranchArchiveTables (ArchiveId, Ord, TableName, RowsCount) VALUES (@aid, @ord, @t, @n);
        END
        SET @sql = N'DELETE FROM dbo.[' + @t + N'] WHERE ' + @f;
        EXEC sp_executesql @sql, N'@b int', @b = @BranchID;
        FETCH NEXT FROM c INTO @ord, @t, @f, @n;
    END
    CLOSE c;
    DEALLOCATE c;
    COMMIT TRANSACTION;
    SELECT @aid AS ArchiveId, @total AS RowsTotal, @disabled AS UsersDisabled;
END
GO
-- Puts an archived branch back: each archived table in the reverse order of the purge.
CREATE OR ALTER PROCEDURE dbo.SP_Branch_ArchiveRestore
    @ArchiveId int,
    @UserID int = 0
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @b int, @rows int = 0, @t nvarchar(128), @arc nvarchar(140), @cols nvarchar(max), @sql nvarchar(max), @n int, @ident int;
    SELECT @b = BranchID FROM dbo.Tbl_BranchArchives WHERE ArchiveId = @ArchiveId AND RestoredAt IS NULL;
    IF @b IS NULL
    BEGIN
        RAISERROR(N'الأرشيف غير موجود أو استُعيد من قبل.', 16, 1);
        RETURN;
    END
    IF EXISTS (SELECT 1 FROM dbo.Tbl_Branches WHERE ID = @b)
    BEGIN
        RAISERROR(N'رقم الفرع مستعمل الآن.', 16, 1);
        RETURN;
    END
    BEGIN TRANSACTION;
    DECLARE c CURSOR LOCAL FAST_FORWARD FOR SELECT TableName FROM dbo.Tbl_BranchArchiveTables WHERE ArchiveId = @ArchiveId ORDER BY Ord DESC;
    OPEN c;
    FETCH NEXT FROM c INTO @t;
    WHILE @@FETCH_STATUS = 0
    BEGIN
        SET @arc = N'Arc_' + @t;
        SELECT @cols = STRING_AGG(N'[' + name + N']', N', ') FROM sys.columns
        WHERE object_id = OBJECT_ID(N'dbo.' + @t) AND name IN (SELECT name FROM sys.columns WHERE object_id = OBJECT_ID(N'dbo.' + @arc));
        SELECT @ident = COUNT(*) FROM sys.columns WHERE object_id = OBJECT_ID(N'dbo.' + @t) AND is_identity = 1;
        SET @sql = N'INSERT INTO dbo.[' + @t + N'] (' + @cols + N') SELECT ' + @cols + N' FROM dbo.[' + @arc + N'] WHERE Arc_ArchiveId = @a; SET @n = @@ROWCOUNT; ' +
                   N'DELETE FROM dbo.[' + @arc + N'] WHERE Arc_ArchiveId = @a;';
        IF @ident > 0
            SET @sql = N'SET IDENTITY_INSERT dbo.[' + @t + N'] ON; ' + @sql + N' SET IDENTITY_INSERT dbo.[' + @t + N'] OFF;';
        SET @n = 0;
        EXEC sp_executesql @sql, N'@a int, @n int OUTPUT', @a = @ArchiveId, @n = @n OUTPUT;
        SET @rows = @rows + @n;
        FETCH NEXT FROM c INTO @t;
    END
    CLOSE c;
    DEALLOCATE c;
    UPDATE dbo.Tbl_BranchArchives SET RestoredAt = GETDATE(), RestoredBy = NULLIF(@UserID, 0) WHERE ArchiveId = @ArchiveId;
    COMMIT TRANSACTION;
    SELECT @ArchiveId AS ArchiveId, @b AS BranchID, @rows AS RowsRestored;
END
GO
-- Deletes an archive for good (typed branch name as confirmation).
CREATE OR ALTER PROCEDURE dbo.SP_Branch_ArchiveDelete
    @ArchiveId int,
    @UserID int = 0,
    @ConfirmName nvarchar(200) = NULL
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @name nvarchar(200), @rows int = 0, @t nvarchar(128), @sql nvarchar(max), @n int;
    SELECT @name = BranchName FROM dbo.Tbl_BranchArchives WHERE ArchiveId = @ArchiveId;
    IF @name IS NULL
    BEGIN
        RAISERROR(N'الأرشيف غير موجود.', 16, 1);
        RETURN;
    END
    IF LTRIM(RTRIM(ISNULL(@ConfirmName, N''))) <> LTRIM(RTRIM(@name))
    BEGIN
        RAISERROR(N'الاسم المكتوب لا يطابق اسم الفرع.', 16, 1);
        RETURN;
    END
    BEGIN TRANSACTION;
    DECLARE c CURSOR LOCAL FAST_FORWARD FOR SELECT TableName FROM dbo.Tbl_BranchArchiveTables WHERE ArchiveId = @ArchiveId;
    OPEN c;
    FETCH NEXT FROM c INTO @t;
    WHILE @@FETCH_STATUS = 0
    BEGIN
        IF OBJECT_ID(N'dbo.Arc_' + @t, N'U') IS NOT NULL
        BEGIN
            SET @sql = N'DELETE FROM dbo.[Arc_' + @t + N'] WHERE Arc_ArchiveId = @a; SET @n = @@ROWCOUNT;';
            SET @n = 0;
            EXEC sp_executesql @sql, N'@a int, @n int OUTPUT', @a = @ArchiveId, @n = @n OUTPUT;
            SET @rows = @rows + @n;
        END
        FETCH NEXT FROM c INTO @t;
    END
    CLOSE c;
    DEALLOCATE c;
    DELETE FROM dbo.Tbl_BranchArchiveTables WHERE ArchiveId = @ArchiveId;
    DELETE FROM dbo.Tbl_BranchArchives WHERE ArchiveId = @ArchiveId;
    COMMIT TRANSACTION;
    SELECT @ArchiveId AS ArchiveId, @rows AS RowsDeleted;
END
GO
-- Deletes an archived branch for good (typed branch name as confirmation), without an archive.
CREATE OR ALTER PROCEDURE dbo.SP_Branch_DeletePermanent
    @BranchID int,
    @UserID int = 0,
    @ConfirmName nvarchar(200) = NULL,
    @CurrentBranch int = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_Branches WHERE ID = @BranchID AND IsArchived = 1)
    BEGIN
        RAISERROR(N'يُحذف نهائياً الفرع المؤرشف فقط.', 16, 1);
        RETURN;
    END
    EXEC dbo.SP_Branch_Purge @BranchID = @BranchID, @UserID = @UserID, @Mode = N'Delete', @ConfirmName = @ConfirmName,
         @AllowCross = 1, @CurrentBranch = @CurrentBranch;
END
GO
-- Soft archive of a branch (Restore = 0) with its stores and points, or its return (Restore = 1).
CREATE OR ALTER PROCEDURE dbo.SP_Branch_Archive
    @BranchID int,
    @UserID int = 0,
    @Restore bit = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF @Restore = 0
    BEGIN
        UPDATE dbo.Tbl_Branches SET IsArchived = 1, ArchivedAt = GETDATE(), ArchivedBy = NULLIF(@UserID, 0) WHERE ID = @BranchID;
        UPDATE dbo.Tbl_Stores SET IsArchived = 1, ArchivedAt = GETDATE(), ArchivedBy = NULLIF(@UserID, 0), ArchivedWithBranch = 1 WHERE BranchID = @BranchID AND IsArchived = 0;
        UPDATE dbo.Tbl_Points SET IsArchived = 1, ArchivedAt = GETDATE(), ArchivedBy = NULLIF(@UserID, 0), ArchivedWithBranch = 1 WHERE BranchID = @BranchID AND IsArchived = 0;
    END
    ELSE
    BEGIN
        UPDATE dbo.Tbl_Branches SET IsArchived = 0, ArchivedAt = NULL, ArchivedBy = NULL WHERE ID = @BranchID;
        UPDATE dbo.Tbl_Stores SET IsArchived = 0, ArchivedAt = NULL, ArchivedBy = NULL, ArchivedWithBranch = NULL WHERE BranchID = @BranchID AND ArchivedWithBranch = 1;
        UPDATE dbo.Tbl_Points SET IsArchived = 0, ArchivedAt = NULL, ArchivedBy = NULL, ArchivedWithBranch = NULL WHERE BranchID = @BranchID AND ArchivedWithBranch = 1;
    END
    SELECT ID, ArName, IsArchived FROM dbo.Tbl_Branches WHERE ID = @BranchID;
END
GO
-- Soft archive (Restore = 0) or return (Restore = 1) of one store or point; a branch keeps at
-- least one of each.
CREATE OR ALTER PROCEDURE dbo.SP_Location_Archive
    @Kind nvarchar(20),
    @ID int,
    @UserID int = 0,
    @Restore bit = 0
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @b int;
    IF @Kind = N'Store'
    BEGIN
        SELECT @b = BranchID FROM dbo.Tbl_Stores WHERE ID = @ID;
        IF @Restore = 0 AND NOT EXISTS (SELECT 1 FROM dbo.Tbl_Stores WHERE BranchID = @b AND ID <> @ID AND IsArchived = 0)
        BEGIN
            RAISERROR(N'هذا آخر مستودع في الفرع ولا يُؤرشف.', 16, 1);
            RETURN;
        END
        UPDATE dbo.Tbl_Stores SET IsArchived = CASE WHEN @Restore = 1 THEN 0 ELSE 1 END,
            ArchivedAt = CASE WHEN @Restore = 1 THEN NULL ELSE GETDATE() END,
            ArchivedBy = CASE WHEN @Restore = 1 THEN NULL ELSE NULLIF(@UserID, 0) END, ArchivedWithBranch = 0
        WHERE ID = @ID;
    END
    ELSE IF @Kind = N'Point'
    BEGIN
        SELECT @b = BranchID FROM dbo.Tbl_Points WHERE ID = @ID;
        IF @Restore = 0 AND NOT EXISTS (SELECT 1 FROM dbo.Tbl_Points WHERE BranchID = @b AND ID <> @ID AND IsArchived = 0)
        BEGIN
            RAISERROR(N'هذه آخر نقطة بيع في الفرع ولا تُؤرشف.', 16, 1);
            RETURN;
        END
        UPDATE dbo.Tbl_Points SET IsArchived = CASE WHEN @Restore = 1 THEN 0 ELSE 1 END,
            ArchivedAt = CASE WHEN @Restore = 1 THEN NULL ELSE GETDATE() END,
            ArchivedBy = CASE WHEN @Restore = 1 THEN NULL ELSE NULLIF(@UserID, 0) END, ArchivedWithBranch = 0
        WHERE ID = @ID;
    END
    ELSE
        RAISERROR(N'نوع غير معروف.', 16, 1);
END
GO
-- Branches left archived in place (soft-archived before archives existed): the upgrader moves
-- them into archives.
CREATE OR ALTER FUNCTION dbo.FN_Branch_Leftovers()
RETURNS TABLE
AS
RETURN (SELECT ID AS BranchID, ArName AS BranchName FROM dbo.Tbl_Branches WHERE IsArchived = 1);
GO
CREATE OR ALTER PROCEDURE dbo.SP_Branch_CleanupLeftovers
    @UserID int = 0
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @out TABLE (BranchID int, Ok bit, ArchiveId int NULL, Message nvarchar(400));
    DECLARE @res TABLE (ArchiveId int, RowsTotal int, UsersDisabled int);
    DECLARE @b int, @name nvarchar(200);
    DECLARE c CURSOR LOCAL FAST_FORWARD FOR SELECT BranchID, BranchName FROM dbo.FN_Branch_Leftovers();
    OPEN c;
    FETCH NEXT FROM c INTO @b, @name;
    WHILE @@FETCH_STATUS = 0
    BEGIN
        BEGIN TRY
            DELETE FROM @res;
            INSERT INTO @res EXEC dbo.SP_Branch_Purge @BranchID = @b, @UserID = @UserID, @Mode = N'Archive',
                 @ConfirmName = @name, @AllowCross = 1, @CurrentBranch = 0, @Reason = N'leftover';
            INSERT INTO @out SELECT @b, 1, ArchiveId, N'done' FROM @res;
        END TRY
        BEGIN CATCH
            IF @@TRANCOUNT > 0 ROLLBACK TRANSACTION;
            INSERT INTO @out VALUES (@b, 0, NULL, ERROR_MESSAGE());
        END CATCH
        FETCH NEXT FROM c INTO @b, @name;
    END
    CLOSE c;
    DEALLOCATE c;
    SELECT BranchID, Ok, ArchiveId, Message FROM @out;
END
GO
