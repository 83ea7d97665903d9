-- The licence record that TenantLicenseSync writes after the licence check accepts a licence.
IF OBJECT_ID(N'dbo.Tbl_LicenseInfo', N'U') IS NULL
CREATE TABLE dbo.Tbl_LicenseInfo (
    TenantID int NOT NULL PRIMARY KEY,
    TenantCode nvarchar(100) NULL,
    CompanyName nvarchar(200) NULL,
    TaxNumber nvarchar(50) NULL,
    PlanCode nvarchar(50) NULL,
    LicenseKind nvarchar(50) NULL,
    Features nvarchar(1000) NULL,
    IssuedUtc datetime NULL,
    ExpiresUtc datetime NULL,
    DatabaseName nvarchar(128) NULL,
    UpdatedAt datetime NOT NULL DEFAULT (GETDATE())
);
GO
CREATE OR ALTER PROCEDURE dbo.SP_LicenseInfo
    @Type nvarchar(20) = N'Upsert',
    @TenantID int = NULL,
    @TenantCode nvarchar(100) = NULL,
    @CompanyName nvarchar(200) = NULL,
    @TaxNumber nvarchar(50) = NULL,
    @PlanCode nvarchar(50) = NULL,
    @LicenseKind nvarchar(50) = NULL,
    @Features nvarchar(1000) = NULL,
    @IssuedUtc datetime = NULL,
    @ExpiresUtc datetime = NULL,
    @DatabaseName nvarchar(128) = NULL
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'Upsert'
    BEGIN
        UPDATE dbo.Tbl_LicenseInfo SET TenantCode = @TenantCode, CompanyName = @CompanyName, TaxNumber = @TaxNumber, PlanCode = @PlanCode,
            LicenseKind = @LicenseKind, Features = @Features, IssuedUtc = @IssuedUtc, ExpiresUtc = @ExpiresUtc, DatabaseName = @DatabaseName,
            UpdatedAt = GETDATE()
        WHERE TenantID = @TenantID;
        IF @@ROWCOUNT = 0
            INSERT INTO dbo.Tbl_LicenseInfo (TenantID, TenantCode, CompanyName, TaxNumber, PlanCode, LicenseKind, Features, IssuedUtc, ExpiresUtc, DatabaseName)
            VALUES (@TenantID, @TenantCode, @CompanyName, @TaxNumber, @PlanCode, @LicenseKind, @Features, @IssuedUtc, @ExpiresUtc, @DatabaseName);
    END
END
GO
