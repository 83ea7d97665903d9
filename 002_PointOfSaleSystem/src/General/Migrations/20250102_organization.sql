-- Company, branches, stores and points of sale. A new database gets one blank company, one
-- master branch, one store and one point: the first-run setup fills these rows in.
-- @Language: 0 = Arabic names, 1 = English names.

IF OBJECT_ID(N'dbo.Tbl_CompanyInformations', N'U') IS NULL
CREATE TABLE dbo.Tbl_CompanyInformations (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    ArName nvarchar(200) NULL,
    EnName nvarchar(200) NULL,
    CompAddress nvarchar(400) NULL,
    Phone nvarchar(50) NULL,
    Fax nvarchar(50) NULL,
    Website nvarchar(200) NULL,
    Email nvarchar(200) NULL,
    Logo varbinary(max) NULL,
    UnderTax bit NOT NULL DEFAULT (0),
    TaxNumber nvarchar(50) NULL,
    TaxDate datetime NULL,
    StartWorkDate datetime NULL,
    StartWork datetime NULL,
    EndWork datetime NULL
);
GO
IF OBJECT_ID(N'dbo.Tbl_Branches', N'U') IS NULL
CREATE TABLE dbo.Tbl_Branches (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    CompanyID int NULL,
    ArName nvarchar(200) NOT NULL,
    EnName nvarchar(200) NULL,
    Phone1 nvarchar(50) NULL,
    Phone2 nvarchar(50) NULL,
    Fax nvarchar(50) NULL,
    Address1 nvarchar(400) NULL,
    Notes nvarchar(1000) NULL,
    IsMaster bit NOT NULL DEFAULT (0),
    ServerName nvarchar(200) NULL,
    DBName nvarchar(200) NULL,
    DBPassword nvarchar(200) NULL,
    Ord int NULL,
    IsArchived bit NOT NULL DEFAULT (0),
    ArchivedAt datetime NULL,
    ArchivedBy int NULL
);
GO
IF OBJECT_ID(N'dbo.Tbl_Stores', N'U') IS NULL
CREATE TABLE dbo.Tbl_Stores (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    ArName nvarchar(200) NOT NULL,
    EnName nvarchar(200) NULL,
    Phone1 nvarchar(50) NULL,
    Phone2 nvarchar(50) NULL,
    Email nvarchar(200) NULL,
    Notes nvarchar(1000) NULL,
    IsMasterStore bit NOT NULL DEFAULT (0),
    IsMasterCasher bit NOT NULL DEFAULT (0),
    BranchID int NULL,
    IsArchived bit NOT NULL DEFAULT (0),
    ArchivedAt datetime NULL,
    ArchivedBy int NULL,
    ArchivedWithBranch bit NULL
);
GO
IF OBJECT_ID(N'dbo.Tbl_Points', N'U') IS NULL
CREATE TABLE dbo.Tbl_Points (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    ArName nvarchar(200) NOT NULL,
    EnName nvarchar(200) NULL,
    PointKey nvarchar(400) NULL,
    BranchID int NULL,
    HoldID nvarchar(100) NULL,
    TaxBaseUrl nvarchar(400) NULL,
    ClientId nvarchar(200) NULL,
    ClientSecret nvarchar(400) NULL,
    TaxRegistrationNo nvarchar(50) NULL,
    IncomeSourceSeq nvarchar(50) NULL,
    PointNo int NULL,
    MachineID nvarchar(64) NULL,
    IsArchived bit NOT NULL DEFAULT (0),
    ArchivedAt datetime NULL,
    ArchivedBy int NULL,
    ArchivedWithBranch bit NULL
);
GO
IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_CompanyInformations)
    INSERT INTO dbo.Tbl_CompanyInformations (ArName, EnName, UnderTax) VALUES (N'', N'', 0);
IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_Branches)
    INSERT INTO dbo.Tbl_Branches (CompanyID, ArName, EnName, IsMaster) VALUES (1, N'الفرع الرئيسي', N'Main branch', 1);
IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_Stores)
    INSERT INTO dbo.Tbl_Stores (ArName, EnName, IsMasterStore, IsMasterCasher, BranchID) VALUES (N'المستودع الرئيسي', N'Main store', 1, 1, 1);
IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_Points)
    INSERT INTO dbo.Tbl_Points (ArName, EnName, BranchID, PointNo) VALUES (N'نقطة البيع 1', N'Point of sale 1', 1, 1);
