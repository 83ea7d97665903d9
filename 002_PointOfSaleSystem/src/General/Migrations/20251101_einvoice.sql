-- E-invoicing: the submission record that TaxSubmissionStore keeps per invoice (the table it also
-- creates on first use), and the Products view through which TransferInvoiceToTax reads an item's
-- tax category (P_Tax: 0 exempt "O", 1 zero-rated "Z", otherwise standard "S") per company and branch.
IF OBJECT_ID(N'dbo.Tbl_TaxSubmissions', N'U') IS NULL
CREATE TABLE dbo.Tbl_TaxSubmissions (
    InvoiceID int NOT NULL CONSTRAINT PK_Tbl_TaxSubmissions PRIMARY KEY,
    UUID char(36) NOT NULL,
    Status tinyint NOT NULL CONSTRAINT DF_TaxSub_Status DEFAULT (0),
    Attempts int NOT NULL CONSTRAINT DF_TaxSub_Attempts DEFAULT (0),
    Endpoint nvarchar(200) NULL,
    LastHttpStatus int NULL,
    LastError nvarchar(2000) NULL,
    ResponseBody nvarchar(max) NULL,
    CreatedUtc datetime2(0) NOT NULL CONSTRAINT DF_TaxSub_Created DEFAULT (SYSUTCDATETIME()),
    LastAttemptUtc datetime2(0) NULL,
    AcceptedUtc datetime2(0) NULL,
    DocTotal decimal(19,9) NULL
);
GO
CREATE OR ALTER VIEW dbo.Products AS
SELECT p.ProductBarcode AS P_Barcode, p.ProductNameAr AS P_Name, b.CompanyID AS CompId, b.ID AS BranchId,
       CASE WHEN t.ID IS NULL OR t.TaxValue = 0 THEN 0 ELSE 2 END AS P_Tax
FROM dbo.Tbl_Products p
CROSS JOIN dbo.Tbl_Branches b
LEFT JOIN dbo.Tbl_Tax t ON t.ID = p.Tax;
GO
-- A saved sale with its lines, as the e-invoice reads it (DA_JordanTax.GetInvoiceJordan).
CREATE OR ALTER PROCEDURE dbo.SP_EInvoiceFatora
    @Type nvarchar(50) = N'GetInvoiceJordan',
    @InvoiceID int,
    @CompanyID int = 1,
    @BranchID int = 1
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'GetInvoiceJordan'
        SELECT m.InvoiceID, m.InvoiceDate, m.PayTypeID, m.CustomerID, m.TotalValue, m.TotalTax, m.TotalDiscount, m.QR_Code,
               d.IndexRow, d.ProductBarcode, d.PtoductsDesc, d.Qty, d.SellPrice, d.TaxPer, d.TaxValue, d.DisVal, d.Total
        FROM dbo.Tbl_MasterInvoice m
        JOIN dbo.Tbl_DetailsInvoice d ON d.SInvoiceID = m.InvoiceID
        WHERE m.InvoiceID = @InvoiceID AND ISNULL(m.BranchID, @BranchID) = @BranchID
        ORDER BY d.IndexRow;
END
GO
