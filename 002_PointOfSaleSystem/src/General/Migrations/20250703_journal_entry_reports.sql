-- Accounting, part 7: the manual journal screen (save, load, navigate, find, history, templates,
-- account balance), the journals list and print, the audit of document postings, the trial balance
-- and the ledger.

CREATE OR ALTER PROCEDURE dbo.SP_Acc_ManualSave
    @JournalID bigint = NULL,
    @ExpectedEdit int = NULL,
    @ClientToken uniqueidentifier = NULL,
    @JournalDate date,
    @Description nvarchar(400) = NULL,
    @UserID int = NULL,
    @Lines dbo.Acc_LineType READONLY
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @n int, @bad int, @d decimal(19,3), @c decimal(19,3);
    -- The same client token a second time (a repeated click or a retry) answers the first save.
    IF @JournalID IS NULL AND @ClientToken IS NOT NULL AND EXISTS (SELECT 1 FROM dbo.Acc_Journals WHERE ClientToken = @ClientToken)
    BEGIN
        SELECT N'EXISTS' AS Result, JournalID FROM dbo.Acc_Journals WHERE ClientToken = @ClientToken;
        RETURN;
    END
    SELECT @n = COUNT(*), @d = SUM(ISNULL(Debit, 0)), @c = SUM(ISNULL(Credit, 0)) FROM @Lines;
    IF @n < 2
    BEGIN
        RAISERROR(N'القيد يحتاج سطرين على الأقل.', 16, 1);
        RETURN;
    END
    SET @bad = (SELECT MIN(LineNum) FROM @Lines l
                WHERE NOT EXISTS (SELECT 1 FROM dbo.Acc_Accounts a WHERE a.AccountID = l.AccountID AND a.IsPostable = 1 AND a.IsActive = 1));
    IF @bad IS NOT NULL
    BEGIN
        RAISERROR(N'السطر %d: الحساب غير طرفي أو موقوف أو غير موجود.', 16, 1, @bad);
        RETURN;
    END
    SET @bad = (SELECT MIN(LineNum) FROM @Lines WHERE ISNULL(Debit, 0) < 0 OR ISNULL(Credit, 0) < 0
                OR (ISNULL(Debit, 0) = 0 AND ISNULL(Credit, 0) = 0) OR (ISNULL(Debit, 0) <> 0 AND ISNULL(Credit, 0) <> 0));
    IF @bad IS NOT NULL
    BEGIN
        RAISERROR(N'السطر %d: المبلغ في المدين أو في الدائن فقط، وأكبر من صفر.', 16, 1, @bad);
        RETURN;
    END
    SET @bad = (SELECT MIN(LineNum) FROM @Lines WHERE dbo.FN_Acc_Can(@UserID, AccountID, N'POST') = 0);
    IF @bad IS NOT NULL
    BEGIN
        RAISERROR(N'السطر %d: لا صلاحية لك بالترحيل على هذا الحساب.', 16, 1, @bad);
        RETURN;
    END
    IF @d <> @c
    BEGIN
        RAISERROR(N'القيد غير متوازن: المدين لا يساوي الدائن.', 16, 1);
        RETURN;
    END
    IF NOT EXISTS (SELECT 1 FROM dbo.Acc_FiscalYears WHERE StartDate <= @JournalDate AND EndDate >= @JournalDate AND IsClosed = 0)
    BEGIN
        RAISERROR(N'لا توجد سنة مالية مفتوحة لتاريخ القيد.', 16, 1);
        RETURN;
    END
    IF @JournalID IS NULL
    BEGIN
        BEGIN TRANSACTION;
        DECLARE @no int = ISNULL((SELECT MAX(JournalNo) FROM dbo.Acc_Journals), 0) + 1;
        DECLARE @br int = (SELECT BranchID FROM dbo.Tbl_Gen_Users WHERE ID = @UserID);
        INSERT INTO dbo.Acc_Journals (JournalNo, JournalDate, Description, SourceType, SourceID, BranchID, SourceBranch, Status, DocValue, ClientToken, CreatedBy)
        VALUES (@no, @JournalDate, @Description, N'MANUAL', NULL, @br, @br, 1, @d, @ClientToken, @UserID);
        SET @JournalID = CAST(SCOPE_IDENTITY() AS bigint);
        INSERT INTO dbo.Acc_JournalLines (JournalID, LineNum, AccountID, Debit, Credit, Note)
        SELECT @JournalID, ROW_NUMBER() OVER (ORDER BY LineNum), AccountID, ISNULL(Debit, 0), ISNULL(Credit, 0), Note FROM @Lines;
        INSERT INTO dbo.Acc_JournalHistory (JournalID, Action, UserID, Details) VALUES (@JournalID, N'CREATE', @UserID, @Description);
        COMMIT TRANSACTION;
        SELECT N'CREATED' AS Result, @JournalID AS JournalID;
        RETURN;
    END
    IF NOT EXISTS (SELECT 1 FROM dbo.Acc_Journals WHERE JournalID = @JournalID AND SourceType = N'MANUAL' AND Status = 1 AND ReversesJournalID IS NULL)
    BEGIN
        RAISERROR(N'لا يُعدَّل إلا قيد يدوي مرحَّل غير معكوس.', 16, 1);
        RETURN;
    END
    IF @ExpectedEdit IS NOT NULL AND @ExpectedEdit <> (SELECT EditCount FROM dbo.Acc_Journals WHERE JournalID = @JournalID)
    BEGIN
        RAISERROR(N'عدّل مستخدم آخر هذا القيد بعد أن فتحته؛ أعد فتحه.', 16, 1);
        RETURN;
    END
    -- The history keeps the lines as they were before the edit.
    DECLARE @before nvarchar(4000) = (SELECT STRING_AGG(a.Code + N' ' + CAST(l.Debit AS nvarchar(30)) + N'/' + CAST(l.Credit AS nvarchar(30)), N'; ')
                                      FROM dbo.Acc_JournalLines l JOIN dbo.Acc_Accounts a ON a.AccountID = l.AccountID WHERE l.JournalID = @JournalID);
    BEGIN TRANSACTION;
    UPDATE dbo.Acc_Journals SET JournalDate = @JournalDate, Description = @Description, DocValue = @d, EditCount = EditCount + 1,
        EditedBy = @UserID, EditedAt = GETDATE()
    WHERE JournalID = @JournalID;
    DELETE FROM dbo.Acc_JournalLines WHERE JournalID = @JournalID;
    INSERT INTO dbo.Acc_JournalLines (JournalID, LineNum, AccountID, Debit, Credit, Note)
    SELECT @JournalID, ROW_NUMBER() OVER (ORDER BY LineNum), AccountID, ISNULL(Debit, 0), ISNULL(Credit, 0), Note FROM @Lines;
    INSERT INTO dbo.Acc_JournalHistory (JournalID, Action, UserID, Details) VALUES (@JournalID, N'EDIT', @UserID, N'قبل التعديل: ' + ISNULL(@before, N''));
    COMMIT TRANSACTION;
    SELECT N'UPDATED' AS Result, @JournalID AS JournalID;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Acc_JournalGet
    @JournalID bigint,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    SELECT j.JournalID, j.JournalNo, j.JournalDate, j.Description, j.SourceType, j.SourceID, j.EditCount,
           dbo.FN_Acc_UserName(j.CreatedBy) AS CreatedByName, dbo.FN_Acc_UserName(j.EditedBy) AS EditedByName, j.EditedAt,
           CASE WHEN j.Status = 3 THEN N'القيد معكوس'
                WHEN j.ReversesJournalID IS NOT NULL THEN N'قيد عكس'
                WHEN j.SourceType <> N'MANUAL' THEN N'قيد آلي من مستند؛ يُعدَّل مستنده'
                WHEN EXISTS (SELECT 1 FROM dbo.Acc_FiscalYears y WHERE y.StartDate <= j.JournalDate AND y.EndDate >= j.JournalDate AND y.IsClosed = 1) THEN N'السنة المالية مغلقة'
                WHEN EXISTS (SELECT 1 FROM dbo.Acc_JournalLines l WHERE l.JournalID = j.JournalID AND dbo.FN_Acc_Can(@UserID, l.AccountID, N'EDIT') = 0) THEN N'لا صلاحية لك بتعديل كل حساباته'
                ELSE NULL END AS Locked,
           j.ReversedByJournalID, j.ReversesJournalID, j.Status
    FROM dbo.Acc_Journals j WHERE j.JournalID = @JournalID;
    SELECT l.LineNum, l.AccountID, a.Code, a.NameAr, l.Debit, l.Credit, l.Note
    FROM dbo.Acc_JournalLines l JOIN dbo.Acc_Accounts a ON a.AccountID = l.AccountID
    WHERE l.JournalID = @JournalID AND dbo.FN_Acc_Can(@UserID, l.AccountID, N'VIEW') = 1
    ORDER BY l.LineNum;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Acc_JournalNav
    @JournalID bigint = NULL,
    @Dir nvarchar(10),
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF @Dir = N'FIRST' SELECT MIN(JournalID) AS JournalID FROM dbo.Acc_Journals HAVING MIN(JournalID) IS NOT NULL;
    ELSE IF @Dir = N'LAST' SELECT MAX(JournalID) AS JournalID FROM dbo.Acc_Journals HAVING MAX(JournalID) IS NOT NULL;
    ELSE IF @Dir = N'PREV' SELECT MAX(JournalID) AS JournalID FROM dbo.Acc_Journals WHERE JournalID < ISNULL(@JournalID, 9223372036854775807) HAVING MAX(JournalID) IS NOT NULL;
    ELSE SELECT MIN(JournalID) AS JournalID FROM dbo.Acc_Journals WHERE JournalID > ISNULL(@JournalID, 0) HAVING MIN(JournalID) IS NOT NULL;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Acc_JournalFind
    @By nvarchar(10),
    @No int = NULL,
    @Date date = NULL,
    @Amount decimal(19,3) = NULL,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    SELECT j.JournalID, j.JournalNo, j.JournalDate, j.SourceType, j.Description,
           (SELECT SUM(l.Debit) FROM dbo.Acc_JournalLines l WHERE l.JournalID = j.JournalID) AS TotalAmount
    FROM dbo.Acc_Journals j
    WHERE (@By = N'NO' AND j.JournalNo = @No)
       OR (@By = N'DATE' AND j.JournalDate = @Date)
       OR (@By = N'AMOUNT' AND (SELECT SUM(l.Debit) FROM dbo.Acc_JournalLines l WHERE l.JournalID = j.JournalID) = @Amount)
    ORDER BY j.JournalID;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Acc_JournalHistory
    @JournalID bigint,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    SELECT h.Action,
           CASE h.Action WHEN N'CREATE' THEN N'إنشاء' WHEN N'EDIT' THEN N'تعديل' WHEN N'REVERSE' THEN N'عكس' WHEN N'POST' THEN N'ترحيل' ELSE h.Action END AS ActionName,
           h.AtTime, dbo.FN_Acc_UserName(h.UserID) AS UserName, h.Details
    FROM dbo.Acc_JournalHistory h WHERE h.JournalID = @JournalID ORDER BY h.ID;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Acc_AccountBalance
    @AccountID int,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF dbo.FN_Acc_Can(@UserID, @AccountID, N'VIEW') = 0 RETURN;
    SELECT CAST(ISNULL(SUM(Debit - Credit), 0) AS decimal(19,3)) AS Balance FROM dbo.Acc_JournalLines WHERE AccountID = @AccountID;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Acc_Template
    @Action nvarchar(10),
    @TemplateID int = NULL,
    @Name nvarchar(200) = NULL,
    @Description nvarchar(400) = NULL,
    @UserID int = NULL,
    @Lines dbo.Acc_LineType READONLY
