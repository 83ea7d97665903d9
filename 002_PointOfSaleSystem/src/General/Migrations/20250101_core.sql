-- Core reference data: accounting check tables read at start-up, languages, group types,
-- program settings and the legacy program-authority record.

IF OBJECT_ID(N'dbo.Acc_Settings', N'U') IS NULL
CREATE TABLE dbo.Acc_Settings (
    [Key] nvarchar(100) NOT NULL PRIMARY KEY,
    [Value] nvarchar(400) NULL
);
GO
IF OBJECT_ID(N'dbo.Acc_AccountMap', N'U') IS NULL
CREATE TABLE dbo.Acc_AccountMap (
    MapKey nvarchar(50) NOT NULL PRIMARY KEY,
    AccountID int NULL,
    Description nvarchar(200) NULL
);
GO
IF OBJECT_ID(N'dbo.Acc_PostingQueue', N'U') IS NULL
CREATE TABLE dbo.Acc_PostingQueue (
    ID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    SourceType nvarchar(30) NOT NULL,
    SourceID bigint NOT NULL,
    BranchID int NULL,
    Attempts int NOT NULL DEFAULT (0),
    LastError nvarchar(2000) NULL,
    QueuedAt datetime NOT NULL DEFAULT (GETDATE())
);
GO
IF OBJECT_ID(N'dbo.Tbl_Language', N'U') IS NULL
CREATE TABLE dbo.Tbl_Language (
    ID int NOT NULL PRIMARY KEY,
    Name nvarchar(50) NOT NULL
);
GO
IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_Language WHERE ID = 1)
    INSERT INTO dbo.Tbl_Language (ID, Name) VALUES (1, N'العربية');
IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_Language WHERE ID = 2)
    INSERT INTO dbo.Tbl_Language (ID, Name) VALUES (2, N'English');
GO
CREATE OR ALTER PROCEDURE dbo.SP_Language
    @Type nvarchar(50) = N'GetAllLanguages'
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'GetAllLanguages'
        SELECT ID, Name FROM dbo.Tbl_Language ORDER BY ID;
END
GO
-- Group types: 1 system admin, 2 manager (both open the main window), 3 cashier (sales screen),
-- 4 employee (tablet screen when the user is a barber).
IF OBJECT_ID(N'dbo.Tbl_GroupsType', N'U') IS NULL
CREATE TABLE dbo.Tbl_GroupsType (
    ID int NOT NULL PRIMARY KEY,
    ArName nvarchar(100) NOT NULL,
    EnName nvarchar(100) NOT NULL
);
GO
IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_GroupsType WHERE ID = 1)
    INSERT INTO dbo.Tbl_GroupsType (ID, ArName, EnName) VALUES (1, N'مدير النظام', N'System administrator');
IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_GroupsType WHERE ID = 2)
    INSERT INTO dbo.Tbl_GroupsType (ID, ArName, EnName) VALUES (2, N'مدير', N'Manager');
IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_GroupsType WHERE ID = 3)
    INSERT INTO dbo.Tbl_GroupsType (ID, ArName, EnName) VALUES (3, N'كاشير', N'Cashier');
IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_GroupsType WHERE ID = 4)
    INSERT INTO dbo.Tbl_GroupsType (ID, ArName, EnName) VALUES (4, N'موظف', N'Employee');
