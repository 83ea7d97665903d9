-- HR: advances and loans with monthly installments; postings go through part 7's SP_Acc_PostLines.

-- Adds @Count installments to an advance from the month of @Start: @Each each (0 = @Total split
-- evenly, to the mil), the last one taking what is left of @Total.
CREATE OR ALTER PROCEDURE dbo.SP_HR_AdvanceSchedule
    @AdvanceID int,
    @Total decimal(18,3),
    @Count int,
    @Each decimal(18,3),
    @Start date
AS
BEGIN
    SET NOCOUNT ON;
    IF @Count < 1 SET @Count = 1;
    IF ISNULL(@Each, 0) <= 0 SET @Each = FLOOR(@Total * 1000 / @Count) / 1000;
    SET @Start = DATEADD(DAY, 1 - DAY(@Start), @Start);
    DECLARE @seq int = ISNULL((SELECT MAX(SeqNo) FROM dbo.HR_AdvanceInstallments WHERE AdvanceID = @AdvanceID), 0);
    DECLARE @i int = 1, @left decimal(18,3) = @Total;
    WHILE @i <= @Count AND @left > 0
    BEGIN
        INSERT INTO dbo.HR_AdvanceInstallments (AdvanceID, SeqNo, DueDate, Amount)
        VALUES (@AdvanceID, @seq + @i, DATEADD(MONTH, @i - 1, @Start), CASE WHEN @i = @Count OR @left < @Each THEN @left ELSE @Each END);
        SET @left = @left - CASE WHEN @i = @Count OR @left < @Each THEN @left ELSE @Each END;
        SET @i = @i + 1;
    END
END
GO
-- Numbers the installments of an advance by due date, and keeps its count and state in step:
-- an advance with nothing left to pay is settled.
CREATE OR ALTER PROCEDURE dbo.SP_HR_AdvanceRefresh
    @AdvanceID int
AS
BEGIN
    SET NOCOUNT ON;
    UPDATE i SET SeqNo = (SELECT COUNT(*) FROM dbo.HR_AdvanceInstallments j
                          WHERE j.AdvanceID = i.AdvanceID AND (j.DueDate < i.DueDate OR (j.DueDate = i.DueDate AND j.ID <= i.ID)))
    FROM dbo.HR_AdvanceInstallments i WHERE i.AdvanceID = @AdvanceID;
    UPDATE dbo.HR_AdvanceInstallments SET Status = CASE WHEN PaidAmount >= Amount THEN 1 WHEN PaidAmount > 0 THEN 2 ELSE 0 END
    WHERE AdvanceID = @AdvanceID;
    UPDATE dbo.HR_Advances SET Installments = (SELECT COUNT(*) FROM dbo.HR_AdvanceInstallments WHERE AdvanceID = @AdvanceID),
        Status = CASE WHEN Status = 1 AND NOT EXISTS (SELECT 1 FROM dbo.HR_AdvanceInstallments WHERE AdvanceID = @AdvanceID AND Status IN (0, 2))
                      THEN 2 ELSE Status END
    WHERE ID = @AdvanceID;
