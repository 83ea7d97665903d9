-- Accounting, part 7: journals, the chart's account operations, manual entries, reversal, document
-- posting (SALE, SALE_RETURN, PURCHASE, PURCHASE_RETURN, STOCK_COUNT, RECEIPT, PAYMENT, EXPENSE), the
-- posting queue, and the reports (journals, trial balance, ledger).
-- Journal Status: 1 posted, 3 reversed (a reversal journal is itself posted, with ReversesJournalID).

IF OBJECT_ID(N'dbo.Acc_Journals', N'U') IS NULL
CREATE TABLE dbo.Acc_Journals (
    JournalID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    JournalNo int NOT NULL,
    JournalDate date NOT NULL,
    Description nvarchar(400) NULL,
    SourceType nvarchar(30) NOT NULL,
    SourceID bigint NULL,
    BranchID int NULL,
    SourceBranch int NULL,
    Status tinyint NOT NULL DEFAULT (1),
    ReversesJournalID bigint NULL,
    ReversedByJournalID bigint NULL,
    DocValue decimal(19,3) NULL,
    CostValue decimal(19,3) NULL,
    ClientToken uniqueidentifier NULL,
    EditCount int NOT NULL DEFAULT (0),
    CreatedBy int NULL,
    CreatedAt datetime NOT NULL DEFAULT (GETDATE()),
    EditedBy int NULL,
    EditedAt datetime NULL
);
GO
IF OBJECT_ID(N'dbo.Acc_JournalLines', N'U') IS NULL
CREATE TABLE dbo.Acc_JournalLines (
    LineID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    JournalID bigint NOT NULL,
    LineNum int NOT NULL,
    AccountID int NOT NULL,
    Debit decimal(19,3) NOT NULL DEFAULT (0),
    Credit decimal(19,3) NOT NULL DEFAULT (0),
    Note nvarchar(400) NULL
);
GO
IF OBJECT_ID(N'dbo.Acc_JournalHistory', N'U') IS NULL
CREATE TABLE dbo.Acc_JournalHistory (
    ID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    JournalID bigint NOT NULL,
    Action nvarchar(20) NOT NULL,
    AtTime datetime NOT NULL DEFAULT (GETDATE()),
    UserID int NULL,
    Details nvarchar(4000) NULL
);
GO
IF OBJECT_ID(N'dbo.Acc_Templates', N'U') IS NULL
CREATE TABLE dbo.Acc_Templates (
    TemplateID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Name nvarchar(200) NOT NULL,
    Description nvarchar(400) NULL,
    CreatedBy int NULL,
    CreatedAt datetime NOT NULL DEFAULT (GETDATE())
);
GO
IF OBJECT_ID(N'dbo.Acc_TemplateLines', N'U') IS NULL
CREATE TABLE dbo.Acc_TemplateLines (
    TemplateID int NOT NULL,
    LineNum int NOT NULL,
    AccountID int NOT NULL,
    Debit decimal(19,3) NOT NULL DEFAULT (0),
    Credit decimal(19,3) NOT NULL DEFAULT (0),
    Note nvarchar(400) NULL,
    PRIMARY KEY (TemplateID, LineNum)
);
GO
-- 1 when the branch is in the comma list (an empty or NULL list holds every branch).
CREATE OR ALTER FUNCTION dbo.FN_Acc_InBranches(@Branches nvarchar(4000), @BranchID int)
RETURNS bit
AS
BEGIN
    IF NULLIF(LTRIM(RTRIM(ISNULL(@Branches, N''))), N'') IS NULL RETURN 1;
    IF CHARINDEX(N',' + CAST(ISNULL(@BranchID, 0) AS nvarchar(20)) + N',', N',' + REPLACE(@Branches, N' ', N'') + N',') > 0 RETURN 1;
    RETURN 0;
END
GO
CREATE OR ALTER FUNCTION dbo.FN_Acc_UserName(@UserID int)
RETURNS nvarchar(200)
AS
BEGIN
    RETURN (SELECT ISNULL(NULLIF(UserFullName, N''), UserName) FROM dbo.Tbl_Gen_Users WHERE ID = @UserID);
END
GO
-- ---------------------------------------------------------------- chart of accounts
CREATE OR ALTER PROCEDURE dbo.SP_Acc_Tree
    @UserID int = NULL,
    @Branches nvarchar(4000) = NULL
