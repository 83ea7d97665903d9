-- Part 3: the sale invoice and its lines (Frm_SalesPOS.SaveInvoice, the invoice search, printing, delete, clean).

-- Next number of a document type's counter in a branch: after the last number the counter gave,
-- never below the type's StartNo. NULL when the type is not numbered.
CREATE OR ALTER FUNCTION dbo.FN_Doc_NextFor(@DocType nvarchar(30), @BranchID int)
RETURNS int
AS
BEGIN
    DECLARE @start int, @last int;
    SELECT @start = StartNo FROM dbo.Tbl_DocNumbering WHERE DocType = @DocType AND Enabled = 1;
    IF @start IS NULL RETURN NULL;
    SELECT @last = MAX(DocNo) FROM dbo.Tbl_DocNumbers WHERE DocType = @DocType AND CounterBranch = ISNULL(@BranchID, 0);
    IF @last IS NULL OR @last < @start RETURN @start;
    RETURN @last + 1;
END
GO
-- The end of a report period, not included: the end of @ToDate's second, or of its whole day when @ToDate is 00:00
-- (the printed sales reports here and in 20250901_reports.sql).
CREATE OR ALTER FUNCTION dbo.FN_Rpt_PeriodEnd(@ToDate datetime)
RETURNS datetime
AS
BEGIN
    RETURN CASE WHEN @ToDate = CAST(CAST(@ToDate AS date) AS datetime) THEN DATEADD(DAY, 1, @ToDate) ELSE DATEADD(SECOND, 1, @ToDate) END;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_MasterInvoice
    @Type nvarchar(50),
    @InvoiceID int = NULL,
    @InvoiceDate datetime = NULL,
    @InvoiceTime datetime = NULL,
    @PrintNo int = NULL,
    @UserID int = NULL,
    @PointNo int = NULL,
    @CompanyID int = NULL,
    @BranchID int = NULL,
    @StoreID int = NULL,
    @CustomerID int = NULL,
    @Year int = NULL,
    @PayTypeID int = NULL,
    @TotalValue float = NULL,
    @PayValue float = NULL,
    @PointValue float = NULL,
    @TotalTax float = NULL,
    @TotalDiscount float = NULL,
    @InvoiceType int = NULL,
    @Cash float = NULL,
    @Visa float = NULL,
    @Credit float = NULL,
    @CurrancyID int = NULL,
    @Delivery_Man_No int = NULL,
    @OrderNo int = NULL,
    @VisaRefNo nvarchar(100) = NULL,
    @VisaStatus nvarchar(100) = NULL,
    @QR_Code nvarchar(max) = NULL,
    @TypeID int = NULL,
    @VoID int = NULL,
    @Language int = 0,
    @FromDate datetime = NULL,
    @ToDate datetime = NULL,
    @Like1 nvarchar(200) = NULL,
    @isReturn bit = 0,
    @Branch int = NULL,
    @SalePoint int = -1,
    @CustomerName int = -1,
    @Store int = -1,
    @CasherName int = -1,
    @ProductBarcode nvarchar(100) = N'',
    @ProductName nvarchar(200) = N'',
    @PayType int = -1,
    @FromInvoice nvarchar(20) = N'',
    @ToInvoice nvarchar(20) = N'',
    @GroupItem int = -1,
    @GroupID int = -1,
    @IsDeleviry bit = 0,
    @Users nvarchar(max) = N'',
    @Customers nvarchar(max) = N'',
    @Stores nvarchar(max) = N'',
    @Branches nvarchar(max) = N''
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @id int, @dt nvarchar(30), @no int, @prefix nvarchar(10), @f datetime, @t datetime, @store int, @isMaster bit;

    IF @Type = N'GetMaxID'
    BEGIN
        SELECT ISNULL(MAX(InvoiceID), 0) + 1 FROM dbo.Tbl_MasterInvoice;
        RETURN;
    END
    -- The kitchen/order number: a counter that starts again each day.
    IF @Type = N'GetOrderNo'
    BEGIN
        SELECT ISNULL(MAX(OrderNo), 0) + 1 AS OrderNo FROM dbo.Tbl_MasterInvoice
        WHERE InvoiceDate >= CAST(CAST(GETDATE() AS date) AS datetime);
        RETURN;
    END
    IF @Type = N'SelectByInvoiceID'
    BEGIN
        SELECT * FROM dbo.Tbl_MasterInvoice WHERE InvoiceID = @InvoiceID;
        RETURN;
    END
    IF @Type = N'Insert' OR @Type = N'Update'
    BEGIN
        IF @Type = N'Insert'
        BEGIN
            INSERT INTO dbo.Tbl_MasterInvoice (InvoiceDate, InvoiceTime, PrintNo, UserID, PointNo, CompanyID, BranchID, StoreID,
                CustomerID, [Year], PayTypeID, TotalValue, PayValue, PointValue, TotalTax, TotalDiscount, Recycle, InvoiceType,
                Cash, Visa, Credit, CurrancyID, Delivery_Man_No, OrderNo, VisaRefNo, VisaStatus, DocKind)
            VALUES (ISNULL(@InvoiceDate, GETDATE()), @InvoiceTime, @PrintNo, @UserID, @PointNo, @CompanyID, @BranchID, @StoreID,
                @CustomerID, @Year, @PayTypeID, ISNULL(@TotalValue, 0), ISNULL(@PayValue, 0), ISNULL(@PointValue, 0),
                ISNULL(@TotalTax, 0), ISNULL(@TotalDiscount, 0), 0, ISNULL(@InvoiceType, 1),
                ISNULL(@Cash, 0), ISNULL(@Visa, 0), ISNULL(@Credit, 0), @CurrancyID, @Delivery_Man_No, @OrderNo, @VisaRefNo, @VisaStatus,
                CASE WHEN ISNULL(@InvoiceType, 1) = 2 THEN 2 ELSE 1 END);
            SET @id = CAST(SCOPE_IDENTITY() AS int);
        END
        ELSE
        BEGIN
            IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_MasterInvoice WHERE InvoiceID = @InvoiceID)
                THROW 50000, N'الفاتورة غير موجودة', 1;
            UPDATE dbo.Tbl_MasterInvoice SET InvoiceDate = ISNULL(@InvoiceDate, InvoiceDate), InvoiceTime = @InvoiceTime,
                PrintNo = @PrintNo, UserID = @UserID, PointNo = @PointNo, CompanyID = @CompanyID, BranchID = @BranchID,
                StoreID = @StoreID, CustomerID = @CustomerID, [Year] = @Year, PayTypeID = @PayTypeID,
                TotalValue = ISNULL(@TotalValue, 0), PayValue = ISNULL(@PayValue, 0), PointValue = ISNULL(@PointValue, 0),
                TotalTax = ISNULL(@TotalTax, 0), TotalDiscount = ISNULL(@TotalDiscount, 0), InvoiceType = ISNULL(@InvoiceType, 1),
                Cash = ISNULL(@Cash, 0), Visa = ISNULL(@Visa, 0), Credit = ISNULL(@Credit, 0), CurrancyID = @CurrancyID,
                Delivery_Man_No = @Delivery_Man_No, OrderNo = @OrderNo, VisaStatus = @VisaStatus
            WHERE InvoiceID = @InvoiceID;
            SET @id = @InvoiceID;
        END
        -- Per-branch numbering of sales and returns: the branch's counter gives the shown number.
        SET @dt = CASE WHEN ISNULL(@InvoiceType, 1) = 2 THEN N'Return' ELSE N'Sale' END;
        IF EXISTS (SELECT 1 FROM dbo.Tbl_DocNumbering WHERE DocType = @dt AND PerBranch = 1 AND Enabled = 1)
           AND NOT EXISTS (SELECT 1 FROM dbo.Tbl_DocNumbers WHERE DocType = @dt AND SourceID = @id)
        BEGIN
            SET @no = dbo.FN_Doc_NextFor(@dt, ISNULL(@BranchID, 0));
            SELECT @prefix = Prefix FROM dbo.Tbl_DocNumberPrefix WHERE DocType = @dt AND BranchID = ISNULL(@BranchID, 0);
            IF @prefix IS NULL SELECT @prefix = LEFT(DefaultPrefix + N'BR' + CAST(ISNULL(@BranchID, 0) AS nvarchar(10)) + N'-', 10) FROM dbo.Tbl_DocNumbering WHERE DocType = @dt;
            INSERT INTO dbo.Tbl_DocNumbers (DocType, SourceID, CounterBranch, DocNo, DocPrefix)
            VALUES (@dt, @id, ISNULL(@BranchID, 0), @no, @prefix);
            UPDATE dbo.Tbl_MasterInvoice SET DocNo = @no, DocPrefix = @prefix, DocKind = CASE WHEN @dt = N'Return' THEN 2 ELSE 1 END
            WHERE InvoiceID = @id;
        END
        SELECT @id;
        RETURN;
    END
    IF @Type = N'UpdateStatus'
    BEGIN
        UPDATE dbo.Tbl_MasterInvoice SET VisaStatus = @VisaStatus WHERE InvoiceID = @InvoiceID;
        SELECT @@ROWCOUNT;
        RETURN;
    END
    IF @Type = N'UpdateQRCode'
    BEGIN
        UPDATE dbo.Tbl_MasterInvoice SET QR_Code = @QR_Code WHERE InvoiceID = @InvoiceID;
        SELECT @@ROWCOUNT;
        RETURN;
    END
    IF @Type = N'UpdateMasterInvoice'
    BEGIN
        UPDATE dbo.Tbl_MasterInvoice SET TypeID = @TypeID, VoID = @VoID WHERE InvoiceID = @InvoiceID;
        SELECT @@ROWCOUNT;
        RETURN;
    END
    -- Deleting a saved invoice puts back the stock its lines still hold (sold less returned),
    -- into the items' own quantity when its store is the cashier store, else into the store's row.
    IF @Type = N'Delete'
    BEGIN
        SELECT @store = StoreID FROM dbo.Tbl_MasterInvoice WHERE InvoiceID = @InvoiceID;
        IF @store IS NULL AND NOT EXISTS (SELECT 1 FROM dbo.Tbl_MasterInvoice WHERE InvoiceID = @InvoiceID)
        BEGIN
            SELECT 0;
            RETURN;
        END
        SELECT @isMaster = IsMasterCasher FROM dbo.Tbl_Stores WHERE ID = @store;
        IF ISNULL(@isMaster, 0) = 1
            UPDATE dbo.Tbl_Products SET Qty = Qty + (SELECT SUM(d.Qty - CASE WHEN d.IsReturnCheck = 1 THEN ISNULL(d.ReurnQty, 0) ELSE 0 END) FROM dbo.Tbl_DetailsInvoice d
                                                     WHERE d.SInvoiceID = @InvoiceID AND d.ProductBarcode = Tbl_Products.ProductBarcode)
            WHERE ProductBarcode IN (SELECT ProductBarcode FROM dbo.Tbl_DetailsInvoice WHERE SInvoiceID = @InvoiceID);
        ELSE
            UPDATE dbo.Tbl_MultiStore SET Quantity = Quantity + (SELECT SUM(d.Qty - CASE WHEN d.IsReturnCheck = 1 THEN ISNULL(d.ReurnQty, 0) ELSE 0 END) FROM dbo.Tbl_DetailsInvoice d
                                                                 WHERE d.SInvoiceID = @InvoiceID AND d.ProductBarcode = Tbl_MultiStore.BarcodeNo)
            WHERE StoreID = @store AND BarcodeNo IN (SELECT ProductBarcode FROM dbo.Tbl_DetailsInvoice WHERE SInvoiceID = @InvoiceID);
        DELETE FROM dbo.Tbl_InvoicePayments WHERE InvoiceID = @InvoiceID;
        DELETE FROM dbo.Tbl_DetailsInvoice WHERE SInvoiceID = @InvoiceID;
        DELETE FROM dbo.Tbl_MasterInvoice WHERE InvoiceID = @InvoiceID;
        SELECT 1;
        RETURN;
    END
    -- The hidden clean (Frm_SalesRep): removes the sales data of a branch (all branches for -1/0).
    IF @Type = N'Clean'
    BEGIN
        DELETE FROM dbo.Tbl_InvoicePayments WHERE InvoiceID IN
            (SELECT InvoiceID FROM dbo.Tbl_MasterInvoice WHERE ISNULL(@BranchID, -1) <= 0 OR BranchID = @BranchID);
        DELETE FROM dbo.Tbl_ReturnDocumentLines WHERE ReturnID IN (SELECT ReturnID FROM dbo.Tbl_ReturnDocuments WHERE OriginalInvoiceID IN
            (SELECT InvoiceID FROM dbo.Tbl_MasterInvoice WHERE ISNULL(@BranchID, -1) <= 0 OR BranchID = @BranchID));
        DELETE FROM dbo.Tbl_ReturnDocuments WHERE OriginalInvoiceID IN
            (SELECT InvoiceID FROM dbo.Tbl_MasterInvoice WHERE ISNULL(@BranchID, -1) <= 0 OR BranchID = @BranchID);
        DELETE FROM dbo.Tbl_DetailsInvoice WHERE SInvoiceID IN
            (SELECT InvoiceID FROM dbo.Tbl_MasterInvoice WHERE ISNULL(@BranchID, -1) <= 0 OR BranchID = @BranchID);
        DELETE FROM dbo.Tbl_DocNumbers WHERE DocType IN (N'Sale', N'Return')
            AND (ISNULL(@BranchID, -1) <= 0 OR CounterBranch = @BranchID);
        DELETE FROM dbo.Tbl_MasterInvoice WHERE ISNULL(@BranchID, -1) <= 0 OR BranchID = @BranchID;
        SELECT 1;
        RETURN;
    END
    -- The receipt: the header (with its user, customer and pay-type names) and the lines
    -- (with the printer of each line's group).
    IF @Type = N'PrintInvoice'
    BEGIN
        SELECT m.*, u.UserName, c.CustName,
            CASE m.PayTypeID WHEN 1 THEN CASE WHEN @Language = 0 THEN N'نقدي' ELSE N'Cash' END
                             WHEN 2 THEN CASE WHEN @Language = 0 THEN N'آجل' ELSE N'Credit' END
                             WHEN 3 THEN CASE WHEN @Language = 0 THEN N'فيزا' ELSE N'Card' END
                             WHEN 4 THEN CASE WHEN @Language = 0 THEN N'متعدد' ELSE N'Split' END
                             ELSE N'' END AS PayName
        FROM dbo.Tbl_MasterInvoice m
        LEFT JOIN dbo.Tbl_Gen_Users u ON u.ID = m.UserID
        LEFT JOIN dbo.Tbl_Customers c ON c.ID = m.CustomerID
        WHERE m.InvoiceID = @InvoiceID;
        SELECT d.*, g.PrinterName
        FROM dbo.Tbl_DetailsInvoice d
        LEFT JOIN dbo.Tbl_GroupItems g ON g.ID = d.GroupID
        WHERE d.SInvoiceID = @InvoiceID
        ORDER BY d.IndexRow;
        RETURN;
    END
    -- The invoice search (F2): by date, by number or customer text, by customer, returns only.
    IF @Type = N'GetInvoiceByInvoiceSearch'
    BEGIN
        SET @f = CAST(CAST(ISNULL(@FromDate, GETDATE()) AS date) AS datetime);
        SET @t = DATEADD(DAY, 1, CAST(CAST(ISNULL(@ToDate, GETDATE()) AS date) AS datetime));
        SET @Like1 = LTRIM(RTRIM(ISNULL(@Like1, N'')));
        SELECT m.InvoiceID, m.InvoiceDate, m.InvoiceTime, m.PrintNo, m.UserID, u.UserName, m.PointNo, m.CompanyID,
            m.BranchID, m.StoreID, m.CustomerID, c.CustName AS CustomerName, c.Phone1 AS CNo, m.[Year], m.PayTypeID,
            CASE m.PayTypeID WHEN 1 THEN CASE WHEN @Language = 0 THEN N'نقدي' ELSE N'Cash' END
                             WHEN 2 THEN CASE WHEN @Language = 0 THEN N'آجل' ELSE N'Credit' END
                             WHEN 3 THEN CASE WHEN @Language = 0 THEN N'فيزا' ELSE N'Card' END
                             WHEN 4 THEN CASE WHEN @Language = 0 THEN N'متعدد' ELSE N'Split' END
                             ELSE N'' END AS PayName,
            m.TotalValue, m.PayValue, m.PointValue, m.TotalTax, m.TotalDiscount, m.Recycle, m.InvoiceType,
            m.CurrancyID, k.ArEnCurrencyName AS CoinType, m.VisaRefNo, m.VisaStatus, m.TypeID, m.VoID
        FROM dbo.Tbl_MasterInvoice m
        LEFT JOIN dbo.Tbl_Gen_Users u ON u.ID = m.UserID
        LEFT JOIN dbo.Tbl_Customers c ON c.ID = m.CustomerID
        LEFT JOIN dbo.Tbl_Coins k ON k.ID = m.CurrancyID
        WHERE m.Recycle = 0 AND m.InvoiceDate >= @f AND m.InvoiceDate < @t
            AND (@Like1 = N'' OR CAST(m.InvoiceID AS nvarchar(20)) = @Like1 OR c.CustName LIKE N'%' + @Like1 + N'%'
                 OR c.Phone1 LIKE N'%' + @Like1 + N'%')
            AND (ISNULL(@isReturn, 0) = 0 OR m.InvoiceType = 2
                 OR EXISTS (SELECT 1 FROM dbo.Tbl_DetailsInvoice d WHERE d.SInvoiceID = m.InvoiceID AND d.IsReturnCheck = 1))
            AND (ISNULL(@CustomerID, -1) <= 0 OR m.CustomerID = @CustomerID)
            AND (ISNULL(@Branch, -1) <= 0 OR m.BranchID = @Branch)
        ORDER BY m.InvoiceID DESC;
        RETURN;
    END
    -- The shift's total-sales report (the cash close prints it): count and total per pay type,
    -- returns as their own line; then the company's names and logo.
    IF @Type = N'TotalSales'
    BEGIN
        SET @t = dbo.FN_Rpt_PeriodEnd(@ToDate);
        SELECT CASE WHEN m.InvoiceType = 2 THEN CASE WHEN @Language = 0 THEN N'مرتجع' ELSE N'Returns' END
                    WHEN m.PayTypeID = 1 THEN CASE WHEN @Language = 0 THEN N'نقدي' ELSE N'Cash' END
                    WHEN m.PayTypeID = 2 THEN CASE WHEN @Language = 0 THEN N'آجل' ELSE N'Credit' END
                    WHEN m.PayTypeID = 3 THEN CASE WHEN @Language = 0 THEN N'فيزا' ELSE N'Card' END
                    ELSE CASE WHEN @Language = 0 THEN N'متعدد' ELSE N'Split' END END AS PayType,
            COUNT(*) AS CountID, SUM(m.TotalValue) AS Total
        FROM dbo.Tbl_MasterInvoice m
        WHERE m.Recycle = 0
            AND ISNULL(m.InvoiceTime, m.InvoiceDate) >= @FromDate AND ISNULL(m.InvoiceTime, m.InvoiceDate) < @t
            AND (ISNULL(@InvoiceType, -1) < 0 OR m.InvoiceType = @InvoiceType)
            AND (ISNULL(@UserID, -1) <= 0 OR m.UserID = @UserID)
            AND (ISNULL(@IsDeleviry, 0) = 0 OR ISNULL(m.Delivery_Man_No, 0) > 0)
            AND (ISNULL(@Delivery_Man_No, -1) <= 0 OR m.Delivery_Man_No = @Delivery_Man_No)
        GROUP BY CASE WHEN m.InvoiceType = 2 THEN 0 ELSE ISNULL(m.PayTypeID, 4) END,
            CASE WHEN m.InvoiceType = 2 THEN CASE WHEN @Language = 0 THEN N'مرتجع' ELSE N'Returns' END
                    WHEN m.PayTypeID = 1 THEN CASE WHEN @Language = 0 THEN N'نقدي' ELSE N'Cash' END
                    WHEN m.PayTypeID = 2 THEN CASE WHEN @Language = 0 THEN N'آجل' ELSE N'Credit' END
                    WHEN m.PayTypeID = 3 THEN CASE WHEN @Language = 0 THEN N'فيزا' ELSE N'Card' END
                    ELSE CASE WHEN @Language = 0 THEN N'متعدد' ELSE N'Split' END END
        ORDER BY CASE WHEN m.InvoiceType = 2 THEN 0 ELSE ISNULL(m.PayTypeID, 4) END;
        SELECT TOP (1) ArName, EnName, Logo FROM dbo.Tbl_CompanyInformations ORDER BY ID;
        RETURN;
    END
    -- The sales report's (and the cash close's) returned value and cost of the period.
    IF @Type = N'GetReturnValue' OR @Type = N'GetCostValue'
    BEGIN
        SET @t = dbo.FN_Rpt_PeriodEnd(@ToDate);
        DECLARE @sel TABLE (InvoiceID int, InvoiceType int, TotalValue float);
        INSERT INTO @sel (InvoiceID, InvoiceType, TotalValue)
        SELECT m.InvoiceID, m.InvoiceType, m.TotalValue FROM dbo.Tbl_MasterInvoice m
        WHERE m.Recycle = 0 AND ISNULL(m.InvoiceTime, m.InvoiceDate) >= @FromDate
            AND ISNULL(m.InvoiceTime, m.InvoiceDate) < @t
            AND (ISNULL(@SalePoint, -1) <= 0 OR m.PointNo = @SalePoint)
            AND (ISNULL(@CustomerName, -1) <= 0 OR m.CustomerID = @CustomerName)
            AND (ISNULL(@Branch, -1) <= 0 OR m.BranchID = @Branch)
            AND (ISNULL(@Store, -1) <= 0 OR m.StoreID = @Store)
            AND (ISNULL(@CasherName, -1) <= 0 OR m.UserID = @CasherName)
            AND (ISNULL(@PayType, -1) < 0 OR m.PayTypeID = @PayType)
            AND (ISNULL(@InvoiceType, -1) < 0 OR m.InvoiceType = @InvoiceType)
            AND (ISNULL(@FromInvoice, N'') = N'' OR m.InvoiceID >= CAST(@FromInvoice AS int))
            AND (ISNULL(@ToInvoice, N'') = N'' OR m.InvoiceID <= CAST(@ToInvoice AS int))
            AND ((ISNULL(@ProductBarcode, N'') = N'' AND ISNULL(@ProductName, N'') = N'' AND ISNULL(@GroupItem, -1) <= 0)
                 OR EXISTS (SELECT 1 FROM dbo.Tbl_DetailsInvoice d LEFT JOIN dbo.Tbl_Products p ON p.ProductBarcode = d.ProductBarcode
                            WHERE d.SInvoiceID = m.InvoiceID
                              AND (ISNULL(@ProductBarcode, N'') = N'' OR d.ProductBarcode = @ProductBarcode)
                              AND (ISNULL(@ProductName, N'') = N'' OR p.ProductNameAr = @ProductName OR p.ProductNameEn = @ProductName)
                              AND (ISNULL(@GroupItem, -1) <= 0 OR p.ProductsGroup = @GroupItem)));
        IF @Type = N'GetReturnValue'
            SELECT CAST(ISNULL(SUM(TotalValue), 0) AS float) AS ReturnValue FROM @sel WHERE InvoiceType = 2;
        ELSE
            SELECT CAST(ISNULL(SUM(d.Cost * (d.Qty - CASE WHEN d.IsReturnCheck = 1 THEN ISNULL(d.ReurnQty, 0) ELSE 0 END)), 0) AS float) AS CostVaue
            FROM dbo.Tbl_DetailsInvoice d JOIN @sel s ON s.InvoiceID = d.SInvoiceID
            WHERE (ISNULL(@ProductBarcode, N'') = N'' OR d.ProductBarcode = @ProductBarcode);
        RETURN;
    END
    -- Opening cash of the period (the report's fallback when SP_Report_BeginCash fails).
    IF @Type = N'GetBeginCash'
    BEGIN
        SELECT CAST(ISNULL(SUM(CashValue), 0) AS float) AS BeginCash FROM dbo.Tbl_BeginCash
        WHERE OnDate >= @FromDate AND OnDate <= @ToDate
            AND (ISNULL(@SalePoint, -1) <= 0 OR PointID = @SalePoint)
            AND (ISNULL(@UserID, -1) <= 0 OR UserID = @UserID);
        RETURN;
    END
    -- (p19) Report operations of the sales report (Frm_SalesRep.7/.8, Frm_CustAccountStatement): each result set is
    -- renamed to a DS_Sales table for a Crystal report, so it carries that table's columns. They use
    -- dbo.FN_Rpt_SalesDocs() (p19, 20250901_reports.sql: what each invoice sold/returned; resolves at run time).
    -- Sales and returns in the period (a To of 00:00 takes its whole day), one row per invoice: DS_Sales.MasterInvoice.
    IF @Type = N'RepSalesInv'
    BEGIN
        SET @f = @FromDate;
        SET @t = dbo.FN_Rpt_PeriodEnd(@ToDate);
        SELECT m.InvoiceID, m.InvoiceDate, m.InvoiceTime, m.PrintNo, m.UserID, m.PointNo, m.CompanyID, m.BranchID, m.StoreID,
            m.CustomerID, m.[Year], m.PayTypeID, m.TotalValue, m.PayValue, m.PointValue, m.TotalTax, m.TotalDiscount, m.Recycle,
            m.InvoiceType, m.Cash, m.Visa, m.Credit, u.UserName, c.CustName,
            CASE m.PayTypeID WHEN 1 THEN CASE WHEN @Language = 0 THEN N'نقدي' ELSE N'Cash' END
                             WHEN 2 THEN CASE WHEN @Language = 0 THEN N'آجل' ELSE N'Credit' END
                             WHEN 3 THEN CASE WHEN @Language = 0 THEN N'فيزا' ELSE N'Card' END
                             WHEN 4 THEN CASE WHEN @Language = 0 THEN N'متعدد' ELSE N'Split' END
                             ELSE N'' END AS PayName,
            c.Phone1 AS CustPhone, c.Address1 AS CustAddress, m.TotalDiscount AS Discount, CAST(NULL AS varbinary(max)) AS QrCode
        FROM dbo.Tbl_MasterInvoice m
        JOIN dbo.FN_Rpt_SalesDocs() s ON s.InvoiceID = m.InvoiceID
        LEFT JOIN dbo.Tbl_Gen_Users u ON u.ID = m.UserID
        LEFT JOIN dbo.Tbl_Customers c ON c.ID = m.CustomerID
        WHERE ((s.SaleAt >= @f AND s.SaleAt < @t) OR (s.ReturnAt >= @f AND s.ReturnAt < @t))
            AND (ISNULL(@CustomerName, -1) <= 0 OR m.CustomerID = @CustomerName)
            AND (ISNULL(@Branch, -1) <= 0 OR m.BranchID = @Branch)
            AND (ISNULL(@Store, -1) <= 0 OR m.StoreID = @Store)
            AND (ISNULL(@CasherName, -1) <= 0 OR m.UserID = @CasherName)
            AND (ISNULL(@InvoiceType, -1) < 0 OR m.InvoiceType = @InvoiceType)
            AND (ISNULL(@IsDeleviry, 0) = 0 OR ISNULL(m.Delivery_Man_No, 0) > 0)
            AND (ISNULL(@Delivery_Man_No, -1) <= 0 OR m.Delivery_Man_No = @Delivery_Man_No)
        ORDER BY m.InvoiceID;
        SELECT TOP (1) ID, ArName, EnName, CompAddress, Phone, Fax, Website, Email, Logo, UnderTax, TaxNumber, TaxDate, StartWorkDate
        FROM dbo.Tbl_CompanyInformations ORDER BY ID;
        RETURN;
    END
    -- Invoice lines of the period with their invoice, customer and groups: DS_Sales.TotalDetails (the caller adds
    -- fromDate/ToDate itself, so they are not returned).
    IF @Type = N'TotalSalesDetails'
    BEGIN
        SET @f = @FromDate;
        SET @t = dbo.FN_Rpt_PeriodEnd(@ToDate);
        SELECT m.InvoiceID, m.InvoiceDate, m.InvoiceTime, m.PrintNo, m.UserID, m.PointNo, m.CompanyID, m.BranchID, m.StoreID,
            m.CustomerID, m.[Year], m.PayTypeID, m.TotalValue, m.PayValue, m.PointValue, m.TotalTax, m.TotalDiscount, m.Recycle,
            m.InvoiceType, m.Cash, m.Visa, m.Credit, u.UserName, c.CustName,
            CASE m.PayTypeID WHEN 1 THEN CASE WHEN @Language = 0 THEN N'نقدي' ELSE N'Cash' END
                             WHEN 2 THEN CASE WHEN @Language = 0 THEN N'آجل' ELSE N'Credit' END
                             WHEN 3 THEN CASE WHEN @Language = 0 THEN N'فيزا' ELSE N'Card' END
                             WHEN 4 THEN CASE WHEN @Language = 0 THEN N'متعدد' ELSE N'Split' END
                             ELSE N'' END AS PayName,
            d.SBranchID, d.ProductBarcode, d.Price, d.Qty, d.ProductCost, d.DiscountPer, d.DisVal, d.TaxPer, d.TaxValue,
            CAST(CASE WHEN ISNULL(d.serial, 0) <> 0 THEN 1 ELSE 0 END AS bit) AS serial, d.PtoductsDesc, d.ServicePer, d.GroupID,
            d.SellPrice, d.IndexRow, d.OfferQty, d.OfferPrice, d.Total, d.Cost, d.ReurnQty, d.IsReturnCheck,
            u.UserFullName, u.PhoneNo, c.CustName AS CustomerName, k.ArEnCurrencyName AS CoinType,
            CASE m.PayTypeID WHEN 1 THEN N'نقدي' WHEN 2 THEN N'آجل' WHEN 3 THEN N'فيزا' WHEN 4 THEN N'متعدد' ELSE N'' END AS ADesc,
            CASE m.PayTypeID WHEN 1 THEN N'Cash' WHEN 2 THEN N'Credit' WHEN 3 THEN N'Card' WHEN 4 THEN N'Split' ELSE N'' END AS EDesc,
            g.ArName AS ARGroupName, g.EnName AS EnGroupName, cg.ArName AS ARCustGroupName, cg.EnName AS EnCustGroupName
        FROM dbo.Tbl_MasterInvoice m
        JOIN dbo.FN_Rpt_SalesDocs() s ON s.InvoiceID = m.InvoiceID
        JOIN dbo.Tbl_DetailsInvoice d ON d.SInvoiceID = m.InvoiceID AND d.Recycle = 0
        LEFT JOIN dbo.Tbl_Products p ON p.ProductBarcode = d.ProductBarcode
        LEFT JOIN dbo.Tbl_GroupItems g ON g.ID = d.GroupID
        LEFT JOIN dbo.Tbl_Gen_Users u ON u.ID = m.UserID
        LEFT JOIN dbo.Tbl_Customers c ON c.ID = m.CustomerID
        LEFT JOIN dbo.Tbl_CustomersGroups cg ON cg.ID = c.GroupID
        LEFT JOIN dbo.Tbl_Coins k ON k.ID = m.CurrancyID
        WHERE ((s.SaleAt >= @f AND s.SaleAt < @t) OR (s.ReturnAt >= @f AND s.ReturnAt < @t))
            AND (ISNULL(@SalePoint, -1) <= 0 OR m.PointNo = @SalePoint)
            AND (ISNULL(@CustomerName, -1) <= 0 OR m.CustomerID = @CustomerName)
            AND (ISNULL(@Branch, -1) <= 0 OR m.BranchID = @Branch)
            AND (ISNULL(@Store, -1) <= 0 OR m.StoreID = @Store)
            AND (ISNULL(@CasherName, -1) <= 0 OR m.UserID = @CasherName)
            AND (ISNULL(@PayType, -1) < 0 OR m.PayTypeID = @PayType)
            AND (ISNULL(@InvoiceType, -1) < 0 OR m.InvoiceType = @InvoiceType
                 OR (@InvoiceType = 1 AND s.SaleAt >= @f AND s.SaleAt < @t))
            AND (ISNULL(@FromInvoice, N'') = N'' OR m.InvoiceID >= CAST(@FromInvoice AS int))
            AND (ISNULL(@ToInvoice, N'') = N'' OR m.InvoiceID <= CAST(@ToInvoice AS int))
            AND (ISNULL(@ProductBarcode, N'') = N'' OR d.ProductBarcode = @ProductBarcode)
            AND (ISNULL(@ProductName, N'') = N'' OR p.ProductNameAr = @ProductName OR p.ProductNameEn = @ProductName)
            AND (ISNULL(@GroupItem, -1) <= 0 OR p.ProductsGroup = @GroupItem)
            AND (ISNULL(@GroupID, -1) <= 0 OR c.GroupID = @GroupID)
            AND (ISNULL(@IsDeleviry, 0) = 0 OR ISNULL(m.Delivery_Man_No, 0) > 0)
            AND (ISNULL(@Delivery_Man_No, -1) <= 0 OR m.Delivery_Man_No = @Delivery_Man_No)
        ORDER BY m.InvoiceID, d.IndexRow;
        SELECT TOP (1) ID, ArName, EnName, CompAddress, Phone, Fax, Website, Email, Logo, UnderTax, TaxNumber, TaxDate, StartWorkDate
        FROM dbo.Tbl_CompanyInformations ORDER BY ID;
        RETURN;
    END
    -- The sales-tax return of the period (DS_Sales.TaxSalesRep): net values (after discount, before tax) of what was
    -- sold less what was returned, by tax rate, split into dinars (J) and fils (F); purchases by rate the same way
    -- (Tbl_DetailsPurchase of purchase invoices less purchase returns). Fields the program has no documents for stay 0.
    IF @Type = N'SalesTax'
    BEGIN
        DECLARE @tax TABLE (K nvarchar(40), V decimal(19,3));
        INSERT INTO @tax (K, V)
        SELECT CASE WHEN d.TaxPer = 16 THEN N'SalesTax16Per' WHEN d.TaxPer = 10 THEN N'SalesTax10Per' WHEN d.TaxPer = 4 THEN N'SalesTax4Per'
                    WHEN d.TaxPer = 0 THEN N'SalesTaxZero' ELSE N'SalesTaxElsePer' END,
            SUM((d.Qty - CASE WHEN d.IsReturnCheck = 1 THEN d.ReurnQty ELSE 0 END) * (d.Total - d.DisVal - d.TaxValue)
                / NULLIF(ISNULL(NULLIF(d.ReurnQty, 0), d.Qty), 0))
        FROM dbo.Tbl_DetailsInvoice d
        JOIN dbo.Tbl_MasterInvoice m ON m.InvoiceID = d.SInvoiceID
        WHERE m.Recycle = 0 AND d.Recycle = 0 AND m.InvoiceDate >= @FromDate AND m.InvoiceDate <= @ToDate
        GROUP BY CASE WHEN d.TaxPer = 16 THEN N'SalesTax16Per' WHEN d.TaxPer = 10 THEN N'SalesTax10Per' WHEN d.TaxPer = 4 THEN N'SalesTax4Per'
                    WHEN d.TaxPer = 0 THEN N'SalesTaxZero' ELSE N'SalesTaxElsePer' END;
        IF OBJECT_ID(N'dbo.Tbl_DetailsPurchase', N'U') IS NOT NULL
            INSERT INTO @tax (K, V)
            SELECT CASE WHEN d.TaxPer = 16 THEN N'PurchaseLocalTax16' WHEN d.TaxPer = 10 THEN N'PurchaseLocalTax10'
                        WHEN d.TaxPer = 4 THEN N'PurchaseLocalTax4' ELSE N'PurchaseLocalTaxElse' END,
                SUM(CASE WHEN mp.PurchaseTypeID = 2 THEN -1 ELSE 1 END * d.Qty * d.ItemCost)
            FROM dbo.Tbl_DetailsPurchase d
            JOIN dbo.Tbl_MasterPurchase mp ON mp.InvoiceID = d.SInvoiceID
            WHERE mp.Recycle = 0 AND d.Recycle = 0 AND mp.PurchaseTypeID IN (1, 2)
                AND mp.InvoiceDate >= @FromDate AND mp.InvoiceDate <= @ToDate
            GROUP BY CASE WHEN d.TaxPer = 16 THEN N'PurchaseLocalTax16' WHEN d.TaxPer = 10 THEN N'PurchaseLocalTax10'
                        WHEN d.TaxPer = 4 THEN N'PurchaseLocalTax4' ELSE N'PurchaseLocalTaxElse' END;
        DECLARE @v TABLE (K nvarchar(40) PRIMARY KEY, J nvarchar(20), F nvarchar(20));
        INSERT INTO @v (K, J, F)
        SELECT K, CAST(CAST(FLOOR(ABS(SUM(V))) AS bigint) * SIGN(SUM(V)) AS nvarchar(20)),
            RIGHT(N'000' + CAST(CAST(ROUND((ABS(SUM(V)) - FLOOR(ABS(SUM(V)))) * 1000, 0) AS int) AS nvarchar(3)), 3)
        FROM @tax GROUP BY K;
        SELECT N'0' AS RoundedLeadF, N'0' AS RoundedLeadJ,
            ISNULL((SELECT J FROM @v WHERE K = N'PurchaseLocalTax16'), N'0') AS PurchaseLocalTax16J,
            ISNULL((SELECT F FROM @v WHERE K = N'PurchaseLocalTax16'), N'000') AS PurchaseLocalTax16F,
            ISNULL((SELECT J FROM @v WHERE K = N'PurchaseLocalTax4'), N'0') AS PurchaseLocalTax4J,
            ISNULL((SELECT F FROM @v WHERE K = N'PurchaseLocalTax4'), N'000') AS PurchaseLocalTax4F,
            ISNULL((SELECT J FROM @v WHERE K = N'PurchaseLocalTax10'), N'0') AS PurchaseLocalTax10J,
            ISNULL((SELECT F FROM @v WHERE K = N'PurchaseLocalTax10'), N'000') AS PurchaseLocalTax10F,
            ISNULL((SELECT J FROM @v WHERE K = N'PurchaseLocalTaxElse'), N'0') AS PurchaseLocalTaxElseJ,
            ISNULL((SELECT F FROM @v WHERE K = N'PurchaseLocalTaxElse'), N'000') AS PurchaseLocalTaxElseF,
            N'0' AS ImportsTax16PerJ, N'000' AS ImportsTax16PerF, N'0' AS ImportsTax10PerJ, N'000' AS ImportsTax10PerF,
            N'0' AS ImportsTax4PerJ, N'000' AS ImportsTax4PerF, N'0' AS ImportsTaxElsePerJ, N'000' AS ImportsTaxElsePerF,
            N'0' AS ImportsDefrredperJ, N'000' AS ImportsDefrredperF, N'0' AS ImportPurchaseExemptJ, N'000' AS ImportPurchaseExemptF,
            ISNULL((SELECT F FROM @v WHERE K = N'SalesTax16Per'), N'000') AS SalesTax16PerF,
            ISNULL((SELECT J FROM @v WHERE K = N'SalesTax16Per'), N'0') AS SalesTax16PerJ,
            ISNULL((SELECT J FROM @v WHERE K = N'SalesTax10Per'), N'0') AS SalesTax10PerJ,
            ISNULL((SELECT F FROM @v WHERE K = N'SalesTax10Per'), N'000') AS SalesTax10PerF,
            ISNULL((SELECT J FROM @v WHERE K = N'SalesTax4Per'), N'0') AS SalesTax4PerJ,
            ISNULL((SELECT F FROM @v WHERE K = N'SalesTax4Per'), N'000') AS SalesTax4PerF,
            ISNULL((SELECT J FROM @v WHERE K = N'SalesTaxElsePer'), N'0') AS SalesTaxElsePerJ,
            ISNULL((SELECT F FROM @v WHERE K = N'SalesTaxElsePer'), N'000') AS SalesTaxElsePerF,
            ISNULL((SELECT J FROM @v WHERE K = N'SalesTaxZero'), N'0') AS SalesTaxZeroJ,
            ISNULL((SELECT F FROM @v WHERE K = N'SalesTaxZero'), N'000') AS SalesTaxZeroF,
            N'0' AS SalesExportedJ, N'000' AS SalesExportedF, N'0' AS SalesNotTaxableJ, N'000' AS SalesNotTaxableF,
            N'0' AS SalesDefrredTaxJ, N'000' AS SalesDefrredTaxF, N'0' AS NotDeductibleTaxJ, N'000' AS NotDeductibleTaxF,
            N'' AS RegestrintMovementJ, N'' AS RegestrintMovementF, N'' AS CompanyMovementJ, N'' AS CompanyMovementF,
            @FromDate AS FDate, @ToDate AS TDate;
        SELECT TOP (1) ID, ArName, EnName, CompAddress, Phone, Fax, Website, Email, Logo, UnderTax, TaxNumber, TaxDate, StartWorkDate
        FROM dbo.Tbl_CompanyInformations ORDER BY ID;
        RETURN;
    END
    -- A customer's invoices for the credit statement print (DA_MasterInvoice.GetInvoiceBySearchCustIDRpt; the caller
    -- copies them into DS_Sales.InvByCust): the same rows as dbo.SP_Rpt_CustomerInvoices.
    IF @Type = N'GetInvoiceBySearchCustID'
    BEGIN
        EXEC dbo.SP_Rpt_CustomerInvoices @FromDate, @ToDate, @CustomerName, -1, @Language;
        RETURN;
    END
    THROW 50000, N'SP_MasterInvoice: unknown @Type', 1;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_DetailsInvoice
    @Type nvarchar(50),
    @SInvoiceID int = NULL,
    @SPrintNo int = NULL,
    @SBranchID int = NULL,
    @ProductBarcode nvarchar(100) = N'',
    @Price float = 0,
    @Qty float = 0,
    @ProductCost float = 0,
    @DiscountPer float = 0,
    @TaxPer float = 0,
    @TaxValue float = 0,
    @serial float = NULL,
    @PtoductsDesc nvarchar(400) = N'',
    @ServicePer float = 0,
    @GroupID int = -1,
    @SellPrice float = 0,
    @IndexRow int = NULL,
    @OfferQty float = 0,
    @OfferPrice float = 0,
    @Total float = 0,
    @Cost float = 0,
    @ReurnQty float = 0,
    @IsReturnCheck bit = 0,
    @DisVal float = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'Insert'
    BEGIN
        INSERT INTO dbo.Tbl_DetailsInvoice (SInvoiceID, SPrintNo, SBranchID, ProductBarcode, Price, Qty, ProductCost, DiscountPer,
            DisVal, TaxPer, TaxValue, serial, PtoductsDesc, ServicePer, GroupID, SellPrice, IndexRow, OfferQty, OfferPrice,
            Total, Cost, ReurnQty, IsReturnCheck, Recycle)
        VALUES (@SInvoiceID, @SPrintNo, @SBranchID, @ProductBarcode, ISNULL(@Price, 0), ISNULL(@Qty, 0), ISNULL(@ProductCost, 0),
            ISNULL(@DiscountPer, 0), ISNULL(@DisVal, 0), ISNULL(@TaxPer, 0), ISNULL(@TaxValue, 0), @serial, @PtoductsDesc,
            ISNULL(@ServicePer, 0), @GroupID, ISNULL(@SellPrice, 0), @IndexRow, ISNULL(@OfferQty, 0), ISNULL(@OfferPrice, 0),
            ISNULL(@Total, 0), ISNULL(@Cost, 0), ISNULL(@ReurnQty, 0), ISNULL(@IsReturnCheck, 0), 0);
        SELECT 1;
        RETURN;
    END
    -- A re-save of a loaded invoice (edit or return): the line with this IndexRow, else a new line.
    IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_DetailsInvoice SET SPrintNo = @SPrintNo, SBranchID = @SBranchID, ProductBarcode = @ProductBarcode,
            Price = ISNULL(@Price, 0), Qty = ISNULL(@Qty, 0), ProductCost = ISNULL(@ProductCost, 0), DiscountPer = ISNULL(@DiscountPer, 0),
            DisVal = ISNULL(@DisVal, 0), TaxPer = ISNULL(@TaxPer, 0), TaxValue = ISNULL(@TaxValue, 0), serial = @serial,
            PtoductsDesc = @PtoductsDesc, ServicePer = ISNULL(@ServicePer, 0), GroupID = @GroupID, SellPrice = ISNULL(@SellPrice, 0),
            OfferQty = ISNULL(@OfferQty, 0), OfferPrice = ISNULL(@OfferPrice, 0), Total = ISNULL(@Total, 0), Cost = ISNULL(@Cost, 0),
            ReurnQty = ISNULL(@ReurnQty, 0), IsReturnCheck = ISNULL(@IsReturnCheck, 0)
        WHERE SInvoiceID = @SInvoiceID AND IndexRow = @IndexRow;
        IF @@ROWCOUNT = 0
            INSERT INTO dbo.Tbl_DetailsInvoice (SInvoiceID, SPrintNo, SBranchID, ProductBarcode, Price, Qty, ProductCost, DiscountPer,
                DisVal, TaxPer, TaxValue, serial, PtoductsDesc, ServicePer, GroupID, SellPrice, IndexRow, OfferQty, OfferPrice,
                Total, Cost, ReurnQty, IsReturnCheck, Recycle)
            VALUES (@SInvoiceID, @SPrintNo, @SBranchID, @ProductBarcode, ISNULL(@Price, 0), ISNULL(@Qty, 0), ISNULL(@ProductCost, 0),
                ISNULL(@DiscountPer, 0), ISNULL(@DisVal, 0), ISNULL(@TaxPer, 0), ISNULL(@TaxValue, 0), @serial, @PtoductsDesc,
                ISNULL(@ServicePer, 0), @GroupID, ISNULL(@SellPrice, 0), @IndexRow, ISNULL(@OfferQty, 0), ISNULL(@OfferPrice, 0),
                ISNULL(@Total, 0), ISNULL(@Cost, 0), ISNULL(@ReurnQty, 0), ISNULL(@IsReturnCheck, 0), 0);
        SELECT 1;
        RETURN;
    END
    IF @Type = N'Delete'
    BEGIN
        DELETE FROM dbo.Tbl_DetailsInvoice WHERE SInvoiceID = @SInvoiceID AND IndexRow = @IndexRow;
        SELECT @@ROWCOUNT;
        RETURN;
    END
    -- The lines of an invoice, as the sales grid, the invoice details and the reports bind them. A line's tax-inclusive
    -- flag is how it was sold: an exclusive line's Total holds its amount before tax (quantity, or the returned
    -- quantity, times SellPrice less the offer) plus its TaxValue, an inclusive line's Total that amount alone.
    IF @Type = N'SelectBySInvoiceID'
    BEGIN
        SELECT d.ID, d.SInvoiceID, ISNULL(d.SPrintNo, 0) AS SPrintNo, ISNULL(d.SBranchID, 0) AS SBranchID, d.ProductBarcode, d.Price,
            d.Qty, d.ProductCost, d.DiscountPer, d.DisVal, d.TaxPer, d.TaxPer AS Tax, d.TaxValue, ISNULL(d.serial, 0) AS serial, d.PtoductsDesc,
            ISNULL(NULLIF(d.PtoductsDesc, N''), p.ProductNameAr) AS ItemName, d.ServicePer, ISNULL(d.GroupID, 0) AS GroupID, d.SellPrice,
            ISNULL(d.IndexRow, 0) AS IndexRow, d.OfferQty, d.OfferPrice, d.Total, d.Cost, d.ReurnQty, d.IsReturnCheck, d.Recycle,
            CAST(CASE WHEN ABS(d.Total - d.TaxValue - x.Amount) < ABS(d.Total - x.Amount) THEN 0 ELSE 1 END AS bit) AS TaxMode,
            d.Total - ISNULL(d.DisVal, 0) - d.Cost * d.Qty AS Profit,
            CASE WHEN d.Cost * d.Qty = 0 THEN 0 ELSE (d.Total - ISNULL(d.DisVal, 0) - d.Cost * d.Qty) * 100.0 / (d.Cost * d.Qty) END AS ProfitPer
        FROM dbo.Tbl_DetailsInvoice d
        LEFT JOIN dbo.Tbl_Products p ON p.ProductBarcode = d.ProductBarcode
        CROSS APPLY (SELECT (d.Qty * d.SellPrice - ISNULL(d.OfferPrice, 0)) * ISNULL(NULLIF(d.ReurnQty, 0), d.Qty) / NULLIF(d.Qty, 0) AS Amount) x
        WHERE d.SInvoiceID = @SInvoiceID
            AND (ISNULL(@GroupID, -1) <= 0 OR d.GroupID = @GroupID)
            AND (ISNULL(@ProductBarcode, N'') = N'' OR d.ProductBarcode = @ProductBarcode)
            AND (ISNULL(@PtoductsDesc, N'') = N'' OR d.PtoductsDesc LIKE N'%' + @PtoductsDesc + N'%')
        ORDER BY d.IndexRow;
        RETURN;
    END
    -- Appointment lines (Frm_Appointment) are kept in part 4's Tbl_AppointmentDetails.
    IF @Type = N'InsertAppointment'
    BEGIN
        INSERT INTO dbo.Tbl_AppointmentDetails (SInvoiceID, SPrintNo, SBranchID, ProductBarcode, Price, Qty, ProductCost, DiscountPer,
            TaxPer, TaxValue, serial, PtoductsDesc, ServicePer, GroupID, SellPrice, IndexRow, OfferQty, OfferPrice, Total, Recycle,
            Cost, ReurnQty, IsReturnCheck, DisVal)
        VALUES (@SInvoiceID, @SPrintNo, @SBranchID, @ProductBarcode, @Price, @Qty, @ProductCost, @DiscountPer, @TaxPer, @TaxValue,
            @serial, @PtoductsDesc, @ServicePer, @GroupID, @SellPrice, @IndexRow, @OfferQty, @OfferPrice, @Total, 0,
            @Cost, @ReurnQty, ISNULL(@IsReturnCheck, 0), @DisVal);
        SELECT 1;
        RETURN;
    END
    IF @Type = N'UpdateAppointment'
    BEGIN
        UPDATE dbo.Tbl_AppointmentDetails SET SPrintNo = @SPrintNo, SBranchID = @SBranchID, ProductBarcode = @ProductBarcode,
            Price = @Price, Qty = @Qty, ProductCost = @ProductCost, DiscountPer = @DiscountPer, TaxPer = @TaxPer, TaxValue = @TaxValue,
            serial = @serial, PtoductsDesc = @PtoductsDesc, ServicePer = @ServicePer, GroupID = @GroupID, SellPrice = @SellPrice,
            OfferQty = @OfferQty, OfferPrice = @OfferPrice, Total = @Total, Cost = @Cost, ReurnQty = @ReurnQty,
            IsReturnCheck = ISNULL(@IsReturnCheck, 0), DisVal = @DisVal
        WHERE SInvoiceID = @SInvoiceID AND IndexRow = @IndexRow;
        IF @@ROWCOUNT = 0
            INSERT INTO dbo.Tbl_AppointmentDetails (SInvoiceID, SPrintNo, SBranchID, ProductBarcode, Price, Qty, ProductCost, DiscountPer,
                TaxPer, TaxValue, serial, PtoductsDesc, ServicePer, GroupID, SellPrice, IndexRow, OfferQty, OfferPrice, Total, Recycle,
                Cost, ReurnQty, IsReturnCheck, DisVal)
            VALUES (@SInvoiceID, @SPrintNo, @SBranchID, @ProductBarcode, @Price, @Qty, @ProductCost, @DiscountPer, @TaxPer, @TaxValue,
                @serial, @PtoductsDesc, @ServicePer, @GroupID, @SellPrice, @IndexRow, @OfferQty, @OfferPrice, @Total, 0,
                @Cost, @ReurnQty, ISNULL(@IsReturnCheck, 0), @DisVal);
        SELECT 1;
        RETURN;
    END
    IF @Type = N'DeleteAppointment'
    BEGIN
        DELETE FROM dbo.Tbl_AppointmentDetails WHERE SInvoiceID = @SInvoiceID;
        SELECT 1;
        RETURN;
    END
    THROW 50000, N'SP_DetailsInvoice: unknown @Type', 1;
END
GO