END
GO
-- Posts one HR journal through part 7 (lines in #AccLines, filled by the caller) and returns its ID
-- in @JournalID; without the accounting procedure nothing is posted and @JournalID stays NULL.
CREATE OR ALTER PROCEDURE dbo.SP_HR_Post
    @SourceType nvarchar(30),
    @SourceID bigint,
    @BranchID int,
    @JournalDate date,
    @Description nvarchar(400),
    @UserID int,
    @JournalID bigint = NULL OUTPUT
AS
BEGIN
    SET NOCOUNT ON;
    SET @JournalID = NULL;
    IF OBJECT_ID(N'dbo.SP_Acc_PostLines') IS NULL RETURN;
    IF ISNULL(@BranchID, 0) <= 0 SET @BranchID = (SELECT MIN(ID) FROM dbo.Tbl_Branches);
    DECLARE @r TABLE (Result nvarchar(50), JournalID bigint, Message nvarchar(400));
    INSERT INTO @r EXEC dbo.SP_Acc_PostLines @SourceType = @SourceType, @SourceID = @SourceID, @BranchID = @BranchID,
        @JournalDate = @JournalDate, @Description = @Description, @UserID = @UserID;
    SET @JournalID = (SELECT TOP 1 JournalID FROM @r);
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_HR_AdvanceAdd
    @EmployeeID int,
    @AdvanceDate date,
    @Amount decimal(18,3),
    @Installments int = NULL,
    @InstallmentAmount decimal(18,3) = NULL,
    @StartDate date = NULL,
    @Note nvarchar(400) = NULL,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF ISNULL(@Amount, 0) <= 0 THROW 52140, N'مبلغ السلفة يجب أن يكون أكبر من صفر.', 1;
    IF NOT EXISTS (SELECT 1 FROM dbo.HR_Employees WHERE ID = @EmployeeID AND Status = 1)
        THROW 52141, N'الموظف غير موجود أو ليس على رأس عمله.', 1;
    DECLARE @n int = CASE WHEN ISNULL(@InstallmentAmount, 0) > 0 THEN CAST(CEILING(@Amount / @InstallmentAmount) AS int)
                          ELSE ISNULL(@Installments, 1) END;
    IF @n < 1 SET @n = 1;
    DECLARE @each decimal(18,3) = CASE WHEN ISNULL(@InstallmentAmount, 0) > 0 THEN @InstallmentAmount ELSE FLOOR(@Amount * 1000 / @n) / 1000 END;
    IF @StartDate IS NULL SET @StartDate = DATEADD(MONTH, 1, DATEADD(DAY, 1 - DAY(@AdvanceDate), @AdvanceDate));
    INSERT INTO dbo.HR_Advances (EmployeeID, AdvanceDate, Amount, Installments, InstallmentAmount, StartDate, Note, Status, CreatedBy)
    VALUES (@EmployeeID, @AdvanceDate, @Amount, @n, @each, DATEADD(DAY, 1 - DAY(@StartDate), @StartDate), @Note, 1, @UserID);
    DECLARE @id int = CAST(SCOPE_IDENTITY() AS int);
    EXEC dbo.SP_HR_AdvanceSchedule @AdvanceID = @id, @Total = @Amount, @Count = @n, @Each = @each, @Start = @StartDate;
    SELECT @id AS AdvanceID;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_HR_AdvanceList
    @OpenOnly int = 0,
    @BranchID int = -1
AS
BEGIN
    SET NOCOUNT ON;
    SELECT a.ID, a.EmployeeID, e.Code, e.Name, a.AdvanceDate, a.Amount, a.Installments, a.InstallmentAmount,
        ISNULL((SELECT SUM(i.PaidAmount) FROM dbo.HR_AdvanceInstallments i WHERE i.AdvanceID = a.ID), 0) AS Paid,
        CASE WHEN a.Status = 0 THEN 0 ELSE a.Amount - ISNULL((SELECT SUM(i.PaidAmount) FROM dbo.HR_AdvanceInstallments i WHERE i.AdvanceID = a.ID), 0) END AS Remaining,
        (SELECT MIN(i.DueDate) FROM dbo.HR_AdvanceInstallments i WHERE i.AdvanceID = a.ID AND i.Status IN (0, 2) AND a.Status = 1) AS NextDue,
        a.Status, CASE a.Status WHEN 0 THEN N'ملغاة' WHEN 1 THEN N'قائمة' ELSE N'مسدَّدة' END AS StatusName,
        CASE WHEN a.JournalID IS NULL THEN N'' ELSE CAST(a.JournalID AS nvarchar(20)) END AS Posted, a.JournalID, a.Note
    FROM dbo.HR_Advances a JOIN dbo.HR_Employees e ON e.ID = a.EmployeeID
    WHERE (@OpenOnly = 0 OR a.Status = 1) AND (ISNULL(@BranchID, -1) = -1 OR e.BranchID = @BranchID)
    ORDER BY a.AdvanceDate DESC, a.ID DESC;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_HR_AdvanceInstallments
    @AdvanceID int
AS
BEGIN
    SET NOCOUNT ON;
    SELECT i.ID, i.AdvanceID, i.SeqNo, i.DueDate, i.Amount, i.PaidAmount, i.Amount - i.PaidAmount AS Open_, i.Status,
        CASE i.Status WHEN 1 THEN N'مسدَّد' WHEN 2 THEN N'مسدَّد جزئياً' ELSE N'مستحق' END AS StatusName, i.Note
    FROM dbo.HR_AdvanceInstallments i
    WHERE i.AdvanceID = @AdvanceID
    ORDER BY i.SeqNo;
END
GO
-- Refuses a change to an installment a payroll has already taken (approved or posted), and drops
-- it from a draft payroll, whose line then no longer counts it.
CREATE OR ALTER PROCEDURE dbo.SP_HR_InstallmentRelease
    @InstallmentID int
AS
BEGIN
    SET NOCOUNT ON;
    IF EXISTS (SELECT 1 FROM dbo.HR_AdvanceDeductions d JOIN dbo.HR_Payrolls p ON p.ID = d.PayrollID
               WHERE d.InstallmentID = @InstallmentID AND p.Status > 0)
        THROW 52142, N'القسط مقتطع في مسيّر رواتب معتمد — أعد فتح المسيّر أوّلاً.', 1;
    UPDATE l SET AdvanceInstallment = l.AdvanceInstallment - d.Amount, Net = l.Net + d.Amount
    FROM dbo.HR_PayrollLines l JOIN dbo.HR_AdvanceDeductions d ON d.PayrollID = l.PayrollID AND d.EmployeeID = l.EmployeeID
    WHERE d.InstallmentID = @InstallmentID;
    DELETE FROM dbo.HR_AdvanceDeductions WHERE InstallmentID = @InstallmentID;
END
GO
-- Moves an unpaid installment to the month after the last one.
CREATE OR ALTER PROCEDURE dbo.SP_HR_AdvanceInstallmentPostpone
    @InstallmentID int,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @a int, @due date, @paid decimal(18,3);
    SELECT @a = i.AdvanceID, @due = i.DueDate, @paid = i.PaidAmount
    FROM dbo.HR_AdvanceInstallments i JOIN dbo.HR_Advances a ON a.ID = i.AdvanceID
    WHERE i.ID = @InstallmentID AND a.Status = 1;
    IF @a IS NULL THROW 52143, N'القسط غير موجود أو سلفته مغلقة.', 1;
    IF @paid > 0 THROW 52144, N'يُؤجَّل القسط غير المسدَّد فقط.', 1;
    EXEC dbo.SP_HR_InstallmentRelease @InstallmentID = @InstallmentID;
    DECLARE @last date = (SELECT MAX(DueDate) FROM dbo.HR_AdvanceInstallments WHERE AdvanceID = @a);
    UPDATE dbo.HR_AdvanceInstallments
    SET DueDate = DATEADD(MONTH, 1, @last),
        Note = N'مؤجَّل من ' + CAST(YEAR(@due) AS nvarchar(4)) + N'-' + RIGHT(N'0' + CAST(MONTH(@due) AS nvarchar(2)), 2)
    WHERE ID = @InstallmentID;
    EXEC dbo.SP_HR_AdvanceRefresh @AdvanceID = @a;
    SELECT @InstallmentID AS ID;
END
GO
-- Sets one installment's amount; what it takes more or less is spread over the unpaid installments
-- after it (a new last installment when none is left, or the later ones dropped when nothing is).
CREATE OR ALTER PROCEDURE dbo.SP_HR_AdvanceInstallmentEdit
    @InstallmentID int,
    @Amount decimal(18,3),
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @a int, @due date, @old decimal(18,3), @paid decimal(18,3);
    SELECT @a = i.AdvanceID, @due = i.DueDate, @old = i.Amount, @paid = i.PaidAmount
    FROM dbo.HR_AdvanceInstallments i JOIN dbo.HR_Advances a ON a.ID = i.AdvanceID
    WHERE i.ID = @InstallmentID AND a.Status = 1 AND i.Status IN (0, 2);
    IF @a IS NULL THROW 52143, N'القسط غير موجود أو مسدَّد أو سلفته مغلقة.', 1;
    IF @Amount < @paid THROW 52145, N'القيمة أقلّ من المسدَّد من القسط.', 1;
    DECLARE @later TABLE (ID int);
    INSERT INTO @later SELECT ID FROM dbo.HR_AdvanceInstallments
    WHERE AdvanceID = @a AND ID <> @InstallmentID AND Status = 0 AND (DueDate > @due OR (DueDate = @due AND ID > @InstallmentID));
    DECLARE @rest decimal(18,3) = ISNULL((SELECT SUM(Amount) FROM dbo.HR_AdvanceInstallments WHERE ID IN (SELECT ID FROM @later)), 0) + @old - @Amount;
    IF @rest < 0 THROW 52146, N'القيمة أكبر من المتبقّي من السلفة.', 1;
    EXEC dbo.SP_HR_InstallmentRelease @InstallmentID = @InstallmentID;
    UPDATE dbo.HR_AdvanceInstallments SET Amount = @Amount, Note = N'معدَّل' WHERE ID = @InstallmentID;
    DECLARE @k int = (SELECT COUNT(*) FROM @later);
    IF @rest = 0
        DELETE FROM dbo.HR_AdvanceInstallments WHERE ID IN (SELECT ID FROM @later);
    ELSE IF @k = 0
        INSERT INTO dbo.HR_AdvanceInstallments (AdvanceID, SeqNo, DueDate, Amount)
        VALUES (@a, 999, DATEADD(MONTH, 1, (SELECT MAX(DueDate) FROM dbo.HR_AdvanceInstallments WHERE AdvanceID = @a)), @rest);
    ELSE
    BEGIN
        DECLARE @each decimal(18,3) = FLOOR(@rest * 1000 / @k) / 1000;
        UPDATE dbo.HR_AdvanceInstallments SET Amount = @each WHERE ID IN (SELECT ID FROM @later);
        UPDATE dbo.HR_AdvanceInstallments SET Amount = Amount + @rest - @each * @k
        WHERE ID = (SELECT MAX(i.ID) FROM dbo.HR_AdvanceInstallments i WHERE i.ID IN (SELECT ID FROM @later)
                    AND i.DueDate = (SELECT MAX(DueDate) FROM dbo.HR_AdvanceInstallments WHERE ID IN (SELECT ID FROM @later)));
    END
    EXEC dbo.SP_HR_AdvanceRefresh @AdvanceID = @a;
    SELECT @InstallmentID AS ID;
END
GO
-- Early repayment in cash: settles the installments from the last one backwards (the schedule gets
-- shorter, the monthly amount stays). Posted (cash / employee advances) when the advance is posted.
CREATE OR ALTER PROCEDURE dbo.SP_HR_AdvanceRepay
    @AdvanceID int,
    @Amount decimal(18,3),
    @PayDate date,
    @Note nvarchar(400) = NULL,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF NOT EXISTS (SELECT 1 FROM dbo.HR_Advances WHERE ID = @AdvanceID AND Status = 1)
        THROW 52147, N'السلفة غير قائمة.', 1;
    DECLARE @open decimal(18,3) = ISNULL((SELECT SUM(Amount - PaidAmount) FROM dbo.HR_AdvanceInstallments
                                          WHERE AdvanceID = @AdvanceID AND Status IN (0, 2)), 0);
    IF ISNULL(@Amount, 0) <= 0 OR @Amount > @open THROW 52148, N'مبلغ السداد يجب أن يكون بين صفر والمتبقّي.', 1;
    INSERT INTO dbo.HR_AdvanceRepayments (AdvanceID, PayDate, Amount, Note, CreatedBy) VALUES (@AdvanceID, @PayDate, @Amount, @Note, @UserID);
    DECLARE @rid int = CAST(SCOPE_IDENTITY() AS int);
    DECLARE @left decimal(18,3) = @Amount, @iid int, @o decimal(18,3);
    WHILE @left > 0
    BEGIN
        SELECT @iid = NULL;
        SELECT TOP 1 @iid = ID, @o = Amount - PaidAmount FROM dbo.HR_AdvanceInstallments
        WHERE AdvanceID = @AdvanceID AND Status IN (0, 2) ORDER BY DueDate DESC, ID DESC;
        IF @iid IS NULL BREAK;
        EXEC dbo.SP_HR_InstallmentRelease @InstallmentID = @iid;
        UPDATE dbo.HR_AdvanceInstallments SET PaidAmount = PaidAmount + CASE WHEN @left < @o THEN @left ELSE @o END,
            Status = CASE WHEN @left < @o THEN 2 ELSE 1 END, Note = N'سداد مبكر'
        WHERE ID = @iid;
        SET @left = @left - CASE WHEN @left < @o THEN @left ELSE @o END;
    END
    EXEC dbo.SP_HR_AdvanceRefresh @AdvanceID = @AdvanceID;
    DECLARE @jid bigint = NULL;
    IF EXISTS (SELECT 1 FROM dbo.HR_Advances WHERE ID = @AdvanceID AND JournalID IS NOT NULL)
        EXEC dbo.SP_HR_PostRepayment @RepaymentID = @rid, @UserID = @UserID, @JournalID = @jid OUTPUT;
    SELECT N'OK' AS Result, @rid AS RepaymentID, @jid AS JournalID;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_HR_PostRepayment
    @RepaymentID int,
    @UserID int = NULL,
    @JournalID bigint = NULL OUTPUT
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @amt decimal(18,3), @d date, @b int, @name nvarchar(200);
    SELECT @amt = r.Amount, @d = r.PayDate, @b = e.BranchID, @name = e.Name
    FROM dbo.HR_AdvanceRepayments r JOIN dbo.HR_Advances a ON a.ID = r.AdvanceID JOIN dbo.HR_Employees e ON e.ID = a.EmployeeID
    WHERE r.ID = @RepaymentID;
    IF OBJECT_ID(N'tempdb..#AccLines') IS NOT NULL DROP TABLE #AccLines;
    CREATE TABLE #AccLines (MapKey nvarchar(50) NULL, AccountID int NULL, Debit decimal(19,3) NOT NULL DEFAULT (0),
                            Credit decimal(19,3) NOT NULL DEFAULT (0), Note nvarchar(400) NULL);
    INSERT INTO #AccLines (MapKey, Debit, Credit, Note) VALUES (N'HR_CASH', @amt, 0, @name);
    INSERT INTO #AccLines (MapKey, Debit, Credit, Note) VALUES (N'HR_ADVANCES', 0, @amt, @name);
    DECLARE @desc nvarchar(400) = N'سداد مبكر لسلفة: ' + @name;
    EXEC dbo.SP_HR_Post @SourceType = N'HR_ADVANCE_REPAY', @SourceID = @RepaymentID, @BranchID = @b, @JournalDate = @d,
         @Description = @desc, @UserID = @UserID, @JournalID = @JournalID OUTPUT;
    DROP TABLE #AccLines;
    UPDATE dbo.HR_AdvanceRepayments SET JournalID = @JournalID WHERE ID = @RepaymentID;