AS
BEGIN
    SET NOCOUNT ON;
    IF @Action = N'List'
        SELECT t.TemplateID, t.Name, t.Description, (SELECT COUNT(*) FROM dbo.Acc_TemplateLines l WHERE l.TemplateID = t.TemplateID) AS Lines
        FROM dbo.Acc_Templates t ORDER BY t.Name;
    ELSE IF @Action = N'Get'
    BEGIN
        SELECT t.TemplateID, t.Name, t.Description,
               (SELECT COUNT(*) FROM dbo.Acc_TemplateLines l WHERE l.TemplateID = t.TemplateID AND dbo.FN_Acc_Can(@UserID, l.AccountID, N'VIEW') = 0) AS Hidden
        FROM dbo.Acc_Templates t WHERE t.TemplateID = @TemplateID;
        SELECT l.LineNum, l.AccountID, a.Code, a.NameAr, l.Debit, l.Credit, l.Note
        FROM dbo.Acc_TemplateLines l JOIN dbo.Acc_Accounts a ON a.AccountID = l.AccountID
        WHERE l.TemplateID = @TemplateID AND dbo.FN_Acc_Can(@UserID, l.AccountID, N'VIEW') = 1
        ORDER BY l.LineNum;
    END
    ELSE IF @Action = N'Save'
    BEGIN
        IF NULLIF(LTRIM(RTRIM(ISNULL(@Name, N''))), N'') IS NULL OR NOT EXISTS (SELECT 1 FROM @Lines)
        BEGIN
            RAISERROR(N'للقالب اسم وسطور.', 16, 1);
            RETURN;
        END
        BEGIN TRANSACTION;
        SET @TemplateID = (SELECT TemplateID FROM dbo.Acc_Templates WHERE Name = LTRIM(RTRIM(@Name)));
        IF @TemplateID IS NULL
        BEGIN
            INSERT INTO dbo.Acc_Templates (Name, Description, CreatedBy) VALUES (LTRIM(RTRIM(@Name)), @Description, @UserID);
            SET @TemplateID = CAST(SCOPE_IDENTITY() AS int);
        END
        ELSE
            UPDATE dbo.Acc_Templates SET Description = @Description WHERE TemplateID = @TemplateID;
        DELETE FROM dbo.Acc_TemplateLines WHERE TemplateID = @TemplateID;
        INSERT INTO dbo.Acc_TemplateLines (TemplateID, LineNum, AccountID, Debit, Credit, Note)
        SELECT @TemplateID, ROW_NUMBER() OVER (ORDER BY LineNum), AccountID, ISNULL(Debit, 0), ISNULL(Credit, 0), Note FROM @Lines;
        COMMIT TRANSACTION;
        SELECT @TemplateID AS TemplateID;
    END
    ELSE IF @Action = N'Delete'
    BEGIN
        DELETE FROM dbo.Acc_TemplateLines WHERE TemplateID = @TemplateID;
        DELETE FROM dbo.Acc_Templates WHERE TemplateID = @TemplateID;
        SELECT @TemplateID AS TemplateID;
    END
