Imports System.Data.SqlClient
Imports PointOfSale_System
Imports DA_POS
Imports SELNOLOR

' Items, groups, units, taxes, currencies, customers and suppliers, through
' the DA_* classes their screens call, on one migrated database for the class.
<Collection("Database")>
Public Class MasterDataTests
    ''' <summary>
    ''' Shared by every test instance of the class. It is filled by UseMigratedDatabase, so all
    ''' tests here write to one database and must tolerate rows left by the others.
    ''' </summary>
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("MasterData", _cs)
        ' The lookup cache is process-wide and may hold rows from another class's database.
        GeneralApp.LookupCache.Clear()
    End Sub

    Private Shared Function Scalar(sql As String, ParamArray args() As Object) As Object
        Return SqlStandIn.Scalar(_cs, sql, args)
    End Function

    <Fact>
    Public Sub MigrationsMakeTheMasterTablesWithTheirStartingRows()
        For Each t In {"Tbl_GroupItems", "Tbl_Units", "Tbl_Tax", "Tbl_Coins", "Tbl_PaymentType", "Tbl_Customers", "Tbl_CustomersGroups", "Tbl_Suppliers", "Tbl_SuppliersGroup"}
            ' The CASE reduces each count to 1 or 0, so the check reads as "the table has starting
            ' rows".
            Assert.Equal(1, CInt(Scalar("SELECT CASE WHEN COUNT(*) > 0 THEN 1 ELSE 0 END FROM dbo." & t)))
        Next
        For Each t In {"Tbl_RelatedUnits", "Tbl_ProductFlavor", "Tbl_ProductAlternatives", "Tbl_MultiStore", "Tbl_OptionsGroup", "Tbl_OptionsGroupDetail", "Tbl_ScaleSettings"}
            ' OBJECT_ID with type N'U' is not NULL only when the user table exists.
            Assert.False(IsDBNull(Scalar("SELECT OBJECT_ID(N'dbo." & t & "', N'U')")), t)
        Next
    End Sub

    <Fact>
    Public Sub BranchScopeFollowsTheUsersHomeAndExtraBranches()
        ' As DocScope.LoadAccessible reads them: the owner sees all; a cashier with home branch 1
        ' and an extra branch sees several; without the extra, one.
        Scalar("IF NOT EXISTS (SELECT 1 FROM dbo.Tbl_Branches WHERE ArName = N'North') INSERT INTO dbo.Tbl_Branches (CompanyID, ArName) VALUES (1, N'North')")
        Dim north = CInt(Scalar("SELECT ID FROM dbo.Tbl_Branches WHERE ArName = N'North'"))
        ' NEWID makes the user name unique on each run. SCOPE_IDENTITY returns the new user's ID,
        ' with home branch 1 and group 2.
        Dim cashier = CInt(Scalar("INSERT INTO dbo.Tbl_Gen_Users (UserName, UserGroup, BranchID) VALUES (N'scope' + CAST(NEWID() AS nvarchar(40)), 2, 1); SELECT CAST(SCOPE_IDENTITY() AS int)"))
        Dim mode As DA_POS.DocScope.ScopeMode
        Dim installed As Boolean
        ' The owner gets Nothing instead of a branch list, installed comes back True, and the mode
        ' is All.
        Assert.Null(DA_POS.DocScope.LoadAccessible(DA_Users.OwnerUserId(), mode, installed))
        Assert.True(installed)
        Assert.Equal(DA_POS.DocScope.ScopeMode.All, mode)
        ' With only the home branch, the list is {1} and the mode is One.
        Assert.Equal({1}, DA_POS.DocScope.LoadAccessible(cashier, mode).ToArray())
        Assert.Equal(DA_POS.DocScope.ScopeMode.One, mode)
        Scalar("INSERT INTO dbo.Tbl_UserBranches (UserID, BranchID) VALUES (@p0, @p1)", cashier, north)
        ' Sorted before comparing, because the order of the returned branches is not fixed.
        Assert.Equal({1, north}, DA_POS.DocScope.LoadAccessible(cashier, mode).OrderBy(Function(x) x).ToArray())
        Assert.Equal(DA_POS.DocScope.ScopeMode.Several, mode)
        ' Visible: all for -1, one branch for a branch viewer (NULL rows count as the default
        ' branch), the user's branches for a user token.
        Dim vis = Function(viewer As Integer, row As Object) CInt(Scalar("SELECT dbo.FN_Branch_Visible(@p0, @p1)", viewer, row))
        Assert.Equal(1, vis(-1, north))
        Assert.Equal(0, vis(1, north))
        Assert.Equal(1, vis(1, DBNull.Value))
        ' The user token is built as DocScope.ViewerFor builds it, for example -1007 for user 7.
        ' The cashier sees North through his extra branch.
        Assert.Equal(1, vis(-(1000 + cashier), north))
        Scalar("DELETE FROM dbo.Tbl_UserBranches WHERE UserID = @p0", cashier)
        ' With the extra branch row deleted, the same token no longer sees North, so the function
        ' reads Tbl_UserBranches at call time.
        Assert.Equal(0, vis(-(1000 + cashier), north))
    End Sub

    Private Shared Function NewItem(group As Integer, barcode As String, name As String, qty As Double) As BR_Products
        ' An active item with fixed prices and costs. Qty and StartBalance both take qty, so a
        ' positive qty gives the item an opening balance, which is recorded as an OPENING stock
        ' move.
        Return New BR_Products With {.ProductsGroup = group, .ProductBarcode = barcode, .ProductNameAr = name, .ProductNameEn = name,
            .Tax = 1, .Qty = qty, .IsActive = True, .Units = 1, .Supplier = 1, .FirstCost = 1, .FinalCost = 1, .Cost = 1,
            .SellPrice = 2.5, .Price2 = 2.4, .Price3 = 2.3, .LimitsDemand = 5, .WarnPeriods = 0, .EndDate = #1/1/2030#,
            .Items = New Byte() {}, .ScaleKey = 0, .StartBalance = qty, .TaxMode = 0}
    End Function

    <Fact>
    Public Sub ItemCardCreatesEditsAndDeletesItemsWithStoreQuantities()
        ' Items as Frm_Products saves them: next code of the group, duplicate check, insert, opening
        ' quantity in a second store, edit, the delete checks and the delete.
        Dim groups As New DA_GroupItems
        Dim gid = groups.Insert(New BR_GroupItems With {.ArName = "Drinks", .EnName = "Drinks", .IsActive = True, .Ordered = 1})
        Dim products As New DA_Products
        ' An empty group reports "0" as its highest code.
        Assert.Equal("0", CStr(products.GetMaxBarcodeByGroup(New BR_Products With {.ProductsGroup = gid}).Rows(0)(0)))
        ' The first code is the group ID followed by a nine-digit sequence. Group 5, for example,
        ' gives 5000000001.
        Dim first = gid & "000000001"
        Dim id1 = products.Insert(NewItem(gid, first, "Cola", 10))
        Assert.True(id1 > 0)
        ' The opening quantity in the cashier store is a posted count of the stock ledger.
        Assert.Equal("OPENING", CStr(Scalar("SELECT Kind FROM dbo.Tbl_StockMoves WHERE Barcode = @p0", first)))
        Assert.Equal(first, CStr(CLng(products.GetMaxBarcodeByGroup(New BR_Products With {.ProductsGroup = gid}).Rows(0)(0))))
        ' The next code is the highest plus one, for example 5000000002. CLng makes the addition
        ' numeric.
        Dim second = CStr(CLng(products.GetMaxBarcodeByGroup(New BR_Products With {.ProductsGroup = gid}).Rows(0)(0)) + 1)
        Dim id2 = products.Insert(NewItem(gid, second, "Juice", 0))
        ' The existence check returns 1 for a barcode on file and 0 once it is deleted.
        Assert.Equal(1, products.CheckItemsIsExsist(New BR_Products With {.ProductBarcode = second}))
        Assert.Equal(2, products.GetProductsByProductsGroup(New BR_Products With {.ProductsGroup = gid, .IsActive = True}).Rows.Count)
        ' Opening quantity in a second store through SetItemQty: a count document, read back
        ' through ItemQty.
        Dim store = CInt(Scalar("INSERT INTO dbo.Tbl_Stores (ArName, BranchID) VALUES (N'Back', 1); SELECT CAST(SCOPE_IDENTITY() AS int)"))
        ' The call with 7 in the fourth argument returns a document ID. A second call with 7 in
        ' the third argument and no new quantity makes no document and returns Nothing.
        Dim doc = DA_MultiStore.SetItemQty(second, store, Nothing, 7D, 1.5D, 1)
        Assert.True(doc.HasValue)
        Assert.Null(DA_MultiStore.SetItemQty(second, store, 7D, Nothing, Nothing, 1))
        ' isMaster starts True, so the False read back shows ItemQty wrote it for the non-master
        ' store.
        Dim isMaster As Boolean = True
        Assert.Equal(7D, DA_MultiStore.ItemQty(second, store, isMaster))
        Assert.False(isMaster)
        ' The first item's opening 10 sits in the master store, and isMaster is True there.
        Assert.Equal(10D, DA_MultiStore.ItemQty(first, DA_MultiStore.MasterStoreId().Value, isMaster))
        Assert.True(isMaster)
        Dim edit = NewItem(gid, second, "Orange juice", 0)
        edit.ID = id2
        products.Update(edit)
        Assert.Equal("Orange juice", CStr(products.SelectByBarcodeNo(New BR_Products With {.ProductBarcode = second}).Rows(0)("ProductNameAr")))
        ' The balance and the count document block its delete; an item without either goes.
        Dim places = DA_Products.DeleteBlockers(second).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Place"))).ToArray()
        Assert.Contains("Back", places)
        ' The count document is the item's one transaction.
        Assert.Single(products.CheckBarcodeTransaction(New BR_Products With {.ProductBarcode = second}).Rows)
        Dim third = CStr(CLng(second) + 1)
        Dim id3 = products.Insert(NewItem(gid, third, "Water", 0))
        ' An item with no quantity has no blockers, and its delete removes it.
        Assert.Equal(0, DA_Products.DeleteBlockers(third).Rows.Count)
        products.Delete(New BR_Products With {.ID = id3})
        Assert.Equal(0, products.CheckItemsIsExsist(New BR_Products With {.ProductBarcode = third}))
        ' A sale line is a movement: blocker and transaction check name it.
        Scalar("INSERT INTO dbo.Tbl_DetailsInvoice (SInvoiceID, ProductBarcode, Qty) VALUES (1, @p0, 1)", first)
        Assert.Contains(DA_Products.DeleteBlockers(first).Rows.Cast(Of DataRow)(), Function(r) CStr(r("Kind")) = "حركة")
        Assert.Contains(products.CheckBarcodeTransaction(New BR_Products With {.ProductBarcode = first}).Rows.Cast(Of DataRow)(),
                        Function(r) CStr(r("operation")) = "فواتير مبيعات")
    End Sub

    <Fact>
    Public Sub ScaleItemsNumberFromTheirScaleKeyAndGroupDeletePreviewsBlockedItems()
        ' Next scale barcode per key, scale formats, and the group delete preview.
        Dim products As New DA_Products
        Dim groups As New DA_GroupItems
        Dim gid = groups.Insert(New BR_GroupItems With {.ArName = "Weighed", .IsActive = True})
        ' No scale item uses key 27 yet, so the highest code is 0.
        Assert.Equal(0L, CLng(products.GetMaxBarcodeByGroupAndIsScale(New BR_Products With {.ScaleKey = 27}).Rows(0)(0)))
        Dim scaleItem = NewItem(gid, "2700001", "Cheese", 3)
        scaleItem.IsScale = True : scaleItem.ScaleKey = 27
        products.Insert(scaleItem)
        Dim plain = NewItem(gid, "2700009", "Bread", 0)
        Dim plainId = products.Insert(plain)
        ' Bread has the higher code but is not a scale item yet, so the highest scale code is
        ' Cheese's 2700001.
        Assert.Equal(2700001L, CLng(products.GetMaxBarcodeByGroupAndIsScale(New BR_Products With {.ScaleKey = 27}).Rows(0)(0)))
        Assert.Equal(1, products.GetScale(New BR_Products With {.ProductsGroup = gid, .ScaleKey = 27}).Rows.Count)
        ' The weighable-items screen sends one language's name: the other stays.
        products.UpdateScale(New BR_Products With {.ID = plainId, .ProductsGroup = gid, .ProductBarcode = "2700009", .ProductNameAr = "Bread", .Units = 1, .SellPrice = 1, .IsScale = True, .ScaleKey = 27})
        Assert.Equal(2700009L, CLng(products.GetMaxBarcodeByGroupAndIsScale(New BR_Products With {.ScaleKey = 27}).Rows(0)(0)))
        Assert.Equal("Bread", CStr(products.SelectByBarcodeNo(New BR_Products With {.ProductBarcode = "2700009"}).Rows(0)("ProductNameEn")))
        ' Low stock: a limit above 0 that the quantity reached (Cheese 3 of 5), not items without a limit.
        Scalar("UPDATE dbo.Tbl_Products SET LimitsDemand = 0 WHERE ProductBarcode = N'2700009'")
        ' Cheese (quantity 3, limit 5) is listed. Bread, whose limit is now 0, is not, even at
        ' quantity 0.
        Dim low = products.GetProductsByLimitDemand(New BR_Products With {.Search = "", .Like1 = ""}).Tables(0)
        Assert.Contains(low.Rows.Cast(Of DataRow)(), Function(r) CStr(r("ProductBarcode")) = "2700001")
        Assert.DoesNotContain(low.Rows.Cast(Of DataRow)(), Function(r) CStr(r("ProductBarcode")) = "2700009")
        Dim scales As New DA_ScaleSettings
        scales.Insert(New BR_ScaleSettings With {.ScaleModel = 1, .ClassType = 27, .ScaleName = "Deli", .ConversionFactor = 1000, .ScaleWeight = True})
        ' The scale setting is read back by its class type as a string, "27", with
        ' ConversionFactor 1000.
        Assert.Equal(1000.0, CDbl(scales.SelectByClassType("27").Rows(0)("ConversionFactor")))
        ' Cheese has a balance (and its opening count), so the preview blocks it and the delete is
        ' refused; a group whose items have neither goes with them.
        Dim preview = DA_GroupItems.DeletePreview(gid)
        ' Both items in the group are previewed; only Cheese, which has a balance, is blocked.
        Assert.Equal(2, preview.Rows.Count)
        Assert.Single(preview.Select("Blocked = True"))
        ' Deleting a group with a blocked item raises a SqlException.
        Assert.ThrowsAny(Of SqlException)(Function() DA_GroupItems.DeleteWithItems(gid))
        Dim spare = groups.Insert(New BR_GroupItems With {.ArName = "Spare", .IsActive = True})
        products.Insert(NewItem(spare, "2800001", "Salt", 0))
        products.Insert(NewItem(spare, "2800002", "Pepper", 0))
        Assert.Empty(DA_GroupItems.DeletePreview(spare).Select("Blocked = True"))
        ' With no blocked items, the delete returns the two items removed and leaves no products
        ' in the group.
        Assert.Equal(2, DA_GroupItems.DeleteWithItems(spare))
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM dbo.Tbl_Products WHERE ProductsGroup = @p0", spare)))
    End Sub

    <Fact>
    Public Sub PackUnitsFlavoursAndAlternativesLinkItems()
        ' Pack units, flavours and alternatives as the item card saves its sections.
        Dim products As New DA_Products
        For Each bc In {"5001", "5002", "5003"}
            products.Insert(NewItem(1, bc, "Item " & bc, 0))
        Next
        Dim units As New DA_Units
        Dim box = units.Insert(New BR_Units With {.ArName = "Box", .EnName = "Box"})
        ' Units are matched by their Arabic name.
        Assert.Equal(1, units.CheckUnitIsExsist(New BR_Units With {.ArName = "Box"}))
        Dim related As New DA_RelatedUnits
        related.Insert(New BR_RelatedUnits With {.MasterBarcode = "5001", .ProductBarcode = "5002", .ItemName = "Box of 12", .UnitID = box, .Rate = 12})
        ' Saving the pair again (the item card writes all its links on each save) keeps one row.
        related.Insert(New BR_RelatedUnits With {.MasterBarcode = "5001", .ProductBarcode = "5002", .ItemName = "Box of 12", .UnitID = box, .Rate = 12})
        ' Single confirms the repeated insert of the same pair kept one row.
        Assert.Equal("5002", CStr(related.SelectByMasterBarcodeNo(New BR_RelatedUnits With {.MasterBarcode = "5001"}).Rows.Cast(Of DataRow)().Single()("ProductBarcode")))
        Dim flavours As New DA_ProductsFlavor
        flavours.Insert(New BR_ProductsFlavor With {.MasterBarcode = "5001", .ProductBarcode = "5003", .ItemName = "Lemon"})
        ' A flavour is found from its own barcode and points back to its master.
        Assert.Equal("5001", CStr(flavours.SelectByBarcodeNo(New BR_ProductsFlavor With {.ProductBarcode = "5003"}).Rows(0)("MasterBarcode")))
        ' Of the four barcodes only 5002 and 5003 are stored; the master itself and the unknown
        ' "nope" are skipped. Save returns the count stored.
        Assert.Equal(2, DA_ProductAlternatives.Save("5001", {"5002", "5003", "5001", "nope"}))
        Assert.Equal({"5002", "5003"}, DA_ProductAlternatives.List("5001").Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("ProductBarcode"))).ToArray())
        Assert.Equal(1, DA_ProductAlternatives.Save("5001", {"5003"}))
    End Sub

    <Fact>
    Public Sub CustomersRefuseADuplicatePhoneAndADeleteOnceTheyHaveASale()
        ' Customers and customer groups as Frm_Customers and Frm_CustomersGroups call them.
        Dim groups As New DA_CustomersGroups
        Dim gid = groups.Insert(New BR_CustomersGroups With {.ArName = "Wholesale", .EnName = "Wholesale", .IsActive = True})
        Assert.Equal(1, groups.CheckCustomerGroupIsExsist(New BR_CustomersGroups With {.ArName = "Wholesale"}))
        Dim customers As New DA_Customers
        ' Builds a customer in the new group with payment type 2, which GetPaymentType must list.
        Dim c = Function(name As String, phone As String) New BR_Customers With {.GroupID = gid, .CustName = name, .Phone1 = phone,
            .PriceType = 1, .PayType = 2, .Discount = 0, .IsActive = True, .RegisterDate = Date.Today, .MaxLimit = 0, .CustBalance = 0}
        Dim a = customers.Insert(c("Ali", "0790000001"))
        Dim b = customers.Insert(c("Sara", "0790000002"))
        Assert.Equal(1, customers.CheckPhoneIsExsist(New BR_Customers With {.Phone1 = "0790000001"}))
        ' An empty phone never counts as a duplicate.
        Assert.Equal(0, customers.CheckPhoneIsExsist(New BR_Customers With {.Phone1 = ""}))
        Assert.Equal(2, DA_CustomersGroups.CustomerCount(gid))
        Assert.Contains(customers.GetPaymentType().Rows.Cast(Of DataRow)(), Function(r) CInt(r("Pymnt_Type_ID")) = 2)
        ' The customer with ID 1 is left out of this list.
        Assert.DoesNotContain(customers.GetCustomerIsActiveAndCustNotCash().Rows.Cast(Of DataRow)(), Function(r) CInt(r("ID")) = 1)
        Scalar("INSERT INTO dbo.Tbl_MasterInvoice (InvoiceDate, CustomerID) VALUES (GETDATE(), @p0)", a)
        ' The raw invoice gives a one use; b has none.
        Assert.Equal(1, customers.CheckIfSalesUsed(New BR_Customers With {.ID = a}).Rows.Count)
        Assert.Equal(0, customers.CheckIfSalesUsed(New BR_Customers With {.ID = b}).Rows.Count)
        customers.Delete(New BR_Customers With {.ID = a})
        customers.Delete(New BR_Customers With {.ID = b})
        ' Both deletes are called, but only b goes: the customer with a sale remains.
        Assert.Equal({a}, customers.SelectAll().Rows.Cast(Of DataRow)().Where(Function(r) CInt(r("GroupID")) = gid).Select(Function(r) CInt(r("ID"))).ToArray())
    End Sub

    <Fact>
    Public Sub SuppliersTaxesCurrenciesAndAddOnsKeepTheirLists()
        ' Suppliers and their groups, taxes, currencies, add-ons and the getting-started checklist counts.
        Dim sg As New DA_SuppliersGroup
        Dim sgid = sg.Insert(New BR_SuppliersGroup With {.ArName = "Local", .IsActive = True})
        Dim suppliers As New DA_Suppliers
        Dim sid = suppliers.Insert(New BR_Suppliers With {.GroupID = sgid, .SuppName = "Acme", .PersonName = "Omar", .RegisterDate = Date.Today})
        Assert.Equal(1, suppliers.CheckSuppliersIsExsist(New BR_Suppliers With {.SuppName = "Acme"}))
        ' SelectAll carries the supplier's group name.
        Assert.Equal("Local", CStr(suppliers.SelectAll().Select("ID = " & sid)(0)("GroupName")))
        Dim tax As New DA_Tax
        tax.Insert(New BR_Tax With {.ArTax = "VAT16", .EnTax = "VAT16", .TaxValue = "16", .IsActive = True})
        ' The rate is stored from the text "16" and read back as the number 16.
        Assert.Equal(16.0, CDbl(tax.SelectAll().Select("ArTax = 'VAT16'")(0)("TaxValue")))
        ' The tax combos show the rate, which the purchase screen computes with.
        Assert.Contains(tax.GetTaxIsActive().Rows.Cast(Of DataRow)(), Function(r) CDbl(r("TaxName")) = 16.0)
        Dim coins As New DA_Coins
        Dim usd = coins.Insert(New BR_Coins With {.ArEnCurrencyName = "USD", .CurrencySymbol = "$", .NumberOfDecimalPlaces = 2, .ConversionFactor = 0.71, .LocalCurrency = True})
        ' The new currency marked local is the one GetLocalCoins returns, and only one row is
        ' local afterwards.
        Assert.Equal(usd, CInt(coins.GetLocalCoins().Rows(0)("ID")))
        Assert.Single(coins.SelectAll().Select("LocalCurrency = True"))
        Dim options As New DA_OptionsGroup
        Dim og = options.Insert(New BR_OptionsGroup With {.ArName = "Sauces", .IsActive = True})
        Dim details As New DataTable
        ' The two columns SaveDetails is given. The rows come back in the order they were added.
        details.Columns.Add("Descriptions", GetType(String)) : details.Columns.Add("Price", GetType(Double))
        details.Rows.Add("Ketchup", 0.25) : details.Rows.Add("Mayo", 0.3)
        options.SaveDetails(og, details)
        Assert.Equal({"Ketchup", "Mayo"}, options.SelectDetails(og).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Descriptions"))).ToArray())
        ' More than one supplier exists, so a one-row page leaves rows out.
        Assert.True(CInt(Scalar("SELECT COUNT(*) FROM dbo.Tbl_Suppliers")) > 1)
        ' The lookup pages suppliers and counts every match.
        Dim page = New DA_Lookup().Search(DA_Lookup.Kinds.Supplier, "", 1, 1, Nothing)
        Assert.Single(page.Rows)
        Assert.Equal(CInt(Scalar("SELECT COUNT(*) FROM dbo.Tbl_Suppliers")), CInt(page.Rows(0)("TotalRows")))
    End Sub

    <Fact>
    Public Sub AStoredGroupPictureWithSmallContentKeepsItsSizeAtEachStart()
        ' The start-up pass leaves a 512 picture alone when its content is under an eighth of
        ' the frame and its margin is blank; redrawing it would shrink the content every start.
        Dim stored As Byte()
        Using img As New System.Drawing.Bitmap(512, 512, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            Using g = System.Drawing.Graphics.FromImage(img)
                g.Clear(System.Drawing.Color.Transparent)
                ' A 30-pixel square at the centre of a transparent 512 frame, well under an eighth
                ' (64 pixels), with a blank margin.
                g.FillRectangle(System.Drawing.Brushes.DarkRed, 241, 241, 30, 30)
            End Using
            stored = ImageFiles.ToBytes(img)
        End Using
        Dim gid = CInt(Scalar("INSERT INTO dbo.Tbl_GroupItems (ArName, GroupImage) VALUES (N'Small logo', @p0); SELECT CAST(SCOPE_IDENTITY() AS int)", stored))
        ' Run twice so that any shrinking on a repeat start would show in the exact byte
        ' comparison below.
        ImageFiles.NormalizeStored(_cs)
        ImageFiles.NormalizeStored(_cs)
        Assert.Equal(stored, DirectCast(Scalar("SELECT GroupImage FROM dbo.Tbl_GroupItems WHERE ID = @p0", gid), Byte()))
    End Sub

    <Fact>
    Public Sub ActiveCustomerGroupsFromTheItemGroupsClassAreCustomerGroups()
        ' The item groups class also lists the active customer groups; it must return the
        ' customer group, under CustomerGroupName, and none of the item groups.
        Dim groups As New DA_GroupItems
        ' Call lets the insert's result be discarded; only the new customer group is needed.
        Call New DA_CustomersGroups().Insert(New BR_CustomersGroups With {.ArName = "Wholesale buyers", .EnName = "Wholesale buyers", .IsActive = True})
        groups.Insert(New BR_GroupItems With {.ArName = "Frozen food", .EnName = "Frozen food", .IsActive = True, .Ordered = 1})
        Dim dt = groups.GetCustomerGroupIsActive()
        Assert.True(dt.Columns.Contains("CustomerGroupName"))
        Dim names = dt.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("CustomerGroupName"))).ToList()
        Assert.Contains("Wholesale buyers", names)
        Assert.DoesNotContain("Frozen food", names)
    End Sub
End Class
