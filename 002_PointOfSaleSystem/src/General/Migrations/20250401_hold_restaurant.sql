-- Held sales and restaurant tables (Tbl_HoldInvoice: a table or a parked cart, keyed by its name),
-- their lines, names/notes of parked carts, table images, the kitchen journal, and delivery
-- dispatch (orders, drivers on shift).

IF OBJECT_ID(N'dbo.Tbl_HoldInvoice', N'U') IS NULL
CREATE TABLE dbo.Tbl_HoldInvoice (
    ID nvarchar(100) NOT NULL PRIMARY KEY,
    No int IDENTITY(1,1) NOT NULL,
    HoldStatus bit NOT NULL DEFAULT (0),
    StoreID int NULL,
    CustomerID int NULL,
    Total float NOT NULL DEFAULT (0),
    Color nvarchar(50) NULL,
    UserID int NULL,
    StartDate datetime NULL,
    EndDate datetime NULL,
    BranchID int NULL
);
GO
IF OBJECT_ID(N'dbo.Tbl_DetailsHold', N'U') IS NULL
CREATE TABLE dbo.Tbl_DetailsHold (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    SInvoiceID nvarchar(100) NOT NULL,
    SPrintNo int NULL,
    SBranchID int NULL,
    ProductBarcode nvarchar(100) NULL,
    Price float NULL,
    Qty float NULL,
    ProductCost float NULL,
    DiscountPer float NULL,
    TaxPer float NULL,
    TaxValue float NULL,
    serial float NULL,
    PtoductsDesc nvarchar(400) NULL,
    ServicePer float NULL,
    GroupID int NULL,
    SellPrice float NULL,
    IndexRow int NULL,
    OfferQty float NULL,
    OfferPrice float NULL,
    Total float NULL,
    Recycle bit NOT NULL DEFAULT (0),
    Cost float NULL,
    ReurnQty float NULL,
    DisVal float NULL
);
GO
IF OBJECT_ID(N'dbo.Tbl_HoldInfo', N'U') IS NULL
CREATE TABLE dbo.Tbl_HoldInfo (
    HoldID nvarchar(100) NOT NULL PRIMARY KEY,
    UserID int NULL,
    HeldAt datetime NOT NULL DEFAULT (GETDATE()),
    Title nvarchar(200) NULL,
    Note nvarchar(1000) NULL
);
GO
IF OBJECT_ID(N'dbo.Tbl_HoldTableImages', N'U') IS NULL
CREATE TABLE dbo.Tbl_HoldTableImages (
    HoldID nvarchar(100) NOT NULL PRIMARY KEY,
    Image varbinary(max) NULL,
    UpdatedAt datetime NULL
);
GO
IF OBJECT_ID(N'dbo.Tbl_KitchenSent', N'U') IS NULL
CREATE TABLE dbo.Tbl_KitchenSent (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    HoldID nvarchar(100) NOT NULL,
    ProductBarcode nvarchar(200) NOT NULL,
    ItemName nvarchar(400) NULL,
    GroupID int NULL,
    SentQty float NOT NULL DEFAULT (0)
);
GO
IF OBJECT_ID(N'dbo.Tbl_KitchenLog', N'U') IS NULL
CREATE TABLE dbo.Tbl_KitchenLog (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    HoldID nvarchar(100) NOT NULL,
    Kind nvarchar(20) NOT NULL,
    Body nvarchar(max) NULL,
    UserID int NULL,
    LoggedAt datetime NOT NULL DEFAULT (GETDATE())
);
GO
-- A delivery order (OrderNo = the sale's invoice number). Status 0 waiting, 1 out with a driver,
-- 2 delivered.
IF OBJECT_ID(N'dbo.Tbl_DriverDispatch', N'U') IS NULL
CREATE TABLE dbo.Tbl_DriverDispatch (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    OrderNo int NOT NULL,
    D_Address nvarchar(400) NULL,
    D_PhoneNo nvarchar(50) NULL,
    D_Date datetime NULL,
    D_Time nvarchar(50) NULL,
    D_OutTime datetime NULL,
    Status int NOT NULL DEFAULT (0),
    DriverID int NULL,
    DriverName nvarchar(200) NULL,
    NetTotal float NULL,
    CustID int NULL,
    CustName nvarchar(200) NULL
);
GO
-- Drivers on shift: Status 1 free, 2 out on delivery.
IF OBJECT_ID(N'dbo.Tbl_DriversAvailable', N'U') IS NULL
CREATE TABLE dbo.Tbl_DriversAvailable (
    DriverID int NOT NULL PRIMARY KEY,
    DriverName nvarchar(200) NULL,
    Status int NOT NULL DEFAULT (1),
    OnShiftAt datetime NOT NULL DEFAULT (GETDATE())
);
GO
CREATE OR ALTER PROCEDURE dbo.SP_HoldInvoice
    @Type nvarchar(50),
    @ID nvarchar(100) = NULL,
    @HoldStatus bit = NULL,
    @StoreID int = NULL,
    @CustomerID int = NULL,
    @Total float = NULL,
    @Color nvarchar(50) = NULL,
    @UserID int = NULL,
    @StartDate datetime = NULL,
    @EndDate datetime = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'Insert'
    BEGIN
        DECLARE @n int = 1;
        WHILE EXISTS (SELECT 1 FROM dbo.Tbl_HoldInvoice WHERE ID = CONCAT(N'Table ', @n)) SET @n = @n + 1;
        INSERT INTO dbo.Tbl_HoldInvoice (ID, HoldStatus, StoreID, CustomerID, Total, Color)
        VALUES (CONCAT(N'Table ', @n), ISNULL(@HoldStatus, 0), @StoreID, @CustomerID, ISNULL(@Total, 0), @Color);
        SELECT CONCAT(N'Table ', @n);
        RETURN;
    END
    -- Parks a cart on a table (busy) or frees it; a busy table keeps its first start time.
    IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_HoldInvoice SET HoldStatus = @HoldStatus, StoreID = @StoreID, CustomerID = @CustomerID,
            Total = ISNULL(@Total, 0), Color = ISNULL(@Color, Color),
            StartDate = CASE WHEN @HoldStatus = 1 THEN ISNULL(StartDate, GETDATE()) ELSE NULL END,
            EndDate = NULL,
            UserID = CASE WHEN @HoldStatus = 1 THEN UserID ELSE NULL END
        WHERE ID = @ID;
        SELECT @@ROWCOUNT;
        RETURN;
    END
    -- Tables only (parked retail carts have a Tbl_HoldInfo row).
    IF @Type = N'Select' OR @Type = N'SelectByStatus'
    BEGIN
        SELECT h.ID, h.No, h.HoldStatus, h.StoreID, h.CustomerID, h.Total, h.Color, h.UserID, h.StartDate, h.EndDate
        FROM dbo.Tbl_HoldInvoice h
        WHERE NOT EXISTS (SELECT 1 FROM dbo.Tbl_HoldInfo i WHERE i.HoldID = h.ID)
          AND (@Type = N'Select' OR h.HoldStatus = @HoldStatus)
        ORDER BY h.No;
        RETURN;
    END
    IF @Type = N'SelectByID' OR @Type = N'SelectByUserID'
    BEGIN
        SELECT h.ID, h.No, h.HoldStatus, h.StoreID, h.CustomerID, h.Total, h.Color, h.UserID, h.StartDate, h.EndDate
        FROM dbo.Tbl_HoldInvoice h
        WHERE (@Type = N'SelectByID' AND h.ID = @ID) OR (@Type = N'SelectByUserID' AND h.UserID = @UserID AND h.HoldStatus = 1)
        ORDER BY h.No;
        RETURN;
    END
    -- Salon: the barber and start of the service on a chair, then its end.
    IF @Type = N'UpdateStandardOperation'
    BEGIN
        UPDATE dbo.Tbl_HoldInvoice SET UserID = @UserID, StartDate = @StartDate, EndDate = NULL WHERE ID = @ID;
        SELECT @@ROWCOUNT;
        RETURN;
    END
    IF @Type = N'UpdateStandardOperationEndDate'
    BEGIN
        UPDATE dbo.Tbl_HoldInvoice SET EndDate = @EndDate WHERE ID = @ID;
        SELECT @@ROWCOUNT;
        RETURN;
    END
    -- Order ticket of a hold: its header, then its lines.
    IF @Type = N'PrintHold'
    BEGIN
        SELECT h.ID, h.No, h.Total, h.StoreID, h.CustomerID, h.StartDate FROM dbo.Tbl_HoldInvoice h WHERE h.ID = @ID;
        SELECT d.SInvoiceID, d.SPrintNo, d.SBranchID, d.ProductBarcode, d.Price, d.Qty, d.ProductCost, d.DiscountPer,
            d.TaxPer, d.TaxValue, d.serial, d.PtoductsDesc, d.ServicePer, d.GroupID, d.SellPrice, d.IndexRow,
            d.OfferQty, d.OfferPrice, d.Total, d.Recycle, d.Cost, d.ReurnQty, d.DisVal
        FROM dbo.Tbl_DetailsHold d WHERE d.SInvoiceID = @ID ORDER BY d.IndexRow, d.ID;
        RETURN;
    END
    -- System settings: the tables' name prefix. Free numbered tables ("Table 3", No 3) take the
    -- new prefix ("@ID 3"); named ones ("VIP") and busy ones stay; points and users follow.
    IF @Type = N'UpdateSetting'
    BEGIN
        DECLARE @p nvarchar(100) = LTRIM(RTRIM(@ID));
        IF ISNULL(@p, N'') = N'' BEGIN SELECT 0; RETURN; END
        DECLARE @map TABLE (OldID nvarchar(100), NewID nvarchar(100));
        INSERT INTO @map (OldID, NewID)
        SELECT h.ID, CONCAT(@p, N' ', h.No) FROM dbo.Tbl_HoldInvoice h
        WHERE h.HoldStatus = 0 AND h.ID LIKE CONCAT(N'% ', h.No) AND h.ID <> CONCAT(@p, N' ', h.No)
          AND NOT EXISTS (SELECT 1 FROM dbo.Tbl_HoldInfo i WHERE i.HoldID = h.ID)
          AND NOT EXISTS (SELECT 1 FROM dbo.Tbl_HoldInvoice o WHERE o.ID = CONCAT(@p, N' ', h.No));
        UPDATE h SET ID = m.NewID FROM dbo.Tbl_HoldInvoice h JOIN @map m ON m.OldID = h.ID;
        UPDATE t SET HoldID = m.NewID FROM dbo.Tbl_HoldTableImages t JOIN @map m ON m.OldID = t.HoldID;
        UPDATE t SET HoldID = m.NewID FROM dbo.Tbl_Points t JOIN @map m ON m.OldID = t.HoldID;
        UPDATE t SET HoldID = m.NewID FROM dbo.Tbl_Gen_Users t JOIN @map m ON m.OldID = t.HoldID;
        SELECT COUNT(*) FROM @map;
        RETURN;
    END
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_DetailsHold
    @Type nvarchar(50),
    @SInvoiceID nvarchar(100) = NULL,
    @SPrintNo int = NULL,
    @SBranchID int = NULL,
    @ProductBarcode nvarchar(100) = NULL,
    @Price float = NULL,
    @Qty float = NULL,
    @ProductCost float = NULL,
    @DiscountPer float = NULL,
    @TaxPer float = NULL,
    @TaxValue float = NULL,
    @serial float = NULL,
    @PtoductsDesc nvarchar(400) = NULL,
    @ServicePer float = NULL,
    @GroupID int = NULL,
    @SellPrice float = NULL,
    @IndexRow int = NULL,
    @OfferQty float = NULL,
    @OfferPrice float = NULL,
    @Total float = NULL,
    @Cost float = NULL,
    @ReurnQty float = NULL,
    @DisVal float = NULL,
    @Language int = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'Delete'
    BEGIN
        DELETE FROM dbo.Tbl_DetailsHold WHERE SInvoiceID = @SInvoiceID;
        SELECT @@ROWCOUNT;
        RETURN;
    END
    IF @Type = N'Update'
        DELETE FROM dbo.Tbl_DetailsHold WHERE SInvoiceID = @SInvoiceID AND IndexRow = @IndexRow;
    IF @Type = N'Insert' OR @Type = N'Update'
    BEGIN
        INSERT INTO dbo.Tbl_DetailsHold (SInvoiceID, SPrintNo, SBranchID, ProductBarcode, Price, Qty, ProductCost, DiscountPer,
            TaxPer, TaxValue, serial, PtoductsDesc, ServicePer, GroupID, SellPrice, IndexRow, OfferQty, OfferPrice, Total,
            Cost, ReurnQty, DisVal)
        VALUES (@SInvoiceID, @SPrintNo, @SBranchID, @ProductBarcode, @Price, @Qty, @ProductCost, @DiscountPer,
            @TaxPer, @TaxValue, @serial, @PtoductsDesc, @ServicePer, @GroupID, @SellPrice, @IndexRow, @OfferQty, @OfferPrice, @Total,
            @Cost, @ReurnQty, @DisVal);
        SELECT CAST(SCOPE_IDENTITY() AS int);
        RETURN;
    END
    -- The lines in the sales grid's shape; SInvoiceID -1 marks them as lines of a sale not yet saved.
    -- TaxMode is the line's tax-inclusive flag as the sales grid keeps it: the item's mode
    -- (1 inclusive, 2 exclusive), else setting 17 "Is Tax Inclusive" of the first point.
    IF @Type = N'GetDetailsByID' OR @Type = N'Select'
    BEGIN
        SELECT ISNULL(p.ID, CAST(d.serial AS int)) AS ID, d.ProductBarcode,
            COALESCE(CASE WHEN @Language = 1 THEN NULLIF(p.ProductNameEn, N'') END, NULLIF(d.PtoductsDesc, N''), p.ProductNameAr, d.ProductBarcode) AS ItemName,
            d.SellPrice, d.Qty, ISNULL(d.ReurnQty, 0) AS ReurnQty, d.Total, d.TaxPer AS Tax, d.TaxValue, d.Cost,
            d.DiscountPer, d.GroupID, CAST(-1 AS int) AS SInvoiceID, d.SPrintNo, d.SBranchID, d.Price, d.ProductCost,
            d.TaxPer, CAST(d.serial AS int) AS serial, d.PtoductsDesc, d.ServicePer, d.IndexRow, d.OfferQty, d.OfferPrice,
            d.Recycle, d.DisVal, CAST(CASE ISNULL(p.TaxMode, 0) WHEN 1 THEN 1 WHEN 2 THEN 0
                 ELSE CASE WHEN (SELECT TOP (1) s.Status FROM dbo.Tbl_ProgramSettings s WHERE s.ID = 17 ORDER BY s.PointNumber)
                                IN (N'1', N'True') THEN 1 ELSE 0 END END AS int) AS TaxMode
        FROM dbo.Tbl_DetailsHold d
        OUTER APPLY (SELECT TOP (1) pp.ID, pp.ProductNameAr, pp.ProductNameEn, pp.TaxMode FROM dbo.Tbl_Products pp
                     WHERE pp.ProductBarcode = d.ProductBarcode) p
        WHERE @Type = N'Select' OR d.SInvoiceID = @SInvoiceID
        ORDER BY d.IndexRow, d.ID;
    END
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_DriverDispatch
    @Type nvarchar(60),
    @ID int = NULL,
    @OrderNo nvarchar(50) = NULL,
    @BarcodeNo nvarchar(100) = NULL,
    @D_Address nvarchar(400) = NULL,
    @D_PhoneNo nvarchar(50) = NULL,
    @D_Date datetime = NULL,
    @D_Time nvarchar(50) = NULL,
    @D_OutTime datetime = NULL,
    @Status int = NULL,
    @DriverID int = NULL,
    @DriverName nvarchar(200) = NULL,
    @NetTotal float = NULL,
    @CustID int = NULL,
    @CustName nvarchar(200) = NULL
AS
BEGIN
    SET NOCOUNT ON;
    -- Items the reminder lists: every item of the order that is a known product.
    IF @Type = N'Get_ItemsByBarcodeNo'
    BEGIN
        SELECT COUNT(*) AS Flag FROM dbo.Tbl_Products WHERE ProductBarcode = @BarcodeNo;
        RETURN;
    END
    IF @Type = N'Get_DispatchItemsByOrderNo'
    BEGIN
        SELECT ISNULL(p.ID, 0) AS ID, d.ProductBarcode, d.ProductBarcode AS Item_Barcode,
            COALESCE(NULLIF(d.PtoductsDesc, N''), p.ProductNameAr, d.ProductBarcode) AS ItemName, d.Qty, d.Total AS Price
        FROM dbo.Tbl_DetailsInvoice d
        OUTER APPLY (SELECT TOP (1) pp.ID, pp.ProductNameAr FROM dbo.Tbl_Products pp WHERE pp.ProductBarcode = d.ProductBarcode) p
        WHERE d.SInvoiceID = CAST(@OrderNo AS int)
        ORDER BY d.IndexRow;
        RETURN;
    END
    -- Drivers are the active users of UserType 1 (driver on the users screen).
    IF @Type = N'GetDrivers'
    BEGIN
        SELECT u.ID, COALESCE(NULLIF(u.UserFullName, N''), u.UserName) AS DriverName
        FROM dbo.Tbl_Gen_Users u WHERE u.IsActive = 1 AND u.UserType = 1 ORDER BY u.ID;
        RETURN;
    END
    -- 0: the waiting orders, D_Time their minutes waiting (the board's timer keeps a time without
    -- ":" counting); 1: the drivers out, with their order count and time out.
    IF @Type = N'Get_DispatchDriversByStatus'
    BEGIN
        IF @Status = 1
            SELECT d.DriverID, MAX(d.DriverName) AS DriverName, COUNT(*) AS OrderCount, MIN(d.D_OutTime) AS D_OutTime
            FROM dbo.Tbl_DriverDispatch d WHERE d.Status = 1
            GROUP BY d.DriverID ORDER BY MIN(d.D_OutTime);
        ELSE
            SELECT d.ID, d.OrderNo, d.D_Address, DATEDIFF(minute, d.D_Date, GETDATE()) AS D_Time, d.D_Date, d.Status, d.DriverID, d.DriverName, d.D_OutTime,
                d.NetTotal, d.CustName, d.CustID, d.D_PhoneNo
            FROM dbo.Tbl_DriverDispatch d WHERE d.Status = @Status ORDER BY d.D_Date, d.ID;
        RETURN;
    END
    IF @Type = N'Get_DriversByStatus'
    BEGIN
        SELECT a.DriverID AS ID, a.DriverName FROM dbo.Tbl_DriversAvailable a WHERE a.Status = @Status ORDER BY a.OnShiftAt;
        RETURN;
    END
    IF @Type = N'UpdateDriverDispatch'
    BEGIN
        UPDATE dbo.Tbl_DriverDispatch SET D_OutTime = @D_OutTime, Status = @Status,
            DriverID = CASE WHEN @Status = 0 THEN NULL ELSE @DriverID END,
            DriverName = CASE WHEN @Status = 0 THEN NULL ELSE @DriverName END
        WHERE OrderNo = CAST(@OrderNo AS int);
        SELECT @@ROWCOUNT;
        RETURN;
    END
    IF @Type = N'InsertDriverDispatch'
    BEGIN
        INSERT INTO dbo.Tbl_DriverDispatch (OrderNo, D_Address, D_PhoneNo, D_Date, D_Time, Status, DriverID, DriverName, NetTotal, CustID, CustName)
        VALUES (CAST(@OrderNo AS int), @D_Address, @D_PhoneNo, ISNULL(@D_Date, GETDATE()), @D_Time, ISNULL(@Status, 0),
            NULLIF(@DriverID, 0), NULLIF(@DriverName, N''), @NetTotal, @CustID, @CustName);
        RETURN;
    END
    IF @Type = N'UpdateDriversAvailable'
    BEGIN
        UPDATE dbo.Tbl_DriversAvailable SET Status = @Status WHERE DriverID = @ID;
        SELECT @@ROWCOUNT;
        RETURN;
    END
    IF @Type = N'UpdateDriverID'
    BEGIN
        UPDATE dbo.Tbl_DriverDispatch SET DriverID = @DriverID WHERE OrderNo = CAST(@OrderNo AS int);
        SELECT @@ROWCOUNT;
        RETURN;
    END
    IF @Type = N'Get_Minuets'
    BEGIN
        SELECT DATEDIFF(minute, d.D_Date, GETDATE()) AS Total_mins
        FROM dbo.Tbl_DriverDispatch d WHERE d.OrderNo = CAST(@OrderNo AS int);
        RETURN;
    END
    IF @Type = N'Get_DispatchOutDriversByDriverID'
    BEGIN
        SELECT d.DriverID, d.OrderNo, d.D_Address, d.D_PhoneNo, d.NetTotal
        FROM dbo.Tbl_DriverDispatch d WHERE d.DriverID = @DriverID AND d.Status = 1
        ORDER BY d.D_OutTime, d.ID;
        RETURN;
    END
    IF @Type = N'Get_DispatchOutDriversByDriverIDandStatus'
    BEGIN
        SELECT COUNT(*) AS OrderCount FROM dbo.Tbl_DriverDispatch WHERE DriverID = @DriverID AND Status = @Status;
        RETURN;
    END
    IF @Type = N'InsertDriversAvailable'
    BEGIN
        IF EXISTS (SELECT 1 FROM dbo.Tbl_DriversAvailable WHERE DriverID = @ID)
            UPDATE dbo.Tbl_DriversAvailable SET DriverName = @DriverName, Status = @Status, OnShiftAt = GETDATE() WHERE DriverID = @ID;
        ELSE
            INSERT INTO dbo.Tbl_DriversAvailable (DriverID, DriverName, Status) VALUES (@ID, @DriverName, @Status);
    END
END
GO
