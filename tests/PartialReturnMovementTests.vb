Imports DA_POS
Imports PointOfSale_System
Imports SELNOLOR

' A partial return seen by the item movement report and reconcile, through
' the program's own classes against the SQL Server stand-in.
<Collection("Database")>
Public Class PartialReturnMovementTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("PartialReturnMovement", _cs,
            Sub()
                SqlStandIn.Scalar(_cs, "INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductsGroup, SellPrice, Cost, Qty) VALUES " &
                                  "(N'3101', N'Tea', 1, 2, 1, 0), (N'3102', N'Sugar', 1, 3, 2, 0)")
            End Sub)
        GeneralApp.LookupCache.Clear()
    End Sub

    ' A two-line sale of which only the tea line is ticked for return. SaveInvoice stores the
    ' unticked sugar line with its full return quantity (IsReturnCheck 0) and leaves its stock out;
    ' the report shows no return of sugar, reconcile finds no difference and the return document
    ' is not a full refund.
    <Fact>
    Public Sub UntickedLineOfAPartialReturnIsNoReturnInTheMovementReport()
        Dim line = Function(inv As Integer, row As Integer, barcode As String, qty As Double, back As Boolean?)
                       Return New BR_DetailsInvoice With {.SInvoiceID = inv, .SBranchID = 1, .ProductBarcode = barcode, .Price = 2, .SellPrice = 2,
                           .Qty = qty, .PtoductsDesc = barcode, .GroupID = 1, .IndexRow = row, .Total = qty * 2, .serial = row,
                           .ReurnQty = If(back.HasValue, qty, 0), .IsReturnCheck = back.GetValueOrDefault()}
                   End Function
        Dim master As New BR_MasterInvoice With {.InvoiceDate = Date.Today, .InvoiceTime = Date.Now, .UserID = 1, .PointNo = 1, .CompanyID = 1,
            .BranchID = 1, .StoreID = 1, .CustomerID = 1, .Year = Date.Today.Year, .PayTypeID = 1, .TotalValue = 10, .PayValue = 10,
            .InvoiceType = 1, .Cash = 10, .CurrancyID = 1, .OrderNo = New DA_MasterInvoice().GetOrderNo(), .VisaRefNo = "", .VisaStatus = ""}
        master.InvoiceID = New DA_MasterInvoice().GetMaxID()
        Dim id = master.InvoiceID
        ' The sale, as SaveInvoice saves it for the cashier store.
        Call New DA_MasterInvoice().Insert(master)
        For Each l In {line(id, 1, "3101", 2, Nothing), line(id, 2, "3102", 3, Nothing)}
            Call New DA_Products().UpdateSaleQty(New BR_Products With {.ProductBarcode = l.ProductBarcode, .InvoiceNo = id, .SaleQty = l.Qty}, True)
            Call New DA_DetailsInvoice().Insert(l)
        Next
        DA_MasterInvoice.tra.Commit()
        DA_MasterInvoice.Con.Close()
        ' The return: only the ticked line changes stock; both lines are written back.
        master.InvoiceType = 2
        Call New DA_MasterInvoice().Update(master)
        Dim p As New DA_Products
        p.UpdateSaleQty(New BR_Products With {.ProductBarcode = "3101", .InvoiceNo = id,
            .SaleQty = (2 - p.GetOldQtyFromRSale(New BR_Products With {.ProductBarcode = "3101", .InvoiceNo = id})) * -1}, True)
        Call New DA_DetailsInvoice().Update(line(id, 1, "3101", 2, True))
        Call New DA_DetailsInvoice().Update(line(id, 2, "3102", 3, False))
        DA_MasterInvoice.tra.Commit()
        DA_MasterInvoice.Con.Close()
        Dim lines = TaxRepost.NewDetailsTable()
        lines.Rows.Add(1, "3101", 2.0, 2.0, 0.0, 0.0, 0.0, "3101", 4.0)
        Dim doc = ReturnDocumentStore.Load(ReturnDocumentStore.Create(id, 1, 1, Date.Today, lines))

        Dim ledger As New DA_StockLedger
        Dim moves = ledger.Report(Date.Today, Date.Today, Nothing, Nothing, "3102", Nothing, Nothing, Nothing, Nothing, -1, 1, 0).Tables(0)
        Assert.Equal({"SALE"}, moves.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Kind"))).ToArray())
        Assert.Empty(ledger.Reconcile(Nothing, Nothing, Nothing, -1, True).Rows)
        Assert.False(doc.FullRefund)
    End Sub
End Class