GO
-- The branch that rows without a branch belong to: the master branch, else the first live one.
CREATE OR ALTER FUNCTION dbo.FN_Branch_Default()
RETURNS int
AS
BEGIN
    DECLARE @id int;
    SELECT TOP (1) @id = ID FROM dbo.Tbl_Branches
    WHERE IsArchived = 0 ORDER BY IsMaster DESC, ID;
    RETURN ISNULL(@id, 1);
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_CompanyInformations
    @Type nvarchar(50),
    @ID int = NULL,
    @ArName nvarchar(200) = NULL,
    @EnName nvarchar(200) = NULL,
    @CompAddress nvarchar(400) = NULL,
    @Phone nvarchar(50) = NULL,
    @Fax nvarchar(50) = NULL,
    @Website nvarchar(200) = NULL,
    @Email nvarchar(200) = NULL,
    @Logo varbinary(max) = NULL,
    @UnderTax bit = 0,
    @TaxNumber nvarchar(50) = NULL,
    @TaxDate datetime = NULL,
    @StartWorkDate datetime = NULL,
    @StartWork datetime = NULL,
    @EndWork datetime = NULL,
    @Language int = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'Insert'
    BEGIN
        INSERT INTO dbo.Tbl_CompanyInformations (ArName, EnName, CompAddress, Phone, Fax, Website, Email, Logo,
            UnderTax, TaxNumber, TaxDate, StartWorkDate, StartWork, EndWork)
        VALUES (@ArName, @EnName, @CompAddress, @Phone, @Fax, @Website, @Email, @Logo,
            ISNULL(@UnderTax, 0), @TaxNumber, @TaxDate, @StartWorkDate, @StartWork, @EndWork);
        SELECT CAST(SCOPE_IDENTITY() AS int);
        RETURN;
    END
    IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_CompanyInformations SET ArName = @ArName, EnName = @EnName, CompAddress = @CompAddress,
            Phone = @Phone, Fax = @Fax, Website = @Website, Email = @Email, Logo = @Logo,
            UnderTax = ISNULL(@UnderTax, 0), TaxNumber = @TaxNumber, TaxDate = @TaxDate,
            StartWorkDate = @StartWorkDate, StartWork = @StartWork, EndWork = @EndWork
        WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'Delete'
    BEGIN
        DELETE FROM dbo.Tbl_CompanyInformations WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'CheckCompanyNameIsExsist'
    BEGIN
        SELECT COUNT(*) FROM dbo.Tbl_CompanyInformations WHERE ArName = @ArName;
        RETURN;
    END
    IF @Type = N'SelectFirstCompany'
        SELECT TOP (1) ID, ArName, EnName,
            CASE WHEN @Language = 1 AND ISNULL(EnName, N'') <> N'' THEN EnName ELSE ArName END AS CompanyName,
            CompAddress, Phone, Fax, Website, Email, Logo, UnderTax, TaxNumber, TaxDate,
            StartWorkDate, StartWork, EndWork
        FROM dbo.Tbl_CompanyInformations ORDER BY ID;
    ELSE IF @Type = N'Select' OR @Type = N'SelectByID'
        SELECT ID, ArName, EnName,
            CASE WHEN @Language = 1 AND ISNULL(EnName, N'') <> N'' THEN EnName ELSE ArName END AS CompanyName,
            CompAddress, Phone, Fax, Website, Email, Logo, UnderTax, TaxNumber, TaxDate,
            StartWorkDate, StartWork, EndWork
        FROM dbo.Tbl_CompanyInformations
        WHERE @Type = N'Select' OR ID = @ID
        ORDER BY ID;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Branches
    @Type nvarchar(50),
    @ID int = NULL,
    @CompanyID int = NULL,
    @ArName nvarchar(200) = NULL,
    @Phone1 nvarchar(50) = NULL,
    @Phone2 nvarchar(50) = NULL,
    @Fax nvarchar(50) = NULL,
    @Address1 nvarchar(400) = NULL,
    @Notes nvarchar(1000) = NULL,
    @IsMaster bit = 0,
    @ServerName nvarchar(200) = NULL,
    @DBName nvarchar(200) = NULL,
    @DBPassword nvarchar(200) = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'CheckBranchIsExsist'
    BEGIN
        SELECT COUNT(*) FROM dbo.Tbl_Branches WHERE ArName = @ArName AND IsArchived = 0;
        RETURN;
    END
    IF @Type = N'Insert'
    BEGIN
        DECLARE @new int;
        INSERT INTO dbo.Tbl_Branches (CompanyID, ArName, Phone1, Phone2, Fax, Address1, Notes, IsMaster, ServerName, DBName, DBPassword)
        VALUES (@CompanyID, @ArName, @Phone1, @Phone2, @Fax, @Address1, @Notes, ISNULL(@IsMaster, 0), @ServerName, @DBName, @DBPassword);
        SET @new = CAST(SCOPE_IDENTITY() AS int);
        IF ISNULL(@IsMaster, 0) = 1
            UPDATE dbo.Tbl_Branches SET IsMaster = 0 WHERE ID <> @new AND IsMaster = 1;
        SELECT @new;
        RETURN;
    END
    IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_Branches SET CompanyID = @CompanyID, ArName = @ArName, Phone1 = @Phone1, Phone2 = @Phone2,
            Fax = @Fax, Address1 = @Address1, Notes = @Notes, IsMaster = ISNULL(@IsMaster, 0),
            ServerName = @ServerName, DBName = @DBName, DBPassword = @DBPassword
        WHERE ID = @ID;
        IF ISNULL(@IsMaster, 0) = 1
            UPDATE dbo.Tbl_Branches SET IsMaster = 0 WHERE ID <> @ID AND IsMaster = 1;
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'Delete'
    BEGIN
        DELETE FROM dbo.Tbl_Branches WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'Select' OR @Type = N'SelectByID'
    BEGIN
        SELECT b.ID, b.ID AS MainID, b.ArName, b.EnName, b.ArName AS BranchName, b.CompanyID,
            c.ArName AS CompanyName, b.Phone1, b.Phone2, b.Fax, b.Address1, b.Notes, b.IsMaster,
            b.ServerName, b.DBName, b.DBPassword, b.IsArchived
        FROM dbo.Tbl_Branches b
        LEFT JOIN dbo.Tbl_CompanyInformations c ON c.ID = b.CompanyID
        WHERE @Type = N'Select' OR b.ID = @ID
        ORDER BY b.ID;
    END
