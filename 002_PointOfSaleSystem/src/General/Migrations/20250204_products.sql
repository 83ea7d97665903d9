-- Items: the item card, its stores, pack units, flavours and alternatives, the item lists of the
-- sale and purchase screens, the delete checks and the lookup search.
-- Stock of an item: in the master (cashier) store, Tbl_Stores.IsMasterCasher = 1, it is
-- Tbl_Products.Qty; in any other store the sum of its Tbl_MultiStore rows.

CREATE OR ALTER FUNCTION dbo.FN_Stock_StoreQty(@Barcode nvarchar(100), @StoreID int)
RETURNS float
AS
BEGIN
    DECLARE @q float;
    IF EXISTS (SELECT 1 FROM dbo.Tbl_Stores WHERE ID = @StoreID AND IsMasterCasher = 1)
        SELECT @q = SUM(Qty) FROM dbo.Tbl_Products WHERE ProductBarcode = @Barcode;
    ELSE
        SELECT @q = SUM(Quantity) FROM dbo.Tbl_MultiStore WHERE BarcodeNo = @Barcode AND StoreID = @StoreID;
    RETURN ISNULL(@q, 0);
END
GO
-- What keeps an item from being deleted: a balance in a store (Kind N'رصيد', Place = the store,
-- Qty = the balance) or documents that name it (Kind N'حركة', Place = what they are, Qty = lines).
CREATE OR ALTER FUNCTION dbo.FN_Product_DeleteBlockers(@Barcode nvarchar(100))
RETURNS @r TABLE (Kind nvarchar(20), Place nvarchar(200), Qty float)
AS
BEGIN
    DECLARE @n int;
    INSERT INTO @r (Kind, Place, Qty)
    SELECT N'رصيد', s.ArName, p.Qty
    FROM dbo.Tbl_Products p
    JOIN dbo.Tbl_Stores s ON s.ID = (SELECT MIN(ID) FROM dbo.Tbl_Stores WHERE IsMasterCasher = 1)
    WHERE p.ProductBarcode = @Barcode AND ROUND(p.Qty, 3) <> 0;
    INSERT INTO @r (Kind, Place, Qty)
    SELECT N'رصيد', ISNULL(s.ArName, CAST(m.StoreID AS nvarchar(20))), SUM(m.Quantity)
    FROM dbo.Tbl_MultiStore m
    LEFT JOIN dbo.Tbl_Stores s ON s.ID = m.StoreID
    WHERE m.BarcodeNo = @Barcode AND ISNULL(s.IsMasterCasher, 0) = 0
    GROUP BY m.StoreID, s.ArName
    HAVING ROUND(SUM(m.Quantity), 3) <> 0;
    SELECT @n = COUNT(*) FROM dbo.Tbl_DetailsInvoice WHERE ProductBarcode = @Barcode;
    IF @n > 0 INSERT INTO @r (Kind, Place, Qty) VALUES (N'حركة', N'فواتير مبيعات', @n);
    IF OBJECT_ID(N'dbo.Tbl_DetailsPurchase', N'U') IS NOT NULL
    BEGIN
        SELECT @n = COUNT(*) FROM dbo.Tbl_DetailsPurchase WHERE ProductBarcode = @Barcode;
        IF @n > 0 INSERT INTO @r (Kind, Place, Qty) VALUES (N'حركة', N'فواتير مشتريات', @n);
    END
    IF OBJECT_ID(N'dbo.Tbl_DetailsHold', N'U') IS NOT NULL
    BEGIN
        SELECT @n = COUNT(*) FROM dbo.Tbl_DetailsHold WHERE ProductBarcode = @Barcode;
        IF @n > 0 INSERT INTO @r (Kind, Place, Qty) VALUES (N'حركة', N'فواتير معلقة', @n);
    END
    IF OBJECT_ID(N'dbo.Tbl_StockMoves', N'U') IS NOT NULL
    BEGIN
        SELECT @n = COUNT(*) FROM dbo.Tbl_StockMoves WHERE Barcode = @Barcode;
        IF @n > 0 INSERT INTO @r (Kind, Place, Qty) VALUES (N'حركة', N'حركات مخزون', @n);
    END
    RETURN;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_Products
    @Type nvarchar(50),
    @ID int = NULL,
    @ProductsGroup int = -1,
    @ProductBarcode nvarchar(100) = NULL,
    @ProductNameAr nvarchar(200) = NULL,
    @ProductNameEn nvarchar(200) = NULL,
    @Tax int = NULL,
    @Qty float = 0,
    @IsActive bit = 1,
    @Units int = NULL,
    @Supplier int = NULL,
    @FirstCost float = 0,
    @FinalCost float = 0,
    @Cost float = 0,
    @SellPrice float = 0,
    @Price2 float = 0,
    @Price3 float = 0,
    @LimitsDemand float = 0,
    @WarnPeriods float = NULL,
    @EndDate datetime = NULL,
    @Items varbinary(max) = NULL,
    @IsScale bit = 0,
    @ScaleKey int = NULL,
    @AlternatName nvarchar(200) = NULL,
    @OpAlternateName bit = 0,
    @StartBalance float = 0,
    @IsRelatedUnit bit = 0,
    @Discount float = 0,
    @ProductType int = 0,
    @TaxMode int = 0,
    @SaleQty float = 0,
    @SInvoiceID int = NULL,
    @Search nvarchar(200) = N'',
    @Like1 nvarchar(200) = N'',
    @WithLimit bit = 0,
    @Language int = 0
