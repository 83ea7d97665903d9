-- Accounting, part 7: chart of accounts, fiscal years, posting-key map, settings, account permissions.
-- Acc_Settings, Acc_AccountMap and Acc_PostingQueue come from 20250101_core.sql and are extended here.
-- AccType: 1 assets, 2 liabilities, 3 equity, 4 revenue, 5 expenses. Nature: D (debit), C (credit), NULL = by type.

IF OBJECT_ID(N'dbo.Acc_Accounts', N'U') IS NULL
CREATE TABLE dbo.Acc_Accounts (
    AccountID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Code nvarchar(30) NOT NULL UNIQUE,
    NameAr nvarchar(200) NOT NULL,
    NameEn nvarchar(200) NULL,
    ParentID int NULL,
    AccType tinyint NOT NULL,
    Nature char(1) NULL,
    CurrencyCode nvarchar(10) NULL,
    FsGroup nvarchar(50) NULL,
    IsPostable bit NOT NULL DEFAULT (1),
    IsActive bit NOT NULL DEFAULT (1),
    CreatedBy int NULL,
    CreatedAt datetime NOT NULL DEFAULT (GETDATE())
);
GO
IF OBJECT_ID(N'dbo.Acc_FiscalYears', N'U') IS NULL
CREATE TABLE dbo.Acc_FiscalYears (
    YearID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Name nvarchar(20) NOT NULL,
    StartDate date NOT NULL,
    EndDate date NOT NULL,
    IsClosed bit NOT NULL DEFAULT (0)
);
GO
IF COL_LENGTH('dbo.Acc_AccountMap', 'DefaultCode') IS NULL ALTER TABLE dbo.Acc_AccountMap ADD DefaultCode nvarchar(30) NULL;
IF COL_LENGTH('dbo.Acc_AccountMap', 'UpdatedBy') IS NULL ALTER TABLE dbo.Acc_AccountMap ADD UpdatedBy int NULL;
IF COL_LENGTH('dbo.Acc_PostingQueue', 'LastAt') IS NULL ALTER TABLE dbo.Acc_PostingQueue ADD LastAt datetime NULL;
GO
IF OBJECT_ID(N'dbo.Acc_PermStates', N'U') IS NULL
CREATE TABLE dbo.Acc_PermStates (
    PrincipalType char(1) NOT NULL,
    PrincipalID int NOT NULL,
    State nvarchar(20) NOT NULL,
    PRIMARY KEY (PrincipalType, PrincipalID)
);
GO
IF OBJECT_ID(N'dbo.Acc_Permissions', N'U') IS NULL
CREATE TABLE dbo.Acc_Permissions (
    PrincipalType char(1) NOT NULL,
    PrincipalID int NOT NULL,
    AccountID int NOT NULL,
    CanView bit NOT NULL DEFAULT (1),
    CanPost bit NOT NULL DEFAULT (1),
    CanEdit bit NOT NULL DEFAULT (1),
    CanDelete bit NOT NULL DEFAULT (1),
    CanPrint bit NOT NULL DEFAULT (1),
    PRIMARY KEY (PrincipalType, PrincipalID, AccountID)
);
GO
IF OBJECT_ID(N'dbo.Acc_PrintSettings', N'U') IS NULL
CREATE TABLE dbo.Acc_PrintSettings (
    PointNo int NOT NULL,
    ReportKey nvarchar(50) NOT NULL,
    PrinterName nvarchar(200) NULL,
    UpdatedBy int NULL,
    UpdatedAt datetime NOT NULL DEFAULT (GETDATE()),
    PRIMARY KEY (PointNo, ReportKey)
);
GO
IF TYPE_ID(N'dbo.Acc_LineType') IS NULL
CREATE TYPE dbo.Acc_LineType AS TABLE (
    LineNum int NULL,
    AccountID int NULL,
    Debit decimal(19,3) NULL,
    Credit decimal(19,3) NULL,
    Note nvarchar(400) NULL
);
GO
IF TYPE_ID(N'dbo.Acc_PermRowType') IS NULL
CREATE TYPE dbo.Acc_PermRowType AS TABLE (
    AccountID int NOT NULL,
    CanView bit NULL,
    CanPost bit NULL,
    CanEdit bit NULL,
    CanDelete bit NULL,
    CanPrint bit NULL
);
GO
CREATE OR ALTER FUNCTION dbo.FN_Acc_Mode()
RETURNS nvarchar(20)
AS
BEGIN
    RETURN ISNULL((SELECT TOP 1 [Value] FROM dbo.Acc_Settings WHERE [Key] = N'AccountingMode'), N'External');
