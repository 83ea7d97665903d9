' A return rewrites its sale's row (InvoiceType 2, the returned value), so the
' journal audit (SP_Acc_AuditSourcePostings) must leave that sale's SALE journal standing, and still
' flag and repost a sale whose row no longer matches its journal.
<Collection("Database")>
Public Class JournalAuditTests
    Private Shared _cs As String
    Private ReadOnly _da As New DA_POS.DA_Accounting()

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("JournalAudit", _cs,
            Sub()
                _da.SetMode("Internal", DA_POS.DA_Users.OwnerUserId())
                _da.SeedTemplate(Date.Today.Year, DA_POS.DA_Users.OwnerUserId())
            End Sub)
        PointOfSale_System.AppSession.UserID = DA_POS.DA_Users.OwnerUserId()
        PointOfSale_System.AccountingPosting.ForgetMode()
    End Sub

    ' The master as Frm_SalesPOS.SaveInvoice writes it (a new sale, or its return or edit over the same ID).
    Private Shared Sub Save(master As SELNOLOR.BR_MasterInvoice, total As Double, type As Integer)
        Dim da As New DA_POS.DA_MasterInvoice
        master.TotalValue = total : master.PayValue = total : master.InvoiceType = type
        If master.InvoiceID = -1 Then master.InvoiceID = da.GetMaxID() : da.Insert(master) Else da.Update(master)
        DA_POS.DA_MasterInvoice.tra.Commit()
        DA_POS.DA_MasterInvoice.Con.Close()
    End Sub

    ' Credit sale 15 with a return of 10 (row rewritten to type 2, 10; SALE_RETURN posted), cash sale 3,
    ' and cash sale 5 edited to 7 while the mode was not Internal (not posted): the audit flags and reposts only
    ' the edited sale, and the returned sale's SALE journal of 15 stands (before: both flagged, the
    ' first reposted as a sale of 10).
    <Fact>
    Public Sub ReturnedSaleIsNotFlaggedAndAnEditedOneIs()
        Dim sold = New SELNOLOR.BR_MasterInvoice With {.InvoiceDate = Date.Today, .InvoiceTime = Date.Now, .UserID = 1, .PointNo = 1, .CompanyID = 1,
            .BranchID = 1, .StoreID = 1, .CustomerID = 2, .Year = Date.Today.Year, .PayTypeID = 2, .TotalTax = 0, .TotalDiscount = 0,
            .CurrancyID = 1, .OrderNo = 1, .VisaRefNo = "", .VisaStatus = ""}
        Dim edited = New SELNOLOR.BR_MasterInvoice With {.InvoiceDate = Date.Today, .InvoiceTime = Date.Now, .UserID = 1, .PointNo = 1, .CompanyID = 1,
            .BranchID = 1, .StoreID = 1, .CustomerID = 2, .Year = Date.Today.Year, .PayTypeID = 1, .TotalTax = 0, .TotalDiscount = 0,
            .CurrancyID = 1, .OrderNo = 2, .VisaRefNo = "", .VisaStatus = ""}
        Save(sold, 15, 1) : PointOfSale_System.AccountingPosting.Post("SALE", sold.InvoiceID, 1)
        Save(edited, 3, 1) : PointOfSale_System.AccountingPosting.Post("SALE", edited.InvoiceID, 1)
        edited.InvoiceID = -1 ' that sale of 3 matches its journal and comes first in the audit (the stand-in once numbered #a's K with gaps past it)
        Save(edited, 5, 1) : PointOfSale_System.AccountingPosting.Post("SALE", edited.InvoiceID, 1)
        Save(sold, 10, 2)
        Dim lines = PointOfSale_System.TaxRepost.NewDetailsTable()
        lines.Rows.Add(1, "1001", 1.0, 10.0, 0.0, 0.0, 0.0, "Tea", 10.0)
        PointOfSale_System.AccountingPosting.Post("SALE_RETURN", PointOfSale_System.ReturnDocumentStore.Create(sold.InvoiceID, 1, 1, Date.Today, lines), 1)
        Save(edited, 7, 1)
        Dim found = _da.AuditSourcePostings(Date.Today, Date.Today, True, PointOfSale_System.AppSession.UserID)
        Assert.Equal({CObj(CLng(edited.InvoiceID)), "REPOSTED"}, {found.Rows(0)("SourceID"), found.Rows(0)("Result")})
        Assert.Equal(1, found.Rows.Count)
        Dim posted = _da.Journals(Date.Today, Date.Today, "SALE", Nothing, PointOfSale_System.AppSession.UserID, "").Tables(0)
        Assert.Equal({15D, 7D}, {CDec(posted.Compute("SUM(DocValue)", "SourceID = " & sold.InvoiceID & " AND Status = 1")),
                                 CDec(posted.Compute("SUM(DocValue)", "SourceID = " & edited.InvoiceID & " AND Status = 1"))})
    End Sub
End Class
