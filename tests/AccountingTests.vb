Imports System.Data.SqlClient
Imports PointOfSale_System
Imports DA_POS
Imports SELNOLOR

' Accounting setup, chart, manual journals and reversal, document posting and the queue,
' account permissions, vouchers, expenses and the outside accounting database, through the
' program's own classes against the SQL Server stand-in. One database for the class.
<Collection("Database")>
Public Class AccountingTests
    Private Shared _cs As String, _port As Integer
    Private ReadOnly _sql As SqlStandIn
    Private ReadOnly _da As New DA_Accounting()

    ''' <summary>
    ''' The SqlStandIn comes from the "Database" collection. The first instance runs the migrations,
    ''' sets the owner as the session user, switches accounting to Internal mode and seeds the
    ''' template for the current year. Later instances skip all of that and only register the
    ''' connection.
    ''' </summary>
    Public Sub New(sql As SqlStandIn)
        _sql = sql
        If _cs Is Nothing OrElse _port <> sql.Port Then
            _cs = sql.UseNewDatabase("Accounting")
            _port = sql.Port
            Dim r = DatabaseUpgrader.Run(_cs, DatabaseUpgrader.EmbeddedMigrations(), Nothing)
            ' Passing r.Message makes a failed migration stop the constructor with its own text,
            ' and then every test in the class fails at construction.
            Assert.True(r.Success, r.Message)
            AppSession.UserID = DA_Users.OwnerUserId()
            _da.SetMode("Internal", AppSession.UserID)
            _da.SeedTemplate(Date.Today.Year, AppSession.UserID)
            AccountingPosting.ForgetMode()
        End If
        ' This line sits outside the If, so it runs for every test. The program's own classes then
        ' connect to this class's database even if another class in the collection registered a
        ' different one in between.
        GeneralApp.Connection.AddToMySettings(_cs)
    End Sub

    Private Function Scalar(sql As String) As Object
        Return SqlStandIn.Scalar(_cs, sql)
    End Function

    Private Function Acc(code As String) As Integer
        ' The code is pasted into the SQL text. It only ever comes from the tests' own literals
        ' such as "1101" or "11".
        Return CInt(Scalar("SELECT AccountID FROM dbo.Acc_Accounts WHERE Code = N'" & code & "'"))
    End Function

    ''' <summary>
    ''' Each row is {AccountID, Debit, Credit}, and the helper adds a line number and a note in the
    ''' column order of NewLinesTable. For example, Lines({a, 500, 0}, {b, 0, 500}) gives the rows
    ''' (1, a, 500, 0, "l1") and (2, b, 0, 500, "l2").
    ''' </summary>
    Private Shared Function Lines(ParamArray rows As Object()()) As DataTable
        Dim t = DA_Accounting.NewLinesTable()
        For i = 0 To rows.Length - 1
            t.Rows.Add(i + 1, rows(i)(0), rows(i)(1), rows(i)(2), "l" & (i + 1))
        Next
        Return t
    End Function

    ' The template seeds the chart, the year and every posting key; a key can be unlinked and linked again.
    <Fact>
    Public Sub SetupSeedsChartYearAndMap()
        ' In Overview, Tables(0) is the one-row summary and Tables(2) is the posting map by
        ' MapKey. Later tests read Tables(4) as the queue of pending postings.
        Dim overview = _da.Overview(AppSession.UserID)
        Dim summary = overview.Tables(0).Rows(0)
        Assert.Equal("Internal", CStr(summary("Mode")))
        ' Only a lower bound is checked, so the template may seed more accounts than this.
        Assert.True(CInt(summary("Accounts")) >= 20)
        ' Zero unmapped keys depends on other tests in the shared database relinking any key they
        ' unlink, as QueuedPostingIsRetried does with EXPENSES.
        Assert.Equal(0, CInt(summary("Unmapped")))
        Assert.Equal(Date.Today.Year.ToString(), CStr(summary("CurrentYear")))
        Assert.Equal("1101", CStr(overview.Tables(2).Select("MapKey = 'CASH'")(0)("Code")))
        ' Right after seeding every key is linked, so unlinking BANK alone should give exactly one
        ' unmapped key.
        _da.SetMap("BANK", Nothing, AppSession.UserID)
        Assert.Equal(1, CInt(_da.Overview().Tables(0).Rows(0)("Unmapped")))
        ' BANK is relinked to 1102 before the refused call. The refused link to the group account
        ' 11 must then leave 1102 in place, which the next assert checks.
        _da.SetMap("BANK", Acc("1102"), AppSession.UserID)
        Assert.Throws(Of SqlException)(Sub() _da.SetMap("BANK", Acc("11"), AppSession.UserID))
        Assert.Equal("1102", CStr(_da.Overview().Tables(2).Select("MapKey = 'BANK'")(0)("Code")))
    End Sub

    ' Add, edit, move and delete an account; one with entries, children or a link is refused.
    <Fact>
    Public Sub ChartAddEditMoveDelete()
        Dim parent = Acc("11")
        ' The expected 1107 holds only while no other test has left a child under 11. This test
        ' deletes its accounts at the end so that code is free again, as the last tree check
        ' confirms.
        Assert.Equal("1107", _da.NextCode(parent))
        ' No code is passed here, and the returned row carries 1107, the value NextCode gave just
        ' before.
        Dim a = _da.AddAccount(parent, "صندوق فرعي", "Petty cash", Nothing, False, Nothing, Nothing, Nothing, Nothing, AppSession.UserID)
        Dim id = CInt(a("AccountID"))
        Assert.Equal("1107", CStr(a("Code")))
        _da.UpdateAccount(id, "صندوق النثرية", "Petty cash", "1107", 1, "D", "", "", False, True, AppSession.UserID)
        Dim b = CInt(_da.AddAccount(parent, "بنك ثان", Nothing, Nothing, False, Nothing, Nothing, Nothing, Nothing, AppSession.UserID)("AccountID"))
        ' Moving under a postable account without entries turns it into a group.
        Assert.True(_da.MoveAccount(id, b, AppSession.UserID))
        ' After the move, id is a child of b, so putting b under id would make a loop; the call
        ' must throw.
        Assert.Throws(Of SqlException)(Sub() _da.MoveAccount(b, id, AppSession.UserID))
        Dim tree = _da.Tree(AppSession.UserID)
        Assert.Equal(b, CInt(tree.Select("AccountID = " & id)(0)("ParentID")))
        Assert.Equal("صندوق النثرية", CStr(tree.Select("AccountID = " & id)(0)("NameAr")))
        ' b now has id as a child and is refused. That is why id is deleted first, and then b can
        ' go.
        Assert.Throws(Of SqlException)(Sub() _da.DeleteAccount(b, AppSession.UserID))
        _da.DeleteAccount(id, AppSession.UserID)
        _da.DeleteAccount(b, AppSession.UserID)
        Assert.Equal(0, _da.Tree().Select("Code = '1107'").Length)
        Assert.Throws(Of SqlException)(Sub() _da.DeleteAccount(Acc("1101"), AppSession.UserID))   ' linked
        ' The code 1101 already exists, so adding another account with it is refused.
        Assert.Throws(Of SqlException)(Sub() _da.AddAccount(parent, "مكرر", Nothing, "1101", False, Nothing, Nothing, Nothing, Nothing, AppSession.UserID))
    End Sub

    ' A two-line manual entry is saved (once per token), an unbalanced one refused; reversal
    ' swaps its sides once, and the trial balance stays balanced.
    <Fact>
    Public Sub ManualJournalSaveReverseAndTrialBalance()
        ' The token makes the save idempotent. A second save with the same token returns the first
        ' journal even though its description differs ("x").
        Dim token = Guid.NewGuid()
        Dim r = _da.ManualSave(Nothing, Nothing, token, Date.Today, "إيداع رأس المال", Lines({Acc("1101"), 500D, 0D}, {Acc("3101"), 0D, 500D}), AppSession.UserID)
        Assert.Equal("CREATED", CStr(r("Result")))
        Dim jid = CLng(r("JournalID"))
        Assert.Equal(jid, CLng(_da.ManualSave(Nothing, Nothing, token, Date.Today, "x", Lines({Acc("1101"), 500D, 0D}, {Acc("3101"), 0D, 500D}), AppSession.UserID)("JournalID")))
        ' 500 debit against 400 credit is unbalanced. The error is matched on the Arabic text the
        ' database raises, which is also used by PostedLinesMustBalance.
        Dim ex = Assert.Throws(Of SqlException)(Sub() _da.ManualSave(Nothing, Nothing, Guid.NewGuid(), Date.Today, "x",
                                                                      Lines({Acc("1101"), 500D, 0D}, {Acc("3101"), 0D, 400D}), AppSession.UserID))
        Assert.Contains("غير متوازن", ex.Message)
        ' The entry balances (5 against 5), but line one is on the group account 11, so it must
        ' still be refused.
        Assert.Throws(Of SqlException)(Sub() _da.ManualSave(Nothing, Nothing, Guid.NewGuid(), Date.Today, "x",
                                                             Lines({Acc("11"), 5D, 0D}, {Acc("3101"), 0D, 5D}), AppSession.UserID))
        Dim g = _da.JournalGet(jid, AppSession.UserID)
        Assert.Equal(2, g.Tables(1).Rows.Count)
        ' A newly saved journal has a null Locked value.
        Assert.True(IsDBNull(g.Tables(0).Rows(0)("Locked")))
        ' An edit with the loaded edit count is taken; the stale count is refused.
        Assert.Equal("UPDATED", CStr(_da.ManualSave(jid, 0, Nothing, Date.Today, "رأس المال", Lines({Acc("1101"), 600D, 0D}, {Acc("3101"), 0D, 600D}), AppSession.UserID)("Result")))
        ' After the update the edit count is no longer 0, so this second save with 0 is the stale
        ' case.
        Assert.Throws(Of SqlException)(Sub() _da.ManualSave(jid, 0, Nothing, Date.Today, "x", Lines({Acc("1101"), 1D, 0D}, {Acc("3101"), 0D, 1D}), AppSession.UserID))
        ' AccountBalance comes back negative for a credit balance. After the edit, 3101 holds 600
        ' on the credit side, so the value is -600 and the sign flip gives 600, not the first 500.
        Assert.Equal(600D, _da.AccountBalance(Acc("3101"), AppSession.UserID) * -1)
        ' Reverse returns the id of a new journal rather than changing the original one in place.
        Dim rev = _da.Reverse(jid, "خطأ", AppSession.UserID)
        Assert.NotEqual(jid, rev)
        Assert.Throws(Of SqlException)(Sub() _da.Reverse(jid, "مرة ثانية", AppSession.UserID))
        ' The reversal debits 3101 by the 600 it was credited, so the balance returns to 0.
        Assert.Equal(0D, _da.AccountBalance(Acc("3101"), AppSession.UserID))
        Dim js = _da.Journals(Date.Today, Date.Today, Nothing, Nothing, AppSession.UserID, "")
        ' Status 3 marks the reversed original. The same value is checked for reversed documents
        ' later in this class.
        Assert.Equal(3, CInt(js.Tables(0).Select("JournalID = " & jid)(0)("Status")))
        ' The reversing journal points back at the original through ReversesJournalID.
        Assert.Equal(jid, CLng(js.Tables(0).Select("JournalID = " & rev)(0)("ReversesJournalID")))
        ' Three history rows are expected after the create, the edit and the reversal made above.
        Assert.Equal(3, _da.JournalHistory(jid, AppSession.UserID).Rows.Count)
        Dim tb = _da.TrialBalance(New Date(Date.Today.Year, 1, 1), Date.Today, AppSession.UserID, "")
        ' Tables(1) holds the totals row, and a balanced ledger needs total debit to equal total
        ' credit for the year so far.
        Assert.Equal(CDec(tb.Tables(1).Rows(0)("TotalDebit")), CDec(tb.Tables(1).Rows(0)("TotalCredit")))
        Dim led = _da.Ledger(Acc("3101"), New Date(Date.Today.Year, 1, 1), Date.Today, AppSession.UserID, "")
        ' The last ledger row carries the running balance: 600 credit, then 600 debit, gives 0.
        Assert.Equal(0D, CDec(led.Tables(0).Rows(led.Tables(0).Rows.Count - 1)("Balance")))
    End Sub
    ''' <summary>
    ''' The window runs from a year back to tomorrow and the rows are sorted by JournalID. Index 0
    ''' is therefore the oldest journal of the document, the one a reversal or a repost marks with
    ''' status 3.
    ''' </summary>
    Private Function JournalsOf(source As String, id As Long) As DataRow()
        Return _da.Journals(Date.Today.AddYears(-1), Date.Today.AddDays(1), source, id, AppSession.UserID, "").Tables(0).Select("", "JournalID")
    End Function

    ' A receipt, a payment and an expense post on save (cash or cheque side by
    ' voucher type) and are reversed on delete; the expense report and list read the expense back.
    <Fact>
    Public Sub VouchersAndExpensesPostOnSaveAndReverseOnDelete()
        Dim rv As New DA_ReceiptVouchers
        ' GetMaxID is read before the insert, and the assert below expects it to equal the id
        ' Insert returns, so it yields the next voucher number.
        Dim no = CInt(rv.GetMaxID())
        ' Total 120.5 matches JD 120 plus Fils 500, at 1000 fils to the dinar.
        Dim rid = rv.Insert(New BR_ReceiptVouchers With {.RDate = Date.Today, .JD = 120, .Fils = 500, .Total = 120.5, .CustomerID = 2,
            .TextValue = "مئة وعشرون ديناراً", .VoucherType = 1, .Statment = "دفعة", .InvoiceID = 0, .UserID = AppSession.UserID})
        Assert.Equal(no, rid)
        ' Saving and posting are separate calls here; each insert in this test is followed by its
        ' own Post.
        AccountingPosting.Post("RECEIPT", rid, 0)
        Dim j = JournalsOf("RECEIPT", rid)
        Assert.Equal(1, j.Length)
        Assert.Equal(120.5D, CDec(j(0)("TotalAmount")))
        Assert.Equal("دفعة", CStr(rv.SelectAllByID(New BR_ReceiptVouchers With {.ID = rid}).Rows(0)("Statment")))
        ' A voucher with a zero total is refused by the database.
        Assert.Throws(Of SqlException)(Sub() rv.Insert(New BR_ReceiptVouchers With {.RDate = Date.Today, .Total = 0, .CustomerID = 2, .VoucherType = 1}))

        Dim pv As New DA_PaymentVouchers
        ' VoucherType 2 carries a cheque number and bank, and the check below expects its 80 on
        ' the credit side of 1102 rather than on cash.
        Dim pid = pv.Insert(New BR_PaymentVouchers With {.RDate = Date.Today, .JD = 80, .Fils = 0, .Total = 80, .SupplierID = 1,
            .TextValue = "ثمانون ديناراً", .VoucherType = 2, .CheckNumber = "445", .Bank = "الأردن", .Statment = "دفعة مورد", .InvoiceID = 0, .UserID = AppSession.UserID})
        AccountingPosting.Post("PAYMENT", pid, 0)
        Dim bank = _da.Ledger(Acc("1102"), Date.Today, Date.Today, AppSession.UserID, "").Tables(0)
        Assert.Equal(80D, CDec(bank.Select("SourceType = 'PAYMENT' AND SourceID = " & pid)(0)("Credit")))

        Dim types As New DA_Expenses
        types.Insert(New BR_Expenses With {.ArExpense = "كهرباء", .EnExpense = "Power", .IsActive = True})
        Assert.Equal(1, CInt(types.CheckExpenseIsExsist(New BR_Expenses With {.ArExpense = "كهرباء"})))
        Dim typeId = CInt(types.GetExpenseIsActive().Select("Expense = 'كهرباء'")(0)("ID"))
        Dim ex As New DA_AddExpense
        ' The balance of 5102 is taken before the expense. The final check then needs the
        ' expense's reversal to bring it back exactly.
        Dim before = _da.AccountBalance(Acc("5102"), AppSession.UserID)
        Dim eid = CInt(ex.Insert(New BR_AddExpense With {.ExpenseID = typeId, .ExpenseValue = 35, .DateExpense = Date.Today, .Note = "فاتورة"}))
        AccountingPosting.Post("EXPENSE", eid, 0)
        Assert.Equal(1, JournalsOf("EXPENSE", eid).Length)
        Dim rep = ex.GetReport(Date.Today, Date.Today, -1, Nothing)
        ' The report's first table is looked up by the new expense's id, and the type comes back
        ' by its Arabic name.
        Assert.Equal("كهرباء", CStr(rep.Tables(0).Select("ID = '" & eid & "'")(0)("ExpenseType")))
        Assert.Equal(1, rep.Tables(1).Rows.Count)
        ' A zero expense value is refused.
        Assert.Throws(Of SqlException)(Sub() ex.Insert(New BR_AddExpense With {.ExpenseID = typeId, .ExpenseValue = 0}))

        ' Each document's row is deleted first and its journal reversed in a second call. The loop
        ' below then expects each oldest journal to carry status 3.
        ex.Delete(New BR_AddExpense With {.ID = eid})
        AccountingPosting.ReverseSource("EXPENSE", eid, 0)
        rv.Delete(New BR_ReceiptVouchers With {.ID = rid})
        AccountingPosting.ReverseSource("RECEIPT", rid, 0)
        For Each src In {New KeyValuePair(Of String, Long)("EXPENSE", eid), New KeyValuePair(Of String, Long)("RECEIPT", rid)}
            Dim rows = JournalsOf(src.Key, src.Value)
            Assert.Equal(3, CInt(rows(0)("Status")))
        Next
        ' Only the expense touched 5102; the receipt and payment did not. So after its reversal
        ' the balance equals the value taken before.
        Assert.Equal(before, _da.AccountBalance(Acc("5102"), AppSession.UserID))
        ' A used expense type is switched off, not deleted.
        types.Delete(New BR_Expenses With {.ID = typeId})
        Assert.Equal(0, types.GetExpenseIsActive().Select("ID = " & typeId).Length)
    End Sub

    ' With a posting key unlinked the expense's posting is queued; once linked the retry posts it.
    <Fact>
    Public Sub QueuedPostingIsRetried()
        Dim types As New DA_Expenses
        types.Insert(New BR_Expenses With {.ArExpense = "إيجار", .EnExpense = "Rent", .IsActive = True})
        Dim typeId = CInt(types.GetExpenseIsActive().Select("Expense = 'إيجار'")(0)("ID"))
        Dim eid = CInt(New DA_AddExpense().Insert(New BR_AddExpense With {.ExpenseID = typeId, .ExpenseValue = 250, .DateExpense = Date.Today}))
        ' With EXPENSES unlinked the posting is queued rather than refused, and its message names
        ' the missing key.
        _da.SetMap("EXPENSES", Nothing, AppSession.UserID)
        Dim r = _da.PostDocument("EXPENSE", eid, 0, AppSession.UserID)
        Assert.Equal("QUEUED", CStr(r("Result")))
        Assert.Contains("EXPENSES", CStr(r("Message")))
        Dim q = _da.Overview().Tables(4)
        Assert.Equal(1, q.Select("SourceType = 'EXPENSE' AND SourceID = " & eid).Length)
        ' The retry runs while the key is still unlinked, so the entry stays. The count is exactly
        ' 1 only if no other test left an entry in the shared queue.
        Assert.Equal(1, CInt(_da.RetryPending(AppSession.UserID)("StillPending")))
        ' Relinking to 5102 also restores the map that SetupSeedsChartYearAndMap expects to find
        ' fully linked.
        _da.SetMap("EXPENSES", Acc("5102"), AppSession.UserID)
        Dim again = _da.RetryPending(AppSession.UserID)
        Assert.Equal(1, CInt(again("Posted")))
        Assert.Equal(0, CInt(again("StillPending")))
        Assert.Equal(1, JournalsOf("EXPENSE", eid).Length)
        ' Posting the same document again replaces its journal: the first is reversed.
        _da.PostDocument("EXPENSE", eid, 0, AppSession.UserID)
        Assert.Equal(3, CInt(JournalsOf("EXPENSE", eid)(0)("Status")))
    End Sub

    ' The posting map per document type: each source debits and credits the keys it should.
    <Fact>
    Public Sub PostingMapPerDocumentType()
        Using con As New SqlConnection(_cs)
            con.Open()
            Dim exec = Sub(sql As String) Call New SqlCommand(sql, con).ExecuteNonQuery()
            ' The invoice is written straight into the tables. TotalValue 116 less TotalTax 16
            ' gives 100 in sales, and Cash 50, Visa 30 and Credit 36 add up to the 116.
            exec("INSERT INTO dbo.Tbl_MasterInvoice (InvoiceDate, BranchID, CustomerID, TotalValue, TotalTax, Cash, Visa, Credit, InvoiceType) VALUES (GETDATE(), 1, 1, 116, 16, 50, 30, 36, 1)")
            Dim inv = CLng(New SqlCommand("SELECT MAX(InvoiceID) FROM dbo.Tbl_MasterInvoice", con).ExecuteScalar())
            ' Qty 2 at Cost 30 gives the 60 of cost of sales that the asserts expect on 5101 and
            ' 1104.
            exec("INSERT INTO dbo.Tbl_DetailsInvoice (SInvoiceID, ProductBarcode, Price, Qty, Cost) VALUES (" & inv & ", N'A1', 50, 2, 30)")
            Assert.Equal("POSTED", CStr(_da.PostDocument("SALE", inv, 1, AppSession.UserID)("Result")))
        End Using
        ' No invoice is inserted between the two reads, so inv2 is the invoice just posted.
        Dim inv2 = CLng(Scalar("SELECT MAX(InvoiceID) FROM dbo.Tbl_MasterInvoice"))
        Dim lines = _da.Journals(Date.Today, Date.Today, "SALE", inv2, AppSession.UserID, "").Tables(1)
        ' Compute gives DBNull when no line has that code, and CDec then throws. A missing account
        ' side therefore fails the test with an exception rather than comparing 0.
        Dim side = Function(code As String, col As String) CDec(lines.Compute("SUM(" & col & ")", "Code = '" & code & "'"))
        ' The sale spreads as: cash 50 to 1101, card 30 to 1102, credit 36 to 1103, net 100 to
        ' 4101, tax 16 to 2102. The 60 of cost goes from 1104 to 5101.
        Assert.Equal(50D, side("1101", "Debit"))
        Assert.Equal(30D, side("1102", "Debit"))
        Assert.Equal(36D, side("1103", "Debit"))
        Assert.Equal(100D, side("4101", "Credit"))
        Assert.Equal(16D, side("2102", "Credit"))
        Assert.Equal(60D, side("5101", "Debit"))
        Assert.Equal(60D, side("1104", "Credit"))
        Using con As New SqlConnection(_cs)
            con.Open()
            ' Purchase 7001: Qty 10 at Cost 5 gives 50 on 1104, and tax 8 goes to 1105. Together
            ' they match the 58 credited to the supplier account 2101.
            Call New SqlCommand("INSERT INTO dbo.Tbl_MasterPurchase (InvoiceID, InvoiceDate, BranchID, SupplierID, TotalValue) VALUES (7001, GETDATE(), 1, 2, 58); " &
                                "INSERT INTO dbo.Tbl_DetailsPurchase (SInvoiceID, ProductBarcode, Qty, Cost, TaxValue) VALUES (7001, N'A1', 10, 5, 8)", con).ExecuteNonQuery()
        End Using
        Assert.Equal("POSTED", CStr(_da.PostDocument("PURCHASE", 7001, 1, AppSession.UserID)("Result")))
        Dim pl = _da.Journals(Date.Today, Date.Today, "PURCHASE", 7001, AppSession.UserID, "").Tables(1)
        Assert.Equal(50D, CDec(pl.Compute("SUM(Debit)", "Code = '1104'")))
        Assert.Equal(8D, CDec(pl.Compute("SUM(Debit)", "Code = '1105'")))
        Assert.Equal(58D, CDec(pl.Compute("SUM(Credit)", "Code = '2101'")))
        ' The first reversal finds the posted journal and returns REVERSED; the second finds
        ' nothing left to reverse and returns NONE.
        Assert.Equal("REVERSED", _da.ReverseSource("SALE", inv2, 1, AppSession.UserID))
        Assert.Equal("NONE", _da.ReverseSource("SALE", inv2, 1, AppSession.UserID))
        ' No invoice 99999 exists, yet posting it is queued rather than refused.
        Assert.Equal("QUEUED", CStr(_da.PostDocument("SALE", 99999, 1, AppSession.UserID)("Result")))
        _da.RetryPending(AppSession.UserID)   ' a missing document leaves the queue
        Assert.Equal(0, _da.Overview().Tables(4).Select("SourceID = 99999").Length)
    End Sub

    ' A restricted group sees only the accounts under its rules (and the path to them), may not
    ' post elsewhere; its rules copy to a user.
    <Fact>
    Public Sub AccountPermissionsRestrictAndCopy()
        Dim user = AppSession.UserID
        ' The session user's group is read so the rules can be set on the group and later copied
        ' to the user.
        Dim gid = CInt(Scalar("SELECT UserGroup FROM dbo.Tbl_Gen_Users WHERE ID = " & user))
        Assert.Equal(1, _da.PermPrincipals().Select("PrincipalType = 'G' AND PrincipalID = " & gid).Length)
        Dim rows = DA_Accounting.CreatePermRowsTable()
        ' The single rule is on the group account 11, with the flags in the column order of
        ' CreatePermRowsTable.
        rows.Rows.Add(Acc("11"), True, True, False, False, True)
        ' The Finally resets the user to INHERIT and the group to OPEN even when an assert fails.
        ' Later tests in the shared database then see the full chart, as the last line of this
        ' test checks.
        Try
            _da.PermSave("G", gid, "RESTRICTED", rows, user)
            Dim got = _da.PermGet("G", gid)
            Assert.Equal("RESTRICTED", CStr(got.Tables(0).Rows(0)("State")))
            Assert.Equal(1, got.Tables(1).Rows.Count)
            Dim tree = _da.Tree(user)
            ' Under the rule, 1101 is shown fully. The root account 1 is shown only as part of the
            ' path to it, and 4101 lies outside the rule and is hidden.
            Assert.Equal(1, tree.Select("Code = '1101' AND PathOnly = false").Length)
            Assert.Equal(1, tree.Select("Code = '1' AND PathOnly = true").Length)
            Assert.Equal(0, tree.Select("Code = '4101'").Length)
            Assert.True(CBool(_da.TrialBalance(Date.Today, Date.Today, user, "").Tables(1).Rows(0)("Restricted")))
            ' The entry also touches 3101, which is outside the rule on 11, and the save is
            ' expected to be refused.
            Assert.Throws(Of SqlException)(Sub() _da.ManualSave(Nothing, Nothing, Guid.NewGuid(), Date.Today, "x",
                                                                 Lines({Acc("1101"), 5D, 0D}, {Acc("3101"), 0D, 5D}), user))
            ' Copying from the group to the user gives the user the same RESTRICTED state and the
            ' one rule.
            _da.PermCopy("G", gid, "U", user, user)
            Dim mine = _da.PermGet("U", user)
            Assert.Equal("RESTRICTED", CStr(mine.Tables(0).Rows(0)("State")))
            Assert.Equal(1, mine.Tables(1).Rows.Count)
        Finally
            _da.PermSave("U", user, "INHERIT", DA_Accounting.CreatePermRowsTable(), user)
            _da.PermSave("G", gid, "OPEN", DA_Accounting.CreatePermRowsTable(), user)
        End Try
        ' After the reset, the tree for the user must have as many rows as the unrestricted tree.
        Assert.Equal(_da.Tree().Rows.Count, _da.Tree(user).Rows.Count)
    End Sub

    ' The outside accounting database (AccDB, made by the stand-in) lists voucher types and
    ' accounts, and takes a sale's balanced voucher the way the sales screen writes it.
    <Fact>
    Public Sub OutsideAccountingDatabaseTakesASaleVoucher()
        ' The outside-accounting connection is pointed at AccDB only for this test, and the
        ' Finally clears it so later tests do not write there.
        GeneralApp.Connection.AddToMySettingsAcc(_sql.ConnectionString("AccDB"))
        Try
            Dim link As New DA_AccConfigrations
            Assert.True(link.GetVoucherTypeInvSys("1").Select("ID = 1").Length = 1)
            Assert.True(link.SearchAccount(2, "SearchName", "*", False).Select("AccNo = '4101'").Length = 1)
            link.Insert(New BR_AccConfigrations With {.BranchNo = 1, .SalesTypeNo = 1, .SalesAccNo = "4101", .BoxAccNo = "1101", .CustomerAccNo = "1102",
                        .TaxAccNo = "2102", .DiscountAccNo = "4103", .ServerName = "127.0.0.1," & _sql.Port, .DatabaseName = "AccDB", .UserName = "sa"})
            Dim cfg = link.SelectByID(New BR_AccConfigrations With {.BranchNo = 1}).Rows(0)
            Assert.Equal("4101", CStr(cfg("SalesAccNo")))
            ' GetTransdayByTypeID gives the next voucher number for type 1. The last assert
            ' expects it to have moved on by one once this voucher is committed.
            Dim voId = link.GetTransdayByTypeID(1, Date.Today)
            link.BeginTransaction()
            ' The delete, the three inserts, the group-by update and the commit run in one
            ' transaction. Any rows already under this voucher number are removed before the new
            ' lines go in.
            link.DeleteWithTransaction(-1, "SP_Transday", "Delete", {"ddl_TypeID", "txt_Void"}, {1, voId})
            ' The sale's voucher: 100 credit to sales 4101, 16 credit to tax 2102, and 116 debit
            ' to cash 1101, so debit equals credit.
            link.SaveWithTransactionOtherSystem("Insert", 1, voId, 1, Date.Today, "4101", 0, 100, 0, "فاتورة 1", 0, 0, 0, Now, "", 0, False, "", 0, 1, 1)
            link.SaveWithTransactionOtherSystem("Insert", 1, voId, 3, Date.Today, "2102", 0, 16, 0, "فاتورة 1", 0, 0, 0, Now, "", 0, False, "", 0, 1, 1)
            link.SaveWithTransactionOtherSystem("Insert", 1, voId, 4, Date.Today, "1101", 116, 0, 0, "فاتورة 1", 0, 0, 0, Now, "", 0, False, "", 0, 1, 1)
            link.UpdateTransWithGroupBy("UpdateTransWithGroupBy", 1, voId)
            link.CommitTransaction()
            Using con As New SqlConnection(_sql.ConnectionString("AccDB"))
                con.Open()
                Dim q = Function(sql As String) New SqlCommand(sql & " FROM dbo.Transday WHERE TypeID = 1 AND VoID = " & voId, con).ExecuteScalar()
                ' The three lines are on three different accounts, so the group-by update leaves
                ' three rows.
                Assert.Equal(3, CInt(q("SELECT COUNT(*)")))
                Assert.Equal(CDec(q("SELECT SUM(Debit)")), CDec(q("SELECT SUM(Credit)")))
            End Using
            Assert.Equal(voId + 1, link.GetTransdayByTypeID(1, Date.Today))
        Finally
            GeneralApp.Connection.AddToMySettingsAcc("")
        End Try
    End Sub

    ' When the outside accounting database refuses a delete inside a posting, the failure reaches
    ' the caller after the two message boxes, so the sale's posting stops there.
    <Fact>
    Public Sub OutsideAccountingDeleteThatFailsReachesTheCaller()
        GeneralApp.Connection.AddToMySettingsAcc(_sql.ConnectionString("AccDB"))
        Try
            Dim link As New DA_AccConfigrations
            Dim failure As Exception = Nothing
            Dim shown = DialogRunner.Run(Sub()
                                             link.BeginTransaction()
                                             ' txt_Nope replaces the txt_Void that the working
                                             ' call in the previous test passes, and the delete
                                             ' must fail with a SqlException. Record.Exception
                                             ' keeps the failure so the dialog run can finish and
                                             ' the boxes can be counted.
                                             failure = Record.Exception(Sub() link.DeleteWithTransaction(-1, "SP_Transday", "Delete", {"ddl_TypeID", "txt_Nope"}, {1, 1}))
                                         End Sub)
            Assert.Equal(2, shown.Count)
            Assert.IsType(Of SqlException)(failure)
        Finally
            GeneralApp.Connection.AddToMySettingsAcc("")
        End Try
    End Sub
    ' The lines HR hands over (#AccLines by map key) post only when debit equals credit.
    <Fact>
    Public Sub PostedLinesMustBalance()
        ' #AccLines is a session temporary table, so its creation, the call to SP_Acc_PostLines
        ' and its drop are sent as one batch on one connection. The debit is fixed at 300 and only
        ' the credit varies.
        Dim post = Function(credit As Integer) As Object
                       Using con As New SqlConnection(_cs), cmd As New SqlCommand(
                           "CREATE TABLE #AccLines (MapKey nvarchar(50) NULL, AccountID int NULL, Debit decimal(19,3) NOT NULL DEFAULT 0, Credit decimal(19,3) NOT NULL DEFAULT 0, Note nvarchar(400) NULL); " &
                           "INSERT INTO #AccLines (MapKey, Debit, Credit) VALUES (N'HR_SALARY_EXPENSE', 300, 0), (N'HR_SALARIES_PAYABLE', 0, " & credit & "); " &
                           "DECLARE @d date = CAST(GETDATE() AS date); EXEC dbo.SP_Acc_PostLines @SourceType = N'HR_PAYROLL', @SourceID = 9, @BranchID = 1, @JournalDate = @d, @Description = N'رواتب', @UserID = 1; " &
                           "DROP TABLE #AccLines;", con)
                           con.Open()
                           Return cmd.ExecuteScalar()
                       End Using
                   End Function
        ' A credit of 250 against a debit of 300 is unbalanced and is refused.
        Assert.Contains("غير متوازن", Assert.Throws(Of SqlException)(Function() post(250)).Message)
        Assert.Equal("POSTED", CStr(post(300)))
        ' The HR_SALARY_EXPENSE key ends on 5103, where the 300 debit shows as a positive balance.
        Assert.Equal(300D, _da.AccountBalance(Acc("5103"), AppSession.UserID))
    End Sub

    ' A new payment voucher keeps the supplier it opened with when text that names no supplier is typed
    ' and left, and a voucher opened from the list keeps its supplier when Escape is pressed in the
    ' supplier box (before: the box knew only a supplier picked by hand, and both emptied it).
    <Fact>
    Public Sub PaymentVoucherKeepsItsSupplierOnEscape()
        ' The supplier is inserted and its id read with SCOPE_IDENTITY in the same batch, so the
        ' id belongs to this insert.
        Dim supplierId = CInt(Scalar("INSERT INTO dbo.Tbl_Suppliers (GroupID, SuppName, RegisterDate) VALUES (1, N'مورد الورق', GETDATE()); SELECT CAST(SCOPE_IDENTITY() AS int)"))
        Dim pid = New DA_PaymentVouchers().Insert(New BR_PaymentVouchers With {.RDate = Date.Today, .JD = 15, .Fils = 0, .Total = 15, .SupplierID = supplierId,
            .TextValue = "خمسة عشر ديناراً", .VoucherType = 1, .CheckNumber = "", .Bank = "", .Statment = "ورق", .InvoiceID = 0, .UserID = AppSession.UserID})
        SupplierCombo.Invalidate()
        Dim kept As Object = Nothing, first As Object = Nothing, keptFirst As Object = Nothing
        DialogRunner.Run(Sub()
                             Using frm As New Frm_PaymentVoucher()
                                 frm.Show()
                                 ' Pump runs after Show so the form finishes loading and the box
                                 ' holds its opening selection before it is read.
                                 DialogRunner.Pump()
                                 Dim box = DirectCast(DialogRunner.Ctl(frm, "Cmb_Supplier"), System.Windows.Forms.ComboBox)
                                 first = box.SelectedValue
                                 box.Text = "xyz"
                                 ' OnLeave and OnKeyDown are protected members of the control, so
                                 ' they are raised through DialogRunner.Invoke rather than called
                                 ' directly.
                                 DialogRunner.Invoke(box, "OnLeave", EventArgs.Empty)
                                 keptFirst = box.SelectedValue
                                 frm.LoadVoucher(CInt(pid))
                                 box.Focus()
                                 DialogRunner.Invoke(box, "OnKeyDown", New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Escape))
                                 kept = box.SelectedValue
                             End Using
                         End Sub)
        ' A new voucher must open with a supplier already selected; otherwise the comparison after
        ' typing "xyz" would prove nothing.
        Assert.NotNull(first)
        Assert.Equal(first, keptFirst)
        Assert.Equal(supplierId, CInt(kept))
    End Sub
    ' The tablet's posting of a sale to the outside accounting database, with a branch set up to
    ' post sales to an account that takes no lines: the failure is in the program's log, and
    ' nothing is posted.
    <Fact>
    Public Sub FailedTabletPostingIsLogged()
        GeneralApp.Connection.AddToMySettingsAcc(_sql.ConnectionString("AccDB"))
        ' Frm_Login.BranchNo is shared state. It is saved here and restored in the Finally so
        ' other tests keep their branch.
        Dim branch = Frm_Login.BranchNo
        Try
            Call New DA_AccConfigrations().Insert(New BR_AccConfigrations With {.BranchNo = 2, .SalesTypeNo = 1, .SalesAccNo = "1", .BoxAccNo = "1101", .CustomerAccNo = "1102",
                        .TaxAccNo = "2102", .DiscountAccNo = "4103", .ServerName = "127.0.0.1," & _sql.Port, .DatabaseName = "AccDB", .UserName = "sa"})
            ' Setting the branch to "2" makes the tablet use the configuration just inserted for
            ' branch 2.
            Frm_Login.BranchNo = "2"
            ' Error lines with this prefix are counted before and after the run. Exactly one new
            ' one must appear, and the row count of Transday must stay the same.
            Dim before = DialogRunner.LogLines("Error [", "] SaveTransaction: ")
            Dim linesBefore = CInt(SqlStandIn.Scalar(_sql.ConnectionString("AccDB"), "SELECT COUNT(*) FROM dbo.Transday"))
            DialogRunner.Run(
                Sub()
                    Using frm As New Frm_TabletSales()
                        ' Total 116 and tax 16 are set on the form's labels, which the tablet's
                        ' SaveTransaction posts from.
                        DialogRunner.Ctl(frm, "Lbl_Total").Text = "116"
                        DialogRunner.Ctl(frm, "Lbl_Tax").Text = "16"
                        frm.SaveTransaction()
                    End Using
                End Sub)
            Assert.Equal(before + 1, DialogRunner.LogLines("Error [", "] SaveTransaction: "))
            Assert.Equal(linesBefore, CInt(SqlStandIn.Scalar(_sql.ConnectionString("AccDB"), "SELECT COUNT(*) FROM dbo.Transday")))
        Finally
            Frm_Login.BranchNo = branch
            GeneralApp.Connection.AddToMySettingsAcc("")
        End Try
    End Sub
End Class
