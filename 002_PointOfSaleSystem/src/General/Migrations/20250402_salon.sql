-- Salon mode: appointments (working hours, bookings and their service lines), standard service
-- operations, and the barber history written at sale time.
-- Appointment TheStatus: 2 booked, 1 sold, 3 cancelled. Times are 24-hour text "HH:mm[:ss]".

IF OBJECT_ID(N'dbo.Tbl_AppointmentSettings', N'U') IS NULL
CREATE TABLE dbo.Tbl_AppointmentSettings (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    FromTime nvarchar(20) NOT NULL,
    ToTime nvarchar(20) NOT NULL,
    IsActive bit NOT NULL DEFAULT (1)
);
GO
IF OBJECT_ID(N'dbo.Tbl_Appointment', N'U') IS NULL
CREATE TABLE dbo.Tbl_Appointment (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    AppointmentDate datetime NOT NULL,
    barberID int NULL,
    AvalableTimeID int NULL,
    CustomerID int NULL,
    TheStatus int NOT NULL DEFAULT (2),
    FromTime nvarchar(20) NULL,
    ToTime nvarchar(20) NULL,
    TotalAppointmentMinute float NULL,
    CreatedAt datetime NOT NULL DEFAULT (GETDATE())
);
GO
-- Service lines of a booking (SInvoiceID = the appointment's ID), written by SP_DetailsInvoice.
IF OBJECT_ID(N'dbo.Tbl_AppointmentDetails', N'U') IS NULL
CREATE TABLE dbo.Tbl_AppointmentDetails (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    SInvoiceID int NOT NULL,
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
    IsReturnCheck bit NOT NULL DEFAULT (0),
    DisVal float NULL
);
GO
IF OBJECT_ID(N'dbo.Tbl_DefStandardOperations', N'U') IS NULL
CREATE TABLE dbo.Tbl_DefStandardOperations (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    ArDescription nvarchar(400) NOT NULL,
    EnDescription nvarchar(400) NULL,
    Ordered int NULL,
    IsActive bit NOT NULL DEFAULT (1),
    StandardImage varbinary(max) NULL,
    ServiceID int NULL,
    LocationText int NULL,
    Location int NULL,
    Width int NULL,
    hight int NULL,
    VideoPath nvarchar(1000) NULL
);
GO
IF OBJECT_ID(N'dbo.Tbl_BarberHistory', N'U') IS NULL
CREATE TABLE dbo.Tbl_BarberHistory (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    InvoiceID int NULL,
    UserID int NULL,
    FDate datetime NULL,
    TDate datetime NULL,
    HoldID nvarchar(100) NULL
);
GO
-- Minutes since midnight of a "HH:mm[:ss]" text.
CREATE OR ALTER FUNCTION dbo.FN_Appt_Minutes(@t nvarchar(20))
RETURNS int
AS
BEGIN
    IF @t IS NULL OR CHARINDEX(N':', @t) = 0 RETURN NULL;
    RETURN CAST(LEFT(@t, CHARINDEX(N':', @t) - 1) AS int) * 60 + CAST(SUBSTRING(@t, CHARINDEX(N':', @t) + 1, 2) AS int);
END
GO
-- "hh:mm AM" text of a minute of the day (the booking screen reads it back with "hh:mm tt").
CREATE OR ALTER FUNCTION dbo.FN_Appt_TimeText(@m int)
RETURNS nvarchar(10)
AS
BEGIN
    DECLARE @h int = (@m / 60) % 24;
    RETURN CONCAT(RIGHT(CONCAT(N'0', CASE WHEN @h % 12 = 0 THEN 12 ELSE @h % 12 END), 2), N':',
                  RIGHT(CONCAT(N'0', @m % 60), 2), CASE WHEN @h < 12 THEN N' AM' ELSE N' PM' END);
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_AppointmentSettings
    @Type nvarchar(50),
    @ID int = NULL,
    @FromTime nvarchar(20) = NULL,
    @ToTime nvarchar(20) = NULL,
    @IsActive bit = NULL,
    @ClassType nvarchar(50) = NULL,
    @Language int = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF (@Type = N'Insert' OR @Type = N'Update')
       AND (dbo.FN_Appt_Minutes(@FromTime) IS NULL OR dbo.FN_Appt_Minutes(@ToTime) IS NULL
            OR dbo.FN_Appt_Minutes(@ToTime) <= dbo.FN_Appt_Minutes(@FromTime))
        THROW 54001, N'وقت البداية يجب أن يسبق وقت النهاية.', 1;
    IF @Type = N'Insert'
    BEGIN
        INSERT INTO dbo.Tbl_AppointmentSettings (FromTime, ToTime, IsActive) VALUES (@FromTime, @ToTime, ISNULL(@IsActive, 1));
        SELECT CAST(SCOPE_IDENTITY() AS int);
        RETURN;
    END
    IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_AppointmentSettings SET FromTime = @FromTime, ToTime = @ToTime, IsActive = ISNULL(@IsActive, 1) WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'Delete'
    BEGIN
        DELETE FROM dbo.Tbl_AppointmentSettings WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'Select'
        SELECT ID, FromTime, ToTime, IsActive FROM dbo.Tbl_AppointmentSettings ORDER BY ID;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Appointment
    @Type nvarchar(50),
    @ID int = NULL,
    @AppointmentDate datetime = NULL,
    @barberID int = NULL,
    @AvalableTimeID int = NULL,
    @CustomerID int = NULL,
    @TheStatus int = NULL,
    @FromTime nvarchar(20) = NULL,
    @ToTime nvarchar(20) = NULL,
    @TotalAppointmentMinute float = NULL,
    @IsSales bit = 0,
    @ProductBarcode nvarchar(100) = NULL,
    @Language int = 0
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @day datetime = DATEADD(day, DATEDIFF(day, 0, @AppointmentDate), 0);
    IF @Type = N'Insert' OR @Type = N'Update'
    BEGIN
        IF ISNULL(@CustomerID, -1) <= 0 OR ISNULL(@barberID, -1) <= 0 OR ISNULL(@AvalableTimeID, -1) < 0
            THROW 54002, N'اختر العميل والحلاق والموعد.', 1;
        -- A barber can't be booked twice at the same time.
        IF EXISTS (SELECT 1 FROM dbo.Tbl_Appointment a
                   WHERE a.AppointmentDate >= @day AND a.AppointmentDate < DATEADD(day, 1, @day)
                     AND a.TheStatus <> 3 AND a.barberID = @barberID AND a.ID <> ISNULL(@ID, 0)
                     AND dbo.FN_Appt_Minutes(a.FromTime) < dbo.FN_Appt_Minutes(@ToTime)
                     AND dbo.FN_Appt_Minutes(a.ToTime) > dbo.FN_Appt_Minutes(@FromTime))
            THROW 54003, N'الحلاق محجوز في هذا الوقت.', 1;
        IF @Type = N'Insert'
        BEGIN
            INSERT INTO dbo.Tbl_Appointment (AppointmentDate, barberID, AvalableTimeID, CustomerID, TheStatus, FromTime, ToTime, TotalAppointmentMinute)
            VALUES (@day, @barberID, @AvalableTimeID, @CustomerID, ISNULL(@TheStatus, 2), @FromTime, @ToTime, @TotalAppointmentMinute);
            SELECT CAST(SCOPE_IDENTITY() AS int);
            RETURN;
        END
        UPDATE dbo.Tbl_Appointment SET AppointmentDate = @day, barberID = @barberID, AvalableTimeID = @AvalableTimeID,
            CustomerID = @CustomerID, TheStatus = ISNULL(@TheStatus, 2), FromTime = @FromTime, ToTime = @ToTime,
            TotalAppointmentMinute = @TotalAppointmentMinute
        WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    -- Status change: 3 cancels, 1 marks it sold.
    IF @Type = N'Cancel'
    BEGIN
        UPDATE dbo.Tbl_Appointment SET TheStatus = @TheStatus WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    -- Free slots of the day within the active working hours, as long as the booking's services
    -- (30 minutes when none), that overlap no booking of that day.
    IF @Type = N'SelectAvalableTime'
    BEGIN
        DECLARE @len int = CASE WHEN ISNULL(@TotalAppointmentMinute, 0) <= 0 THEN 30 ELSE CAST(@TotalAppointmentMinute AS int) END;
        DECLARE @slots TABLE (ID int, AvailableTime nvarchar(40));
        DECLARE @wid int = 0, @f int, @t int, @m int;
        WHILE EXISTS (SELECT 1 FROM dbo.Tbl_AppointmentSettings WHERE IsActive = 1 AND ID > @wid)
        BEGIN
            SELECT TOP (1) @wid = ID, @f = dbo.FN_Appt_Minutes(FromTime), @t = dbo.FN_Appt_Minutes(ToTime)
            FROM dbo.Tbl_AppointmentSettings WHERE IsActive = 1 AND ID > @wid ORDER BY ID;
            SET @m = @f;
            WHILE @m + @len <= @t
            BEGIN
                IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_Appointment a
                               WHERE a.AppointmentDate >= @day AND a.AppointmentDate < DATEADD(day, 1, @day) AND a.TheStatus <> 3
                                 AND dbo.FN_Appt_Minutes(a.FromTime) < @m + @len AND dbo.FN_Appt_Minutes(a.ToTime) > @m)
                   AND NOT EXISTS (SELECT 1 FROM @slots WHERE ID = @m)
                    INSERT INTO @slots (ID, AvailableTime) VALUES (@m, CONCAT(dbo.FN_Appt_TimeText(@m), N' - ', dbo.FN_Appt_TimeText(@m + @len)));
                SET @m = @m + @len;
            END
        END
        SELECT ID, AvailableTime FROM @slots ORDER BY ID;
        RETURN;
    END
    IF @Type = N'GetPeriodByProductBarcode'
    BEGIN
        SELECT ISNULL(p.WarnPeriods, 0) AS WarnPeriods FROM dbo.Tbl_Products p WHERE p.ProductBarcode = @ProductBarcode;
        RETURN;
    END
    -- One booking (@ID > 0) or the day's bookings, filtered by customer, barber and slot when given.
    IF @Type = N'FillTreeview' OR @Type = N'Select' OR @Type = N'SelectByID'
    BEGIN
        SELECT a.ID, a.CustomerID, a.AppointmentDate, a.barberID, a.AvalableTimeID, a.TheStatus, a.FromTime, a.ToTime,
            a.TotalAppointmentMinute,
            CONCAT(dbo.FN_Appt_TimeText(dbo.FN_Appt_Minutes(a.FromTime)), N' - ', dbo.FN_Appt_TimeText(dbo.FN_Appt_Minutes(a.ToTime)),
                   N'  ', ISNULL(c.CustName, N''), N' / ', ISNULL(u.UserName, N'')) AS AvailableTime,
            CONCAT(dbo.FN_Appt_TimeText(dbo.FN_Appt_Minutes(a.FromTime)), N' - ', dbo.FN_Appt_TimeText(dbo.FN_Appt_Minutes(a.ToTime))) AS AvailableTimewithoutItems,
            CASE a.TheStatus WHEN 3 THEN N'Red' WHEN 1 THEN N'Gry' ELSE N'Green' END AS Color,
            c.CustName, u.UserName AS BarberName
        FROM dbo.Tbl_Appointment a
        LEFT JOIN dbo.Tbl_Customers c ON c.ID = a.CustomerID
        LEFT JOIN dbo.Tbl_Gen_Users u ON u.ID = a.barberID
        WHERE (ISNULL(@ID, 0) > 0 AND a.ID = @ID)
           OR (ISNULL(@ID, 0) <= 0 AND (@Type = N'Select'
               OR (a.AppointmentDate >= @day AND a.AppointmentDate < DATEADD(day, 1, @day)
                   AND (ISNULL(@CustomerID, 0) <= 0 OR a.CustomerID = @CustomerID)
                   AND (ISNULL(@barberID, 0) <= 0 OR a.barberID = @barberID)
                   AND (ISNULL(@AvalableTimeID, 0) <= 0 OR a.AvalableTimeID = @AvalableTimeID)
                   AND (ISNULL(@IsSales, 0) = 0 OR a.TheStatus = 2))))
        ORDER BY a.AppointmentDate, dbo.FN_Appt_Minutes(a.FromTime), a.ID;
        RETURN;
    END
    -- The booking, then its service lines in the sales grid's shape (SInvoiceID -1: lines of a sale not yet saved).
    IF @Type = N'FillAppointmentMasterDetails'
    BEGIN
        SELECT a.ID, a.CustomerID, a.AppointmentDate, a.barberID, a.AvalableTimeID, a.TheStatus, a.FromTime, a.ToTime,
            a.TotalAppointmentMinute
        FROM dbo.Tbl_Appointment a WHERE a.ID = @ID;
        SELECT d.IsReturnCheck, ISNULL(p.ID, CAST(d.serial AS int)) AS ID, d.ProductBarcode,
            COALESCE(CASE WHEN @Language = 1 THEN NULLIF(p.ProductNameEn, N'') END, NULLIF(d.PtoductsDesc, N''), p.ProductNameAr, d.ProductBarcode) AS ItemName,
            d.SellPrice, d.Qty, ISNULL(d.ReurnQty, 0) AS ReurnQty, d.Total, d.TaxPer AS Tax, d.TaxValue, d.Cost, d.DiscountPer,
            d.DisVal, d.GroupID, CAST(-1 AS int) AS SInvoiceID, d.SPrintNo, d.SBranchID, d.Price, d.ProductCost, d.TaxPer,
            CAST(d.serial AS int) AS serial, d.PtoductsDesc, d.ServicePer, d.IndexRow, d.OfferQty, d.OfferPrice, d.Recycle
        FROM dbo.Tbl_AppointmentDetails d
        OUTER APPLY (SELECT TOP (1) pp.ID, pp.ProductNameAr, pp.ProductNameEn FROM dbo.Tbl_Products pp WHERE pp.ProductBarcode = d.ProductBarcode) p
        WHERE d.SInvoiceID = @ID
        ORDER BY d.IndexRow, d.ID;
    END
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_DefStandardOperations
    @Type nvarchar(50),
    @ID int = NULL,
    @ArDescription nvarchar(400) = NULL,
    @EnDescription nvarchar(400) = NULL,
    @Ordered int = NULL,
    @IsActive bit = NULL,
    @StandardImage varbinary(max) = NULL,
    @ServiceID int = NULL,
    @LocationText int = NULL,
    @Location int = NULL,
    @Width int = NULL,
    @hight int = NULL,
    @VideoPath nvarchar(1000) = NULL,
    @StrProducts nvarchar(max) = NULL,
    @Language int = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'CheckTaxIsExsist'
    BEGIN
        SELECT COUNT(*) FROM dbo.Tbl_DefStandardOperations WHERE ArDescription = @ArDescription;
        RETURN;
    END
    IF (@Type = N'Insert' OR @Type = N'Update') AND ISNULL(LTRIM(RTRIM(@ArDescription)), N'') = N''
        THROW 54004, N'أدخل اسم المهمة.', 1;
    -- The screen sends an empty array when the step has no picture; it is kept as no picture
    -- (an edit without a picture keeps the stored one: the list below carries no pictures).
    IF DATALENGTH(@StandardImage) = 0 SET @StandardImage = NULL;
    IF @Type = N'Insert'
    BEGIN
        INSERT INTO dbo.Tbl_DefStandardOperations (ArDescription, EnDescription, Ordered, IsActive, StandardImage, ServiceID,
            LocationText, Location, Width, hight, VideoPath)
        VALUES (@ArDescription, @EnDescription, @Ordered, ISNULL(@IsActive, 1), @StandardImage, @ServiceID,
            @LocationText, @Location, @Width, @hight, @VideoPath);
        SELECT CAST(SCOPE_IDENTITY() AS int);
        RETURN;
    END
    IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_DefStandardOperations SET ArDescription = @ArDescription, EnDescription = @EnDescription,
            Ordered = @Ordered, IsActive = ISNULL(@IsActive, 1), StandardImage = ISNULL(@StandardImage, StandardImage), ServiceID = @ServiceID,
            LocationText = @LocationText, Location = @Location, Width = @Width, hight = @hight, VideoPath = @VideoPath
        WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'Delete'
    BEGIN
        DELETE FROM dbo.Tbl_DefStandardOperations WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    -- All steps for the grid (no pictures: a NULL one cannot be drawn there under Mono), or one
    -- step, or the active steps of the given services ("3,7,9" product IDs) in order.
    IF @Type = N'Select'
    BEGIN
        SELECT s.ID, s.ArDescription, s.EnDescription,
            CASE WHEN @Language = 1 AND ISNULL(s.EnDescription, N'') <> N'' THEN s.EnDescription ELSE s.ArDescription END AS Descrip,
            s.Ordered, s.IsActive, s.ServiceID, s.LocationText, s.Location, s.Width, s.hight, s.VideoPath,
            p.ProductNameAr, p.ProductNameEn
        FROM dbo.Tbl_DefStandardOperations s
        LEFT JOIN dbo.Tbl_Products p ON p.ID = s.ServiceID
        ORDER BY s.ServiceID, s.Ordered, s.ID;
        RETURN;
    END
    SELECT s.ID, s.ArDescription, s.EnDescription, s.Ordered, s.IsActive, s.StandardImage, s.ServiceID, s.LocationText,
        s.Location, s.Width, s.hight, s.VideoPath, p.ProductNameAr, p.ProductNameEn
    FROM dbo.Tbl_DefStandardOperations s
    LEFT JOIN dbo.Tbl_Products p ON p.ID = s.ServiceID
    WHERE (@Type = N'SelectByID' AND s.ID = @ID)
       OR (@Type = N'SelectByStrProducts' AND s.IsActive = 1
           AND CHARINDEX(CONCAT(N',', s.ServiceID, N','), CONCAT(N',', REPLACE(@StrProducts, N' ', N''), N',')) > 0)
    ORDER BY s.ServiceID, s.Ordered, s.ID;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_BarberHistory
    @Type nvarchar(50),
    @InvoiceID int = NULL,
    @UserID int = NULL,
    @FDate datetime = NULL,
    @TDate datetime = NULL,
    @HoldID nvarchar(100) = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'Insert_BarberHistory'
    BEGIN
        -- The sales screen sends only the invoice and the chair: the barber and the service's
        -- start and end come from the chair's hold (Frm_StandardOperations / Frm_Disposables).
        INSERT INTO dbo.Tbl_BarberHistory (InvoiceID, UserID, FDate, TDate, HoldID)
        SELECT @InvoiceID, COALESCE(NULLIF(@UserID, 0), h.UserID),
            CASE WHEN @FDate > '19000101' THEN @FDate ELSE ISNULL(h.StartDate, GETDATE()) END,
            CASE WHEN @TDate > '19000101' THEN @TDate ELSE ISNULL(h.EndDate, GETDATE()) END, @HoldID
        FROM (SELECT 1 AS One) o LEFT JOIN dbo.Tbl_HoldInvoice h ON h.ID = @HoldID;
        SELECT CAST(SCOPE_IDENTITY() AS int);
        RETURN;
    END
    -- Services in the date range (whole days), by invoice, chair/table and barber when given.
    IF @Type = N'SearchBarberHistory'
    BEGIN
        SELECT CAST(b.ID AS nvarchar(20)) AS ID, b.InvoiceID, ISNULL(u.UserName, N'') AS UserName, b.FDate, b.TDate, b.HoldID,
            CAST(ISNULL((SELECT SUM(m.TotalValue) FROM dbo.Tbl_MasterInvoice m WHERE m.InvoiceID = b.InvoiceID), 0) AS float) AS TotalInv,
            CONCAT(DATEDIFF(minute, b.FDate, b.TDate), N' min') AS TimeDifference
        FROM dbo.Tbl_BarberHistory b
        LEFT JOIN dbo.Tbl_Gen_Users u ON u.ID = b.UserID
        WHERE (ISNULL(@InvoiceID, 0) <= 0 OR b.InvoiceID = @InvoiceID)
          AND (ISNULL(@HoldID, N'-1') = N'-1' OR b.HoldID = @HoldID)
          AND (ISNULL(@UserID, 0) <= 0 OR b.UserID = @UserID)
          AND (@FDate IS NULL OR b.FDate >= DATEADD(day, DATEDIFF(day, 0, @FDate), 0))
          AND (@TDate IS NULL OR b.FDate < DATEADD(day, DATEDIFF(day, 0, @TDate) + 1, 0))
        ORDER BY b.FDate, b.ID;
        SELECT TOP (1) ID, ArName, EnName, CompAddress, Phone, Fax, Website, Email, Logo, UnderTax, TaxNumber, TaxDate, StartWorkDate
        FROM dbo.Tbl_CompanyInformations ORDER BY ID;
    END
END
GO
