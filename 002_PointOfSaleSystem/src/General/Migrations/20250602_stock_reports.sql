-- Part 6: item movement report, reconcile and integrity check over every stock movement:
-- the stock ledger (counts, transfers, opening) plus sales and purchases read from their own tables.

-- Every movement: signed quantity per item and store (+ in, - out). Src orders same-time rows.
-- A sale's time is its InvoiceTime when that falls on its InvoiceDate (the date alone is midnight).
CREATE OR ALTER FUNCTION dbo.FN_Stock_Movements()
RETURNS TABLE
AS
RETURN
    SELECT m.MoveDate, m.Kind, CAST(m.DocID AS nvarchar(30)) AS DocNo, m.StoreID, m.Barcode, CAST(m.Qty AS decimal(18,3)) AS Qty,
           CAST(m.UnitCost AS decimal(18,4)) AS UnitCost, m.UserID, m.OtherStoreID, m.Note, 0 AS DateApprox, 1 AS Src, m.ID AS SrcID
    FROM dbo.Tbl_StockMoves m
    UNION ALL
    SELECT CASE WHEN CAST(i.InvoiceTime AS date) = CAST(i.InvoiceDate AS date) THEN i.InvoiceTime ELSE i.InvoiceDate END, 'SALE', CAST(i.InvoiceID AS nvarchar(30)), i.StoreID, d.ProductBarcode, CAST(-d.Qty AS decimal(18,3)),
           CAST(ISNULL(NULLIF(d.Cost, 0), d.ProductCost) AS decimal(18,4)), i.UserID, NULL, NULL, 0, 2, d.ID
    FROM dbo.Tbl_DetailsInvoice d
    JOIN dbo.Tbl_MasterInvoice i ON i.InvoiceID = d.SInvoiceID
    JOIN dbo.Tbl_Products p ON p.ProductBarcode = d.ProductBarcode
    WHERE ISNULL(i.Recycle, 0) = 0 AND ISNULL(d.Recycle, 0) = 0 AND d.Qty <> 0 AND p.ProductType <> 1
    UNION ALL
    -- Returns with a return document of their own date (Tbl_ReturnDocuments).
    SELECT r.ReturnDate, 'SALE_RETURN', CAST(i.InvoiceID AS nvarchar(30)), i.StoreID, rl.Barcode, CAST(rl.Qty AS decimal(18,3)),
           CAST((SELECT MAX(ISNULL(NULLIF(d.Cost, 0), d.ProductCost)) FROM dbo.Tbl_DetailsInvoice d WHERE d.SInvoiceID = i.InvoiceID AND d.ProductBarcode = rl.Barcode) AS decimal(18,4)),
           ISNULL(r.UserID, i.UserID), NULL, N'مستند مرتجع ' + CAST(r.ReturnID AS nvarchar(20)), 0, 3, r.ReturnID * 1000 + rl.IndexRow
    FROM dbo.Tbl_ReturnDocumentLines rl
    JOIN dbo.Tbl_ReturnDocuments r ON r.ReturnID = rl.ReturnID
    JOIN dbo.Tbl_MasterInvoice i ON i.InvoiceID = r.OriginalInvoiceID
    JOIN dbo.Tbl_Products p ON p.ProductBarcode = rl.Barcode
    WHERE ISNULL(i.Recycle, 0) = 0 AND rl.Qty > 0 AND p.ProductType <> 1
    UNION ALL
    -- Older returns only marked on the sale line (ReurnQty of a ticked line, IsReturnCheck = 1, beyond
    -- the return documents): shown at the date of their invoice (DateApprox).
    SELECT CASE WHEN CAST(i.InvoiceTime AS date) = CAST(i.InvoiceDate AS date) THEN i.InvoiceTime ELSE i.InvoiceDate END, 'SALE_RETURN', CAST(i.InvoiceID AS nvarchar(30)), i.StoreID, d.ProductBarcode,
           CAST(d.ReurnQty - ISNULL((SELECT SUM(rl.Qty) FROM dbo.Tbl_ReturnDocumentLines rl JOIN dbo.Tbl_ReturnDocuments r ON r.ReturnID = rl.ReturnID
                                     WHERE r.OriginalInvoiceID = i.InvoiceID AND rl.Barcode = d.ProductBarcode), 0) AS decimal(18,3)),
           CAST(ISNULL(NULLIF(d.Cost, 0), d.ProductCost) AS decimal(18,4)), i.UserID, NULL, NULL, 1, 4, d.ID
    FROM dbo.Tbl_DetailsInvoice d
    JOIN dbo.Tbl_MasterInvoice i ON i.InvoiceID = d.SInvoiceID
    JOIN dbo.Tbl_Products p ON p.ProductBarcode = d.ProductBarcode
    WHERE ISNULL(i.Recycle, 0) = 0 AND ISNULL(d.Recycle, 0) = 0 AND p.ProductType <> 1 AND d.IsReturnCheck = 1
      AND d.ReurnQty > ISNULL((SELECT SUM(rl.Qty) FROM dbo.Tbl_ReturnDocumentLines rl JOIN dbo.Tbl_ReturnDocuments r ON r.ReturnID = rl.ReturnID
                               WHERE r.OriginalInvoiceID = i.InvoiceID AND rl.Barcode = d.ProductBarcode), 0)
    UNION ALL
    -- Purchases, purchase returns and goods receipts as their stock was applied (Tbl_PurchaseStock).
    SELECT CASE WHEN CAST(m.InvoiceDate AS date) = CAST(a.AppliedAt AS date) THEN a.AppliedAt ELSE m.InvoiceDate END,
           CASE WHEN m.PurchaseTypeID = 2 THEN 'PURCHASE_RETURN' WHEN m.PurchaseTypeID = 7 THEN 'GOODS_RECEIPT' ELSE 'PURCHASE' END,
           CAST(m.InvoiceID AS nvarchar(30)), a.StoreID, a.BarcodeNo, CAST(a.Qty AS decimal(18,3)),
           CAST((SELECT MAX(d.ItemCost) FROM dbo.Tbl_DetailsPurchase d WHERE d.SInvoiceID = m.InvoiceID AND d.ProductBarcode = a.BarcodeNo AND d.Recycle = 0) AS decimal(18,4)),
           ISNULL(a.UserID, m.UserID), NULL, m.Note, 0, 5, a.ID
    FROM dbo.Tbl_PurchaseStock a
    JOIN dbo.Tbl_MasterPurchase m ON m.InvoiceID = a.InvoiceID
    WHERE a.Qty <> 0;
