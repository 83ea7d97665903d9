Imports System.Data.SqlClient
Imports PointOfSale_System
Imports DA_POS
Imports SELNOLOR

' HR, through DA_HR (the class every HR screen calls), on one migrated
' database for the class.
<Collection("Database")>
Public Class HrTests
    Private Shared _cs As String, _port As Integer

    Public Sub New(sql As SqlStandIn)
        If _cs Is Nothing OrElse _port <> sql.Port Then
            _cs = sql.UseNewDatabase("Hr")
            _port = sql.Port
            ' The upgrade must succeed before any test runs; its message becomes the failure text.
            Dim r = DatabaseUpgrader.Run(_cs, DatabaseUpgrader.EmbeddedMigrations(), Nothing)
            Assert.True(r.Success, r.Message)
        Else
            ' The application's connection is set back to this class's database, whichever
            ' database the previous test left it on.
            GeneralApp.Connection.UseManualConnection = False
            GeneralApp.Connection.AddToMySettings(_cs)
        End If
        ' Cached lookups are dropped so that none are carried over from another database or test.
        GeneralApp.LookupCache.Clear()
        ' The document scope is reset to the same values before every test, so no test inherits
        ' another test's branch filter.
        DocScope.Mode = DocScope.ScopeMode.All
        DocScope.BranchFilter = -1
        DocScope.SessionBranch = 0
    End Sub

    Private Shared Function Scalar(sql As String, ParamArray args() As Object) As Object
        Return SqlStandIn.Scalar(_cs, sql, args)
    End Function

    ''' <summary>
    ''' Creates a new employee (ID 0) with the next code, hired 1/1/2024. The basic salary defaults
    ''' to 600, with 100 added and no fixed deduction. Returns the new employee's ID for the other
    ''' DA_HR calls.
    ''' </summary>
    Private Shared Function NewEmployee(name As String, Optional basic As Decimal = 600D, Optional jobTitle As Integer? = Nothing) As Integer
        Return DA_HR.SaveEmployee(0, DA_HR.NextEmployeeCode(), name, Nothing, Nothing, Nothing, Nothing, #1/1/2024#,
                                  Nothing, jobTitle, Nothing, 1, basic, 100D, 0D, 1, Nothing, 1)
    End Function

    ''' <summary>
    ''' Asserts that the body throws exactly a SqlException and returns its message, so a caller can
    ''' check for a phrase of the refusal text.
    ''' </summary>
    Private Shared Function Fails(body As Action) As String
        Dim ex = Assert.Throws(Of SqlException)(body)
        Return ex.Message
    End Function

    <Fact>
    Public Sub MasterDataSheetsSaveThroughTheGrid()
        ' Frm_HR_MasterData edits the LoadLookup table and saves it with SaveLookup.
        Dim t = DA_HR.LoadLookup(DA_HR.LookupKind.Departments)
        ' The row is added before its fields are set, so Rows.Count - 1 always points at the row
        ' just appended.
        t.Rows.Add(t.NewRow()) : t.Rows(t.Rows.Count - 1)("Name") = "Sales" : t.Rows(t.Rows.Count - 1)("IsActive") = True
        t.Rows.Add(t.NewRow()) : t.Rows(t.Rows.Count - 1)("Name") = "Stores" : t.Rows(t.Rows.Count - 1)("IsActive") = True
        DA_HR.SaveLookup(DA_HR.LookupKind.Departments, t)
        ' Reloaded so that the rows carry their stored IDs before one of them is changed and saved
        ' again.
        t = DA_HR.LoadLookup(DA_HR.LookupKind.Departments)
        Assert.Contains("Stores", t.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Name"))))
        t.Select("Name = 'Stores'")(0)("IsActive") = False
        DA_HR.SaveLookup(DA_HR.LookupKind.Departments, t)
        ' ActiveLookup leaves out the row saved with IsActive False, while LoadLookup still
        ' returns it.
        Dim active = DA_HR.ActiveLookup(DA_HR.LookupKind.Departments).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Name"))).ToList()
        Assert.Contains("Sales", active)
        Assert.DoesNotContain("Stores", active)
        ' Shifts are the work shifts of Frm_ShiftWork, brought over when HR syncs.
        Call New DA_ShiftWork().Insert(New BR_ShiftWork With {.ArName = "Morning", .EnName = "Morning",
                                                               .StartShift = #1/1/2000 8:00:00 AM#, .EndShift = #1/1/2000 4:00:00 PM#})
        ' Syncing copies the shift into the HR shifts. Its start, 1/1/2000 8:00, arrives as the
        ' TimeSpan 08:00 with the date part dropped.
        DA_HR.SyncUsers(1)
        Dim shift = DA_HR.LoadLookup(DA_HR.LookupKind.Shifts).Select("Name = 'Morning'")(0)
        Assert.Equal(New TimeSpan(8, 0, 0), CType(shift("StartTime"), TimeSpan))
    End Sub

    <Fact>
    Public Sub EmployeesAreSavedLinkedAndMadeFromUsers()
        ' Two employees, one linked to a POS user, the rest made from users; a document; social security.
        Dim a = NewEmployee("Huda Employee")
        Dim b = NewEmployee("Omar Employee")
        ' With b saved last, the next code is b's code plus one.
        Assert.Equal(CStr(CInt(Scalar("SELECT Code FROM dbo.HR_Employees WHERE ID = @p0", b)) + 1), DA_HR.NextEmployeeCode())
        ' A code with letters does not count.
        Scalar("UPDATE dbo.HR_Employees SET Code = N'A99' WHERE ID = @p0", b)
        ' Once b's code is A99, the next code comes only from the all-digit codes: the largest of
        ' them plus one.
        Dim codes = DA_HR.Employees(-1).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Code"))).Where(Function(c) c.All(AddressOf Char.IsDigit))
        Assert.Equal(CStr(codes.Max(Function(c) CInt(c)) + 1), DA_HR.NextEmployeeCode())
        Dim u1 = CInt(Scalar("INSERT INTO dbo.Tbl_Gen_Users (UserName, UserPass, UserFullName, BranchID) VALUES (N'huda', N'x', N'Huda', 1); SELECT CAST(SCOPE_IDENTITY() AS int)"))
        Scalar("INSERT INTO dbo.Tbl_Gen_Users (UserName, UserPass, UserFullName, BranchID) VALUES (N'sami', N'x', N'Sami Cashier', 1)")
        ' The user is offered to a while it is linked to no employee. After LinkUser it is no
        ' longer offered to b.
        Assert.Contains(u1, DA_HR.UsersForLink(a).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("ID"))))
        DA_HR.LinkUser(a, u1)
        Assert.DoesNotContain(u1, DA_HR.UsersForLink(b).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("ID"))))
        ' The first call creates at least one employee from the branch's users and returns the
        ' count. A second call returns 0, because no user is turned into an employee twice.
        Assert.True(DA_HR.EmployeesFromUsers(1, 1) >= 1)
        Assert.Equal(0, DA_HR.EmployeesFromUsers(1, 1))
        Dim all = DA_HR.Employees(-1)
        Assert.Single(all.Select("Name = 'Sami Cashier'"))
        DA_HR.AddEmployeeDoc(a, "Contract", "/tmp/contract.pdf", 1)
        Assert.Equal("/tmp/contract.pdf", CStr(DA_HR.EmployeeDocs(a).Rows(0)("FilePath")))
        DA_HR.SaveSocialSecurity(a, True, "SS-77", #2/1/2024#)
        ' The social security flag and number are read back from the employee list, not from a
        ' separate query.
        Dim row = DA_HR.Employees(-1).Select("ID = " & a)(0)
        Assert.True(CBool(row("SsSubject")))
        Assert.Equal("SS-77", CStr(row("SsNumber")))
        ' An employee with history is not deleted; one without is.
        DA_HR.SaveAttendance(a, #3/2/2025#, New TimeSpan(9, 0, 0), Nothing, False, Nothing, 1, True)
        ' An attendance row gives a history, so deleting a is refused with a SqlException.
        ' Deleting b, who has none, removes the row.
        Assert.Contains("منتهية خدمته", Fails(Sub() DA_HR.DeleteEmployee(a)))
        DA_HR.DeleteEmployee(b)
        Assert.Empty(DA_HR.Employees(-1).Select("ID = " & b))
    End Sub

    <Fact>
    Public Sub AttendanceIsSavedAndPulledFromTheCheckIns()
        ' One day typed in, another employee's day pulled from the POS check-in/out log.
        Dim shiftId = CInt(Scalar("INSERT INTO dbo.Tbl_ShiftWork (ArName, StartShift, EndShift) VALUES (N'Day', '2000-01-01 09:00', '2000-01-01 17:00'); SELECT CAST(SCOPE_IDENTITY() AS int)"))
        ' The new work shift is synced first so that its ID can be given to a as the shift in
        ' SaveEmployee.
        DA_HR.SyncUsers(1)
        Dim a = DA_HR.SaveEmployee(0, DA_HR.NextEmployeeCode(), "Late Comer", Nothing, Nothing, Nothing, Nothing, #1/1/2024#,
                                   Nothing, Nothing, shiftId, 1, 900D, 0D, 0D, 1, Nothing, 1)
        Dim u = CInt(Scalar("INSERT INTO dbo.Tbl_Gen_Users (UserName, UserPass, UserFullName) VALUES (N'clock', N'x', N'Clock User'); SELECT CAST(SCOPE_IDENTITY() AS int)"))
        Dim b = NewEmployee("Clock User")
        DA_HR.LinkUser(b, u)
        Dim day = #4/7/2025#
        ' Against the 9:00 to 17:00 shift, 9:30 in gives 30 late minutes. 18:30 out gives 60
        ' overtime minutes, which matches nine hours worked against an eight-hour shift rather
        ' than the 90 minutes past 17:00.
        DA_HR.SaveAttendance(a, day, New TimeSpan(9, 30, 0), New TimeSpan(18, 30, 0), False, "traffic", 1, True)
        Dim log As New DA_EmployeesWork
        ' InOrOut 1 becomes the check-in and 0 the check-out. The 42 seconds are dropped, so
        ' 8:55:42 is stored as 08:55.
        log.Insert(New BR_EmployeesWork With {.UserId = u, .TodayDate = day, .ActionDate = day, .ActionTime = day.AddHours(8).AddMinutes(55).AddSeconds(42), .InOrOut = 1})
        log.Insert(New BR_EmployeesWork With {.UserId = u, .TodayDate = day, .ActionDate = day, .ActionTime = day.AddHours(16).AddMinutes(5), .InOrOut = 0})
        ' Only b's day comes from the log, through the user linked to b. a's typed day keeps
        ' IsManual True.
        DA_HR.SyncAttendance(day, day, 1)
        Dim t = DA_HR.AttendanceDay(day, -1)
        Dim ra = t.Select("EmployeeID = " & a)(0)
        Assert.Equal(30, CInt(ra("LateMinutes")))
        Assert.Equal(60, CInt(ra("OvertimeMinutes")))
        Assert.True(CBool(ra("IsManual")))
        Dim rb = t.Select("EmployeeID = " & b)(0)
        Assert.Equal(New TimeSpan(8, 55, 0), CType(rb("CheckIn"), TimeSpan))
        Assert.Equal(New TimeSpan(16, 5, 0), CType(rb("CheckOut"), TimeSpan))
        Assert.False(CBool(rb("IsManual")))
        ' The report holds one row per employee for the day: the typed one and the pulled one.
        Assert.Equal(2, DA_HR.AttendanceReport(day, day, -1).Rows.Count)
        ' A check-out before the check-in is refused.
        Assert.Contains("الخروج", Fails(Sub() DA_HR.SaveAttendance(a, day, New TimeSpan(10, 0, 0), New TimeSpan(9, 0, 0), False, Nothing, 1, True)))
    End Sub

    <Fact>
    Public Sub LeavesRefuseOverlapsAndOverdrawnBalances()
        ' Leaves and their rules: an overlapping request is found, approval follows the balance.
        Dim job = CInt(Scalar("INSERT INTO dbo.HR_JobTitles (Name) VALUES (N'Clerk'); SELECT CAST(SCOPE_IDENTITY() AS int)"))
        ' The leave type allows 5 days a year, which is the ceiling the later approval is checked
        ' against.
        Dim typ = CInt(Scalar("INSERT INTO dbo.HR_LeaveTypes (Name, DaysPerYear, IsPaid) VALUES (N'Annual', 5, 1); SELECT CAST(SCOPE_IDENTITY() AS int)"))
        Dim e = NewEmployee("Leave Taker", 600D, job)
        ' 4 to 6 May counts both ends as days, which gives the 3 days asserted below.
        DA_HR.AddLeave(e, typ, #5/4/2025#, #5/6/2025#, "trip", 1)
        ' 6 to 8 May shares 6 May with the stored leave, so a row is returned. 7 to 8 May shares
        ' no day and returns Nothing.
        Dim ovr = DA_HR.LeaveOverlap(e, #5/6/2025#, #5/8/2025#)
        Assert.NotNull(ovr)
        Assert.Equal("Annual", CStr(ovr("TypeName")))
        Assert.Null(DA_HR.LeaveOverlap(e, #5/7/2025#, #5/8/2025#))
        Dim req = DA_HR.LeaveRequests(2025, 0).Select("Name = 'Leave Taker'")(0)
        Assert.Equal(3D, CDec(req("Days")))
        DA_HR.DecideLeave(CInt(req("ID")), True, 1)
        ' Approving the 3-day request leaves 5 - 3 = 2 days of the allowance.
        Dim bal = DA_HR.LeaveBalances(2025).Select("Name = 'Leave Taker' AND LeaveType = 'Annual'")(0)
        Assert.Equal(3D, CDec(bal("Used")))
        Assert.Equal(2D, CDec(bal("Remaining")))
        ' Three more days would overdraw the five-day allowance; the decided request stays.
        DA_HR.AddLeave(e, typ, #6/1/2025#, #6/3/2025#, Nothing, 1)
        Dim second = CInt(DA_HR.LeaveRequests(2025, 0).Select("Name = 'Leave Taker'")(0)("ID"))
        Assert.Contains("رصيد", Fails(Sub() DA_HR.DecideLeave(second, True, 1)))
        DA_HR.DecideLeave(second, False, 1)
        ' Only a pending request can be deleted or decided. The approved first request and the
        ' rejected second one are both refused.
        Assert.Contains("معلّق", Fails(Sub() DA_HR.DeletePendingLeave(CInt(req("ID")))))
        Assert.Contains("معلّق", Fails(Sub() DA_HR.DecideLeave(second, True, 1)))
    End Sub

    <Fact>
    Public Sub AdvanceScheduleFollowsPostponementEditAndRepayment()
        ' Advances: 300 in three installments from June; June postponed to after August.
        Dim job = CInt(Scalar("INSERT INTO dbo.HR_JobTitles (Name) VALUES (N'Driver'); SELECT CAST(SCOPE_IDENTITY() AS int)"))
        Dim e = NewEmployee("Advance Taker", 600D, job)
        ' 300 in 3 installments from 1 June gives 100 each for June, July and August.
        Dim adv = DA_HR.AddAdvance(e, #5/20/2025#, 300D, 3, "car", 1, 0D, #6/1/2025#)
        Dim inst = DA_HR.AdvanceInstallments(adv)
        Assert.Equal({100D, 100D, 100D}, inst.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("Amount"))).ToArray())
        ' The first installment moves to after the last one. The dates become July, August and
        ' September, and SeqNo is renumbered 1 to 3 in due order.
        DA_HR.PostponeInstallment(CInt(inst.Rows(0)("ID")), 1)
        inst = DA_HR.AdvanceInstallments(adv)
        Assert.Equal({#7/1/2025#, #8/1/2025#, #9/1/2025#}, inst.Rows.Cast(Of DataRow).Select(Function(r) CDate(r("DueDate"))).ToArray())
        Assert.Equal({1, 2, 3}, inst.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("SeqNo"))).ToArray())
        ' July raised to 150: the 50 more comes off the installments after it.
        DA_HR.EditInstallment(CInt(inst.Rows(0)("ID")), 150D, 1)
        inst = DA_HR.AdvanceInstallments(adv)
        Assert.Equal({150D, 75D, 75D}, inst.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("Amount"))).ToArray())
        ' Repaid early: 100 settles September and part of August.
        DA_HR.RepayAdvance(adv, 100D, #6/15/2025#, Nothing, 1)
        Dim row = DA_HR.Advances(True).Select("ID = " & adv)(0)
        Assert.Equal(100D, CDec(row("Paid")))
        Assert.Equal(200D, CDec(row("Remaining")))
        Assert.Equal(#7/1/2025#, CDate(row("NextDue")))
        ' 500 is more than the 200 remaining, so the repayment is refused.
        Assert.Contains("المتبقّي", Fails(Sub() DA_HR.RepayAdvance(adv, 500D, #6/15/2025#, Nothing, 1)))
        Dim st = DA_HR.AdvanceStatement(e)
        Assert.Equal(200D, CDec(st.Rows(st.Rows.Count - 1)("Balance")))
        Assert.Equal(200D, CDec(DA_HR.AdvancesSummary(-1).Select("EmployeeID = " & e)(0)("Remaining")))
        ' Repaid, it cannot be cancelled.
        Assert.Contains("مبكراً", Fails(Sub() DA_HR.CancelAdvance(adv)))
    End Sub

    <Fact>
    Public Sub PayrollNetTakesAbsenceLeaveSocialSecurityAndAdvances()
        ' The month generated, approved, posted, paid; net after the deductions.
        DA_HR.SetSetting("SS_EmployeePct", "7.5")
        DA_HR.SetSetting("SS_CompanyPct", "14.25")
        Assert.Equal("7.5", DA_HR.GetSetting("SS_EmployeePct", "0"))
        Dim branch = CInt(Scalar("INSERT INTO dbo.Tbl_Branches (CompanyID, ArName) VALUES (1, N'Payroll Branch'); SELECT CAST(SCOPE_IDENTITY() AS int)"))
        ' Basic 600, 100 added and a fixed deduction of 20, in a branch of its own so that the
        ' payroll holds this one employee.
        Dim e = DA_HR.SaveEmployee(0, DA_HR.NextEmployeeCode(), "Paid Worker", Nothing, Nothing, Nothing, Nothing, #1/1/2024#,
                                   Nothing, Nothing, Nothing, branch, 600D, 100D, 20D, 1, Nothing, 1)
        DA_HR.SaveSocialSecurity(e, True, "SS-1", #1/1/2024#)
        ' An absent day. The 20 asserted below matches one day of a 600 basic over 30 days.
        DA_HR.SaveAttendance(e, #9/3/2025#, Nothing, Nothing, True, Nothing, 1, True)
        ' Another branch's advance first, so advance and installment numbers differ.
        DA_HR.AddAdvance(NewEmployee("Other Branch Worker"), #8/1/2025#, 50D, 2, Nothing, 1, 0D, #9/1/2025#)
        ' 90 in 3 installments from September gives the 30 deducted in this month's pay.
        DA_HR.AddAdvance(e, #8/10/2025#, 90D, 3, Nothing, 1, 0D, #9/1/2025#)
        Dim id = DA_HR.GeneratePayroll(2025, 9, branch, 1)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM dbo.HR_AdvanceDeductions d JOIN dbo.HR_AdvanceInstallments i ON i.ID = d.InstallmentID " &
                                    "WHERE d.PayrollID = @p0 AND i.AdvanceID <> d.AdvanceID", id)))
        Dim line = DA_HR.PayrollLines(id).Rows(0)
        Assert.Equal(20D, CDec(line("AbsenceAmount")))
        Assert.Equal(30D, CDec(line("AdvanceInstallment")))
        ' 7.5% of 600 is 45 for the employee and 14.25% of 600 is 85.5 for the company.
        Assert.Equal(45D, CDec(line("SsEmployee")))
        Assert.Equal(85.5D, CDec(line("SsCompany")))
        ' 600 + 100 - 20 fixed - 20 absence - 30 advance - 45 social security.
        Assert.Equal(585D, CDec(line("Net")))
        ' Posting is refused before approval. Once approved, generating the month again is
        ' refused.
        Assert.Contains("اعتمد", Fails(Sub() DA_HR.PostPayroll(id, 1)))
        DA_HR.ApprovePayroll(id, 1, False)
        Assert.Contains("أعد فتحه", Fails(Sub() DA_HR.GeneratePayroll(2025, 9, branch, 1)))
        ' The True call undoes the approval, so the following call approves again before posting.
        DA_HR.ApprovePayroll(id, 1, True)
        DA_HR.ApprovePayroll(id, 1, False)
        DA_HR.PostPayroll(id, 1)
        Assert.Equal(2, CInt(DA_HR.PayrollHeader(2025, 9, branch).Rows(0)("Status")))
        ' Posting marks the 30 installment as paid.
        Assert.Equal(30D, CDec(Scalar("SELECT SUM(PaidAmount) FROM dbo.HR_AdvanceInstallments i JOIN dbo.HR_Advances a ON a.ID = i.AdvanceID WHERE a.EmployeeID = @p0", e)))
        ' A month whose payroll is posted refuses new attendance.
        Assert.Contains("مرحَّلة", Fails(Sub() DA_HR.SaveAttendance(e, #9/4/2025#, New TimeSpan(9, 0, 0), Nothing, False, Nothing, 1, True)))
        DA_HR.PayPayroll(id, #10/1/2025#, False, 1)
        Assert.False(IsDBNull(DA_HR.PayrollHeader(2025, 9, branch).Rows(0)("PaidJournalID")))
        ' A payroll that is already paid refuses a second payment.
        Assert.Contains("من قبل", Fails(Sub() DA_HR.PayPayroll(id, #10/1/2025#, False, 1)))
        Dim ss = DA_HR.SocialSecurityMonthly(2025, 9, branch)
        ' The monthly total is the employee share plus the company share: 45 + 85.5 = 130.5.
        Assert.Equal(130.5D, CDec(ss.Rows(0)("Total")))
    End Sub

End Class

' Posting through internal accounting (template accounts linked): the advance, its early
' repayment, the payroll and its payment each make their journal.
<Collection("Database")>
Public Class HrPostingTests
    Private Shared _cs As String, _port As Integer

    Public Sub New(sql As SqlStandIn)
        If _cs Is Nothing OrElse _port <> sql.Port Then
            _cs = sql.UseNewDatabase("HrPosting")
            _port = sql.Port
            Dim r = DatabaseUpgrader.Run(_cs, DatabaseUpgrader.EmbeddedMigrations(), Nothing)
            Assert.True(r.Success, r.Message)
            ' Internal accounting mode and the template accounts are set only when the database is
            ' new, because both are stored in it.
            Dim acc As New DA_Accounting()
            acc.SetMode("Internal", 1)
            acc.SeedTemplate(Date.Today.Year, 1)
        Else
            GeneralApp.Connection.UseManualConnection = False
            GeneralApp.Connection.AddToMySettings(_cs)
        End If
        DocScope.Mode = DocScope.ScopeMode.All
        DocScope.BranchFilter = -1
        DocScope.SessionBranch = 0
    End Sub

    ' Debit - credit of the journal of a source on the account a map key is linked to.
    Private Shared Function Side(sourceType As String, sourceId As Integer, mapKey As String) As Decimal
        ' Sums debit minus credit over lines of journals with Status 1 for the source, on the
        ' account mapped to the key. A positive result is a net debit, and no matching line gives
        ' 0.
        Using con As New SqlConnection(_cs), cmd As New SqlCommand(
            "SELECT ISNULL(SUM(l.Debit - l.Credit), 0) FROM dbo.Acc_JournalLines l JOIN dbo.Acc_Journals j ON j.JournalID = l.JournalID " &
            "JOIN dbo.Acc_AccountMap m ON m.AccountID = l.AccountID WHERE j.SourceType = @t AND j.SourceID = @s AND m.MapKey = @k AND j.Status = 1", con)
            cmd.Parameters.AddWithValue("@t", sourceType) : cmd.Parameters.AddWithValue("@s", sourceId) : cmd.Parameters.AddWithValue("@k", mapKey)
            con.Open()
            Return CDec(cmd.ExecuteScalar())
        End Using
    End Function

    <Fact>
    Public Sub AdvanceRepaymentAndPayrollArePosted()
        ' The HR keys of the account map (LIKE 'HR[_]%'), linked by the template.
        Dim map = DA_HR.AccountMap()
        ' The template links every one of the seven HR map keys to an account.
        Assert.Equal(7, map.Rows.Count)
        Assert.All(map.Rows.Cast(Of DataRow), Sub(r) Assert.False(IsDBNull(r("AccountID"))))
        Assert.Equal(5, DA_HR.AccountType(CInt(map.Select("MapKey = 'HR_SALARY_EXPENSE'")(0)("AccountID"))))
        Dim y = Date.Today.Year
        Dim e = DA_HR.SaveEmployee(0, DA_HR.NextEmployeeCode(), "Posted Worker", Nothing, Nothing, Nothing, Nothing, New Date(y - 1, 1, 1),
                                   Nothing, Nothing, Nothing, 1, 600D, 0D, 0D, 1, Nothing, 1)
        ' 200 in 2 installments from 1 January, so January's installment is 100.
        Dim adv = DA_HR.AddAdvance(e, New Date(y, 1, 5), 200D, 2, Nothing, 1, 0D, New Date(y, 1, 1))
        ' A second post of the same advance returns ALREADY_POSTED and makes no new journal.
        Assert.Equal("POSTED", DA_HR.PostAdvance(adv, 1))
        Assert.Equal("ALREADY_POSTED", DA_HR.PostAdvance(adv, 1))
        ' The advance's journal is balanced: 200 debited to advances and 200 credited to cash.
        Assert.Equal(200D, Side("HR_ADVANCE", adv, "HR_ADVANCES"))
        Assert.Equal(-200D, Side("HR_ADVANCE", adv, "HR_CASH"))
        DA_HR.RepayAdvance(adv, 50D, New Date(y, 1, 20), Nothing, 1)
        ' This counts the statement rows of the early repayment kind; it is not an ID.
        Dim rid = CInt(DA_HR.AdvanceStatement(e).Select("Kind = 'سداد مبكر'").Length)
        Assert.Equal(1, rid)
        ' January's 100 comes off the pay: 600 - 100 net.
        Dim id = DA_HR.GeneratePayroll(y, 1, 1, 1)
        Assert.Equal(500D, CDec(DA_HR.PayrollLines(id).Rows(0)("Net")))
        DA_HR.ApprovePayroll(id, 1, False)
        Assert.Equal("POSTED", DA_HR.PostPayroll(id, 1))
        ' The payroll journal is balanced: the 600 expense debit equals the 500 payable credit
        ' plus the 100 credited to advances.
        Assert.Equal(600D, Side("HR_PAYROLL", id, "HR_SALARY_EXPENSE"))
        Assert.Equal(-500D, Side("HR_PAYROLL", id, "HR_SALARIES_PAYABLE"))
        Assert.Equal(-100D, Side("HR_PAYROLL", id, "HR_ADVANCES"))
        ' With True, the payment is credited to the account mapped to HR_BANK, as the assertions
        ' below check. The returned journal is asserted not to be "0".
        Dim journal = DA_HR.PayPayroll(id, New Date(y, 2, 1), True, 1)
        Assert.NotEqual("0", journal)
        Assert.Equal(500D, Side("HR_PAYROLL_PAY", id, "HR_SALARIES_PAYABLE"))
        Assert.Equal(-500D, Side("HR_PAYROLL_PAY", id, "HR_BANK"))
    End Sub

End Class