END
GO
-- The map keys a posting reads, with the code of the default chart each one links to.
CREATE OR ALTER PROCEDURE dbo.SP_Acc_EnsureKeys
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @k TABLE (MapKey nvarchar(50), Description nvarchar(200), DefaultCode nvarchar(30));
    INSERT INTO @k VALUES
        (N'CASH', N'الصندوق: المقبوض والمدفوع نقداً', N'1101'),
        (N'BANK', N'البنك: البطاقات والشيكات', N'1102'),
        (N'CUSTOMERS', N'ذمم العملاء (البيع الآجل والقبض)', N'1103'),
        (N'INVENTORY', N'المخزون', N'1104'),
        (N'PURCHASE_TAX', N'ضريبة المشتريات', N'1105'),
        (N'SUPPLIERS', N'ذمم الموردين (الشراء الآجل والصرف)', N'2101'),
        (N'SALES_TAX', N'ضريبة المبيعات', N'2102'),
        (N'SALES', N'المبيعات', N'4101'),
        (N'SALES_RETURN', N'مردودات المبيعات', N'4102'),
        (N'STOCK_DIFF', N'فروقات الجرد', N'4103'),
        (N'COGS', N'تكلفة البضاعة المباعة', N'5101'),
        (N'EXPENSES', N'المصاريف العامة', N'5102'),
        (N'HR_SALARY_EXPENSE', N'مصروف الرواتب والأجور', N'5103'),
        (N'HR_SS_EXPENSE', N'مصروف حصة الشركة في الضمان', N'5104'),
        (N'HR_SALARIES_PAYABLE', N'رواتب مستحقة الدفع', N'2103'),
        (N'HR_SS_PAYABLE', N'الضمان الاجتماعي مستحق الدفع', N'2104'),
        (N'HR_ADVANCES', N'سلف الموظفين', N'1106'),
        (N'HR_CASH', N'الصندوق (صرف الرواتب والسلف)', N'1101'),
        (N'HR_BANK', N'البنك (تحويل الرواتب)', N'1102');
    INSERT INTO dbo.Acc_AccountMap (MapKey, AccountID, Description, DefaultCode)
    SELECT k.MapKey, NULL, k.Description, k.DefaultCode FROM @k k
    WHERE NOT EXISTS (SELECT 1 FROM dbo.Acc_AccountMap m WHERE m.MapKey = k.MapKey);
    UPDATE dbo.Acc_AccountMap SET DefaultCode = (SELECT k.DefaultCode FROM @k k WHERE k.MapKey = dbo.Acc_AccountMap.MapKey)
    WHERE DefaultCode IS NULL AND MapKey IN (SELECT MapKey FROM @k);
    IF NOT EXISTS (SELECT 1 FROM dbo.Acc_Settings WHERE [Key] = N'AccountingMode')
        INSERT INTO dbo.Acc_Settings ([Key], [Value]) VALUES (N'AccountingMode', N'External');
END
GO
-- Links every unlinked key to the postable account whose code is the key's default code.
CREATE OR ALTER PROCEDURE dbo.SP_Acc_LinkDefaults
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    UPDATE dbo.Acc_AccountMap
    SET AccountID = (SELECT a.AccountID FROM dbo.Acc_Accounts a WHERE a.Code = dbo.Acc_AccountMap.DefaultCode AND a.IsPostable = 1 AND a.IsActive = 1),
        UpdatedBy = @UserID
    WHERE AccountID IS NULL AND DefaultCode IS NOT NULL
      AND EXISTS (SELECT 1 FROM dbo.Acc_Accounts a WHERE a.Code = dbo.Acc_AccountMap.DefaultCode AND a.IsPostable = 1 AND a.IsActive = 1);