END
GO
-- ---------------------------------------------------------------- journals list and print
CREATE OR ALTER PROCEDURE dbo.SP_Acc_Journals
    @FromDate date,
    @ToDate date,
    @SourceType nvarchar(30) = NULL,
    @SourceID bigint = NULL,
    @UserID int = NULL,
    @Branches nvarchar(4000) = NULL
AS
BEGIN
    SET NOCOUNT ON;
    CREATE TABLE #j (JournalID bigint PRIMARY KEY);
    INSERT INTO #j (JournalID)
    SELECT JournalID FROM dbo.Acc_Journals j
    WHERE j.JournalDate BETWEEN @FromDate AND @ToDate
      AND (@SourceType IS NULL OR j.SourceType = @SourceType)
      AND (@SourceID IS NULL OR j.SourceID = @SourceID)
      AND dbo.FN_Acc_InBranches(@Branches, ISNULL(NULLIF(j.BranchID, 0), j.SourceBranch)) = 1;
    SELECT j.JournalID, j.JournalNo, j.JournalDate, j.SourceType, j.SourceID, j.Description, j.DocValue, j.CostValue,
           (SELECT SUM(l.Debit) FROM dbo.Acc_JournalLines l WHERE l.JournalID = j.JournalID) AS TotalAmount,
           CAST(j.Status AS int) AS Status, j.ReversesJournalID, j.ReversedByJournalID,
           (SELECT COUNT(*) FROM dbo.Acc_JournalLines l WHERE l.JournalID = j.JournalID AND dbo.FN_Acc_Can(@UserID, l.AccountID, N'VIEW') = 0) AS HiddenLines,
           dbo.FN_Acc_UserName(j.CreatedBy) AS CreatedByName, j.BranchID, j.SourceBranch
    FROM dbo.Acc_Journals j JOIN #j x ON x.JournalID = j.JournalID
    ORDER BY j.JournalDate, j.JournalNo;
    SELECT l.JournalID, l.LineNum, a.Code, a.NameAr, l.Debit, l.Credit, l.Note
    FROM dbo.Acc_JournalLines l JOIN #j x ON x.JournalID = l.JournalID JOIN dbo.Acc_Accounts a ON a.AccountID = l.AccountID
    WHERE dbo.FN_Acc_Can(@UserID, l.AccountID, N'VIEW') = 1
    ORDER BY l.JournalID, l.LineNum;
    DROP TABLE #j;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Acc_JournalsPrint
    @FromDate date,
    @ToDate date,
    @SourceType nvarchar(30) = NULL,
    @UserID int = NULL,
    @Branches nvarchar(4000) = NULL