END
GO
-- Gives a branch its own store and point of sale when it has none yet. The store is the branch's
-- main store (IsMasterStore); the cashier store (IsMasterCasher) stays one for the whole system.
CREATE OR ALTER PROCEDURE dbo.SP_Branch_Provision
    @BranchID int
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @name nvarchar(200), @storeId int, @pointId int;
    SELECT @name = ArName FROM dbo.Tbl_Branches WHERE ID = @BranchID;
    IF @name IS NULL
        THROW 50701, N'الفرع غير موجود.', 1;
    SELECT TOP (1) @storeId = ID FROM dbo.Tbl_Stores WHERE BranchID = @BranchID AND IsArchived = 0 ORDER BY ID;
    IF @storeId IS NULL
    BEGIN
        INSERT INTO dbo.Tbl_Stores (ArName, EnName, IsMasterStore, IsMasterCasher, BranchID)
        VALUES (N'مستودع ' + @name, N'Store ' + @name, 1, 0, @BranchID);
        SET @storeId = CAST(SCOPE_IDENTITY() AS int);
    END
    SELECT TOP (1) @pointId = ID FROM dbo.Tbl_Points WHERE BranchID = @BranchID AND IsArchived = 0 ORDER BY ID;
    IF @pointId IS NULL
    BEGIN
        INSERT INTO dbo.Tbl_Points (ArName, EnName, BranchID) VALUES (N'نقطة بيع ' + @name, N'Point ' + @name, @BranchID);
        SET @pointId = CAST(SCOPE_IDENTITY() AS int);
    END
    SELECT @storeId AS StoreID, @pointId AS PointID;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Points
    @Type nvarchar(50),
    @ID int = NULL,
    @ArName nvarchar(200) = NULL,
    @EnName nvarchar(200) = NULL,
    @PointKey nvarchar(400) = NULL,
    @BranchID int = NULL,
    @HoldID nvarchar(100) = NULL,
    @TaxBaseUrl nvarchar(400) = NULL,
    @ClientId nvarchar(200) = NULL,
    @ClientSecret nvarchar(400) = NULL,
    @TaxRegistrationNo nvarchar(50) = NULL,
    @IncomeSourceSeq nvarchar(50) = NULL,
    @Language int = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'CheckPointIsExsist'
    BEGIN
        SELECT COUNT(*) FROM dbo.Tbl_Points WHERE ArName = @ArName AND IsArchived = 0;
        RETURN;
    END
    IF @Type = N'Insert'
    BEGIN
        INSERT INTO dbo.Tbl_Points (ArName, EnName, PointKey, BranchID, HoldID, TaxBaseUrl, ClientId, ClientSecret, TaxRegistrationNo, IncomeSourceSeq)
        VALUES (@ArName, @EnName, @PointKey, @BranchID, @HoldID, @TaxBaseUrl, @ClientId, @ClientSecret, @TaxRegistrationNo, @IncomeSourceSeq);
        SELECT CAST(SCOPE_IDENTITY() AS int);
        RETURN;
    END
    IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_Points SET ArName = @ArName, EnName = @EnName, PointKey = @PointKey, BranchID = @BranchID,
            HoldID = @HoldID, TaxBaseUrl = @TaxBaseUrl, ClientId = @ClientId, ClientSecret = @ClientSecret,
            TaxRegistrationNo = @TaxRegistrationNo, IncomeSourceSeq = @IncomeSourceSeq
        WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'Delete'
    BEGIN
        DELETE FROM dbo.Tbl_Points WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'GetPOints'
    BEGIN
        SELECT p.ID, CASE WHEN @Language = 1 AND ISNULL(p.EnName, N'') <> N'' THEN p.EnName ELSE p.ArName END AS PointName,
            p.BranchID, p.IsArchived
        FROM dbo.Tbl_Points p ORDER BY p.ID;
        RETURN;
    END
    IF @Type = N'Select' OR @Type = N'SelectByID'
    BEGIN
        SELECT p.ID, p.ID AS MainID, p.ArName, p.EnName,
            CASE WHEN @Language = 1 AND ISNULL(p.EnName, N'') <> N'' THEN p.EnName ELSE p.ArName END AS PointName,
            p.PointKey, p.BranchID, b.ArName AS BranchName, p.HoldID, ISNULL(p.PointNo, p.ID) AS PointNo,
            p.MachineID, p.TaxBaseUrl, p.ClientId, p.ClientSecret, p.TaxRegistrationNo, p.IncomeSourceSeq, p.IsArchived
        FROM dbo.Tbl_Points p
        LEFT JOIN dbo.Tbl_Branches b ON b.ID = p.BranchID
        WHERE @Type = N'Select' OR p.ID = @ID
        ORDER BY p.ID;
    END
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Stores
    @Type nvarchar(50),
    @ID int = NULL,
    @ArName nvarchar(200) = NULL,
    @EnName nvarchar(200) = NULL,
    @Phone1 nvarchar(50) = NULL,
    @Phone2 nvarchar(50) = NULL,
    @Email nvarchar(200) = NULL,
    @Notes nvarchar(1000) = NULL,
    @IsMasterStore bit = 0,
    @IsMasterCasher bit = 0,
    @BranchID int = NULL,
    @Language int = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'CheckStoreIsExsist'
    BEGIN
        SELECT COUNT(*) FROM dbo.Tbl_Stores WHERE ArName = @ArName AND IsArchived = 0;
        RETURN;
    END
    IF @Type = N'Insert'
    BEGIN
        INSERT INTO dbo.Tbl_Stores (ArName, EnName, Phone1, Phone2, Email, Notes, IsMasterStore, IsMasterCasher, BranchID)
        VALUES (@ArName, @EnName, @Phone1, @Phone2, @Email, @Notes, ISNULL(@IsMasterStore, 0), ISNULL(@IsMasterCasher, 0), @BranchID);
        SELECT CAST(SCOPE_IDENTITY() AS int);
        RETURN;
    END
    IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_Stores SET ArName = @ArName, EnName = @EnName, Phone1 = @Phone1, Phone2 = @Phone2, Email = @Email,
            Notes = @Notes, IsMasterStore = ISNULL(@IsMasterStore, 0), IsMasterCasher = ISNULL(@IsMasterCasher, 0), BranchID = @BranchID
        WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'Delete'
    BEGIN
        DELETE FROM dbo.Tbl_Stores WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'Select' OR @Type = N'SelectByID' OR @Type = N'SelectByBranchID'
    BEGIN
        SELECT s.ID, s.ID AS MainID, s.ArName, s.EnName,
            CASE WHEN @Language = 1 AND ISNULL(s.EnName, N'') <> N'' THEN s.EnName ELSE s.ArName END AS StoreName,
            s.Phone1, s.Phone2, s.Email, s.Notes, s.IsMasterStore, s.IsMasterCasher, s.BranchID,
            b.ArName AS BranchName, s.IsArchived
        FROM dbo.Tbl_Stores s
        LEFT JOIN dbo.Tbl_Branches b ON b.ID = s.BranchID
        WHERE @Type = N'Select' OR (@Type = N'SelectByID' AND s.ID = @ID) OR (@Type = N'SelectByBranchID' AND s.BranchID = @BranchID)
        ORDER BY s.ID;
    END
END
GO