END
GO
EXEC dbo.SP_Acc_EnsureKeys;
GO
CREATE OR ALTER PROCEDURE dbo.SP_Acc_EnsureYear
    @Year int
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @s date = CAST(CAST(@Year AS nvarchar(4)) + N'-01-01' AS date);
    IF NOT EXISTS (SELECT 1 FROM dbo.Acc_FiscalYears WHERE StartDate <= @s AND EndDate >= @s)
        INSERT INTO dbo.Acc_FiscalYears (Name, StartDate, EndDate, IsClosed)
        VALUES (CAST(@Year AS nvarchar(20)), @s, CAST(CAST(@Year AS nvarchar(4)) + N'-12-31' AS date), 0);
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Acc_SetMode
    @Mode nvarchar(20),
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF @Mode NOT IN (N'External', N'Internal', N'None')
    BEGIN
        RAISERROR(N'وضع غير معروف: %s', 16, 1, @Mode);
        RETURN;
    END
    IF EXISTS (SELECT 1 FROM dbo.Acc_Settings WHERE [Key] = N'AccountingMode')
        UPDATE dbo.Acc_Settings SET [Value] = @Mode WHERE [Key] = N'AccountingMode';
    ELSE
        INSERT INTO dbo.Acc_Settings ([Key], [Value]) VALUES (N'AccountingMode', @Mode);
    -- Internal posting needs a fiscal year for today's documents.
    IF @Mode = N'Internal'
    BEGIN
        DECLARE @y int = YEAR(GETDATE());
        EXEC dbo.SP_Acc_EnsureYear @Year = @y;
    END
    SELECT dbo.FN_Acc_Mode() AS Mode;
