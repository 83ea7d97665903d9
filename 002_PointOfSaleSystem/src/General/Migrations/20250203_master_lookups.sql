-- Procedures of the small master lists: item groups, units, taxes, currencies, scale barcode
-- formats, add-ons, payment types, customer and supplier groups, customers and suppliers.
-- @Language is 0 for Arabic names and 1 for English ones (an empty English name falls back).

CREATE OR ALTER PROCEDURE dbo.SP_GroupItems
    @Type nvarchar(50),
    @ID int = NULL,
    @ArName nvarchar(200) = NULL,
    @EnName nvarchar(200) = NULL,
    @GroupImage varbinary(max) = NULL,
    @IsActive bit = 1,
    @PrinterName nvarchar(200) = NULL,
    @Ordered int = 0,
    @Language int = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'GetItemsGroupIsActive'
    BEGIN
        SELECT ID, CASE WHEN @Language = 1 AND ISNULL(EnName, N'') <> N'' THEN EnName ELSE ArName END AS ItemsGroupName,
               GroupImage, PrinterName, Ordered
        FROM dbo.Tbl_GroupItems WHERE IsActive = 1 ORDER BY Ordered, ID;
        RETURN;
    END
    IF @Type = N'CheckGroupItemNameIsExsist'
    BEGIN
        SELECT COUNT(*) FROM dbo.Tbl_GroupItems WHERE ArName = LTRIM(RTRIM(@ArName)) AND (@ID IS NULL OR ID <> @ID);
        RETURN;
    END
    IF @Type = N'Insert'
    BEGIN
        INSERT INTO dbo.Tbl_GroupItems (ArName, EnName, GroupImage, IsActive, PrinterName, Ordered)
        VALUES (LTRIM(RTRIM(@ArName)), @EnName, @GroupImage, ISNULL(@IsActive, 1), @PrinterName, ISNULL(@Ordered, 0));
        SELECT CAST(SCOPE_IDENTITY() AS int);
        RETURN;
    END
    IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_GroupItems SET ArName = LTRIM(RTRIM(@ArName)), EnName = @EnName, GroupImage = @GroupImage,
            IsActive = ISNULL(@IsActive, 1), PrinterName = @PrinterName, Ordered = ISNULL(@Ordered, 0)
        WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'Delete'
    BEGIN
        -- A group that still has items stays (SP_GroupItems_DeleteSafe removes both).
        IF EXISTS (SELECT 1 FROM dbo.Tbl_Products WHERE ProductsGroup = @ID)
        BEGIN
            SELECT 0;
            RETURN;
        END
        DELETE FROM dbo.Tbl_GroupItems WHERE ID = @ID;
        SELECT @@ROWCOUNT;
        RETURN;
    END
    IF @Type = N'Select' OR @Type = N'SelectByID'
    BEGIN
        SELECT ID, ArName, EnName, GroupImage, IsActive, PrinterName, Ordered,
               CASE WHEN @Language = 1 AND ISNULL(EnName, N'') <> N'' THEN EnName ELSE ArName END AS ItemsGroupName,
               CASE WHEN @Language = 1 AND ISNULL(EnName, N'') <> N'' THEN EnName ELSE ArName END AS GroupItems
        FROM dbo.Tbl_GroupItems WHERE @Type = N'Select' OR ID = @ID ORDER BY Ordered, ID;
        RETURN;
    END
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Units
    @Type nvarchar(50),
    @ID int = NULL,
    @ArName nvarchar(100) = NULL,
    @EnName nvarchar(100) = NULL,
    @Language int = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'CheckUnitIsExsist'
    BEGIN
        SELECT COUNT(*) FROM dbo.Tbl_Units WHERE ArName = LTRIM(RTRIM(@ArName));
        RETURN;
    END
    IF @Type = N'Insert'
    BEGIN
        INSERT INTO dbo.Tbl_Units (ArName, EnName) VALUES (LTRIM(RTRIM(@ArName)), @EnName);
        SELECT CAST(SCOPE_IDENTITY() AS int);
        RETURN;
    END
    IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_Units SET ArName = LTRIM(RTRIM(@ArName)), EnName = @EnName WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'Delete'
    BEGIN
        -- A unit that items or pack units use stays.
        IF EXISTS (SELECT 1 FROM dbo.Tbl_Products WHERE Units = @ID) OR EXISTS (SELECT 1 FROM dbo.Tbl_RelatedUnits WHERE UnitID = @ID)
        BEGIN
            SELECT 0;
            RETURN;
        END
        DELETE FROM dbo.Tbl_Units WHERE ID = @ID;
        SELECT @@ROWCOUNT;
        RETURN;
    END
    IF @Type = N'Select' OR @Type = N'SelectByID'
    BEGIN
        SELECT ID, ArName, EnName,
               CASE WHEN @Language = 1 AND ISNULL(EnName, N'') <> N'' THEN EnName ELSE ArName END AS Unit
        FROM dbo.Tbl_Units WHERE @Type = N'Select' OR ID = @ID ORDER BY ID;
        RETURN;
    END
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Tax
    @Type nvarchar(50),
    @ID int = NULL,
    @ArTax nvarchar(100) = NULL,
    @EnTax nvarchar(100) = NULL,
    @TaxValue nvarchar(50) = NULL,
    @IsActive bit = 1,
    @Language int = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'GetTaxIsActive'
    BEGIN
        -- TaxName is the rate: the purchase screen and the item combos show it and compute with it.
        SELECT ID, TaxValue AS TaxName, TaxValue,
               CASE WHEN @Language = 1 AND ISNULL(EnTax, N'') <> N'' THEN EnTax ELSE ArTax END AS Tax
        FROM dbo.Tbl_Tax WHERE IsActive = 1 ORDER BY ID;
        RETURN;
    END
    IF @Type = N'CheckTaxIsExsist'
    BEGIN
        SELECT COUNT(*) FROM dbo.Tbl_Tax WHERE ArTax = LTRIM(RTRIM(@ArTax));
        RETURN;
    END
    IF @Type = N'Insert'
    BEGIN
        INSERT INTO dbo.Tbl_Tax (ArTax, EnTax, TaxValue, IsActive)
        VALUES (LTRIM(RTRIM(@ArTax)), @EnTax, CONVERT(float, ISNULL(NULLIF(LTRIM(RTRIM(@TaxValue)), N''), N'0')), ISNULL(@IsActive, 1));
        SELECT CAST(SCOPE_IDENTITY() AS int);
        RETURN;
    END
    IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_Tax SET ArTax = LTRIM(RTRIM(@ArTax)), EnTax = @EnTax,
            TaxValue = CONVERT(float, ISNULL(NULLIF(LTRIM(RTRIM(@TaxValue)), N''), N'0')), IsActive = ISNULL(@IsActive, 1)
        WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'Delete'
    BEGIN
        -- A tax that items use stays.
        IF EXISTS (SELECT 1 FROM dbo.Tbl_Products WHERE Tax = @ID)
        BEGIN
            SELECT 0;
            RETURN;
        END
        DELETE FROM dbo.Tbl_Tax WHERE ID = @ID;
        SELECT @@ROWCOUNT;
        RETURN;
    END
    IF @Type = N'Select' OR @Type = N'SelectByID'
    BEGIN
        SELECT ID, ArTax, EnTax, TaxValue, IsActive,
               CASE WHEN @Language = 1 AND ISNULL(EnTax, N'') <> N'' THEN EnTax ELSE ArTax END AS Tax,
               CASE WHEN @Language = 1 AND ISNULL(EnTax, N'') <> N'' THEN EnTax ELSE ArTax END AS TaxName
        FROM dbo.Tbl_Tax WHERE @Type = N'Select' OR ID = @ID ORDER BY ID;
        RETURN;
    END
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Coins
    @Type nvarchar(50),
    @ID int = NULL,
    @ArEnCurrencyName nvarchar(100) = NULL,
    @CurrencySymbol nvarchar(20) = NULL,
    @NumberOfDecimalPlaces int = 2,
    @ConversionFactor float = 1,
    @LocalCurrency bit = 0,
    @Language int = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'CheckCoinsIsExsist'
    BEGIN
        SELECT COUNT(*) FROM dbo.Tbl_Coins WHERE ArEnCurrencyName = LTRIM(RTRIM(@ArEnCurrencyName));
        RETURN;
    END
    IF @Type = N'Insert' OR @Type = N'Update'
    BEGIN
        -- One local currency: marking this one clears the flag of the others.
        IF @LocalCurrency = 1
            UPDATE dbo.Tbl_Coins SET LocalCurrency = 0 WHERE @ID IS NULL OR ID <> @ID;
        IF @Type = N'Insert'
        BEGIN
            INSERT INTO dbo.Tbl_Coins (ArEnCurrencyName, CurrencySymbol, NumberOfDecimalPlaces, ConversionFactor, LocalCurrency)
            VALUES (LTRIM(RTRIM(@ArEnCurrencyName)), @CurrencySymbol, ISNULL(@NumberOfDecimalPlaces, 2), ISNULL(@ConversionFactor, 1), ISNULL(@LocalCurrency, 0));
            SELECT CAST(SCOPE_IDENTITY() AS int);
            RETURN;
        END
        UPDATE dbo.Tbl_Coins SET ArEnCurrencyName = LTRIM(RTRIM(@ArEnCurrencyName)), CurrencySymbol = @CurrencySymbol,
            NumberOfDecimalPlaces = ISNULL(@NumberOfDecimalPlaces, 2), ConversionFactor = ISNULL(@ConversionFactor, 1),
            LocalCurrency = ISNULL(@LocalCurrency, 0)
        WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'Delete'
    BEGIN
        -- The local currency stays.
        DELETE FROM dbo.Tbl_Coins WHERE ID = @ID AND LocalCurrency = 0;
        SELECT @@ROWCOUNT;
        RETURN;
    END
    IF @Type = N'Select' OR @Type = N'SelectByID' OR @Type = N'GetLocalCoins'
    BEGIN
        SELECT ID, ArEnCurrencyName, CurrencySymbol, NumberOfDecimalPlaces, ConversionFactor, LocalCurrency
        FROM dbo.Tbl_Coins
        WHERE @Type = N'Select' OR (@Type = N'SelectByID' AND ID = @ID) OR (@Type = N'GetLocalCoins' AND LocalCurrency = 1)
        ORDER BY LocalCurrency DESC, ID;
        RETURN;
    END
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_ScaleSettings
    @Type nvarchar(50),
    @ID int = NULL,
    @ScaleModel int = 0,
    @ClassType nvarchar(20) = NULL,
    @ScaleName nvarchar(200) = NULL,
    @ExportPath nvarchar(400) = NULL,
    @RunPath nvarchar(400) = NULL,
    @ConversionFactor float = 1000,
    @ScaleWeight bit = 1,
    @ScalePrice bit = 0,
    @HideFirstRow bit = 0,
    @Language int = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'Insert'
    BEGIN
        INSERT INTO dbo.Tbl_ScaleSettings (ScaleModel, ClassType, ScaleName, ExportPath, RunPath, ConversionFactor, ScaleWeight, ScalePrice, HideFirstRow)
        VALUES (ISNULL(@ScaleModel, 0), CONVERT(int, @ClassType), @ScaleName, @ExportPath, @RunPath, ISNULL(@ConversionFactor, 1000),
                ISNULL(@ScaleWeight, 1), ISNULL(@ScalePrice, 0), ISNULL(@HideFirstRow, 0));
        SELECT CAST(SCOPE_IDENTITY() AS int);
        RETURN;
    END
    IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_ScaleSettings SET ScaleModel = ISNULL(@ScaleModel, 0), ClassType = CONVERT(int, @ClassType), ScaleName = @ScaleName,
            ExportPath = @ExportPath, RunPath = @RunPath, ConversionFactor = ISNULL(@ConversionFactor, 1000),
            ScaleWeight = ISNULL(@ScaleWeight, 1), ScalePrice = ISNULL(@ScalePrice, 0), HideFirstRow = ISNULL(@HideFirstRow, 0)
        WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'Delete'
    BEGIN
        DELETE FROM dbo.Tbl_ScaleSettings WHERE ID = @ID;
        SELECT @@ROWCOUNT;
        RETURN;
    END
    IF @Type = N'Select' OR @Type = N'SelectByClassType'
    BEGIN
        SELECT ID, ScaleModel, ClassType, ScaleName, ExportPath, RunPath, ConversionFactor, ScaleWeight, ScalePrice, HideFirstRow
        FROM dbo.Tbl_ScaleSettings
        WHERE @Type = N'Select' OR CAST(ClassType AS nvarchar(20)) = LTRIM(RTRIM(@ClassType))
        ORDER BY ClassType, ID;
        RETURN;
    END
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_OptionsGroup
    @Type nvarchar(50),
    @ID int = NULL,
    @ArName nvarchar(200) = NULL,
    @EnName nvarchar(200) = NULL,
    @IsActive bit = 1,
    @Language int = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'Insert'
    BEGIN
        INSERT INTO dbo.Tbl_OptionsGroup (ArName, EnName, IsActive) VALUES (LTRIM(RTRIM(@ArName)), @EnName, ISNULL(@IsActive, 1));
        SELECT CAST(SCOPE_IDENTITY() AS int);
        RETURN;
    END
    IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_OptionsGroup SET ArName = LTRIM(RTRIM(@ArName)), EnName = @EnName, IsActive = ISNULL(@IsActive, 1) WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'Delete'
    BEGIN
        DELETE FROM dbo.Tbl_OptionsGroupDetail WHERE GroupID = @ID;
        DELETE FROM dbo.Tbl_OptionsGroup WHERE ID = @ID;
        RETURN;
    END
    IF @Type = N'DeleteDetails'
    BEGIN
        DELETE FROM dbo.Tbl_OptionsGroupDetail WHERE GroupID = @ID;
        RETURN;
    END
    IF @Type = N'SelectDetails'
    BEGIN
        SELECT ID, GroupID, Descriptions, Price, SortOrder FROM dbo.Tbl_OptionsGroupDetail WHERE GroupID = @ID ORDER BY SortOrder, ID;
        RETURN;
    END
    IF @Type = N'Select'
    BEGIN
        SELECT ID, ArName, EnName, IsActive,
               CASE WHEN @Language = 1 AND ISNULL(EnName, N'') <> N'' THEN EnName ELSE ArName END AS Name1
        FROM dbo.Tbl_OptionsGroup ORDER BY ID;
        RETURN;
    END
    IF @Type = N'SelectByID'
    BEGIN
        SELECT ID, ArName, EnName, IsActive,
               CASE WHEN @Language = 1 AND ISNULL(EnName, N'') <> N'' THEN EnName ELSE ArName END AS Name1
        FROM dbo.Tbl_OptionsGroup WHERE ID = @ID;
        SELECT ID, GroupID, Descriptions, Price, SortOrder FROM dbo.Tbl_OptionsGroupDetail WHERE GroupID = @ID ORDER BY SortOrder, ID;
        RETURN;
    END
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_OptionsGroupDetail_Insert
    @GroupID int,
    @Descriptions nvarchar(400),
    @Price float = 0,
    @SortOrder int = 0
