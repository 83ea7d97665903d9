-- Stand-in for the outside accounting program's database (not the POS's own): its chart of accounts,
-- voucher types and daily transactions, with the three procedures the POS calls through
-- My.Settings.ConnectionStrAcc (SP_AccChart, SP_VoucherType, SP_Transday). The SQL Server stand-in
-- creates it as database AccDB from this file when missing.
CREATE TABLE dbo.AccChart (
    AccNo nvarchar(30) NOT NULL PRIMARY KEY,
    AccNameAr nvarchar(200) NOT NULL,
    AccNameEn nvarchar(200) NULL,
    AccType smallint NOT NULL DEFAULT (2),
    EndAcc bit NOT NULL DEFAULT (1)
);
GO
INSERT INTO dbo.AccChart (AccNo, AccNameAr, AccNameEn, AccType, EndAcc) VALUES
    (N'1', N'الأصول', N'Assets', 1, 0),
    (N'1101', N'الصندوق الرئيسي', N'Main cash box', 2, 1),
    (N'1102', N'ذمم العملاء', N'Customers', 2, 1),
    (N'2101', N'ذمم الموردين', N'Suppliers', 2, 1),
    (N'2102', N'ضريبة المبيعات', N'Sales tax', 2, 1),
    (N'4101', N'إيراد المبيعات', N'Sales revenue', 2, 1),
    (N'4102', N'مردودات المبيعات', N'Sales returns', 2, 1),
    (N'4103', N'الخصم المسموح به', N'Discount allowed', 2, 1),
    (N'5101', N'المشتريات', N'Purchases', 2, 1),
    (N'5102', N'مردودات المشتريات', N'Purchase returns', 2, 1);
GO
CREATE TABLE dbo.VoucherType (
    ID int NOT NULL PRIMARY KEY,
    ArName nvarchar(100) NOT NULL,
    EnName nvarchar(100) NULL,
    InvSys bit NOT NULL DEFAULT (1)
);
GO
INSERT INTO dbo.VoucherType (ID, ArName, EnName, InvSys) VALUES
    (1, N'قيد مبيعات', N'Sales voucher', 1),
    (2, N'قيد مردودات مبيعات', N'Sales return voucher', 1),
    (3, N'قيد مشتريات', N'Purchase voucher', 1),
    (4, N'قيد مردودات مشتريات', N'Purchase return voucher', 1),
    (5, N'سند قبض', N'Receipt voucher', 1),
    (6, N'سند صرف', N'Payment voucher', 1),
    (7, N'قيد يومية عام', N'General journal', 0);
GO
CREATE TABLE dbo.Transday (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    TypeID int NOT NULL,
    VoID int NOT NULL,
    RowNo int NOT NULL,
    Vdate date NOT NULL,
    AccNo nvarchar(30) NOT NULL,
    Debit decimal(19,3) NOT NULL DEFAULT (0),
    Credit decimal(19,3) NOT NULL DEFAULT (0),
    ExRate int NULL,
    VSubject nvarchar(400) NULL,
    Centno int NULL,
    CentNo2 int NULL,
    CentNo3 int NULL,
    EntryDate datetime NULL,
    CustName nvarchar(200) NULL,
    SaleID int NULL,
    Fix bit NULL,
    maindescription nvarchar(400) NULL,
    CurrID int NULL,
    UserID int NULL,
    CreatedBy int NULL
);
GO
CREATE OR ALTER PROCEDURE dbo.SP_AccChart
    @Type nvarchar(50),
    @AccType smallint = 2,
    @SearchType nvarchar(20) = N'SearchID',
    @Search nvarchar(200) = N'',
    @EndAcc bit = 0,
    @Language int = 0
AS
BEGIN
    SET NOCOUNT ON;
    -- '*' or an empty text lists every account of the type; EndAcc = 1 keeps only posting accounts.
    DECLARE @s nvarchar(200) = CASE WHEN ISNULL(@Search, N'') IN (N'', N'*') THEN N'' ELSE @Search END;
    SELECT AccNo, CASE WHEN @Language = 1 THEN ISNULL(AccNameEn, AccNameAr) ELSE AccNameAr END AS AccName, AccType, EndAcc
    FROM dbo.AccChart
    WHERE (AccType = @AccType OR @AccType = 0)
      AND (@EndAcc = 0 OR EndAcc = 1)
      AND (@s = N'' OR (@SearchType = N'SearchID' AND AccNo LIKE @s + N'%')
           OR (@SearchType <> N'SearchID' AND (AccNameAr LIKE N'%' + @s + N'%' OR AccNameEn LIKE N'%' + @s + N'%')))
    ORDER BY AccNo;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_VoucherType
    @Type nvarchar(50),
    @Language int = 0,
    @ColumnName nvarchar(50) = N'1'
