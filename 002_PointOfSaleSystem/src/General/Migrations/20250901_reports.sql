-- Part 9: sales reports, cash box, payments by method, customer statement, branch comparison.
-- How the program keeps sales (Frm_SalesPOS): a sale is a Tbl_MasterInvoice row (InvoiceType 1) with its payment
-- lines in Tbl_InvoicePayments; a return turns that same row into InvoiceType 2 with TotalValue = the returned value
-- and InvoiceTime = the time of the return (InvoiceDate stays the sale's day), the payment lines stay.
-- @Branch of the reports is a viewer (dbo.FN_Branch_Visible: -1/0 all, > 0 one branch, <= -1000 a user's branches).

-- One row per live invoice: what was sold (value, cash, credit part, when) and what was returned (value, the part
-- that goes back to the customer's account, the part paid back in cash, when).
CREATE OR ALTER FUNCTION dbo.FN_Rpt_SalesDocs()
RETURNS TABLE
AS
RETURN (
    SELECT x.*,
        CASE WHEN x.ReturnValue <= 0 THEN 0 WHEN x.SaleCredit >= x.ReturnValue THEN x.ReturnValue ELSE x.SaleCredit END AS ReturnCredit,
        x.ReturnValue - CASE WHEN x.ReturnValue <= 0 THEN 0 WHEN x.SaleCredit >= x.ReturnValue THEN x.ReturnValue ELSE x.SaleCredit END AS ReturnCash
    FROM (
        SELECT m.InvoiceID, m.BranchID, m.PointNo, m.UserID, m.StoreID, m.CustomerID, m.PayTypeID, m.InvoiceType,
            m.InvoiceDate, m.Delivery_Man_No,
            CASE WHEN m.InvoiceType = 2 THEN m.InvoiceDate ELSE ISNULL(m.InvoiceTime, m.InvoiceDate) END AS SaleAt,
            CAST(COALESCE(p.Amount, CASE WHEN m.InvoiceType = 2 THEN l.Gross ELSE m.TotalValue END) AS float) AS SaleValue,
            CAST(COALESCE(p.CashAmount, CASE WHEN m.PayTypeID = 1 AND m.InvoiceType <> 2 THEN m.TotalValue WHEN m.PayTypeID = 4 THEN m.Cash ELSE 0 END) AS float) AS SaleCash,
            CAST(COALESCE(p.CreditAmount, CASE WHEN m.PayTypeID = 2 AND m.InvoiceType <> 2 THEN m.TotalValue WHEN m.PayTypeID = 4 THEN m.Credit ELSE 0 END) AS float) AS SaleCredit,
            CASE WHEN m.InvoiceType = 2 THEN ISNULL(m.InvoiceTime, m.InvoiceDate) END AS ReturnAt,
            CAST(CASE WHEN m.InvoiceType = 2 THEN ABS(m.TotalValue) ELSE 0 END AS float) AS ReturnValue
        FROM dbo.Tbl_MasterInvoice m
        LEFT JOIN (SELECT ip.InvoiceID, SUM(ip.Amount) AS Amount,
                       SUM(CASE WHEN pm.IsCash = 1 THEN ip.Amount ELSE 0 END) AS CashAmount,
                       SUM(CASE WHEN pm.Kind = 2 THEN ip.Amount ELSE 0 END) AS CreditAmount
                   FROM dbo.Tbl_InvoicePayments ip
                   LEFT JOIN dbo.Tbl_PaymentMethods pm ON pm.ID = ip.MethodID
                   GROUP BY ip.InvoiceID) p ON p.InvoiceID = m.InvoiceID
        LEFT JOIN (SELECT d.SInvoiceID, SUM(d.Qty * d.SellPrice) AS Gross
                   FROM dbo.Tbl_DetailsInvoice d WHERE d.Recycle = 0 GROUP BY d.SInvoiceID) l ON l.SInvoiceID = m.InvoiceID
        WHERE m.Recycle = 0
    ) x
);
GO
-- The sales report's pay-type filter (Frm_SalesRep.FillPaymentMethods): < 0 and > -100 none; -(100 + ID) an invoice
-- paid (wholly or partly) with payment method ID (its payment lines, else its PayTypeID = the method's LegacyPayType);
-- 4 split: PayTypeID 4 or paid with two methods or more; any other value: that PayTypeID.
CREATE OR ALTER FUNCTION dbo.FN_Rpt_PayTypeMatch(@PayType int, @InvoiceID int, @PayTypeID int)
RETURNS int
AS
BEGIN
    IF ISNULL(@PayType, -1) < 0 AND ISNULL(@PayType, -1) > -100 RETURN 1;
    IF @PayType <= -100
    BEGIN
        IF EXISTS (SELECT 1 FROM dbo.Tbl_InvoicePayments WHERE InvoiceID = @InvoiceID)
            RETURN CASE WHEN EXISTS (SELECT 1 FROM dbo.Tbl_InvoicePayments WHERE InvoiceID = @InvoiceID AND MethodID = -100 - @PayType) THEN 1 ELSE 0 END;
        RETURN CASE WHEN EXISTS (SELECT 1 FROM dbo.Tbl_PaymentMethods WHERE ID = -100 - @PayType AND LegacyPayType = @PayTypeID) THEN 1 ELSE 0 END;
    END
    IF @PayTypeID = @PayType RETURN 1;
    IF @PayType = 4 AND (SELECT COUNT(DISTINCT MethodID) FROM dbo.Tbl_InvoicePayments WHERE InvoiceID = @InvoiceID) > 1 RETURN 1;
    RETURN 0;
END
GO
-- The sales report's invoice grid (first made in 20250105_dashboard.sql, which took SaleCash from m.Cash: 0 on a
-- cash sale). Now with the committed columns the report and the dashboard read: SaleValue/SaleCash (as sold),
-- ReturnValue/ReturnCash, SoldIn/ReturnedIn (1 when sold/returned in the period), ReturnAt; an invoice sold
-- or returned in the period is listed. The period keeps the times given: @fromDate to the end of @ToDate's second
-- (CombineEnd's 14:30:59), or to the end of @ToDate's day when @ToDate is a date alone (00:00).
CREATE OR ALTER PROCEDURE dbo.SP_Rpt_SalesInvoices
    @fromDate datetime,
    @ToDate datetime,
    @ProductBarcode nvarchar(50) = N'',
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
    @GroupID int = -1,
    @Language int = 0,
    @IsDeleviry bit = 0,
    @Delivery_Man_No int = -1,
    @Users nvarchar(max) = N'',
    @Customers nvarchar(max) = N'',
    @Stores nvarchar(max) = N'',
    @Branches nvarchar(max) = N''
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @f datetime, @t datetime;
    SET @f = @fromDate;
    SET @t = dbo.FN_Rpt_PeriodEnd(@ToDate);
    SELECT m.InvoiceID, m.InvoiceDate, m.InvoiceTime, m.PrintNo, m.UserID, u.UserName, m.PointNo, m.CompanyID,
        m.BranchID, m.StoreID, m.CustomerID, m.[Year], m.PayTypeID, m.TotalValue, m.PayValue, m.PointValue,
        m.TotalTax, m.TotalDiscount, m.Recycle, m.InvoiceType, m.Cash, m.Visa, m.Credit, s.SaleCash, s.SaleValue, s.ReturnValue, s.ReturnCash, s.ReturnAt,
        CASE WHEN s.SaleAt >= @f AND s.SaleAt < @t THEN 1 ELSE 0 END AS SoldIn,
        CASE WHEN s.ReturnAt >= @f AND s.ReturnAt < @t THEN 1 ELSE 0 END AS ReturnedIn,
        m.CurrancyID, m.VisaRefNo, m.VisaStatus, m.TotalValue AS Total, c.CustName AS CustomerName,
        k.ArEnCurrencyName AS CoinType,
        CASE m.PayTypeID WHEN 1 THEN CASE WHEN @Language = 0 THEN N'نقدي' ELSE N'Cash' END
                         WHEN 2 THEN CASE WHEN @Language = 0 THEN N'آجل' ELSE N'Credit' END
                         WHEN 3 THEN CASE WHEN @Language = 0 THEN N'فيزا' ELSE N'Card' END
                         WHEN 4 THEN CASE WHEN @Language = 0 THEN N'متعدد' ELSE N'Split' END
                         ELSE N'' END AS PayName
    FROM dbo.Tbl_MasterInvoice m
    JOIN dbo.FN_Rpt_SalesDocs() s ON s.InvoiceID = m.InvoiceID
    LEFT JOIN dbo.Tbl_Gen_Users u ON u.ID = m.UserID
    LEFT JOIN dbo.Tbl_Customers c ON c.ID = m.CustomerID
    LEFT JOIN dbo.Tbl_Coins k ON k.ID = m.CurrancyID
    WHERE m.Recycle = 0
        AND ((s.SaleAt >= @f AND s.SaleAt < @t) OR (s.ReturnAt >= @f AND s.ReturnAt < @t))
        AND (ISNULL(@SalePoint, -1) <= 0 OR m.PointNo = @SalePoint)
        AND (ISNULL(@CustomerName, -1) <= 0 OR m.CustomerID = @CustomerName)
        AND (ISNULL(@Branch, -1) <= 0 OR m.BranchID = @Branch)
        AND (ISNULL(@Store, -1) <= 0 OR m.StoreID = @Store)
        AND (ISNULL(@CasherName, -1) <= 0 OR m.UserID = @CasherName)
        AND dbo.FN_Rpt_PayTypeMatch(@PayType, m.InvoiceID, m.PayTypeID) = 1
        AND (ISNULL(@InvoiceType, -1) < 0 OR (m.InvoiceType = @InvoiceType
             AND (@InvoiceType <> 2 OR (s.ReturnAt >= @f AND s.ReturnAt < @t))))
        AND (ISNULL(@FromInvoice, N'') = N'' OR m.InvoiceID >= CAST(@FromInvoice AS int))
        AND (ISNULL(@ToInvoice, N'') = N'' OR m.InvoiceID <= CAST(@ToInvoice AS int))
        AND (ISNULL(@IsDeleviry, 0) = 0 OR ISNULL(m.Delivery_Man_No, 0) > 0)
        AND (ISNULL(@Delivery_Man_No, -1) <= 0 OR m.Delivery_Man_No = @Delivery_Man_No)
        AND (ISNULL(@Users, N'') = N'' OR N',' + @Users + N',' LIKE N'%,' + CAST(m.UserID AS nvarchar(12)) + N',%')
        AND (ISNULL(@Customers, N'') = N'' OR N',' + @Customers + N',' LIKE N'%,' + CAST(m.CustomerID AS nvarchar(12)) + N',%')
        AND (ISNULL(@Stores, N'') = N'' OR N',' + @Stores + N',' LIKE N'%,' + CAST(m.StoreID AS nvarchar(12)) + N',%')
        AND (ISNULL(@Branches, N'') = N'' OR N',' + @Branches + N',' LIKE N'%,' + CAST(m.BranchID AS nvarchar(12)) + N',%')
        AND ((ISNULL(@ProductBarcode, N'') = N'' AND ISNULL(@ProductName, N'') = N'' AND ISNULL(@GroupItem, -1) <= 0
              AND ISNULL(@GroupID, -1) <= 0)
             OR EXISTS (SELECT 1 FROM dbo.Tbl_DetailsInvoice d
                        LEFT JOIN dbo.Tbl_Products p ON p.ProductBarcode = d.ProductBarcode
                        WHERE d.SInvoiceID = m.InvoiceID AND d.Recycle = 0
                          AND (ISNULL(@ProductBarcode, N'') = N'' OR d.ProductBarcode = @ProductBarcode)
                          AND (ISNULL(@ProductName, N'') = N'' OR p.ProductNameAr = @ProductName OR p.ProductNameEn = @ProductName)
                          AND (ISNULL(@GroupItem, -1) <= 0 OR p.ProductsGroup = @GroupItem)
                          AND (ISNULL(@GroupID, -1) <= 0 OR d.GroupID = @GroupID)))
    ORDER BY m.InvoiceID;
END
GO
-- Return value (@What = 'RETURN') or net cost of the goods sold (@What = 'COST') of the sales report's filter:
-- sales sold and returns made in the period (as the invoice grid, SP_Rpt_SalesInvoices, reads the period).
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
    SET @f = @fromDate;
    SET @t = dbo.FN_Rpt_PeriodEnd(@ToDate);
    DECLARE @sel TABLE (InvoiceID int, SoldIn int, ReturnedIn int, ReturnValue float);
    INSERT INTO @sel (InvoiceID, SoldIn, ReturnedIn, ReturnValue)
    SELECT s.InvoiceID,
        CASE WHEN s.SaleAt >= @f AND s.SaleAt < @t THEN 1 ELSE 0 END,
        CASE WHEN s.ReturnAt >= @f AND s.ReturnAt < @t THEN 1 ELSE 0 END,
        s.ReturnValue
    FROM dbo.FN_Rpt_SalesDocs() s
    WHERE ((s.SaleAt >= @f AND s.SaleAt < @t) OR (s.ReturnAt >= @f AND s.ReturnAt < @t))
        AND dbo.FN_Branch_Visible(@Branch, s.BranchID) = 1
        AND (ISNULL(@SalePoint, -1) <= 0 OR s.PointNo = @SalePoint)
        AND (ISNULL(@CustomerName, -1) <= 0 OR s.CustomerID = @CustomerName)
        AND (ISNULL(@Store, -1) <= 0 OR s.StoreID = @Store)
        AND (ISNULL(@CasherName, -1) <= 0 OR s.UserID = @CasherName)
        AND dbo.FN_Rpt_PayTypeMatch(@PayType, s.InvoiceID, s.PayTypeID) = 1
        AND (ISNULL(@FromInvoice, N'') = N'' OR s.InvoiceID >= CAST(@FromInvoice AS int))
        AND (ISNULL(@ToInvoice, N'') = N'' OR s.InvoiceID <= CAST(@ToInvoice AS int))
        AND (ISNULL(@Users, N'') = N'' OR N',' + @Users + N',' LIKE N'%,' + CAST(s.UserID AS nvarchar(12)) + N',%')
        AND (ISNULL(@Customers, N'') = N'' OR N',' + @Customers + N',' LIKE N'%,' + CAST(s.CustomerID AS nvarchar(12)) + N',%')
        AND (ISNULL(@Stores, N'') = N'' OR N',' + @Stores + N',' LIKE N'%,' + CAST(s.StoreID AS nvarchar(12)) + N',%')
        AND (ISNULL(@Branches, N'') = N'' OR N',' + @Branches + N',' LIKE N'%,' + CAST(s.BranchID AS nvarchar(12)) + N',%')
        AND ((ISNULL(@ProductBarcode, N'') = N'' AND ISNULL(@ProductName, N'') = N'' AND ISNULL(@GroupItem, -1) <= 0)
             OR EXISTS (SELECT 1 FROM dbo.Tbl_DetailsInvoice d LEFT JOIN dbo.Tbl_Products p ON p.ProductBarcode = d.ProductBarcode
                        WHERE d.SInvoiceID = s.InvoiceID
                          AND (ISNULL(@ProductBarcode, N'') = N'' OR d.ProductBarcode = @ProductBarcode)
                          AND (ISNULL(@ProductName, N'') = N'' OR p.ProductNameAr = @ProductName OR p.ProductNameEn = @ProductName)
                          AND (ISNULL(@GroupItem, -1) <= 0 OR p.ProductsGroup = @GroupItem)));
    IF @What = N'RETURN'
    BEGIN
        SELECT CAST(ISNULL(SUM(ReturnValue), 0) AS float) AS ReturnValue FROM @sel WHERE ReturnedIn = 1;
        RETURN;
    END
    IF @What = N'COST'
    BEGIN
        -- Cost of the quantities sold in the period less the cost of the quantities returned in it.
        SELECT CAST(ISNULL(SUM(s.SoldIn * d.Cost * d.Qty
                               - CASE WHEN d.IsReturnCheck = 1 THEN s.ReturnedIn * d.Cost * d.ReurnQty ELSE 0 END), 0) AS float) AS CostVaue
        FROM dbo.Tbl_DetailsInvoice d
        JOIN @sel s ON s.InvoiceID = d.SInvoiceID
        WHERE d.Recycle = 0
            AND (ISNULL(@ProductBarcode, N'') = N'' OR d.ProductBarcode = @ProductBarcode);
        RETURN;
    END
    THROW 50000, N'SP_Rpt_SalesTotals: unknown @What', 1;
END
GO
-- Total sales of a shift or period by how they were paid (the cash close prints it), the returns made in it as
-- their own line; then the company's names and logo. The period here is by time.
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
    DECLARE @t datetime = dbo.FN_Rpt_PeriodEnd(@ToDate);
    DECLARE @docs TABLE (K int, Amount float);
    INSERT INTO @docs (K, Amount)
    SELECT CASE WHEN s.SaleCash >= s.SaleValue THEN 1 WHEN s.SaleCredit >= s.SaleValue THEN 2
                WHEN s.SaleCash = 0 AND s.SaleCredit = 0 THEN 3 ELSE 4 END, s.SaleValue
    FROM dbo.FN_Rpt_SalesDocs() s
    WHERE s.SaleAt >= @FromDate AND s.SaleAt < @t
        AND (ISNULL(@UserID, -1) <= 0 OR s.UserID = @UserID)
        AND (ISNULL(@PointNo, -1) <= 0 OR s.PointNo = @PointNo)
        AND dbo.FN_Branch_Visible(@Branch, s.BranchID) = 1;
    INSERT INTO @docs (K, Amount)
    SELECT 0, s.ReturnValue
    FROM dbo.FN_Rpt_SalesDocs() s
    WHERE s.ReturnAt >= @FromDate AND s.ReturnAt < @t
        AND (ISNULL(@UserID, -1) <= 0 OR s.UserID = @UserID)
        AND (ISNULL(@PointNo, -1) <= 0 OR s.PointNo = @PointNo)
        AND dbo.FN_Branch_Visible(@Branch, s.BranchID) = 1;
    SELECT CASE K WHEN 0 THEN CASE WHEN @Language = 0 THEN N'مرتجع' ELSE N'Returns' END
                  WHEN 1 THEN CASE WHEN @Language = 0 THEN N'نقدي' ELSE N'Cash' END
                  WHEN 2 THEN CASE WHEN @Language = 0 THEN N'آجل' ELSE N'Credit' END
                  WHEN 3 THEN CASE WHEN @Language = 0 THEN N'فيزا' ELSE N'Card' END
                  ELSE CASE WHEN @Language = 0 THEN N'متعدد' ELSE N'Split' END END AS PayType,
        COUNT(*) AS CountID, CAST(SUM(Amount) AS float) AS Total
    FROM @docs
    GROUP BY K
    ORDER BY CASE WHEN K = 0 THEN 9 ELSE K END;
    SELECT TOP (1) ArName, EnName, Logo FROM dbo.Tbl_CompanyInformations ORDER BY ID;
END
GO
-- Cash box movements of the period besides the cash sold: cash receipt and payment vouchers, expenses, and the
-- cash paid back on returns. One row.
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
    DECLARE @receipts float, @payments float, @expenses float, @returns float;
    DECLARE @t datetime = dbo.FN_Rpt_PeriodEnd(@ToDate);
    SELECT @receipts = SUM(v.Total)
    FROM dbo.Tbl_ReceiptVouchers v
    LEFT JOIN dbo.Tbl_DocStamp s ON s.DocType = N'RECEIPT' AND s.DocID = v.ID
    WHERE v.Recycle = 0 AND ISNULL(v.VoucherType, 1) = 1 AND v.RDate >= @FromDate AND v.RDate < @t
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
    WHERE v.Recycle = 0 AND ISNULL(v.VoucherType, 1) = 1 AND v.RDate >= @FromDate AND v.RDate < @t
        AND dbo.FN_Branch_Visible(@Branch, s.BranchID) = 1
        AND (ISNULL(@Branches, N'') = N'' OR N',' + @Branches + N',' LIKE N'%,' + CAST(ISNULL(s.BranchID, dbo.FN_Branch_Default()) AS nvarchar(12)) + N',%')
        AND (ISNULL(@CasherName, -1) <= 0 OR v.UserID = @CasherName)
        AND (ISNULL(@Users, N'') = N'' OR N',' + @Users + N',' LIKE N'%,' + CAST(v.UserID AS nvarchar(12)) + N',%')
        AND (ISNULL(@SalePoint, -1) <= 0 OR s.PointNo IS NULL OR s.PointNo = @SalePoint);
    -- An expense's branch: its BranchID, else the branch stamped on it (Frm_AddExpense stamps EXPENSE).
    SELECT @expenses = SUM(e.ExpenseValue)
    FROM dbo.Tbl_EnterExpense e
    LEFT JOIN dbo.Tbl_DocStamp s ON s.DocType = N'EXPENSE' AND s.DocID = e.ID
    WHERE e.DateExpense >= @FromDate AND e.DateExpense < @t
        AND dbo.FN_Branch_Visible(@Branch, COALESCE(e.BranchID, s.BranchID)) = 1
        AND (ISNULL(@Branches, N'') = N'' OR N',' + @Branches + N',' LIKE N'%,' + CAST(COALESCE(e.BranchID, s.BranchID, dbo.FN_Branch_Default()) AS nvarchar(12)) + N',%');
    SELECT @returns = SUM(s.ReturnCash)
    FROM dbo.FN_Rpt_SalesDocs() s
    WHERE s.ReturnAt >= @FromDate AND s.ReturnAt < @t
        AND dbo.FN_Branch_Visible(@Branch, s.BranchID) = 1
        AND (ISNULL(@Branches, N'') = N'' OR N',' + @Branches + N',' LIKE N'%,' + CAST(s.BranchID AS nvarchar(12)) + N',%')
        AND (ISNULL(@CasherName, -1) <= 0 OR s.UserID = @CasherName)
        AND (ISNULL(@Users, N'') = N'' OR N',' + @Users + N',' LIKE N'%,' + CAST(s.UserID AS nvarchar(12)) + N',%')
        AND (ISNULL(@SalePoint, -1) <= 0 OR s.PointNo = @SalePoint)
        AND (ISNULL(@CustomerName, -1) <= 0 OR s.CustomerID = @CustomerName)
        AND (ISNULL(@Customers, N'') = N'' OR N',' + @Customers + N',' LIKE N'%,' + CAST(s.CustomerID AS nvarchar(12)) + N',%')
        AND (ISNULL(@Store, -1) <= 0 OR s.StoreID = @Store)
        AND (ISNULL(@Stores, N'') = N'' OR N',' + @Stores + N',' LIKE N'%,' + CAST(s.StoreID AS nvarchar(12)) + N',%');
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
-- A customer's account (or every customer's, @CustomerID -1): the customer owes the credit part of each sale; the
-- part of a return that goes back to that credit and each receipt voucher lower it.
-- @Mode 0: the ledger (an opening row DocType 0, then 1 sale, 2 return, 3 receipt, by date);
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
    SELECT 1, s.InvoiceID, s.SaleAt, s.CustomerID, s.SaleCredit, 0
    FROM dbo.FN_Rpt_SalesDocs() s
    WHERE s.SaleCredit <> 0 AND s.SaleAt <= @ToDate
        AND (ISNULL(@CustomerID, -1) <= 0 OR s.CustomerID = @CustomerID)
        AND dbo.FN_Branch_Visible(@Branch, s.BranchID) = 1;
    INSERT INTO @docs (DocType, DocNo, DocDate, CustomerID, Debit, Credit)
    SELECT 2, s.InvoiceID, s.ReturnAt, s.CustomerID, 0, s.ReturnCredit
    FROM dbo.FN_Rpt_SalesDocs() s
    WHERE s.ReturnCredit <> 0 AND s.ReturnAt <= @ToDate
        AND (ISNULL(@CustomerID, -1) <= 0 OR s.CustomerID = @CustomerID)
        AND dbo.FN_Branch_Visible(@Branch, s.BranchID) = 1;
    INSERT INTO @docs (DocType, DocNo, DocDate, CustomerID, Debit, Credit)
    SELECT 3, v.ID, v.RDate, v.CustomerID, 0, v.Total
    FROM dbo.Tbl_ReceiptVouchers v
    LEFT JOIN dbo.Tbl_DocStamp s ON s.DocType = N'RECEIPT' AND s.DocID = v.ID
    WHERE v.Recycle = 0 AND v.RDate <= @ToDate
        AND (ISNULL(@CustomerID, -1) <= 0 OR v.CustomerID = @CustomerID)
        AND dbo.FN_Branch_Visible(@Branch, s.BranchID) = 1;
    DECLARE @opening decimal(19,3);
    SELECT @opening = ISNULL(SUM(Debit - Credit), 0) FROM @docs WHERE DocDate < @FromDate;
    DELETE FROM @docs WHERE DocDate < @FromDate;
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
-- Best-selling items of a branch (@Branch <= 0: every branch) in the period: quantity sold less returned, and
-- its value at the selling price.
CREATE OR ALTER PROCEDURE dbo.SP_Rpt_BranchTopItems
    @fromDate datetime,
    @ToDate datetime,
    @Branch int = -1,
    @Top int = 10
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @f datetime, @t datetime;
    SET @f = @fromDate;
    SET @t = dbo.FN_Rpt_PeriodEnd(@ToDate);
    SELECT TOP (@Top) d.ProductBarcode, MAX(ISNULL(p.ProductNameAr, d.PtoductsDesc)) AS ItemName,
        CAST(SUM(d.Qty - CASE WHEN d.IsReturnCheck = 1 THEN d.ReurnQty ELSE 0 END) AS float) AS Qty,
        CAST(SUM((d.Qty - CASE WHEN d.IsReturnCheck = 1 THEN d.ReurnQty ELSE 0 END) * d.SellPrice) AS float) AS Sales
    FROM dbo.FN_Rpt_SalesDocs() s
    JOIN dbo.Tbl_DetailsInvoice d ON d.SInvoiceID = s.InvoiceID
    LEFT JOIN dbo.Tbl_Products p ON p.ProductBarcode = d.ProductBarcode
    WHERE d.Recycle = 0 AND s.SaleAt >= @f AND s.SaleAt < @t
        AND (ISNULL(@Branch, -1) <= 0 OR s.BranchID = @Branch)
    GROUP BY d.ProductBarcode
    ORDER BY SUM((d.Qty - CASE WHEN d.IsReturnCheck = 1 THEN d.ReurnQty ELSE 0 END) * d.SellPrice) DESC;
END
GO
