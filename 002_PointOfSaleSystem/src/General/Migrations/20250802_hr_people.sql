-- HR: shifts and employees kept in step with the POS users, attendance, leaves.

-- Brings HR_Shifts in step with the work shifts of Tbl_ShiftWork (Frm_ShiftWork defines them):
-- new shifts are added, names and times follow, removed shifts become inactive.
CREATE OR ALTER PROCEDURE dbo.SP_HR_ShiftsSync
AS
BEGIN
    SET NOCOUNT ON;
    UPDATE h SET Name = s.ArName, StartTime = CAST(s.StartShift AS time), EndTime = CAST(s.EndShift AS time), IsActive = 1
    FROM dbo.HR_Shifts h JOIN dbo.Tbl_ShiftWork s ON s.ID = h.ID;
    UPDATE dbo.HR_Shifts SET IsActive = 0 WHERE NOT EXISTS (SELECT 1 FROM dbo.Tbl_ShiftWork s WHERE s.ID = dbo.HR_Shifts.ID);
    INSERT INTO dbo.HR_Shifts (ID, Name, StartTime, EndTime)
    SELECT s.ID, s.ArName, CAST(s.StartShift AS time), CAST(s.EndShift AS time)
    FROM dbo.Tbl_ShiftWork s WHERE NOT EXISTS (SELECT 1 FROM dbo.HR_Shifts h WHERE h.ID = s.ID);
END
GO
EXEC dbo.SP_HR_ShiftsSync;
GO
-- Run when the employees screen opens: shifts follow Tbl_ShiftWork, and an employee linked to a
-- POS user takes that user's shift and phone while his own are empty.
CREATE OR ALTER PROCEDURE dbo.SP_HR_SyncUsers
    @UserID int = NULL,
    @Silent bit = 0
AS
BEGIN
    SET NOCOUNT ON;
    EXEC dbo.SP_HR_ShiftsSync;
    UPDATE e SET ShiftID = ISNULL(e.ShiftID, u.ShiftWorkID), Phone = ISNULL(e.Phone, NULLIF(u.PhoneNo, N''))
    FROM dbo.HR_Employees e JOIN dbo.Tbl_Gen_Users u ON u.ID = e.UserID
    WHERE (e.ShiftID IS NULL AND u.ShiftWorkID IS NOT NULL) OR (e.Phone IS NULL AND ISNULL(u.PhoneNo, N'') <> N'');
    IF @Silent = 0 SELECT @@ROWCOUNT AS Updated;
END
GO
-- One employee card for every active POS user of the branch (all branches for 0 or less) that has
-- none yet; salary zero, linked to the user. Returns the count added.
CREATE OR ALTER PROCEDURE dbo.SP_HR_EmployeesFromUsers
    @BranchID int = NULL,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    EXEC dbo.SP_HR_ShiftsSync;
    DECLARE @defBranch int = (SELECT MIN(ID) FROM dbo.Tbl_Branches);
    DECLARE @next int = (SELECT ISNULL(MAX(CASE WHEN Code NOT LIKE N'%[^0-9]%' AND LEN(Code) BETWEEN 1 AND 9 THEN CAST(Code AS int) END), 0) FROM dbo.HR_Employees);
    DECLARE @added int = 0, @uid int, @name nvarchar(200), @phone nvarchar(50), @shift int, @ubranch int, @hired datetime;
    DECLARE cu CURSOR LOCAL FAST_FORWARD FOR
        SELECT u.ID, ISNULL(NULLIF(u.UserFullName, N''), u.UserName), NULLIF(u.PhoneNo, N''), u.ShiftWorkID, u.BranchID, u.HiredDate
        FROM dbo.Tbl_Gen_Users u
        WHERE u.IsActive = 1 AND ISNULL(u.UserPass, N'') <> N''
          AND (ISNULL(@BranchID, 0) <= 0 OR ISNULL(u.BranchID, @BranchID) = @BranchID
               OR EXISTS (SELECT 1 FROM dbo.Tbl_UserBranches b WHERE b.UserID = u.ID AND b.BranchID = @BranchID))
          AND NOT EXISTS (SELECT 1 FROM dbo.HR_Employees e WHERE e.UserID = u.ID)
        ORDER BY u.ID;
    OPEN cu;
    FETCH NEXT FROM cu INTO @uid, @name, @phone, @shift, @ubranch, @hired;
    WHILE @@FETCH_STATUS = 0
    BEGIN
        SET @next = @next + 1;
        INSERT INTO dbo.HR_Employees (UserID, Code, Name, Phone, HireDate, ShiftID, BranchID, Status, CreatedBy)
        VALUES (@uid, CAST(@next AS nvarchar(30)), @name, @phone, CAST(ISNULL(@hired, GETDATE()) AS date),
                (SELECT ID FROM dbo.HR_Shifts WHERE ID = @shift),
                COALESCE(@ubranch, CASE WHEN @BranchID > 0 THEN @BranchID END, @defBranch), 1, @UserID);
        SET @added = @added + 1;
        FETCH NEXT FROM cu INTO @uid, @name, @phone, @shift, @ubranch, @hired;
    END
    CLOSE cu;
    DEALLOCATE cu;
    SELECT @added AS Added;
