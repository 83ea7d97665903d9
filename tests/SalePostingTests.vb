' In Internal accounting mode a sale paid by one method (credit or card) is
' saved by the POS with Cash, Visa and Credit 0 and the method in PayTypeID; SP_Acc_PostSource must
' post it to that method's account, and the return of a credit sale back to the customer.
' A return posts its cost back to stock, and a card sale and its
' refund use the card method's own account.
<Collection("Database")>
Public Class SalePostingTests
    Private Shared _cs As String
    Private ReadOnly _da As New DA_POS.DA_Accounting()

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("SalePosting", _cs,
            Sub()
                _da.SetMode("Internal", DA_POS.DA_Users.OwnerUserId())
                _da.SeedTemplate(Date.Today.Year, DA_POS.DA_Users.OwnerUserId())
            End Sub)
        PointOfSale_System.AppSession.UserID = DA_POS.DA_Users.OwnerUserId()
        PointOfSale_System.AccountingPosting.ForgetMode()
    End Sub

    ' A one-line sale as Frm_SalesPOS.SaveInvoice writes it (master, line with its cost in Cost, payment lines on
    ' one transaction), then posted as the POS posts it after the commit.
    Private Shared Function SaveAndPost(payType As Integer, price As Double, Optional cost As Double = 0) As Integer
        Dim master As New SELNOLOR.BR_MasterInvoice With {.InvoiceDate = Date.Today, .InvoiceTime = Date.Now, .UserID = 1, .PointNo = 1, .CompanyID = 1,
            .BranchID = 1, .StoreID = 1, .CustomerID = 2, .Year = Date.Today.Year, .PayTypeID = payType, .TotalValue = price,
            .PayValue = price, .TotalTax = 0, .TotalDiscount = 0, .Cash = 0, .Visa = 0, .Credit = 0, .InvoiceType = 1, .CurrancyID = 1, .OrderNo = New DA_POS.DA_MasterInvoice().GetOrderNo(), .VisaRefNo = "", .VisaStatus = ""}
        Dim da As New DA_POS.DA_MasterInvoice
        master.InvoiceID = da.GetMaxID()
        Assert.Equal(1, da.Insert(master))
        Assert.Equal(1, New DA_POS.DA_DetailsInvoice().Insert(New SELNOLOR.BR_DetailsInvoice With {.SInvoiceID = master.InvoiceID, .SBranchID = 1,
            .ProductBarcode = "4301", .Price = price, .Qty = 1, .SellPrice = price, .Cost = cost, .Total = price, .DisVal = 0, .PtoductsDesc = "Coffee", .IndexRow = 1, .GroupID = 1}))
        DA_POS.DA_PaymentMethods.SaveInvoicePayments(DA_POS.DA_MasterInvoice.Con, DA_POS.DA_MasterInvoice.tra, master.InvoiceID, 1, payType, CDec(price), CDec(price), 0D, DA_POS.DA_PaymentMethods.DefaultCardMethodID)
        DA_POS.DA_MasterInvoice.tra.Commit()
        DA_POS.DA_MasterInvoice.Con.Close()
        PointOfSale_System.AccountingPosting.Post("SALE", master.InvoiceID, 1)
        Return master.InvoiceID
    End Function

    Private Function Side(source As String, id As Integer, code As String, column As String) As Decimal
        Dim lines = _da.Journals(Date.Today, Date.Today, source, id, PointOfSale_System.AppSession.UserID, "").Tables(1)
        Dim v = lines.Compute("SUM(" & column & ")", "Code = '" & code & "'")
        Return If(IsDBNull(v), 0D, CDec(v))
    End Function

    ' A credit-only sale (type 2) debits the customers (1103), a card-only sale (type 3) the bank
    ' (1102); neither touches the cash box (before: both were posted Dr 1101).
    <Fact>
    Public Sub SingleMethodSalePostsToItsOwnAccount()
        Dim credit = SaveAndPost(2, 5)
        Dim card = SaveAndPost(3, 7)
        Assert.Equal({5D, 0D}, {Side("SALE", credit, "1103", "Debit"), Side("SALE", credit, "1101", "Debit")})
        Assert.Equal({7D, 0D}, {Side("SALE", card, "1102", "Debit"), Side("SALE", card, "1101", "Debit")})
    End Sub

    ' The return of a credit sale, kept and posted as Frm_SalesPOS does it, credits the customers
    ' (1103) and not the cash box (before: Cr 1101).
    <Fact>
    Public Sub ReturnOfACreditSaleCreditsTheCustomer()
        Dim id = SaveAndPost(2, 4)
        Dim lines = PointOfSale_System.TaxRepost.NewDetailsTable()
        lines.Rows.Add(1, "4301", 1.0, 4.0, 0.0, 0.0, 0.0, "Coffee", 4.0)
        Dim rid = PointOfSale_System.ReturnDocumentStore.Create(id, 1, 1, Date.Today, lines)
        PointOfSale_System.AccountingPosting.Post("SALE_RETURN", rid, 1)
        Assert.Equal({4D, 0D}, {Side("SALE_RETURN", rid, "1103", "Credit"), Side("SALE_RETURN", rid, "1101", "Credit")})
    End Sub

    ' Coffee (cost 4) sold on credit and returned, kept and posted as Frm_SalesPOS does it, goes back to
    ' stock: Dr 1104 / Cr 5101 at 4 beside Dr 4102 / Cr 1103 at 10 (before: no stock or cost lines).
    <Fact>
    Public Sub ReturnPostsItsCostBackToStock()
        Dim id = SaveAndPost(2, 10, 4)
        Dim lines = PointOfSale_System.TaxRepost.NewDetailsTable()
        lines.Rows.Add(1, "4301", 1.0, 10.0, 0.0, 0.0, 0.0, "Coffee", 10.0)
        Dim rid = PointOfSale_System.ReturnDocumentStore.Create(id, 1, 1, Date.Today, lines)
        PointOfSale_System.AccountingPosting.Post("SALE_RETURN", rid, 1)
        Assert.Equal({4D, 4D, 10D}, {Side("SALE_RETURN", rid, "1104", "Debit"), Side("SALE_RETURN", rid, "5101", "Credit"), Side("SALE_RETURN", rid, "1103", "Credit")})
    End Sub

    ' The card method linked to 1101 as Frm_PaymentMethods saves it; a card sale of 5 debits 1101, not the
    ' bank 1102 (before: 1102 whatever the method's account), and its refund credits 1101 back (before: 1102).
    <Fact>
    Public Sub CardSaleAndItsRefundUseItsMethodsAccount()
        Dim cashBox = CInt(DA_POS.DA_PaymentMethods.PostableAccounts().Select("Caption LIKE '1101%'")(0)("AccountID"))
        DA_POS.DA_PaymentMethods.Save(DA_POS.DA_PaymentMethods.DefaultCardMethodID, "فيزا", "Card", "Wallet", cashBox, False, True, 2)
        Dim id As Integer, rid As Integer
        Try
            id = SaveAndPost(3, 5)
            Dim lines = PointOfSale_System.TaxRepost.NewDetailsTable()
            lines.Rows.Add(1, "4301", 1.0, 5.0, 0.0, 0.0, 0.0, "Coffee", 5.0)
            rid = PointOfSale_System.ReturnDocumentStore.Create(id, 1, 1, Date.Today, lines)
            PointOfSale_System.AccountingPosting.Post("SALE_RETURN", rid, 1)
        Finally
            ' The other sales of this class post their card amounts to the bank.
            DA_POS.DA_PaymentMethods.Save(DA_POS.DA_PaymentMethods.DefaultCardMethodID, "فيزا", "Card", "Wallet", Nothing, False, True, 2)
        End Try
        Assert.Equal({5D, 0D, 5D, 0D}, {Side("SALE", id, "1101", "Debit"), Side("SALE", id, "1102", "Debit"),
                                       Side("SALE_RETURN", rid, "1101", "Credit"), Side("SALE_RETURN", rid, "1102", "Credit")})
    End Sub
End Class
