-- HR: the monthly payroll (generate, approve or reopen, post, pay) and the social security sheet.
-- A day's pay is the basic salary / DaysPerMonth (HR_Settings); an overtime hour is a day's pay /
-- the shift's hours per day x its overtime rate (8 hours and 1.25 without a shift). Social
-- security: SS_Base BASIC or BASIC_ALLOW, capped at SS_MaxSalary when above 0, times
-- SS_EmployeePct (taken from the pay) and SS_CompanyPct (the company's share).

CREATE OR ALTER PROCEDURE dbo.SP_HR_PayrollGenerate
    @Year int,
    @Month int,
    @BranchID int,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF @Month < 1 OR @Month > 12 THROW 52130, N'شهر غير صالح.', 1;
    DECLARE @ms date = DATEADD(MONTH, @Month - 1, DATEADD(YEAR, @Year - 2000, CAST('2000-01-01' AS date)));
    DECLARE @me date = EOMONTH(@ms);
    DECLARE @id int, @st int;
    SELECT @id = ID, @st = Status FROM dbo.HR_Payrolls WHERE PayYear = @Year AND PayMonth = @Month AND BranchID = @BranchID;
    IF @st > 0 THROW 52131, N'المسيّر معتمد أو مرحَّل — أعد فتحه قبل إعادة التوليد.', 1;
    DECLARE @dpm decimal(9,2) = ISNULL((SELECT CAST([Value] AS decimal(9,2)) FROM dbo.HR_Settings WHERE [Key] = N'DaysPerMonth'), 30);
    IF @dpm IS NULL OR @dpm <= 0 SET @dpm = 30;
    DECLARE @ssE decimal(9,4) = ISNULL((SELECT CAST([Value] AS decimal(9,4)) FROM dbo.HR_Settings WHERE [Key] = N'SS_EmployeePct'), 0);
    DECLARE @ssC decimal(9,4) = ISNULL((SELECT CAST([Value] AS decimal(9,4)) FROM dbo.HR_Settings WHERE [Key] = N'SS_CompanyPct'), 0);
    DECLARE @ssMax decimal(18,3) = ISNULL((SELECT CAST([Value] AS decimal(18,3)) FROM dbo.HR_Settings WHERE [Key] = N'SS_MaxSalary'), 0);
    DECLARE @ssAllow bit = CASE WHEN EXISTS (SELECT 1 FROM dbo.HR_Settings WHERE [Key] = N'SS_Base' AND [Value] = N'BASIC_ALLOW') THEN 1 ELSE 0 END;
    IF @id IS NULL
    BEGIN
        INSERT INTO dbo.HR_Payrolls (PayYear, PayMonth, BranchID, Status, GeneratedBy) VALUES (@Year, @Month, @BranchID, 0, @UserID);
        SET @id = CAST(SCOPE_IDENTITY() AS int);
    END
    ELSE
    BEGIN
        UPDATE dbo.HR_Payrolls SET GeneratedBy = @UserID, GeneratedAt = GETDATE() WHERE ID = @id;
        DELETE FROM dbo.HR_AdvanceDeductions WHERE PayrollID = @id;
        DELETE FROM dbo.HR_PayrollLines WHERE PayrollID = @id;
    END
    INSERT INTO dbo.HR_PayrollLines (PayrollID, EmployeeID, Basic, Allowances, Deductions, OvertimeHours, AbsenceDays, UnpaidLeaveDays)
    SELECT @id, e.ID, e.BasicSalary, e.Allowances, e.Deductions,
        ROUND(ISNULL((SELECT SUM(a.OvertimeMinutes) FROM dbo.HR_Attendance a WHERE a.EmployeeID = e.ID AND a.WorkDate BETWEEN @ms AND @me), 0) / 60.0, 2),
        (SELECT COUNT(*) FROM dbo.HR_Attendance a WHERE a.EmployeeID = e.ID AND a.IsAbsent = 1 AND a.WorkDate BETWEEN @ms AND @me),
        ISNULL((SELECT SUM(DATEDIFF(DAY, CASE WHEN r.FromDate < @ms THEN @ms ELSE r.FromDate END, CASE WHEN r.ToDate > @me THEN @me ELSE r.ToDate END) + 1)
                FROM dbo.HR_LeaveRequests r JOIN dbo.HR_LeaveTypes t ON t.ID = r.LeaveTypeID
                WHERE r.EmployeeID = e.ID AND r.Status = 1 AND t.IsPaid = 0 AND r.FromDate <= @me AND r.ToDate >= @ms), 0)
    FROM dbo.HR_Employees e
    WHERE e.Status = 1 AND e.HireDate <= @me AND (@BranchID = -1 OR e.BranchID = @BranchID);
    -- The installments due by the month's end that no other unposted payroll has taken.
    INSERT INTO dbo.HR_AdvanceDeductions (PayrollID, AdvanceID, InstallmentID, EmployeeID, Amount)
    SELECT @id, a.ID AS AdvanceID, i.ID AS InstallmentID, a.EmployeeID, i.Amount - i.PaidAmount AS Amount
    FROM dbo.HR_AdvanceInstallments i JOIN dbo.HR_Advances a ON a.ID = i.AdvanceID
    WHERE a.Status = 1 AND i.Status IN (0, 2) AND i.DueDate <= @me
      AND a.EmployeeID IN (SELECT EmployeeID FROM dbo.HR_PayrollLines WHERE PayrollID = @id)
      AND NOT EXISTS (SELECT 1 FROM dbo.HR_AdvanceDeductions d JOIN dbo.HR_Payrolls p ON p.ID = d.PayrollID
                      WHERE d.InstallmentID = i.ID AND p.ID <> @id AND p.Status < 2);
    UPDATE l SET
        AbsenceAmount = ROUND(l.AbsenceDays * l.Basic / @dpm, 3),
        UnpaidLeaveAmount = ROUND(l.UnpaidLeaveDays * l.Basic / @dpm, 3),
        OvertimeAmount = ROUND(l.OvertimeHours * l.Basic / @dpm / ISNULL(NULLIF(s.HoursPerDay, 0), 8) * ISNULL(s.OvertimeRate, 1.25), 3),
        AdvanceInstallment = ISNULL((SELECT SUM(d.Amount) FROM dbo.HR_AdvanceDeductions d WHERE d.PayrollID = @id AND d.EmployeeID = l.EmployeeID), 0),
        SsWage = CASE WHEN e.SsSubject = 0 THEN 0
                      WHEN @ssMax > 0 AND l.Basic + CASE WHEN @ssAllow = 1 THEN l.Allowances ELSE 0 END > @ssMax THEN @ssMax
                      ELSE l.Basic + CASE WHEN @ssAllow = 1 THEN l.Allowances ELSE 0 END END
    FROM dbo.HR_PayrollLines l JOIN dbo.HR_Employees e ON e.ID = l.EmployeeID LEFT JOIN dbo.HR_Shifts s ON s.ID = e.ShiftID
    WHERE l.PayrollID = @id;
    UPDATE dbo.HR_PayrollLines SET SsEmployee = ROUND(SsWage * @ssE / 100, 3), SsCompany = ROUND(SsWage * @ssC / 100, 3)
    WHERE PayrollID = @id;
    UPDATE dbo.HR_PayrollLines
    SET Net = Basic + Allowances + OvertimeAmount - Deductions - AbsenceAmount - UnpaidLeaveAmount - AdvanceInstallment - SsEmployee
    WHERE PayrollID = @id;
    SELECT @id AS PayrollID;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_HR_PayrollApprove
    @ID int,
    @UserID int = NULL,
    @Reopen bit = 0
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @st int = (SELECT Status FROM dbo.HR_Payrolls WHERE ID = @ID);
    IF @st IS NULL THROW 52132, N'المسيّر غير موجود.', 1;
    IF @Reopen = 1
    BEGIN
        IF @st <> 1 THROW 52133, N'يُعاد فتح المسيّر المعتمد غير المرحَّل فقط.', 1;
        UPDATE dbo.HR_Payrolls SET Status = 0, ApprovedBy = NULL, ApprovedAt = NULL WHERE ID = @ID;
    END
    ELSE
    BEGIN
        IF @st <> 0 THROW 52134, N'المسيّر معتمد من قبل.', 1;
        IF NOT EXISTS (SELECT 1 FROM dbo.HR_PayrollLines WHERE PayrollID = @ID) THROW 52135, N'المسيّر بلا موظفين.', 1;
        UPDATE dbo.HR_Payrolls SET Status = 1, ApprovedBy = @UserID, ApprovedAt = GETDATE() WHERE ID = @ID;
    END
    SELECT @ID AS ID;
END
GO
-- The installments of this payroll that were paid elsewhere (another payroll, an early repayment)
-- after it was generated.
CREATE OR ALTER PROCEDURE dbo.SP_HR_PayrollStaleDeductions
    @ID int
AS
BEGIN
    SET NOCOUNT ON;
    SELECT d.ID, d.AdvanceID, d.InstallmentID, d.EmployeeID, d.Amount, i.Amount - i.PaidAmount AS OpenAmount
    FROM dbo.HR_AdvanceDeductions d JOIN dbo.HR_Payrolls p ON p.ID = d.PayrollID
    LEFT JOIN dbo.HR_AdvanceInstallments i ON i.ID = d.InstallmentID
    WHERE d.PayrollID = @ID AND p.Status < 2 AND (i.ID IS NULL OR i.Amount - i.PaidAmount < d.Amount);
END
GO
-- Posts the approved payroll and closes the month: salaries expense (pay less fixed deductions,
-- absence and unpaid leave) and the company's social security share against salaries payable
-- (net), employee advances (installments) and social security payable (both shares). The
-- installments taken are paid.
CREATE OR ALTER PROCEDURE dbo.SP_HR_PayrollPost
    @ID int,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @st int, @y int, @m int, @b int;
    SELECT @st = Status, @y = PayYear, @m = PayMonth, @b = BranchID FROM dbo.HR_Payrolls WHERE ID = @ID;
    IF @st IS NULL THROW 52132, N'المسيّر غير موجود.', 1;
    IF @st = 2
    BEGIN
        SELECT N'ALREADY_POSTED' AS Result, JournalID FROM dbo.HR_Payrolls WHERE ID = @ID;
        RETURN;
    END
    IF @st <> 1 THROW 52136, N'اعتمد المسيّر قبل ترحيله.', 1;
    DECLARE @gross decimal(18,3), @net decimal(18,3), @adv decimal(18,3), @ssE decimal(18,3), @ssC decimal(18,3);
    SELECT @gross = ISNULL(SUM(Basic + Allowances + OvertimeAmount - Deductions - AbsenceAmount - UnpaidLeaveAmount), 0),
           @net = ISNULL(SUM(Net), 0), @adv = ISNULL(SUM(AdvanceInstallment), 0),
           @ssE = ISNULL(SUM(SsEmployee), 0), @ssC = ISNULL(SUM(SsCompany), 0)
    FROM dbo.HR_PayrollLines WHERE PayrollID = @ID;
    DECLARE @jid bigint = NULL;
    IF OBJECT_ID(N'dbo.SP_Acc_PostLines') IS NOT NULL
    BEGIN
        IF OBJECT_ID(N'tempdb..#AccLines') IS NOT NULL DROP TABLE #AccLines;
        CREATE TABLE #AccLines (MapKey nvarchar(50) NULL, AccountID int NULL, Debit decimal(19,3) NOT NULL DEFAULT (0),
                                Credit decimal(19,3) NOT NULL DEFAULT (0), Note nvarchar(400) NULL);
        IF @gross <> 0 INSERT INTO #AccLines (MapKey, Debit, Credit) VALUES (N'HR_SALARY_EXPENSE', @gross, 0);
        IF @ssC <> 0 INSERT INTO #AccLines (MapKey, Debit, Credit) VALUES (N'HR_SS_EXPENSE', @ssC, 0);
        IF @net <> 0 INSERT INTO #AccLines (MapKey, Debit, Credit) VALUES (N'HR_SALARIES_PAYABLE', 0, @net);
        IF @adv <> 0 INSERT INTO #AccLines (MapKey, Debit, Credit) VALUES (N'HR_ADVANCES', 0, @adv);
        IF @ssE + @ssC <> 0 INSERT INTO #AccLines (MapKey, Debit, Credit) VALUES (N'HR_SS_PAYABLE', 0, @ssE + @ssC);
        DECLARE @desc nvarchar(400) = N'رواتب شهر ' + RIGHT(N'0' + CAST(@m AS nvarchar(2)), 2) + N'/' + CAST(@y AS nvarchar(4));
        DECLARE @jd date = EOMONTH(DATEADD(MONTH, @m - 1, DATEADD(YEAR, @y - 2000, CAST('2000-01-01' AS date))));
        EXEC dbo.SP_HR_Post @SourceType = N'HR_PAYROLL', @SourceID = @ID, @BranchID = @b, @JournalDate = @jd,
             @Description = @desc, @UserID = @UserID, @JournalID = @jid OUTPUT;
        DROP TABLE #AccLines;
    END
    UPDATE i SET PaidAmount = i.PaidAmount + d.Amount
    FROM dbo.HR_AdvanceInstallments i JOIN dbo.HR_AdvanceDeductions d ON d.InstallmentID = i.ID
    WHERE d.PayrollID = @ID;
    DECLARE @a int = (SELECT MIN(AdvanceID) FROM dbo.HR_AdvanceDeductions WHERE PayrollID = @ID);
    WHILE @a IS NOT NULL
    BEGIN
        EXEC dbo.SP_HR_AdvanceRefresh @AdvanceID = @a;
        SET @a = (SELECT MIN(AdvanceID) FROM dbo.HR_AdvanceDeductions WHERE PayrollID = @ID AND AdvanceID > @a);
    END
    UPDATE dbo.HR_Payrolls SET Status = 2, JournalID = @jid, PostedBy = @UserID, PostedAt = GETDATE() WHERE ID = @ID;
    SELECT N'POSTED' AS Result, @jid AS JournalID;