END
GO
-- Posts the advance (employee advances / cash), with any early repayment not posted yet.
CREATE OR ALTER PROCEDURE dbo.SP_HR_AdvancePost
    @ID int,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF EXISTS (SELECT 1 FROM dbo.HR_Advances WHERE ID = @ID AND JournalID IS NOT NULL)
    BEGIN
        SELECT N'ALREADY_POSTED' AS Result, JournalID FROM dbo.HR_Advances WHERE ID = @ID;
        RETURN;
    END
    DECLARE @amt decimal(18,3), @d date, @b int, @name nvarchar(200);
    SELECT @amt = a.Amount, @d = a.AdvanceDate, @b = e.BranchID, @name = e.Name
    FROM dbo.HR_Advances a JOIN dbo.HR_Employees e ON e.ID = a.EmployeeID WHERE a.ID = @ID AND a.Status > 0;
    IF @amt IS NULL THROW 52149, N'السلفة غير موجودة أو ملغاة.', 1;
    IF OBJECT_ID(N'dbo.SP_Acc_PostLines') IS NULL THROW 52150, N'المحاسبة غير مركّبة — لا ترحيل.', 1;
    IF OBJECT_ID(N'tempdb..#AccLines') IS NOT NULL DROP TABLE #AccLines;
    CREATE TABLE #AccLines (MapKey nvarchar(50) NULL, AccountID int NULL, Debit decimal(19,3) NOT NULL DEFAULT (0),
                            Credit decimal(19,3) NOT NULL DEFAULT (0), Note nvarchar(400) NULL);
    INSERT INTO #AccLines (MapKey, Debit, Credit, Note) VALUES (N'HR_ADVANCES', @amt, 0, @name);
    INSERT INTO #AccLines (MapKey, Debit, Credit, Note) VALUES (N'HR_CASH', 0, @amt, @name);
    DECLARE @desc nvarchar(400) = N'سلفة موظف: ' + @name, @jid bigint;
    EXEC dbo.SP_HR_Post @SourceType = N'HR_ADVANCE', @SourceID = @ID, @BranchID = @b, @JournalDate = @d,
         @Description = @desc, @UserID = @UserID, @JournalID = @jid OUTPUT;
    DROP TABLE #AccLines;
    IF @jid IS NULL THROW 52151, N'المحاسبة ليست بالوضع الداخلي — لم تُرحَّل السلفة.', 1;
    UPDATE dbo.HR_Advances SET JournalID = @jid WHERE ID = @ID;
    DECLARE @rid int = (SELECT MIN(ID) FROM dbo.HR_AdvanceRepayments WHERE AdvanceID = @ID AND JournalID IS NULL);
    WHILE @rid IS NOT NULL
    BEGIN
        EXEC dbo.SP_HR_PostRepayment @RepaymentID = @rid, @UserID = @UserID;
        SET @rid = (SELECT MIN(ID) FROM dbo.HR_AdvanceRepayments WHERE AdvanceID = @ID AND JournalID IS NULL AND ID > @rid);
    END
    SELECT N'POSTED' AS Result, @jid AS JournalID;
