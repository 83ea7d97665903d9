-- HR: master data, employees, documents, attendance, leaves, advances, payroll and settings.
-- Employee Status: 1 at work, 2 suspended, 3 service ended. Leave Status: 0 pending, 1 approved,
-- 2 rejected. Advance Status: 0 cancelled, 1 open, 2 settled. Installment Status: 0 due,
-- 1 paid, 2 partly paid, 9 closed by a consolidation. Payroll Status: 0 draft, 1 approved,
-- 2 posted (month closed).

IF OBJECT_ID(N'dbo.HR_Departments', N'U') IS NULL
CREATE TABLE dbo.HR_Departments (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Name nvarchar(100) NOT NULL,
    IsActive bit NOT NULL DEFAULT (1)
);
GO
IF OBJECT_ID(N'dbo.HR_JobTitles', N'U') IS NULL
CREATE TABLE dbo.HR_JobTitles (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Name nvarchar(100) NOT NULL,
    IsActive bit NOT NULL DEFAULT (1)
);
GO
-- One row per work shift of Tbl_ShiftWork (same ID); name and times follow that table,
-- the lateness grace, hours per day and overtime rate are HR's own.
IF OBJECT_ID(N'dbo.HR_Shifts', N'U') IS NULL
CREATE TABLE dbo.HR_Shifts (
    ID int NOT NULL PRIMARY KEY,
    Name nvarchar(100) NOT NULL,
    StartTime time NOT NULL,
    EndTime time NOT NULL,
    GraceMinutes int NOT NULL DEFAULT (10),
    HoursPerDay decimal(5,2) NOT NULL DEFAULT (8),
    OvertimeRate decimal(5,2) NOT NULL DEFAULT (1.25),
    IsActive bit NOT NULL DEFAULT (1)
);
GO
IF OBJECT_ID(N'dbo.HR_LeaveTypes', N'U') IS NULL
CREATE TABLE dbo.HR_LeaveTypes (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Name nvarchar(100) NOT NULL,
    DaysPerYear decimal(6,2) NOT NULL DEFAULT (14),
    IsPaid bit NOT NULL DEFAULT (1),
    IsActive bit NOT NULL DEFAULT (1)
);
GO
IF OBJECT_ID(N'dbo.HR_Settings', N'U') IS NULL
CREATE TABLE dbo.HR_Settings (
    [Key] nvarchar(100) NOT NULL PRIMARY KEY,
    [Value] nvarchar(400) NULL
);
GO
IF OBJECT_ID(N'dbo.HR_Employees', N'U') IS NULL
CREATE TABLE dbo.HR_Employees (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    UserID int NULL,
    Code nvarchar(30) NOT NULL,
    Name nvarchar(200) NOT NULL,
    NationalID nvarchar(50) NULL,
    Phone nvarchar(50) NULL,
    Address nvarchar(400) NULL,
    BirthDate date NULL,
    HireDate date NOT NULL,
    DepartmentID int NULL,
    JobTitleID int NULL,
    ShiftID int NULL,
    BranchID int NULL,
    BasicSalary decimal(18,3) NOT NULL DEFAULT (0),
    Allowances decimal(18,3) NOT NULL DEFAULT (0),
    Deductions decimal(18,3) NOT NULL DEFAULT (0),
    Status int NOT NULL DEFAULT (1),
    Notes nvarchar(1000) NULL,
    SsSubject bit NOT NULL DEFAULT (0),
    SsNumber nvarchar(50) NULL,
    SsJoinDate date NULL,
    CreatedBy int NULL,
    CreatedAt datetime NOT NULL DEFAULT (GETDATE())
);
GO
IF OBJECT_ID(N'dbo.HR_EmployeeDocs', N'U') IS NULL
CREATE TABLE dbo.HR_EmployeeDocs (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    EmployeeID int NOT NULL,
    Title nvarchar(200) NOT NULL,
    FilePath nvarchar(1000) NULL,
    AddedBy int NULL,
    AddedAt datetime NOT NULL DEFAULT (GETDATE())
);
GO
IF OBJECT_ID(N'dbo.HR_Attendance', N'U') IS NULL
CREATE TABLE dbo.HR_Attendance (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    EmployeeID int NOT NULL,
    WorkDate date NOT NULL,
    CheckIn time NULL,
    CheckOut time NULL,
    IsAbsent bit NOT NULL DEFAULT (0),
    LateMinutes int NOT NULL DEFAULT (0),
    OvertimeMinutes int NOT NULL DEFAULT (0),
    Note nvarchar(400) NULL,
    IsManual bit NOT NULL DEFAULT (0),
    UpdatedBy int NULL,
    UpdatedAt datetime NOT NULL DEFAULT (GETDATE()),
    CONSTRAINT UQ_HR_Attendance UNIQUE (EmployeeID, WorkDate)
);
GO
IF OBJECT_ID(N'dbo.HR_LeaveRequests', N'U') IS NULL
CREATE TABLE dbo.HR_LeaveRequests (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    EmployeeID int NOT NULL,
    LeaveTypeID int NOT NULL,
    FromDate date NOT NULL,
    ToDate date NOT NULL,
    Days decimal(6,1) NOT NULL,
    Reason nvarchar(400) NULL,
    Status int NOT NULL DEFAULT (0),
    CreatedBy int NULL,
    CreatedAt datetime NOT NULL DEFAULT (GETDATE()),
    DecidedBy int NULL,
    DecidedAt datetime NULL
);
GO
IF OBJECT_ID(N'dbo.HR_Advances', N'U') IS NULL
CREATE TABLE dbo.HR_Advances (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    EmployeeID int NOT NULL,
    AdvanceDate date NOT NULL,
    Amount decimal(18,3) NOT NULL,
    Installments int NOT NULL,
    InstallmentAmount decimal(18,3) NOT NULL,
    StartDate date NOT NULL,
    Note nvarchar(400) NULL,
    Status int NOT NULL DEFAULT (1),
    JournalID bigint NULL,
    CreatedBy int NULL,
    CreatedAt datetime NOT NULL DEFAULT (GETDATE())
);
GO
IF OBJECT_ID(N'dbo.HR_AdvanceInstallments', N'U') IS NULL
CREATE TABLE dbo.HR_AdvanceInstallments (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    AdvanceID int NOT NULL,
    SeqNo int NOT NULL,
    DueDate date NOT NULL,
    Amount decimal(18,3) NOT NULL,
    PaidAmount decimal(18,3) NOT NULL DEFAULT (0),
    Status int NOT NULL DEFAULT (0),
    Note nvarchar(400) NULL
);
GO
IF OBJECT_ID(N'dbo.HR_AdvanceRepayments', N'U') IS NULL
CREATE TABLE dbo.HR_AdvanceRepayments (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    AdvanceID int NOT NULL,
    PayDate date NOT NULL,
    Amount decimal(18,3) NOT NULL,
    Note nvarchar(400) NULL,
    JournalID bigint NULL,
    CreatedBy int NULL,
    CreatedAt datetime NOT NULL DEFAULT (GETDATE())
);
GO
IF OBJECT_ID(N'dbo.HR_Payrolls', N'U') IS NULL
CREATE TABLE dbo.HR_Payrolls (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    PayYear int NOT NULL,
    PayMonth int NOT NULL,
    BranchID int NOT NULL,
    Status int NOT NULL DEFAULT (0),
    JournalID bigint NULL,
    PaidJournalID bigint NULL,
    PaidAt date NULL,
    PaidFromBank bit NULL,
    GeneratedBy int NULL,
    GeneratedAt datetime NOT NULL DEFAULT (GETDATE()),
    ApprovedBy int NULL,
    ApprovedAt datetime NULL,
    PostedBy int NULL,
    PostedAt datetime NULL
);
GO
IF OBJECT_ID(N'dbo.HR_PayrollLines', N'U') IS NULL
CREATE TABLE dbo.HR_PayrollLines (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    PayrollID int NOT NULL,
    EmployeeID int NOT NULL,
    Basic decimal(18,3) NOT NULL DEFAULT (0),
    Allowances decimal(18,3) NOT NULL DEFAULT (0),
    OvertimeHours decimal(9,2) NOT NULL DEFAULT (0),
    OvertimeAmount decimal(18,3) NOT NULL DEFAULT (0),
    Deductions decimal(18,3) NOT NULL DEFAULT (0),
    AbsenceDays decimal(6,1) NOT NULL DEFAULT (0),
    AbsenceAmount decimal(18,3) NOT NULL DEFAULT (0),
    UnpaidLeaveDays decimal(6,1) NOT NULL DEFAULT (0),
    UnpaidLeaveAmount decimal(18,3) NOT NULL DEFAULT (0),
    AdvanceInstallment decimal(18,3) NOT NULL DEFAULT (0),
    SsWage decimal(18,3) NOT NULL DEFAULT (0),
    SsEmployee decimal(18,3) NOT NULL DEFAULT (0),
    SsCompany decimal(18,3) NOT NULL DEFAULT (0),
    Net decimal(18,3) NOT NULL DEFAULT (0)
);
GO
-- The installment amounts a payroll takes from advances; applied to the installments when the
-- payroll is posted.
IF OBJECT_ID(N'dbo.HR_AdvanceDeductions', N'U') IS NULL
CREATE TABLE dbo.HR_AdvanceDeductions (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    PayrollID int NOT NULL,
    AdvanceID int NOT NULL,
    InstallmentID int NOT NULL,
    EmployeeID int NOT NULL,
    Amount decimal(18,3) NOT NULL
);
GO
IF NOT EXISTS (SELECT 1 FROM dbo.HR_Settings)
BEGIN
    INSERT INTO dbo.HR_Settings ([Key], [Value]) VALUES (N'DaysPerMonth', N'30');
    INSERT INTO dbo.HR_Settings ([Key], [Value]) VALUES (N'SS_EmployeePct', N'0');
    INSERT INTO dbo.HR_Settings ([Key], [Value]) VALUES (N'SS_CompanyPct', N'0');
    INSERT INTO dbo.HR_Settings ([Key], [Value]) VALUES (N'SS_MaxSalary', N'0');
    INSERT INTO dbo.HR_Settings ([Key], [Value]) VALUES (N'SS_Base', N'BASIC');
