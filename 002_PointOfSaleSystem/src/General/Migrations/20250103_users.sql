-- Users, user groups, permissions, PINs, login lock, shifts and check-in/out.
-- Rank of a user: 0 = owner (Tbl_UserRoles.IsOwner), otherwise the group type (1 admin,
-- 2 manager, 3 cashier), 4 for anyone else. A user may only manage users and groups of
-- the same or a lower rank (a higher number).

IF OBJECT_ID(N'dbo.UserGroups', N'U') IS NULL
CREATE TABLE dbo.UserGroups (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    TypeGroupID int NOT NULL,
    ArName nvarchar(100) NOT NULL,
    EnName nvarchar(100) NULL
);
GO
IF OBJECT_ID(N'dbo.Tbl_UserPermissions', N'U') IS NULL
CREATE TABLE dbo.Tbl_UserPermissions (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GroupUserID int NOT NULL,
    OpenDrawer bit NOT NULL DEFAULT (0),
    ChangeSalePrice bit NOT NULL DEFAULT (0),
    PrintSalesReport bit NOT NULL DEFAULT (0),
    ChangePermissions bit NOT NULL DEFAULT (0),
    ChangeinBillsSum bit NOT NULL DEFAULT (0),
    UpdateUsersPass bit NOT NULL DEFAULT (0),
    AllowRetrieve bit NOT NULL DEFAULT (0),
    PrintBills bit NOT NULL DEFAULT (0),
    UpdateBills bit NOT NULL DEFAULT (0),
    DiscountLimit float NOT NULL DEFAULT (0),
    DiscountLimitVal float NOT NULL DEFAULT (0),
    AllowItemsPassword bit NOT NULL DEFAULT (0),
    ItemsPassword nvarchar(200) NULL,
    AllowExitSys bit NOT NULL DEFAULT (0),
    ExitSys nvarchar(200) NULL,
    AllowOpenCash bit NOT NULL DEFAULT (0),
    OpenCash nvarchar(200) NULL,
    AllowHold bit NOT NULL DEFAULT (0),
    Hold nvarchar(200) NULL,
    OpenBalVal float NOT NULL DEFAULT (0)
);
GO
IF OBJECT_ID(N'dbo.Tbl_ScreenPermissions', N'U') IS NULL
CREATE TABLE dbo.Tbl_ScreenPermissions (
    GroupUserID int NOT NULL,
    ScreenKey nvarchar(100) NOT NULL,
    CanView bit NOT NULL DEFAULT (1),
    CanAdd bit NOT NULL DEFAULT (1),
    CanEdit bit NOT NULL DEFAULT (1),
    CanDelete bit NOT NULL DEFAULT (1),
    CanPrint bit NOT NULL DEFAULT (1),
    PRIMARY KEY (GroupUserID, ScreenKey)
);
GO
IF OBJECT_ID(N'dbo.Tbl_ShiftWork', N'U') IS NULL
CREATE TABLE dbo.Tbl_ShiftWork (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    ArName nvarchar(100) NOT NULL,
    EnName nvarchar(100) NULL,
    StartShift datetime NOT NULL,
    EndShift datetime NOT NULL
);
GO
IF OBJECT_ID(N'dbo.Tbl_Gen_Users', N'U') IS NULL
CREATE TABLE dbo.Tbl_Gen_Users (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    UserName nvarchar(100) NOT NULL,
    UserPass nvarchar(400) NOT NULL DEFAULT (N''),
    UserFullName nvarchar(200) NOT NULL DEFAULT (N''),
    UserGroup int NULL,
    IsActive bit NOT NULL DEFAULT (1),
    UserLanguage int NULL,
    ShiftWorkID int NULL,
    PhoneNo nvarchar(50) NULL,
    CardNo nvarchar(100) NULL,
    HiredDate datetime NULL,
    UserType int NOT NULL DEFAULT (0),
    HoldID nvarchar(100) NULL,
    UserImg varbinary(max) NULL,
    Color nvarchar(50) NULL,
    TextColor nvarchar(50) NULL,
    BranchID int NULL
);
GO
IF OBJECT_ID(N'dbo.Tbl_UserRoles', N'U') IS NULL
CREATE TABLE dbo.Tbl_UserRoles (
    UserID int NOT NULL PRIMARY KEY,
    IsOwner bit NOT NULL DEFAULT (0)
);
GO
IF OBJECT_ID(N'dbo.Tbl_UserBranches', N'U') IS NULL
CREATE TABLE dbo.Tbl_UserBranches (
    UserID int NOT NULL,
    BranchID int NOT NULL,
    PRIMARY KEY (UserID, BranchID)
);
GO
-- One PIN per user, kept in the user's home branch; PinHash = FN_Login_PinHash(BranchID, pin).
IF OBJECT_ID(N'dbo.Tbl_UserPins', N'U') IS NULL
CREATE TABLE dbo.Tbl_UserPins (
    UserID int NOT NULL,
    BranchID int NOT NULL,
    PinHash varbinary(32) NOT NULL,
    SetBy int NULL,
    SetAt datetime NOT NULL DEFAULT (GETDATE()),
    PRIMARY KEY (UserID, BranchID)
);
GO
IF OBJECT_ID(N'dbo.Tbl_LoginLock', N'U') IS NULL
CREATE TABLE dbo.Tbl_LoginLock (
    LockKey nvarchar(200) NOT NULL PRIMARY KEY,
    Fails int NOT NULL DEFAULT (0),
    LastFailAt datetime NULL,
    LockedUntil datetime NULL
);
GO
IF OBJECT_ID(N'dbo.Tbl_UserInOut', N'U') IS NULL
CREATE TABLE dbo.Tbl_UserInOut (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    UserId int NOT NULL,
    TodayDate datetime NULL,
    ActionDate datetime NULL,
    ActionTime datetime NULL,
    InOrOut int NOT NULL
);
GO
-- Two starting groups (administrators, cashiers) with their legacy permission rows, and the
-- owner's account: inactive and without a password until the first-run setup names it.
IF NOT EXISTS (SELECT 1 FROM dbo.UserGroups)
BEGIN
    INSERT INTO dbo.UserGroups (TypeGroupID, ArName, EnName) VALUES (1, N'مدير النظام', N'Administrators');
    INSERT INTO dbo.UserGroups (TypeGroupID, ArName, EnName) VALUES (3, N'الكاشير', N'Cashiers');