END
GO
-- When an employee has more than one open advance, the rest of each is spread again over @Months
-- months from @StartDate.
CREATE OR ALTER PROCEDURE dbo.SP_HR_AdvanceConsolidate
    @EmployeeID int,
    @Months int,
    @StartDate date,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF @Months < 1 SET @Months = 1;
    DECLARE @a int = (SELECT MIN(ID) FROM dbo.HR_Advances WHERE EmployeeID = @EmployeeID AND Status = 1), @rest decimal(18,3), @iid int;
    WHILE @a IS NOT NULL
    BEGIN
        SET @iid = (SELECT MIN(ID) FROM dbo.HR_AdvanceInstallments WHERE AdvanceID = @a AND Status IN (0, 2));
        WHILE @iid IS NOT NULL
        BEGIN
            EXEC dbo.SP_HR_InstallmentRelease @InstallmentID = @iid;
            SET @iid = (SELECT MIN(ID) FROM dbo.HR_AdvanceInstallments WHERE AdvanceID = @a AND Status IN (0, 2) AND ID > @iid);
        END
        SET @rest = (SELECT Amount FROM dbo.HR_Advances WHERE ID = @a) - ISNULL((SELECT SUM(PaidAmount) FROM dbo.HR_AdvanceInstallments WHERE AdvanceID = @a), 0);
        UPDATE dbo.HR_AdvanceInstallments SET Amount = PaidAmount WHERE AdvanceID = @a AND Status = 2;
        DELETE FROM dbo.HR_AdvanceInstallments WHERE AdvanceID = @a AND Status = 0;
        IF @rest > 0
            EXEC dbo.SP_HR_AdvanceSchedule @AdvanceID = @a, @Total = @rest, @Count = @Months, @Each = 0, @Start = @StartDate;
        UPDATE dbo.HR_Advances SET InstallmentAmount = FLOOR(@rest * 1000 / @Months) / 1000 WHERE ID = @a AND @rest > 0;
        EXEC dbo.SP_HR_AdvanceRefresh @AdvanceID = @a;
        SET @a = (SELECT MIN(ID) FROM dbo.HR_Advances WHERE EmployeeID = @EmployeeID AND Status = 1 AND ID > @a);
    END
    SELECT @EmployeeID AS EmployeeID;
