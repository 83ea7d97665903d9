-- Backup-on-exit setting read when the login or main window closes, kept by the backup screen.
-- No row means no backup on exit.

IF OBJECT_ID(N'dbo.Tbl_BackupDataBase', N'U') IS NULL
CREATE TABLE dbo.Tbl_BackupDataBase (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    AutomaticBackup bit NOT NULL DEFAULT (0),
    BathBackup nvarchar(400) NULL,
    ExternalBath nvarchar(400) NULL,
    RefreshedLocation nvarchar(400) NULL
);
GO
CREATE OR ALTER PROCEDURE dbo.Sp_BackupDataBase
    @Type nvarchar(50),
    @ID int = NULL,
    @AutomaticBackup bit = 0,
    @BathBackup nvarchar(400) = NULL,
    @ExternalBath nvarchar(400) = NULL,
    @RefreshedLocation nvarchar(400) = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'Insert'
    BEGIN
        INSERT INTO dbo.Tbl_BackupDataBase (AutomaticBackup, BathBackup, ExternalBath, RefreshedLocation)
        VALUES (ISNULL(@AutomaticBackup, 0), @BathBackup, @ExternalBath, @RefreshedLocation);
        SELECT CAST(SCOPE_IDENTITY() AS int);
        RETURN;
    END
    IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_BackupDataBase SET AutomaticBackup = ISNULL(@AutomaticBackup, 0), BathBackup = @BathBackup,
            ExternalBath = @ExternalBath, RefreshedLocation = @RefreshedLocation
        WHERE ID = @ID;
        RETURN;
    END
    IF @Type = N'Select'
        SELECT TOP (1) ID, AutomaticBackup, BathBackup, ExternalBath, RefreshedLocation
        FROM dbo.Tbl_BackupDataBase ORDER BY ID;
END
GO