END
-- Exit, drawer and hold start unprotected: each asks a password only once Frm_Users sets one with it.
IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_UserPermissions)
BEGIN
    INSERT INTO dbo.Tbl_UserPermissions (GroupUserID, OpenDrawer, ChangeSalePrice, PrintSalesReport, ChangePermissions,
        ChangeinBillsSum, UpdateUsersPass, AllowRetrieve, PrintBills, UpdateBills, DiscountLimit, DiscountLimitVal,
        AllowItemsPassword, AllowExitSys, AllowOpenCash, AllowHold, OpenBalVal)
    VALUES (1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 100, 0, 0, 0, 0, 0, 0);
    INSERT INTO dbo.Tbl_UserPermissions (GroupUserID, OpenDrawer, ChangeSalePrice, PrintSalesReport, ChangePermissions,
        ChangeinBillsSum, UpdateUsersPass, AllowRetrieve, PrintBills, UpdateBills, DiscountLimit, DiscountLimitVal,
        AllowItemsPassword, AllowExitSys, AllowOpenCash, AllowHold, OpenBalVal)
    VALUES (2, 1, 0, 0, 0, 0, 0, 0, 1, 0, 0, 0, 0, 0, 0, 0, 0);
END
IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_Gen_Users)
BEGIN
    INSERT INTO dbo.Tbl_Gen_Users (UserName, UserPass, UserFullName, UserGroup, IsActive, UserLanguage, UserType)
    VALUES (N'المدير', N'', N'المالك', 1, 0, 1, 0);
    INSERT INTO dbo.Tbl_UserRoles (UserID, IsOwner) VALUES (CAST(SCOPE_IDENTITY() AS int), 1);
END
GO
CREATE OR ALTER FUNCTION dbo.FN_User_Rank(@UserID int)
RETURNS int
AS
BEGIN
    DECLARE @t int;
    IF EXISTS (SELECT 1 FROM dbo.Tbl_UserRoles WHERE UserID = @UserID AND IsOwner = 1)
        RETURN 0;
    SELECT @t = g.TypeGroupID FROM dbo.Tbl_Gen_Users u JOIN dbo.UserGroups g ON g.ID = u.UserGroup WHERE u.ID = @UserID;
    IF @t IS NULL OR @t < 1 OR @t > 3
        RETURN 4;
    RETURN @t;
END
GO
-- 1 when the user may work in the branch: owners and users without a home branch everywhere,
-- others in their home branch and the extra branches of Tbl_UserBranches.
CREATE OR ALTER FUNCTION dbo.FN_User_InBranch(@UserID int, @BranchID int)
RETURNS bit
AS
BEGIN
    DECLARE @home int;
    SELECT @home = ISNULL(BranchID, 0) FROM dbo.Tbl_Gen_Users WHERE ID = @UserID;
    IF @home IS NULL
        RETURN 0;
    IF @home = 0 OR @home = @BranchID
        RETURN 1;
    IF EXISTS (SELECT 1 FROM dbo.Tbl_UserRoles WHERE UserID = @UserID AND IsOwner = 1)
        RETURN 1;
    IF EXISTS (SELECT 1 FROM dbo.Tbl_UserBranches WHERE UserID = @UserID AND BranchID = @BranchID)
        RETURN 1;
    RETURN 0;