END
GO
-- The default chart (missing codes only), the fiscal year, and the default key links.
CREATE OR ALTER PROCEDURE dbo.SP_Acc_SeedTemplate
    @Year int,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @t TABLE (Seq int IDENTITY(1,1), Code nvarchar(30), ParentCode nvarchar(30), NameAr nvarchar(200), NameEn nvarchar(200), AccType tinyint, IsPostable bit);
    INSERT INTO @t (Code, ParentCode, NameAr, NameEn, AccType, IsPostable) VALUES
        (N'1', NULL, N'الأصول', N'Assets', 1, 0),
        (N'11', N'1', N'الأصول المتداولة', N'Current assets', 1, 0),
        (N'1101', N'11', N'الصندوق', N'Cash box', 1, 1),
        (N'1102', N'11', N'البنك', N'Bank', 1, 1),
        (N'1103', N'11', N'العملاء', N'Customers', 1, 1),
        (N'1104', N'11', N'المخزون', N'Inventory', 1, 1),
        (N'1105', N'11', N'ضريبة المشتريات', N'Input tax', 1, 1),
        (N'1106', N'11', N'سلف الموظفين', N'Employee advances', 1, 1),
        (N'2', NULL, N'الخصوم', N'Liabilities', 2, 0),
        (N'21', N'2', N'الخصوم المتداولة', N'Current liabilities', 2, 0),
        (N'2101', N'21', N'الموردون', N'Suppliers', 2, 1),
        (N'2102', N'21', N'ضريبة المبيعات', N'Output tax', 2, 1),
        (N'2103', N'21', N'رواتب مستحقة', N'Salaries payable', 2, 1),
        (N'2104', N'21', N'الضمان الاجتماعي المستحق', N'Social security payable', 2, 1),
        (N'3', NULL, N'حقوق الملكية', N'Equity', 3, 0),
        (N'3101', N'3', N'رأس المال', N'Capital', 3, 1),
        (N'4', NULL, N'الإيرادات', N'Revenue', 4, 0),
        (N'4101', N'4', N'المبيعات', N'Sales', 4, 1),
        (N'4102', N'4', N'مردودات المبيعات', N'Sales returns', 4, 1),
        (N'4103', N'4', N'فروقات الجرد', N'Stock differences', 4, 1),
        (N'5', NULL, N'المصروفات', N'Expenses', 5, 0),
        (N'5101', N'5', N'تكلفة البضاعة المباعة', N'Cost of goods sold', 5, 1),
        (N'5102', N'5', N'مصاريف عامة', N'General expenses', 5, 1),
        (N'5103', N'5', N'الرواتب والأجور', N'Salaries', 5, 1),
        (N'5104', N'5', N'حصة الشركة في الضمان', N'Social security (company share)', 5, 1);
    DECLARE @i int = 1, @n int = (SELECT COUNT(*) FROM @t);
    WHILE @i <= @n
    BEGIN
        IF NOT EXISTS (SELECT 1 FROM dbo.Acc_Accounts a JOIN @t t ON t.Code = a.Code WHERE t.Seq = @i)
            INSERT INTO dbo.Acc_Accounts (Code, NameAr, NameEn, ParentID, AccType, IsPostable, IsActive, CreatedBy)
            SELECT t.Code, t.NameAr, t.NameEn, (SELECT p.AccountID FROM dbo.Acc_Accounts p WHERE p.Code = t.ParentCode),
                   t.AccType, t.IsPostable, 1, @UserID
            FROM @t t WHERE t.Seq = @i;
        SET @i = @i + 1;
    END
    EXEC dbo.SP_Acc_EnsureKeys;
    EXEC dbo.SP_Acc_EnsureYear @Year = @Year;
    EXEC dbo.SP_Acc_LinkDefaults @UserID = @UserID;
    SELECT (SELECT COUNT(*) FROM dbo.Acc_Accounts) AS Accounts,
           (SELECT COUNT(*) FROM dbo.Acc_FiscalYears) AS Years,
           (SELECT COUNT(*) FROM dbo.Acc_AccountMap WHERE AccountID IS NULL) AS UnmappedKeys;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Acc_SetMap
    @MapKey nvarchar(50),
    @AccountID int = NULL,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF NOT EXISTS (SELECT 1 FROM dbo.Acc_AccountMap WHERE MapKey = @MapKey)
    BEGIN
        RAISERROR(N'مفتاح الربط غير معروف: %s', 16, 1, @MapKey);
        RETURN;
    END
    IF @AccountID IS NOT NULL AND NOT EXISTS (SELECT 1 FROM dbo.Acc_Accounts WHERE AccountID = @AccountID AND IsPostable = 1 AND IsActive = 1)
    BEGIN
        RAISERROR(N'الربط لحساب طرفي نشط فقط.', 16, 1);
        RETURN;
    END
    UPDATE dbo.Acc_AccountMap SET AccountID = @AccountID, UpdatedBy = @UserID WHERE MapKey = @MapKey;
    SELECT MapKey, AccountID FROM dbo.Acc_AccountMap WHERE MapKey = @MapKey;
END
GO
-- ---------------------------------------------------------------- permissions
-- State of a user: his own (OPEN / RESTRICTED), or his group's when he has none or INHERIT.
CREATE OR ALTER FUNCTION dbo.FN_Acc_UserState(@UserID int)
RETURNS nvarchar(20)
AS
BEGIN
    IF @UserID IS NULL RETURN N'OPEN';
    DECLARE @s nvarchar(20) = (SELECT State FROM dbo.Acc_PermStates WHERE PrincipalType = 'U' AND PrincipalID = @UserID);
    IF @s IN (N'OPEN', N'RESTRICTED') RETURN @s;
    DECLARE @g int = (SELECT UserGroup FROM dbo.Tbl_Gen_Users WHERE ID = @UserID);
    SET @s = (SELECT State FROM dbo.Acc_PermStates WHERE PrincipalType = 'G' AND PrincipalID = @g);
    RETURN CASE WHEN @s = N'RESTRICTED' THEN N'RESTRICTED' ELSE N'OPEN' END;
