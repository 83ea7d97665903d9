-- Device branch switching and the cashier's cash session (opening and closing cash).

IF OBJECT_ID(N'dbo.Tbl_DeviceBranchLog', N'U') IS NULL
CREATE TABLE dbo.Tbl_DeviceBranchLog (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    AtTime datetime NOT NULL DEFAULT (GETDATE()),
    Device nvarchar(200) NULL,
    FromBranch int NULL,
    ToBranch int NULL,
    FromPoint int NULL,
    ToPoint int NULL,
    ByUserID int NULL,
    Edition nvarchar(50) NULL
);
GO
IF OBJECT_ID(N'dbo.Tbl_BeginCash', N'U') IS NULL
CREATE TABLE dbo.Tbl_BeginCash (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    PointID int NOT NULL,
    UserID int NULL,
    OnDate datetime NOT NULL,
    CashValue float NOT NULL DEFAULT (0)
);
GO
IF OBJECT_ID(N'dbo.Tbl_EndCash', N'U') IS NULL
CREATE TABLE dbo.Tbl_EndCash (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    PointID int NOT NULL,
    UserID int NULL,
    OnDate datetime NOT NULL,
    CashValue float NOT NULL DEFAULT (0),
    BeginID int NULL
);
GO
CREATE OR ALTER PROCEDURE dbo.SP_Device_Branches
AS
BEGIN
    SET NOCOUNT ON;
    SELECT ID, ArName, EnName, ArName AS BranchName, IsMaster, Address1 AS Address
    FROM dbo.Tbl_Branches WHERE IsArchived = 0 ORDER BY ID;
END
GO
-- Owners and administrators may move a device to another branch.
CREATE OR ALTER PROCEDURE dbo.SP_Device_CanChangeBranch
    @UserID int
AS
BEGIN
    SET NOCOUNT ON;
    SELECT CASE WHEN EXISTS (SELECT 1 FROM dbo.Tbl_Gen_Users WHERE ID = @UserID AND IsActive = 1)
                 AND dbo.FN_User_Rank(@UserID) <= 1 THEN 1 ELSE 0 END;
END
GO
-- The branch's point this machine already holds, else a free one, else the branch's first point.
CREATE OR ALTER PROCEDURE dbo.SP_Device_PointForBranch
    @BranchID int,
    @MachineID nvarchar(64) = NULL
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @p int;
    IF @MachineID IS NOT NULL
        SELECT TOP (1) @p = ID FROM dbo.Tbl_Points
        WHERE BranchID = @BranchID AND IsArchived = 0 AND MachineID = @MachineID ORDER BY ID;
    IF @p IS NULL
        SELECT TOP (1) @p = ID FROM dbo.Tbl_Points
        WHERE BranchID = @BranchID AND IsArchived = 0 AND (MachineID IS NULL OR MachineID = N'') ORDER BY ID;
    IF @p IS NULL
        SELECT TOP (1) @p = ID FROM dbo.Tbl_Points
        WHERE BranchID = @BranchID AND IsArchived = 0 ORDER BY ID;
    SELECT @p;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Device_LogBranchChange
    @Device nvarchar(200) = N'',
    @FromBranch int = NULL,
    @ToBranch int = NULL,
    @FromPoint int = NULL,
    @ToPoint int = NULL,
    @ByUserID int = NULL,
    @Edition nvarchar(50) = N''
AS
BEGIN
    SET NOCOUNT ON;
    INSERT INTO dbo.Tbl_DeviceBranchLog (Device, FromBranch, ToBranch, FromPoint, ToPoint, ByUserID, Edition)
    VALUES (@Device, @FromBranch, @ToBranch, @FromPoint, @ToPoint, @ByUserID, @Edition);
    SELECT CAST(SCOPE_IDENTITY() AS int);
END
GO
-- State of the user's cash session at a point: 'Open' (opened today, not closed), 'Stale'
-- (opened on an earlier day, never closed) or 'Closed'. Columns by position:
-- Status nvarchar, BeginID int, BeginAt datetime, BeginValue float.
CREATE OR ALTER PROCEDURE dbo.SP_CashSession
    @PointID int,
    @UserID int
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @id int, @at datetime, @value float;
    SELECT TOP (1) @id = ID, @at = OnDate, @value = CashValue
    FROM dbo.Tbl_BeginCash
    WHERE PointID = @PointID AND ISNULL(UserID, -1) = ISNULL(@UserID, -1)
    ORDER BY OnDate DESC, ID DESC;
    IF @id IS NULL
       OR EXISTS (SELECT 1 FROM dbo.Tbl_EndCash e
                  WHERE e.BeginID = @id
                     OR (e.BeginID IS NULL AND e.PointID = @PointID AND ISNULL(e.UserID, -1) = ISNULL(@UserID, -1) AND e.OnDate >= @at))
    BEGIN
        SELECT CAST(N'Closed' AS nvarchar(10)) AS Status, CAST(NULL AS int) AS BeginID, CAST(NULL AS datetime) AS BeginAt, CAST(0 AS float) AS BeginValue;
        RETURN;
    END
    SELECT CAST(CASE WHEN @at >= CAST(CAST(GETDATE() AS date) AS datetime) THEN N'Open' ELSE N'Stale' END AS nvarchar(10)) AS Status,
        @id AS BeginID, @at AS BeginAt, CAST(@value AS float) AS BeginValue;
END
GO