AS
BEGIN
    SET NOCOUNT ON;
    -- @ledger: the stock ledger (SP_Stock_PostQty) is installed and there is a cashier store @ms.
    DECLARE @ms int, @doc int, @q decimal(18, 3), @cost4 decimal(18, 4), @newBc nvarchar(100), @ledger bit = 0;
    SELECT @ms = MIN(ID) FROM dbo.Tbl_Stores WHERE IsMasterCasher = 1;
    IF @ms IS NOT NULL AND OBJECT_ID(N'dbo.SP_Stock_PostQty', N'P') IS NOT NULL SET @ledger = 1;
    IF @Type = N'Insert'
    BEGIN
        INSERT INTO dbo.Tbl_Products (ProductsGroup, ProductBarcode, ProductNameAr, ProductNameEn, Tax, Qty, IsActive, Units, Supplier,
            FirstCost, FinalCost, Cost, SellPrice, Price2, Price3, LimitsDemand, WarnPeriods, EndDate, Items, IsScale, ScaleKey,
            AlternatName, OpAlternateName, StartBalance, IsRelatedUnit, Discount, ProductType, TaxMode)
        VALUES (@ProductsGroup, LTRIM(RTRIM(@ProductBarcode)), LTRIM(RTRIM(@ProductNameAr)), @ProductNameEn, @Tax, ISNULL(@Qty, 0),
            ISNULL(@IsActive, 1), @Units, @Supplier, ISNULL(@FirstCost, 0), ISNULL(@FinalCost, 0), ISNULL(@Cost, 0), ISNULL(@SellPrice, 0),
            ISNULL(@Price2, 0), ISNULL(@Price3, 0), ISNULL(@LimitsDemand, 0), @WarnPeriods, @EndDate, @Items, ISNULL(@IsScale, 0), @ScaleKey,
            @AlternatName, ISNULL(@OpAlternateName, 0), ISNULL(@StartBalance, 0), ISNULL(@IsRelatedUnit, 0), ISNULL(@Discount, 0),
            ISNULL(@ProductType, 0), ISNULL(@TaxMode, 0));
        SET @ID = CAST(SCOPE_IDENTITY() AS int);
        -- With the stock ledger, the opening quantity in the cashier store is a posted count.
        IF @ledger = 1 AND ISNULL(@Qty, 0) <> 0
        BEGIN
            UPDATE dbo.Tbl_Products SET Qty = 0 WHERE ID = @ID;
            SELECT @q = @Qty, @cost4 = @Cost, @newBc = LTRIM(RTRIM(@ProductBarcode));
            EXEC dbo.SP_Stock_PostQty @newBc, @ms, @q, @cost4, NULL, NULL, @doc OUTPUT;
        END
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_Products SET ProductsGroup = @ProductsGroup, ProductBarcode = LTRIM(RTRIM(@ProductBarcode)),
            ProductNameAr = LTRIM(RTRIM(@ProductNameAr)), ProductNameEn = @ProductNameEn, Tax = @Tax,
            Qty = CASE WHEN @ledger = 1 THEN Qty ELSE ISNULL(@Qty, Qty) END,
            IsActive = ISNULL(@IsActive, 1), Units = @Units, Supplier = @Supplier, FirstCost = ISNULL(@FirstCost, 0),
            FinalCost = ISNULL(@FinalCost, 0), Cost = ISNULL(@Cost, 0), SellPrice = ISNULL(@SellPrice, 0), Price2 = ISNULL(@Price2, 0),
            Price3 = ISNULL(@Price3, 0), LimitsDemand = ISNULL(@LimitsDemand, 0), WarnPeriods = @WarnPeriods, EndDate = @EndDate,
            Items = @Items, IsScale = ISNULL(@IsScale, 0), ScaleKey = @ScaleKey, AlternatName = @AlternatName,
            OpAlternateName = ISNULL(@OpAlternateName, 0), StartBalance = ISNULL(@StartBalance, 0), IsRelatedUnit = ISNULL(@IsRelatedUnit, 0),
            Discount = ISNULL(@Discount, 0), ProductType = ISNULL(@ProductType, 0), TaxMode = ISNULL(@TaxMode, 0)
        WHERE ID = @ID;
        -- With the stock ledger, a changed quantity is posted as a count in the cashier store.
        IF @ledger = 1 AND @Qty IS NOT NULL AND EXISTS (SELECT 1 FROM dbo.Tbl_Products WHERE ID = @ID AND ROUND(Qty, 3) <> ROUND(@Qty, 3))
        BEGIN
            SELECT @q = @Qty, @cost4 = @Cost, @newBc = LTRIM(RTRIM(@ProductBarcode));
            EXEC dbo.SP_Stock_PostQty @newBc, @ms, @q, @cost4, NULL, NULL, @doc OUTPUT;
        END
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'UpdateScale'
    BEGIN
        -- The weighable-items screen sends the name of the screen's language only; the other stays.
        UPDATE dbo.Tbl_Products SET ProductsGroup = @ProductsGroup, ProductBarcode = LTRIM(RTRIM(@ProductBarcode)),
            ProductNameAr = ISNULL(NULLIF(LTRIM(RTRIM(@ProductNameAr)), N''), ProductNameAr),
            ProductNameEn = ISNULL(NULLIF(LTRIM(RTRIM(@ProductNameEn)), N''), ProductNameEn), Units = @Units, SellPrice = ISNULL(@SellPrice, 0),
            IsScale = ISNULL(@IsScale, 0), ScaleKey = @ScaleKey
        WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'UpdateSaleQty'
    BEGIN
        UPDATE dbo.Tbl_Products SET Qty = Qty - ISNULL(@SaleQty, 0) WHERE ProductBarcode = @ProductBarcode;
        SELECT @@ROWCOUNT;
        RETURN;
    END
    IF @Type = N'Delete'
    BEGIN
        DECLARE @bc nvarchar(100);
        SELECT @bc = ProductBarcode FROM dbo.Tbl_Products WHERE ID = @ID;
        DELETE FROM dbo.Tbl_ProductAlternatives WHERE MasterBarcode = @bc OR ProductBarcode = @bc;
        DELETE FROM dbo.Tbl_ProductFlavor WHERE MasterBarcode = @bc;
        DELETE FROM dbo.Tbl_Products WHERE ID = @ID;
        SELECT @@ROWCOUNT;
        RETURN;
    END
    IF @Type = N'CheckItemsIsExsist'
    BEGIN
        SELECT COUNT(*) FROM dbo.Tbl_Products WHERE ProductBarcode = LTRIM(RTRIM(@ProductBarcode));
        RETURN;
    END
    IF @Type = N'CheckBarcodeTransaction'
    BEGIN
        SELECT Place AS operation, Qty FROM dbo.FN_Product_DeleteBlockers(@ProductBarcode) WHERE Kind = N'حركة';
        RETURN;
    END
    IF @Type = N'GetMaxBarcodeByGroup'
    BEGIN
        -- The group's highest numeric barcode as text, '0' when it has none.
        SELECT CAST(ISNULL(MAX(TRY_CAST(ProductBarcode AS bigint)), 0) AS nvarchar(30)) AS MaxBarcode
        FROM dbo.Tbl_Products WHERE ProductsGroup = @ProductsGroup AND ISNULL(IsScale, 0) = 0;
        RETURN;
    END
    IF @Type = N'GetMaxBarcodeByGroupAndIsScale'
    BEGIN
        -- The scale group's highest numeric barcode, 0 when it has none.
        SELECT ISNULL(MAX(TRY_CAST(ProductBarcode AS bigint)), 0) AS MaxBarcode
        FROM dbo.Tbl_Products WHERE IsScale = 1 AND ScaleKey = @ScaleKey;
        RETURN;
    END
    IF @Type = N'GetOldQtyFromSale'
    BEGIN
        SELECT ISNULL(SUM(Qty), 0) AS Qty FROM dbo.Tbl_DetailsInvoice WHERE SInvoiceID = @SInvoiceID AND ProductBarcode = @ProductBarcode;
        RETURN;
    END
    IF @Type = N'GetOldQtyFromRSale'
    BEGIN
        SELECT ISNULL(SUM(ReurnQty), 0) AS Qty FROM dbo.Tbl_DetailsInvoice WHERE SInvoiceID = @SInvoiceID AND ProductBarcode = @ProductBarcode AND IsReturnCheck = 1;
        RETURN;
    END
    IF @Type = N'Select' OR @Type = N'SelectByID' OR @Type = N'SelectByBarcodeNo'
    BEGIN
        SELECT p.*,
               CASE WHEN @Language = 1 AND ISNULL(p.ProductNameEn, N'') <> N'' THEN p.ProductNameEn ELSE p.ProductNameAr END AS ProductName
        FROM dbo.Tbl_Products p
        WHERE @Type = N'Select' OR (@Type = N'SelectByID' AND p.ID = @ID) OR (@Type = N'SelectByBarcodeNo' AND p.ProductBarcode = LTRIM(RTRIM(@ProductBarcode)))
        ORDER BY p.ID;
        RETURN;
    END
    IF @Type = N'SelectExcel'
    BEGIN
        SELECT p.ProductBarcode, p.ProductNameAr, ISNULL(p.ProductNameEn, N'') AS ProductNameEn, ISNULL(g.ArName, N'') AS GroupName,
               ISNULL(u.ArName, N'') AS UnitName, ISNULL(t.TaxValue, 0) AS TaxValue, ISNULL(s.SuppName, N'') AS SuppName,
               p.Cost, p.SellPrice, p.Price2, p.Price3, p.Qty, p.LimitsDemand, p.IsActive
        FROM dbo.Tbl_Products p
        LEFT JOIN dbo.Tbl_GroupItems g ON g.ID = p.ProductsGroup
        LEFT JOIN dbo.Tbl_Units u ON u.ID = p.Units
        LEFT JOIN dbo.Tbl_Tax t ON t.ID = p.Tax
        LEFT JOIN dbo.Tbl_Suppliers s ON s.ID = p.Supplier
        ORDER BY p.ProductsGroup, p.ID;
        RETURN;
    END
    IF @Type = N'GetProductsByProductsGroup'
    BEGIN
        -- Items of a group for the sale and purchase tiles; TaxValue is the rate in percent.
        -- @ProductType 2 leaves services out.
        SELECT p.ID, p.ProductBarcode, p.ProductNameAr, p.ProductNameEn,
               CASE WHEN @Language = 1 AND ISNULL(p.ProductNameEn, N'') <> N'' THEN p.ProductNameEn ELSE p.ProductNameAr END AS ProductName,
               p.SellPrice, p.Price2, p.Price3, p.Cost, p.Qty, p.Items, p.Tax, ISNULL(t.TaxValue, 0) AS TaxValue, p.TaxMode,
               p.ProductsGroup, p.Units, p.IsScale, p.ProductType
        FROM dbo.Tbl_Products p LEFT JOIN dbo.Tbl_Tax t ON t.ID = p.Tax
        WHERE p.ProductsGroup = @ProductsGroup AND (ISNULL(@IsActive, 0) = 0 OR p.IsActive = 1)
          AND (ISNULL(@ProductType, 0) <> 2 OR p.ProductType <> 1)
        ORDER BY p.ID;
        RETURN;
    END
    IF @Type = N'GetProductsByBarcode'
    BEGIN
        -- Tax is the rate in percent (16), P_Tax the fraction (0.16) the scale labels divide by,
        -- TaxID the Tbl_Tax row the purchase screen's tax combo selects.
        SELECT p.ID, p.ProductBarcode,
               CASE WHEN @Language = 1 AND ISNULL(p.ProductNameEn, N'') <> N'' THEN p.ProductNameEn ELSE p.ProductNameAr END AS ItemName,
               p.SellPrice, ISNULL(t.TaxValue, 0) AS Tax, p.Cost, p.ProductsGroup, p.Units, p.Tax AS TaxID,
               p.EndDate, p.FirstCost, p.FinalCost, p.IsActive, p.Qty, p.IsScale, p.SellPrice AS P_Price1,
               ISNULL(t.TaxValue, 0) / 100.0 AS P_Tax, p.TaxMode, p.LimitsDemand, p.Price2, p.Price3, p.Discount, p.ProductType,
               p.ProductNameAr, p.ProductNameEn
        FROM dbo.Tbl_Products p LEFT JOIN dbo.Tbl_Tax t ON t.ID = p.Tax
        WHERE p.ProductBarcode = LTRIM(RTRIM(@ProductBarcode));
        RETURN;
    END
    IF @Type = N'GetProductsByProductType'
    BEGIN
        SELECT p.ID, p.ProductBarcode,
               CASE WHEN @Language = 1 AND ISNULL(p.ProductNameEn, N'') <> N'' THEN p.ProductNameEn ELSE p.ProductNameAr END AS ItemName,
               p.ProductsGroup, p.Qty, p.SellPrice, p.Cost, ISNULL(t.TaxValue, 0) AS Tax
        FROM dbo.Tbl_Products p LEFT JOIN dbo.Tbl_Tax t ON t.ID = p.Tax
        WHERE p.ProductType = @ProductType AND p.IsActive = 1
        ORDER BY p.ID;
        RETURN;
    END
    IF @Type = N'GetScale'
    BEGIN
        -- Items for the weighable-items screen: -1 for either filter takes all.
        SELECT p.ID, p.ProductBarcode,
               CASE WHEN @Language = 1 AND ISNULL(p.ProductNameEn, N'') <> N'' THEN p.ProductNameEn ELSE p.ProductNameAr END AS Name,
               p.ProductsGroup, p.Units, p.SellPrice, p.IsScale, p.ScaleKey
        FROM dbo.Tbl_Products p
        WHERE (ISNULL(@ProductsGroup, -1) <= 0 OR p.ProductsGroup = @ProductsGroup)
          AND (ISNULL(@ScaleKey, -1) < 0 OR p.ScaleKey = @ScaleKey)
        ORDER BY p.ID;
        RETURN;
    END
    IF @Type = N'GetProductsByProductsSearch' OR @Type = N'GetProductsByLimitDemand'
    BEGIN
        -- The lists of the alert, flavour, alternative, scale and stocktake screens: items whose
        -- barcode or name contains the text, the company row as a second result for the report.
        -- No pictures: the grids' picture column stays empty (a NULL or empty picture fails to draw).
        -- Low stock, as the sale screens warn of it: a demand limit above 0 that the quantity reached.
        SELECT p.ID, p.ProductBarcode, p.ProductNameAr, p.ProductNameEn,
               CASE WHEN @Language = 1 AND ISNULL(p.ProductNameEn, N'') <> N'' THEN p.ProductNameEn ELSE p.ProductNameAr END AS ItemName,
               CASE WHEN @Language = 1 AND ISNULL(p.ProductNameEn, N'') <> N'' THEN p.ProductNameEn ELSE p.ProductNameAr END AS Name,
               p.ProductsGroup,
               ISNULL(CASE WHEN @Language = 1 AND ISNULL(g.EnName, N'') <> N'' THEN g.EnName ELSE g.ArName END, N'') AS GroupName,
               p.Tax, p.Qty, p.IsActive, p.Units, p.Supplier, p.FirstCost, p.FinalCost, p.Cost, p.SellPrice, p.Price2, p.Price3,
               p.LimitsDemand, p.WarnPeriods, p.EndDate, p.StartBalance, p.IsScale, p.ScaleKey,
               p.ProductBarcode AS MasterBarcode, CAST(0 AS float) AS ActualQty, CAST(0 AS float) AS Diff,
               ROUND(p.Qty * p.Cost, 4) AS TotalCost
        FROM dbo.Tbl_Products p LEFT JOIN dbo.Tbl_GroupItems g ON g.ID = p.ProductsGroup
        WHERE (ISNULL(@Search, N'') = N'' OR p.ProductBarcode LIKE N'%' + @Search + N'%' OR p.ProductNameAr LIKE N'%' + @Like1 + N'%'
               OR p.ProductNameEn LIKE N'%' + @Like1 + N'%')
          AND (ISNULL(@ProductsGroup, -1) <= 0 OR p.ProductsGroup = @ProductsGroup)
          AND (@Type = N'GetProductsByLimitDemand' OR ISNULL(@IsActive, 0) = 0 OR p.IsActive = 1)
          AND ((@Type = N'GetProductsByProductsSearch' AND ISNULL(@WithLimit, 0) = 0) OR (p.LimitsDemand > 0 AND p.Qty <= p.LimitsDemand))
        ORDER BY p.ProductsGroup, p.ID;
        SELECT TOP (1) ID, ArName, EnName, CompAddress, Phone, Fax, Website, Email, Logo, UnderTax, TaxNumber, TaxDate, StartWorkDate
        FROM dbo.Tbl_CompanyInformations ORDER BY ID;
        RETURN;
    END
