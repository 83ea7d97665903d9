-- What the main window's dashboard reads: sales headers and lines, items (top sellers and low
-- stock), the sales search behind the day totals, and the opening-cash report.

IF OBJECT_ID(N'dbo.Tbl_MasterInvoice', N'U') IS NULL
BEGIN
CREATE TABLE dbo.Tbl_MasterInvoice (
    InvoiceID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    InvoiceDate datetime NOT NULL,
    InvoiceTime datetime NULL,
    PrintNo int NULL,
    UserID int NULL,
    PointNo int NULL,
    CompanyID int NULL,
    BranchID int NULL,
    StoreID int NULL,
    CustomerID int NULL,
    [Year] int NULL,
    PayTypeID int NULL,
    TotalValue float NOT NULL DEFAULT (0),
    PayValue float NOT NULL DEFAULT (0),
    PointValue float NOT NULL DEFAULT (0),
    TotalTax float NOT NULL DEFAULT (0),
    TotalDiscount float NOT NULL DEFAULT (0),
    Recycle bit NOT NULL DEFAULT (0),
    InvoiceType int NOT NULL DEFAULT (1),
    Cash float NOT NULL DEFAULT (0),
    Visa float NOT NULL DEFAULT (0),
    Credit float NOT NULL DEFAULT (0),
    CurrancyID int NULL,
    Delivery_Man_No int NULL,
    OrderNo int NULL,
    VisaRefNo nvarchar(100) NULL,
    VisaStatus nvarchar(100) NULL,
    QR_Code nvarchar(max) NULL,
    DocNo int NULL,
    DocPrefix nvarchar(20) NULL,
    DocKind int NULL
);
CREATE INDEX IX_MasterInvoice_Date ON dbo.Tbl_MasterInvoice (InvoiceDate, BranchID);
END
GO
IF OBJECT_ID(N'dbo.Tbl_DetailsInvoice', N'U') IS NULL
BEGIN
CREATE TABLE dbo.Tbl_DetailsInvoice (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    SInvoiceID int NOT NULL,
    SPrintNo int NULL,
    SBranchID int NULL,
    ProductBarcode nvarchar(50) NOT NULL,
    Price float NOT NULL DEFAULT (0),
    Qty float NOT NULL DEFAULT (0),
    ProductCost float NOT NULL DEFAULT (0),
    DiscountPer float NOT NULL DEFAULT (0),
    DisVal float NOT NULL DEFAULT (0),
    TaxPer float NOT NULL DEFAULT (0),
    TaxValue float NOT NULL DEFAULT (0),
    serial float NULL,
    PtoductsDesc nvarchar(400) NULL,
    ServicePer float NOT NULL DEFAULT (0),
    GroupID int NULL,
    SellPrice float NOT NULL DEFAULT (0),
    IndexRow int NULL,
    OfferQty float NOT NULL DEFAULT (0),
    OfferPrice float NOT NULL DEFAULT (0),
    Total float NOT NULL DEFAULT (0),
    Cost float NOT NULL DEFAULT (0),
    ReurnQty float NOT NULL DEFAULT (0),
    IsReturnCheck bit NOT NULL DEFAULT (0),
    Recycle bit NOT NULL DEFAULT (0)
);
CREATE INDEX IX_DetailsInvoice_Invoice ON dbo.Tbl_DetailsInvoice (SInvoiceID, SBranchID);
END
GO
IF OBJECT_ID(N'dbo.Tbl_Products', N'U') IS NULL
BEGIN
CREATE TABLE dbo.Tbl_Products (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    ProductBarcode nvarchar(50) NOT NULL,
    ProductNameAr nvarchar(200) NOT NULL,
    ProductNameEn nvarchar(200) NULL,
    ProductsGroup int NULL,
    Tax int NULL,
    Units int NULL,
    Supplier int NULL,
    Cost float NOT NULL DEFAULT (0),
    FirstCost float NOT NULL DEFAULT (0),
    FinalCost float NOT NULL DEFAULT (0),
    SellPrice float NOT NULL DEFAULT (0),
    Price2 float NOT NULL DEFAULT (0),
    Price3 float NOT NULL DEFAULT (0),
    Qty float NOT NULL DEFAULT (0),
    StartBalance float NOT NULL DEFAULT (0),
    LimitsDemand float NOT NULL DEFAULT (0),
    WarnPeriods float NULL,
    EndDate datetime NULL,
    Items varbinary(max) NULL,
    IsActive bit NOT NULL DEFAULT (1),
    IsScale bit NOT NULL DEFAULT (0),
    ScaleKey int NULL,
    AlternatName nvarchar(200) NULL,
    OpAlternateName bit NOT NULL DEFAULT (0),
    IsRelatedUnit bit NOT NULL DEFAULT (0),
    Discount float NOT NULL DEFAULT (0),
    TaxMode int NULL,
    ProductType int NOT NULL DEFAULT (0)
);
CREATE INDEX IX_Products_Barcode ON dbo.Tbl_Products (ProductBarcode);
END
GO
-- Sales invoices for the search filters; -1 (or 0 for ids, '' for texts) means no filter.
-- The list filters (@Users, @Customers, @Stores, @Branches) are comma-separated ids.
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
    SET @f = CAST(CAST(@fromDate AS date) AS datetime);
    SET @t = DATEADD(DAY, 1, CAST(CAST(@ToDate AS date) AS datetime));
    SELECT m.InvoiceID, m.InvoiceDate, m.InvoiceTime, m.PrintNo, m.UserID, u.UserName, m.PointNo, m.CompanyID,
        m.BranchID, m.StoreID, m.CustomerID, m.[Year], m.PayTypeID, m.TotalValue, m.PayValue, m.PointValue,
        m.TotalTax, m.TotalDiscount, m.Recycle, m.InvoiceType, m.Cash, m.Visa, m.Credit, m.Cash AS SaleCash,
        m.CurrancyID, m.VisaRefNo, m.VisaStatus, m.TotalValue AS Total
    FROM dbo.Tbl_MasterInvoice m
    LEFT JOIN dbo.Tbl_Gen_Users u ON u.ID = m.UserID
    WHERE m.Recycle = 0
        AND m.InvoiceDate >= @f AND m.InvoiceDate < @t
        AND (ISNULL(@SalePoint, -1) <= 0 OR m.PointNo = @SalePoint)
        AND (ISNULL(@CustomerName, -1) <= 0 OR m.CustomerID = @CustomerName)
        AND (ISNULL(@Branch, -1) <= 0 OR m.BranchID = @Branch)
        AND (ISNULL(@Store, -1) <= 0 OR m.StoreID = @Store)
        AND (ISNULL(@CasherName, -1) <= 0 OR m.UserID = @CasherName)
        AND (ISNULL(@PayType, -1) < 0 OR m.PayTypeID = @PayType)
        AND (ISNULL(@InvoiceType, -1) < 0 OR m.InvoiceType = @InvoiceType)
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
-- Opening-cash sessions in the period, with the time each was closed (NULL while open).
CREATE OR ALTER PROCEDURE dbo.SP_Report_BeginCash
    @FromDate datetime,
    @ToDate datetime,
    @PointID int = -1,
    @UserID int = -1,
    @BranchID int = -1
