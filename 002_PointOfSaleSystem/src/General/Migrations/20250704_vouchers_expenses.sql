-- Part 7: receipt and payment vouchers, voucher payment methods, expense types and entries, the
-- expense reports, and the per-branch link to an outside accounting database (Frm_AccConfigrations).

IF OBJECT_ID(N'dbo.Tbl_PayVoucher', N'U') IS NULL
CREATE TABLE dbo.Tbl_PayVoucher (
    ID int NOT NULL PRIMARY KEY,
    ADesc nvarchar(100) NOT NULL,
    EDesc nvarchar(100) NULL
);
GO
IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_PayVoucher)
    INSERT INTO dbo.Tbl_PayVoucher (ID, ADesc, EDesc) VALUES (1, N'نقداً', N'Cash'), (2, N'شيك', N'Cheque');
GO
IF OBJECT_ID(N'dbo.Tbl_ReceiptVouchers', N'U') IS NULL
CREATE TABLE dbo.Tbl_ReceiptVouchers (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RDate datetime NOT NULL,
    JD int NULL,
    Fils int NULL,
    Total float NOT NULL DEFAULT (0),
    CustomerID int NOT NULL,
    TextValue nvarchar(400) NULL,
    VoucherType int NOT NULL DEFAULT (1),
    CheckNumber nvarchar(50) NULL,
    Bank nvarchar(100) NULL,
    Statment nvarchar(400) NULL,
    InvoiceID int NULL,
    UserID int NULL,
    Recycle bit NOT NULL DEFAULT (0)
);
GO
IF OBJECT_ID(N'dbo.Tbl_PaymentVouchers', N'U') IS NULL
CREATE TABLE dbo.Tbl_PaymentVouchers (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RDate datetime NOT NULL,
    JD int NULL,
    Fils int NULL,
    Total float NOT NULL DEFAULT (0),
    SupplierID int NOT NULL,
    TextValue nvarchar(400) NULL,
    VoucherType int NOT NULL DEFAULT (1),
    CheckNumber nvarchar(50) NULL,
    Bank nvarchar(100) NULL,
    Statment nvarchar(400) NULL,
    InvoiceID int NULL,
    UserID int NULL,
    Recycle bit NOT NULL DEFAULT (0)
);
GO
IF OBJECT_ID(N'dbo.Tbl_Expenses', N'U') IS NULL
CREATE TABLE dbo.Tbl_Expenses (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    ArExpense nvarchar(200) NOT NULL,
    EnExpense nvarchar(200) NULL,
    IsActive bit NOT NULL DEFAULT (1)
);
GO
IF OBJECT_ID(N'dbo.Tbl_EnterExpense', N'U') IS NULL
CREATE TABLE dbo.Tbl_EnterExpense (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    ExpenseID int NOT NULL,
    ExpenseValue decimal(19,3) NOT NULL DEFAULT (0),
    DateExpense datetime NOT NULL,
    Note nvarchar(400) NULL,
    BranchID int NULL,
    CreatedAt datetime NOT NULL DEFAULT (GETDATE())
);
GO
IF OBJECT_ID(N'dbo.Tbl_AccConfigrations', N'U') IS NULL
CREATE TABLE dbo.Tbl_AccConfigrations (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    BranchNo int NOT NULL,
    SalesTypeNo int NULL,
    SalesAccNo nvarchar(50) NULL,
    CustomerAccNo nvarchar(50) NULL,
    BoxAccNo nvarchar(50) NULL,
    SalesRetTypeNo int NULL,
    SalesRetAccNo nvarchar(50) NULL,
    ReciptTypeNo int NULL,
    PaymentTypeNo int NULL,
    PurchTypeNo int NULL,
    PurchAccNo nvarchar(50) NULL,
    SupplierAccNo nvarchar(50) NULL,
    PurchRetTypeNo int NULL,
    PurchRetAccNo nvarchar(50) NULL,
    TaxAccNo nvarchar(50) NULL,
    DiscountAccNo nvarchar(50) NULL,
    SqlAuth int NULL,
    ServerName nvarchar(200) NULL,
    DatabaseName nvarchar(200) NULL,
    UserName nvarchar(100) NULL,
    PasswordSql nvarchar(200) NULL
);
GO
-- ---------------------------------------------------------------- vouchers
CREATE OR ALTER PROCEDURE dbo.SP_ReceiptVouchers
    @Type nvarchar(50),
    @ID int = NULL,
    @RDate datetime = NULL,
    @JD int = NULL,
    @Fils int = NULL,
    @Total float = NULL,
    @CustomerID int = NULL,
    @TextValue nvarchar(400) = NULL,
    @VoucherType int = NULL,
    @CheckNumber nvarchar(50) = NULL,
    @Bank nvarchar(100) = NULL,
    @Statment nvarchar(400) = NULL,
    @InvoiceID int = NULL,
    @UserID int = NULL,
    @Recycle bit = 0,
    @FromDate datetime = NULL,
    @ToDate datetime = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type IN (N'Insert', N'Update') AND (ISNULL(@Total, 0) <= 0 OR ISNULL(@CustomerID, 0) <= 0)
    BEGIN
        RAISERROR(N'اختر العميل واكتب مبلغاً أكبر من صفر.', 16, 1);
        RETURN;
    END
    IF @Type = N'Insert'
    BEGIN
        INSERT INTO dbo.Tbl_ReceiptVouchers (RDate, JD, Fils, Total, CustomerID, TextValue, VoucherType, CheckNumber, Bank, Statment, InvoiceID, UserID)
        VALUES (@RDate, @JD, @Fils, @Total, @CustomerID, @TextValue, ISNULL(@VoucherType, 1), @CheckNumber, @Bank, @Statment, @InvoiceID, @UserID);
        SELECT CAST(SCOPE_IDENTITY() AS int) AS ID;
    END
    ELSE IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_ReceiptVouchers
        SET RDate = @RDate, JD = @JD, Fils = @Fils, Total = @Total, CustomerID = @CustomerID, TextValue = @TextValue,
            VoucherType = ISNULL(@VoucherType, 1), CheckNumber = @CheckNumber, Bank = @Bank, Statment = @Statment,
            InvoiceID = @InvoiceID, UserID = @UserID, Recycle = ISNULL(@Recycle, 0)
        WHERE ID = @ID;
        SELECT @ID AS ID;
    END
    ELSE IF @Type = N'Delete'
    BEGIN
        UPDATE dbo.Tbl_ReceiptVouchers SET Recycle = 1 WHERE ID = @ID;
        SELECT @ID AS ID;
    END
    ELSE IF @Type = N'GetMaxID'
        SELECT ISNULL(MAX(ID), 0) + 1 AS ID FROM dbo.Tbl_ReceiptVouchers;
    ELSE IF @Type = N'Select'
        SELECT * FROM dbo.Tbl_ReceiptVouchers WHERE Recycle = 0 ORDER BY ID;
    ELSE IF @Type = N'SelectAllByID'
        SELECT ID, RDate, JD, Fils, Total, CustomerID, TextValue, VoucherType, ISNULL(CheckNumber, N'') AS CheckNumber,
               ISNULL(Bank, N'') AS Bank, ISNULL(Statment, N'') AS Statment, InvoiceID, UserID, Recycle
        FROM dbo.Tbl_ReceiptVouchers WHERE ID = @ID AND Recycle = 0;
    ELSE IF @Type = N'SelectAllReceiptByCustID'
        SELECT v.ID, v.RDate, v.JD, v.Fils, v.Total AS TotalVoucher, v.CustomerID AS CustomerIDVoucher, c.CustName,
               v.TextValue, v.VoucherType, p.ADesc AS PayType, v.CheckNumber, v.Bank, v.Statment,
               v.InvoiceID AS InvoiceIDVoucher, v.UserID AS UserIDVoucher, v.Recycle AS RecycleVoucher
        FROM dbo.Tbl_ReceiptVouchers v
        LEFT JOIN dbo.Tbl_Customers c ON c.ID = v.CustomerID
        LEFT JOIN dbo.Tbl_PayVoucher p ON p.ID = v.VoucherType
        WHERE v.Recycle = 0 AND (ISNULL(@CustomerID, 0) <= 0 OR v.CustomerID = @CustomerID)
          AND CAST(v.RDate AS date) BETWEEN CAST(@FromDate AS date) AND CAST(@ToDate AS date)
        ORDER BY v.RDate, v.ID;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_PaymentVouchers
    @Type nvarchar(50),
    @ID int = NULL,
    @RDate datetime = NULL,
    @JD int = NULL,
    @Fils int = NULL,
    @Total float = NULL,
    @SupplierID int = NULL,
    @TextValue nvarchar(400) = NULL,
    @VoucherType int = NULL,
    @CheckNumber nvarchar(50) = NULL,
    @Bank nvarchar(100) = NULL,
    @Statment nvarchar(400) = NULL,
    @InvoiceID int = NULL,
    @UserID int = NULL,
    @Recycle bit = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type IN (N'Insert', N'Update') AND (ISNULL(@Total, 0) <= 0 OR ISNULL(@SupplierID, 0) <= 0)
    BEGIN
        RAISERROR(N'اختر المورد واكتب مبلغاً أكبر من صفر.', 16, 1);
        RETURN;
    END
    IF @Type = N'Insert'
    BEGIN
        INSERT INTO dbo.Tbl_PaymentVouchers (RDate, JD, Fils, Total, SupplierID, TextValue, VoucherType, CheckNumber, Bank, Statment, InvoiceID, UserID)
        VALUES (@RDate, @JD, @Fils, @Total, @SupplierID, @TextValue, ISNULL(@VoucherType, 1), @CheckNumber, @Bank, @Statment, @InvoiceID, @UserID);
        SELECT CAST(SCOPE_IDENTITY() AS int) AS ID;
    END
    ELSE IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_PaymentVouchers
        SET RDate = @RDate, JD = @JD, Fils = @Fils, Total = @Total, SupplierID = @SupplierID, TextValue = @TextValue,
            VoucherType = ISNULL(@VoucherType, 1), CheckNumber = @CheckNumber, Bank = @Bank, Statment = @Statment,
            InvoiceID = @InvoiceID, UserID = @UserID, Recycle = ISNULL(@Recycle, 0)
        WHERE ID = @ID;
        SELECT @ID AS ID;
    END
    ELSE IF @Type = N'Delete'
    BEGIN
        UPDATE dbo.Tbl_PaymentVouchers SET Recycle = 1 WHERE ID = @ID;
        SELECT @ID AS ID;
    END
    ELSE IF @Type = N'GetMaxID'
        SELECT ISNULL(MAX(ID), 0) + 1 AS ID FROM dbo.Tbl_PaymentVouchers;
    ELSE IF @Type = N'Select'
        SELECT * FROM dbo.Tbl_PaymentVouchers WHERE Recycle = 0 ORDER BY ID;
    ELSE IF @Type = N'SelectAllByID'
        SELECT ID, RDate, JD, Fils, Total, SupplierID, TextValue, VoucherType, ISNULL(CheckNumber, N'') AS CheckNumber,
               ISNULL(Bank, N'') AS Bank, ISNULL(Statment, N'') AS Statment, InvoiceID, UserID, Recycle
        FROM dbo.Tbl_PaymentVouchers WHERE ID = @ID AND Recycle = 0;