END
GO
CREATE OR ALTER FUNCTION dbo.FN_Login_PinHash(@BranchID int, @Pin nvarchar(10))
RETURNS varbinary(32)
AS
BEGIN
    RETURN HASHBYTES('SHA2_256', N'DeepPOS.Pin:' + CAST(@BranchID AS nvarchar(12)) + N':' + @Pin);
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Gen_Users
    @Type nvarchar(60),
    @ID int = NULL,
    @UserName nvarchar(100) = NULL,
    @UserPass nvarchar(400) = NULL,
    @UserFullName nvarchar(200) = NULL,
    @UserGroup int = NULL,
    @IsActive bit = 1,
    @UserLanguage int = NULL,
    @ShiftWorkID int = NULL,
    @PhoneNo nvarchar(50) = NULL,
    @CardNo nvarchar(100) = NULL,
    @HiredDate datetime = NULL,
    @UserType int = 0,
    @HoldID nvarchar(100) = NULL,
    @UserImg varbinary(max) = NULL,
    @Color nvarchar(50) = NULL,
    @TextColor nvarchar(50) = NULL,
    @BranchID int = NULL,
    @thetime datetime = NULL,
    @Point_Number int = 1,
    @PointNumber int = 1,
    @StartDateCode nvarchar(400) = NULL,
    @LastWorktDateCode nvarchar(400) = NULL,
    @ActivationCode nvarchar(400) = NULL,
    @RemittnaceCode nvarchar(400) = NULL,
    @IsTrial bit = NULL,
    @Date datetime = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'Insert'
    BEGIN
        IF EXISTS (SELECT 1 FROM dbo.Tbl_Gen_Users WHERE UserName = @UserName)
            THROW 50760, N'اسم المستخدم مستعمل لمستخدم آخر — اختر اسماً غيره.', 1;
        INSERT INTO dbo.Tbl_Gen_Users (UserName, UserPass, UserFullName, UserGroup, IsActive, UserLanguage, ShiftWorkID,
            PhoneNo, CardNo, HiredDate, UserType, HoldID, UserImg, Color, TextColor, BranchID)
        VALUES (@UserName, ISNULL(@UserPass, N''), ISNULL(@UserFullName, N''), @UserGroup, ISNULL(@IsActive, 1), @UserLanguage,
            NULLIF(@ShiftWorkID, 0), @PhoneNo, @CardNo, @HiredDate, ISNULL(@UserType, 0), @HoldID, @UserImg, @Color, @TextColor,
            NULLIF(@BranchID, 0));
        SELECT CAST(SCOPE_IDENTITY() AS int);
        RETURN;
    END
    IF @Type = N'Update'
    BEGIN
        IF EXISTS (SELECT 1 FROM dbo.Tbl_Gen_Users WHERE UserName = @UserName AND ID <> @ID)
            THROW 50760, N'اسم المستخدم مستعمل لمستخدم آخر — اختر اسماً غيره.', 1;
        UPDATE dbo.Tbl_Gen_Users SET UserName = @UserName, UserPass = ISNULL(@UserPass, UserPass),
            UserFullName = ISNULL(@UserFullName, N''), UserGroup = @UserGroup, IsActive = ISNULL(@IsActive, 1),
            UserLanguage = @UserLanguage, ShiftWorkID = NULLIF(@ShiftWorkID, 0), PhoneNo = @PhoneNo, CardNo = @CardNo,
            HiredDate = @HiredDate, UserType = ISNULL(@UserType, 0), HoldID = @HoldID, UserImg = @UserImg,
            Color = @Color, TextColor = @TextColor, BranchID = NULLIF(@BranchID, 0)
        WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'Delete'
    BEGIN
        DELETE FROM dbo.Tbl_UserPins WHERE UserID = @ID;
        DELETE FROM dbo.Tbl_UserBranches WHERE UserID = @ID;
        DELETE FROM dbo.Tbl_UserRoles WHERE UserID = @ID;
        DELETE FROM dbo.Tbl_Gen_Users WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'Select' OR @Type = N'SelectByID' OR @Type = N'GetuserByusergroup'
    BEGIN
        SELECT u.ID, u.UserName, u.UserPass, u.UserFullName, u.UserGroup, g.ArName AS GroupName, u.IsActive,
            u.UserLanguage, u.ShiftWorkID, u.PhoneNo, u.CardNo, u.HiredDate, u.UserType, u.HoldID, u.UserImg,
            u.Color, u.TextColor, u.BranchID
        FROM dbo.Tbl_Gen_Users u
        LEFT JOIN dbo.UserGroups g ON g.ID = u.UserGroup
        WHERE @Type = N'Select' OR (@Type = N'SelectByID' AND u.ID = @ID)
            OR (@Type = N'GetuserByusergroup' AND u.UserGroup = @UserGroup)
        ORDER BY u.ID;
        RETURN;
    END
    IF @Type = N'CheckuserNameIsExsist'
    BEGIN
        SELECT COUNT(*) FROM dbo.Tbl_Gen_Users WHERE UserName = @UserName;
        RETURN;
    END
    IF @Type = N'GetAllUsers'
    BEGIN
        SELECT ID, UserName, UserFullName, IsActive FROM dbo.Tbl_Gen_Users ORDER BY UserName;
        RETURN;
    END
    IF @Type = N'GetUsersIsActive'
    BEGIN
        SELECT ID, UserName, UserFullName, Color, TextColor, UserImg, BranchID
        FROM dbo.Tbl_Gen_Users WHERE IsActive = 1 ORDER BY ID;
        RETURN;
    END
    IF @Type = N'GetUsersWithUserType'
    BEGIN
        SELECT ID, UserName, UserFullName FROM dbo.Tbl_Gen_Users
        WHERE IsActive = 1 AND UserType = @UserType ORDER BY UserName;
        RETURN;
    END
    IF @Type = N'ChechUserNamePassAndCardNo'
    BEGIN
        SELECT ID, UserName, UserFullName, UserGroup, Color, TextColor, UserLanguage, BranchID
        FROM dbo.Tbl_Gen_Users
        WHERE ID = @ID AND IsActive = 1 AND UserPass <> N''
            AND CAST(UserPass AS varbinary(800)) = CAST(@UserPass AS varbinary(800));
        RETURN;
    END
    IF @Type = N'GetUserPermissionsAndGroupByUser'
    BEGIN
        SELECT u.ID, u.UserName, u.UserType, u.UserGroup, g.TypeGroupID AS UG_TypeGroupID, g.ArName AS GroupName,
            p.ID AS PermissionID
        FROM dbo.Tbl_Gen_Users u
        JOIN dbo.UserGroups g ON g.ID = u.UserGroup
        LEFT JOIN dbo.Tbl_UserPermissions p ON p.GroupUserID = g.ID
        WHERE u.ID = @ID;
        RETURN;
    END
    IF @Type = N'GetUserbyUserPermitionandGroub'
    BEGIN
        SELECT u.ID, u.UserName, u.UserGroup,
            ISNULL(p.OpenDrawer, 0) AS OpenDrawer, ISNULL(p.ChangeSalePrice, 0) AS ChangeSalePrice,
            ISNULL(p.PrintSalesReport, 0) AS PrintSalesReport, ISNULL(p.ChangePermissions, 0) AS ChangePermissions,
            ISNULL(p.ChangeinBillsSum, 0) AS ChangeinBillsSum, ISNULL(p.UpdateUsersPass, 0) AS UpdateUsersPass,
            ISNULL(p.AllowRetrieve, 0) AS AllowRetrieve, ISNULL(p.PrintBills, 0) AS PrintBills,
            ISNULL(p.UpdateBills, 0) AS UpdateBills, ISNULL(p.DiscountLimit, 0) AS DiscountLimit,
            ISNULL(p.DiscountLimitVal, 0) AS DiscountLimitVal, ISNULL(p.AllowItemsPassword, 0) AS AllowItemsPassword,
            ISNULL(p.ItemsPassword, N'') AS ItemsPassword, ISNULL(p.AllowExitSys, 0) AS AllowExitSys,
            ISNULL(p.ExitSys, N'') AS ExitSys, ISNULL(p.AllowOpenCash, 0) AS AllowOpenCash,
            ISNULL(p.OpenCash, N'') AS OpenCash, ISNULL(p.AllowHold, 0) AS AllowHold, ISNULL(p.Hold, N'') AS Hold,
            ISNULL(p.OpenBalVal, 0) AS OpenBalVal
        FROM dbo.Tbl_Gen_Users u
        LEFT JOIN dbo.Tbl_UserPermissions p ON p.GroupUserID = u.UserGroup
        WHERE u.ID = @ID;
        RETURN;
    END
    IF @Type = N'GetShift'
    BEGIN
        DECLARE @now int, @s int, @e int, @start datetime, @end datetime;
        SELECT @start = s.StartShift, @end = s.EndShift
        FROM dbo.Tbl_Gen_Users u JOIN dbo.Tbl_ShiftWork s ON s.ID = u.ShiftWorkID
        WHERE u.ID = @ID;
        IF @start IS NULL
            RETURN;
        SET @thetime = ISNULL(@thetime, GETDATE());
        SET @now = DATEPART(HOUR, @thetime) * 3600 + DATEPART(MINUTE, @thetime) * 60 + DATEPART(SECOND, @thetime);
        SET @s = DATEPART(HOUR, @start) * 3600 + DATEPART(MINUTE, @start) * 60 + DATEPART(SECOND, @start);
        SET @e = DATEPART(HOUR, @end) * 3600 + DATEPART(MINUTE, @end) * 60 + DATEPART(SECOND, @end);
        SELECT @start AS StartShift, @end AS EndShift,
            CASE WHEN (@s <= @e AND @now >= @s AND @now <= @e) OR (@s > @e AND (@now >= @s OR @now <= @e))
                 THEN 1 ELSE 0 END AS R;
        RETURN;
    END
    IF @Type = N'AuthorityToUseTheProgramInformation'
    BEGIN
        SELECT Point_Number, MainCode, PointKey, IsTrial, ActivationCode, LastWorktDateCode, StartDateCode, RemittanceCode
        FROM dbo.AuthorityToUseTheProgram WHERE Point_Number = @Point_Number;
        RETURN;
    END
    IF @Type = N'AddFirstDateWorkToAuthority'
    BEGIN
        IF NOT EXISTS (SELECT 1 FROM dbo.AuthorityToUseTheProgram WHERE Point_Number = @Point_Number)
            INSERT INTO dbo.AuthorityToUseTheProgram (Point_Number) VALUES (@Point_Number);
        UPDATE dbo.AuthorityToUseTheProgram SET StartDateCode = @StartDateCode WHERE Point_Number = @Point_Number;
        SELECT 1;
        RETURN;
    END
    IF @Type = N'UpdateTheLastRunDate'
    BEGIN
        UPDATE dbo.AuthorityToUseTheProgram SET LastWorktDateCode = @LastWorktDateCode WHERE Point_Number = @Point_Number;
        SELECT CASE WHEN @@ROWCOUNT > 0 THEN 1 ELSE 0 END;
        RETURN;
    END
    IF @Type = N'UpdatePointInformationAndActiveIt'
    BEGIN
        IF NOT EXISTS (SELECT 1 FROM dbo.AuthorityToUseTheProgram WHERE Point_Number = @Point_Number)
            INSERT INTO dbo.AuthorityToUseTheProgram (Point_Number) VALUES (@Point_Number);
        UPDATE dbo.AuthorityToUseTheProgram SET LastWorktDateCode = @LastWorktDateCode, ActivationCode = @ActivationCode,
            RemittanceCode = @RemittnaceCode, StartDateCode = @StartDateCode, IsTrial = @IsTrial
        WHERE Point_Number = @Point_Number;
        RETURN;
    END
    IF @Type = N'nCountOfRecordOfRemittanceCode'
    BEGIN
        SELECT COUNT(*) FROM dbo.Tbl_RemittanceCodes WHERE PointNumber = @PointNumber AND RemittanceCode = @RemittnaceCode;
        RETURN;
    END
    IF @Type = N'AddNewRemittanceCodeToHistor'
    BEGIN
        INSERT INTO dbo.Tbl_RemittanceCodes (PointNumber, RemittanceCode, AddedOn) VALUES (@PointNumber, @RemittnaceCode, @Date);
        RETURN;
    END
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Users_ListVisible
    @ViewerID int = 0,
    @UserGroup int = NULL,
    @UserType int = NULL,
    @ActiveOnly bit = 0
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @vr int = 0, @vb int = 0;
    IF @ViewerID > 0
    BEGIN
        SET @vr = dbo.FN_User_Rank(@ViewerID);
        SELECT @vb = ISNULL(BranchID, 0) FROM dbo.Tbl_Gen_Users WHERE ID = @ViewerID;
    END
    SELECT u.ID, u.UserName, u.UserFullName, u.UserGroup, g.ArName AS GroupName, u.UserType, u.IsActive, u.BranchID
    FROM dbo.Tbl_Gen_Users u
    LEFT JOIN dbo.UserGroups g ON g.ID = u.UserGroup
    WHERE (u.ID = @ViewerID OR dbo.FN_User_Rank(u.ID) >= @vr)
        AND (@vr <= 1 OR @vb = 0 OR dbo.FN_User_InBranch(u.ID, @vb) = 1)
        AND (@UserGroup IS NULL OR u.UserGroup = @UserGroup)
        AND (@UserType IS NULL OR u.UserType = @UserType)
        AND (ISNULL(@ActiveOnly, 0) = 0 OR u.IsActive = 1)
    ORDER BY u.UserName;
