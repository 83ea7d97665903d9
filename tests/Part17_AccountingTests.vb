Imports System.Data.SqlClient
Imports PointOfSale_System
Imports DA_POS
Imports SELNOLOR

' Part 7: accounting setup, chart, manual journals and reversal, document posting and the queue,
' account permissions, vouchers, expenses and the outside accounting database, through the
' program's own classes against the SQL Server stand-in. One database for the class.
<Collection("Database")>
Public Class Part17_AccountingTests
    Private Shared _cs As String, _port As Integer
    Private ReadOnly _sql As SqlStandIn
    Private ReadOnly _da As New DA_Accounting()

    Public Sub New(sql As SqlStandIn)
        _sql = sql
        If _cs Is Nothing OrElse _port <> sql.Port Then
            _cs = sql.UseNewDatabase("Part17Acc")
            _port = sql.Port
            Dim r = DatabaseUpgrader.Run(_cs, DatabaseUpgrader.EmbeddedMigrations(), Nothing)
            Assert.True(r.Success, r.Message)
            AppSession.UserID = DA_Users.OwnerUserId()
            _da.SetMode("Internal", AppSession.UserID)
            _da.SeedTemplate(Date.Today.Year, AppSession.UserID)
            AccountingPosting.ForgetMode()
        End If
        GeneralApp.Connection.AddToMySettings(_cs)
    End Sub

    Private Function Scalar(sql As String) As Object
        Using con As New SqlConnection(_cs), cmd As New SqlCommand(sql, con)
            con.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Private Function Acc(code As String) As Integer
        Return CInt(Scalar("SELECT AccountID FROM dbo.Acc_Accounts WHERE Code = N'" & code & "'"))
    End Function

    Private Shared Function Lines(ParamArray rows As Object()()) As DataTable
        Dim t = DA_Accounting.NewLinesTable()
        For i = 0 To rows.Length - 1
            t.Rows.Add(i + 1, rows(i)(0), rows(i)(1), rows(i)(2), "l" & (i + 1))
        Next
        Return t
    End Function

    ' A5: the template seeds the chart, the year and every posting key; a key can be unlinked and linked again.
    <Fact>
    Public Sub SetupSeedsChartYearAndMap()
        Dim o = _da.Overview(AppSession.UserID)
        Dim s = o.Tables(0).Rows(0)
        Assert.Equal("Internal", CStr(s("Mode")))
        Assert.True(CInt(s("Accounts")) >= 20)
        Assert.Equal(0, CInt(s("Unmapped")))
        Assert.Equal(Date.Today.Year.ToString(), CStr(s("CurrentYear")))
        Assert.Equal("1101", CStr(o.Tables(2).Select("MapKey = 'CASH'")(0)("Code")))
        _da.SetMap("BANK", Nothing, AppSession.UserID)
        Assert.Equal(1, CInt(_da.Overview().Tables(0).Rows(0)("Unmapped")))
        _da.SetMap("BANK", Acc("1102"), AppSession.UserID)
        Assert.Throws(Of SqlException)(Sub() _da.SetMap("BANK", Acc("11"), AppSession.UserID))
        Assert.Equal("1102", CStr(_da.Overview().Tables(2).Select("MapKey = 'BANK'")(0)("Code")))
    End Sub

    ' A6: add, edit, move and delete an account; one with entries, children or a link is refused.
    <Fact>
    Public Sub ChartAddEditMoveDelete()
        Dim parent = Acc("11")
        Assert.Equal("1107", _da.NextCode(parent))
        Dim a = _da.AddAccount(parent, "صندوق فرعي", "Petty cash", Nothing, False, Nothing, Nothing, Nothing, Nothing, AppSession.UserID)
        Dim id = CInt(a("AccountID"))
        Assert.Equal("1107", CStr(a("Code")))
        _da.UpdateAccount(id, "صندوق النثرية", "Petty cash", "1107", 1, "D", "", "", False, True, AppSession.UserID)
        Dim b = CInt(_da.AddAccount(parent, "بنك ثان", Nothing, Nothing, False, Nothing, Nothing, Nothing, Nothing, AppSession.UserID)("AccountID"))
        ' Moving under a postable account without entries turns it into a group.
        Assert.True(_da.MoveAccount(id, b, AppSession.UserID))
        Assert.Throws(Of SqlException)(Sub() _da.MoveAccount(b, id, AppSession.UserID))
        Dim tree = _da.Tree(AppSession.UserID)
        Assert.Equal(b, CInt(tree.Select("AccountID = " & id)(0)("ParentID")))
        Assert.Equal("صندوق النثرية", CStr(tree.Select("AccountID = " & id)(0)("NameAr")))
        Assert.Throws(Of SqlException)(Sub() _da.DeleteAccount(b, AppSession.UserID))
        _da.DeleteAccount(id, AppSession.UserID)
        _da.DeleteAccount(b, AppSession.UserID)
        Assert.Equal(0, _da.Tree().Select("Code = '1107'").Length)
        Assert.Throws(Of SqlException)(Sub() _da.DeleteAccount(Acc("1101"), AppSession.UserID))   ' linked
        Assert.Throws(Of SqlException)(Sub() _da.AddAccount(parent, "مكرر", Nothing, "1101", False, Nothing, Nothing, Nothing, Nothing, AppSession.UserID))
    End Sub

    ' A8 + A7: a two-line manual entry is saved (once per token), an unbalanced one refused; reversal
    ' swaps its sides once, and the trial balance stays balanced.
    <Fact>
    Public Sub ManualJournalSaveReverseAndTrialBalance()
        Dim token = Guid.NewGuid()
        Dim r = _da.ManualSave(Nothing, Nothing, token, Date.Today, "إيداع رأس المال", Lines({Acc("1101"), 500D, 0D}, {Acc("3101"), 0D, 500D}), AppSession.UserID)
        Assert.Equal("CREATED", CStr(r("Result")))
        Dim jid = CLng(r("JournalID"))
        Assert.Equal(jid, CLng(_da.ManualSave(Nothing, Nothing, token, Date.Today, "x", Lines({Acc("1101"), 500D, 0D}, {Acc("3101"), 0D, 500D}), AppSession.UserID)("JournalID")))
        Dim ex = Assert.Throws(Of SqlException)(Sub() _da.ManualSave(Nothing, Nothing, Guid.NewGuid(), Date.Today, "x",
                                                                      Lines({Acc("1101"), 500D, 0D}, {Acc("3101"), 0D, 400D}), AppSession.UserID))
        Assert.Contains("غير متوازن", ex.Message)
        Assert.Throws(Of SqlException)(Sub() _da.ManualSave(Nothing, Nothing, Guid.NewGuid(), Date.Today, "x",
                                                             Lines({Acc("11"), 5D, 0D}, {Acc("3101"), 0D, 5D}), AppSession.UserID))
        Dim g = _da.JournalGet(jid, AppSession.UserID)
        Assert.Equal(2, g.Tables(1).Rows.Count)
        Assert.True(IsDBNull(g.Tables(0).Rows(0)("Locked")))
        ' An edit with the loaded edit count is taken; the stale count is refused.
        Assert.Equal("UPDATED", CStr(_da.ManualSave(jid, 0, Nothing, Date.Today, "رأس المال", Lines({Acc("1101"), 600D, 0D}, {Acc("3101"), 0D, 600D}), AppSession.UserID)("Result")))
        Assert.Throws(Of SqlException)(Sub() _da.ManualSave(jid, 0, Nothing, Date.Today, "x", Lines({Acc("1101"), 1D, 0D}, {Acc("3101"), 0D, 1D}), AppSession.UserID))
        Assert.Equal(600D, _da.AccountBalance(Acc("3101"), AppSession.UserID) * -1)
        Dim rev = _da.Reverse(jid, "خطأ", AppSession.UserID)
        Assert.NotEqual(jid, rev)
        Assert.Throws(Of SqlException)(Sub() _da.Reverse(jid, "مرة ثانية", AppSession.UserID))
        Assert.Equal(0D, _da.AccountBalance(Acc("3101"), AppSession.UserID))
        Dim js = _da.Journals(Date.Today, Date.Today, Nothing, Nothing, AppSession.UserID, "")
        Assert.Equal(3, CInt(js.Tables(0).Select("JournalID = " & jid)(0)("Status")))
        Assert.Equal(jid, CLng(js.Tables(0).Select("JournalID = " & rev)(0)("ReversesJournalID")))
        Assert.Equal(3, _da.JournalHistory(jid, AppSession.UserID).Rows.Count)
        Dim tb = _da.TrialBalance(New Date(Date.Today.Year, 1, 1), Date.Today, AppSession.UserID, "")
        Assert.Equal(CDec(tb.Tables(1).Rows(0)("TotalDebit")), CDec(tb.Tables(1).Rows(0)("TotalCredit")))
        Dim led = _da.Ledger(Acc("3101"), New Date(Date.Today.Year, 1, 1), Date.Today, AppSession.UserID, "")
        Assert.Equal(0D, CDec(led.Tables(0).Rows(led.Tables(0).Rows.Count - 1)("Balance")))
    End Sub
End Class