AS
BEGIN
    SET NOCOUNT ON;
    SELECT ID, CASE WHEN @Language = 1 THEN ISNULL(EnName, ArName) ELSE ArName END AS VoucherType
    FROM dbo.VoucherType WHERE (@ColumnName <> N'1' OR InvSys = 1) ORDER BY ID;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Transday
    @Type nvarchar(50),
    @TypeID int = NULL,
    @VoID int = NULL,
    @RowNo int = 1,
    @Vdate datetime = NULL,
    @AccNo nvarchar(30) = NULL,
    @Debit decimal(19,3) = 0,
    @Credit decimal(19,3) = 0,
    @ExRate int = 0,
    @VSubject nvarchar(400) = NULL,
    @Centno int = 0,
    @CentNo2 int = 0,
    @CentNo3 int = 0,
    @EntryDate datetime = NULL,
    @CustName nvarchar(200) = N'',
    @SaleID int = 0,
    @Fix bit = 0,
    @maindescription nvarchar(400) = NULL,
    @CurrID int = 0,
    @UserID int = NULL,
    @CreatedBy int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'GetTransdayByTypeID'
        -- The next voucher number of the type.
        SELECT ISNULL(MAX(VoID), 0) + 1 FROM dbo.Transday WHERE TypeID = @TypeID;
    ELSE IF @Type = N'Insert'
    BEGIN
        IF NOT EXISTS (SELECT 1 FROM dbo.AccChart WHERE AccNo = @AccNo AND EndAcc = 1)
        BEGIN
            RAISERROR(N'Account %s is not a posting account.', 16, 1, @AccNo);
            RETURN;
        END
        INSERT INTO dbo.Transday (TypeID, VoID, RowNo, Vdate, AccNo, Debit, Credit, ExRate, VSubject, Centno, CentNo2, CentNo3, EntryDate,
                                  CustName, SaleID, Fix, maindescription, CurrID, UserID, CreatedBy)
        VALUES (@TypeID, @VoID, @RowNo, CAST(@Vdate AS date), @AccNo, ISNULL(@Debit, 0), ISNULL(@Credit, 0), @ExRate, @VSubject, @Centno, @CentNo2,
                @CentNo3, @EntryDate, @CustName, @SaleID, @Fix, @maindescription, @CurrID, @UserID, @CreatedBy);
        SELECT CAST(SCOPE_IDENTITY() AS int);
    END
    ELSE IF @Type = N'Delete'
        DELETE FROM dbo.Transday WHERE TypeID = @TypeID AND VoID = @VoID;
    ELSE IF @Type = N'UpdateTransWithGroupBy'
    BEGIN
        -- Lines of the voucher on the same account and side are merged, and the rows renumbered.
        CREATE TABLE #g (K int IDENTITY(1,1), AccNo nvarchar(30), Debit decimal(19,3), Credit decimal(19,3), Vdate date, VSubject nvarchar(400),
                         EntryDate datetime, UserID int, CreatedBy int);
        INSERT INTO #g (AccNo, Debit, Credit, Vdate, VSubject, EntryDate, UserID, CreatedBy)
        SELECT AccNo, SUM(Debit), SUM(Credit), MIN(Vdate), MIN(VSubject), MIN(EntryDate), MIN(UserID), MIN(CreatedBy)
        FROM dbo.Transday WHERE TypeID = @TypeID AND VoID = @VoID
        GROUP BY AccNo, CASE WHEN Debit > 0 THEN 0 ELSE 1 END
        ORDER BY MIN(RowNo);
        DELETE FROM dbo.Transday WHERE TypeID = @TypeID AND VoID = @VoID;
        INSERT INTO dbo.Transday (TypeID, VoID, RowNo, Vdate, AccNo, Debit, Credit, VSubject, EntryDate, UserID, CreatedBy)
        SELECT @TypeID, @VoID, K, Vdate, AccNo, Debit, Credit, VSubject, EntryDate, UserID, CreatedBy FROM #g;
        SELECT COUNT(*) FROM #g;
        DROP TABLE #g;
    END
END
GO