END
GO
-- The item search screen: text in barcode or names, a group (<= 0 all), only services for
-- @ProductType 1, quantities of one store when @StoreID is given; no pictures (as above).
CREATE OR ALTER PROCEDURE dbo.SP_Products_Search
    @Language int = 0,
    @Search nvarchar(200) = N'',
    @ProductsGroup int = -1,
    @ProductType int = -1,
    @StoreID int = NULL,
    @ActiveOnly bit = 0
AS
BEGIN
    SET NOCOUNT ON;
    SELECT p.ID, p.ProductBarcode, p.ProductBarcode AS Barcode, p.ProductNameAr, p.ProductNameEn,
           CASE WHEN @Language = 1 AND ISNULL(p.ProductNameEn, N'') <> N'' THEN p.ProductNameEn ELSE p.ProductNameAr END AS ProductName,
           p.ProductsGroup,
           ISNULL(CASE WHEN @Language = 1 AND ISNULL(g.EnName, N'') <> N'' THEN g.EnName ELSE g.ArName END, N'') AS GroupName,
           p.Tax, CASE WHEN @StoreID IS NULL THEN p.Qty ELSE dbo.FN_Stock_StoreQty(p.ProductBarcode, @StoreID) END AS Qty,
           p.IsActive, p.Units, p.Supplier, p.FirstCost, p.FinalCost, p.Cost, p.SellPrice, p.Price2, p.Price3,
           p.LimitsDemand, p.WarnPeriods, p.EndDate, p.ProductType, p.IsScale
    FROM dbo.Tbl_Products p LEFT JOIN dbo.Tbl_GroupItems g ON g.ID = p.ProductsGroup
    WHERE (ISNULL(@Search, N'') = N'' OR p.ProductBarcode LIKE N'%' + @Search + N'%' OR p.ProductNameAr LIKE N'%' + @Search + N'%'
           OR p.ProductNameEn LIKE N'%' + @Search + N'%')
      AND (ISNULL(@ProductsGroup, -1) <= 0 OR p.ProductsGroup = @ProductsGroup)
      AND (ISNULL(@ProductType, -1) <> 1 OR p.ProductType = 1)
      AND (ISNULL(@ActiveOnly, 0) = 0 OR p.IsActive = 1)
    ORDER BY CASE WHEN p.ProductBarcode = @Search THEN 0 ELSE 1 END, p.ProductsGroup, p.ID;
