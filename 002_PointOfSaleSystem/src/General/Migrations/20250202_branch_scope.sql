-- Branch scope that every list applies through DocScope: the user's mode (0 all, 1 several,
-- 2 one), the branches the user may see, and whether a row's branch is visible to a viewer.
-- A viewer is -1 (or 0) for all rows, a branch id (> 0) for that branch only, or a user token
-- -(1000 + UserID) for the branches of that user.

-- Owners and users without a home branch see all branches; others their home branch and the
-- extra branches of Tbl_UserBranches (FN_User_InBranch).
CREATE OR ALTER FUNCTION dbo.FN_User_AccessibleBranches(@UserID int)
RETURNS TABLE
AS
RETURN
    SELECT b.ID AS BranchID
    FROM dbo.Tbl_Branches b
    WHERE ISNULL(b.IsArchived, 0) = 0 AND dbo.FN_User_InBranch(@UserID, b.ID) = 1;
GO
CREATE OR ALTER FUNCTION dbo.FN_User_BranchMode(@UserID int)
RETURNS int
AS
BEGIN
    DECLARE @home int, @n int;
    IF EXISTS (SELECT 1 FROM dbo.Tbl_UserRoles WHERE UserID = @UserID AND IsOwner = 1)
        RETURN 0;
    SELECT @home = ISNULL(BranchID, 0) FROM dbo.Tbl_Gen_Users WHERE ID = @UserID;
    IF @home IS NULL OR @home = 0
        RETURN 0;
    SELECT @n = COUNT(*) FROM dbo.Tbl_Branches b
    WHERE ISNULL(b.IsArchived, 0) = 0 AND dbo.FN_User_InBranch(@UserID, b.ID) = 1;
    RETURN CASE WHEN @n > 1 THEN 1 ELSE 2 END;
END
GO
-- 1 when a row of @RowBranch (NULL or 0: the default branch) is visible to @Viewer, else 0.
CREATE OR ALTER FUNCTION dbo.FN_Branch_Visible(@Viewer int, @RowBranch int)
RETURNS int
AS
BEGIN
    DECLARE @b int, @u int;
    IF @Viewer IS NULL OR (@Viewer <= 0 AND @Viewer > -1000)
        RETURN 1;
    SET @b = CASE WHEN ISNULL(@RowBranch, 0) <= 0 THEN dbo.FN_Branch_Default() ELSE @RowBranch END;
    IF @Viewer > 0
        RETURN CASE WHEN @b = @Viewer THEN 1 ELSE 0 END;
    SET @u = -@Viewer - 1000;
    IF dbo.FN_User_BranchMode(@u) = 0
        RETURN 1;
    RETURN CASE WHEN dbo.FN_User_InBranch(@u, @b) = 1 THEN 1 ELSE 0 END;
END
GO
