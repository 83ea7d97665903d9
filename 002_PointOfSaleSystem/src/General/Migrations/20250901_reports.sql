-- Part 9: sales reports, cash box, payments by method, customer statement, branch comparison.
-- Sales documents are Tbl_MasterInvoice rows (InvoiceType 1 = sale, 2 = return), Recycle = 0.
-- @Branch of the reports is a viewer (dbo.FN_Branch_Visible: -1/0 all, > 0 one branch, <= -1000 a user's branches).

-- Return value (@What = 'RETURN') or cost of the goods sold (@What = 'COST') of the sales report's filter.
-- The period is by day, as the invoice grid (SP_Rpt_SalesInvoices) reads it.
CREATE OR ALTER PROCEDURE dbo.SP_Rpt_SalesTotals
    @What nvarchar(20),
    @fromDate datetime,
    @ToDate datetime,
    @ProductBarcode nvarchar(100) = N'',
    @SalePoint int = -1,
    @CustomerName int = -1,
    @Branch int = -1,
    @Store int = -1,
    @CasherName int = -1,
    @ProductName nvarchar(200) = N'',
    @PayType int = -1,
    @InvoiceType int = -1,
    @FromInvoice nvarchar(20) = N'',
    @ToInvoice nvarchar(20) = N'',
    @GroupItem int = -1,
    @Users nvarchar(max) = N'',
    @Customers nvarchar(max) = N'',
    @Stores nvarchar(max) = N'',
    @Branches nvarchar(max) = N''
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @f datetime, @t datetime;
    SET @f = CAST(CAST(@fromDate AS date) AS datetime);
    SET @t = DATEADD(DAY, 1, CAST(CAST(@ToDate AS date) AS datetime));
    DECLARE @sel TABLE (InvoiceID int, InvoiceType int, TotalValue float);
    INSERT INTO @sel (InvoiceID, InvoiceType, TotalValue)
    SELECT m.InvoiceID, m.InvoiceType, m.TotalValue
    FROM dbo.Tbl_MasterInvoice m
    WHERE m.Recycle = 0 AND m.InvoiceDate >= @f AND m.InvoiceDate < @t
        AND dbo.FN_Branch_Visible(@Branch, m.BranchID) = 1
        AND (ISNULL(@SalePoint, -1) <= 0 OR m.PointNo = @SalePoint)
        AND (ISNULL(@CustomerName, -1) <= 0 OR m.CustomerID = @CustomerName)
        AND (ISNULL(@Store, -1) <= 0 OR m.StoreID = @Store)
        AND (ISNULL(@CasherName, -1) <= 0 OR m.UserID = @CasherName)
        AND (ISNULL(@PayType, -1) < 0 OR m.PayTypeID = @PayType)
        AND (ISNULL(@FromInvoice, N'') = N'' OR m.InvoiceID >= CAST(@FromInvoice AS int))
        AND (ISNULL(@ToInvoice, N'') = N'' OR m.InvoiceID <= CAST(@ToInvoice AS int))
        AND (ISNULL(@Users, N'') = N'' OR N',' + @Users + N',' LIKE N'%,' + CAST(m.UserID AS nvarchar(12)) + N',%')
        AND (ISNULL(@Customers, N'') = N'' OR N',' + @Customers + N',' LIKE N'%,' + CAST(m.CustomerID AS nvarchar(12)) + N',%')
        AND (ISNULL(@Stores, N'') = N'' OR N',' + @Stores + N',' LIKE N'%,' + CAST(m.StoreID AS nvarchar(12)) + N',%')
        AND (ISNULL(@Branches, N'') = N'' OR N',' + @Branches + N',' LIKE N'%,' + CAST(m.BranchID AS nvarchar(12)) + N',%')
        AND ((ISNULL(@ProductBarcode, N'') = N'' AND ISNULL(@ProductName, N'') = N'' AND ISNULL(@GroupItem, -1) <= 0)
             OR EXISTS (SELECT 1 FROM dbo.Tbl_DetailsInvoice d LEFT JOIN dbo.Tbl_Products p ON p.ProductBarcode = d.ProductBarcode
                        WHERE d.SInvoiceID = m.InvoiceID
                          AND (ISNULL(@ProductBarcode, N'') = N'' OR d.ProductBarcode = @ProductBarcode)
                          AND (ISNULL(@ProductName, N'') = N'' OR p.ProductNameAr = @ProductName OR p.ProductNameEn = @ProductName)
                          AND (ISNULL(@GroupItem, -1) <= 0 OR p.ProductsGroup = @GroupItem)));
    IF @What = N'RETURN'
    BEGIN
        -- A return's value whatever the invoice-type filter (the report asks it for sales too).
        SELECT CAST(ISNULL(SUM(ABS(TotalValue)), 0) AS float) AS ReturnValue FROM @sel WHERE InvoiceType = 2;
        RETURN;
    END
    IF @What = N'COST'
    BEGIN
        -- Cost of the goods sold less the cost of the goods returned (return documents).
        SELECT CAST(ISNULL(SUM(CASE WHEN s.InvoiceType = 2 THEN -1 ELSE 1 END * d.Cost * ABS(d.Qty)), 0) AS float) AS CostVaue
        FROM dbo.Tbl_DetailsInvoice d
        JOIN @sel s ON s.InvoiceID = d.SInvoiceID
        WHERE d.Recycle = 0
            AND (ISNULL(@InvoiceType, -1) < 0 OR s.InvoiceType = @InvoiceType)
            AND (ISNULL(@ProductBarcode, N'') = N'' OR d.ProductBarcode = @ProductBarcode);
        RETURN;
    END
    THROW 50000, N'SP_Rpt_SalesTotals: unknown @What', 1;
END
GO
-- Total sales of a shift or period by pay type (the cash close prints it), returns as their own line;
-- then the company's names and logo. The period here is by time (InvoiceTime).
CREATE OR ALTER PROCEDURE dbo.SP_Rpt_TotalSales
    @FromDate datetime,
    @ToDate datetime,
    @UserID int = -1,
    @PointNo int = -1,
    @Branch int = -1,
    @Language int = 0
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @docs TABLE (K int, TotalValue float);
    INSERT INTO @docs (K, TotalValue)
    SELECT CASE WHEN m.InvoiceType = 2 THEN 0 WHEN m.PayTypeID IN (1, 2, 3) THEN m.PayTypeID ELSE 4 END, ABS(m.TotalValue)
    FROM dbo.Tbl_MasterInvoice m
    WHERE m.Recycle = 0
        AND ISNULL(m.InvoiceTime, m.InvoiceDate) >= @FromDate AND ISNULL(m.InvoiceTime, m.InvoiceDate) <= @ToDate
        AND m.InvoiceDate >= CAST(CAST(@FromDate AS date) AS datetime)
        AND (ISNULL(@UserID, -1) <= 0 OR m.UserID = @UserID)
        AND (ISNULL(@PointNo, -1) <= 0 OR m.PointNo = @PointNo)
        AND dbo.FN_Branch_Visible(@Branch, m.BranchID) = 1;
    SELECT CASE K WHEN 0 THEN CASE WHEN @Language = 0 THEN N'مرتجع' ELSE N'Returns' END
                  WHEN 1 THEN CASE WHEN @Language = 0 THEN N'نقدي' ELSE N'Cash' END
                  WHEN 2 THEN CASE WHEN @Language = 0 THEN N'آجل' ELSE N'Credit' END
                  WHEN 3 THEN CASE WHEN @Language = 0 THEN N'فيزا' ELSE N'Card' END
                  ELSE CASE WHEN @Language = 0 THEN N'متعدد' ELSE N'Split' END END AS PayType,
        COUNT(*) AS CountID, CAST(SUM(TotalValue) AS float) AS Total
    FROM @docs
    GROUP BY K
    ORDER BY CASE WHEN K = 0 THEN 9 ELSE K END;
    SELECT TOP (1) ArName, EnName, Logo FROM dbo.Tbl_CompanyInformations ORDER BY ID;
END
GO
-- Cash box movements of the period besides the sales: cash receipt and payment vouchers, expenses,
-- and the cash paid back on returns. One row.
CREATE OR ALTER PROCEDURE dbo.SP_Rpt_CashBox
    @FromDate datetime,
    @ToDate datetime,
    @Branch int = -1,
    @CasherName int = -1,
    @SalePoint int = -1,
    @CustomerName int = -1,
    @Store int = -1,
    @Users nvarchar(max) = N'',
    @Customers nvarchar(max) = N'',
    @Stores nvarchar(max) = N'',
    @Branches nvarchar(max) = N''
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @receipts float, @payments float, @expenses float, @returns float, @f datetime, @t datetime;
    SET @f = CAST(CAST(@FromDate AS date) AS datetime);
    SET @t = DATEADD(DAY, 1, CAST(CAST(@ToDate AS date) AS datetime));
    SELECT @receipts = SUM(v.Total)
    FROM dbo.Tbl_ReceiptVouchers v
    LEFT JOIN dbo.Tbl_DocStamp s ON s.DocType = N'RECEIPT' AND s.DocID = v.ID
    WHERE v.Recycle = 0 AND ISNULL(v.VoucherType, 1) = 1 AND v.RDate >= @FromDate AND v.RDate <= @ToDate
        AND dbo.FN_Branch_Visible(@Branch, s.BranchID) = 1
        AND (ISNULL(@Branches, N'') = N'' OR N',' + @Branches + N',' LIKE N'%,' + CAST(ISNULL(s.BranchID, dbo.FN_Branch_Default()) AS nvarchar(12)) + N',%')
        AND (ISNULL(@CasherName, -1) <= 0 OR v.UserID = @CasherName)
        AND (ISNULL(@Users, N'') = N'' OR N',' + @Users + N',' LIKE N'%,' + CAST(v.UserID AS nvarchar(12)) + N',%')
        AND (ISNULL(@SalePoint, -1) <= 0 OR s.PointNo IS NULL OR s.PointNo = @SalePoint)
        AND (ISNULL(@CustomerName, -1) <= 0 OR v.CustomerID = @CustomerName)
        AND (ISNULL(@Customers, N'') = N'' OR N',' + @Customers + N',' LIKE N'%,' + CAST(v.CustomerID AS nvarchar(12)) + N',%');
    SELECT @payments = SUM(v.Total)
    FROM dbo.Tbl_PaymentVouchers v
    LEFT JOIN dbo.Tbl_DocStamp s ON s.DocType = N'PAYMENT' AND s.DocID = v.ID
    WHERE v.Recycle = 0 AND ISNULL(v.VoucherType, 1) = 1 AND v.RDate >= @FromDate AND v.RDate <= @ToDate
        AND dbo.FN_Branch_Visible(@Branch, s.BranchID) = 1
        AND (ISNULL(@Branches, N'') = N'' OR N',' + @Branches + N',' LIKE N'%,' + CAST(ISNULL(s.BranchID, dbo.FN_Branch_Default()) AS nvarchar(12)) + N',%')
        AND (ISNULL(@CasherName, -1) <= 0 OR v.UserID = @CasherName)
        AND (ISNULL(@Users, N'') = N'' OR N',' + @Users + N',' LIKE N'%,' + CAST(v.UserID AS nvarchar(12)) + N',%')
        AND (ISNULL(@SalePoint, -1) <= 0 OR s.PointNo IS NULL OR s.PointNo = @SalePoint);
    SELECT @expenses = SUM(e.ExpenseValue)
    FROM dbo.Tbl_EnterExpense e
    WHERE e.DateExpense >= @FromDate AND e.DateExpense <= @ToDate
        AND dbo.FN_Branch_Visible(@Branch, e.BranchID) = 1
        AND (ISNULL(@Branches, N'') = N'' OR N',' + @Branches + N',' LIKE N'%,' + CAST(ISNULL(e.BranchID, dbo.FN_Branch_Default()) AS nvarchar(12)) + N',%');
    -- Cash paid back: a return's cash part (the whole value when it was a cash return), by day as the invoice grid.
    SELECT @returns = SUM(CASE WHEN m.PayTypeID = 1 THEN ABS(m.TotalValue) WHEN m.PayTypeID = 4 THEN ABS(m.Cash) ELSE 0 END)
    FROM dbo.Tbl_MasterInvoice m
    WHERE m.Recycle = 0 AND m.InvoiceType = 2 AND m.InvoiceDate >= @f AND m.InvoiceDate < @t
        AND dbo.FN_Branch_Visible(@Branch, m.BranchID) = 1
        AND (ISNULL(@Branches, N'') = N'' OR N',' + @Branches + N',' LIKE N'%,' + CAST(m.BranchID AS nvarchar(12)) + N',%')
        AND (ISNULL(@CasherName, -1) <= 0 OR m.UserID = @CasherName)
        AND (ISNULL(@Users, N'') = N'' OR N',' + @Users + N',' LIKE N'%,' + CAST(m.UserID AS nvarchar(12)) + N',%')
        AND (ISNULL(@SalePoint, -1) <= 0 OR m.PointNo = @SalePoint)
        AND (ISNULL(@CustomerName, -1) <= 0 OR m.CustomerID = @CustomerName)
        AND (ISNULL(@Customers, N'') = N'' OR N',' + @Customers + N',' LIKE N'%,' + CAST(m.CustomerID AS nvarchar(12)) + N',%')
        AND (ISNULL(@Store, -1) <= 0 OR m.StoreID = @Store)
        AND (ISNULL(@Stores, N'') = N'' OR N',' + @Stores + N',' LIKE N'%,' + CAST(m.StoreID AS nvarchar(12)) + N',%');
    SELECT CAST(ISNULL(@receipts, 0) AS decimal(19,3)) AS Receipts, CAST(ISNULL(@payments, 0) AS decimal(19,3)) AS Payments,
        CAST(ISNULL(@expenses, 0) AS decimal(19,3)) AS Expenses, CAST(ISNULL(@returns, 0) AS decimal(19,3)) AS CashReturns;
END
GO
-- Sales totals per payment method (from the invoices' payment lines) in the period.
CREATE OR ALTER PROCEDURE dbo.SP_Rpt_PaymentsByMethod
    @FromDate datetime,
    @ToDate datetime,
    @BranchID int = -1,
    @UserID int = -1,
    @PointNo int = -1
AS
BEGIN
    SET NOCOUNT ON;
    SELECT f.MethodID, pm.NameAr, pm.NameEn, CAST(SUM(f.Amount) AS decimal(19,3)) AS Amount, COUNT(*) AS Invoices
    FROM dbo.FN_Rpt_InvoicePayments(@FromDate, @ToDate, @BranchID, @UserID, @PointNo) f
    JOIN dbo.Tbl_MasterInvoice m ON m.InvoiceID = f.InvoiceID
    JOIN dbo.Tbl_PaymentMethods pm ON pm.ID = f.MethodID
    WHERE m.InvoiceType = 1
    GROUP BY f.MethodID, pm.NameAr, pm.NameEn, pm.SortOrder
    ORDER BY pm.SortOrder, f.MethodID;
END
GO
-- A customer's invoices (sales and returns) in the period, for the customer statement grid.
CREATE OR ALTER PROCEDURE dbo.SP_Rpt_CustomerInvoices
    @fromDate datetime,
    @ToDate datetime,
    @CustomerName int = -1,
    @PayTypeID int = -1,
    @Language int = 0
AS
BEGIN
    SET NOCOUNT ON;
    SELECT m.InvoiceID, m.InvoiceDate, m.InvoiceTime, m.PrintNo, m.UserID, u.UserName, m.PointNo, m.CompanyID,
        m.BranchID, m.StoreID, m.CustomerID, c.CustName AS CustomerName, m.[Year], m.PayTypeID,
        CASE m.PayTypeID WHEN 1 THEN CASE WHEN @Language = 0 THEN N'نقدي' ELSE N'Cash' END
                         WHEN 2 THEN CASE WHEN @Language = 0 THEN N'آجل' ELSE N'Credit' END
                         WHEN 3 THEN CASE WHEN @Language = 0 THEN N'فيزا' ELSE N'Card' END
                         WHEN 4 THEN CASE WHEN @Language = 0 THEN N'متعدد' ELSE N'Split' END
                         ELSE N'' END AS PayName,
        m.TotalValue, m.PayValue, m.PointValue, m.TotalTax, m.TotalDiscount, m.Recycle, m.InvoiceType,
        m.Cash, m.Visa, m.Credit, m.CurrancyID, k.ArEnCurrencyName AS CoinType, m.TotalValue AS Total
    FROM dbo.Tbl_MasterInvoice m
    LEFT JOIN dbo.Tbl_Gen_Users u ON u.ID = m.UserID
    LEFT JOIN dbo.Tbl_Customers c ON c.ID = m.CustomerID
    LEFT JOIN dbo.Tbl_Coins k ON k.ID = m.CurrancyID
    WHERE m.Recycle = 0
        AND m.InvoiceDate >= CAST(CAST(@fromDate AS date) AS datetime)
        AND m.InvoiceDate < DATEADD(DAY, 1, CAST(CAST(@ToDate AS date) AS datetime))
        AND (ISNULL(@CustomerName, -1) <= 0 OR m.CustomerID = @CustomerName)
        AND (ISNULL(@PayTypeID, -1) < 0 OR m.PayTypeID = @PayTypeID)
    ORDER BY m.InvoiceDate, m.InvoiceID;
END
GO
-- A customer's account (or every customer's, @CustomerID -1): what the customer owes is the credit part of
-- each sale (PayTypeID 2 = the whole value, 4 = its Credit column); a return of a credit sale and a receipt
-- voucher lower it. @Mode 0: the ledger (opening row DocType 0, then 1 sale, 2 return, 3 receipt by date);
-- @Mode 3: one row Opening, Sales, Returns, Receipts, Balance.
CREATE OR ALTER PROCEDURE dbo.SP_Rpt_CustomerStatement
    @FromDate datetime,
    @ToDate datetime,
    @CustomerID int = -1,
    @Branch int = -1,
    @Mode int = 3
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @docs TABLE (DocType int, DocNo int, DocDate datetime, CustomerID int, Debit decimal(19,3), Credit decimal(19,3));
    INSERT INTO @docs (DocType, DocNo, DocDate, CustomerID, Debit, Credit)
    SELECT CASE WHEN m.InvoiceType = 2 THEN 2 ELSE 1 END, m.InvoiceID, ISNULL(m.InvoiceTime, m.InvoiceDate), m.CustomerID,
        CASE WHEN m.InvoiceType = 2 THEN 0 WHEN m.PayTypeID = 2 THEN ABS(m.TotalValue) ELSE ABS(m.Credit) END,
        CASE WHEN m.InvoiceType <> 2 THEN 0 WHEN m.PayTypeID = 2 THEN ABS(m.TotalValue) ELSE ABS(m.Credit) END
    FROM dbo.Tbl_MasterInvoice m
    WHERE m.Recycle = 0 AND m.InvoiceDate < DATEADD(DAY, 1, CAST(CAST(@ToDate AS date) AS datetime))
        AND (m.PayTypeID = 2 OR ISNULL(m.Credit, 0) <> 0)
        AND (ISNULL(@CustomerID, -1) <= 0 OR m.CustomerID = @CustomerID)
        AND dbo.FN_Branch_Visible(@Branch, m.BranchID) = 1;
    INSERT INTO @docs (DocType, DocNo, DocDate, CustomerID, Debit, Credit)
    SELECT 3, v.ID, v.RDate, v.CustomerID, 0, v.Total
    FROM dbo.Tbl_ReceiptVouchers v
    LEFT JOIN dbo.Tbl_DocStamp s ON s.DocType = N'RECEIPT' AND s.DocID = v.ID
    WHERE v.Recycle = 0 AND v.RDate <= @ToDate
        AND (ISNULL(@CustomerID, -1) <= 0 OR v.CustomerID = @CustomerID)
        AND dbo.FN_Branch_Visible(@Branch, s.BranchID) = 1;
    DECLARE @opening decimal(19,3);
    SELECT @opening = ISNULL(SUM(Debit - Credit), 0) FROM @docs
    WHERE (DocType = 3 AND DocDate < @FromDate) OR (DocType <> 3 AND DocDate < CAST(CAST(@FromDate AS date) AS datetime));
    DELETE FROM @docs WHERE (DocType = 3 AND DocDate < @FromDate) OR (DocType <> 3 AND DocDate < CAST(CAST(@FromDate AS date) AS datetime));
    IF @Mode = 0
    BEGIN
        SELECT 0 AS DocType, CAST(NULL AS int) AS DocNo, CAST(@FromDate AS datetime) AS DocDate,
            CAST(CASE WHEN ISNULL(@CustomerID, -1) <= 0 THEN NULL ELSE @CustomerID END AS int) AS CustomerID,
            CAST(CASE WHEN @opening > 0 THEN @opening ELSE 0 END AS decimal(19,3)) AS Debit,
            CAST(CASE WHEN @opening < 0 THEN -@opening ELSE 0 END AS decimal(19,3)) AS Credit
        UNION ALL
        SELECT DocType, DocNo, DocDate, CustomerID, Debit, Credit FROM @docs
        ORDER BY DocDate, DocType, DocNo;
        RETURN;
    END
    SELECT @opening AS Opening,
        CAST(ISNULL(SUM(CASE WHEN DocType = 1 THEN Debit ELSE 0 END), 0) AS decimal(19,3)) AS Sales,
        CAST(ISNULL(SUM(CASE WHEN DocType = 2 THEN Credit ELSE 0 END), 0) AS decimal(19,3)) AS Returns,
        CAST(ISNULL(SUM(CASE WHEN DocType = 3 THEN Credit ELSE 0 END), 0) AS decimal(19,3)) AS Receipts,
        CAST(@opening + ISNULL(SUM(Debit - Credit), 0) AS decimal(19,3)) AS Balance
    FROM @docs;
END
GO
-- Best-selling items of a branch (@Branch <= 0: every branch) in the period: quantity and net sales
-- (sales less returns).
CREATE OR ALTER PROCEDURE dbo.SP_Rpt_BranchTopItems
    @fromDate datetime,
    @ToDate datetime,
    @Branch int = -1,
    @Top int = 10
AS
BEGIN
    SET NOCOUNT ON;
    SELECT TOP (@Top) d.ProductBarcode, MAX(ISNULL(p.ProductNameAr, d.PtoductsDesc)) AS ItemName,
        CAST(SUM(CASE WHEN m.InvoiceType = 2 THEN -ABS(d.Qty) ELSE d.Qty END) AS float) AS Qty,
        CAST(SUM(CASE WHEN m.InvoiceType = 2 THEN -ABS(d.Total) ELSE d.Total END) AS float) AS Sales
    FROM dbo.Tbl_MasterInvoice m
    JOIN dbo.Tbl_DetailsInvoice d ON d.SInvoiceID = m.InvoiceID
    LEFT JOIN dbo.Tbl_Products p ON p.ProductBarcode = d.ProductBarcode
    WHERE m.Recycle = 0 AND d.Recycle = 0
        AND m.InvoiceDate >= CAST(CAST(@fromDate AS date) AS datetime)
        AND m.InvoiceDate < DATEADD(DAY, 1, CAST(CAST(@ToDate AS date) AS datetime))
        AND (ISNULL(@Branch, -1) <= 0 OR m.BranchID = @Branch)
    GROUP BY d.ProductBarcode
    ORDER BY SUM(CASE WHEN m.InvoiceType = 2 THEN -ABS(d.Total) ELSE d.Total END) DESC;
END
GO