END
GO
-- Preview (@Preview = 1): one row per item of the group with Blocked = 1 when the item has a
-- balance or movements. Otherwise deletes the group with its items (refused while any is
-- blocked) and returns how many items went.
CREATE OR ALTER PROCEDURE dbo.SP_GroupItems_DeleteSafe
    @ID int,
    @Preview bit = 0
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @items TABLE (RowNo int, ProductBarcode nvarchar(100), Name nvarchar(200), Blocked bit);
    DECLARE @i int = 1, @n int, @bc nvarchar(100);
    INSERT INTO @items (RowNo, ProductBarcode, Name, Blocked)
    SELECT ROW_NUMBER() OVER (ORDER BY p.ID), p.ProductBarcode, p.ProductNameAr, 0
    FROM dbo.Tbl_Products p WHERE p.ProductsGroup = @ID;
    SELECT @n = COUNT(*) FROM @items;
    WHILE @i <= @n
    BEGIN
        SELECT @bc = ProductBarcode FROM @items WHERE RowNo = @i;
        IF EXISTS (SELECT 1 FROM dbo.FN_Product_DeleteBlockers(@bc))
            UPDATE @items SET Blocked = 1 WHERE RowNo = @i;
        SET @i = @i + 1;
    END
    IF @Preview = 1
    BEGIN
        SELECT ProductBarcode, Name, Blocked FROM @items ORDER BY Blocked DESC, Name;
        RETURN;
    END
    IF EXISTS (SELECT 1 FROM @items WHERE Blocked = 1)
        THROW 50000, N'لا تُحذف المجموعة: بعض موادها لها رصيد أو حركات.', 1;
    DELETE FROM dbo.Tbl_MultiStore WHERE BarcodeNo IN (SELECT ProductBarcode FROM @items);
    DELETE FROM dbo.Tbl_RelatedUnits WHERE MasterBarcode IN (SELECT ProductBarcode FROM @items) OR ProductBarcode IN (SELECT ProductBarcode FROM @items);
    DELETE FROM dbo.Tbl_ProductFlavor WHERE MasterBarcode IN (SELECT ProductBarcode FROM @items) OR ProductBarcode IN (SELECT ProductBarcode FROM @items);
    DELETE FROM dbo.Tbl_ProductAlternatives WHERE MasterBarcode IN (SELECT ProductBarcode FROM @items) OR ProductBarcode IN (SELECT ProductBarcode FROM @items);
    DELETE FROM dbo.Tbl_Products WHERE ProductsGroup = @ID;
    DELETE FROM dbo.Tbl_GroupItems WHERE ID = @ID;
    SELECT @n;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_RelatedUnits
    @Type nvarchar(50),
    @ID int = NULL,
    @MasterBarcode nvarchar(100) = NULL,
    @ItemName nvarchar(400) = NULL,
    @ProductBarcode nvarchar(100) = NULL,
    @UnitID int = NULL,
    @Rate float = 1,
    @Min float = 0,
    @Max float = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'Insert'
    BEGIN
        -- A pair saved again (the item card writes all its links on each save) is updated.
        SELECT @ID = ID FROM dbo.Tbl_RelatedUnits
        WHERE MasterBarcode = LTRIM(RTRIM(@MasterBarcode)) AND ProductBarcode = LTRIM(RTRIM(@ProductBarcode));
        IF @ID IS NOT NULL
            UPDATE dbo.Tbl_RelatedUnits SET ItemName = @ItemName, UnitID = @UnitID, Rate = ISNULL(@Rate, 1), [Min] = ISNULL(@Min, 0),
                [Max] = ISNULL(@Max, 0)
            WHERE ID = @ID;
        ELSE
        BEGIN
            INSERT INTO dbo.Tbl_RelatedUnits (MasterBarcode, ItemName, ProductBarcode, UnitID, Rate, [Min], [Max])
            VALUES (LTRIM(RTRIM(@MasterBarcode)), @ItemName, LTRIM(RTRIM(@ProductBarcode)), @UnitID, ISNULL(@Rate, 1), ISNULL(@Min, 0), ISNULL(@Max, 0));
            SET @ID = CAST(SCOPE_IDENTITY() AS int);
        END
        UPDATE dbo.Tbl_Products SET IsRelatedUnit = 1 WHERE ProductBarcode = LTRIM(RTRIM(@MasterBarcode));
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'Delete'
    BEGIN
        DELETE FROM dbo.Tbl_RelatedUnits WHERE MasterBarcode = @MasterBarcode;
        SELECT @@ROWCOUNT;
        RETURN;
    END
    IF @Type = N'DeleteByBarcode'
    BEGIN
        DELETE FROM dbo.Tbl_RelatedUnits WHERE MasterBarcode = @MasterBarcode AND ProductBarcode = @ProductBarcode;
        SELECT @@ROWCOUNT;
        RETURN;
    END
    IF @Type = N'CheckItemsIsExsist'
    BEGIN
        SELECT COUNT(*) FROM dbo.Tbl_RelatedUnits WHERE ProductBarcode = @ProductBarcode;
        RETURN;
    END
    SELECT r.ID, r.MasterBarcode, r.ItemName, r.ProductBarcode, r.UnitID, r.Rate, r.[Min], r.[Max],
           ISNULL(u.ArName, N'') AS UnitName
    FROM dbo.Tbl_RelatedUnits r LEFT JOIN dbo.Tbl_Units u ON u.ID = r.UnitID
    WHERE @Type = N'Select' OR (@Type = N'SelectByID' AND r.ID = @ID)
       OR (@Type = N'SelectByBarcode' AND r.ProductBarcode = @ProductBarcode)
       OR (@Type = N'SelectByMasterBarcode' AND r.MasterBarcode = @MasterBarcode)
    ORDER BY r.ID;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_ProductFlavor
    @Type nvarchar(50),
    @ID int = NULL,
    @MasterBarcode nvarchar(100) = NULL,
    @ItemName nvarchar(400) = NULL,
    @ProductBarcode nvarchar(100) = NULL,
    @Language int = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'Insert'
    BEGIN
        INSERT INTO dbo.Tbl_ProductFlavor (MasterBarcode, ItemName, ProductBarcode)
        VALUES (LTRIM(RTRIM(@MasterBarcode)), @ItemName, LTRIM(RTRIM(@ProductBarcode)));
        SELECT CAST(SCOPE_IDENTITY() AS int);
        RETURN;
    END
    IF @Type = N'Delete'
    BEGIN
        DELETE FROM dbo.Tbl_ProductFlavor WHERE MasterBarcode = @MasterBarcode;
        SELECT @@ROWCOUNT;
        RETURN;
    END
    IF @Type = N'CheckItemsIsExsist'
    BEGIN
        SELECT COUNT(*) FROM dbo.Tbl_ProductFlavor WHERE ProductBarcode = @ProductBarcode;
        RETURN;
    END
    SELECT f.ID, f.MasterBarcode, ISNULL(f.ItemName, p.ProductNameAr) AS ItemName, f.ProductBarcode
    FROM dbo.Tbl_ProductFlavor f LEFT JOIN dbo.Tbl_Products p ON p.ProductBarcode = f.ProductBarcode
    WHERE @Type = N'Select' OR (@Type = N'SelectByID' AND f.ID = @ID)
       OR (@Type = N'SelectByBarcode' AND f.ProductBarcode = @ProductBarcode)
       OR (@Type = N'SelectByMasterBarcode' AND f.MasterBarcode = @MasterBarcode)
    ORDER BY f.ID;