END
GO
-- 1 when the user may do @What (VIEW, POST, EDIT, DELETE, PRINT) on the account: an open user may do
-- everything; a restricted one follows the nearest rule on the account or its ancestors (none = no).
CREATE OR ALTER FUNCTION dbo.FN_Acc_Can(@UserID int, @AccountID int, @What nvarchar(10))
RETURNS bit
AS
BEGIN
    IF dbo.FN_Acc_UserState(@UserID) = N'OPEN' RETURN 1;
    DECLARE @pt char(1) = 'U', @pid int = @UserID;
    IF ISNULL((SELECT State FROM dbo.Acc_PermStates WHERE PrincipalType = 'U' AND PrincipalID = @UserID), N'INHERIT') <> N'RESTRICTED'
    BEGIN
        SET @pt = 'G';
        SET @pid = (SELECT UserGroup FROM dbo.Tbl_Gen_Users WHERE ID = @UserID);
    END
    DECLARE @cur int = @AccountID, @r bit = NULL, @depth int = 0;
    WHILE @cur IS NOT NULL AND @r IS NULL AND @depth < 50
    BEGIN
        SET @r = (SELECT CASE @What WHEN N'POST' THEN CanPost WHEN N'EDIT' THEN CanEdit WHEN N'DELETE' THEN CanDelete
                                    WHEN N'PRINT' THEN CanPrint ELSE CanView END
                  FROM dbo.Acc_Permissions WHERE PrincipalType = @pt AND PrincipalID = @pid AND AccountID = @cur);
        SET @cur = (SELECT ParentID FROM dbo.Acc_Accounts WHERE AccountID = @cur);
        SET @depth = @depth + 1;
    END
    RETURN ISNULL(@r, 0);
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Acc_Perm_Principals
AS
BEGIN
    SET NOCOUNT ON;
    SELECT 'G' AS PrincipalType, g.ID AS PrincipalID, g.ArName AS Name, CAST(NULL AS nvarchar(100)) AS GroupName,
           CAST(NULL AS int) AS GroupID, CAST(1 AS bit) AS IsActive,
           ISNULL(s.State, N'OPEN') AS State, 0 AS Ord
    FROM dbo.UserGroups g
    LEFT JOIN dbo.Acc_PermStates s ON s.PrincipalType = 'G' AND s.PrincipalID = g.ID
    UNION ALL
    SELECT 'U', u.ID, ISNULL(NULLIF(u.UserFullName, N''), u.UserName), g.ArName, u.UserGroup, u.IsActive,
           ISNULL(s.State, N'INHERIT'), 1
    FROM dbo.Tbl_Gen_Users u
    LEFT JOIN dbo.UserGroups g ON g.ID = u.UserGroup
    LEFT JOIN dbo.Acc_PermStates s ON s.PrincipalType = 'U' AND s.PrincipalID = u.ID
    ORDER BY Ord, Name;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Acc_Perm_Get
    @PrincipalType char(1),
    @PrincipalID int