END
GO
-- Pays the net of a posted payroll from the cash box or the bank (salaries payable / cash or bank).
CREATE OR ALTER PROCEDURE dbo.SP_HR_PayrollPay
    @ID int,
    @PayDate date,
    @UseBank bit = 0,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @st int, @paid bigint, @y int, @m int, @b int;
    SELECT @st = Status, @paid = PaidJournalID, @y = PayYear, @m = PayMonth, @b = BranchID FROM dbo.HR_Payrolls WHERE ID = @ID;
    IF @st IS NULL THROW 52132, N'المسيّر غير موجود.', 1;
    IF @st <> 2 THROW 52137, N'تُصرف الرواتب بعد ترحيل المسيّر.', 1;
    IF @paid IS NOT NULL THROW 52138, N'صُرفت رواتب هذا الشهر من قبل.', 1;
    DECLARE @net decimal(18,3) = ISNULL((SELECT SUM(Net) FROM dbo.HR_PayrollLines WHERE PayrollID = @ID), 0);
    DECLARE @jid bigint = NULL;
    IF OBJECT_ID(N'dbo.SP_Acc_PostLines') IS NOT NULL AND @net <> 0
    BEGIN
        IF OBJECT_ID(N'tempdb..#AccLines') IS NOT NULL DROP TABLE #AccLines;
        CREATE TABLE #AccLines (MapKey nvarchar(50) NULL, AccountID int NULL, Debit decimal(19,3) NOT NULL DEFAULT (0),
                                Credit decimal(19,3) NOT NULL DEFAULT (0), Note nvarchar(400) NULL);
        INSERT INTO #AccLines (MapKey, Debit, Credit) VALUES (N'HR_SALARIES_PAYABLE', @net, 0);
        INSERT INTO #AccLines (MapKey, Debit, Credit) VALUES (CASE WHEN @UseBank = 1 THEN N'HR_BANK' ELSE N'HR_CASH' END, 0, @net);
        DECLARE @desc nvarchar(400) = N'صرف رواتب شهر ' + RIGHT(N'0' + CAST(@m AS nvarchar(2)), 2) + N'/' + CAST(@y AS nvarchar(4));
        EXEC dbo.SP_HR_Post @SourceType = N'HR_PAYROLL_PAY', @SourceID = @ID, @BranchID = @b, @JournalDate = @PayDate,
             @Description = @desc, @UserID = @UserID, @JournalID = @jid OUTPUT;
        DROP TABLE #AccLines;
    END
    UPDATE dbo.HR_Payrolls SET PaidJournalID = ISNULL(@jid, 0), PaidAt = @PayDate, PaidFromBank = @UseBank WHERE ID = @ID;
    SELECT CAST(ISNULL(@jid, 0) AS nvarchar(20)) AS JournalID;
END
GO
-- The subject employees of the month's payroll: wage under social security and both shares.
CREATE OR ALTER PROCEDURE dbo.SP_HR_SocialSecurityMonthly
    @Year int,
    @Month int,
    @BranchID int = -1
AS
BEGIN
    SET NOCOUNT ON;
    SELECT e.Code, e.Name, e.SsNumber, l.SsWage, l.SsEmployee, l.SsCompany, l.SsEmployee + l.SsCompany AS Total
    FROM dbo.HR_PayrollLines l JOIN dbo.HR_Payrolls p ON p.ID = l.PayrollID JOIN dbo.HR_Employees e ON e.ID = l.EmployeeID
    WHERE p.PayYear = @Year AND p.PayMonth = @Month AND (ISNULL(@BranchID, -1) = -1 OR p.BranchID = @BranchID) AND l.SsWage > 0
    ORDER BY e.Name;
END
GO