END
GO
CREATE OR ALTER PROCEDURE dbo.SP_ProductAlternatives
    @Type nvarchar(50),
    @MasterBarcode nvarchar(100),
    @Barcodes dbo.BarcodeListType READONLY
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'Save'
    BEGIN
        -- Replaces the list with the barcodes that are items (the master itself left out).
        DELETE FROM dbo.Tbl_ProductAlternatives WHERE MasterBarcode = @MasterBarcode;
        INSERT INTO dbo.Tbl_ProductAlternatives (MasterBarcode, ProductBarcode, SortOrder)
        SELECT @MasterBarcode, LTRIM(RTRIM(b.Barcode)), 0
        FROM @Barcodes b
        WHERE LTRIM(RTRIM(ISNULL(b.Barcode, N''))) <> N'' AND LTRIM(RTRIM(b.Barcode)) <> @MasterBarcode
          AND EXISTS (SELECT 1 FROM dbo.Tbl_Products p WHERE p.ProductBarcode = LTRIM(RTRIM(b.Barcode)));
        SELECT COUNT(*) FROM dbo.Tbl_ProductAlternatives WHERE MasterBarcode = @MasterBarcode;
        RETURN;
    END
    SELECT a.ProductBarcode, p.ProductNameAr, p.ProductNameEn, a.MasterBarcode, p.Qty, p.SellPrice
    FROM dbo.Tbl_ProductAlternatives a JOIN dbo.Tbl_Products p ON p.ProductBarcode = a.ProductBarcode
    WHERE a.MasterBarcode = @MasterBarcode
    ORDER BY a.ID;