AS
BEGIN
    SET NOCOUNT ON;
    INSERT INTO dbo.Tbl_OptionsGroupDetail (GroupID, Descriptions, Price, SortOrder)
    VALUES (@GroupID, ISNULL(@Descriptions, N''), ISNULL(@Price, 0), ISNULL(@SortOrder, 0));
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_PaymentType
    @Type nvarchar(50) = N'Select',
    @Language int = 0
AS
BEGIN
    SET NOCOUNT ON;
    SELECT Pymnt_Type_ID, CASE WHEN @Language = 1 AND ISNULL(EnName, N'') <> N'' THEN EnName ELSE ArName END AS PaymentType
    FROM dbo.Tbl_PaymentType ORDER BY Pymnt_Type_ID;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_CustomersGroups
    @Type nvarchar(50),
    @ID int = NULL,
    @ArName nvarchar(200) = NULL,
    @EnName nvarchar(200) = NULL,
    @IsActive bit = 1,
    @Language int = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'GetCustomerGroupIsActive'
    BEGIN
        SELECT ID, CASE WHEN @Language = 1 AND ISNULL(EnName, N'') <> N'' THEN EnName ELSE ArName END AS CustomerGroupName,
               CASE WHEN @Language = 1 AND ISNULL(EnName, N'') <> N'' THEN EnName ELSE ArName END AS CustName
        FROM dbo.Tbl_CustomersGroups WHERE IsActive = 1 ORDER BY ID;
        RETURN;
    END
    IF @Type = N'CheckCustomerGroupIsExsist'
    BEGIN
        SELECT COUNT(*) FROM dbo.Tbl_CustomersGroups WHERE ArName = LTRIM(RTRIM(@ArName));
        RETURN;
    END
    IF @Type = N'Insert'
    BEGIN
        INSERT INTO dbo.Tbl_CustomersGroups (ArName, EnName, IsActive) VALUES (LTRIM(RTRIM(@ArName)), @EnName, ISNULL(@IsActive, 1));
        SELECT CAST(SCOPE_IDENTITY() AS int);
        RETURN;
    END
    IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_CustomersGroups SET ArName = LTRIM(RTRIM(@ArName)), EnName = @EnName, IsActive = ISNULL(@IsActive, 1) WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'Delete'
    BEGIN
        -- A group that still has customers stays.
        IF EXISTS (SELECT 1 FROM dbo.Tbl_Customers WHERE GroupID = @ID)
        BEGIN
            SELECT 0;
            RETURN;
        END
        DELETE FROM dbo.Tbl_CustomersGroups WHERE ID = @ID;
        SELECT @@ROWCOUNT;
        RETURN;
    END
    IF @Type = N'Select' OR @Type = N'SelectByID'
    BEGIN
        SELECT ID, ArName, EnName, IsActive,
               CASE WHEN @Language = 1 AND ISNULL(EnName, N'') <> N'' THEN EnName ELSE ArName END AS GroupeName
        FROM dbo.Tbl_CustomersGroups WHERE @Type = N'Select' OR ID = @ID ORDER BY ID;
        RETURN;
    END
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_SuppliersGroup
    @Type nvarchar(50),
    @ID int = NULL,
    @ArName nvarchar(200) = NULL,
    @EnName nvarchar(200) = NULL,
    @IsActive bit = 1,
    @Language int = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'GetSuppliersGroupIsActive'
    BEGIN
        SELECT ID, CASE WHEN @Language = 1 AND ISNULL(EnName, N'') <> N'' THEN EnName ELSE ArName END AS SuppliersGroupName
        FROM dbo.Tbl_SuppliersGroup WHERE IsActive = 1 ORDER BY ID;
        RETURN;
    END
    IF @Type = N'CheckSuppliersGroupIsExsist'
    BEGIN
        SELECT COUNT(*) FROM dbo.Tbl_SuppliersGroup WHERE ArName = LTRIM(RTRIM(@ArName));
        RETURN;
    END
    IF @Type = N'Insert'
    BEGIN
        INSERT INTO dbo.Tbl_SuppliersGroup (ArName, EnName, IsActive) VALUES (LTRIM(RTRIM(@ArName)), @EnName, ISNULL(@IsActive, 1));
        SELECT CAST(SCOPE_IDENTITY() AS int);
        RETURN;
    END
    IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_SuppliersGroup SET ArName = LTRIM(RTRIM(@ArName)), EnName = @EnName, IsActive = ISNULL(@IsActive, 1) WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'Delete'
    BEGIN
        -- A group that still has suppliers stays.
        IF EXISTS (SELECT 1 FROM dbo.Tbl_Suppliers WHERE GroupID = @ID)
        BEGIN
            SELECT 0;
            RETURN;
        END
        DELETE FROM dbo.Tbl_SuppliersGroup WHERE ID = @ID;
        SELECT @@ROWCOUNT;
        RETURN;
    END
    IF @Type = N'Select' OR @Type = N'SelectByID'
    BEGIN
        SELECT ID, ArName, EnName, IsActive,
               CASE WHEN @Language = 1 AND ISNULL(EnName, N'') <> N'' THEN EnName ELSE ArName END AS GroupeName
        FROM dbo.Tbl_SuppliersGroup WHERE @Type = N'Select' OR ID = @ID ORDER BY ID;
        RETURN;
    END