END
GO
-- Refuses (error 5077x) what the viewer may not do to a user; returns nothing otherwise.
CREATE OR ALTER PROCEDURE dbo.SP_Users_AssertEdit
    @ViewerID int = 0,
    @TargetID int = NULL,
    @GroupID int = NULL,
    @Delete bit = 0
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @vr int, @tr int, @gr int;
    IF @Delete = 1 AND @TargetID IS NOT NULL
    BEGIN
        IF @TargetID = @ViewerID
            THROW 50771, N'لا يمكنك حذف حسابك الذي دخلت به.', 1;
        IF dbo.FN_User_Rank(@TargetID) = 0
           AND NOT EXISTS (SELECT 1 FROM dbo.Tbl_UserRoles WHERE IsOwner = 1 AND UserID <> @TargetID)
            THROW 50773, N'لا يمكن حذف آخر مالك للشركة.', 1;
    END
    IF ISNULL(@ViewerID, 0) <= 0
        RETURN;
    SET @vr = dbo.FN_User_Rank(@ViewerID);
    IF @TargetID IS NOT NULL AND @TargetID <> @ViewerID
    BEGIN
        SET @tr = dbo.FN_User_Rank(@TargetID);
        IF @tr < @vr
            THROW 50772, N'لا تملك صلاحية على مستخدم أعلى منك رتبة.', 1;
    END
    IF @GroupID IS NOT NULL
    BEGIN
        SELECT @gr = TypeGroupID FROM dbo.UserGroups WHERE ID = @GroupID;
        IF @gr IS NOT NULL AND @gr < @vr
            THROW 50774, N'لا يمكنك منح مجموعة أعلى من رتبتك.', 1;
    END
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_User_Role
    @UserID int