END
GO
-- Rows of the stores other than the master one (whose quantity stays in Tbl_Products.Qty).
CREATE OR ALTER PROCEDURE dbo.SP_MultiStore
    @Type nvarchar(50),
    @ID int = NULL,
    @Barcodeno nvarchar(100) = NULL,
    @Storeid int = NULL,
    @Quantity float = 0,
    @FirstCost float = 0,
    @Lastcost float = 0,
    @Cost float = 0,
    @SaleQty float = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF @Type = N'Insert'
    BEGIN
        INSERT INTO dbo.Tbl_MultiStore (BarcodeNo, StoreID, Quantity, FirstCost, LastCost, Cost)
        VALUES (LTRIM(RTRIM(@Barcodeno)), @Storeid, ISNULL(@Quantity, 0), ISNULL(@FirstCost, 0), ISNULL(@Lastcost, 0), ISNULL(@Cost, 0));
        SELECT CAST(SCOPE_IDENTITY() AS int);
        RETURN;
    END
    IF @Type = N'Update'
    BEGIN
        UPDATE dbo.Tbl_MultiStore SET BarcodeNo = LTRIM(RTRIM(@Barcodeno)), StoreID = @Storeid, Quantity = ISNULL(@Quantity, 0),
            FirstCost = ISNULL(@FirstCost, 0), LastCost = ISNULL(@Lastcost, 0), Cost = ISNULL(@Cost, 0)
        WHERE ID = @ID;
        SELECT @ID;
        RETURN;
    END
    IF @Type = N'UpdateQty'
    BEGIN
        UPDATE dbo.Tbl_MultiStore SET Quantity = ISNULL(@Quantity, 0), Cost = ISNULL(@Cost, Cost) WHERE BarcodeNo = @Barcodeno AND StoreID = @Storeid;
        SELECT @@ROWCOUNT;
        RETURN;
    END
    IF @Type = N'Delete'
    BEGIN
        DELETE FROM dbo.Tbl_MultiStore WHERE ID = @ID;
        SELECT @@ROWCOUNT;
        RETURN;
    END
    IF @Type = N'UpdateSaleQty'
    BEGIN
        UPDATE dbo.Tbl_MultiStore SET Quantity = Quantity - ISNULL(@SaleQty, 0) WHERE BarcodeNo = @Barcodeno AND StoreID = @Storeid;
        SELECT @@ROWCOUNT;
        RETURN;
    END
    IF @Type = N'UpdatePurchaseQty'
    BEGIN
        UPDATE dbo.Tbl_MultiStore SET Quantity = Quantity + ISNULL(@SaleQty, 0), LastCost = Cost, Cost = ISNULL(@Cost, Cost)
        WHERE BarcodeNo = @Barcodeno AND StoreID = @Storeid;
        SELECT @@ROWCOUNT;
        RETURN;
    END
    IF @Type = N'CheckItemsIsExsist'
    BEGIN
        SELECT COUNT(*) FROM dbo.Tbl_MultiStore WHERE BarcodeNo = @Barcodeno;
        RETURN;
    END
    SELECT m.ID, m.BarcodeNo, m.StoreID, m.Quantity, m.FirstCost, m.LastCost, m.Cost, CAST(0 AS float) AS AddQty
    FROM dbo.Tbl_MultiStore m
    WHERE @Type = N'Select' OR (@Type = N'SelectByBarcode' AND m.BarcodeNo = @Barcodeno)
       OR (@Type = N'CheckStorQtyLessThanOREqualQty' AND m.BarcodeNo = @Barcodeno AND m.StoreID = @Storeid)
    ORDER BY m.StoreID, m.ID;