END
GO
-- Saves one day of an employee. Lateness counts from the shift start after its grace minutes;
-- overtime is the time worked beyond the shift's hours per day. A day of a posted payroll month
-- cannot change.
CREATE OR ALTER PROCEDURE dbo.SP_HR_AttendanceSave
    @EmployeeID int,
    @WorkDate date,
    @CheckIn time = NULL,
    @CheckOut time = NULL,
    @IsAbsent bit = 0,
    @Note nvarchar(400) = NULL,
    @UserID int = NULL,
    @Manual bit = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF EXISTS (SELECT 1 FROM dbo.HR_Payrolls p JOIN dbo.HR_PayrollLines l ON l.PayrollID = p.ID
               WHERE l.EmployeeID = @EmployeeID AND p.Status = 2 AND p.PayYear = YEAR(@WorkDate) AND p.PayMonth = MONTH(@WorkDate))
        THROW 52110, N'رواتب هذا الشهر مرحَّلة — لا يُعدَّل حضوره.', 1;
    IF @CheckIn IS NOT NULL AND @CheckOut IS NOT NULL AND @CheckOut < @CheckIn
        THROW 52111, N'وقت الخروج قبل وقت الدخول.', 1;
    DECLARE @start int, @grace int, @hours decimal(5,2);
    SELECT @start = DATEPART(HOUR, s.StartTime) * 60 + DATEPART(MINUTE, s.StartTime), @grace = s.GraceMinutes, @hours = s.HoursPerDay
    FROM dbo.HR_Employees e JOIN dbo.HR_Shifts s ON s.ID = e.ShiftID WHERE e.ID = @EmployeeID;
    DECLARE @in int = DATEPART(HOUR, @CheckIn) * 60 + DATEPART(MINUTE, @CheckIn);
    DECLARE @out int = DATEPART(HOUR, @CheckOut) * 60 + DATEPART(MINUTE, @CheckOut);
    DECLARE @late int = 0, @over int = 0;
    IF @IsAbsent = 1 SELECT @CheckIn = NULL, @CheckOut = NULL, @in = NULL, @out = NULL;
    IF @in IS NOT NULL AND @start IS NOT NULL AND @in - @start > ISNULL(@grace, 0) SET @late = @in - @start;
    IF @in IS NOT NULL AND @out IS NOT NULL AND @out - @in > CAST(ISNULL(@hours, 8) * 60 AS int)
        SET @over = @out - @in - CAST(ISNULL(@hours, 8) * 60 AS int);
    IF EXISTS (SELECT 1 FROM dbo.HR_Attendance WHERE EmployeeID = @EmployeeID AND WorkDate = @WorkDate)
        UPDATE dbo.HR_Attendance SET CheckIn = @CheckIn, CheckOut = @CheckOut, IsAbsent = @IsAbsent, LateMinutes = @late,
            OvertimeMinutes = @over, Note = @Note, IsManual = CASE WHEN @Manual = 1 THEN 1 ELSE IsManual END,
            UpdatedBy = @UserID, UpdatedAt = GETDATE()
        WHERE EmployeeID = @EmployeeID AND WorkDate = @WorkDate;
    ELSE
        INSERT INTO dbo.HR_Attendance (EmployeeID, WorkDate, CheckIn, CheckOut, IsAbsent, LateMinutes, OvertimeMinutes, Note, IsManual, UpdatedBy)
        VALUES (@EmployeeID, @WorkDate, @CheckIn, @CheckOut, @IsAbsent, @late, @over, @Note, @Manual, @UserID);
    SELECT 1 AS Saved;
END
GO
-- Pulls the POS check-ins (Tbl_UserInOut: first check-in and last check-out of each day) into the
-- attendance of the employees linked to those users, to the minute. Days entered by hand are left alone, and so
-- are the months whose payroll is posted.
CREATE OR ALTER PROCEDURE dbo.SP_HR_AttendanceSync
    @FromDate date,
    @ToDate date,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @e int, @d date, @in datetime, @out datetime, @tin time, @tout time;
    DECLARE cs CURSOR LOCAL FAST_FORWARD FOR
        SELECT e.ID, CAST(x.ActionDate AS date), MIN(CASE WHEN x.InOrOut = 1 THEN x.ActionTime END), MAX(CASE WHEN x.InOrOut = 0 THEN x.ActionTime END)
        FROM dbo.Tbl_UserInOut x JOIN dbo.HR_Employees e ON e.UserID = x.UserId
        WHERE e.Status = 1 AND x.ActionDate >= CAST(@FromDate AS datetime) AND x.ActionDate < DATEADD(DAY, 1, CAST(@ToDate AS datetime))
        GROUP BY e.ID, CAST(x.ActionDate AS date);
    OPEN cs;
    FETCH NEXT FROM cs INTO @e, @d, @in, @out;
    WHILE @@FETCH_STATUS = 0
    BEGIN
        SELECT @tin = CAST(CONVERT(varchar(5), @in, 108) AS time), @tout = CAST(CONVERT(varchar(5), @out, 108) AS time);
        IF @tout IS NOT NULL AND @tin IS NOT NULL AND @tout < @tin SET @tout = NULL;
        IF NOT EXISTS (SELECT 1 FROM dbo.HR_Attendance WHERE EmployeeID = @e AND WorkDate = @d AND (IsManual = 1 OR IsAbsent = 1))
           AND NOT EXISTS (SELECT 1 FROM dbo.HR_Payrolls p JOIN dbo.HR_PayrollLines l ON l.PayrollID = p.ID
                           WHERE l.EmployeeID = @e AND p.Status = 2 AND p.PayYear = YEAR(@d) AND p.PayMonth = MONTH(@d))
           AND @tin IS NOT NULL
            EXEC dbo.SP_HR_AttendanceSave @EmployeeID = @e, @WorkDate = @d, @CheckIn = @tin, @CheckOut = @tout,
                 @IsAbsent = 0, @Note = NULL, @UserID = @UserID, @Manual = 0;
        FETCH NEXT FROM cs INTO @e, @d, @in, @out;
    END
    CLOSE cs;
    DEALLOCATE cs;