END
GO
-- ---------------------------------------------------------------- expenses
CREATE OR ALTER PROCEDURE dbo.SP_Expenses
    @Type nvarchar(50),
    @ID int = NULL,
    @ArExpense nvarchar(200) = NULL,
    @EnExpense nvarchar(200) = NULL,
    @IsActive bit = 1,
    @Language int = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type IN (N'Insert', N'Update') AND NULLIF(LTRIM(RTRIM(ISNULL(@ArExpense, N''))), N'') IS NULL
    BEGIN
        RAISERROR(N'اكتب اسم المصروف.', 16, 1);
        RETURN;
    END
    IF @Type = N'GetExpenseIsActive'
        SELECT ID, CASE WHEN @Language = 1 THEN ISNULL(NULLIF(EnExpense, N''), ArExpense) ELSE ArExpense END AS Expense
        FROM dbo.Tbl_Expenses WHERE IsActive = 1 ORDER BY ID;
    ELSE IF @Type = N'CheckExpenseIsExsist'
        SELECT COUNT(*) FROM dbo.Tbl_Expenses WHERE ArExpense = LTRIM(RTRIM(@ArExpense));
    ELSE IF @Type = N'Insert'
    BEGIN
        IF EXISTS (SELECT 1 FROM dbo.Tbl_Expenses WHERE ArExpense = LTRIM(RTRIM(@ArExpense)))
        BEGIN
            RAISERROR(N'اسم المصروف موجود.', 16, 1);
            RETURN;
        END
        INSERT INTO dbo.Tbl_Expenses (ArExpense, EnExpense, IsActive) VALUES (LTRIM(RTRIM(@ArExpense)), @EnExpense, ISNULL(@IsActive, 1));
        SELECT CAST(SCOPE_IDENTITY() AS int) AS ID;
    END
    ELSE IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_Expenses SET ArExpense = LTRIM(RTRIM(@ArExpense)), EnExpense = @EnExpense, IsActive = ISNULL(@IsActive, 1) WHERE ID = @ID;
        SELECT @ID AS ID;
    END
    ELSE IF @Type = N'Delete'
    BEGIN
        -- A type already used by an expense is switched off instead of deleted.
        IF EXISTS (SELECT 1 FROM dbo.Tbl_EnterExpense WHERE ExpenseID = @ID)
            UPDATE dbo.Tbl_Expenses SET IsActive = 0 WHERE ID = @ID;
        ELSE
            DELETE FROM dbo.Tbl_Expenses WHERE ID = @ID;
        SELECT @ID AS ID;
    END
    ELSE IF @Type = N'Select'
        SELECT ID, ArExpense, EnExpense, CASE WHEN @Language = 1 THEN ISNULL(NULLIF(EnExpense, N''), ArExpense) ELSE ArExpense END AS Expense, IsActive
        FROM dbo.Tbl_Expenses ORDER BY ID;
    ELSE IF @Type = N'SelectByID'
        SELECT ID, ArExpense, EnExpense, IsActive FROM dbo.Tbl_Expenses WHERE ID = @ID;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_EnterExpense
    @Type nvarchar(50),
    @ID int = NULL,
    @ExpenseID int = NULL,
    @ExpenseValue decimal(19,3) = NULL,
    @DateExpense datetime = NULL,
    @Note nvarchar(400) = NULL,
    @fromDate datetime = NULL,
    @ToDate datetime = NULL,
    @Expense int = NULL,
    @Language int = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type IN (N'Insert', N'Update') AND (ISNULL(@ExpenseValue, 0) <= 0
        OR NOT EXISTS (SELECT 1 FROM dbo.Tbl_Expenses WHERE ID = @ExpenseID))
    BEGIN
        RAISERROR(N'اختر نوع المصروف واكتب مبلغاً أكبر من صفر.', 16, 1);
        RETURN;
    END
    IF @Type = N'Insert'
    BEGIN
        INSERT INTO dbo.Tbl_EnterExpense (ExpenseID, ExpenseValue, DateExpense, Note) VALUES (@ExpenseID, @ExpenseValue, ISNULL(@DateExpense, GETDATE()), @Note);
        SELECT CAST(SCOPE_IDENTITY() AS int) AS ID;
    END
    ELSE IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_EnterExpense SET ExpenseID = @ExpenseID, ExpenseValue = @ExpenseValue, DateExpense = ISNULL(@DateExpense, DateExpense), Note = @Note
        WHERE ID = @ID;
        SELECT @ID AS ID;
    END
    ELSE IF @Type = N'Delete'
    BEGIN
        DELETE FROM dbo.Tbl_EnterExpense WHERE ID = @ID;
        SELECT @ID AS ID;
    END
    ELSE IF @Type = N'GetExpenseByID'
        SELECT ID, ExpenseID, ExpenseValue, DateExpense, ISNULL(Note, N'') AS Note FROM dbo.Tbl_EnterExpense WHERE ID = @ID;
    ELSE IF @Type = N'GetDistinctYear'
        SELECT DISTINCT YEAR(DateExpense) AS [Year] FROM dbo.Tbl_EnterExpense ORDER BY [Year];
    ELSE IF @Type = N'GetReportBySearch'
        SELECT e.ID, e.ExpenseValue, e.DateExpense, e.Note, e.ExpenseID,
               CASE WHEN @Language = 1 THEN ISNULL(NULLIF(t.EnExpense, N''), t.ArExpense) ELSE t.ArExpense END AS ExpenseType
        FROM dbo.Tbl_EnterExpense e LEFT JOIN dbo.Tbl_Expenses t ON t.ID = e.ExpenseID
        WHERE CAST(e.DateExpense AS date) BETWEEN CAST(@fromDate AS date) AND CAST(@ToDate AS date)
          AND (ISNULL(@Expense, 0) <= 0 OR e.ExpenseID = @Expense)
        ORDER BY e.DateExpense, e.ID;