AS
BEGIN
    SET NOCOUNT ON;
    SELECT ID AS UserID, dbo.FN_User_Rank(ID) AS UserRank FROM dbo.Tbl_Gen_Users WHERE ID = @UserID;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_UserOwner_Set
    @ViewerID int = 0,
    @UserID int,
    @IsOwner bit
AS
BEGIN
    SET NOCOUNT ON;
    IF ISNULL(@ViewerID, 0) > 0 AND dbo.FN_User_Rank(@ViewerID) <> 0
        THROW 50776, N'تعيين المالك أو إلغاؤه للمالك وحده.', 1;
    IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_Gen_Users WHERE ID = @UserID)
        THROW 50780, N'المستخدم غير موجود.', 1;
    IF @IsOwner = 0 AND NOT EXISTS (SELECT 1 FROM dbo.Tbl_UserRoles WHERE IsOwner = 1 AND UserID <> @UserID)
        THROW 50773, N'لا بدّ أن يبقى للشركة مالك واحد على الأقل.', 1;
    IF EXISTS (SELECT 1 FROM dbo.Tbl_UserRoles WHERE UserID = @UserID)
        UPDATE dbo.Tbl_UserRoles SET IsOwner = @IsOwner WHERE UserID = @UserID;
    ELSE
        INSERT INTO dbo.Tbl_UserRoles (UserID, IsOwner) VALUES (@UserID, @IsOwner);
    SELECT 1;
END
GO
-- The branches a user works in: the home branch and the extra ones (none for an unbound user).
CREATE OR ALTER PROCEDURE dbo.SP_User_Branches
    @UserID int
AS
BEGIN
    SET NOCOUNT ON;
    SELECT x.BranchID, x.BranchID AS ID, b.ArName AS BranchName, x.IsHome AS IsPrimary
    FROM (SELECT BranchID, 1 AS IsHome FROM dbo.Tbl_Gen_Users WHERE ID = @UserID AND ISNULL(BranchID, 0) > 0
          UNION
          SELECT ub.BranchID, 0 FROM dbo.Tbl_UserBranches ub
          WHERE ub.UserID = @UserID
            AND NOT EXISTS (SELECT 1 FROM dbo.Tbl_Gen_Users u WHERE u.ID = @UserID AND u.BranchID = ub.BranchID)) x
    LEFT JOIN dbo.Tbl_Branches b ON b.ID = x.BranchID
    ORDER BY x.IsHome DESC, x.BranchID;
END
GO
-- @Branches: comma-separated branch IDs, e.g. '3,5,9'; replaces the user's extra branches.
CREATE OR ALTER PROCEDURE dbo.SP_User_Branches_Set
    @ViewerID int = 0,
    @UserID int,
    @Branches nvarchar(max) = N''
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @list nvarchar(max), @pos int, @item nvarchar(20), @b int;
    IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_Gen_Users WHERE ID = @UserID)
        THROW 50780, N'المستخدم غير موجود.', 1;
    IF ISNULL(@ViewerID, 0) > 0 AND @ViewerID <> @UserID AND dbo.FN_User_Rank(@UserID) < dbo.FN_User_Rank(@ViewerID)
        THROW 50772, N'لا تملك صلاحية على مستخدم أعلى منك رتبة.', 1;
    BEGIN TRANSACTION;
    DELETE FROM dbo.Tbl_UserBranches WHERE UserID = @UserID;
    SET @list = ISNULL(@Branches, N'') + N',';
    SET @pos = CHARINDEX(N',', @list);
    WHILE @pos > 0
    BEGIN
        SET @item = LTRIM(RTRIM(LEFT(@list, @pos - 1)));
        SET @list = SUBSTRING(@list, @pos + 1, LEN(@list));
        IF @item <> N''
        BEGIN
            SET @b = CAST(@item AS int);
            IF EXISTS (SELECT 1 FROM dbo.Tbl_Branches WHERE ID = @b)
               AND NOT EXISTS (SELECT 1 FROM dbo.Tbl_UserBranches WHERE UserID = @UserID AND BranchID = @b)
                INSERT INTO dbo.Tbl_UserBranches (UserID, BranchID) VALUES (@UserID, @b);
        END
        SET @pos = CHARINDEX(N',', @list);
    END
    COMMIT TRANSACTION;
    SELECT COUNT(*) FROM dbo.Tbl_UserBranches WHERE UserID = @UserID;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Login_FindUser
    @UserName nvarchar(100)
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @id int;
    SELECT TOP (1) @id = ID FROM dbo.Tbl_Gen_Users
    WHERE UserName = LTRIM(RTRIM(@UserName)) AND IsActive = 1 ORDER BY ID;
    SELECT ISNULL(@id, 0);