END
GO
-- The book quantity of an item in a store and whether the store is the master one.
CREATE OR ALTER PROCEDURE dbo.SP_Stock_ItemQty
    @Barcode nvarchar(100),
    @StoreID int
AS
BEGIN
    SET NOCOUNT ON;
    SELECT CAST(CASE WHEN EXISTS (SELECT 1 FROM dbo.Tbl_Stores WHERE ID = @StoreID AND IsMasterCasher = 1) THEN 1 ELSE 0 END AS bit) AS IsMaster,
           CAST(dbo.FN_Stock_StoreQty(LTRIM(RTRIM(@Barcode)), @StoreID) AS decimal(19, 3)) AS BookQty;
END
GO
-- Sets an item's quantity in a store (@NewQty) or moves it by @Delta, and returns DocID, the
-- stock count document of the change when the stock ledger (SP_Stock_PostQty) is installed
-- (NULL otherwise or when nothing changed).
CREATE OR ALTER PROCEDURE dbo.SP_Stock_SetItemQty
    @Barcode nvarchar(100),
    @StoreID int,
    @NewQty decimal(19, 3) = NULL,
    @Delta decimal(19, 3) = NULL,
    @UnitCost decimal(19, 3) = NULL,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @bc nvarchar(100) = LTRIM(RTRIM(@Barcode));
    DECLARE @book float = dbo.FN_Stock_StoreQty(@bc, @StoreID);
    DECLARE @new float = CASE WHEN @NewQty IS NOT NULL THEN @NewQty ELSE @book + ISNULL(@Delta, 0) END;
    DECLARE @diff float = ROUND(@new - @book, 3);
    DECLARE @docID int = NULL;
    IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_Products WHERE ProductBarcode = @bc)
        THROW 50000, N'المادة غير موجودة.', 1;
    IF @diff = 0
    BEGIN
        SELECT CAST(NULL AS int) AS DocID, CAST(@book AS decimal(19, 3)) AS BookQty;
        RETURN;
    END
    IF OBJECT_ID(N'dbo.SP_Stock_PostQty', N'P') IS NOT NULL
    BEGIN
        -- The stock ledger posts the change as a one-line count document and applies it.
        EXEC dbo.SP_Stock_PostQty @bc, @StoreID, @new, @UnitCost, @UserID, NULL, @docID OUTPUT;
        IF @UnitCost IS NOT NULL
            UPDATE dbo.Tbl_MultiStore SET Cost = @UnitCost WHERE BarcodeNo = @bc AND StoreID = @StoreID;
        SELECT @docID AS DocID, CAST(@new AS decimal(19, 3)) AS BookQty;
        RETURN;
    END
    IF EXISTS (SELECT 1 FROM dbo.Tbl_Stores WHERE ID = @StoreID AND IsMasterCasher = 1)
        UPDATE dbo.Tbl_Products SET Qty = @new WHERE ProductBarcode = @bc;
    IF EXISTS (SELECT 1 FROM dbo.Tbl_MultiStore WHERE BarcodeNo = @bc AND StoreID = @StoreID)
        UPDATE dbo.Tbl_MultiStore SET Quantity = @new, Cost = ISNULL(@UnitCost, Cost) WHERE BarcodeNo = @bc AND StoreID = @StoreID;
    ELSE IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_Stores WHERE ID = @StoreID AND IsMasterCasher = 1)
        INSERT INTO dbo.Tbl_MultiStore (BarcodeNo, StoreID, Quantity, FirstCost, LastCost, Cost)
        VALUES (@bc, @StoreID, @new, ISNULL(@UnitCost, 0), ISNULL(@UnitCost, 0), ISNULL(@UnitCost, 0));
    SELECT @docID AS DocID, CAST(@new AS decimal(19, 3)) AS BookQty;