AS
BEGIN
    SET NOCOUNT ON;
    SELECT ISNULL((SELECT State FROM dbo.Acc_PermStates WHERE PrincipalType = @PrincipalType AND PrincipalID = @PrincipalID),
                  CASE WHEN @PrincipalType = 'U' THEN N'INHERIT' ELSE N'OPEN' END) AS State;
    SELECT AccountID, CanView, CanPost, CanEdit, CanDelete, CanPrint
    FROM dbo.Acc_Permissions WHERE PrincipalType = @PrincipalType AND PrincipalID = @PrincipalID
    ORDER BY AccountID;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Acc_Perm_Save
    @PrincipalType char(1),
    @PrincipalID int,
    @State nvarchar(20),
    @Rows dbo.Acc_PermRowType READONLY,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF @State NOT IN (N'OPEN', N'RESTRICTED', N'INHERIT') OR (@State = N'INHERIT' AND @PrincipalType <> 'U')
    BEGIN
        RAISERROR(N'حالة صلاحيات غير صالحة.', 16, 1);
        RETURN;
    END
    BEGIN TRANSACTION;
    DELETE FROM dbo.Acc_PermStates WHERE PrincipalType = @PrincipalType AND PrincipalID = @PrincipalID;
    INSERT INTO dbo.Acc_PermStates (PrincipalType, PrincipalID, State) VALUES (@PrincipalType, @PrincipalID, @State);
    DELETE FROM dbo.Acc_Permissions WHERE PrincipalType = @PrincipalType AND PrincipalID = @PrincipalID;
    IF @State = N'RESTRICTED'
        INSERT INTO dbo.Acc_Permissions (PrincipalType, PrincipalID, AccountID, CanView, CanPost, CanEdit, CanDelete, CanPrint)
        SELECT @PrincipalType, @PrincipalID, r.AccountID, ISNULL(r.CanView, 0), ISNULL(r.CanPost, 0), ISNULL(r.CanEdit, 0),
               ISNULL(r.CanDelete, 0), ISNULL(r.CanPrint, 0)
        FROM @Rows r WHERE EXISTS (SELECT 1 FROM dbo.Acc_Accounts a WHERE a.AccountID = r.AccountID);
    COMMIT TRANSACTION;
    SELECT @State AS State, (SELECT COUNT(*) FROM dbo.Acc_Permissions WHERE PrincipalType = @PrincipalType AND PrincipalID = @PrincipalID) AS Rules;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Acc_Perm_Copy
    @FromType char(1),
    @FromID int,
    @ToType char(1),
    @ToID int,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @s nvarchar(20) = ISNULL((SELECT State FROM dbo.Acc_PermStates WHERE PrincipalType = @FromType AND PrincipalID = @FromID),
                                     CASE WHEN @FromType = 'U' THEN N'INHERIT' ELSE N'OPEN' END);
    IF @s = N'INHERIT' AND @ToType <> 'U' SET @s = N'OPEN';
    BEGIN TRANSACTION;
    DELETE FROM dbo.Acc_PermStates WHERE PrincipalType = @ToType AND PrincipalID = @ToID;
    INSERT INTO dbo.Acc_PermStates (PrincipalType, PrincipalID, State) VALUES (@ToType, @ToID, @s);
    DELETE FROM dbo.Acc_Permissions WHERE PrincipalType = @ToType AND PrincipalID = @ToID;
    INSERT INTO dbo.Acc_Permissions (PrincipalType, PrincipalID, AccountID, CanView, CanPost, CanEdit, CanDelete, CanPrint)
    SELECT @ToType, @ToID, AccountID, CanView, CanPost, CanEdit, CanDelete, CanPrint
    FROM dbo.Acc_Permissions WHERE PrincipalType = @FromType AND PrincipalID = @FromID;
    COMMIT TRANSACTION;
    SELECT @s AS State;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Acc_PrintSettings
    @Action nvarchar(10),
    @PointNo int,
    @ReportKey nvarchar(50),
    @PrinterName nvarchar(200) = NULL,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF @Action = N'Set'
    BEGIN
        DELETE FROM dbo.Acc_PrintSettings WHERE PointNo = @PointNo AND ReportKey = @ReportKey;
        IF NULLIF(LTRIM(RTRIM(ISNULL(@PrinterName, N''))), N'') IS NOT NULL
            INSERT INTO dbo.Acc_PrintSettings (PointNo, ReportKey, PrinterName, UpdatedBy) VALUES (@PointNo, @ReportKey, @PrinterName, @UserID);
    END
    -- A report without its own row uses the point's default row (ReportKey '*').
    SELECT TOP 1 CASE WHEN ReportKey = @ReportKey THEN N'REPORT' ELSE N'POINT' END AS Scope, PrinterName
    FROM dbo.Acc_PrintSettings
    WHERE PointNo = @PointNo AND ReportKey IN (@ReportKey, N'*')
    ORDER BY CASE WHEN ReportKey = @ReportKey THEN 0 ELSE 1 END;
END
GO