END
GO
-- Five failures in a row (within 15 minutes) lock the key for 5 minutes.
-- Returns the seconds the key stays locked, 0 when it is free.
CREATE OR ALTER PROCEDURE dbo.SP_Login_Lock
    @LockKey nvarchar(200),
    @Action nvarchar(10)
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @now datetime = GETDATE(), @fails int, @last datetime, @until datetime;
    IF @Action = N'OK'
    BEGIN
        DELETE FROM dbo.Tbl_LoginLock WHERE LockKey = @LockKey;
        SELECT 0;
        RETURN;
    END
    SELECT @fails = Fails, @last = LastFailAt, @until = LockedUntil FROM dbo.Tbl_LoginLock WHERE LockKey = @LockKey;
    IF @Action = N'FAIL'
    BEGIN
        IF @until IS NOT NULL AND @until > @now
        BEGIN
            SELECT DATEDIFF(SECOND, @now, @until);
            RETURN;
        END
        IF @fails IS NULL OR @last IS NULL OR @last < DATEADD(MINUTE, -15, @now)
            SET @fails = 0;
        SET @fails = @fails + 1;
        SET @until = NULL;
        IF @fails >= 5
        BEGIN
            SET @until = DATEADD(SECOND, 300, @now);
            SET @fails = 0;
        END
        IF EXISTS (SELECT 1 FROM dbo.Tbl_LoginLock WHERE LockKey = @LockKey)
            UPDATE dbo.Tbl_LoginLock SET Fails = @fails, LastFailAt = @now, LockedUntil = @until WHERE LockKey = @LockKey;
        ELSE
            INSERT INTO dbo.Tbl_LoginLock (LockKey, Fails, LastFailAt, LockedUntil) VALUES (@LockKey, @fails, @now, @until);
    END
    SELECT CASE WHEN @until IS NOT NULL AND @until > @now THEN DATEDIFF(SECOND, @now, @until) ELSE 0 END;
END
GO
-- Sets (or with a NULL PIN clears) the user's PIN, unique among active users of the home branch.
CREATE OR ALTER PROCEDURE dbo.SP_UserPin_Set
    @UserID int,
    @Pin nvarchar(10) = NULL,
    @By int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @b int, @h varbinary(32), @i int;
    IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_Gen_Users WHERE ID = @UserID)
        THROW 50780, N'المستخدم غير موجود.', 1;
    SET @Pin = LTRIM(RTRIM(ISNULL(@Pin, N'')));
    IF @Pin = N''
    BEGIN
        DELETE FROM dbo.Tbl_UserPins WHERE UserID = @UserID;
        SELECT 0;
        RETURN;
    END
    IF LEN(@Pin) < 4 OR LEN(@Pin) > 6
        THROW 50781, N'الرمز من 4 إلى 6 أرقام.', 1;
    SET @i = 1;
    WHILE @i <= LEN(@Pin)
    BEGIN
        IF SUBSTRING(@Pin, @i, 1) < N'0' OR SUBSTRING(@Pin, @i, 1) > N'9'
            THROW 50781, N'الرمز من 4 إلى 6 أرقام.', 1;
        SET @i = @i + 1;
    END
    SELECT @b = ISNULL(NULLIF(BranchID, 0), dbo.FN_Branch_Default()) FROM dbo.Tbl_Gen_Users WHERE ID = @UserID;
    SET @h = dbo.FN_Login_PinHash(@b, @Pin);
    IF EXISTS (SELECT 1 FROM dbo.Tbl_UserPins p JOIN dbo.Tbl_Gen_Users u ON u.ID = p.UserID
               WHERE p.BranchID = @b AND p.PinHash = @h AND p.UserID <> @UserID AND u.IsActive = 1)
        THROW 50782, N'هذا الرمز مستعمل لمستخدم آخر في الفرع — اختر رمزاً غيره.', 1;
    DELETE FROM dbo.Tbl_UserPins WHERE UserID = @UserID OR (BranchID = @b AND PinHash = @h);
    INSERT INTO dbo.Tbl_UserPins (UserID, BranchID, PinHash, SetBy, SetAt) VALUES (@UserID, @b, @h, NULLIF(@By, 0), GETDATE());
    SELECT 1;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_UserPin_Has
    @UserID int
AS
BEGIN
    SET NOCOUNT ON;
    SELECT CASE WHEN EXISTS (SELECT 1 FROM dbo.Tbl_UserPins WHERE UserID = @UserID) THEN 1 ELSE 0 END;