END
GO
-- Pending and approved requests of the employee that share a day with the period.
CREATE OR ALTER FUNCTION dbo.FN_HR_LeaveOverlap(@EmployeeID int, @FromDate date, @ToDate date, @ExcludeID int)
RETURNS TABLE
AS
RETURN
    SELECT r.ID, r.FromDate, r.ToDate, r.Days, r.Status, t.Name AS TypeName
    FROM dbo.HR_LeaveRequests r JOIN dbo.HR_LeaveTypes t ON t.ID = r.LeaveTypeID
    WHERE r.EmployeeID = @EmployeeID AND r.Status IN (0, 1) AND r.FromDate <= @ToDate AND r.ToDate >= @FromDate
      AND (@ExcludeID IS NULL OR r.ID <> @ExcludeID);
GO
-- Entitled days of each leave type with a yearly allowance, the approved days taken in the year
-- and what remains, for every employee at work.
CREATE OR ALTER PROCEDURE dbo.SP_HR_LeaveBalances
    @Year int
AS
BEGIN
    SET NOCOUNT ON;
    SELECT e.ID AS EmployeeID, e.Code, e.Name, t.ID AS LeaveTypeID, t.Name AS LeaveType, t.DaysPerYear AS Entitled,
        ISNULL((SELECT SUM(r.Days) FROM dbo.HR_LeaveRequests r WHERE r.EmployeeID = e.ID AND r.LeaveTypeID = t.ID
                AND r.Status = 1 AND YEAR(r.FromDate) = @Year), 0) AS Used,
        t.DaysPerYear - ISNULL((SELECT SUM(r.Days) FROM dbo.HR_LeaveRequests r WHERE r.EmployeeID = e.ID AND r.LeaveTypeID = t.ID
                AND r.Status = 1 AND YEAR(r.FromDate) = @Year), 0) AS Remaining
    FROM dbo.HR_Employees e CROSS JOIN dbo.HR_LeaveTypes t
    WHERE e.Status = 1 AND t.IsActive = 1 AND t.DaysPerYear > 0
    ORDER BY e.Name, t.Name;
END
GO
-- Approves or rejects a pending request. Approval is refused while it overlaps another approved
-- leave, or when it takes more days than remain of the type's yearly allowance.
CREATE OR ALTER PROCEDURE dbo.SP_HR_LeaveDecide
    @ID int,
    @Approve bit,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @e int, @t int, @f date, @to date, @days decimal(6,1);
    SELECT @e = EmployeeID, @t = LeaveTypeID, @f = FromDate, @to = ToDate, @days = Days FROM dbo.HR_LeaveRequests WHERE ID = @ID AND Status = 0;
    IF @e IS NULL THROW 52120, N'الطلب ليس معلّقاً — قُرِّر من قبل.', 1;
    IF @Approve = 1
    BEGIN
        IF EXISTS (SELECT 1 FROM dbo.FN_HR_LeaveOverlap(@e, @f, @to, @ID) WHERE Status = 1)
            THROW 52121, N'الإجازة تتداخل مع إجازة موافق عليها للموظف نفسه.', 1;
        DECLARE @allow decimal(6,2) = (SELECT DaysPerYear FROM dbo.HR_LeaveTypes WHERE ID = @t);
        DECLARE @used decimal(6,1) = ISNULL((SELECT SUM(Days) FROM dbo.HR_LeaveRequests WHERE EmployeeID = @e AND LeaveTypeID = @t
                                             AND Status = 1 AND YEAR(FromDate) = YEAR(@f)), 0);
        IF @allow > 0 AND @used + @days > @allow
            THROW 52122, N'رصيد الموظف من هذا النوع لا يكفي لهذه الإجازة.', 1;
    END
    UPDATE dbo.HR_LeaveRequests SET Status = CASE WHEN @Approve = 1 THEN 1 ELSE 2 END, DecidedBy = @UserID, DecidedAt = GETDATE()
    WHERE ID = @ID;
    SELECT @ID AS ID;
END
GO