END
GO
-- The branch of an expense: its own, else its stamp, else the default branch (0 = none known).
CREATE OR ALTER FUNCTION dbo.FN_Expense_Branch(@ID int)
RETURNS int
AS
BEGIN
    DECLARE @b int = (SELECT BranchID FROM dbo.Tbl_EnterExpense WHERE ID = @ID);
    IF ISNULL(@b, 0) = 0 AND OBJECT_ID(N'dbo.Tbl_DocStamp', N'U') IS NOT NULL
        SET @b = (SELECT TOP 1 BranchID FROM dbo.Tbl_DocStamp WHERE DocType = N'EXPENSE' AND DocID = @ID);
    RETURN ISNULL(@b, 0);
END
GO
-- A viewer tied to a branch sees that branch's expenses (and unassigned ones); others see all.
CREATE OR ALTER FUNCTION dbo.FN_Expense_Visible(@ViewerID int, @ID int)
RETURNS bit
AS
BEGIN
    DECLARE @vb int = (SELECT BranchID FROM dbo.Tbl_Gen_Users WHERE ID = @ViewerID);
    IF ISNULL(@vb, 0) = 0 RETURN 1;
    DECLARE @b int = dbo.FN_Expense_Branch(@ID);
    RETURN CASE WHEN @b = 0 OR @b = @vb THEN 1 ELSE 0 END;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Expense_List
    @ViewerID int = NULL,
    @Language int = 0