END
GO
-- The active user holding the PIN, preferring a PIN kept in the device branch; InBranch says
-- whether that user may work in the device branch.
CREATE OR ALTER PROCEDURE dbo.SP_UserPin_Resolve
    @Pin nvarchar(10),
    @BranchID int = 0
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @b int;
    SET @b = CASE WHEN ISNULL(@BranchID, 0) > 0 THEN @BranchID ELSE dbo.FN_Branch_Default() END;
    SET @Pin = LTRIM(RTRIM(ISNULL(@Pin, N'')));
    IF @Pin = N''
        RETURN;
    SELECT TOP (1) p.UserID, u.UserName, dbo.FN_User_InBranch(p.UserID, @b) AS InBranch
    FROM dbo.Tbl_UserPins p
    JOIN dbo.Tbl_Gen_Users u ON u.ID = p.UserID
    WHERE u.IsActive = 1 AND p.PinHash = dbo.FN_Login_PinHash(p.BranchID, @Pin)
    ORDER BY CASE WHEN p.BranchID = @b THEN 0 ELSE 1 END, dbo.FN_User_InBranch(p.UserID, @b) DESC, p.UserID;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_UserPin_Login
    @PointID int = 0,
    @BranchID int = 0,
    @Pin nvarchar(10)
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @b int, @u int;
    SET @b = ISNULL(@BranchID, 0);
    IF @b <= 0
        SELECT @b = ISNULL(BranchID, 0) FROM dbo.Tbl_Points WHERE ID = @PointID;
    IF @b <= 0
        SET @b = dbo.FN_Branch_Default();
    SET @Pin = LTRIM(RTRIM(ISNULL(@Pin, N'')));
    SELECT TOP (1) @u = p.UserID
    FROM dbo.Tbl_UserPins p
    JOIN dbo.Tbl_Gen_Users u ON u.ID = p.UserID
    WHERE @Pin <> N'' AND u.IsActive = 1 AND p.PinHash = dbo.FN_Login_PinHash(p.BranchID, @Pin)
        AND dbo.FN_User_InBranch(p.UserID, @b) = 1
    ORDER BY CASE WHEN p.BranchID = @b THEN 0 ELSE 1 END, p.UserID;
    SELECT ISNULL(@u, 0);
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_UserGroups
    @Type nvarchar(50),
    @ID int = NULL,
    @TypeGroupID int = NULL,
    @ArName nvarchar(100) = NULL,
    @EnName nvarchar(100) = NULL,
    @Language int = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'CheckUserGroupIsExsist'
    BEGIN
        SELECT COUNT(*) FROM dbo.UserGroups WHERE ArName = @ArName;
        RETURN;
    END
    IF @Type = N'Insert'
    BEGIN
        INSERT INTO dbo.UserGroups (TypeGroupID, ArName, EnName) VALUES (@TypeGroupID, @ArName, @EnName);
        SELECT CAST(SCOPE_IDENTITY() AS int);
        RETURN;
    END
    IF @Type = N'Update'
    BEGIN
        UPDATE dbo.UserGroups SET TypeGroupID = @TypeGroupID, ArName = @ArName, EnName = @EnName WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'Delete'
    BEGIN
        DELETE FROM dbo.Tbl_ScreenPermissions WHERE GroupUserID = @ID;
        DELETE FROM dbo.Tbl_UserPermissions WHERE GroupUserID = @ID;
        DELETE FROM dbo.UserGroups WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'GetGroupsType'
    BEGIN
        SELECT ID, CASE WHEN @Language = 1 THEN EnName ELSE ArName END AS Name FROM dbo.Tbl_GroupsType ORDER BY ID;
        RETURN;
    END
    IF @Type = N'Select' OR @Type = N'SelectGroupName' OR @Type = N'SelectByID'
    BEGIN
        SELECT g.ID, g.ArName, g.EnName,
            CASE WHEN @Language = 1 AND ISNULL(g.EnName, N'') <> N'' THEN g.EnName ELSE g.ArName END AS GroupeName,
            CASE WHEN @Language = 1 AND ISNULL(g.EnName, N'') <> N'' THEN g.EnName ELSE g.ArName END AS UserGroupName,
            g.TypeGroupID, CASE WHEN @Language = 1 THEN t.EnName ELSE t.ArName END AS TypeGroups
        FROM dbo.UserGroups g
        LEFT JOIN dbo.Tbl_GroupsType t ON t.ID = g.TypeGroupID
        WHERE @Type <> N'SelectByID' OR g.ID = @ID
        ORDER BY g.ID;
    END
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_UserGroups_ListVisible
    @ViewerID int = 0,
    @Language int = 0
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @vr int = 0;
    IF @ViewerID > 0
        SET @vr = dbo.FN_User_Rank(@ViewerID);
    SELECT g.ID, g.ArName, g.EnName, g.TypeGroupID,
        CASE WHEN @Language = 1 AND ISNULL(g.EnName, N'') <> N'' THEN g.EnName ELSE g.ArName END AS GroupeName
    FROM dbo.UserGroups g
    WHERE g.TypeGroupID >= @vr
    ORDER BY g.ID;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_UserGroups_AssertEdit
    @ViewerID int = 0,
    @GroupID int
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @gr int;
    IF ISNULL(@ViewerID, 0) <= 0
        RETURN;
    SELECT @gr = TypeGroupID FROM dbo.UserGroups WHERE ID = @GroupID;
    IF @gr IS NOT NULL AND @gr < dbo.FN_User_Rank(@ViewerID)
        THROW 50775, N'لا تملك صلاحية على مجموعة أعلى من رتبتك.', 1;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_UserPermissions
    @Type nvarchar(50),
    @ID int = NULL,
    @GroupUserID int = NULL,
    @OpenDrawer bit = 0,
    @ChangeSalePrice bit = 0,
    @PrintSalesReport bit = 0,
    @ChangePermissions bit = 0,
    @ChangeinBillsSum bit = 0,
    @UpdateUsersPass bit = 0,
    @AllowRetrieve bit = 0,
    @PrintBills bit = 0,
    @UpdateBills bit = 0,
    @DiscountLimit float = 0,
    @DiscountLimitVal float = 0,
    @AllowItemsPassword bit = 0,
    @ItemsPassword nvarchar(200) = NULL,
    @AllowExitSys bit = 0,
    @ExitSys nvarchar(200) = NULL,
    @AllowOpenCash bit = 0,
    @OpenCash nvarchar(200) = NULL,
    @AllowHold bit = 0,
    @Hold nvarchar(200) = NULL,
    @OpenBalVal float = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'Insert'
    BEGIN
        INSERT INTO dbo.Tbl_UserPermissions (GroupUserID, OpenDrawer, ChangeSalePrice, PrintSalesReport, ChangePermissions,
            ChangeinBillsSum, UpdateUsersPass, AllowRetrieve, PrintBills, UpdateBills, DiscountLimit, DiscountLimitVal,
            AllowItemsPassword, ItemsPassword, AllowExitSys, ExitSys, AllowOpenCash, OpenCash, AllowHold, Hold, OpenBalVal)
        VALUES (@GroupUserID, ISNULL(@OpenDrawer, 0), ISNULL(@ChangeSalePrice, 0), ISNULL(@PrintSalesReport, 0),
            ISNULL(@ChangePermissions, 0), ISNULL(@ChangeinBillsSum, 0), ISNULL(@UpdateUsersPass, 0), ISNULL(@AllowRetrieve, 0),
            ISNULL(@PrintBills, 0), ISNULL(@UpdateBills, 0), ISNULL(@DiscountLimit, 0), ISNULL(@DiscountLimitVal, 0),
            ISNULL(@AllowItemsPassword, 0), @ItemsPassword, ISNULL(@AllowExitSys, 0), @ExitSys, ISNULL(@AllowOpenCash, 0),
            @OpenCash, ISNULL(@AllowHold, 0), @Hold, ISNULL(@OpenBalVal, 0));
        SELECT CAST(SCOPE_IDENTITY() AS int);
        RETURN;
    END
    IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_UserPermissions SET GroupUserID = @GroupUserID, OpenDrawer = ISNULL(@OpenDrawer, 0),
            ChangeSalePrice = ISNULL(@ChangeSalePrice, 0), PrintSalesReport = ISNULL(@PrintSalesReport, 0),
            ChangePermissions = ISNULL(@ChangePermissions, 0), ChangeinBillsSum = ISNULL(@ChangeinBillsSum, 0),
            UpdateUsersPass = ISNULL(@UpdateUsersPass, 0), AllowRetrieve = ISNULL(@AllowRetrieve, 0),
            PrintBills = ISNULL(@PrintBills, 0), UpdateBills = ISNULL(@UpdateBills, 0),
            DiscountLimit = ISNULL(@DiscountLimit, 0), DiscountLimitVal = ISNULL(@DiscountLimitVal, 0),
            AllowItemsPassword = ISNULL(@AllowItemsPassword, 0), ItemsPassword = @ItemsPassword,
            AllowExitSys = ISNULL(@AllowExitSys, 0), ExitSys = @ExitSys, AllowOpenCash = ISNULL(@AllowOpenCash, 0),
            OpenCash = @OpenCash, AllowHold = ISNULL(@AllowHold, 0), Hold = @Hold, OpenBalVal = ISNULL(@OpenBalVal, 0)
        WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'Select' OR @Type = N'SelectByID'
        SELECT ID, GroupUserID, OpenDrawer, ChangeSalePrice, PrintSalesReport, ChangePermissions, ChangeinBillsSum,
            UpdateUsersPass, AllowRetrieve, PrintBills, UpdateBills, DiscountLimit, DiscountLimitVal, AllowItemsPassword,
            ItemsPassword, AllowExitSys, ExitSys, AllowOpenCash, OpenCash, AllowHold, Hold, OpenBalVal
        FROM dbo.Tbl_UserPermissions
        WHERE @Type = N'Select' OR GroupUserID = @GroupUserID
        ORDER BY ID;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_ShiftWork
    @Type nvarchar(50),
    @ID int = NULL,
    @ArName nvarchar(100) = NULL,
    @EnName nvarchar(100) = NULL,
    @StartShift datetime = NULL,
    @EndShift datetime = NULL,
    @Language int = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'CheckUnitIsExsist'
    BEGIN
        SELECT COUNT(*) FROM dbo.Tbl_ShiftWork WHERE ArName = @ArName;
        RETURN;
    END
    IF @Type = N'Insert'
    BEGIN
        INSERT INTO dbo.Tbl_ShiftWork (ArName, EnName, StartShift, EndShift) VALUES (@ArName, @EnName, @StartShift, @EndShift);
        SELECT CAST(SCOPE_IDENTITY() AS int);
        RETURN;
    END
    IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_ShiftWork SET ArName = @ArName, EnName = @EnName, StartShift = @StartShift, EndShift = @EndShift WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'Delete'
    BEGIN
        UPDATE dbo.Tbl_Gen_Users SET ShiftWorkID = NULL WHERE ShiftWorkID = @ID;
        DELETE FROM dbo.Tbl_ShiftWork WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'Select' OR @Type = N'SelectByID'
        SELECT ID, ArName, EnName,
            CASE WHEN @Language = 1 AND ISNULL(EnName, N'') <> N'' THEN EnName ELSE ArName END AS ShiftWork,
            StartShift, EndShift
        FROM dbo.Tbl_ShiftWork
        WHERE @Type = N'Select' OR ID = @ID
        ORDER BY ID;
