Imports System.Configuration
Imports System.IO
Imports System.Windows.Forms
Imports PointOfSale_System
Imports DA_POS
Imports SELNOLOR

' E-invoicing against the tax gateway stand-in (stubs/TaxGateway), through the program's own classes:
' a sale submitted as the sales screen submits it (JordanTaxService.TransferInvoicesToTax), its return
' as a credit note, a submission that fails and is re-posted (TaxRepost), a refused one, and the
' manual "send tax" button (JordanTax.SaveUBLXml).
Public Class TaxGatewayStandIn
    Implements IDisposable
    ''' <summary>
    ''' The port the gateway process reports once it starts; the failed-submission test restarts it
    ''' on this same port, so the program's configured URL keeps reaching it.
    ''' </summary>
    Public Port As Integer
    ''' <summary>
    ''' Start replaces this process and Stop ends it, so one fixture instance can be stopped and
    ''' started again between tests.
    ''' </summary>
    Private _process As Process

    ' Listens where the tests' JoFotaraApiUrl setting (tests/App.config) points the program.
    Public Sub New()
        Start(New Uri(ConfigurationManager.AppSettings("JoFotaraApiUrl")).Port)
    End Sub

    Public Sub Start(onPort As Integer)
        ' Looks in both build folders and takes the most recently written TaxGateway.dll; First
        ' throws when neither exists, so the gateway must be built before these tests run.
        Dim dll = {"Release", "Debug"}.Select(Function(c) Path.Combine(SqlStandIn.RepoRoot, "stubs", "TaxGateway", "bin", c, "net10.0", "TaxGateway.dll")).
                  Where(AddressOf File.Exists).OrderByDescending(Function(f) File.GetLastWriteTimeUtc(f)).First()
        ' Standard output is redirected so its first line can be read, which needs UseShellExecute
        ' off; the dll path is quoted so a repository path with spaces stays one argument.
        _process = Process.Start(New ProcessStartInfo("dotnet", """" & dll & """ --port " & onPort) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' ReadLine blocks until the process writes a line, so Start does not return before the
        ' gateway has printed it.
        Dim line = _process.StandardOutput.ReadLine()
        ' The port is the text after the last colon of that line, e.g. a line ending in ":5080"
        ' gives 5080.
        Port = CInt(line.Substring(line.LastIndexOf(":"c) + 1))
    End Sub

    ''' <summary>
    ''' Bracketed because Stop is a keyword; it is also Dispose, so xUnit ends the process when the
    ''' class fixture is disposed.
    ''' </summary>
    Public Sub [Stop]() Implements IDisposable.Dispose
        ' The HasExited check avoids calling Kill on a process that has already ended.
        If Not _process.HasExited Then _process.Kill()
        ' Gives the process up to five seconds to end before the caller goes on, e.g. to Start
        ' again on the same port.
        _process.WaitForExit(5000)
    End Sub
End Class

''' <summary>
''' Classes in the same xUnit collection run one after another, not in parallel against the shared
''' SQL server.
''' </summary>
<Collection("Database")>
Public Class TaxTests
    Implements IClassFixture(Of TaxGatewayStandIn)

    ''' <summary>
    ''' Shared so the Shared Scalar and Exec helpers can use it; UseMigratedDatabase sets it from
    ''' each test's constructor.
    ''' </summary>
    Private Shared _cs As String
    Private ReadOnly _gateway As TaxGatewayStandIn

    Public Sub New(sql As SqlStandIn, gateway As TaxGatewayStandIn)
        _gateway = gateway
        ' Sets up what SaveSale refers to: product 2001 on the 16 percent tax row, product 2002 on
        ' tax row 1, the company's tax number, Fax and UnderTax flag, and the point's client id
        ' and secret.
        sql.UseMigratedDatabase("Tax", _cs,
            Sub()
                Exec("INSERT INTO dbo.Tbl_Tax (ArTax, EnTax, TaxValue) VALUES (N'ضريبة 16', N'VAT 16', 16)")
                ' MAX(ID) binds the product to the tax row inserted just above.
                Exec("INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductsGroup, SellPrice, Cost, Qty, Tax) VALUES (N'2001', N'Soap', 1, 5, 3, 50, (SELECT MAX(ID) FROM dbo.Tbl_Tax))")
                Exec("INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, ProductsGroup, SellPrice, Cost, Qty, Tax) VALUES (N'2002', N'Bread', 1, 1, 1, 50, 1)")
                Exec("UPDATE dbo.Tbl_CompanyInformations SET ArName = N'Corner Shop', TaxNumber = N'11223344', Fax = N'4455', UnderTax = 1")
                Exec("UPDATE dbo.Tbl_Points SET ClientId = N'client-1', ClientSecret = N'secret-1'")
            End Sub)
    End Sub

    Private Shared Function Scalar(sql As String, ParamArray args() As Object) As Object
        Return SqlStandIn.Scalar(_cs, sql, args)
    End Function

    ''' <summary>
    ''' Runs the statement through Scalar and drops its result.
    ''' </summary>
    Private Shared Sub Exec(sql As String, ParamArray args() As Object)
        Scalar(sql, args)
    End Sub

    ' A sale of two lines saved as the sales screen saves it; returns the master it submits.
    Private Shared Function SaveSale() As BR_MasterInvoice
        Dim da As New DA_MasterInvoice
        ' The totals match the two detail lines: Soap 2 × 5 = 10 plus 16 percent tax 1.6, and
        ' Bread 1, give 12.6.
        Dim master As New BR_MasterInvoice With {.InvoiceDate = Date.Today, .InvoiceTime = Date.Now, .UserID = 1, .PointNo = 1, .CompanyID = 1,
            .BranchID = 1, .StoreID = 1, .CustomerID = 1, .Year = Date.Today.Year, .PayTypeID = 1, .TotalValue = 12.6, .PayValue = 12.6,
            .TotalTax = 1.6, .InvoiceType = 1, .Cash = 12.6, .CurrancyID = 1, .OrderNo = da.GetOrderNo(), .VisaRefNo = "", .VisaStatus = ""}
        ' The id is taken before Insert, and both detail rows below point at it.
        master.InvoiceID = da.GetMaxID()
        Assert.Equal(1, da.Insert(master))
        Dim details As New DA_DetailsInvoice
        details.Insert(New BR_DetailsInvoice With {.SInvoiceID = master.InvoiceID, .SBranchID = 1, .ProductBarcode = "2001", .Price = 5, .SellPrice = 5,
            .Qty = 2, .TaxPer = 16, .TaxValue = 1.6, .PtoductsDesc = "Soap", .GroupID = 1, .IndexRow = 1, .Total = 10, .Cost = 3, .serial = 1})
        details.Insert(New BR_DetailsInvoice With {.SInvoiceID = master.InvoiceID, .SBranchID = 1, .ProductBarcode = "2002", .Price = 1, .SellPrice = 1,
            .Qty = 1, .TaxPer = 0, .TaxValue = 0, .PtoductsDesc = "Bread", .GroupID = 1, .IndexRow = 2, .Total = 1, .Cost = 1, .serial = 2})
        ' Insert leaves a shared transaction and connection open on DA_MasterInvoice; they are
        ' committed and closed here before anything is submitted.
        DA_MasterInvoice.tra.Commit()
        DA_MasterInvoice.Con.Close()
        Return master
    End Function

    Private Shared Function SaleLines() As DataTable
        ' The rows repeat the saved details: Soap 2 at 5 with 16 percent and tax 1.6, total 10;
        ' Bread 1 at 1 with no tax, total 1.
        Dim dt = TaxRepost.NewDetailsTable()
        dt.Rows.Add(1, "2001", 2, 5, 16, 1.6, 0, "Soap", 10)
        dt.Rows.Add(2, "2002", 1, 1, 0, 0, 0, "Bread", 1)
        Return dt
    End Function

    Private Shared Function Points() As DataTable
        Return New DA_Points().SelectByID(New BR_Points With {.ID = 1})
    End Function

    Private Shared Function Submit(master As BR_MasterInvoice) As Boolean
        ' Submits a new invoice the way the sales screen does, with the lines from SaleLines
        ' rather than read back from the database.
        Return JordanTaxService.TransferInvoicesToTax(enInvoiceTypeTransfer.InvoiceNew, master, SaleLines(), Points(), New DA_Customers().GetCustomerIsActive(), 1, 1)
    End Function

    <Fact>
    Public Sub SaleIsSubmittedAndItsReturnGoesAsACreditNote()
        Dim sale = SaveSale()
        ' JordanTaxService.Messages is the assertion message, so a failure shows the service's
        ' reason.
        Assert.True(Submit(sale), JordanTaxService.Messages)
        Dim qr = CStr(Scalar("SELECT QR_Code FROM dbo.Tbl_MasterInvoice WHERE InvoiceID = @p0", sale.InvoiceID))
        ' QR_Code holds base64; decoding it as UTF-8 lets the tax number, the total 12.6 and the
        ' seller's name be found as text.
        Dim fields = Text.Encoding.UTF8.GetString(Convert.FromBase64String(qr))
        Assert.Contains("11223344", fields)
        Assert.Contains("12.6", fields)
        Assert.Contains("Corner Shop", fields)
        ' Status 1 is what an accepted submission leaves; the failure test below expects 2.
        Assert.Equal(1, CInt(Scalar("SELECT Status FROM dbo.Tbl_TaxSubmissions WHERE InvoiceID = @p0", sale.InvoiceID)))
        Assert.False(TaxRepost.IsUnposted(sale.InvoiceID))

        Dim lines = TaxRepost.NewDetailsTable()
        ' Returns one of the two Soap units: 1 × 5 with 16 percent gives tax 0.8.
        lines.Rows.Add(1, "2001", 1, 5, 16, 0.8, 0, "Soap", 5)
        Dim returnId = ReturnDocumentStore.Create(sale.InvoiceID, 1, 1, Date.Today, lines)
        Assert.True(JordanTaxService.TransferCreditNote(returnId, 1, Points(), New DA_Customers().GetCustomerIsActive()), JordanTaxService.Messages)
        Assert.Equal(1, ReturnDocumentStore.Load(returnId).TaxStatus)
        ' Once the credit note is accepted, nothing is left pending for the sale.
        Assert.Empty(ReturnDocumentStore.PendingFor(sale.InvoiceID))
    End Sub

    <Fact>
    Public Sub CreditNoteWaitsWhileTheOriginalIsNotAccepted()
        Dim sale = SaveSale()
        Dim lines = TaxRepost.NewDetailsTable()
        lines.Rows.Add(2, "2002", 1, 1, 0, 0, 0, "Bread", 1)
        Dim returnId = ReturnDocumentStore.Create(sale.InvoiceID, 1, 1, Date.Today, lines)
        ' The sale was saved but never submitted, so the credit note is refused, its message names
        ' the original invoice, and the return stays pending for it.
        Assert.False(JordanTaxService.TransferCreditNote(returnId, 1, Points(), New DA_Customers().GetCustomerIsActive()))
        Assert.Contains(CStr(sale.InvoiceID), JordanTaxService.Messages)
        Assert.Contains(returnId, ReturnDocumentStore.PendingFor(sale.InvoiceID))
    End Sub

    <Fact>
    Public Sub FailedSubmissionStaysUnpostedAndIsRepostedLater()
        Dim sale = SaveSale()
        ' With the gateway down, the submission cannot reach it.
        _gateway.Stop()
        Try
            Assert.False(Submit(sale))
        Finally
            ' Restarting in Finally keeps the gateway running for later tests even when the
            ' assertion fails.
            _gateway.Start(_gateway.Port)
        End Try
        Assert.Equal(2, CInt(Scalar("SELECT Status FROM dbo.Tbl_TaxSubmissions WHERE InvoiceID = @p0", sale.InvoiceID)))
        ' Today to tomorrow covers the sale dated today.
        Assert.Contains(sale.InvoiceID, TaxRepost.UnpostedIds(Date.Today, Date.Today.AddDays(1)))
        Dim message As String = Nothing
        Assert.True(TaxRepost.RepostInvoice(sale.InvoiceID, message), message)
        Assert.False(TaxRepost.IsUnposted(sale.InvoiceID))
        ' Two attempts: the failed submission and the repost.
        Assert.Equal(2, CInt(Scalar("SELECT Attempts FROM dbo.Tbl_TaxSubmissions WHERE InvoiceID = @p0", sale.InvoiceID)))
    End Sub

    ' The sales report's "re-post this invoice" on a right-clicked row, while another row is the
    ' current one, posts the right-clicked invoice and leaves the other unposted.
    <Fact>
    Public Sub RepostThisInvoicePostsTheRightClickedRow()
        Dim current = SaveSale().InvoiceID
        Dim clicked = SaveSale().InvoiceID
        DialogRunner.Run(
            Sub()
                Using frm As New Frm_SalesRep()
                    frm.Show()
                    DialogRunner.Pump()
                    ' The search fills gv_data, which must hold both sales for rowOf to find them.
                    DialogRunner.Invoke(frm, "Btn_SearchInv_Click", Nothing, EventArgs.Empty)
                    Dim grid = DirectCast(DialogRunner.Ctl(frm, "gv_data"), DataGridView)
                    ' Single throws when an invoice is missing from the grid or listed twice.
                    Dim rowOf = Function(id As Integer) grid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CInt(r.Cells("Col_InvoiceID").Value) = id).Index
                    ' A visible column is used because a DataGridView throws when CurrentCell is
                    ' set to a cell in a hidden column.
                    Dim col = grid.Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.Visible).Index
                    grid.CurrentCell = grid.Rows(rowOf(current)).Cells(col)
                    ' The right-button mouse down on the clicked row is raised directly, leaving
                    ' CurrentCell on the other sale, so the two rows differ when the menu item
                    ' runs.
                    DialogRunner.Invoke(grid, "OnCellMouseDown", New DataGridViewCellMouseEventArgs(col, rowOf(clicked), 5, 5, New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)))
                    DialogRunner.Invoke(frm, "RepostCurrent_Click", Nothing, EventArgs.Empty)
                End Using
            End Sub)
        Assert.False(TaxRepost.IsUnposted(clicked))
        Assert.True(TaxRepost.IsUnposted(current))
    End Sub

    <Fact>
    Public Sub RefusedSubmissionIsRecordedWithTheGatewaysError()
        Dim sale = SaveSale()
        ' With the secret blanked, the gateway refuses the call.
        Exec("UPDATE dbo.Tbl_Points SET ClientSecret = N''")
        Try
            Assert.False(Submit(sale))
        Finally
            ' Restoring in Finally keeps the seeded secret for later tests even when the assertion
            ' fails.
            Exec("UPDATE dbo.Tbl_Points SET ClientSecret = N'secret-1'")
        End Try
        ' The refusal's HTTP status and the gateway's error text are stored with the submission.
        Assert.Equal(401, CInt(Scalar("SELECT LastHttpStatus FROM dbo.Tbl_TaxSubmissions WHERE InvoiceID = @p0", sale.InvoiceID)))
        Assert.Contains("Secret-Key", CStr(Scalar("SELECT LastError FROM dbo.Tbl_TaxSubmissions WHERE InvoiceID = @p0", sale.InvoiceID)))
        Assert.True(TaxRepost.IsUnposted(sale.InvoiceID))
    End Sub

    <Fact>
    Public Sub SendTaxButtonSubmitsTheSavedInvoice()
        Dim sale = SaveSale()
        Dim ok As Boolean
        ' What Run returns is joined into the assertion message; the invoice id goes to SaveUBLXml
        ' as text.
        Dim shown = DialogRunner.Run(Sub() ok = New JordanTax().SaveUBLXml(CStr(sale.InvoiceID), 1, 1))
        Assert.True(ok, String.Join(";", shown))
        Assert.False(TaxRepost.IsUnposted(sale.InvoiceID))
    End Sub

    ' The tax field of the QR value the gateway returned for an accepted invoice (tag 5 of its tag-length-value fields).
    Private Shared Function QrTax(invoiceId As Integer) As String
        Dim b = Convert.FromBase64String(CStr(Scalar("SELECT QR_Code FROM dbo.Tbl_MasterInvoice WHERE InvoiceID = @p0", invoiceId)))
        Dim i = 0
        ' Each field is a tag byte, a length byte and that many value bytes, so 2 + length skips
        ' one field, e.g. 1,3,x,y,z,5,… moves from 0 to 5; without a tag 5 the walk runs past the
        ' end and throws.
        While b(i) <> 5
            i += 2 + b(i + 1)
        End While
        ' The value starts two bytes after the tag, with the length taken from the length byte.
        Return Text.Encoding.UTF8.GetString(b, i + 2, b(i + 1))
    End Function

    ' A line taxed at 1 percent (TaxPer 1, as the grid stores 16 for 16 percent) goes out with a tax of 1 on 100 (before: 100).
    <Fact>
    Public Sub OnePercentLineIsSentAsOnePercent()
        Dim sale = SaveSale()
        Dim lines = TaxRepost.NewDetailsTable()
        ' One line of 1 × 100 at 1 percent, with tax 1 and total 100.
        lines.Rows.Add(1, "2001", 1, 100, 1, 1, 0, "Soap", 100)
        Assert.True(JordanTaxService.TransferInvoicesToTax(enInvoiceTypeTransfer.InvoiceNew, sale, lines, Points(), New DA_Customers().GetCustomerIsActive(), 1, 1), JordanTaxService.Messages)
        ' The invariant culture keeps the decimal point parsing the same whatever the machine's
        ' culture.
        Assert.Equal(1D, Decimal.Parse(QrTax(sale.InvoiceID), Globalization.CultureInfo.InvariantCulture))
    End Sub

    ' With no customer row the invoice can't be filled: nothing is sent and the fill's error is the message (before: a
    ' half-filled invoice without lines was sent and accepted).
    <Fact>
    Public Sub InvoiceThatCannotBeFilledIsNotSent()
        Dim sale = SaveSale()
        ' DataTable.Clone copies the columns without the rows, which gives an empty customers
        ' table.
        Dim noCustomer = New DA_Customers().GetCustomerIsActive().Clone()
        Assert.False(JordanTaxService.TransferInvoicesToTax(enInvoiceTypeTransfer.InvoiceNew, sale, SaleLines(), Points(), noCustomer, 1, 1))
        Assert.NotEqual("", JordanTaxService.Messages)
        ' Because nothing was sent, the invoice stays unposted and can be reposted later.
        Assert.True(TaxRepost.IsUnposted(sale.InvoiceID))
    End Sub

    ' The seller's tax identity is read from the company information saved on the company screen:
    ' name, tax number, income-source sequence (kept in Fax) and the under-tax flag.
    <Fact>
    Public Sub CompanyTaxIdentityComesFromTheSavedCompany()
        Dim companyDA As New DA_CompanyInformations
        ' The first company's row is the one updated and expected back as compId.
        Dim id = CInt(companyDA.SelectFirstCompany().Rows(0)("ID"))
        companyDA.Update(New BR_CompanyInformations With {
            .ID = id, .ArName = "Corner Shop", .EnName = "Corner Shop", .CompAddress = "", .Phone = "", .Email = "", .Website = "",
            .Fax = "4455", .UnderTax = True, .TaxNumber = "11223344",
            .TaxDate = #1/1/1900#, .StartWorkDate = #1/1/1900#, .StartWork = #1/1/1900#, .EndWork = #1/1/1900#})
        Dim company = JordanTaxService.Get_CompanyInfo(1)
        Assert.Equal(id, company.compId)
        Assert.Equal("Corner Shop", company.CompanyName)
        Assert.Equal("11223344", company.NumberTax)
        ' The income-source sequence is expected to come back from the Fax column.
        Assert.Equal("4455", company.IncomeSequence)
        Assert.True(company.CompanyUnderTax)
    End Sub
End Class