AS
BEGIN
    SET NOCOUNT ON;
    SELECT e.ID, CASE WHEN @Language = 1 THEN ISNULL(NULLIF(t.EnExpense, N''), t.ArExpense) ELSE t.ArExpense END AS Expense,
           e.ExpenseValue, e.DateExpense, ISNULL(e.Note, N'') AS Note, e.ExpenseID
    FROM dbo.Tbl_EnterExpense e LEFT JOIN dbo.Tbl_Expenses t ON t.ID = e.ExpenseID
    WHERE dbo.FN_Expense_Visible(@ViewerID, e.ID) = 1
    ORDER BY e.DateExpense DESC, e.ID DESC;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Expense_Report
    @ViewerID int = NULL,
    @FromDate datetime,
    @ToDate datetime,
    @Expense int = NULL,
    @Branches nvarchar(4000) = NULL,
    @Language int = 0
AS
BEGIN
    SET NOCOUNT ON;
    SELECT CAST(e.ID AS nvarchar(20)) AS ID, e.ExpenseValue, e.DateExpense, ISNULL(e.Note, N'') AS Note,
           CAST(e.ExpenseID AS nvarchar(20)) AS ExpenseID,
           CASE WHEN @Language = 1 THEN ISNULL(NULLIF(t.EnExpense, N''), t.ArExpense) ELSE t.ArExpense END AS ExpenseType,
           CAST(@FromDate AS datetime) AS FDate, CAST(@ToDate AS datetime) AS TDate, ISNULL(b.ArName, N'') AS BranchName
    FROM dbo.Tbl_EnterExpense e LEFT JOIN dbo.Tbl_Expenses t ON t.ID = e.ExpenseID
    LEFT JOIN dbo.Tbl_Branches b ON b.ID = dbo.FN_Expense_Branch(e.ID)
    WHERE CAST(e.DateExpense AS date) BETWEEN CAST(@FromDate AS date) AND CAST(@ToDate AS date)
      AND (ISNULL(@Expense, 0) <= 0 OR e.ExpenseID = @Expense)
      AND dbo.FN_Expense_Visible(@ViewerID, e.ID) = 1
      AND (NULLIF(@Branches, N'') IS NULL OR dbo.FN_Expense_Branch(e.ID) = 0
           OR CHARINDEX(N',' + CAST(dbo.FN_Expense_Branch(e.ID) AS nvarchar(20)) + N',', N',' + REPLACE(@Branches, N' ', N'') + N',') > 0)
    ORDER BY e.DateExpense, e.ID;
    SELECT TOP 1 ID, ArName, EnName, CompAddress, Phone, Fax, Website, Email, Logo, UnderTax, TaxNumber, TaxDate, StartWorkDate
    FROM dbo.Tbl_CompanyInformations ORDER BY ID;
