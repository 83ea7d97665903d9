-- Per-group screen permissions (View/Add/Edit/Delete/Print per screen key). A screen with no row
-- is allowed; Save replaces a group's rows with the table-valued @Rows.

IF TYPE_ID(N'dbo.ScreenPermissionType') IS NULL
CREATE TYPE dbo.ScreenPermissionType AS TABLE (
    ScreenKey nvarchar(100) NOT NULL,
    CanView bit NULL,
    CanAdd bit NULL,
    CanEdit bit NULL,
    CanDelete bit NULL,
    CanPrint bit NULL
);
GO
CREATE OR ALTER PROCEDURE dbo.SP_ScreenPermissions
    @Type nvarchar(20),
    @GroupUserID int = NULL,
    @UserID int = NULL,
    @Rows dbo.ScreenPermissionType READONLY
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'ForUser'
    BEGIN
        SELECT s.ScreenKey, s.CanView, s.CanAdd, s.CanEdit, s.CanDelete, s.CanPrint
        FROM dbo.Tbl_ScreenPermissions s
        JOIN dbo.Tbl_Gen_Users u ON u.UserGroup = s.GroupUserID
        WHERE u.ID = @UserID
        ORDER BY s.ScreenKey;
        RETURN;
    END
    IF @Type = N'Save'
    BEGIN
        BEGIN TRANSACTION;
        DELETE FROM dbo.Tbl_ScreenPermissions WHERE GroupUserID = @GroupUserID;
        INSERT INTO dbo.Tbl_ScreenPermissions (GroupUserID, ScreenKey, CanView, CanAdd, CanEdit, CanDelete, CanPrint)
        SELECT @GroupUserID, LTRIM(RTRIM(r.ScreenKey)), ISNULL(r.CanView, 1), ISNULL(r.CanAdd, 1), ISNULL(r.CanEdit, 1),
            ISNULL(r.CanDelete, 1), ISNULL(r.CanPrint, 1)
        FROM @Rows r
        WHERE LTRIM(RTRIM(ISNULL(r.ScreenKey, N''))) <> N'';
        COMMIT TRANSACTION;
    END
    ELSE IF @Type = N'Reset'
        DELETE FROM dbo.Tbl_ScreenPermissions WHERE GroupUserID = @GroupUserID;
    IF @Type = N'List' OR @Type = N'Save' OR @Type = N'Reset'
        SELECT ScreenKey, CanView, CanAdd, CanEdit, CanDelete, CanPrint
        FROM dbo.Tbl_ScreenPermissions WHERE GroupUserID = @GroupUserID ORDER BY ScreenKey;
END
GO