GO

CREATE OR ALTER FUNCTION dbo.FN_Stock_KindAr(@Kind nvarchar(20))
RETURNS nvarchar(40)
AS
BEGIN
    RETURN CASE @Kind
        WHEN 'SALE' THEN N'بيع' WHEN 'SALE_RETURN' THEN N'مرتجع بيع'
        WHEN 'PURCHASE' THEN N'شراء' WHEN 'PURCHASE_RETURN' THEN N'مرتجع شراء' WHEN 'GOODS_RECEIPT' THEN N'سند استلام'
        WHEN 'TRANSFER_OUT' THEN N'تحويل صادر' WHEN 'TRANSFER_IN' THEN N'تحويل وارد'
        WHEN 'COUNT_ADJUST' THEN N'تسوية جرد' WHEN 'OPENING' THEN N'رصيد افتتاحي' ELSE @Kind END;
END
GO

-- Item movement report: rs0 the movements of the page with their running balance, rs1 the
-- totals, rs2 the summary per item and store. @PageSize 0 = every row. @Kind, @DocNo and @UserID
-- pick the rows shown; balances always count every movement.
CREATE OR ALTER PROCEDURE dbo.SP_StockMovementReport
    @FromDate date,
    @ToDate date,
    @StoreID int = NULL,
    @GroupID int = NULL,
    @Barcodes nvarchar(4000) = NULL,
    @Search nvarchar(200) = NULL,
    @Kind nvarchar(200) = NULL,
    @DocNo nvarchar(30) = NULL,
    @UserID int = NULL,
    @Branch int = -1,
    @Page int = 1,
    @PageSize int = 100,
    @RowsOnly bit = 0
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @End datetime = DATEADD(day, 1, CAST(@ToDate AS datetime));
    DECLARE @Start datetime = CAST(@FromDate AS datetime);
    DECLARE @Total int, @Pages int;
    IF @Page IS NULL OR @Page < 1 SET @Page = 1;

    CREATE TABLE #all (Seq int NOT NULL, MoveDate datetime NULL, Kind nvarchar(20) NULL, DocNo nvarchar(30) NULL, StoreID int NULL,
                       Barcode nvarchar(50) NULL, Qty decimal(18,3) NULL, UnitCost decimal(18,4) NULL, UserID int NULL,
                       OtherStoreID int NULL, Note nvarchar(400) NULL, DateApprox int NULL, BalAfter decimal(18,3) NULL, Shown int NULL);
    INSERT INTO #all (Seq, MoveDate, Kind, DocNo, StoreID, Barcode, Qty, UnitCost, UserID, OtherStoreID, Note, DateApprox, Shown)
    SELECT ROW_NUMBER() OVER (ORDER BY m.MoveDate, m.Src, m.SrcID), m.MoveDate, m.Kind, m.DocNo, m.StoreID, m.Barcode, m.Qty, m.UnitCost,
           m.UserID, m.OtherStoreID, m.Note, m.DateApprox, 0
    FROM dbo.FN_Stock_Movements() m
    JOIN dbo.Tbl_Products p ON p.ProductBarcode = m.Barcode
    WHERE (@StoreID IS NULL OR m.StoreID = @StoreID)
      AND (@StoreID IS NOT NULL OR @Branch = -1 OR m.StoreID IN (SELECT s.ID FROM dbo.Tbl_Stores s WHERE s.BranchID = @Branch OR s.BranchID IS NULL))
      AND (@GroupID IS NULL OR p.ProductsGroup = @GroupID)
      AND (@Barcodes IS NULL OR N',' + @Barcodes + N',' LIKE N'%,' + m.Barcode + N',%')
      AND (@Search IS NULL OR m.Barcode = @Search OR p.ProductNameAr LIKE N'%' + @Search + N'%' OR p.ProductNameEn LIKE N'%' + @Search + N'%');

    UPDATE #all SET Shown = 1
    WHERE MoveDate >= @Start AND MoveDate < @End
      AND (@Kind IS NULL OR N',' + @Kind + N',' LIKE N'%,' + Kind + N',%')
      AND (@DocNo IS NULL OR DocNo = @DocNo)
      AND (@UserID IS NULL OR UserID = @UserID);

    SELECT @Total = COUNT(*) FROM #all WHERE Shown = 1;
    SET @Pages = CASE WHEN ISNULL(@PageSize, 0) <= 0 OR @Total = 0 THEN 1 ELSE (@Total + @PageSize - 1) / @PageSize END;

    -- rs0: movements
    SELECT a.MoveDate, a.Kind, dbo.FN_Stock_KindAr(a.Kind) AS KindAr, a.DocNo, a.StoreID, s.ArName AS StoreName,
           CAST(CASE WHEN a.Qty > 0 THEN a.Qty ELSE 0 END AS decimal(18,3)) AS QtyIn,
           CAST(CASE WHEN a.Qty < 0 THEN -a.Qty ELSE 0 END AS decimal(18,3)) AS QtyOut,
           CAST(ISNULL((SELECT SUM(x.Qty) FROM #all x WHERE x.Barcode = a.Barcode AND x.StoreID = a.StoreID AND x.Seq < a.Seq), 0) AS decimal(18,3)) AS BalBefore,
           CAST((SELECT SUM(x.Qty) FROM #all x WHERE x.Barcode = a.Barcode AND x.StoreID = a.StoreID AND x.Seq <= a.Seq) AS decimal(18,3)) AS BalAfter,
           a.UnitCost, p.ProductNameAr AS ItemName,
           CAST(ABS(a.Qty) * ISNULL(a.UnitCost, 0) AS decimal(18,3)) AS MoveValue,
           o.ArName AS OtherStoreName, u.UserName, a.Barcode, g.ArName AS GroupName, a.Note,
           CAST(a.DateApprox AS bit) AS DateApprox
    FROM #all a
    JOIN dbo.Tbl_Products p ON p.ProductBarcode = a.Barcode
    LEFT JOIN dbo.Tbl_Stores s ON s.ID = a.StoreID
    LEFT JOIN dbo.Tbl_Stores o ON o.ID = a.OtherStoreID
    LEFT JOIN dbo.Tbl_Gen_Users u ON u.ID = a.UserID
    LEFT JOIN dbo.Tbl_GroupItems g ON g.ID = p.ProductsGroup
    WHERE a.Shown = 1
    ORDER BY a.Seq
    OFFSET CASE WHEN ISNULL(@PageSize, 0) <= 0 THEN 0 ELSE (@Page - 1) * @PageSize END ROWS
    FETCH NEXT CASE WHEN ISNULL(@PageSize, 0) <= 0 THEN 2000000000 ELSE @PageSize END ROWS ONLY;

    -- per item and store: opening, in, out, closing, book at the end of the period
    CREATE TABLE #pairs (Barcode nvarchar(50) NULL, StoreID int NULL, Opening decimal(18,3) NULL, PeriodIn decimal(18,3) NULL,
                         PeriodOut decimal(18,3) NULL, Closing decimal(18,3) NULL, AfterEnd decimal(18,3) NULL, BookQty decimal(18,3) NULL);
    INSERT INTO #pairs (Barcode, StoreID)
    SELECT DISTINCT Barcode, StoreID FROM #all;
    INSERT INTO #pairs (Barcode, StoreID)
    SELECT ms.BarcodeNo, ms.StoreID
    FROM (SELECT b.BarcodeNo, b.StoreID, b.Quantity FROM dbo.Tbl_MultiStore b JOIN dbo.Tbl_Stores bs ON bs.ID = b.StoreID WHERE ISNULL(bs.IsMasterCasher, 0) = 0
          UNION ALL SELECT bp.ProductBarcode, bs.ID, bp.Qty FROM dbo.Tbl_Products bp CROSS JOIN dbo.Tbl_Stores bs WHERE bs.IsMasterCasher = 1 AND ISNULL(bp.Qty, 0) <> 0) ms
    JOIN dbo.Tbl_Products p ON p.ProductBarcode = ms.BarcodeNo
    WHERE ISNULL(ms.Quantity, 0) <> 0
      AND (@StoreID IS NULL OR ms.StoreID = @StoreID)
      AND (@StoreID IS NOT NULL OR @Branch = -1 OR ms.StoreID IN (SELECT s.ID FROM dbo.Tbl_Stores s WHERE s.BranchID = @Branch OR s.BranchID IS NULL))
      AND (@GroupID IS NULL OR p.ProductsGroup = @GroupID)
      AND (@Barcodes IS NULL OR N',' + @Barcodes + N',' LIKE N'%,' + ms.BarcodeNo + N',%')
      AND (@Search IS NULL OR ms.BarcodeNo = @Search OR p.ProductNameAr LIKE N'%' + @Search + N'%' OR p.ProductNameEn LIKE N'%' + @Search + N'%')
      AND NOT EXISTS (SELECT 1 FROM #pairs x WHERE x.Barcode = ms.BarcodeNo AND x.StoreID = ms.StoreID);
    CREATE TABLE #sum (Barcode nvarchar(50) NULL, StoreID int NULL, Opening decimal(18,3) NULL, PeriodIn decimal(18,3) NULL,
                       PeriodOut decimal(18,3) NULL, Closing decimal(18,3) NULL, AfterEnd decimal(18,3) NULL, BookQty decimal(18,3) NULL);
    INSERT INTO #sum (Barcode, StoreID, Opening, PeriodIn, PeriodOut, AfterEnd, BookQty)
    SELECT x.Barcode, x.StoreID,
        ISNULL((SELECT SUM(a.Qty) FROM #all a WHERE a.Barcode = x.Barcode AND a.StoreID = x.StoreID AND a.MoveDate < @Start), 0),
        ISNULL((SELECT SUM(a.Qty) FROM #all a WHERE a.Barcode = x.Barcode AND a.StoreID = x.StoreID AND a.MoveDate >= @Start AND a.MoveDate < @End AND a.Qty > 0), 0),
        ISNULL((SELECT -SUM(a.Qty) FROM #all a WHERE a.Barcode = x.Barcode AND a.StoreID = x.StoreID AND a.MoveDate >= @Start AND a.MoveDate < @End AND a.Qty < 0), 0),
        ISNULL((SELECT SUM(a.Qty) FROM #all a WHERE a.Barcode = x.Barcode AND a.StoreID = x.StoreID AND a.MoveDate >= @End), 0),
        dbo.FN_Stock_BookQty(x.Barcode, x.StoreID)
    FROM #pairs x;
    UPDATE #sum SET Closing = Opening + PeriodIn - PeriodOut;

    -- rs1: totals
    SELECT @Total AS TotalRows, @Pages AS TotalPages, @Page AS Page,
           CAST(ISNULL(SUM(Opening), 0) AS decimal(18,3)) AS Opening,
           CAST(ISNULL(SUM(PeriodIn), 0) AS decimal(18,3)) AS PeriodIn,
           CAST(ISNULL(SUM(PeriodOut), 0) AS decimal(18,3)) AS PeriodOut,
           CAST(ISNULL((SELECT SUM(Qty) FROM #all WHERE Shown = 1 AND Qty > 0), 0) AS decimal(18,3)) AS SumIn,
           CAST(ISNULL((SELECT -SUM(Qty) FROM #all WHERE Shown = 1 AND Qty < 0), 0) AS decimal(18,3)) AS SumOut,
           CAST(ISNULL(SUM(PeriodIn), 0) - ISNULL(SUM(PeriodOut), 0) AS decimal(18,3)) AS SumNet,
           CAST(ISNULL(SUM(Closing), 0) AS decimal(18,3)) AS Closing,
           CAST(ISNULL(SUM(BookQty - AfterEnd), 0) AS decimal(18,3)) AS BookAtEnd,
           CAST(ISNULL(SUM(BookQty - AfterEnd - Closing), 0) AS decimal(18,3)) AS ReconDiff,
           ISNULL(SUM(CASE WHEN ABS(BookQty - AfterEnd - Closing) > 0.0005 THEN 1 ELSE 0 END), 0) AS MismatchedPairs,
           CAST(CASE WHEN ABS(ISNULL(SUM(Opening), 0) + ISNULL(SUM(PeriodIn), 0) - ISNULL(SUM(PeriodOut), 0) - ISNULL(SUM(Closing), 0)) < 0.0005 THEN 1 ELSE 0 END AS bit) AS EquationHolds
    FROM #sum;

    -- rs2: summary per item and store
    SELECT x.Barcode, p.ProductNameAr AS ItemName, g.ArName AS GroupName, x.StoreID, s.ArName AS StoreName,
           x.Opening, x.PeriodIn, x.PeriodOut, x.Closing,
           CAST(x.BookQty - x.AfterEnd AS decimal(18,3)) AS BookAtEnd,
           CAST(x.BookQty - x.AfterEnd - x.Closing AS decimal(18,3)) AS BookMinusLedger,
           x.BookQty
    FROM #sum x
    JOIN dbo.Tbl_Products p ON p.ProductBarcode = x.Barcode
    LEFT JOIN dbo.Tbl_Stores s ON s.ID = x.StoreID
    LEFT JOIN dbo.Tbl_GroupItems g ON g.ID = p.ProductsGroup
    ORDER BY p.ProductNameAr, x.StoreID;

    DROP TABLE #sum;
    DROP TABLE #pairs;
    DROP TABLE #all;
END
GO

-- Items and stores whose book balance differs from the sum of their movements. The book balance
-- at @AsOf is the balance now less the movements after it.
CREATE OR ALTER PROCEDURE dbo.SP_Stock_Reconcile
    @AsOf date = NULL,
    @StoreID int = NULL,
    @Barcode nvarchar(50) = NULL,
    @Branch int = -1,
    @OnlyDiffs bit = 1
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @End datetime = DATEADD(day, 1, CAST(ISNULL(@AsOf, CAST(GETDATE() AS date)) AS datetime));
    CREATE TABLE #r (Barcode nvarchar(50) NULL, StoreID int NULL, LedgerQty decimal(18,3) NULL, AfterEnd decimal(18,3) NULL,
                     BookQty decimal(18,3) NULL, Moves int NULL);
    INSERT INTO #r (Barcode, StoreID)
    SELECT DISTINCT m.Barcode, m.StoreID FROM dbo.FN_Stock_Movements() m
    WHERE (@StoreID IS NULL OR m.StoreID = @StoreID) AND (@Barcode IS NULL OR m.Barcode = @Barcode);
    INSERT INTO #r (Barcode, StoreID)
    SELECT ms.BarcodeNo, ms.StoreID FROM (SELECT b.BarcodeNo, b.StoreID, b.Quantity FROM dbo.Tbl_MultiStore b JOIN dbo.Tbl_Stores bs ON bs.ID = b.StoreID WHERE ISNULL(bs.IsMasterCasher, 0) = 0
          UNION ALL SELECT bp.ProductBarcode, bs.ID, bp.Qty FROM dbo.Tbl_Products bp CROSS JOIN dbo.Tbl_Stores bs WHERE bs.IsMasterCasher = 1 AND ISNULL(bp.Qty, 0) <> 0) ms
    WHERE (@StoreID IS NULL OR ms.StoreID = @StoreID) AND (@Barcode IS NULL OR ms.BarcodeNo = @Barcode)
      AND NOT EXISTS (SELECT 1 FROM #r x WHERE x.Barcode = ms.BarcodeNo AND x.StoreID = ms.StoreID);
    IF @StoreID IS NULL AND @Branch <> -1
        DELETE FROM #r WHERE StoreID NOT IN (SELECT s.ID FROM dbo.Tbl_Stores s WHERE s.BranchID = @Branch OR s.BranchID IS NULL);
    CREATE TABLE #q (Barcode nvarchar(50) NULL, StoreID int NULL, LedgerQty decimal(18,3) NULL, AfterEnd decimal(18,3) NULL,
                     BookQty decimal(18,3) NULL, Moves int NULL);
    INSERT INTO #q (Barcode, StoreID, LedgerQty, AfterEnd, Moves, BookQty)
    SELECT x.Barcode, x.StoreID,
        ISNULL((SELECT SUM(m.Qty) FROM dbo.FN_Stock_Movements() m WHERE m.Barcode = x.Barcode AND m.StoreID = x.StoreID AND m.MoveDate < @End), 0),
        ISNULL((SELECT SUM(m.Qty) FROM dbo.FN_Stock_Movements() m WHERE m.Barcode = x.Barcode AND m.StoreID = x.StoreID AND m.MoveDate >= @End), 0),
        (SELECT COUNT(*) FROM dbo.FN_Stock_Movements() m WHERE m.Barcode = x.Barcode AND m.StoreID = x.StoreID AND m.MoveDate < @End),
        dbo.FN_Stock_BookQty(x.Barcode, x.StoreID)
    FROM #r x;
    SELECT r.Barcode, p.ProductNameAr AS ItemName, r.StoreID, s.ArName AS StoreName, r.LedgerQty,
           CAST(r.BookQty - r.AfterEnd AS decimal(18,3)) AS BookAtDate,
           CAST(r.BookQty - r.AfterEnd - r.LedgerQty AS decimal(18,3)) AS Diff,
           r.Moves,
           CASE WHEN ABS(r.BookQty - r.AfterEnd - r.LedgerQty) <= 0.0005 THEN N''
                WHEN p.ProductBarcode IS NULL THEN N'رصيد لمادة محذوفة'
                WHEN r.Moves = 0 THEN N'رصيد بلا أي حركة: رصيد افتتاحي أو تعديل مباشر لم يُسجَّل بمستند'
                ELSE N'تعديل مباشر للرصيد خارج المستندات (أو حركة محذوفة)؛ صحّحه بجرد' END AS Hint
    FROM #q r
    LEFT JOIN dbo.Tbl_Products p ON p.ProductBarcode = r.Barcode
    LEFT JOIN dbo.Tbl_Stores s ON s.ID = r.StoreID
    WHERE @OnlyDiffs = 0 OR ABS(r.BookQty - r.AfterEnd - r.LedgerQty) > 0.0005
    ORDER BY r.Barcode, r.StoreID;
    DROP TABLE #q;
    DROP TABLE #r;
END
GO

-- Read-only checks: rs0 one row per check (CheckName, CheckNameAr, Issues), rs1 the findings.
CREATE OR ALTER PROCEDURE dbo.SP_Stock_IntegrityCheck
    @Branch int = -1
AS
BEGIN
    SET NOCOUNT ON;
    CREATE TABLE #f (CheckName nvarchar(40) NULL, Barcode nvarchar(50) NULL, ItemName nvarchar(200) NULL, StoreID int NULL,
                     StoreName nvarchar(200) NULL, BookQty decimal(18,3) NULL, LedgerQty decimal(18,3) NULL, Diff decimal(18,3) NULL,
                     Info nvarchar(400) NULL);
    CREATE TABLE #r (Barcode nvarchar(50) NULL, StoreID int NULL, LedgerQty decimal(18,3) NULL, BookQty decimal(18,3) NULL);
    INSERT INTO #r (Barcode, StoreID, LedgerQty)
    SELECT m.Barcode, m.StoreID, SUM(m.Qty) FROM dbo.FN_Stock_Movements() m GROUP BY m.Barcode, m.StoreID;
    INSERT INTO #r (Barcode, StoreID, LedgerQty)
    SELECT ms.BarcodeNo, ms.StoreID, 0 FROM (SELECT b.BarcodeNo, b.StoreID, b.Quantity FROM dbo.Tbl_MultiStore b JOIN dbo.Tbl_Stores bs ON bs.ID = b.StoreID WHERE ISNULL(bs.IsMasterCasher, 0) = 0
          UNION ALL SELECT bp.ProductBarcode, bs.ID, bp.Qty FROM dbo.Tbl_Products bp CROSS JOIN dbo.Tbl_Stores bs WHERE bs.IsMasterCasher = 1 AND ISNULL(bp.Qty, 0) <> 0) ms
    WHERE NOT EXISTS (SELECT 1 FROM #r x WHERE x.Barcode = ms.BarcodeNo AND x.StoreID = ms.StoreID)
    GROUP BY ms.BarcodeNo, ms.StoreID;
    IF @Branch <> -1
        DELETE FROM #r WHERE StoreID NOT IN (SELECT s.ID FROM dbo.Tbl_Stores s WHERE s.BranchID = @Branch OR s.BranchID IS NULL);
    CREATE TABLE #b (Barcode nvarchar(50) NULL, StoreID int NULL, LedgerQty decimal(18,3) NULL, BookQty decimal(18,3) NULL);
    INSERT INTO #b (Barcode, StoreID, LedgerQty, BookQty)
    SELECT x.Barcode, x.StoreID, x.LedgerQty,
           dbo.FN_Stock_BookQty(x.Barcode, x.StoreID)
    FROM #r x;

    INSERT INTO #f (CheckName, Barcode, ItemName, StoreID, StoreName, BookQty, LedgerQty, Diff, Info)
    SELECT 'BOOK_VS_LEDGER', r.Barcode, p.ProductNameAr, r.StoreID, s.ArName, r.BookQty, r.LedgerQty, r.BookQty - r.LedgerQty,
           N'الرصيد الدفتري لا يساوي مجموع الحركات: تعديل مباشر أو رصيد افتتاحي بلا مستند'
    FROM #b r LEFT JOIN dbo.Tbl_Products p ON p.ProductBarcode = r.Barcode LEFT JOIN dbo.Tbl_Stores s ON s.ID = r.StoreID
    WHERE ABS(r.BookQty - r.LedgerQty) > 0.0005;

    INSERT INTO #f (CheckName, Barcode, ItemName, StoreID, StoreName, BookQty, LedgerQty, Diff, Info)
    SELECT 'NEGATIVE_STOCK', r.Barcode, p.ProductNameAr, r.StoreID, s.ArName, r.BookQty, r.LedgerQty, NULL,
           N'رصيد سالب: بيع أو تحويل أكثر من المتاح'
    FROM #b r LEFT JOIN dbo.Tbl_Products p ON p.ProductBarcode = r.Barcode LEFT JOIN dbo.Tbl_Stores s ON s.ID = r.StoreID
    WHERE r.BookQty < 0;

    INSERT INTO #f (CheckName, Barcode, ItemName, StoreID, StoreName, BookQty, LedgerQty, Diff, Info)
    SELECT 'ORPHAN_ROWS', r.Barcode, p.ProductNameAr, r.StoreID, s.ArName, r.BookQty, r.LedgerQty, NULL,
           CASE WHEN p.ProductBarcode IS NULL THEN N'رصيد أو حركة لمادة غير موجودة' ELSE N'رصيد أو حركة في مستودع غير موجود' END
    FROM #b r LEFT JOIN dbo.Tbl_Products p ON p.ProductBarcode = r.Barcode LEFT JOIN dbo.Tbl_Stores s ON s.ID = r.StoreID
    WHERE p.ProductBarcode IS NULL OR s.ID IS NULL;

    INSERT INTO #f (CheckName, Barcode, ItemName, StoreID, StoreName, BookQty, LedgerQty, Diff, Info)
    SELECT 'DUPLICATE_STORE_ROWS', ms.BarcodeNo, MAX(p.ProductNameAr), ms.StoreID, MAX(s.ArName), SUM(ms.Quantity), NULL, NULL,
           N'أكثر من سطر رصيد للمادة في المستودع نفسه'
    FROM dbo.Tbl_MultiStore ms LEFT JOIN dbo.Tbl_Products p ON p.ProductBarcode = ms.BarcodeNo LEFT JOIN dbo.Tbl_Stores s ON s.ID = ms.StoreID
    WHERE @Branch = -1 OR s.BranchID = @Branch OR s.BranchID IS NULL
    GROUP BY ms.BarcodeNo, ms.StoreID
    HAVING COUNT(*) > 1;

    INSERT INTO #f (CheckName, Barcode, ItemName, StoreID, StoreName, BookQty, LedgerQty, Diff, Info)
    SELECT 'STALE_TRANSIT', l.Barcode, p.ProductNameAr, d.ToStoreID, s.ArName, NULL, l.Qty, NULL,
           N'تحويل بين الفروع رقم ' + CAST(d.DocID AS nvarchar(20)) + N' قيد النقل منذ أكثر من 7 أيام'
    FROM dbo.Tbl_StockDocs d JOIN dbo.Tbl_StockDocLines l ON l.DocID = d.DocID
    LEFT JOIN dbo.Tbl_Products p ON p.ProductBarcode = l.Barcode LEFT JOIN dbo.Tbl_Stores s ON s.ID = d.ToStoreID
    WHERE d.TransferState = 1 AND d.PostedAt < DATEADD(day, -7, GETDATE())
      AND (@Branch = -1 OR d.BranchID = @Branch OR d.ToBranchID = @Branch);

    SELECT c.CheckName, c.CheckNameAr, (SELECT COUNT(*) FROM #f f WHERE f.CheckName = c.CheckName) AS Issues
    FROM (SELECT 1 AS Ord, 'BOOK_VS_LEDGER' AS CheckName, N'الرصيد الدفتري مقابل مجموع الحركات' AS CheckNameAr
          UNION ALL SELECT 2, 'NEGATIVE_STOCK', N'أرصدة سالبة'
          UNION ALL SELECT 3, 'ORPHAN_ROWS', N'أرصدة وحركات بلا مادة أو مستودع'
          UNION ALL SELECT 4, 'DUPLICATE_STORE_ROWS', N'أسطر رصيد مكرّرة'
          UNION ALL SELECT 5, 'STALE_TRANSIT', N'تحويلات بين الفروع عالقة قيد النقل') c
    ORDER BY c.Ord;
    SELECT CheckName, Barcode, ItemName, StoreID, StoreName, BookQty, LedgerQty, Diff, Info FROM #f ORDER BY CheckName, Barcode, StoreID;
    DROP TABLE #f;
    DROP TABLE #b;
    DROP TABLE #r;
END
GO

-- A branch store that SP_Branch_Provision once made a second cashier store kept its stock in the
-- cashier store's Tbl_Products.Qty: its own movements go back to its Tbl_MultiStore rows, and it
-- becomes its branch's main store (FN_Stock_StoreQty, one cashier store for the whole system).
DECLARE @cashier int = (SELECT MIN(ID) FROM dbo.Tbl_Stores WHERE IsMasterCasher = 1);
IF EXISTS (SELECT 1 FROM dbo.Tbl_Stores WHERE IsMasterCasher = 1 AND ID <> @cashier)
BEGIN
    CREATE TABLE #moved (Barcode nvarchar(50) NULL, StoreID int NULL, Qty decimal(18,3) NULL);
    INSERT INTO #moved (Barcode, StoreID, Qty)
    SELECT m.Barcode, m.StoreID, SUM(m.Qty) FROM dbo.FN_Stock_Movements() m
    WHERE m.StoreID IN (SELECT ID FROM dbo.Tbl_Stores WHERE IsMasterCasher = 1 AND ID <> @cashier)
    GROUP BY m.Barcode, m.StoreID;
    UPDATE dbo.Tbl_Products SET Qty = ISNULL(Qty, 0) - (SELECT SUM(x.Qty) FROM #moved x WHERE x.Barcode = Tbl_Products.ProductBarcode)
    WHERE ProductBarcode IN (SELECT Barcode FROM #moved);
    UPDATE dbo.Tbl_MultiStore SET Quantity = (SELECT x.Qty FROM #moved x WHERE x.Barcode = Tbl_MultiStore.BarcodeNo AND x.StoreID = Tbl_MultiStore.StoreID)
    WHERE EXISTS (SELECT 1 FROM #moved x WHERE x.Barcode = Tbl_MultiStore.BarcodeNo AND x.StoreID = Tbl_MultiStore.StoreID);
    INSERT INTO dbo.Tbl_MultiStore (BarcodeNo, StoreID, Quantity, FirstCost, LastCost, Cost)
    SELECT x.Barcode, x.StoreID, x.Qty, 0, 0, ISNULL((SELECT p.Cost FROM dbo.Tbl_Products p WHERE p.ProductBarcode = x.Barcode), 0)
    FROM #moved x
    WHERE NOT EXISTS (SELECT 1 FROM dbo.Tbl_MultiStore s WHERE s.BarcodeNo = x.Barcode AND s.StoreID = x.StoreID);
    UPDATE dbo.Tbl_Stores
    SET IsMasterStore = CASE WHEN EXISTS (SELECT 1 FROM dbo.Tbl_Stores o WHERE o.BranchID = Tbl_Stores.BranchID AND o.IsMasterStore = 1 AND o.ID <> Tbl_Stores.ID)
                             THEN IsMasterStore ELSE 1 END,
        IsMasterCasher = 0
    WHERE IsMasterCasher = 1 AND ID <> @cashier;
    DROP TABLE #moved;
END
GO