END
GO
-- Total of the period's expenses for the cash close (column name as the screen reads it).
CREATE OR ALTER PROCEDURE dbo.SP_Rpt_Expenses
    @FromDate datetime,
    @ToDate datetime,
    @Branch int = 0
AS
BEGIN
    SET NOCOUNT ON;
    SELECT CAST(ISNULL(SUM(e.ExpenseValue), 0) AS float) AS ExpenseVaue
    FROM dbo.Tbl_EnterExpense e
    WHERE e.DateExpense >= @FromDate AND e.DateExpense <= @ToDate
      AND (ISNULL(@Branch, 0) = 0 OR dbo.FN_Expense_Branch(e.ID) IN (0, @Branch));
END
GO
-- ---------------------------------------------------------------- outside accounting link
CREATE OR ALTER PROCEDURE dbo.SP_AccConfigrations
    @Type nvarchar(50),
    @ID int = NULL,
    @BranchNo int = NULL,
    @SalesTypeNo int = NULL, @SalesAccNo nvarchar(50) = NULL, @CustomerAccNo nvarchar(50) = NULL, @BoxAccNo nvarchar(50) = NULL,
    @SalesRetTypeNo int = NULL, @SalesRetAccNo nvarchar(50) = NULL, @ReciptTypeNo int = NULL, @PaymentTypeNo int = NULL,
    @PurchTypeNo int = NULL, @PurchAccNo nvarchar(50) = NULL, @SupplierAccNo nvarchar(50) = NULL, @PurchRetTypeNo int = NULL,
    @PurchRetAccNo nvarchar(50) = NULL, @TaxAccNo nvarchar(50) = NULL, @DiscountAccNo nvarchar(50) = NULL,
    @SqlAuth int = NULL, @ServerName nvarchar(200) = NULL, @DatabaseName nvarchar(200) = NULL, @UserName nvarchar(100) = NULL,
    @PasswordSql nvarchar(200) = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'Insert'
    BEGIN
        -- One link per branch: a second save for the branch updates it.
        SET @ID = (SELECT ID FROM dbo.Tbl_AccConfigrations WHERE BranchNo = @BranchNo);
        IF @ID IS NULL
        BEGIN
            INSERT INTO dbo.Tbl_AccConfigrations (BranchNo) VALUES (@BranchNo);
            SET @ID = CAST(SCOPE_IDENTITY() AS int);
        END
        SET @Type = N'Update';
    END
    IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_AccConfigrations
        SET BranchNo = ISNULL(@BranchNo, BranchNo), SalesTypeNo = @SalesTypeNo, SalesAccNo = @SalesAccNo, CustomerAccNo = @CustomerAccNo,
            BoxAccNo = @BoxAccNo, SalesRetTypeNo = @SalesRetTypeNo, SalesRetAccNo = @SalesRetAccNo, ReciptTypeNo = @ReciptTypeNo,
            PaymentTypeNo = @PaymentTypeNo, PurchTypeNo = @PurchTypeNo, PurchAccNo = @PurchAccNo, SupplierAccNo = @SupplierAccNo,
            PurchRetTypeNo = @PurchRetTypeNo, PurchRetAccNo = @PurchRetAccNo, TaxAccNo = @TaxAccNo, DiscountAccNo = @DiscountAccNo,
            SqlAuth = @SqlAuth, ServerName = @ServerName, DatabaseName = @DatabaseName, UserName = @UserName, PasswordSql = @PasswordSql
        WHERE ID = @ID;
        SELECT @ID AS ID;
    END
    ELSE IF @Type = N'Delete'
    BEGIN
        DELETE FROM dbo.Tbl_AccConfigrations WHERE BranchNo = @BranchNo OR ID = @ID;
        SELECT 1;
    END
    ELSE IF @Type IN (N'Select', N'GetUserbyUserPermitionandGroub')
        -- The screen reads every column as text or number, so an unset one comes back as '' or 0.
        SELECT ID, BranchNo, ISNULL(SalesTypeNo, 0) AS SalesTypeNo, ISNULL(SalesAccNo, N'') AS SalesAccNo,
               ISNULL(CustomerAccNo, N'') AS CustomerAccNo, ISNULL(BoxAccNo, N'') AS BoxAccNo, ISNULL(SalesRetTypeNo, 0) AS SalesRetTypeNo,
               ISNULL(SalesRetAccNo, N'') AS SalesRetAccNo, ISNULL(ReciptTypeNo, 0) AS ReciptTypeNo, ISNULL(PaymentTypeNo, 0) AS PaymentTypeNo,
               ISNULL(PurchTypeNo, 0) AS PurchTypeNo, ISNULL(PurchAccNo, N'') AS PurchAccNo, ISNULL(SupplierAccNo, N'') AS SupplierAccNo,
               ISNULL(PurchRetTypeNo, 0) AS PurchRetTypeNo, ISNULL(PurchRetAccNo, N'') AS PurchRetAccNo, ISNULL(TaxAccNo, N'') AS TaxAccNo,
               ISNULL(DiscountAccNo, N'') AS DiscountAccNo, ISNULL(SqlAuth, 1) AS SqlAuth, ISNULL(ServerName, N'') AS ServerName,
               ISNULL(DatabaseName, N'') AS DatabaseName, ISNULL(UserName, N'') AS UserName, ISNULL(PasswordSql, N'') AS PasswordSql
        FROM dbo.Tbl_AccConfigrations
        WHERE (@Type = N'Select' AND BranchNo = @BranchNo) OR (@Type <> N'Select' AND ID = @ID);
END
GO