AS
BEGIN
    SET NOCOUNT ON;
    CREATE TABLE #vis (AccountID int PRIMARY KEY, PathOnly bit);
    INSERT INTO #vis (AccountID, PathOnly)
    SELECT AccountID, 0 FROM dbo.Acc_Accounts WHERE @UserID IS NULL OR dbo.FN_Acc_Can(@UserID, AccountID, N'VIEW') = 1;
    -- A restricted user sees the path down to the accounts he may see.
    DECLARE @added int = 1;
    WHILE @added > 0
    BEGIN
        INSERT INTO #vis (AccountID, PathOnly)
        SELECT DISTINCT a.ParentID, 1 FROM dbo.Acc_Accounts a JOIN #vis v ON v.AccountID = a.AccountID
        WHERE a.ParentID IS NOT NULL AND NOT EXISTS (SELECT 1 FROM #vis x WHERE x.AccountID = a.ParentID);
        SET @added = @@ROWCOUNT;
    END
    SELECT a.AccountID, a.AccountID AS ID, a.ParentID, a.Code, a.NameAr, a.NameEn, a.AccType, a.Nature,
           ISNULL(a.Nature, CASE WHEN a.AccType IN (1, 5) THEN 'D' ELSE 'C' END) AS EffectiveNature,
           a.CurrencyCode, a.FsGroup,
           ISNULL(a.FsGroup, CASE WHEN a.AccType IN (1, 2, 3) THEN N'الميزانية' ELSE N'قائمة الدخل' END) AS EffectiveFsGroup,
           a.IsPostable, a.IsActive,
           CAST(CASE WHEN EXISTS (SELECT 1 FROM dbo.Acc_Accounts c WHERE c.ParentID = a.AccountID) THEN 1 ELSE 0 END AS bit) AS HasChildren,
           CAST(CASE WHEN EXISTS (SELECT 1 FROM dbo.Acc_JournalLines l WHERE l.AccountID = a.AccountID) THEN 1 ELSE 0 END AS bit) AS HasLines,
           (SELECT STRING_AGG(m.MapKey, N', ') FROM dbo.Acc_AccountMap m WHERE m.AccountID = a.AccountID) AS MapKeys,
           CAST(ISNULL((SELECT SUM(l.Debit - l.Credit) FROM dbo.Acc_JournalLines l JOIN dbo.Acc_Journals j ON j.JournalID = l.JournalID
                        WHERE l.AccountID = a.AccountID
                          AND dbo.FN_Acc_InBranches(@Branches, ISNULL(NULLIF(j.BranchID, 0), j.SourceBranch)) = 1), 0) AS decimal(19,3)) AS Balance,
           v.PathOnly
    FROM dbo.Acc_Accounts a JOIN #vis v ON v.AccountID = a.AccountID
    ORDER BY a.Code;
    DROP TABLE #vis;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Acc_NextCode
    @ParentID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @code nvarchar(30), @last nvarchar(30);
    SELECT @last = MAX(Code) FROM dbo.Acc_Accounts
    WHERE ((@ParentID IS NULL AND ParentID IS NULL) OR ParentID = @ParentID) AND ISNUMERIC(Code) = 1;
    IF @last IS NOT NULL
        SET @code = RIGHT(REPLICATE(N'0', LEN(@last)) + CAST(CAST(@last AS bigint) + 1 AS nvarchar(30)), LEN(@last));
    ELSE IF @ParentID IS NULL
        SET @code = N'1';
    ELSE
        SET @code = (SELECT Code FROM dbo.Acc_Accounts WHERE AccountID = @ParentID) + N'01';
    WHILE EXISTS (SELECT 1 FROM dbo.Acc_Accounts WHERE Code = @code)
        SET @code = CAST(CAST(@code AS bigint) + 1 AS nvarchar(30));
    SELECT @code AS Code;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Acc_AddAccount
    @ParentID int = NULL,
    @NameAr nvarchar(200),
    @NameEn nvarchar(200) = NULL,
    @Code nvarchar(30) = NULL,
    @IsGroup bit = 0,
    @AccType tinyint = NULL,
    @Nature char(1) = NULL,
    @CurrencyCode nvarchar(10) = NULL,
    @FsGroup nvarchar(50) = NULL,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    SET @NameAr = LTRIM(RTRIM(ISNULL(@NameAr, N'')));
    IF @NameAr = N''
    BEGIN
        RAISERROR(N'اكتب اسم الحساب.', 16, 1);
        RETURN;
    END
    IF @ParentID IS NOT NULL
    BEGIN
        IF NOT EXISTS (SELECT 1 FROM dbo.Acc_Accounts WHERE AccountID = @ParentID)
        BEGIN
            RAISERROR(N'الحساب الأب غير موجود.', 16, 1);
            RETURN;
        END
        -- A postable parent becomes a group, unless it already carries entries or a posting key.
        IF EXISTS (SELECT 1 FROM dbo.Acc_Accounts WHERE AccountID = @ParentID AND IsPostable = 1)
        BEGIN
            IF EXISTS (SELECT 1 FROM dbo.Acc_JournalLines WHERE AccountID = @ParentID)
               OR EXISTS (SELECT 1 FROM dbo.Acc_AccountMap WHERE AccountID = @ParentID)
            BEGIN
                RAISERROR(N'الحساب الأب عليه قيود أو ربط، فلا يصير رئيسياً.', 16, 1);
                RETURN;
            END
            UPDATE dbo.Acc_Accounts SET IsPostable = 0 WHERE AccountID = @ParentID;
        END
        IF @AccType IS NULL SET @AccType = (SELECT AccType FROM dbo.Acc_Accounts WHERE AccountID = @ParentID);
    END
    IF @AccType IS NULL OR @AccType NOT BETWEEN 1 AND 5
    BEGIN
        RAISERROR(N'اختر نوع الحساب.', 16, 1);
        RETURN;
    END
    IF NULLIF(LTRIM(RTRIM(ISNULL(@Code, N''))), N'') IS NULL
    BEGIN
        DECLARE @next TABLE (Code nvarchar(30));
        INSERT INTO @next EXEC dbo.SP_Acc_NextCode @ParentID = @ParentID;
        SET @Code = (SELECT TOP 1 Code FROM @next);
    END
    IF EXISTS (SELECT 1 FROM dbo.Acc_Accounts WHERE Code = @Code)
    BEGIN
        RAISERROR(N'الرمز %s مستعمل لحساب آخر.', 16, 1, @Code);
        RETURN;
    END
    INSERT INTO dbo.Acc_Accounts (Code, NameAr, NameEn, ParentID, AccType, Nature, CurrencyCode, FsGroup, IsPostable, IsActive, CreatedBy)
    VALUES (@Code, @NameAr, NULLIF(@NameEn, N''), @ParentID, @AccType, NULLIF(NULLIF(@Nature, 'T'), ''),
            NULLIF(@CurrencyCode, N''), NULLIF(@FsGroup, N''), CASE WHEN @IsGroup = 1 THEN 0 ELSE 1 END, 1, @UserID);
    SELECT AccountID, Code, NameAr FROM dbo.Acc_Accounts WHERE AccountID = CAST(SCOPE_IDENTITY() AS int);
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Acc_UpdateAccount
    @AccountID int,
    @NameAr nvarchar(200),
    @NameEn nvarchar(200) = NULL,
    @Code nvarchar(30),
    @AccType tinyint,
    @Nature char(1) = 'T',
    @CurrencyCode nvarchar(10) = N'',
    @FsGroup nvarchar(50) = N'',
    @IsGroup bit = 0,
    @IsActive bit = 1,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    SET @NameAr = LTRIM(RTRIM(ISNULL(@NameAr, N'')));
    SET @Code = LTRIM(RTRIM(ISNULL(@Code, N'')));
    IF NOT EXISTS (SELECT 1 FROM dbo.Acc_Accounts WHERE AccountID = @AccountID)
    BEGIN
        RAISERROR(N'الحساب غير موجود.', 16, 1);
        RETURN;
    END
    IF @NameAr = N'' OR @Code = N''
    BEGIN
        RAISERROR(N'الاسم والرمز مطلوبان.', 16, 1);
        RETURN;
    END
    IF EXISTS (SELECT 1 FROM dbo.Acc_Accounts WHERE Code = @Code AND AccountID <> @AccountID)
    BEGIN
        RAISERROR(N'الرمز %s مستعمل لحساب آخر.', 16, 1, @Code);
        RETURN;
    END
    IF @IsGroup = 1 AND (EXISTS (SELECT 1 FROM dbo.Acc_JournalLines WHERE AccountID = @AccountID)
                         OR EXISTS (SELECT 1 FROM dbo.Acc_AccountMap WHERE AccountID = @AccountID))
    BEGIN
        RAISERROR(N'الحساب عليه قيود أو ربط، فلا يصير رئيسياً.', 16, 1);
        RETURN;
    END
    IF @IsGroup = 0 AND EXISTS (SELECT 1 FROM dbo.Acc_Accounts WHERE ParentID = @AccountID)
    BEGIN
        RAISERROR(N'الحساب له حسابات فرعية، فلا يصير طرفياً.', 16, 1);
        RETURN;
    END
    UPDATE dbo.Acc_Accounts
    SET NameAr = @NameAr, NameEn = NULLIF(@NameEn, N''), Code = @Code, AccType = @AccType,
        Nature = NULLIF(NULLIF(@Nature, 'T'), ''), CurrencyCode = NULLIF(@CurrencyCode, N''), FsGroup = NULLIF(@FsGroup, N''),
        IsPostable = CASE WHEN @IsGroup = 1 THEN 0 ELSE 1 END, IsActive = @IsActive
    WHERE AccountID = @AccountID;
    SELECT AccountID, Code FROM dbo.Acc_Accounts WHERE AccountID = @AccountID;
END
GO
-- Add (no @AccountID) or update by code; the parent is given by its code.
CREATE OR ALTER PROCEDURE dbo.SP_Acc_SaveAccount
    @AccountID int = NULL,
    @Code nvarchar(30),
    @NameAr nvarchar(200),
    @NameEn nvarchar(200) = NULL,
    @ParentCode nvarchar(30) = NULL,
    @AccType tinyint,
    @IsPostable bit = 1,
    @IsActive bit = 1,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @parent int = (SELECT AccountID FROM dbo.Acc_Accounts WHERE Code = @ParentCode);
    DECLARE @group bit = CASE WHEN @IsPostable = 1 THEN 0 ELSE 1 END;
    IF @AccountID IS NULL
    BEGIN
        DECLARE @r TABLE (AccountID int, Code nvarchar(30), NameAr nvarchar(200));
        INSERT INTO @r EXEC dbo.SP_Acc_AddAccount @ParentID = @parent, @NameAr = @NameAr, @NameEn = @NameEn, @Code = @Code,
            @IsGroup = @group, @AccType = @AccType, @UserID = @UserID;
        SELECT AccountID FROM @r;
        RETURN;
    END
    DECLARE @u TABLE (AccountID int, Code nvarchar(30));
    INSERT INTO @u EXEC dbo.SP_Acc_UpdateAccount @AccountID = @AccountID, @NameAr = @NameAr, @NameEn = @NameEn, @Code = @Code,
        @AccType = @AccType, @IsGroup = @group, @IsActive = @IsActive, @UserID = @UserID;
    UPDATE dbo.Acc_Accounts SET ParentID = @parent WHERE AccountID = @AccountID AND @ParentCode IS NOT NULL AND @parent <> @AccountID;
    SELECT @AccountID AS AccountID;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Acc_MoveAccount
    @AccountID int,
    @NewParentID int = NULL,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @converted bit = 0;
    IF NOT EXISTS (SELECT 1 FROM dbo.Acc_Accounts WHERE AccountID = @AccountID)
    BEGIN
        RAISERROR(N'الحساب غير موجود.', 16, 1);
        RETURN;
    END
    IF @NewParentID IS NOT NULL
    BEGIN
        -- The new parent may be neither the account itself nor one of its descendants.
        DECLARE @cur int = @NewParentID, @depth int = 0;
        WHILE @cur IS NOT NULL AND @depth < 50
        BEGIN
            IF @cur = @AccountID
            BEGIN
                RAISERROR(N'لا يُنقل الحساب تحت نفسه أو تحت أحد فروعه.', 16, 1);
                RETURN;
            END
            SET @cur = (SELECT ParentID FROM dbo.Acc_Accounts WHERE AccountID = @cur);
            SET @depth = @depth + 1;
        END
        IF EXISTS (SELECT 1 FROM dbo.Acc_Accounts WHERE AccountID = @NewParentID AND IsPostable = 1)
        BEGIN
            IF EXISTS (SELECT 1 FROM dbo.Acc_JournalLines WHERE AccountID = @NewParentID)
               OR EXISTS (SELECT 1 FROM dbo.Acc_AccountMap WHERE AccountID = @NewParentID)
            BEGIN
                RAISERROR(N'الحساب الهدف عليه قيود أو ربط، فلا يصير رئيسياً.', 16, 1);
                RETURN;
            END
            UPDATE dbo.Acc_Accounts SET IsPostable = 0 WHERE AccountID = @NewParentID;
            SET @converted = 1;
        END
    END
    UPDATE dbo.Acc_Accounts SET ParentID = @NewParentID WHERE AccountID = @AccountID;
    -- Under a parent of another type the account takes the parent's type, if it has no entries.
    UPDATE dbo.Acc_Accounts SET AccType = (SELECT p.AccType FROM dbo.Acc_Accounts p WHERE p.AccountID = @NewParentID)
    WHERE AccountID = @AccountID AND @NewParentID IS NOT NULL
      AND NOT EXISTS (SELECT 1 FROM dbo.Acc_JournalLines WHERE AccountID = @AccountID);
    SELECT @converted AS ParentConverted;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Acc_DeleteAccount
    @AccountID int,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF EXISTS (SELECT 1 FROM dbo.Acc_Accounts WHERE ParentID = @AccountID)
    BEGIN
        RAISERROR(N'للحساب حسابات فرعية؛ احذفها أو انقلها أولاً.', 16, 1);
        RETURN;
    END
    IF EXISTS (SELECT 1 FROM dbo.Acc_JournalLines WHERE AccountID = @AccountID)
    BEGIN
        RAISERROR(N'الحساب عليه قيود، فلا يُحذف. أوقفه بدلاً من ذلك.', 16, 1);
        RETURN;
    END
    IF EXISTS (SELECT 1 FROM dbo.Acc_AccountMap WHERE AccountID = @AccountID)
    BEGIN
        RAISERROR(N'الحساب مربوط في إعداد المحاسبة؛ فكّ الربط أولاً.', 16, 1);
        RETURN;
    END
    DELETE FROM dbo.Acc_Permissions WHERE AccountID = @AccountID;
    DELETE FROM dbo.Acc_TemplateLines WHERE AccountID = @AccountID;
    DELETE FROM dbo.Acc_Accounts WHERE AccountID = @AccountID;
    SELECT @AccountID AS AccountID;
END
GO
-- ---------------------------------------------------------------- posting core
-- Posts the lines of #AccLines (MapKey or AccountID, Debit, Credit, Note), which the caller creates,
-- as one journal for the source; an earlier posted journal of the same source is reversed first.
CREATE OR ALTER PROCEDURE dbo.SP_Acc_PostJournal
    @SourceType nvarchar(30),
    @SourceID bigint,
    @BranchID int = NULL,
    @JournalDate date,
    @Description nvarchar(400) = NULL,
    @UserID int = NULL,
    @DocValue decimal(19,3) = NULL,
    @CostValue decimal(19,3) = NULL,
    @JournalID bigint = NULL OUTPUT
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @key nvarchar(50);
    UPDATE #AccLines SET AccountID = (SELECT m.AccountID FROM dbo.Acc_AccountMap m WHERE m.MapKey = #AccLines.MapKey)
    WHERE AccountID IS NULL AND MapKey IS NOT NULL;
    -- A negative amount goes to the other side; empty lines are dropped.
    UPDATE #AccLines SET Credit = Credit - Debit, Debit = 0 WHERE Debit < 0;
    UPDATE #AccLines SET Debit = Debit - Credit, Credit = 0 WHERE Credit < 0;
    DELETE FROM #AccLines WHERE Debit = 0 AND Credit = 0;
    SELECT TOP 1 @key = ISNULL(MapKey, N'?') FROM #AccLines WHERE AccountID IS NULL;
    IF @key IS NOT NULL
    BEGIN
        RAISERROR(N'مفتاح الربط %s غير مربوط بحساب.', 16, 1, @key);
        RETURN;
    END
    IF EXISTS (SELECT 1 FROM #AccLines l WHERE NOT EXISTS (SELECT 1 FROM dbo.Acc_Accounts a WHERE a.AccountID = l.AccountID AND a.IsPostable = 1 AND a.IsActive = 1))
    BEGIN
        RAISERROR(N'حساب في القيد غير طرفي أو موقوف.', 16, 1);
        RETURN;
    END
    DECLARE @d decimal(19,3) = (SELECT SUM(Debit) FROM #AccLines), @c decimal(19,3) = (SELECT SUM(Credit) FROM #AccLines);
    IF ISNULL(@d, 0) = 0 OR @d <> @c
    BEGIN
        RAISERROR(N'القيد غير متوازن: المدين لا يساوي الدائن.', 16, 1);
        RETURN;
    END
    IF NOT EXISTS (SELECT 1 FROM dbo.Acc_FiscalYears WHERE StartDate <= @JournalDate AND EndDate >= @JournalDate AND IsClosed = 0)
    BEGIN
        RAISERROR(N'لا توجد سنة مالية مفتوحة لتاريخ القيد.', 16, 1);
        RETURN;
    END
    BEGIN TRANSACTION;
    DECLARE @old bigint = (SELECT MAX(JournalID) FROM dbo.Acc_Journals
                           WHERE SourceType = @SourceType AND SourceID = @SourceID AND Status = 1 AND ReversesJournalID IS NULL);
    IF @old IS NOT NULL
        EXEC dbo.SP_Acc_ReverseCore @JournalID = @old, @Reason = N'إعادة ترحيل المستند', @UserID = @UserID;
    DECLARE @no int = ISNULL((SELECT MAX(JournalNo) FROM dbo.Acc_Journals), 0) + 1;
    INSERT INTO dbo.Acc_Journals (JournalNo, JournalDate, Description, SourceType, SourceID, BranchID, SourceBranch, Status, DocValue, CostValue, CreatedBy)
    VALUES (@no, @JournalDate, @Description, @SourceType, @SourceID, @BranchID, @BranchID, 1, @DocValue, @CostValue, @UserID);
    SET @JournalID = CAST(SCOPE_IDENTITY() AS bigint);
    INSERT INTO dbo.Acc_JournalLines (JournalID, LineNum, AccountID, Debit, Credit, Note)
    SELECT @JournalID, ROW_NUMBER() OVER (ORDER BY CASE WHEN Debit > 0 THEN 0 ELSE 1 END, AccountID), AccountID, Debit, Credit, Note FROM #AccLines;
    INSERT INTO dbo.Acc_JournalHistory (JournalID, Action, UserID, Details) VALUES (@JournalID, N'POST', @UserID, @Description);
    COMMIT TRANSACTION;
END
GO
-- Posts the caller's #AccLines for a source (HR payroll and advances use it) and answers one row.
CREATE OR ALTER PROCEDURE dbo.SP_Acc_PostLines
    @SourceType nvarchar(30),
    @SourceID bigint,
    @BranchID int = NULL,
    @JournalDate date,
    @Description nvarchar(400) = NULL,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    -- As with documents, nothing is posted unless the books are kept here (internal mode).
    IF dbo.FN_Acc_Mode() <> N'Internal'
    BEGIN
        SELECT N'SKIPPED' AS Result, CAST(NULL AS bigint) AS JournalID, N'الوضع ليس داخلياً' AS Message;
        RETURN;
    END
    DECLARE @jid bigint, @total decimal(19,3) = (SELECT SUM(Debit) FROM #AccLines WHERE Debit > 0);
    EXEC dbo.SP_Acc_PostJournal @SourceType = @SourceType, @SourceID = @SourceID, @BranchID = @BranchID, @JournalDate = @JournalDate,
        @Description = @Description, @UserID = @UserID, @DocValue = @total, @JournalID = @jid OUTPUT;
    SELECT N'POSTED' AS Result, @jid AS JournalID, N'' AS Message;
END
GO
-- A new journal with the sides swapped; the original is marked reversed.
CREATE OR ALTER PROCEDURE dbo.SP_Acc_ReverseCore
    @JournalID bigint,
    @Reason nvarchar(400) = NULL,
    @UserID int = NULL,
    @NewJournalID bigint = NULL OUTPUT
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @no int = ISNULL((SELECT MAX(JournalNo) FROM dbo.Acc_Journals), 0) + 1;
    DECLARE @origNo int, @src nvarchar(30), @srcId bigint, @br int, @date date = CAST(GETDATE() AS date);
    SELECT @origNo = JournalNo, @src = SourceType, @srcId = SourceID, @br = BranchID FROM dbo.Acc_Journals WHERE JournalID = @JournalID;
    -- The reversal is dated today when today's year is open, else on the original's date.
    IF NOT EXISTS (SELECT 1 FROM dbo.Acc_FiscalYears WHERE StartDate <= @date AND EndDate >= @date AND IsClosed = 0)
        SET @date = (SELECT JournalDate FROM dbo.Acc_Journals WHERE JournalID = @JournalID);
    INSERT INTO dbo.Acc_Journals (JournalNo, JournalDate, Description, SourceType, SourceID, BranchID, SourceBranch, Status, ReversesJournalID, DocValue, CostValue, CreatedBy)
    SELECT @no, @date, N'عكس القيد ' + CAST(@origNo AS nvarchar(20)) + ISNULL(N': ' + @Reason, N''), N'REVERSAL', SourceID, BranchID, SourceBranch, 1,
           @JournalID, -DocValue, -CostValue, @UserID
    FROM dbo.Acc_Journals WHERE JournalID = @JournalID;
    SET @NewJournalID = CAST(SCOPE_IDENTITY() AS bigint);
    INSERT INTO dbo.Acc_JournalLines (JournalID, LineNum, AccountID, Debit, Credit, Note)
    SELECT @NewJournalID, LineNum, AccountID, Credit, Debit, Note FROM dbo.Acc_JournalLines WHERE JournalID = @JournalID;
    UPDATE dbo.Acc_Journals SET Status = 3, ReversedByJournalID = @NewJournalID WHERE JournalID = @JournalID;
    INSERT INTO dbo.Acc_JournalHistory (JournalID, Action, UserID, Details) VALUES (@JournalID, N'REVERSE', @UserID, @Reason);
    INSERT INTO dbo.Acc_JournalHistory (JournalID, Action, UserID, Details) VALUES (@NewJournalID, N'POST', @UserID, @Reason);
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Acc_Reverse
    @JournalID bigint,
    @Reason nvarchar(400) = NULL,
    @UserID int = NULL,
    @CheckPermissions bit = 1
AS
BEGIN
    SET NOCOUNT ON;
    IF NOT EXISTS (SELECT 1 FROM dbo.Acc_Journals WHERE JournalID = @JournalID)
    BEGIN
        RAISERROR(N'القيد غير موجود.', 16, 1);
        RETURN;
    END
    IF EXISTS (SELECT 1 FROM dbo.Acc_Journals WHERE JournalID = @JournalID AND (Status = 3 OR ReversesJournalID IS NOT NULL))
    BEGIN
        RAISERROR(N'القيد معكوس أو هو قيد عكس، فلا يُعكس.', 16, 1);
        RETURN;
    END
    IF @CheckPermissions = 1 AND EXISTS (SELECT 1 FROM dbo.Acc_JournalLines WHERE JournalID = @JournalID AND dbo.FN_Acc_Can(@UserID, AccountID, N'POST') = 0)
    BEGIN
        RAISERROR(N'لا صلاحية لك بالترحيل على كل حسابات القيد.', 16, 1);
        RETURN;
    END
    DECLARE @new bigint;
    BEGIN TRANSACTION;
    EXEC dbo.SP_Acc_ReverseCore @JournalID = @JournalID, @Reason = @Reason, @UserID = @UserID, @NewJournalID = @new OUTPUT;
    COMMIT TRANSACTION;
    SELECT @new AS JournalID;
END
GO
-- Builds #AccLines from a saved document and posts them. @JournalID 0 = nothing to post (zero value).
CREATE OR ALTER PROCEDURE dbo.SP_Acc_PostSource
    @SourceType nvarchar(30),
    @SourceID bigint,
    @BranchID int = NULL,
    @UserID int = NULL,
    @JournalID bigint = NULL OUTPUT
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @date date, @desc nvarchar(400), @br int, @total decimal(19,3), @tax decimal(19,3) = 0, @cost decimal(19,3) = 0,
            @cash decimal(19,3) = 0, @visa decimal(19,3) = 0, @credit decimal(19,3) = 0, @found bit = 0, @kind int;
    IF OBJECT_ID(N'tempdb..#AccLines') IS NOT NULL DROP TABLE #AccLines;
    CREATE TABLE #AccLines (Seq int IDENTITY(1,1), MapKey nvarchar(50) NULL, AccountID int NULL,
                            Debit decimal(19,3) NOT NULL DEFAULT (0), Credit decimal(19,3) NOT NULL DEFAULT (0), Note nvarchar(400) NULL);
    IF @SourceType = N'SALE'
    BEGIN
        SELECT @found = 1, @date = CAST(InvoiceDate AS date), @br = BranchID, @total = TotalValue, @tax = TotalTax,
               @visa = CASE PayTypeID WHEN 3 THEN TotalValue ELSE Visa END, @credit = CASE PayTypeID WHEN 2 THEN TotalValue ELSE Credit END
        FROM dbo.Tbl_MasterInvoice WHERE InvoiceID = @SourceID AND Recycle = 0;
        SET @cost = ISNULL((SELECT SUM(Qty * ISNULL(NULLIF(Cost, 0), ProductCost)) FROM dbo.Tbl_DetailsInvoice WHERE SInvoiceID = @SourceID AND Recycle = 0), 0);
        SET @desc = N'فاتورة بيع ' + CAST(@SourceID AS nvarchar(20));
    END
    ELSE IF @SourceType = N'SALE_RETURN'
    BEGIN
        SELECT @found = 1, @date = CAST(r.ReturnDate AS date), @br = m.BranchID, @kind = m.PayTypeID
        FROM dbo.Tbl_ReturnDocuments r LEFT JOIN dbo.Tbl_MasterInvoice m ON m.InvoiceID = r.OriginalInvoiceID
        WHERE r.ReturnID = @SourceID;
        -- Each returned line at what it was sold for: its share of the sale line's amount after offer and discount
        -- (Total - DisVal) and of its tax, at the quantity that line's stored values were worked out for. It goes back
        -- to stock at the sale line's cost, read as the SALE branch reads it. The return lines are numbered on their
        -- own, so they meet their sale line by barcode.
        SELECT @total = SUM(rl.Qty * d.Paid / d.Q), @tax = SUM(rl.Qty * d.Tax / d.Q), @cost = ISNULL(SUM(rl.Qty * d.Cost), 0)
        FROM dbo.Tbl_ReturnDocumentLines rl JOIN dbo.Tbl_ReturnDocuments r ON r.ReturnID = rl.ReturnID
            JOIN (SELECT SInvoiceID, ProductBarcode, SUM(Total - DisVal) AS Paid, SUM(TaxValue) AS Tax,
                         NULLIF(SUM(ISNULL(NULLIF(ReurnQty, 0), Qty)), 0) AS Q, MAX(ISNULL(NULLIF(Cost, 0), ProductCost)) AS Cost
                  FROM dbo.Tbl_DetailsInvoice WHERE Recycle = 0 GROUP BY SInvoiceID, ProductBarcode) d
              ON d.SInvoiceID = r.OriginalInvoiceID AND d.ProductBarcode = rl.Barcode
        WHERE rl.ReturnID = @SourceID;
        SET @desc = N'مرتجع بيع ' + CAST(@SourceID AS nvarchar(20));
    END
    ELSE IF @SourceType IN (N'PURCHASE', N'PURCHASE_RETURN')
    BEGIN
        SELECT @found = 1, @date = CAST(InvoiceDate AS date), @br = BranchID, @total = TotalValue
        FROM dbo.Tbl_MasterPurchase WHERE InvoiceID = @SourceID AND Recycle = 0;
        SET @tax = ISNULL((SELECT SUM(TaxValue) FROM dbo.Tbl_DetailsPurchase WHERE SInvoiceID = @SourceID AND Recycle = 0), 0);
        SET @desc = CASE WHEN @SourceType = N'PURCHASE' THEN N'فاتورة شراء ' ELSE N'مرتجع شراء ' END + CAST(@SourceID AS nvarchar(20));
    END
    ELSE IF @SourceType = N'RECEIPT'
    BEGIN
        SELECT @found = 1, @date = CAST(RDate AS date), @total = Total, @kind = VoucherType
        FROM dbo.Tbl_ReceiptVouchers WHERE ID = @SourceID AND Recycle = 0;
        SET @desc = N'سند قبض ' + CAST(@SourceID AS nvarchar(20));
    END
    ELSE IF @SourceType = N'PAYMENT'
    BEGIN
        SELECT @found = 1, @date = CAST(RDate AS date), @total = Total, @kind = VoucherType
        FROM dbo.Tbl_PaymentVouchers WHERE ID = @SourceID AND Recycle = 0;
        SET @desc = N'سند صرف ' + CAST(@SourceID AS nvarchar(20));
    END
    ELSE IF @SourceType = N'EXPENSE'
    BEGIN
        SELECT @found = 1, @date = CAST(e.DateExpense AS date), @total = e.ExpenseValue, @br = e.BranchID,
               @desc = N'مصروف ' + CAST(@SourceID AS nvarchar(20)) + N': ' + ISNULL(t.ArExpense, N'')
        FROM dbo.Tbl_EnterExpense e LEFT JOIN dbo.Tbl_Expenses t ON t.ID = e.ExpenseID WHERE e.ID = @SourceID;
    END
    ELSE IF @SourceType = N'STOCK_COUNT'
    BEGIN
        SELECT @found = 1, @date = CAST(ISNULL(PostedAt, CreatedAt) AS date), @br = BranchID FROM dbo.Tbl_StockDocs WHERE DocID = @SourceID;
        SET @total = ISNULL((SELECT SUM((Qty - ISNULL(BookQty, 0)) * ISNULL(UnitCost, 0)) FROM dbo.Tbl_StockDocLines WHERE DocID = @SourceID), 0);
        SET @desc = N'جرد ' + CAST(@SourceID AS nvarchar(20));
    END
    ELSE
    BEGIN
        RAISERROR(N'نوع مستند لا يُرحَّل: %s', 16, 1, @SourceType);
        RETURN;
    END
    IF @found = 0
    BEGIN
        RAISERROR(N'المستند %s غير موجود أو محذوف.', 16, 1, @desc);
        RETURN;
    END
    IF @br IS NULL OR @br = 0 SET @br = NULLIF(@BranchID, 0);
    IF (@br IS NULL OR @br = 0) AND OBJECT_ID(N'dbo.Tbl_DocStamp', N'U') IS NOT NULL
        SET @br = (SELECT TOP 1 BranchID FROM dbo.Tbl_DocStamp WHERE DocType = @SourceType AND DocID = @SourceID);
    SET @total = ISNULL(@total, 0); SET @tax = ISNULL(@tax, 0);
    IF @total = 0 AND @cost = 0
    BEGIN
        SET @JournalID = 0;
        DROP TABLE #AccLines;
        RETURN;
    END
    IF @SourceType = N'SALE'
    BEGIN
        -- Card and credit as saved (a card-only or credit-only sale, type 3 or 2, the whole total); the cash box takes the rest.
        SET @visa = ISNULL(@visa, 0); SET @credit = ISNULL(@credit, 0);
        IF @visa + @credit > @total SET @credit = CASE WHEN @total - @visa > 0 THEN @total - @visa ELSE 0 END;
        IF @visa > @total SET @visa = @total;
        SET @cash = @total - @visa - @credit;
        -- A non-cash amount paid by a method that has its own account (Frm_PaymentMethods) debits that account; the rest stays on the bank.
        INSERT INTO #AccLines (AccountID, Debit, Note)
        SELECT pm.AccountID, p.Amount, pm.NameAr FROM dbo.Tbl_InvoicePayments p JOIN dbo.Tbl_PaymentMethods pm ON pm.ID = p.MethodID
        WHERE p.InvoiceID = @SourceID AND pm.IsCash = 0 AND pm.Kind <> 2 AND pm.AccountID IS NOT NULL;
        SET @visa = @visa - ISNULL((SELECT SUM(Debit) FROM #AccLines), 0);
        INSERT INTO #AccLines (MapKey, Debit, Note) VALUES (N'CASH', @cash, N'نقداً'), (N'BANK', @visa, N'بطاقة'), (N'CUSTOMERS', @credit, N'آجل');
        INSERT INTO #AccLines (MapKey, Credit, Note) VALUES (N'SALES', @total - @tax, NULL), (N'SALES_TAX', @tax, NULL);
        IF @cost > 0
            INSERT INTO #AccLines (MapKey, Debit, Credit, Note) VALUES (N'COGS', @cost, 0, N'التكلفة'), (N'INVENTORY', 0, @cost, N'التكلفة');
    END
    ELSE IF @SourceType = N'SALE_RETURN'
    BEGIN
        -- A card sale's refund goes back to the account its method's sale debited (Frm_PaymentMethods), where it has one.
        DECLARE @refund int = (SELECT TOP 1 pm.AccountID FROM dbo.Tbl_ReturnDocuments r JOIN dbo.Tbl_InvoicePayments p ON p.InvoiceID = r.OriginalInvoiceID
            JOIN dbo.Tbl_PaymentMethods pm ON pm.ID = p.MethodID WHERE r.ReturnID = @SourceID AND @kind = 3 AND pm.IsCash = 0 AND pm.Kind <> 2 AND pm.AccountID IS NOT NULL);
        INSERT INTO #AccLines (MapKey, AccountID, Debit, Credit) VALUES (N'SALES_RETURN', NULL, @total - @tax, 0), (N'SALES_TAX', NULL, @tax, 0),
            (CASE WHEN @refund IS NULL THEN CASE @kind WHEN 2 THEN N'CUSTOMERS' WHEN 3 THEN N'BANK' ELSE N'CASH' END END, @refund, 0, @total);
        IF @cost > 0
            INSERT INTO #AccLines (MapKey, Debit, Credit, Note) VALUES (N'INVENTORY', @cost, 0, N'التكلفة'), (N'COGS', 0, @cost, N'التكلفة');
    END
    ELSE IF @SourceType = N'PURCHASE'
        INSERT INTO #AccLines (MapKey, Debit, Credit) VALUES (N'INVENTORY', @total - @tax, 0), (N'PURCHASE_TAX', @tax, 0), (N'SUPPLIERS', 0, @total);
    ELSE IF @SourceType = N'PURCHASE_RETURN'
        INSERT INTO #AccLines (MapKey, Debit, Credit) VALUES (N'SUPPLIERS', @total, 0), (N'INVENTORY', 0, @total - @tax), (N'PURCHASE_TAX', 0, @tax);
    ELSE IF @SourceType = N'RECEIPT'
        INSERT INTO #AccLines (MapKey, Debit, Credit) VALUES (CASE WHEN @kind = 1 THEN N'CASH' ELSE N'BANK' END, @total, 0), (N'CUSTOMERS', 0, @total);
    ELSE IF @SourceType = N'PAYMENT'
        INSERT INTO #AccLines (MapKey, Debit, Credit) VALUES (N'SUPPLIERS', @total, 0), (CASE WHEN @kind = 1 THEN N'CASH' ELSE N'BANK' END, 0, @total);
    ELSE IF @SourceType = N'EXPENSE'
        INSERT INTO #AccLines (MapKey, Debit, Credit) VALUES (N'EXPENSES', @total, 0), (N'CASH', 0, @total);
    ELSE IF @SourceType = N'STOCK_COUNT'
        INSERT INTO #AccLines (MapKey, Debit, Credit) VALUES (N'INVENTORY', @total, 0), (N'STOCK_DIFF', 0, @total);
    EXEC dbo.SP_Acc_PostJournal @SourceType = @SourceType, @SourceID = @SourceID, @BranchID = @br, @JournalDate = @date,
        @Description = @desc, @UserID = @UserID, @DocValue = @total, @CostValue = @cost, @JournalID = @JournalID OUTPUT;
    DROP TABLE #AccLines;
END
GO
-- Posts a saved document in internal mode. A posting that can't be made now (unlinked key, no open
-- year…) is queued: the document stays saved and the queue is retried later.
CREATE OR ALTER PROCEDURE dbo.SP_Acc_PostDocument
    @SourceType nvarchar(30),
    @SourceID bigint,
    @BranchID int = NULL,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @jid bigint, @err nvarchar(2000);
    IF dbo.FN_Acc_Mode() <> N'Internal'
    BEGIN
        SELECT N'SKIPPED' AS Result, CAST(NULL AS bigint) AS JournalID, N'الوضع ليس داخلياً' AS Message;
        RETURN;
    END
    BEGIN TRY
        EXEC dbo.SP_Acc_PostSource @SourceType = @SourceType, @SourceID = @SourceID, @BranchID = @BranchID, @UserID = @UserID, @JournalID = @jid OUTPUT;
        DELETE FROM dbo.Acc_PostingQueue WHERE SourceType = @SourceType AND SourceID = @SourceID;
        SELECT CASE WHEN @jid = 0 THEN N'NOTHING' ELSE N'POSTED' END AS Result, @jid AS JournalID, N'' AS Message;
    END TRY
    BEGIN CATCH
        IF @@TRANCOUNT > 0 ROLLBACK TRANSACTION;
        SET @err = ERROR_MESSAGE();
        IF EXISTS (SELECT 1 FROM dbo.Acc_PostingQueue WHERE SourceType = @SourceType AND SourceID = @SourceID)
            UPDATE dbo.Acc_PostingQueue SET LastError = @err, LastAt = GETDATE(), BranchID = ISNULL(NULLIF(@BranchID, 0), BranchID)
            WHERE SourceType = @SourceType AND SourceID = @SourceID;
        ELSE
            INSERT INTO dbo.Acc_PostingQueue (SourceType, SourceID, BranchID, Attempts, LastError, QueuedAt, LastAt)
            VALUES (@SourceType, @SourceID, NULLIF(@BranchID, 0), 0, @err, GETDATE(), GETDATE());
        SELECT N'QUEUED' AS Result, CAST(NULL AS bigint) AS JournalID, @err AS Message;
    END CATCH
END
GO
-- Reverses what was posted for a document (its delete). REVERSED, NONE (nothing posted) or FAILED.
CREATE OR ALTER PROCEDURE dbo.SP_Acc_ReverseSource
    @SourceType nvarchar(30),
    @SourceID bigint,
    @BranchID int = NULL,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @jid bigint, @n int = 0;
    DELETE FROM dbo.Acc_PostingQueue WHERE SourceType = @SourceType AND SourceID = @SourceID;
    BEGIN TRY
        WHILE 1 = 1
        BEGIN
            SET @jid = (SELECT MIN(JournalID) FROM dbo.Acc_Journals
                        WHERE SourceType = @SourceType AND SourceID = @SourceID AND Status = 1 AND ReversesJournalID IS NULL);
            IF @jid IS NULL BREAK;
            BEGIN TRANSACTION;
            EXEC dbo.SP_Acc_ReverseCore @JournalID = @jid, @Reason = N'حذف المستند', @UserID = @UserID;
            COMMIT TRANSACTION;
            SET @n = @n + 1;
        END
        SELECT CASE WHEN @n > 0 THEN N'REVERSED' ELSE N'NONE' END AS Result, @n AS Journals;
    END TRY
    BEGIN CATCH
        IF @@TRANCOUNT > 0 ROLLBACK TRANSACTION;
        SELECT N'FAILED' AS Result, @n AS Journals, ERROR_MESSAGE() AS Message;
    END CATCH
END
GO
-- Retries every queued posting; a document deleted meanwhile leaves the queue.
CREATE OR ALTER PROCEDURE dbo.SP_Acc_RetryPending
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @id bigint = 0, @t nvarchar(30), @s bigint, @b int, @jid bigint, @posted int = 0, @err nvarchar(2000);
    WHILE 1 = 1
    BEGIN
        SET @id = (SELECT MIN(ID) FROM dbo.Acc_PostingQueue WHERE ID > @id);
        IF @id IS NULL BREAK;
        SELECT @t = SourceType, @s = SourceID, @b = BranchID FROM dbo.Acc_PostingQueue WHERE ID = @id;
        BEGIN TRY
            EXEC dbo.SP_Acc_PostSource @SourceType = @t, @SourceID = @s, @BranchID = @b, @UserID = @UserID, @JournalID = @jid OUTPUT;
            DELETE FROM dbo.Acc_PostingQueue WHERE ID = @id;
            SET @posted = @posted + 1;
        END TRY
        BEGIN CATCH
            IF @@TRANCOUNT > 0 ROLLBACK TRANSACTION;
            SET @err = ERROR_MESSAGE();
            UPDATE dbo.Acc_PostingQueue SET Attempts = Attempts + 1, LastError = @err, LastAt = GETDATE() WHERE ID = @id;
            IF @err LIKE N'المستند % غير موجود أو محذوف.' DELETE FROM dbo.Acc_PostingQueue WHERE ID = @id;
        END CATCH
    END
    SELECT @posted AS Posted, (SELECT COUNT(*) FROM dbo.Acc_PostingQueue) AS StillPending;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Acc_Overview
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @today date = CAST(GETDATE() AS date);
    SELECT dbo.FN_Acc_Mode() AS Mode,
           (SELECT COUNT(*) FROM dbo.Acc_Accounts) AS Accounts,
           (SELECT COUNT(*) FROM dbo.Acc_Journals) AS Journals,
           (SELECT COUNT(*) FROM dbo.Acc_PostingQueue) AS Pending,
           (SELECT COUNT(*) FROM dbo.Acc_AccountMap WHERE AccountID IS NULL) AS Unmapped,
           (SELECT TOP 1 Name FROM dbo.Acc_FiscalYears WHERE StartDate <= @today AND EndDate >= @today) AS CurrentYear;
    SELECT SourceType, COUNT(*) AS Journals FROM dbo.Acc_Journals GROUP BY SourceType ORDER BY SourceType;
    SELECT m.MapKey, m.Description, a.Code, a.NameAr, m.AccountID
    FROM dbo.Acc_AccountMap m LEFT JOIN dbo.Acc_Accounts a ON a.AccountID = m.AccountID
    ORDER BY m.MapKey;
    SELECT YearID, Name, StartDate, EndDate, IsClosed FROM dbo.Acc_FiscalYears ORDER BY StartDate;
    SELECT q.ID, q.SourceType, q.SourceID, b.ArName AS SourceBranch, q.Attempts, q.LastError, q.QueuedAt AS FirstAt, ISNULL(q.LastAt, q.QueuedAt) AS LastAt
    FROM dbo.Acc_PostingQueue q LEFT JOIN dbo.Tbl_Branches b ON b.ID = q.BranchID
    ORDER BY q.ID;
END
GO