END
GO
-- The lookup dialogs: one page (@Offset, @Top) of products, customers, suppliers or accounts
-- whose code or name contains @Search, with TotalRows, the count of all matches.
CREATE OR ALTER PROCEDURE dbo.SP_Lookup_Search
    @Kind varchar(10) = 'PRODUCT',
    @Search nvarchar(200) = N'',
    @Top int = 50,
    @Offset int = 0,
    @StoreID int = NULL,
    @IncludeInactive bit = 0,
    @ProductScope varchar(10) = 'ALL',
    @GroupID int = NULL,
    @PostableOnly bit = 0,
    @UserID int = NULL
AS
BEGIN
    SET NOCOUNT ON;
    DECLARE @q nvarchar(200) = LTRIM(RTRIM(ISNULL(@Search, N'')));
    DECLARE @rows TABLE (RowNo int, ID int, Code nvarchar(100), Name nvarchar(400), Name2 nvarchar(400), Info nvarchar(200),
                         Qty decimal(19, 3), Price decimal(19, 3));
    IF @Kind = 'CUSTOMER'
        INSERT INTO @rows
        SELECT ROW_NUMBER() OVER (ORDER BY c.CustName, c.ID), c.ID, CAST(c.ID AS nvarchar(20)), c.CustName, ISNULL(c.CardNo, N''),
               ISNULL(c.Phone1, N''), CAST(c.CustBalance AS decimal(19, 3)), NULL
        FROM dbo.Tbl_Customers c
        WHERE (@IncludeInactive = 1 OR c.IsActive = 1)
          AND (@q = N'' OR c.CustName LIKE N'%' + @q + N'%' OR c.Phone1 LIKE N'%' + @q + N'%' OR c.CardNo LIKE N'%' + @q + N'%'
               OR CAST(c.ID AS nvarchar(20)) = @q);
    ELSE IF @Kind = 'SUPPLIER'
        INSERT INTO @rows
        SELECT ROW_NUMBER() OVER (ORDER BY s.SuppName, s.ID), s.ID, CAST(s.ID AS nvarchar(20)), s.SuppName, ISNULL(s.PersonName, N''),
               ISNULL(s.Phone1, N''), NULL, NULL
        FROM dbo.Tbl_Suppliers s
        WHERE (@q = N'' OR s.SuppName LIKE N'%' + @q + N'%' OR s.Phone1 LIKE N'%' + @q + N'%' OR s.PersonName LIKE N'%' + @q + N'%'
               OR CAST(s.ID AS nvarchar(20)) = @q);
    ELSE IF @Kind = 'ACCOUNT'
    BEGIN
        IF OBJECT_ID(N'dbo.Acc_Accounts', N'U') IS NOT NULL
            INSERT INTO @rows
            SELECT ROW_NUMBER() OVER (ORDER BY a.Code), a.AccountID, a.Code, a.NameAr, ISNULL(a.NameEn, N''), CAST(a.AccType AS nvarchar(20)), NULL, NULL
            FROM dbo.Acc_Accounts a
            WHERE (@IncludeInactive = 1 OR a.IsActive = 1) AND (@PostableOnly = 0 OR a.IsPostable = 1)
              AND (@GroupID IS NULL OR a.ParentID = @GroupID)
              AND (@q = N'' OR a.Code LIKE @q + N'%' OR a.NameAr LIKE N'%' + @q + N'%');
    END
    ELSE
        INSERT INTO @rows
        SELECT ROW_NUMBER() OVER (ORDER BY CASE WHEN p.ProductBarcode = @q THEN 0 ELSE 1 END, p.ProductNameAr, p.ID), p.ID, p.ProductBarcode,
               p.ProductNameAr, ISNULL(p.ProductNameEn, N''), ISNULL(g.ArName, N''),
               CAST(CASE WHEN @StoreID IS NULL THEN p.Qty ELSE dbo.FN_Stock_StoreQty(p.ProductBarcode, @StoreID) END AS decimal(19, 3)),
               CAST(p.SellPrice AS decimal(19, 3))
        FROM dbo.Tbl_Products p LEFT JOIN dbo.Tbl_GroupItems g ON g.ID = p.ProductsGroup
        WHERE (@IncludeInactive = 1 OR p.IsActive = 1)
          AND (ISNULL(@ProductScope, 'ALL') <> 'STOCK' OR p.ProductType <> 1)
          AND (@GroupID IS NULL OR p.ProductsGroup = @GroupID)
          AND (@q = N'' OR p.ProductBarcode LIKE N'%' + @q + N'%' OR p.ProductNameAr LIKE N'%' + @q + N'%' OR p.ProductNameEn LIKE N'%' + @q + N'%');
    DECLARE @total int;
    SELECT @total = COUNT(*) FROM @rows;
    SELECT ID, Code, Name, Name2, Info, Qty, Price, @total AS TotalRows
    FROM @rows
    WHERE RowNo > ISNULL(@Offset, 0) AND RowNo <= ISNULL(@Offset, 0) + ISNULL(NULLIF(@Top, 0), 50)
    ORDER BY RowNo;
END
GO