GO
-- One row per setting and point; Status holds the value as text ('1'/'0', a printer name, a number).
IF OBJECT_ID(N'dbo.Tbl_ProgramSettings', N'U') IS NULL
CREATE TABLE dbo.Tbl_ProgramSettings (
    PointNumber int NOT NULL,
    ID int NOT NULL,
    Description nvarchar(200) NULL,
    Status nvarchar(400) NULL,
    Password nvarchar(200) NULL,
    PRIMARY KEY (PointNumber, ID)
);
GO
-- Defaults for point 1, the settings the screens read by ID (Setup Completed and Business Type
-- are written by the first-run setup; Salon Mode, Tax Posting Enabled, Close Previous Screen and
-- Auto Num Pad stay empty, so the business type or the code's default decides).
IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_ProgramSettings WHERE PointNumber = 1)
BEGIN
    INSERT INTO dbo.Tbl_ProgramSettings (PointNumber, ID, Description, Status) VALUES (1, 1, N'Distribute invoices by printer', N'0');
    INSERT INTO dbo.Tbl_ProgramSettings (PointNumber, ID, Description, Status) VALUES (1, 2, N'Reserved', N'0');
    INSERT INTO dbo.Tbl_ProgramSettings (PointNumber, ID, Description, Status) VALUES (1, 3, N'Print the kitchen by settings', N'0');
    INSERT INTO dbo.Tbl_ProgramSettings (PointNumber, ID, Description, Status) VALUES (1, 4, N'Printer the kitchen', N'');
    INSERT INTO dbo.Tbl_ProgramSettings (PointNumber, ID, Description, Status) VALUES (1, 5, N'Is Active Cash Printer', N'0');
    INSERT INTO dbo.Tbl_ProgramSettings (PointNumber, ID, Description, Status) VALUES (1, 6, N'Printer Cash Name', N'');
    INSERT INTO dbo.Tbl_ProgramSettings (PointNumber, ID, Description, Status) VALUES (1, 7, N'Qty In Sales Screen', N'1');
    INSERT INTO dbo.Tbl_ProgramSettings (PointNumber, ID, Description, Status) VALUES (1, 8, N'Display Screen Active', N'0');
    INSERT INTO dbo.Tbl_ProgramSettings (PointNumber, ID, Description, Status) VALUES (1, 9, N'Display Location X', N'0');
    INSERT INTO dbo.Tbl_ProgramSettings (PointNumber, ID, Description, Status) VALUES (1, 10, N'Display Location Y', N'0');
    INSERT INTO dbo.Tbl_ProgramSettings (PointNumber, ID, Description, Status) VALUES (1, 11, N'Restaurants Active', N'0');
    INSERT INTO dbo.Tbl_ProgramSettings (PointNumber, ID, Description, Status) VALUES (1, 12, N'Printer Barcode Name', N'');
    INSERT INTO dbo.Tbl_ProgramSettings (PointNumber, ID, Description, Status) VALUES (1, 13, N'Sales Enter Active', N'0');
    INSERT INTO dbo.Tbl_ProgramSettings (PointNumber, ID, Description, Status) VALUES (1, 14, N'Automatic Hold', N'0');
    INSERT INTO dbo.Tbl_ProgramSettings (PointNumber, ID, Description, Status) VALUES (1, 15, N'Printer Invoice A4', N'0');
    INSERT INTO dbo.Tbl_ProgramSettings (PointNumber, ID, Description, Status) VALUES (1, 16, N'Printer Invoice Copy', N'1');
    INSERT INTO dbo.Tbl_ProgramSettings (PointNumber, ID, Description, Status) VALUES (1, 17, N'Is Tax Inclusive', N'0');
    INSERT INTO dbo.Tbl_ProgramSettings (PointNumber, ID, Description, Status) VALUES (1, 18, N'Purchase Printer', N'');
    INSERT INTO dbo.Tbl_ProgramSettings (PointNumber, ID, Description, Status) VALUES (1, 19, N'Allow Unapproved', N'0');
    INSERT INTO dbo.Tbl_ProgramSettings (PointNumber, ID, Description, Status) VALUES (1, 22, N'Tax Posting Enabled', N'');
    INSERT INTO dbo.Tbl_ProgramSettings (PointNumber, ID, Description, Status) VALUES (1, 23, N'Close Previous Screen', N'');
    INSERT INTO dbo.Tbl_ProgramSettings (PointNumber, ID, Description, Status) VALUES (1, 24, N'Print On Hold Recall', N'0');
    INSERT INTO dbo.Tbl_ProgramSettings (PointNumber, ID, Description, Status) VALUES (1, 25, N'QR Printer', N'');
    INSERT INTO dbo.Tbl_ProgramSettings (PointNumber, ID, Description, Status) VALUES (1, 26, N'Label Printer', N'');
    INSERT INTO dbo.Tbl_ProgramSettings (PointNumber, ID, Description, Status) VALUES (1, 27, N'Salon Mode', N'');
    INSERT INTO dbo.Tbl_ProgramSettings (PointNumber, ID, Description, Status) VALUES (1, 28, N'Auto Num Pad', N'');
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_ProgramSettings
    @Type nvarchar(50),
    @PointNumber int = 1,
    @ID int = NULL,
    @Description nvarchar(200) = NULL,
    @Status nvarchar(400) = NULL,
    @Password nvarchar(200) = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'Select'
    BEGIN
        SELECT PointNumber, ID, Description, Status, Password
        FROM dbo.Tbl_ProgramSettings WHERE PointNumber = @PointNumber ORDER BY ID;
        RETURN;
    END
    IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_ProgramSettings SET Description = @Description, Status = @Status, Password = @Password
        WHERE PointNumber = @PointNumber AND ID = @ID;
        IF @@ROWCOUNT = 0
            INSERT INTO dbo.Tbl_ProgramSettings (PointNumber, ID, Description, Status, Password)
            VALUES (@PointNumber, @ID, @Description, @Status, @Password);
        SELECT @ID;
    END
END
GO
-- Legacy activation record per point; the program computes and checks every code itself.
IF OBJECT_ID(N'dbo.AuthorityToUseTheProgram', N'U') IS NULL
CREATE TABLE dbo.AuthorityToUseTheProgram (
    Point_Number int NOT NULL PRIMARY KEY,
    MainCode nvarchar(400) NULL,
    PointKey nvarchar(400) NULL,
    IsTrial bit NULL,
    ActivationCode nvarchar(400) NULL,
    LastWorktDateCode nvarchar(400) NULL,
    StartDateCode nvarchar(400) NULL,
    RemittanceCode nvarchar(400) NULL
);
GO
IF OBJECT_ID(N'dbo.Tbl_RemittanceCodes', N'U') IS NULL
CREATE TABLE dbo.Tbl_RemittanceCodes (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    PointNumber int NOT NULL,
    RemittanceCode nvarchar(400) NOT NULL,
    AddedOn datetime NULL
);
GO
CREATE OR ALTER PROCEDURE dbo.SP_AuthorityToUseTheProgram
    @Type nvarchar(50),
    @Point_Number int = 1,
    @MainCode nvarchar(400) = NULL,
    @PointKey nvarchar(400) = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'select'
    BEGIN
        SELECT Point_Number, MainCode, PointKey, IsTrial, ActivationCode, LastWorktDateCode, StartDateCode, RemittanceCode
        FROM dbo.AuthorityToUseTheProgram WHERE Point_Number = @Point_Number;
        RETURN;
    END
    IF @Type = N'Update'
    BEGIN
        IF NOT EXISTS (SELECT 1 FROM dbo.AuthorityToUseTheProgram WHERE Point_Number = @Point_Number)
            INSERT INTO dbo.AuthorityToUseTheProgram (Point_Number) VALUES (@Point_Number);
        UPDATE dbo.AuthorityToUseTheProgram SET MainCode = @MainCode, PointKey = @PointKey
        WHERE Point_Number = @Point_Number;
        SELECT @Point_Number;
    END
END
GO