END
GO
-- Customer 1 is the cash customer: it is not listed for vouchers and cannot be deleted.
CREATE OR ALTER PROCEDURE dbo.SP_Customers
    @Type nvarchar(50),
    @ID int = NULL,
    @GroupID int = NULL,
    @CustName nvarchar(200) = NULL,
    @Phone1 nvarchar(50) = NULL,
    @Phone2 nvarchar(50) = NULL,
    @Fax nvarchar(50) = NULL,
    @Address1 nvarchar(400) = NULL,
    @Email nvarchar(200) = NULL,
    @Notes nvarchar(1000) = NULL,
    @PriceType int = 1,
    @PayType int = 1,
    @Discount float = 0,
    @IsActive bit = 1,
    @RegisterDate datetime = NULL,
    @CardNo nvarchar(100) = NULL,
    @MaxLimit float = 0,
    @CustBalance float = 0,
    @Language int = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'GetCustomerIsActive' OR @Type = N'GetCustomerIsActiveAndCustNotCash'
    BEGIN
        SELECT ID, GroupID, CustName, Phone1, Phone2, Fax, Address1, Email, Notes, PriceType, PayType, Discount, IsActive,
               RegisterDate, CardNo, MaxLimit, CustBalance
        FROM dbo.Tbl_Customers
        WHERE IsActive = 1 AND (@Type = N'GetCustomerIsActive' OR ID > 1)
        ORDER BY ID;
        RETURN;
    END
    IF @Type = N'CheckPhoneIsExsist'
    BEGIN
        -- A blank phone is never a duplicate.
        SELECT COUNT(*) FROM dbo.Tbl_Customers
        WHERE LTRIM(RTRIM(ISNULL(@Phone1, N''))) <> N'' AND (Phone1 = LTRIM(RTRIM(@Phone1)) OR Phone2 = LTRIM(RTRIM(@Phone1)));
        RETURN;
    END
    IF @Type = N'Insert'
    BEGIN
        INSERT INTO dbo.Tbl_Customers (GroupID, CustName, Phone1, Phone2, Fax, Address1, Email, Notes, PriceType, PayType, Discount,
            IsActive, RegisterDate, CardNo, MaxLimit, CustBalance)
        VALUES (@GroupID, LTRIM(RTRIM(@CustName)), LTRIM(RTRIM(@Phone1)), @Phone2, @Fax, @Address1, @Email, @Notes, ISNULL(@PriceType, 1),
            ISNULL(@PayType, 1), ISNULL(@Discount, 0), ISNULL(@IsActive, 1), ISNULL(@RegisterDate, GETDATE()), @CardNo,
            ISNULL(@MaxLimit, 0), ISNULL(@CustBalance, 0));
        SELECT CAST(SCOPE_IDENTITY() AS int);
        RETURN;
    END
    IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_Customers SET GroupID = @GroupID, CustName = LTRIM(RTRIM(@CustName)), Phone1 = LTRIM(RTRIM(@Phone1)), Phone2 = @Phone2,
            Fax = @Fax, Address1 = @Address1, Email = @Email, Notes = @Notes, PriceType = ISNULL(@PriceType, 1),
            PayType = ISNULL(@PayType, 1), Discount = ISNULL(@Discount, 0), IsActive = ISNULL(@IsActive, 1),
            RegisterDate = ISNULL(@RegisterDate, RegisterDate), CardNo = @CardNo, MaxLimit = ISNULL(@MaxLimit, 0),
            CustBalance = ISNULL(@CustBalance, 0)
        WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'Delete'
    BEGIN
        IF @ID = 1 OR EXISTS (SELECT 1 FROM dbo.Tbl_MasterInvoice WHERE CustomerID = @ID)
        BEGIN
            SELECT 0;
            RETURN;
        END
        DELETE FROM dbo.Tbl_Customers WHERE ID = @ID;
        SELECT @@ROWCOUNT;
        RETURN;
    END
    IF @Type = N'CheckIfSalesUsed'
    BEGIN
        -- One row when the customer has a sale (or is the cash customer).
        SELECT TOP (1) InvoiceID, InvoiceDate FROM dbo.Tbl_MasterInvoice WHERE CustomerID = @ID
        UNION ALL
        SELECT 0, NULL WHERE @ID = 1;
        RETURN;
    END
    IF @Type = N'Select' OR @Type = N'SelectByID'
    BEGIN
        SELECT c.ID, c.GroupID, c.CustName, c.Phone1, c.Phone2, c.Fax, c.Address1, c.Email, c.Notes, c.PriceType, c.PayType,
               c.Discount, c.IsActive, c.RegisterDate, c.CardNo, c.MaxLimit, c.CustBalance,
               ISNULL(CASE WHEN @Language = 1 AND ISNULL(g.EnName, N'') <> N'' THEN g.EnName ELSE g.ArName END, N'') AS GroupName
        FROM dbo.Tbl_Customers c LEFT JOIN dbo.Tbl_CustomersGroups g ON g.ID = c.GroupID
        WHERE @Type = N'Select' OR c.ID = @ID
        ORDER BY c.ID;
        RETURN;
    END