END
GO
-- The accounts HR posts to (Frm_HR_Settings links them); the map table is part 7's.
IF OBJECT_ID(N'dbo.Acc_AccountMap', N'U') IS NOT NULL
BEGIN
    IF NOT EXISTS (SELECT 1 FROM dbo.Acc_AccountMap WHERE MapKey = N'HR_SALARY_EXPENSE')
        INSERT INTO dbo.Acc_AccountMap (MapKey, Description) VALUES (N'HR_SALARY_EXPENSE', N'مصروف الرواتب والأجور');
    IF NOT EXISTS (SELECT 1 FROM dbo.Acc_AccountMap WHERE MapKey = N'HR_SS_EXPENSE')
        INSERT INTO dbo.Acc_AccountMap (MapKey, Description) VALUES (N'HR_SS_EXPENSE', N'مصروف حصة الشركة في الضمان');
    IF NOT EXISTS (SELECT 1 FROM dbo.Acc_AccountMap WHERE MapKey = N'HR_SALARIES_PAYABLE')
        INSERT INTO dbo.Acc_AccountMap (MapKey, Description) VALUES (N'HR_SALARIES_PAYABLE', N'رواتب مستحقة الدفع');
    IF NOT EXISTS (SELECT 1 FROM dbo.Acc_AccountMap WHERE MapKey = N'HR_SS_PAYABLE')
        INSERT INTO dbo.Acc_AccountMap (MapKey, Description) VALUES (N'HR_SS_PAYABLE', N'الضمان الاجتماعي مستحق الدفع');
    IF NOT EXISTS (SELECT 1 FROM dbo.Acc_AccountMap WHERE MapKey = N'HR_ADVANCES')
        INSERT INTO dbo.Acc_AccountMap (MapKey, Description) VALUES (N'HR_ADVANCES', N'سلف الموظفين');
    IF NOT EXISTS (SELECT 1 FROM dbo.Acc_AccountMap WHERE MapKey = N'HR_CASH')
        INSERT INTO dbo.Acc_AccountMap (MapKey, Description) VALUES (N'HR_CASH', N'الصندوق (صرف الرواتب والسلف)');
    IF NOT EXISTS (SELECT 1 FROM dbo.Acc_AccountMap WHERE MapKey = N'HR_BANK')
        INSERT INTO dbo.Acc_AccountMap (MapKey, Description) VALUES (N'HR_BANK', N'البنك (تحويل الرواتب)');
END
GO