END
GO
-- Check-in (InOrOut = 1) and check-out (0) rows; GetUserAction gives one line per user and day.
CREATE OR ALTER PROCEDURE dbo.SP_UserInOut
    @Type nvarchar(50),
    @UserId int = NULL,
    @TodayDate datetime = NULL,
    @ActionDate datetime = NULL,
    @ActionTime datetime = NULL,
    @InOrOut int = NULL,
    @Fdate datetime = NULL,
    @TDate datetime = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'Insert'
    BEGIN
        INSERT INTO dbo.Tbl_UserInOut (UserId, TodayDate, ActionDate, ActionTime, InOrOut)
        VALUES (@UserId, @TodayDate, @ActionDate, ISNULL(@ActionTime, GETDATE()), @InOrOut);
        SELECT CAST(SCOPE_IDENTITY() AS int);
        RETURN;
    END
    IF @Type = N'GetUserAction'
    BEGIN
        SELECT a.UserId AS UserID, u.UserName, a.ActionDate, a.UserIn, a.UserOut,
            CASE WHEN a.UserIn IS NULL OR a.UserOut IS NULL OR a.UserOut < a.UserIn THEN 0
                 ELSE ROUND(DATEDIFF(MINUTE, a.UserIn, a.UserOut) / 60.0, 2) END AS TotalH
        FROM (SELECT UserId, ActionDate,
                  MIN(CASE WHEN InOrOut = 1 THEN ActionTime END) AS UserIn,
                  MAX(CASE WHEN InOrOut = 0 THEN ActionTime END) AS UserOut
              FROM dbo.Tbl_UserInOut
              WHERE (ISNULL(@UserId, 0) <= 0 OR UserId = @UserId)
                AND ActionDate >= CAST(CAST(@Fdate AS date) AS datetime)
                AND ActionDate < DATEADD(DAY, 1, CAST(CAST(@TDate AS date) AS datetime))
              GROUP BY UserId, ActionDate) a
        LEFT JOIN dbo.Tbl_Gen_Users u ON u.ID = a.UserId
        ORDER BY a.ActionDate, u.UserName;
    END
END
GO