END
GO
-- The employee's advances (debit), the installments taken by posted payrolls and the early
-- repayments (credit), with the running balance.
CREATE OR ALTER PROCEDURE dbo.SP_HR_AdvanceStatement
    @EmployeeID int
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @m TABLE (Seq int, MoveDate date, AdvanceID int, Kind nvarchar(50), Detail nvarchar(400), Debit decimal(18,3), Credit decimal(18,3));
    INSERT INTO @m (Seq, MoveDate, AdvanceID, Kind, Detail, Debit, Credit)
    SELECT ROW_NUMBER() OVER (ORDER BY x.MoveDate, x.Ord, x.RefID), x.MoveDate, x.AdvanceID, x.Kind, x.Detail, x.Debit, x.Credit
    FROM (SELECT a.AdvanceDate AS MoveDate, 0 AS Ord, a.ID AS RefID, a.ID AS AdvanceID, N'سلفة' AS Kind,
                 ISNULL(a.Note, CAST(a.Installments AS nvarchar(10)) + N' أقساط') AS Detail, a.Amount AS Debit, CAST(0 AS decimal(18,3)) AS Credit
          FROM dbo.HR_Advances a WHERE a.EmployeeID = @EmployeeID AND a.Status > 0
          UNION ALL
          SELECT EOMONTH(DATEADD(MONTH, p.PayMonth - 1, DATEADD(YEAR, p.PayYear - 2000, CAST('2000-01-01' AS date)))), 1, d.ID, d.AdvanceID,
                 N'قسط من الراتب', N'رواتب ' + RIGHT(N'0' + CAST(p.PayMonth AS nvarchar(2)), 2) + N'/' + CAST(p.PayYear AS nvarchar(4)), 0, d.Amount
          FROM dbo.HR_AdvanceDeductions d JOIN dbo.HR_Payrolls p ON p.ID = d.PayrollID
          WHERE d.EmployeeID = @EmployeeID AND p.Status = 2
          UNION ALL
          SELECT r.PayDate, 2, r.ID, r.AdvanceID, N'سداد مبكر', ISNULL(r.Note, N''), 0, r.Amount
          FROM dbo.HR_AdvanceRepayments r JOIN dbo.HR_Advances a ON a.ID = r.AdvanceID
          WHERE a.EmployeeID = @EmployeeID) x;
    SELECT m.MoveDate, m.AdvanceID, m.Kind, m.Detail, m.Debit, m.Credit,
        (SELECT SUM(m2.Debit - m2.Credit) FROM @m m2 WHERE m2.Seq <= m.Seq) AS Balance
    FROM @m m ORDER BY m.Seq;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_HR_AdvancesSummary
    @BranchID int = -1
AS
BEGIN
    SET NOCOUNT ON;
    SELECT e.ID AS EmployeeID, e.Code, e.Name, COUNT(*) AS Advances, SUM(a.Amount) AS Amount,
        SUM(ISNULL(p.Paid, 0)) AS Paid, SUM(a.Amount - ISNULL(p.Paid, 0)) AS Remaining,
        MIN(CASE WHEN a.Status = 1 THEN p.NextDue END) AS NextDue
    FROM dbo.HR_Advances a JOIN dbo.HR_Employees e ON e.ID = a.EmployeeID
    LEFT JOIN (SELECT AdvanceID, SUM(PaidAmount) AS Paid, MIN(CASE WHEN Status IN (0, 2) THEN DueDate END) AS NextDue
               FROM dbo.HR_AdvanceInstallments GROUP BY AdvanceID) p ON p.AdvanceID = a.ID
    WHERE a.Status > 0 AND (ISNULL(@BranchID, -1) = -1 OR e.BranchID = @BranchID)
    GROUP BY e.ID, e.Code, e.Name
    ORDER BY e.Name;
END
GO