AS
BEGIN
    SET NOCOUNT ON;
    EXEC dbo.SP_Acc_Journals @FromDate = @FromDate, @ToDate = @ToDate, @SourceType = @SourceType, @SourceID = NULL,
        @UserID = @UserID, @Branches = @Branches;
END
GO
-- Sale and sale-return journals whose posted value no longer matches the document; @Fix reposts them.
CREATE OR ALTER PROCEDURE dbo.SP_Acc_AuditSourcePostings
    @FromDate date,
    @ToDate date,
    @Fix bit = 0,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    CREATE TABLE #a (JournalID bigint NULL, JournalNo int NULL, JournalDate date NULL, SourceType nvarchar(30), SourceID bigint,
                     PostedValue decimal(19,3) NULL, ExpectedValue decimal(19,3) NULL, PostedCost decimal(19,3) NULL, ExpectedCost decimal(19,3) NULL,
                     Problem nvarchar(200) NULL, Result nvarchar(20) NULL);
    INSERT INTO #a (JournalID, JournalNo, JournalDate, SourceType, SourceID, PostedValue, ExpectedValue, PostedCost, ExpectedCost, Problem)
    SELECT j.JournalID, j.JournalNo, j.JournalDate, j.SourceType, j.SourceID, j.DocValue, CAST(m.TotalValue AS decimal(19,3)), j.CostValue,
           CAST(ISNULL((SELECT SUM(d.Qty * ISNULL(NULLIF(d.Cost, 0), d.ProductCost)) FROM dbo.Tbl_DetailsInvoice d WHERE d.SInvoiceID = m.InvoiceID AND d.Recycle = 0), 0) AS decimal(19,3)),
           CASE WHEN m.InvoiceID IS NULL OR m.Recycle = 1 THEN N'المستند محذوف والقيد قائم' ELSE N'قيمة القيد لا تطابق المستند' END
    FROM dbo.Acc_Journals j LEFT JOIN dbo.Tbl_MasterInvoice m ON m.InvoiceID = j.SourceID
    WHERE j.SourceType = N'SALE' AND j.Status = 1 AND j.ReversesJournalID IS NULL AND j.JournalDate BETWEEN @FromDate AND @ToDate
      AND (m.Recycle = 1 OR ISNULL(m.InvoiceType, 1) <> 2); -- a return rewrites its sale's row (type 2), which then no longer states the sale
    DELETE FROM #a WHERE Problem = N'قيمة القيد لا تطابق المستند' AND PostedValue = ExpectedValue AND ISNULL(PostedCost, 0) = ExpectedCost;
    -- Saved sales with no journal at all, in internal mode.
    IF dbo.FN_Acc_Mode() = N'Internal'
        INSERT INTO #a (SourceType, SourceID, ExpectedValue, Problem)
        SELECT N'SALE', m.InvoiceID, CAST(m.TotalValue AS decimal(19,3)), N'مستند بلا قيد'
        FROM dbo.Tbl_MasterInvoice m
        WHERE m.Recycle = 0 AND m.InvoiceType = 1 AND CAST(m.InvoiceDate AS date) BETWEEN @FromDate AND @ToDate AND m.TotalValue <> 0
          AND NOT EXISTS (SELECT 1 FROM dbo.Acc_Journals j WHERE j.SourceType = N'SALE' AND j.SourceID = m.InvoiceID AND j.Status = 1);
    IF @Fix = 1
    BEGIN
        DECLARE @t nvarchar(30), @s bigint, @jid bigint, @k int = 0, @max int;
        ALTER TABLE #a ADD K int IDENTITY(1,1);
        SET @max = (SELECT COUNT(*) FROM #a);
        WHILE @k < @max
        BEGIN
            SET @k = @k + 1;
            SELECT @t = SourceType, @s = SourceID FROM #a WHERE K = @k;
            BEGIN TRY
                IF EXISTS (SELECT 1 FROM #a WHERE K = @k AND Problem = N'المستند محذوف والقيد قائم')
                    EXEC dbo.SP_Acc_ReverseSource @SourceType = @t, @SourceID = @s, @BranchID = NULL, @UserID = @UserID;
                ELSE
                    EXEC dbo.SP_Acc_PostSource @SourceType = @t, @SourceID = @s, @BranchID = NULL, @UserID = @UserID, @JournalID = @jid OUTPUT;
                UPDATE #a SET Result = N'REPOSTED' WHERE K = @k;
            END TRY
            BEGIN CATCH
                IF @@TRANCOUNT > 0 ROLLBACK TRANSACTION;
                UPDATE #a SET Result = N'FAILED', Problem = ERROR_MESSAGE() WHERE K = @k;
            END CATCH
        END
    END
    SELECT JournalID, JournalNo, JournalDate, SourceType, SourceID, PostedValue, ExpectedValue, PostedCost, ExpectedCost, Problem, Result
    FROM #a ORDER BY SourceID;
    DROP TABLE #a;
END
GO
-- ---------------------------------------------------------------- trial balance and ledger
CREATE OR ALTER PROCEDURE dbo.SP_Acc_TrialBalance
    @FromDate date,
    @ToDate date,
    @UserID int = NULL,
    @Branches nvarchar(4000) = NULL
AS
BEGIN
    SET NOCOUNT ON;
    CREATE TABLE #tb (AccountID int PRIMARY KEY, Opening decimal(19,3), PeriodDebit decimal(19,3), PeriodCredit decimal(19,3));
    INSERT INTO #tb (AccountID, Opening, PeriodDebit, PeriodCredit)
    SELECT l.AccountID,
           SUM(CASE WHEN j.JournalDate < @FromDate THEN l.Debit - l.Credit ELSE 0 END),
           SUM(CASE WHEN j.JournalDate >= @FromDate THEN l.Debit ELSE 0 END),
           SUM(CASE WHEN j.JournalDate >= @FromDate THEN l.Credit ELSE 0 END)
    FROM dbo.Acc_JournalLines l JOIN dbo.Acc_Journals j ON j.JournalID = l.JournalID
    WHERE j.JournalDate <= @ToDate AND dbo.FN_Acc_InBranches(@Branches, ISNULL(NULLIF(j.BranchID, 0), j.SourceBranch)) = 1
      AND dbo.FN_Acc_Can(@UserID, l.AccountID, N'VIEW') = 1
    GROUP BY l.AccountID;
    SELECT a.AccountID, a.Code, a.NameAr, CAST(a.AccType AS int) AS AccType, t.Opening, t.PeriodDebit, t.PeriodCredit,
           t.Opening + t.PeriodDebit - t.PeriodCredit AS Closing
    FROM #tb t JOIN dbo.Acc_Accounts a ON a.AccountID = t.AccountID
    ORDER BY a.Code;
    SELECT ISNULL(SUM(PeriodDebit), 0) AS TotalDebit, ISNULL(SUM(PeriodCredit), 0) AS TotalCredit,
           CAST(CASE WHEN dbo.FN_Acc_UserState(@UserID) = N'RESTRICTED' THEN 1 ELSE 0 END AS bit) AS Restricted,
           CAST(CASE WHEN EXISTS (SELECT 1 FROM #tb x WHERE dbo.FN_Acc_Can(@UserID, x.AccountID, N'PRINT') = 0) THEN 0 ELSE 1 END AS bit) AS CanPrint
    FROM #tb;
    DROP TABLE #tb;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Acc_Ledger
    @AccountID int,
    @FromDate date,
    @ToDate date,
    @UserID int = NULL,
    @Branches nvarchar(4000) = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF dbo.FN_Acc_Can(@UserID, @AccountID, N'VIEW') = 0
    BEGIN
        RAISERROR(N'لا صلاحية لك بعرض هذا الحساب.', 16, 1);
        RETURN;
    END
    DECLARE @open decimal(19,3) = ISNULL((SELECT SUM(l.Debit - l.Credit) FROM dbo.Acc_JournalLines l JOIN dbo.Acc_Journals j ON j.JournalID = l.JournalID
        WHERE l.AccountID = @AccountID AND j.JournalDate < @FromDate
          AND dbo.FN_Acc_InBranches(@Branches, ISNULL(NULLIF(j.BranchID, 0), j.SourceBranch)) = 1), 0);
    SELECT j.JournalID, j.JournalDate, j.JournalNo, j.SourceType, j.SourceID, j.Description,
           l.Debit, l.Credit,
           @open + SUM(l.Debit - l.Credit) OVER (ORDER BY j.JournalDate, j.JournalID, l.LineID ROWS UNBOUNDED PRECEDING) AS Balance
    FROM dbo.Acc_JournalLines l JOIN dbo.Acc_Journals j ON j.JournalID = l.JournalID
    WHERE l.AccountID = @AccountID AND j.JournalDate BETWEEN @FromDate AND @ToDate
      AND dbo.FN_Acc_InBranches(@Branches, ISNULL(NULLIF(j.BranchID, 0), j.SourceBranch)) = 1
    ORDER BY j.JournalDate, j.JournalID, l.LineID;
    SELECT @open AS Opening, dbo.FN_Acc_Can(@UserID, @AccountID, N'PRINT') AS CanPrint;
END
GO