AS
BEGIN
    SET NOCOUNT ON;
    SELECT b.ID, b.OnDate, b.CashValue, b.UserID, u.UserName, b.PointID, p.ArName AS PointName,
        p.BranchID, br.ArName AS BranchName,
        (SELECT MIN(e.OnDate) FROM dbo.Tbl_EndCash e
         WHERE e.BeginID = b.ID
            OR (e.BeginID IS NULL AND e.PointID = b.PointID AND ISNULL(e.UserID, -1) = ISNULL(b.UserID, -1) AND e.OnDate >= b.OnDate)) AS ClosedAt
    FROM dbo.Tbl_BeginCash b
    LEFT JOIN dbo.Tbl_Gen_Users u ON u.ID = b.UserID
    LEFT JOIN dbo.Tbl_Points p ON p.ID = b.PointID
    LEFT JOIN dbo.Tbl_Branches br ON br.ID = p.BranchID
    WHERE b.OnDate >= @FromDate AND b.OnDate <= @ToDate
        AND (ISNULL(@PointID, -1) <= 0 OR b.PointID = @PointID)
        AND (ISNULL(@UserID, -1) <= 0 OR b.UserID = @UserID)
        AND (ISNULL(@BranchID, -1) <= 0 OR p.BranchID = @BranchID)
    ORDER BY b.OnDate;
END
GO