END
GO
-- Supplier 1 is the cash supplier.
CREATE OR ALTER PROCEDURE dbo.SP_Suppliers
    @Type nvarchar(50),
    @ID int = NULL,
    @GroupID int = NULL,
    @SuppName nvarchar(200) = NULL,
    @Phone1 nvarchar(50) = NULL,
    @Phone2 nvarchar(50) = NULL,
    @Fax nvarchar(50) = NULL,
    @Address nvarchar(400) = NULL,
    @Email nvarchar(200) = NULL,
    @RegisterDate datetime = NULL,
    @Notes nvarchar(1000) = NULL,
    @PersonName nvarchar(200) = NULL,
    @Language int = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'CheckSuppliersIsExsist'
    BEGIN
        SELECT COUNT(*) FROM dbo.Tbl_Suppliers WHERE SuppName = LTRIM(RTRIM(@SuppName));
        RETURN;
    END
    IF @Type = N'Insert'
    BEGIN
        INSERT INTO dbo.Tbl_Suppliers (GroupID, SuppName, Phone1, Phone2, Fax, Address, Email, RegisterDate, Notes, PersonName)
        VALUES (@GroupID, LTRIM(RTRIM(@SuppName)), @Phone1, @Phone2, @Fax, @Address, @Email, ISNULL(@RegisterDate, GETDATE()), @Notes, @PersonName);
        SELECT CAST(SCOPE_IDENTITY() AS int);
        RETURN;
    END
    IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_Suppliers SET GroupID = @GroupID, SuppName = LTRIM(RTRIM(@SuppName)), Phone1 = @Phone1, Phone2 = @Phone2, Fax = @Fax,
            Address = @Address, Email = @Email, RegisterDate = ISNULL(@RegisterDate, RegisterDate), Notes = @Notes, PersonName = @PersonName
        WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'Delete'
    BEGIN
        -- The cash supplier and suppliers named on items or purchases stay.
        IF @ID = 1 OR EXISTS (SELECT 1 FROM dbo.Tbl_Products WHERE Supplier = @ID)
        BEGIN
            SELECT 0;
            RETURN;
        END
        IF OBJECT_ID(N'dbo.Tbl_MasterPurchase', N'U') IS NOT NULL
            IF EXISTS (SELECT 1 FROM dbo.Tbl_MasterPurchase WHERE SupplierID = @ID)
            BEGIN
                SELECT 0;
                RETURN;
            END
        DELETE FROM dbo.Tbl_Suppliers WHERE ID = @ID;
        SELECT @@ROWCOUNT;
        RETURN;
    END
    IF @Type = N'Select' OR @Type = N'SelectByID'
    BEGIN
        SELECT s.ID, s.ID AS MainID, s.GroupID, s.SuppName, s.Phone1, s.Phone2, s.Fax, s.Address, s.Email, s.RegisterDate, s.Notes, s.PersonName,
               ISNULL(CASE WHEN @Language = 1 AND ISNULL(g.EnName, N'') <> N'' THEN g.EnName ELSE g.ArName END, N'') AS GroupName
        FROM dbo.Tbl_Suppliers s LEFT JOIN dbo.Tbl_SuppliersGroup g ON g.ID = s.GroupID
        WHERE @Type = N'Select' OR s.ID = @ID
        ORDER BY s.ID;
        RETURN;
    END
END
GO
